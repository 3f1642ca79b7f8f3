Option Compare Text
Imports RenroTia
Imports RenroTia.adTempus.Client

Public Class ImportedJob

	Public errors As IADErrors
	Public adsjob As ADScheduler.IADSJob2
	Public adtjob As IJob
	Public saved As Boolean = False

	''' <summary>
	''' Created up front so the errors Count is always readable, even for a job that never imported.
	''' </summary>
	Sub New()
		errors = New ADErrorsClass()
	End Sub

	''' <summary>
	''' Set to true if there are errors.  Don't just check the size of the errors collection.  Some errors cause the job to not be imported.
	''' </summary>
	''' <remarks></remarks>
	Public hasErrors As Boolean = False

End Class

Public Class ListViewImportedJob
	Inherits System.Windows.Forms.ListViewItem

	Public job As ImportedJob

	Sub New(ByVal j As ImportedJob)
		MyBase.New()
		job = j
		RefreshColumns()
	End Sub

	Public Sub RefreshColumns()
		' adtjob must be set before this item is built, since its description becomes the row
		' text.
		Me.Text = job.adtjob.GetDescription()
		' Image 0 marks an error-free job, 1 a job with logged errors.
		If job.errors.Count = 0 Then Me.ImageIndex = 0 Else Me.ImageIndex = 1
	End Sub

End Class
