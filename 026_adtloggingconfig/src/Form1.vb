' Lets the user pick a logging preset for two applications, each with its own registry subkey
' under HKEY_LOCAL_MACHINE. The choice is stored as the DWORD values loggingLevel and bufferLevel.
' On load, ReadSettings maps the stored values back onto one of four radio buttons per
' application; on OK, SaveSettings writes or deletes the values for the checked button. Both
' methods take the same subkey name and radio buttons, so a preset saved by one is recognised by
' the other. Cancel closes the form without touching the registry.
Imports Microsoft.Win32

Public Class Form1
    ''' <summary>
    ''' Bit flags that are combined with Or; adllFullDetail sets all 32 bits, which as an Integer is
    ''' -1, the same value CInt yields when that DWORD is read back.
    ''' </summary>
    Enum LoggingLevelEnum
        adllDefault = &H0
        adllException = &H1
        adllDBTableIO = &H2
        adllDBFieldDetail = &H4
        adllCOMObjectUsage = &H8
        adllScope = &H10
        adllObjectLife = &H20
        adllOtherDetail = &H40
        adllReferenceCounts = &H80
        adllError = &H100
        adllRequestFailure = &H200
        adllWarning = &H400
        adllIdle = &H800
        adllFullDetail = &HFFFFFFFF
    End Enum
    Private Const PerfomanceLoggingLevel As LoggingLevelEnum = LoggingLevelEnum.adllError Or LoggingLevelEnum.adllException ' 0x101
    Private Const PerformanceBufferLevel As LoggingLevelEnum = LoggingLevelEnum.adllError Or LoggingLevelEnum.adllWarning Or LoggingLevelEnum.adllException ' 0x501
    Private Const DefaultLoggingLevel As LoggingLevelEnum = LoggingLevelEnum.adllError Or LoggingLevelEnum.adllException ' 0x101
    Private Const DefaultBufferLevel As LoggingLevelEnum = LoggingLevelEnum.adllFullDetail

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Console settings are written before service settings, so if the second call throws, the
    ''' first has already been saved; the message box then leaves the form open without setting an
    ''' OK result.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            SaveSettings("{6CC62619-E2CD-4025-8C6C-6DCC817D8DC6}", rbConsoleUnspecified, rbConsoleDefault, rbConsoleFull, rbConsolePerformance)
            SaveSettings("{AA2B8598-9B34-49C7-B54A-0AB05F2F4933}", rbServiceUnspecified, rbServiceDefault, rbServiceFull, rbServicePerformance)

            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            MsgBox("Failed to save settings: " & ex.Message, MsgBoxStyle.Exclamation, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' If reading the console key fails, the service key is never read.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ReadSettings("{6CC62619-E2CD-4025-8C6C-6DCC817D8DC6}", rbConsoleUnspecified, rbConsoleDefault, rbConsoleFull, rbConsolePerformance)
            ReadSettings("{AA2B8598-9B34-49C7-B54A-0AB05F2F4933}", rbServiceUnspecified, rbServiceDefault, rbServiceFull, rbServicePerformance)
        Catch ex As Exception
            MsgBox("Failed to read current settings: " & ex.Message, MsgBoxStyle.Exclamation, "Error")
        End Try
    End Sub

    Private Sub ReadSettings(ByVal appID As String, _
                             ByVal rbUnspecified As RadioButton, _
                             ByVal rbDefault As RadioButton, _
                             ByVal rbFull As RadioButton, _
                             ByVal rbPerformance As RadioButton)
        ' Nullable so that an absent registry value can be told apart from a stored zero.
        Dim loggingLevel As Integer?
        Dim bufferLevel As Integer?
        Dim value As Object

        loggingLevel = Nothing
        bufferLevel = Nothing

        ' Opened read-only; a missing subkey means nothing was ever saved, so Unspecified is
        ' chosen.
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Lanlefen Development\ADLogger\Applications\" & appID, False)
        If key Is Nothing Then
            rbUnspecified.Checked = True
            Return
        End If

        value = key.GetValue("loggingLevel")
        If value IsNot Nothing Then
            loggingLevel = CInt(value)
        End If

        value = key.GetValue("bufferLevel")
        If value IsNot Nothing Then
            bufferLevel = CInt(value)
        End If

        ' Select radio buttons.
        If (loggingLevel.HasValue = True) Then
            If (loggingLevel.Value = LoggingLevelEnum.adllFullDetail) Then
                rbFull.Checked = True
            ElseIf (loggingLevel.Value = PerfomanceLoggingLevel) Then
                rbPerformance.Checked = True
            End If
        End If

        ' Default is recognised only by bufferLevel being -1; saving Default also deletes
        ' loggingLevel, so for values this form wrote, this block and the one above never both
        ' check a button.
        If (bufferLevel.HasValue = True) Then
            If (bufferLevel.Value = LoggingLevelEnum.adllFullDetail) Then
                rbDefault.Checked = True
            End If
        End If

        ' Values that are present but match no preset leave every button unchanged by this method.
        If ((loggingLevel.HasValue = False) AndAlso (bufferLevel.HasValue = False)) Then
            rbUnspecified.Checked = True
        End If
        End Using
    End Sub

    Private Sub SaveSettings(ByVal appID As String, ByVal rbUnspecified As RadioButton, ByVal rbDefault As RadioButton, ByVal rbFull As RadioButton, ByVal rbPerformance As RadioButton)
        ' CreateSubKey opens the key for writing and creates it if needed; DeleteValue with False
        ' ignores a missing value, so every branch works whatever the key held before.
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Lanlefen Development\ADLogger\Applications\" & appID)

        ' If no button is checked, the key is still created but its values are left as they were.
        If (rbUnspecified.Checked = True) Then
            key.DeleteValue("loggingLevel", False)
            key.DeleteValue("bufferLevel", False)
        ElseIf (rbDefault.Checked = True) Then
            key.DeleteValue("loggingLevel", False)
            key.SetValue("bufferLevel", LoggingLevelEnum.adllFullDetail, RegistryValueKind.DWord)
        ElseIf (rbFull.Checked = True) Then
            key.SetValue("loggingLevel", LoggingLevelEnum.adllFullDetail, RegistryValueKind.DWord)
            key.DeleteValue("bufferLevel", False)
        ElseIf (rbPerformance.Checked = True) Then
            key.SetValue("loggingLevel", PerfomanceLoggingLevel, RegistryValueKind.DWord)
            key.SetValue("bufferLevel", PerformanceBufferLevel, RegistryValueKind.DWord)
        End If
        End Using
    End Sub
End Class
