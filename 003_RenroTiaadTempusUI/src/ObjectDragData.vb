' Serializable holder of the objects being dragged, together with the server connection they came
' from.
Option Compare Text
Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports RenroTia.adTempus.Client


<Serializable()> _
Public Class ObjectDragData
    Public ReadOnly Property Objects() As ObjectCollection
        Get
            Return _Objects
        End Get
    End Property
    Private _Objects As New ObjectCollection()

    Public ReadOnly Property Connection() As ServerConnection
        Get
            Return theConnection
        End Get
    End Property
    Private theConnection As ServerConnection

    Public Sub New(ByVal _connection As ServerConnection)
        theConnection = _connection
    End Sub

    ''' <summary>
    ''' Linear scan that stops at the first object of the given class ID; an empty collection gives
    ''' False.
    ''' </summary>
    Public Function ContainsClass(ByVal CID As ClassIDEnum) As Boolean
        Dim obj As IADTObject
        For Each obj In Objects
            If obj.CID = CID Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
