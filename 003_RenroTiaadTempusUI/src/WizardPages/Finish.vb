' Builds the Finish wizard page from the client context and job, which it passes to its base
' constructor.
Namespace WizardPages
Public Class Finish

    Public Sub New(ByVal aContext As RenroTia.adTempus.UIShared.ClientContext, ByVal aJob As RenroTia.adTempus.Client.Job)
        MyBase.new(aContext, aJob)


        InitializeComponent()

    End Sub

End Class
End Namespace
