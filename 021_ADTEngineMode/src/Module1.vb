' Entry point that sets the engine mode in one of two ways: a numeric first argument is saved with
' no window and always clears the master values, otherwise Form1 is shown. Both paths write the
' registry through MakeSetting.
Imports Microsoft.Win32

Module Module1

    <STAThread()> _
    Public Function main(ByVal args() As String) As Integer
        If args.Length > 0 AndAlso IsNumeric(args(0)) Then
            MakeSetting(args(0), True)
            Return 0
        End If
        Dim f As New Form1()
        f.ShowDialog()
        Return 0
    End Function

    Friend Sub MakeSetting(ByVal mode As String, ByVal resetMaster As Boolean)
        Using rkTempusOptions As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Lanlefen Development\adTempus\Options")
        ' save mode
        rkTempusOptions.SetValue("EngineMode", mode)
        If resetMaster Then
            ' Make room for new Master
            Try
                ' With False, a missing value raises no error. Any other failure is swallowed
                ' after EngineMode has already been saved.
                rkTempusOptions.DeleteValue("agentID", False)
                rkTempusOptions.DeleteValue("masterAddress", False)
                rkTempusOptions.DeleteValue("masterID", False)
            Catch ex As Exception
            End Try
        End If
        End Using
    End Sub

End Module
