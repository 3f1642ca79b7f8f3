' Provides a dialog where the user types semicolon-separated account names or picks them from a
' browse dialog, and returns the matching security entities to the caller in SelectedItems.
' ResolveNames looks each typed name up through the scheduler connection, rewrites the box as
' canonical Domain\Name keys, and caches the entities in resolvedNames. It also marks the text
' validated, and any edit clears that flag so that the next OK or search resolves again. Browsed
' entries go straight into the cache without a lookup.
Option Compare Text
Option Strict On
Option Explicit On 

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Public Class AddSecEntity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled only when OK succeeds, from every entity in resolvedNames; callers read it after the
    ''' dialog closes with DialogResult.OK.
    ''' </summary>
    Public SelectedItems As New SecEntityCollection

    Dim connection As ClientContext
    Dim inInit As Boolean
    Dim resolvedNames As New Hashtable
    ''' <summary>
    ''' True once the current text has been resolved, which lets ResolveNames skip repeated lookups
    ''' until the text changes.
    ''' </summary>
    Dim isValidated As Boolean = False

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal s As ClientContext)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        connection = s
        inInit = False
    End Sub

#End Region

    Private Sub AddSecEntity_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            UI_Utilities.SetControlStyles(Me)

            inInit = True

            inInit = False
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try
    End Sub

    Private Sub ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ResolveNames()
        ' After resolving, an empty box means nothing was entered or every name failed, so the
        ' form closes without reporting OK.
        If lookupName.Text.Length = 0 Then
            Me.Close()
            Exit Sub
        End If

        Dim thisEntry As ISecEntity
        Dim d As DictionaryEntry
        ' Follows Hashtable enumeration order, so SelectedItems need not match the order shown in
        ' the box.
        For Each d In resolvedNames
            thisEntry = CType(d.Value, ISecEntity)
            SelectedItems.Add(thisEntry)
        Next d

        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Close()
    End Sub

    Private Sub searchForName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles searchForName.Click
        ResolveNames()
    End Sub

    Private Sub ResolveNames()
        Try
            UI_Utilities.ShowHourglass(True)

            Dim need2Loop As Boolean
            Dim errDlg As dlgResolveNameError
            Dim thisEntry As ISecEntity
            Dim thisKey As String
            Dim newText As String = ""
            Dim newNames As Hashtable = New Hashtable

            ' Exiting inside the Try still runs the Finally, so the hourglass is cleared on every
            ' path.
            If isValidated Then Exit Sub
            If lookupName.Text.Length = 0 Then Exit Sub

            Dim names() As String = Split(lookupName.Text, ";")
            Dim aName As String
            For Each aName In names
                aName = aName.Trim()
                'Try to resolve this name, eventually looking out for an invalid name.
                Do
                    need2Loop = False
                    Try
                        ' The cache only hits when the typed text equals a stored key, which holds
                        ' after an earlier resolution or a browse has rewritten the box to keys.
                        If resolvedNames.Contains(aName) Then
                            thisEntry = CType(resolvedNames.Item(aName), ISecEntity)
                            thisKey = aName
                        Else
                            thisEntry = connection.Scheduler.LookupAccount(connection.Scheduler.HostComputer, aName)
                            If thisEntry.Domain.Length > 0 Then
                                thisKey = thisEntry.Domain & "\" & thisEntry.Name
                            Else
                                thisKey = ".\" & thisEntry.Name
                            End If
                        End If
                        If Not newNames.Contains(thisKey) Then
                            newNames.Add(thisKey, thisEntry)
                            If newText.Length > 0 Then newText &= "; "
                            newText &= thisKey
                        End If
                    Catch ex As System.Runtime.InteropServices.COMException
                        If ex.ErrorCode = &HC004A808 Then 'invalid name
                            errDlg = New dlgResolveNameError
                            errDlg.theName = aName
                            ' Retry repeats the lookup with the corrected name; any other answer
                            ' leaves need2Loop False and drops this name from the result.
                            If errDlg.ShowDialog(Me) = DialogResult.Retry Then
                                need2Loop = True
                                aName = errDlg.theName
                            Else
                                need2Loop = False
                            End If
                        Else
                            ' need2Loop is still False from the top of the loop, so the name is
                            ' skipped once the error is shown.
                            ErrorHandling.ShowError(ex, Me)
                        End If
                    Catch ex As Exception
                        ErrorHandling.ShowError(ex, Me)
                        need2Loop = False
                    End Try
                Loop While need2Loop
            Next aName

            lookupName.Text = newText
            resolvedNames = newNames
            isValidated = True

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub


    Private Sub listUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listUsers.Click
        Dim browse As dlgSecEntitySearch
        Dim thisEntry As ISecEntity
        Dim thisKey As String
        Dim newText As String = ""
        ' Setting lookupName.Text below fires TextChanged and clears isValidated; restoring the
        ' saved flag stops already-resolved browsed entries from forcing a fresh lookup.
        Dim savedIsValidated As Boolean = isValidated

        newText = lookupName.Text
        browse = New dlgSecEntitySearch(connection)
        If browse.ShowDialog(Me) = DialogResult.OK Then
            For Each thisEntry In browse.SelectedItems
                If thisEntry.Domain.Length > 0 Then
                    thisKey = thisEntry.Domain & "\" & thisEntry.Name
                Else
                    thisKey = ".\" & thisEntry.Name
                End If
                ' Indexer assignment overwrites rather than throwing when the same key is browsed
                ' twice.
                resolvedNames.Item(thisKey) = thisEntry
                If Not NameInText(newText, thisKey) Then
                    If newText.Length > 0 Then newText &= "; "
                    newText &= thisKey
                End If
            Next thisEntry
            lookupName.Text = newText
            isValidated = savedIsValidated
        End If
    End Sub

    Private Function NameInText(ByVal text As String, ByVal key As String) As Boolean
        Dim part As String
        For Each part In Split(text, ";")
            ' Option Compare Text makes this comparison case-insensitive.
            If part.Trim() = key Then Return True
        Next part
        Return False
    End Function

    Private Sub lookupName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lookupName.TextChanged
        ' Mark that the entered names must be validated again
        isValidated = False
    End Sub

End Class

''' <summary>
''' Typed wrapper over CollectionBase, so callers get ISecEntity without casting; Add returns the
''' index of the new item.
''' </summary>
Public Class SecEntityCollection
    Inherits System.Collections.CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As ISecEntity
        Get
            Return CType(Me.List.Item(index), ISecEntity)
        End Get
    End Property

    Public Overloads Function Add(ByVal item As ISecEntity) As Integer
        Return Me.List.Add(item)
    End Function

End Class
