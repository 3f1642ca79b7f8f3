Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary

Imports Northwoods.Go
Imports Northwoods.Go.Layout

Imports RenroTia.adTempus.Client

Public Class LinkBase
    Inherits GoLabeledLink


    Protected theJob As IJob
    Protected theStep As IJobStep


    Public Sub New(ByVal j As IJob, ByVal js As IJobStep, ByVal _linkstyle As GoStrokeStyle)

        ' Links are display-only, so users cannot edit, delete, copy, move or reconnect them.
        Editable = False
        Deletable = False
        Copyable = False
        Movable = False
        Relinkable = False

        theJob = j
        theStep = js

        Style = _linkstyle

        ' Only straight-line links route around nodes; other styles leave AvoidsNodes
        ' unchanged.
        If Style = GoStrokeStyle.Line Then
            AvoidsNodes = True
        End If

    End Sub
End Class
