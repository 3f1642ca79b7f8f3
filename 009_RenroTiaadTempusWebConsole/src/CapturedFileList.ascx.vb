' Shows captured files in a grid by wrapping each CapturedFile in a CapturedFileListItem and
' binding the wrappers to capturedFileGrid, with the LastModified column's timestamp format set
' during init.
Imports System
Imports System.Collections.Generic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports RenroTia.adTempus.Shared
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Client.Collections
Imports Telerik.Web.UI

Partial Public Class CapturedFileList
    Inherits System.Web.UI.UserControl

    Protected Overrides Sub OnInit(e As EventArgs)
        MyBase.OnInit(e)

        ' Init runs before the page's load handlers, so the column format is in place before any
        ' binding made from them.
        Settings.SetTimestampColumnFormat(capturedFileGrid, "LastModified")
    End Sub


    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Public Sub ShowList(ByVal source As IEnumerable(Of CapturedFile))
        ' Files are wrapped one to one, so an empty source binds an empty grid.
        Dim wrappers As New List(Of CapturedFileListItem)

        For Each conn As CapturedFile In source
            wrappers.Add(New CapturedFileListItem(conn))
        Next

        capturedFileGrid.DataSource = wrappers
        capturedFileGrid.DataBind()

    End Sub

End Class
