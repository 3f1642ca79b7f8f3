' User control that lists the execution-history steps of a job instance in a grid and tracks which
' step the user clicked. ShowList wraps each step in a list item and binds the grid. A RowClick
' command selects the row, and HandleRowSelection stores that row's OID key in view state, so
' SelectedStepOID survives postbacks.
Option Compare Text
Imports Telerik.Web.UI
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Shared

Public Class InstanceStepList
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Timestamp formats are applied during init so both date columns are already formatted when
    ''' ShowList binds later.
    ''' </summary>
    Protected Overrides Sub OnInit(e As EventArgs)
        MyBase.OnInit(e)
        settings.SetTimestampColumnFormat(stepGrid, "ExecutionStart")
        settings.SetTimestampColumnFormat(stepGrid, "ExecutionFinish")
    End Sub


    Public Sub ShowList(source As IEnumerable(Of ExecutionHistoryStep))
        Dim fullList = New List(Of InstanceStepListItem)()
        For Each jl As ExecutionHistoryStep In source
            fullList.Add(New InstanceStepListItem(jl))
        Next
        stepGrid.DataSource = fullList
        stepGrid.DataBind()
    End Sub

    Protected ReadOnly Property ServerName() As String
        Get
            Return util.GetQueryString("server", "")
        End Get
    End Property

    Protected ReadOnly Property ViewStepURL As String
        Get
            Return ResolveUrl(String.Format("~/dialogs/viewstep.aspx?server={0}", ServerName))
        End Get
    End Property


    Private Sub stepGrid_ItemCommand(sender As Object, e As GridCommandEventArgs) Handles stepGrid.ItemCommand
        If e.CommandName = "RowClick" Then
            e.Item.Selected = True
            HandleRowSelection()
        End If
    End Sub

    Private Sub HandleRowSelection()
        If stepGrid.SelectedItems.Count = 0 Then
            SelectedStepOID = Nothing
        Else
            ' Reads the OID data key of the first selected row by its item index; TryCast gives
            ' Nothing if the key is not an OID.
            SelectedStepOID = TryCast(stepGrid.SelectedItems(0).OwnerTableView.DataKeyValues(stepGrid.SelectedItems(0).ItemIndex)("OID"), OID)
        End If
    End Sub

    Public Property SelectedStepOID As OID
        Get
            ' An empty string in view state stands for no selection, so a cleared value and a
            ' never-set value both return Nothing.
            Dim s As String = CType(ViewState("SelectedStepOID"), String)
            If String.IsNullOrEmpty(s) Then
                Return Nothing
            Else
                Return OID.ParseOID(s)
            End If
        End Get
        Set(value As OID)
            If value Is Nothing Then
                ViewState("SelectedStepOID") = ""
            Else
                ViewState("SelectedStepOID") = value.ToString()
            End If
        End Set
    End Property

End Class
