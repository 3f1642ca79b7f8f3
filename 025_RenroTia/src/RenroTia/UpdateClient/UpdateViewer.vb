' Shows the pending update messages for one or more products in a Windows form and lets the user
' hide, select, download and install them. Each UpdateSet passed to a constructor goes through
' ProcessMessages, which fills the per-product set map and a dictionary of unapplied messages
' keyed by ID. On Load the form reads its HTML templates from embedded resources and fills the
' product selector. Setting the first selection raises SelectedIndexChanged, which calls
' ShowMessages. ShowMessages rebuilds displayedMessages, the list bound to messageList, and the
' list's check and select events then drive ShowDownloadInfo and the browser pane built by
' GetMessageHTML. Option Compare Text makes the VB "=" and "<>" string comparisons in this file
' case-insensitive.
Option Compare Text

Imports System.Environment
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports log4net

Namespace RenroTia.UpdateClient

''' <summary>
''' Displays the list of messages waiting for a given product. Calls the MSI Installer to run updates.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UpdateViewer

#Region "Private Variables"

    ''' <summary>
    ''' Unapplied messages from every processed set, keyed by MessageID. HideMessage, the
    ''' show-hidden link, MarkMessagesRead and VerifyUpdateApplicability all work on these same
    ''' message objects.
    ''' </summary>
    Private messages As New Dictionary(Of String, UpdateMessage)

    ''' <summary>
    ''' Number of hidden messages.
    ''' </summary>
    ''' <remarks></remarks>
    Private hiddenMessageCount As Integer = 0

    ''' <summary>
    ''' Number of visible messages.
    ''' </summary>
    ''' <remarks></remarks>
    Private visibleMessageCount As Integer = 0

    ''' <summary>
    ''' Comes from the first set's UpdateManager or from the constructor argument, and may be
    ''' Nothing, which OnClosed checks before saving.
    ''' </summary>
    Private updateManager As UpdateManager

    ''' <summary>
    ''' The updates list
    ''' </summary>
    ''' <remarks></remarks>
    Private products As New List(Of Product)

    ''' <summary>
    ''' The product we're viewing messages for.
    ''' </summary>
    ''' <remarks></remarks>
    Private selectedProduct As Product = Nothing

    ''' <summary>
    ''' This stores a list of updates, keyed by product code.
    ''' </summary>
    ''' <remarks></remarks>
    Private UpdateSets As New Dictionary(Of String, UpdateSet)

#End Region

#Region "Public Variables"

    ''' <summary>
    ''' This specifies what products' update messages to display.
    ''' Normally nothing is needed set here, but if you want only
    ''' specific products' message displayed, here is where you can
    ''' specify them. Leave empty if you want all products' updates
    ''' shown.
    ''' </summary>
    ''' <remarks></remarks>
    Public ProductsToDisplay As List(Of Product)
#End Region

#Region "Constants"

    ''' <summary>
    ''' The logger is named after the declaring type, so its output can be filtered per class.
    ''' </summary>
    Private ReadOnly log As ILog = LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType)

#End Region

#Region "HTML Templating"

    ''' <summary>
    ''' Text of the "no messages" template.
    ''' </summary>
    ''' <remarks></remarks>
    Private noMessageTemplate As String

    ''' <summary>
    ''' Text of the message template for one message. New messages will
    ''' be appended with messageTemplate.replace("%message%", newMessage).
    ''' </summary>
    ''' <remarks></remarks>
    Private bodyTemplate As String

    ''' <summary>
    ''' Template for an individual message, that will be used to replace
    ''' "%message%" in bodyTemplate.
    ''' </summary>
    ''' <remarks></remarks>
    Private messageTemplate As String

#End Region

#Region "Initialization"

    ''' <summary>
    ''' Processes a set of messages.
    ''' </summary>
    ''' <param name="updates"></param>
    ''' <remarks></remarks>
    Private Sub ProcessMessages(ByVal updates As UpdateSet)
        ' Dictionary.Add throws if a second set arrives with the same product code, so each
        ' product is expected once per viewer.
        UpdateSets.Add(updates.Product.ProductCode, updates)
        If Not products.Contains(updates.Product) Then products.Add(updates.Product)
        For Each message In updates.Updates
            ' Applied messages never enter the dictionary. A MessageID repeated across sets would
            ' throw here.
            If Not message.Applied Then messages.Add(message.MessageID, message)
        Next
    End Sub

    Private Sub Init()
        ' Script errors in the message pane are reported, not suppressed.
        WebBrowser1.ScriptErrorsSuppressed = False
    End Sub

    ''' <summary>
    ''' Creates a new message-viewing form.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal updates As UpdateSet)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Init()
        Me.updateManager = updates.UpdateManager

        ' A single set has a single product, so this constructor has nothing to sort.
        ProcessMessages(updates)
    End Sub

    ''' <summary>
    ''' Creates a new message-viewing form.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal manager As UpdateManager, ByVal updates As List(Of UpdateSet))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Init()
        Me.updateManager = manager

        For Each updateSet In updates
            ProcessMessages(updateSet)
        Next

        ' Sorting here fixes the order in which Load adds products to the selector and
        ' ShowMessages visits them in the "All" view.
        products.Sort(New ProductSorter)
    End Sub

    Public Property Title() As String
        Get
            ' Maps onto the form caption, which Load also copies into the header labels.
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Performs necessary setup work for this UpdateViewer
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UpdateMessages_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Columns must exist before ShowMessages binds displayedMessages as the data source.
        messageList.AddColumns()
        Label1.Text = Title
        Label4.Text = Label4.Text.Replace("%1", Title)
        WebBrowser1.ObjectForScripting = Me
        ' A missing resource yields an empty string, so the derived templates are also empty
        ' rather than failing.
        bodyTemplate = Me.GetStreamResourceAsString("body.htm")
        ' Both page templates are the body template with %body% swapped for a fragment.
        ' GetMessageHTML then fills the tokens of the message page.
        messageTemplate = bodyTemplate.Replace("%body%", Me.GetStreamResourceAsString("message.htm"))
        noMessageTemplate = bodyTemplate.Replace("%body%", Me.GetStreamResourceAsString("nomessages.htm"))
        ' Loads a blank page before opening a new document. Document can still be Nothing at this
        ' point, hence the null-conditional call.
        WebBrowser1.DocumentText = "<html></html>"
        WebBrowser1.Document?.OpenNew(True)

        Dim displayProducts As List(Of Product)
        ' A ProductsToDisplay list set by the caller replaces the full product list for both the
        ' selector and the "All" view.
        If Me.ProductsToDisplay Is Nothing Then
            displayProducts = products
        Else
            displayProducts = Me.ProductsToDisplay
        End If

        ' Only add the "all" option if we have more than one product
        If displayProducts.Count > 1 Then
            ' An item with no product stands for "All". When it is selected, selectedProduct
            ' becomes Nothing.
            productSelector.Items.Add(New ProductListItem)
        End If

        For Each product In displayProducts
            productSelector.Items.Add(New ProductListItem(product))
        Next

        ' Changing SelectedIndex from -1 raises SelectedIndexChanged, which renders the first
        ' list. With no products nothing is rendered.
        If productSelector.Items.Count > 0 Then productSelector.SelectedIndex = 0
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        ' Read flags are set on every message before SaveSettings is called.
        MarkMessagesRead()

        If updateManager IsNot Nothing Then
            ' Save failures are swallowed so the form still closes.
            Try
                updateManager.SaveSettings()
            Catch ex As Exception
            End Try
        End If

        MyBase.OnClosed(e)
    End Sub

    ''' <summary>
    ''' Removes any messages whose updates no longer apply.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub VerifyUpdateApplicability()
        ' Keys are gathered first and removed afterwards, because removing from a Dictionary while
        ' enumerating its Keys throws.
        Dim removals As New List(Of String)
        ' The installer cache is cleared before UpdateApplies is queried for each message.
        WindowsInstaller.MSIUtil.ClearCache()
        For Each key In messages.Keys
            If Not messages(key).UpdateApplies Then
                removals.Add(key)
            End If
        Next
        For Each messageID In removals
            messages.Remove(messageID)
        Next

    End Sub

#End Region

#Region "Produce List of Messages"

    Private Sub ShowMessages()
        ' The data source is detached before the bound list is cleared and refilled.
        messageList.DataSource = Nothing
        displayedMessages.Clear()

        WebBrowser1.DocumentText = ""
        visibleMessageCount = 0
        hiddenMessageCount = 0

        ' One flag is shared across all sets in the "All" view. A must-install-first update in an
        ' earlier product therefore blocks the items of every later product.
        Dim canInstall As Boolean = True
        If selectedProduct Is Nothing Then
            ' If() returns ProductsToDisplay when it is set, otherwise the full product list.
            For Each prod In If(Me.ProductsToDisplay, products)
                Dim updates As UpdateSet
                If UpdateSets.ContainsKey(prod.ProductCode) Then
                    updates = UpdateSets(prod.ProductCode)
                    DisplayMessages(updates, canInstall)
                End If
            Next
        Else
            Dim updates As UpdateSet
            If UpdateSets.ContainsKey(selectedProduct.ProductCode) Then
                updates = UpdateSets(selectedProduct.ProductCode)
                DisplayMessages(updates, canInstall)
            End If
        End If

        ' DisplayMessages accumulates the hidden count, and the link only appears when at least
        ' one hidden message exists.
        If hiddenMessageCount = 0 Then
            lnkShowHiddenMessages.Visible = False
        Else
            lnkShowHiddenMessages.Visible = True
        End If

        If displayedMessages.Count = 0 Then
            ShowNoMessages()
        Else
            messageList.DataSource = displayedMessages
        End If
        ' Totals are recomputed because the rebuilt items may have different selection states.
        ShowDownloadInfo()
    End Sub

    Private processingCheck As Boolean = False

    ''' <summary>
    ''' Rebuilt on every ShowMessages call and bound to messageList. Selection totals and downloads
    ''' read the items' Selected state from here.
    ''' </summary>
    Private displayedMessages As New List(Of MessageListItem)

    ''' <summary>
    ''' Adds to the visible and hidden counters without resetting them, so ShowMessages must zero
    ''' them first. canInstall is ByRef so that its state carries across sets.
    ''' </summary>
    Private Sub DisplayMessages(ByVal updates As UpdateSet, ByRef canInstall As Boolean)
        ' organize messages by selected product
        Dim message As UpdateMessage
        Dim toDisplay As New List(Of UpdateMessage)

        For Each message In updates.Updates
            ' Applied messages are neither counted nor shown, even if they are still in the
            ' dictionary.
            If message.Applied Then Continue For
            If message.Hidden Then
                hiddenMessageCount += 1
            Else
                visibleMessageCount += 1
                toDisplay.Add(message)
            End If
        Next

        ' now sort by priority and timestamp
        toDisplay.Sort(New UpdateMessage.MessageSorter(UpdateMessage.MessageSorter.SortOrderEnum.PriorityAndTimestamp))

        Dim item As MessageListItem
        For Each message In toDisplay
            ' The second argument tells the item whether the "All" view is active.
            item = New MessageListItem(message, selectedProduct Is Nothing)

            ' Example: with sorted messages A (InstallSeparately, InstallOrder 5), B and C, item A
            ' gets MustInstallFirst and the flag turns False. B and C then get CanInstall = False.
            ' A separate message whose InstallOrder is 999999999L does not block later items.
            If canInstall Then
                If message.InstallSeparately AndAlso message.InstallOrder <> 999999999L Then
                    item.MustInstallFirst = True
                    canInstall = False
                End If
            Else
                item.CanInstall = False
            End If

            displayedMessages.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Builds the pane for one item by replacing tokens in messageTemplate.
    ''' </summary>
    Private Function GetMessageHTML(ByVal message As MessageListItem) As String
        Dim htm As New StringBuilder(messageTemplate)
        Dim footnote As String = ""

        log.Debug("Processing message " & message.Message.MessageID)

        ' Footnotes apply only to messages with a download URL. Precedence: must install first,
        ' then blocked, then install separately.
        If Not message.Message.Message.downloadURL Is Nothing AndAlso message.Message.Message.downloadURL.Length > 0 Then
            ' we've got something to download and install; note how to do so
            If message.MustInstallFirst Then
                footnote = "<br><sup>*</sup>&nbsp;This update must be installed before all other updates."
            ElseIf Not message.CanInstall Then
                footnote = "<br><sup>*</sup>&nbsp;This update cannot be installed until a previous update is installed."
            ElseIf message.Message.InstallSeparately Then
                footnote = "<br><sup>*</sup>&nbsp;This update must be installed separately from other updates."
            End If
        End If

        htm.Replace("%productname%", WebUtility.HtmlEncode(message.Message.Product.ProductName))
        htm.Replace("%footnote%", footnote)

        ' The headline is HTML-encoded before the asterisk and "New" tag markup are added around
        ' it.
        Dim title = WebUtility.HtmlEncode(message.Message.Message.headline)
        If footnote.Length > 0 Then title &= "&nbsp;<sup>*</sup>"

        If Not message.Message.Read Then
            title = "<span class=""NewMessageTag"">New&nbsp;-</span>&nbsp" & title
        End If
        htm.Replace("%headline%", title)
        ' The timestamp is formatted as year-month-day, e.g. 2-digit month and day.
        htm.Replace("%timestamp%", message.Message.Message.messageTimestamp.ToString("yyyy-MM-dd"))
        htm.Replace("%priority%", message.Priority)
        ' messageBody is inserted as-is, so any markup in it renders as HTML.
        htm.Replace("%description%", message.Message.Message.messageBody)

        Dim links As New StringBuilder
        If Not message.Message.Message.linkURL Is Nothing AndAlso message.Message.Message.linkURL.Length > 0 Then
            links.Append(String.Format("<a href=""{0}"" target=""_blank"">More Information</a>", WebUtility.HtmlEncode(message.Message.Message.linkURL)))
        End If

        If links.Length > 0 Then links.Append("<br/>")
        ' The raw MessageID goes into an internal: link, which the Navigating handler intercepts
        ' and HideMessage looks up in the dictionary.
        links.Append(String.Format("<a href=""internal:hide/{0}"">Don't show this update again</a>", message.Message.MessageID))
        htm.Replace("%links%", links.ToString)

        ' The %messageID% token gets the ID after Utility.StripGuid, unlike the hide link, which
        ' keeps it unchanged.
        htm.Replace("%messageID%", Utility.StripGuid(message.Message.MessageID))

        Return htm.ToString
    End Function

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        ' StartsWith here is a .NET method and stays case-sensitive despite Option Compare Text.
        ' Cancelling stops the browser from trying to open the internal: scheme.
        If e.Url.OriginalString.StartsWith("internal:") Then
            e.Cancel = True
            Me.ProcessLink(e.Url.OriginalString)
        End If
    End Sub

    Private Sub ProcessLink(ByVal link As String)
        ' Example: "internal:hide/ABC" gives group 1 "hide" and group 2 "ABC". Because the first
        ' .+ is greedy, an ID that itself contains "/" would be cut after its last slash.
        Dim m As Match = Regex.Match(link, ".+:(.+)/(.+)")
        If Not m.Success Then
            log.Warn("Failed to process link: " & link)
            Exit Sub
        End If

        Dim action As String = m.Groups(1).Value
        ' Under Option Compare Text, "HIDE" or "Hide" also matches. Any other action is ignored
        ' silently.
        If action = "hide" Then
            Me.HideMessage(m.Groups(2).Value)
        End If
    End Sub

    Private Sub HideMessage(ByVal messageID As String)
        ' hide the message and refresh the display
        If Not messages.ContainsKey(messageID) Then
            Exit Sub
        End If
        ' The message is also marked read, so it loses its "New" tag if it is shown again.
        messages(messageID).Hidden = True
        messages(messageID).Read = True

        ' The redraw moves the message into the hidden count and shows the show-hidden link.
        Me.ShowMessages()
    End Sub

    Private Sub lnkShowHiddenMessages_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkShowHiddenMessages.LinkClicked
        ' show all hidden messages
        For Each message In messages
            ' Unhides every message in the dictionary, not only those of the selected product.
            message.Value.Hidden = False
        Next
        ShowMessages()
    End Sub


#End Region

#Region "Utility"

    ''' <summary>
    ''' Looks up a manifest resource by the exact name given and returns its text, or an empty
    ''' string when no such resource exists.
    ''' </summary>
    Public Shared Function GetStreamResourceAsString(ByVal resourceName As String) As String
        Dim assem As Assembly
        Dim stream As Stream
        Dim resourcePath As String

        assem = GetType(UpdateViewer).Assembly
        resourcePath = assem.GetName.Name

        stream = assem.GetManifestResourceStream(resourceName)

        If stream Is Nothing Then Return ""

        ' Disposing the reader also closes the resource stream.
        Using sr As New StreamReader(stream)
            Return sr.ReadToEnd
        End Using
    End Function

#End Region

#Region "Controls"

    Public Sub ShowDownloadInfo()
        Dim item As MessageListItem
        ' Example: selected items of 1500 and 250 give the count 2 and "1,750 KB". The total
        ' assumes downloadSize is already in KB.
        Dim size As Integer = 0
        Dim count As Integer = 0
        log.Debug("ShowDownloadInfo")
        For Each item In displayedMessages
            If item.Selected Then
                size += item.Message.Message.downloadSize
                count += 1
            End If
        Next
        ' The integer is converted to text implicitly.
        selectedItemCount.Text = count
        selectedItemSize.Text = size.ToString("#,0") & " KB"

        ' Both buttons are enabled only while at least one item is selected.
        If count > 0 Then
            btnInstall.Enabled = True
            btnDownload.Enabled = True
        Else
            btnInstall.Enabled = False
            btnDownload.Enabled = False
        End If
    End Sub

    Private Sub btnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstall.Click
        ' Installs from the temp folder. Only on success are applicability re-checked and the list
        ' rebuilt, so installed updates drop out.
        If Me.DownloadUpdates(True, IO.Path.GetTempPath()) Then
            Me.VerifyUpdateApplicability()
            Me.ShowMessages()
        End If
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Dim dlg As New FolderBrowserDialog
        dlg.ShowNewFolderButton = True
        dlg.SelectedPath = IO.Path.GetTempPath()
        dlg.Description = "Select the destination for downloaded updates"
        ' Cancelling the folder dialog downloads nothing. Otherwise the list is rebuilt whatever
        ' the result.
        If dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        Me.DownloadUpdates(False, dlg.SelectedPath)
        Me.ShowMessages()
    End Sub

    ''' <summary>
    ''' Prompts user to download and install all selected updates.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function DownloadUpdates(ByVal doInstall As Boolean, ByVal downloadPath As String) As Boolean
        ' Returns True when the progress dialog ends with any result other than Abort. Exceptions
        ' are logged and shown to the user, and the function returns False.
        Try
            Dim toDownload As New List(Of UpdateMessage)

            For Each item In displayedMessages
                ' Only selected items from the current view are passed on.
                If item.Selected Then toDownload.Add(item.Message)
            Next

            Dim updateprog As New UpdateProgress(toDownload, downloadPath, doInstall)
            ' Abort from the progress dialog closes both this form and the whole application.
            If updateprog.ShowDialog(Me) = Windows.Forms.DialogResult.Abort Then
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Application.Exit()
                Me.Close()

                DownloadUpdates = False
            Else
                DownloadUpdates = True
            End If
        Catch ex As Exception
            log.Error("Failed to download or install updates", ex)
            MsgBox("The selected updates could not be downloaded or installed: " & ex.Message, MsgBoxStyle.Exclamation, "Update Error")
            DownloadUpdates = False
        End Try
    End Function

    ''' <summary>
    ''' Mark all messages read.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MarkMessagesRead()
        ' mark all messages read
        For Each item In messages
            item.Value.Read = True
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Entry in the product selector. A Nothing product is shown as "All".
    ''' </summary>
    Private Class ProductListItem
        Implements IComparable(Of ProductListItem)

        Public Product As Product

        Public Sub New(Optional ByVal aProduct As Product = Nothing)
            Me.Product = aProduct
        End Sub

        Public Overrides Function ToString() As String
            If Product Is Nothing Then Return "All"
            Return Product.ProductName
        End Function


        ''' <summary>
        ''' Nothing sorts before any product. Otherwise product names are compared with
        ''' String.CompareTo, which ignores Option Compare Text.
        ''' </summary>
        Public Function CompareTo(ByVal other As ProductListItem) As Integer Implements System.IComparable(Of ProductListItem).CompareTo
            If Me.Product Is Nothing AndAlso other.Product Is Nothing Then Return 0
            If Me.Product Is Nothing Then Return -1
            If other.Product Is Nothing Then Return 1
            Return Me.Product.ProductName.CompareTo(other.Product.ProductName)
        End Function
    End Class

    Private Sub productSelector_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles productSelector.SelectedIndexChanged
        ' Clearing the selector raises the event with index -1, and that case is skipped.
        If productSelector.SelectedIndex < 0 Then Exit Sub

        Dim selected As ProductListItem = productSelector.SelectedItem

        ' Nothing here means the "All" view in ShowMessages.
        Me.selectedProduct = selected.Product
        Me.ShowMessages()
    End Sub

    Private Sub btnSettings_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnSettings.LinkClicked
        Dim settings As AgentSettings
        ' The settings dialog receives the same product list that the viewer displays.
        If Me.ProductsToDisplay Is Nothing Then
            settings = New AgentSettings(products)
        Else
            settings = New AgentSettings(Me.ProductsToDisplay)
        End If
        settings.ShowDialog(Me)
    End Sub

#Region "Message Display"

    Private Sub ShowMessage(ByVal item As MessageListItem)
        ' Selection events can pass Nothing, which leaves the pane unchanged.
        If item Is Nothing Then
            Exit Sub
        End If
        WebBrowser1.DocumentText = GetMessageHTML(item)
    End Sub

    Private Sub ShowNoMessages()
        ' Used when the current view has no visible messages.
        WebBrowser1.DocumentText = noMessageTemplate
    End Sub

#End Region

#Region "Message List"

    ''' <summary>
    ''' cancel is ByRef and lets the handler veto the check change. Unchecking never conflicts, so
    ''' it only refreshes the totals.
    ''' </summary>
    Private Sub messageList_ItemCheckChanged(ByVal index As Integer, ByVal newCheckState As Boolean, ByVal selectedItem As MessageListItem, ByRef cancel As Boolean) Handles messageList.ItemCheckChanged
        If Me.processingCheck Then
            Exit Sub
        End If

        If Not newCheckState Then
            Me.ShowDownloadInfo()
            Exit Sub
        End If

        Dim item As MessageListItem

        ' Checking a separately-installed update asks once, at the first other checked item. Yes
        ' unchecks everything except this item, and No vetoes the check.
        If selectedItem.Message.InstallSeparately Then
            ' if the selected item must be installed separately, then uncheck everything else
            ' this will make it easier to tell that's happening and to approve
            For Each item In displayedMessages
                If item Is selectedItem Then Continue For
                If Not item.Selected Then Continue For
                If MsgBox("Update """ & selectedItem.Message.Message.headline & """ must be installed separately from all other updates. If you select this update, all other updates will be unselected. Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Selection Conflict") <> MsgBoxResult.Yes Then
                    cancel = True
                    Exit Sub
                End If

                Me.messageList.UncheckAll(selectedItem)
                Exit For
            Next
        Else
            ' otherwise, only check to see if there's anything that must be checked separately
            For i = 0 To displayedMessages.Count - 1
                item = displayedMessages(i)
                If item Is selectedItem Then Continue For ' selected item is fine by definition
                If Not item.Selected Then Continue For
                If Not item.Message.InstallSeparately Then Continue For
                If MsgBox("You have already selected update """ & item.Message.Message.headline & """, which must be installed by itself. If you want to select """ & selectedItem.Message.Message.headline & """, """ & item.Message.Message.headline & """ will be unselected. Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Selection Conflict") <> MsgBoxResult.Yes Then
                    cancel = True
                    Exit Sub
                Else
                    Me.messageList.SetCheckState(i, False)
                    Exit For
                End If
            Next
        End If

        ' Totals are refreshed once all conflicts are resolved.
        Me.ShowDownloadInfo()
    End Sub

    ''' <summary>
    ''' Selecting a row renders that message in the browser pane.
    ''' </summary>
    Private Sub messageList_ItemSelected(ByVal index As Integer, ByVal item As MessageListItem) Handles messageList.ItemSelected
        Me.ShowMessage(item)
    End Sub

#End Region

End Class


End Namespace
