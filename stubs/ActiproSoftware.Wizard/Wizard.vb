' Stand-in for the third-party ActiproSoftware.Wizard library (not served by any registry):
' the wizard control that shows one page at a time with a caption header and a row of buttons.

''' <summary>The pages of a wizard, in the order Next walks them.</summary>
Public Class WizardPageCollection
    Inherits System.Collections.ObjectModel.Collection(Of WizardPage)

    Private ReadOnly owner As Wizard

    Friend Sub New(ByVal owner As Wizard)
        Me.owner = owner
    End Sub

    Public Sub AddRange(ByVal pages As WizardPage())
        For Each p As WizardPage In pages
            Add(p)
        Next
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As WizardPage)
        MyBase.InsertItem(index, item)
        owner.PageAdded(item)
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        Dim item As WizardPage = Me(index)
        MyBase.RemoveItem(index)
        owner.PageRemoved(item, index)
    End Sub

    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As WizardPage)
        RemoveItem(index)
        InsertItem(index, item)
    End Sub

    Protected Overrides Sub ClearItems()
        While Count > 0
            RemoveItem(Count - 1)
        End While
    End Sub
End Class

''' <summary>Draws a wizard; kept by the wizard as given.</summary>
Public Class WizardRenderer
End Class

''' <summary>The plain grey look: a white caption header over the page.</summary>
Public Class WindowsClassicWizardRenderer
    Inherits WizardRenderer
End Class

''' <summary>
''' Shows the selected page of Pages under a caption header, with Help, Back, Next, Finish and
''' Cancel buttons below. The buttons raise the click events that WizardDialogForm handles.
''' </summary>
Public Class Wizard
    Inherits Control
    Implements ISupportInitialize

    Private ReadOnly myPages As WizardPageCollection
    Private mySelected As WizardPage
    Private initializing As Boolean
    Private myRenderer As WizardRenderer = New WindowsClassicWizardRenderer()
    Private myCancelResult As DialogResult = DialogResult.Cancel
    Private myFinishResult As DialogResult = DialogResult.OK

    Private ReadOnly content As New Panel()
    Private ReadOnly header As New Panel()
    Private ReadOnly captionLabel As New Label()
    Private ReadOnly descriptionLabel As New Label()
    Private ReadOnly buttonBar As New Panel()
    Private ReadOnly buttonRow As New FlowLayoutPanel()
    Private ReadOnly btnHelp As New Button()
    Private ReadOnly btnBack As New Button()
    Private ReadOnly btnNext As New Button()
    Private ReadOnly btnFinish As New Button()
    Private ReadOnly btnCancel As New Button()

    Public Event SelectionChanged As EventHandler
    Friend Event NextButtonClick(ByVal sender As Object, ByVal e As WizardPageCancelEventArgs)
    Friend Event BackButtonClick(ByVal sender As Object, ByVal e As WizardPageCancelEventArgs)
    Friend Event FinishButtonClick As EventHandler
    Friend Event CancelButtonClick As EventHandler
    Friend Event HelpButtonClick As EventHandler

    Public Sub New()
        myPages = New WizardPageCollection(Me)

        content.Dock = DockStyle.Fill

        header.Dock = DockStyle.Top
        header.Height = 58
        header.BackColor = SystemColors.Window
        Dim headerLine As New Label()
        headerLine.Dock = DockStyle.Bottom
        headerLine.Height = 2
        headerLine.BorderStyle = BorderStyle.Fixed3D
        captionLabel.Location = New Point(16, 8)
        captionLabel.AutoSize = True
        captionLabel.Font = New Font(Font, FontStyle.Bold)
        descriptionLabel.Location = New Point(32, 28)
        descriptionLabel.AutoSize = True
        header.Controls.AddRange(New Control() {captionLabel, descriptionLabel, headerLine})

        buttonBar.Dock = DockStyle.Bottom
        buttonBar.Height = 46
        Dim barLine As New Label()
        barLine.Dock = DockStyle.Top
        barLine.Height = 2
        barLine.BorderStyle = BorderStyle.Fixed3D
        buttonRow.Dock = DockStyle.Fill
        buttonRow.FlowDirection = FlowDirection.RightToLeft
        buttonRow.Padding = New Padding(4, 8, 4, 4)
        SetUpButton(btnCancel, "Cancel")
        SetUpButton(btnFinish, "&Finish")
        SetUpButton(btnNext, "&Next >")
        SetUpButton(btnBack, "< &Back")
        buttonRow.Controls.AddRange(New Control() {btnCancel, btnFinish, btnNext, btnBack})
        SetUpButton(btnHelp, "&Help")
        btnHelp.Location = New Point(10, 12)
        buttonBar.Controls.AddRange(New Control() {buttonRow, btnHelp, barLine})
        btnHelp.BringToFront()

        ' The fill area is added first so that it is docked last, inside the header and button bar.
        Controls.AddRange(New Control() {content, header, buttonBar})

        AddHandler btnNext.Click, AddressOf NextClicked
        AddHandler btnBack.Click, AddressOf BackClicked
        AddHandler btnFinish.Click, AddressOf FinishClicked
        AddHandler btnCancel.Click, AddressOf CancelClicked
        AddHandler btnHelp.Click, AddressOf HelpClicked
    End Sub

    Private Shared Sub SetUpButton(ByVal b As Button, ByVal text As String)
        b.Text = text
        b.Size = New Size(80, 24)
        b.UseVisualStyleBackColor = True
    End Sub

    Public ReadOnly Property Pages() As WizardPageCollection
        Get
            Return myPages
        End Get
    End Property

    ''' <summary>The page being shown. A page that is not in Pages is not selected.</summary>
    Public Property SelectedPage() As WizardPage
        Get
            Return mySelected
        End Get
        Set(ByVal value As WizardPage)
            If value Is mySelected Then Return
            If value IsNot Nothing AndAlso Not myPages.Contains(value) Then Return
            ShowPage(value)
        End Set
    End Property

    Public Property Renderer() As WizardRenderer
        Get
            Return myRenderer
        End Get
        Set(ByVal value As WizardRenderer)
            myRenderer = value
        End Set
    End Property

    Public Property BackButtonEnabled() As Boolean
        Get
            Return btnBack.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnBack.Enabled = value
        End Set
    End Property

    Public Property NextButtonEnabled() As Boolean
        Get
            Return btnNext.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnNext.Enabled = value
        End Set
    End Property

    Public Property FinishButtonEnabled() As Boolean
        Get
            Return btnFinish.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnFinish.Enabled = value
        End Set
    End Property

    Public Property CancelButtonEnabled() As Boolean
        Get
            Return btnCancel.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnCancel.Enabled = value
        End Set
    End Property

    Public Property FinishButtonText() As String
        Get
            Return btnFinish.Text
        End Get
        Set(ByVal value As String)
            btnFinish.Text = value
        End Set
    End Property

    ''' <summary>The result the dialog closes with on Cancel; None leaves it open.</summary>
    Public Property CancelButtonDialogResult() As DialogResult
        Get
            Return myCancelResult
        End Get
        Set(ByVal value As DialogResult)
            myCancelResult = value
        End Set
    End Property

    ''' <summary>The result the dialog closes with on Finish; None leaves it open.</summary>
    Public Property FinishButtonDialogResult() As DialogResult
        Get
            Return myFinishResult
        End Get
        Set(ByVal value As DialogResult)
            myFinishResult = value
        End Set
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        initializing = True
    End Sub

    ''' <summary>Applies the settings that the designer gave the first page after adding it.</summary>
    Public Sub EndInit() Implements ISupportInitialize.EndInit
        initializing = False
        If mySelected IsNot Nothing Then
            ApplyButtons(mySelected)
            ShowPageHeader()
        End If
    End Sub

    ''' <summary>
    ''' When first shown, the page shown since it was added fills the wizard again and the buttons follow
    ''' the settings that the designer gave the pages after adding them.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        If mySelected Is Nothing Then Return
        mySelected.Dock = DockStyle.Fill
        ApplyButtons(mySelected)
    End Sub

    Friend Sub PageAdded(ByVal page As WizardPage)
        page.SetWizard(Me)
        page.Visible = False
        page.Dock = DockStyle.Fill
        content.Controls.Add(page)
        If mySelected Is Nothing Then ShowPage(page)
    End Sub

    ' Removing the page being shown shows the one that takes its place, or the new last page.
    Friend Sub PageRemoved(ByVal page As WizardPage, ByVal index As Integer)
        page.SetWizard(Nothing)
        content.Controls.Remove(page)
        If page Is mySelected Then
            mySelected = Nothing
            If myPages.Count > 0 Then
                ShowPage(myPages(Math.Min(index, myPages.Count - 1)))
            Else
                ShowPage(Nothing)
            End If
        End If
    End Sub

    ''' <summary>Moves by offset pages from the one shown, staying on it at either end.</summary>
    Friend Sub SelectStep(ByVal offset As Integer)
        Dim i As Integer = myPages.IndexOf(mySelected) + offset
        If i >= 0 AndAlso i < myPages.Count Then SelectedPage = myPages(i)
    End Sub

    Private Sub ShowPage(ByVal page As WizardPage)
        Dim old As WizardPage = mySelected
        mySelected = page
        If page IsNot Nothing Then
            ' The designer sets a page's Anchor and Size after adding it, which undoes the fill.
            page.Dock = DockStyle.Fill
            page.Visible = True
            ApplyButtons(page)
        End If
        If old IsNot Nothing AndAlso old IsNot page Then old.Visible = False
        ShowPageHeader()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub ApplyButtons(ByVal page As WizardPage)
        Dim i As Integer = myPages.IndexOf(page)
        btnBack.Enabled = Decide(page.BackButtonEnabled, i > 0)
        btnNext.Enabled = Decide(page.NextButtonEnabled, i < myPages.Count - 1)
        btnFinish.Enabled = Decide(page.FinishButtonEnabled, i = myPages.Count - 1)
        btnCancel.Enabled = Decide(page.CancelButtonEnabled, True)
        btnBack.Visible = page.BackButtonVisible
        btnNext.Visible = page.NextButtonVisible
        btnFinish.Visible = page.FinishButtonVisible
        btnCancel.Visible = page.CancelButtonVisible
    End Sub

    Private Shared Function Decide(ByVal setting As WizardButtonEnabledDefault, ByVal byDefault As Boolean) As Boolean
        Select Case setting
            Case WizardButtonEnabledDefault.True : Return True
            Case WizardButtonEnabledDefault.False : Return False
            Case Else : Return byDefault
        End Select
    End Function

    Friend Sub ShowPageHeader()
        Dim page As WizardPage = mySelected
        header.Visible = page IsNot Nothing AndAlso page.IsInteriorPage
        If page Is Nothing Then Return
        content.Padding = If(page.IsInteriorPage, New Padding(12, 8, 12, 8), Padding.Empty)
        captionLabel.Text = page.PageCaption
        descriptionLabel.Text = page.PageDescription
        Dim f As WizardDialogForm = TryCast(FindForm(), WizardDialogForm)
        If f IsNot Nothing Then f.ShowTitle()
    End Sub

    Private Sub NextClicked(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent NextButtonClick(Me, New WizardPageCancelEventArgs())
    End Sub

    Private Sub BackClicked(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent BackButtonClick(Me, New WizardPageCancelEventArgs())
    End Sub

    ' The page hears of Finish first, then the form.
    Private Sub FinishClicked(ByVal sender As Object, ByVal e As EventArgs)
        If mySelected IsNot Nothing Then mySelected.PerformFinish(EventArgs.Empty)
        RaiseEvent FinishButtonClick(Me, EventArgs.Empty)
    End Sub

    Private Sub CancelClicked(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CancelButtonClick(Me, EventArgs.Empty)
    End Sub

    Private Sub HelpClicked(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent HelpButtonClick(Me, EventArgs.Empty)
    End Sub
End Class

''' <summary>
''' A dialog hosting a Wizard that fills it. The wizard's buttons call the overridable
''' On*ButtonClick methods; the base ones pass Next and Back to the page shown and close the
''' dialog on Finish and Cancel with the wizard's dialog results.
''' </summary>
Public Class WizardDialogForm
    Inherits Form

    Private ReadOnly myWizard As New Wizard()
    Private myTitleBarText As String = ""

    Public Sub New()
        myWizard.Dock = DockStyle.Fill
        Controls.Add(myWizard)
        AddHandler myWizard.SelectionChanged, AddressOf WizardSelectionChanged
        AddHandler myWizard.NextButtonClick, Sub(s, e) OnNextButtonClick(e)
        AddHandler myWizard.BackButtonClick, Sub(s, e) OnBackButtonClick(e)
        AddHandler myWizard.FinishButtonClick, Sub(s, e) OnFinishButtonClick(e)
        AddHandler myWizard.CancelButtonClick, Sub(s, e) OnCancelButtonClick(e)
        AddHandler myWizard.HelpButtonClick, Sub(s, e) OnHelpButtonClick(e)
    End Sub

    Public ReadOnly Property Wizard() As Wizard
        Get
            Return myWizard
        End Get
    End Property

    ''' <summary>The form's title; a page's PageTitleBarText replaces it while that page is shown.</summary>
    Public Property TitleBarText() As String
        Get
            Return myTitleBarText
        End Get
        Set(ByVal value As String)
            myTitleBarText = value
            ShowTitle()
        End Set
    End Property

    Friend Sub ShowTitle()
        Dim page As WizardPage = myWizard.SelectedPage
        If page IsNot Nothing AndAlso page.PageTitleBarText.Length > 0 Then
            Text = page.PageTitleBarText
        Else
            Text = myTitleBarText
        End If
    End Sub

    Private Sub WizardSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        ShowTitle()
        OnSelectionChanged(e)
    End Sub

    Protected Overridable Sub OnSelectionChanged(ByVal e As EventArgs)
    End Sub

    Protected Overridable Sub OnNextButtonClick(ByVal e As WizardPageCancelEventArgs)
        If myWizard.SelectedPage IsNot Nothing Then myWizard.SelectedPage.PerformNext(e)
    End Sub

    Protected Overridable Sub OnBackButtonClick(ByVal e As WizardPageCancelEventArgs)
        If myWizard.SelectedPage IsNot Nothing Then myWizard.SelectedPage.PerformBack(e)
    End Sub

    Protected Overridable Sub OnFinishButtonClick(ByVal e As EventArgs)
        CloseWith(myWizard.FinishButtonDialogResult)
    End Sub

    Protected Overridable Sub OnCancelButtonClick(ByVal e As EventArgs)
        CloseWith(myWizard.CancelButtonDialogResult)
    End Sub

    Protected Overridable Sub OnHelpButtonClick(ByVal e As EventArgs)
    End Sub

    Private Sub CloseWith(ByVal result As DialogResult)
        If result = DialogResult.None Then Return
        DialogResult = result
        If Not Modal Then Close()
    End Sub
End Class
