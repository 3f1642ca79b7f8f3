' Shows a list of messages in a grid, one row per message with a severity icon and its text, and
' lets the user copy them, view details, hide them, look them up or open help for them. Every
' constructor, including those that first convert the client's IADErrors or IADError into Message
' objects, funnels into AddMessage, which flattens nested additional messages into one list. On
' Load the grid is filled from that list and the Close and Ignore buttons are chosen by the
' highest severity and the ShowIgnore flags. Later handlers find the chosen message by using the
' grid's current row index as an index into the list, so rows and list must stay in the same
' order. Option Compare Text makes string comparisons here, such as the message code check,
' case-insensitive.
Option Compare Text
Imports RenroTia.adTempus.Shared

Public Class MessageViewer
    ''' <summary>
    ''' Flat list built by AddMessage; grid row i shows the message at index i.
    ''' </summary>
    Private messages As MessageCollection
    ''' <summary>
    ''' Read only in MessageViewer_Load, and every constructor resets it to False, so set it after
    ''' construction and before the form is shown.
    ''' </summary>
    Public ShowIgnoreForWarnings As Boolean = False
    ''' <summary>
    ''' Offers Ignore at any level from Warning upward, including levels that ShowIgnoreForWarnings
    ''' excludes.
    ''' </summary>
    Public ShowIgnoreForErrors As Boolean = False
    ''' <summary>
    ''' When this is Nothing at load, the help button is hidden whatever ShowHelpButton says.
    ''' </summary>
    Public HelpDelegate As ShowHelpDelegate
    Public Delegate Sub ShowHelpDelegate(ByVal message As Message, ByVal parentForm As Windows.Forms.Form)
    ''' <summary>
    ''' Wraps a message to give its display text, with the formatted code in brackets when a code
    ''' exists; assigning Message has no effect.
    ''' </summary>
    Public Class MessageHolder
        Dim err As Message
        Public Sub New(ByVal m As Message)
            err = m
        End Sub
        Public Property Message() As String
            Get
                If String.IsNullOrEmpty(err.MessageCode) Then
                    Return err.Text
                Else
                    Return err.Text & " [" & err.FormattedMessageCode & "]"
                End If
            End Get
            Set(ByVal Value As String)
                'Do nothing
            End Set
        End Property
    End Class
    Private m_ShowHelpButton As Boolean = False
    ''' <summary>
    ''' The setter changes the button's visibility at once, but MessageViewer_Load turns it off
    ''' again when HelpDelegate is Nothing.
    ''' </summary>
    Public Property ShowHelpButton() As Boolean
        Get
            Return m_ShowHelpButton
        End Get
        Set(ByVal value As Boolean)
            m_ShowHelpButton = value
            btnHelp.Visible = value
        End Set
    End Property

    Private m_ShowLookupButton As Boolean = False
    ''' <summary>
    ''' Also feeds ErrorLinkEnabled, which Load and SelectionChanged use to set the link's
    ''' visibility afterwards.
    ''' </summary>
    Public Property ShowLookupButton() As Boolean
        Get
            Return m_ShowLookupButton
        End Get
        Set(ByVal value As Boolean)
            m_ShowLookupButton = value
            errorLookupLink.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' A Nothing collection gives an empty list; the given collection's messages are copied one by
    ''' one into this form's own list.
    ''' </summary>
    Public Sub New(ByVal errors As MessageCollection, Optional ByVal anIcon As System.Drawing.Icon = Nothing, Optional ByVal lookupInfo As MessageLookupInfo = Nothing)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        messages = New MessageCollection
        AddMessages(errors)
        Me.ShowIgnoreForWarnings = False
        If anIcon IsNot Nothing Then Me.Icon = anIcon
        messageLookupInfo = lookupInfo
    End Sub
    ''' <summary>
    ''' Together with AddMessage this walks the tree depth first, so each message is listed before
    ''' its own additional messages.
    ''' </summary>
    Private Sub AddMessages(ByVal source As MessageCollection)
        If source IsNot Nothing Then
            For i As Integer = 0 To source.Count - 1
                AddMessage(source(i))
            Next
        End If
    End Sub
    Private Sub AddMessage(ByVal source As Message)
        If source IsNot Nothing Then
            ' A message with this code that carries additional messages stands only as a wrapper:
            ' its children are listed and it is not. Example: a wrapper holding A and B, where B
            ' holds C, yields the list A, B, C. Without children it is listed like any other
            ' message.
            If source.MessageCode = "ADT000068" AndAlso source.AdditionalMessages IsNot Nothing AndAlso source.AdditionalMessages.Count > 0 Then
                AddMessages(source.AdditionalMessages)
                Return
            End If
            messages.Add(source)
            AddMessages(source.AdditionalMessages)
        End If
    End Sub

    Public Sub New(ByVal message As Message, Optional ByVal anIcon As System.Drawing.Icon = Nothing, Optional ByVal lookupInfo As MessageLookupInfo = Nothing)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        messages = New MessageCollection
        AddMessage(message)
        Me.ShowIgnoreForWarnings = False
        If anIcon IsNot Nothing Then Me.Icon = anIcon
        messageLookupInfo = lookupInfo
    End Sub

    ''' <summary>
    ''' The client's errors, each shown as a message.
    ''' </summary>
    Public Sub New(ByVal errors As RenroTia.adTempus.Client.IADErrors, Optional ByVal anIcon As System.Drawing.Icon = Nothing, Optional ByVal lookupInfo As MessageLookupInfo = Nothing)
        ' Converts first, then runs the MessageCollection constructor, so the same flattening
        ' applies.
        Me.New(ToMessages(errors), anIcon, lookupInfo)
    End Sub

    Public Sub New(ByVal err As RenroTia.adTempus.Client.IADError, Optional ByVal anIcon As System.Drawing.Icon = Nothing, Optional ByVal lookupInfo As MessageLookupInfo = Nothing)
        Me.New(ToMessage(err), anIcon, lookupInfo)
    End Sub

    ''' <summary>
    ''' Keeps the order in which the errors are enumerated.
    ''' </summary>
    Private Shared Function ToMessages(ByVal errors As RenroTia.adTempus.Client.IADErrors) As MessageCollection
        Dim result As New MessageCollection
        For Each err As RenroTia.adTempus.Client.IADError In errors
            result.Add(ToMessage(err))
        Next
        Return result
    End Function

    ''' <summary>
    ''' The error's description, code, severity and additional information as a message.
    ''' </summary>
    Private Shared Function ToMessage(ByVal err As RenroTia.adTempus.Client.IADError) As Message
        Dim m As New Message()
        m.Text = err.Description
        ' A code of 0 counts as no code, so MessageCode stays unset and no bracketed code is
        ' shown.
        If err.Code <> 0 Then m.MessageCode = err.Code
        Select Case err.Severity
            Case RenroTia.adTempus.Client.ADErrorSeverity.adSeverityCritical
                m.MessageType = MessageType.Critical
            Case RenroTia.adTempus.Client.ADErrorSeverity.adSeverityError
                m.MessageType = MessageType.Error
            Case RenroTia.adTempus.Client.ADErrorSeverity.adSeverityWarning
                m.MessageType = MessageType.Warning
            ' Any severity not matched above is shown as Information.
            Case Else
                m.MessageType = MessageType.Information
        End Select
        If Not String.IsNullOrEmpty(err.AdditionalInformation) Then m.AdditionalProperties.Add("Additional Information", err.AdditionalInformation)
        Return m
    End Function

    Private Sub MessageViewer_Load(ByVal sender As Object, ByVal args As System.EventArgs) Handles MyBase.Load
        ' Sized to the message count; for an empty list the upper bound is -1, which gives an
        ' empty array.
        Dim capturedMessages(Me.messages.Count - 1) As MessageHolder

        'Ensure that the form size cannot shrink:
        Me.MinimumSize = Me.Size
        Me.BringToFront()

        If HelpDelegate Is Nothing Then
            ShowHelpButton = False
        End If
        Try

            'add all messages
            Dim err As Message
            ' Cleared so that grid row indexes match indexes in messages.
            messageGrid.Rows.Clear()
            For idx As Integer = 0 To Me.messages.Count - 1
                err = Me.messages.Item(idx)

                capturedMessages(idx) = New MessageHolder(err)
                ' The raw MessageType is stored here; CellFormatting swaps it for an icon when
                ' drawn.
                messageGrid.Rows.Add(New Object() {err.MessageType, err.Text})
            Next

            ' Relies on the numeric order of MessageType. With ShowIgnoreForWarnings, Ignore
            ' appears only when the highest level is at least Warning but below ApplicationError;
            ' if the highest is ApplicationError, only ShowIgnoreForErrors offers Ignore.
            If Me.ShowIgnoreForWarnings AndAlso messages.HighestSeverity() >= MessageType.Warning AndAlso messages.HighestSeverity() < MessageType.ApplicationError Then
                btnClose.Text = "Fix"
                btnIgnore.Text = "Ignore"
                btnIgnore.Visible = True
            ElseIf Me.ShowIgnoreForErrors AndAlso messages.HighestSeverity() >= MessageType.Warning Then
                btnClose.Text = "Fix"
                btnIgnore.Text = "Ignore"
                btnIgnore.Visible = True
            Else
                btnClose.Text = "Close"
                btnIgnore.Visible = False
            End If

            errorLookupLink.Visible = ErrorLinkEnabled

            ' Selecting the first row triggers SelectionChanged, which sets up the link, checkbox
            ' and help button for it.
            If messageGrid.Rows.Count > 0 Then messageGrid.Rows(0).Selected = True

        Catch e As Exception
            ' On failure the user is told, but the form still opens with whatever was loaded.
            MsgBox("Cannot load message viewer: " & e.Message)
        End Try
    End Sub

    Private Sub messageGrid_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles messageGrid.CellFormatting
        If messageGrid.Columns(e.ColumnIndex).Name.Equals("Severity") Then
            'Get formatted value
            Dim severity As MessageType
            Try
                ' Values that are not a MessageType, such as an empty cell, keep their value
                ' unchanged.
                If TypeOf e.Value IsNot MessageType Then Return
                severity = CType(e.Value, MessageType)
            Catch ex As Exception
                Return
            End Try
            e.Value = severityicons.Images(IconIndex(severity))
        End If
    End Sub

    ''' <summary>
    ''' Maps a severity to an index in the severityicons image list; several levels share an image
    ''' and unknown levels fall back to index 1.
    ''' </summary>
    Private Function IconIndex(ByVal severity As MessageType) As Integer
        Select Case severity
            Case MessageType.Debug
                Return 1
            Case MessageType.Information
                Return 1
            Case MessageType.Warning
                Return 4
            Case MessageType.Error
                Return 3
            Case MessageType.ApplicationError
                Return 5
            Case MessageType.Critical
                Return 5
            Case Else
                Return 1
        End Select
    End Function

    Private Sub btnIgnore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIgnore.Click
        ' Only Ignore sets OK, so a caller showing this modally can tell Ignore apart from Close.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Function GetSelectedMessage() As Message
        ' Y is -1 when no cell is current, which gives Nothing.
        Dim idx As Integer = messageGrid.CurrentCellAddress.Y
        If idx < 0 Then Return Nothing
        Return Me.messages(idx)
    End Function

    Private Sub messageGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles messageGrid.DoubleClick
        Try
            Dim err As Message = GetSelectedMessage()
            If err IsNot Nothing Then
                ' The detail form is disposed when its dialog closes.
                Using detailView As New MessageDetail(Me, err)
                    detailView.ShowDialog(Me)
                End Using
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub copyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles copyToClipboard.Click
        Dim s As New System.Text.StringBuilder
        Try
            ' Each message is written in list order and followed by a line of asterisks; the
            ' additional information section appears only when properties exist.
            For Each m As Message In messages
                s.AppendLine("Message Number: " & m.FormattedMessageCode)
                s.AppendLine("Message: " & m.Text)
                If m.AdditionalProperties.Count > 0 Then
                    s.AppendLine("Additional Information:")
                    s.AppendLine(m.AdditionalPropertiesList)
                End If
                s.AppendLine("****************************************")
            Next
            ' With no messages the text is empty and SetText throws, which the catch absorbs.
            System.Windows.Forms.Clipboard.SetText(s.ToString)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub errorLookupLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles errorLookupLink.LinkClicked
        ' The link is visible only while a row is current and ErrorLinkEnabled holds, which
        ' ShowLookup needs.
        ShowLookup(Me, GetSelectedMessage)
    End Sub
    Private Sub messageGrid_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles messageGrid.SelectionChanged
        If messageGrid.CurrentCellAddress.Y >= 0 AndAlso Me.ErrorLinkEnabled Then
            errorLookupLink.Visible = True
        Else
            errorLookupLink.Visible = False
        End If
        Dim err As Message = GetSelectedMessage()

        ' The checkbox appears only for hideable messages; setting Checked fires CheckedChanged,
        ' which writes the same value back to the message.
        If err Is Nothing OrElse Not err.Hideable Then
            cbHideMessage.Visible = False
        Else
            cbHideMessage.Visible = True
            cbHideMessage.Checked = err.Hidden
        End If
        ' Help is enabled only when the selected message has a help context.
        If err IsNot Nothing AndAlso Not String.IsNullOrEmpty(err.HelpContext) Then
            btnHelp.Enabled = True
        Else
            btnHelp.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' One instance is reused for every lookup and overwritten each time by ShowLookup.
    ''' </summary>
    Private messageLookupInfo As MessageLookupInfo = Nothing

    Public ReadOnly Property ErrorLinkEnabled() As Boolean
        Get
            Return Me.ShowLookupButton AndAlso messageLookupInfo IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Requires messageLookupInfo to be set; it copies the message into the shared info and fills
    ''' in a default Source only when none came from the message.
    ''' </summary>
    Friend Sub ShowLookup(ByVal owner As System.Windows.Forms.Form, ByVal m As Message)
        messageLookupInfo.CopyFrom(m)
        If String.IsNullOrEmpty(messageLookupInfo.Source) Then messageLookupInfo.Source = "MessageViewer"
        Using lookupInfo As New dlgMessageLookup(messageLookupInfo)
            lookupInfo.ShowDialog(owner)
        End Using
    End Sub

    Private Sub cbHideMessage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHideMessage.CheckedChanged
        Dim err As Message = GetSelectedMessage()
        If err IsNot Nothing Then
            ' Hidden is changed on the message object held in the list.
            err.Hidden = cbHideMessage.Checked
        End If
    End Sub

    Friend Sub ShowHelpForMessage(ByVal messageToShow As Message)
        ' Help is parented to the form that contains this one when there is one, otherwise to this
        ' form.
        If HelpDelegate IsNot Nothing Then HelpDelegate(messageToShow, If(Me.ParentForm, Me))
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim err As Message = GetSelectedMessage()
        ' Repeats the check that enables the button, so a click with no selection or no help
        ' context does nothing.
        If err IsNot Nothing AndAlso Not String.IsNullOrEmpty(err.HelpContext) Then
            ShowHelpForMessage(GetSelectedMessage)
        End If
    End Sub
End Class
