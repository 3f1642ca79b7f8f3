' Lets the user pick a job wizard from a grouped tree, then hosts that wizard's pages and hands
' the job to the edit dialog when it finishes. The tree is built once in the constructor, and
' selecting a leaf stores the chosen wizard for the Next handler of the selection page. That
' handler clears any pages added earlier, creates a fresh wizard instance for the connection and
' job, and wraps each of its pages in a container. From then on, Next and Back on those pages are
' routed to their containers. Finish lets the instance veto closing before the edit dialog is
' shown.
Option Compare Text
Imports ActiproSoftware
Public Class JobWizardDialog
    Inherits adWizardForm

    Sub New()
        InitializeComponent()

    End Sub
    Dim Connection As adTempus.UIShared.ClientContext

    Sub New(ByVal s As adTempus.UIShared.ClientContext, ByVal j As adTempus.Client.Job, ByVal theWizardManager As WizardManager)

        InitializeComponent()

        Me.myWizardManager = theWizardManager
        Me.Connection = s
        myjob = j

        For Each g As WizardGroup In myWizardManager.Groups
            Dim theGroup As WizardGroupNode = New WizardGroupNode(g, Connection)
            ' A group with no available wizards gets no child nodes and is left out of the tree.
            If theGroup.Nodes.Count > 0 Then TreeView1.Nodes.Add(theGroup)
        Next
    End Sub

    Private Class WizardGroupNode
        Inherits TreeNode
        Public WizardGroup As WizardGroup

        Public Sub New(ByVal group As WizardGroup, ByVal context As RenroTia.adTempus.UIShared.ClientContext)
            Text = group.Name
            WizardGroup = group
            For Each w As JobWizard In group.Wizards
                ' Wizards whose feature the connected scheduler does not support are not shown.
                If w.FeatureAvailable(context.Scheduler) Then
                    Nodes.Add(New WizardNode(w))
                End If
            Next
        End Sub
    End Class

    Private Class WizardNode
        Inherits TreeNode
        Public Wizard As JobWizard

        Public Sub New(ByVal theWizard As JobWizard)
            Me.Wizard = theWizard
            Text = Wizard.Name
        End Sub
    End Class


    Dim myjob As RenroTia.adTempus.Client.Job

    Public ReadOnly Property TheWizard() As ActiproSoftware.Wizard.Wizard
        Get
            Return Wizard
        End Get
    End Property

    Private myWizardManager As WizardManager
    Private selectedWizard As JobWizard
    Private wizardInstance As JobWizardInstance

    Public ReadOnly Property Job() As RenroTia.adTempus.Client.Job
        Get
            Return myjob
        End Get
    End Property

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Group nodes and empty selections disable Next, so the selection page's Next handler only
        ' runs with selectedWizard set.
        If TypeOf (TreeView1.SelectedNode) Is WizardNode Then
            Wizard.NextButtonEnabled = True
            selectedWizard = CType(TreeView1.SelectedNode, WizardNode).Wizard
            wizardDescription.Text = selectedWizard.Description
        Else
            selectedWizard = Nothing
            wizardDescription.Text = ""
            Wizard.NextButtonEnabled = False
        End If
    End Sub

    Private Sub PageSelectType_NextButtonClick(ByVal sender As System.Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageSelectType.NextButtonClick
        ' Remove any leftover pages
        Dim i As Integer
        ' Counting down keeps indices 0 and 1 and avoids shifting positions during removal; with 5
        ' pages it removes indices 4, 3 and 2.
        For i = Wizard.Pages.Count - 1 To 2 Step -1
            Wizard.Pages.RemoveAt(i)
        Next
        ' Each Next creates a new instance, so going back and choosing again discards the previous
        ' instance's pages.
        wizardInstance = selectedWizard.CreateInstance(Connection, Job)
        Dim pages = wizardInstance.GetPages
        For Each p As JobWizardPage In pages
            AddPage(p)
        Next
    End Sub

    Protected Overrides Sub OnFinishButtonClick(ByVal e As System.EventArgs)
        Dim rs As New RenroTia.ErrorHandling.ResultSet

        Dim doCancel As Boolean
        doCancel = False
        ' If doCancel comes back True, the wizard stays open and the edit dialog is not shown.
        wizardInstance.OnFinish(rs, doCancel)

        If doCancel Then
            Exit Sub
        End If

        Dim dlgEdit As New dlgEditJob(Connection, Job)
        ' The wizard hides, shows the edit dialog under its own owner, takes that dialog's result
        ' as its own, and then closes.
        Me.Hide()
        Me.DialogResult = dlgEdit.ShowDialog(Owner)
        dlgEdit.Dispose()
        Me.Close()
    End Sub

    Protected Overrides Sub OnCancelButtonClick(ByVal e As System.EventArgs)
        MyBase.OnCancelButtonClick(e)
    End Sub

    ''' <summary>
    ''' PageAdded is called only after the container is already in the page collection.
    ''' </summary>
    Public Sub AddPage(ByVal page As JobWizardPage)
        Wizard.Pages.Add(New JobWizardPageContainer(Me, page))
        page.PageAdded()
    End Sub

    Public Sub AddPage(ByVal page As JobWizardPage, ByVal insertAt As Integer)
        Wizard.Pages.Insert(insertAt, New JobWizardPageContainer(Me, page))
        page.PageAdded()
    End Sub

    ''' <summary>
    ''' Matches by reference; if insertAfter is at index 3 the new page goes to index 4, and if it
    ''' is not found the page is appended.
    ''' </summary>
    Public Sub AddPage(ByVal page As JobWizardPage, ByVal insertAfter As JobWizardPage)
        Dim i As Integer
        For i = 0 To Wizard.Pages.Count - 1
            If TypeOf (Wizard.Pages(i)) Is JobWizardPageContainer Then
                If CType(Wizard.Pages(i), JobWizardPageContainer).Page Is insertAfter Then
                    AddPage(page, i + 1)
                    Exit Sub
                End If
            End If
        Next
        AddPage(page)
    End Sub

    ''' <summary>
    ''' Only the first container holding this exact page is removed, and PageRemoved runs before
    ''' removal; exiting right away stops the loop from continuing over a changed collection.
    ''' </summary>
    Public Sub RemovePage(ByVal pageToRemove As JobWizardPage)
        For Each w As ActiproSoftware.Wizard.WizardPage In Wizard.Pages
            If TypeOf w Is JobWizardPageContainer Then
                Dim container As JobWizardPageContainer
                container = w
                If container.Page Is pageToRemove Then
                    If TypeOf (w) Is JobWizardPageContainer Then
                        CType(w, JobWizardPageContainer).Page.PageRemoved()
                    End If
                    Wizard.Pages.Remove(w)
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pages that are not containers are removed without any notification.
    ''' </summary>
    Public Sub RemovePage(ByVal index As Integer)
        Dim page As ActiproSoftware.Wizard.WizardPage = Wizard.Pages(index)
        If TypeOf (page) Is JobWizardPageContainer Then
            CType(page, JobWizardPageContainer).Page.PageRemoved()
        End If
        Wizard.Pages.Remove(page)
    End Sub

    ''' <summary>
    ''' A page matches on its Name or its type's simple name, compared case-insensitively under
    ''' Option Compare Text; the first match wins, and no match leaves the current page unchanged.
    ''' </summary>
    Public Sub GoToPage(ByVal name As String)
        For Each w As ActiproSoftware.Wizard.WizardPage In Wizard.Pages
            If TypeOf w Is JobWizardPageContainer Then
                Dim container As JobWizardPageContainer
                container = w
                If container.Page.Name = name Or container.Page.GetType.Name = name Then
                    MyBase.GoToPage(w)
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' For container pages the base handler is not called, so the container alone decides how Next
    ''' behaves.
    ''' </summary>
    Protected Overrides Sub OnNextButtonClick(ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs)
        If TypeOf (Wizard.SelectedPage) Is JobWizardPageContainer Then
            CType(Wizard.SelectedPage, JobWizardPageContainer).NextButtonClicked(e)
        Else
            MyBase.OnNextButtonClick(e)
        End If
    End Sub


    ''' <summary>
    ''' Back follows the same routing as Next: container pages handle it themselves.
    ''' </summary>
    Protected Overrides Sub OnBackButtonClick(ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs)
        If TypeOf (Wizard.SelectedPage) Is JobWizardPageContainer Then
            CType(Wizard.SelectedPage, JobWizardPageContainer).BackButtonClicked(e)
        Else
            MyBase.OnBackButtonClick(e)
        End If

    End Sub
End Class
