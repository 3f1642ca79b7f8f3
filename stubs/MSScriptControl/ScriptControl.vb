' Stand-in for the Windows Script control (COM, MSScriptControl.ScriptControl / ScriptControlClass), which
' hosts the VBScript and JScript engines. Those engines are Windows COM components that cannot run here, so
' the control keeps its settings but refuses code: AddCode and ExecuteStatement fill in Error and
' raise it, and the caller's own error path reports it.

Public Enum ScriptControlStates
    Initialized = 0
    Connected = 1
End Enum

''' <summary>The last error the control raised; Number 0 means none.</summary>
Public Class [Error]
    Public Property Number As Integer
    Public Property Description As String = ""
    Public Property Line As Integer
    Public Property Column As Integer
End Class

Public Interface ScriptControl
    Property Language As String
    Property Timeout As Integer
    Property State As ScriptControlStates
    Property AllowUI As Boolean
    ReadOnly Property [Error] As [Error]
    Sub Reset()
    Sub AddObject(name As String, [object] As Object, Optional addMembers As Boolean = False)
    Sub AddCode(code As String)
    Sub ExecuteStatement(statement As String)
End Interface

Public Class ScriptControlClass
    Implements ScriptControl

    ''' <summary>"ActiveX component can't create object": the script engine is not there.</summary>
    Private Const EngineNotAvailable As Integer = 429

    Public Property Language As String = "" Implements ScriptControl.Language
    Public Property Timeout As Integer Implements ScriptControl.Timeout
    Public Property State As ScriptControlStates Implements ScriptControl.State
    Public Property AllowUI As Boolean Implements ScriptControl.AllowUI
    Public ReadOnly Property [Error] As New [Error] Implements ScriptControl.Error

    ''' <summary>Clears the last error.</summary>
    Public Sub Reset() Implements ScriptControl.Reset
        [Error].Number = 0
        [Error].Description = ""
        State = ScriptControlStates.Initialized
    End Sub

    ''' <summary>No engine runs code here, so there is no script for the object to join.</summary>
    Public Sub AddObject(name As String, [object] As Object, Optional addMembers As Boolean = False) Implements ScriptControl.AddObject
    End Sub

    Public Sub AddCode(code As String) Implements ScriptControl.AddCode
        Refuse()
    End Sub

    Public Sub ExecuteStatement(statement As String) Implements ScriptControl.ExecuteStatement
        Refuse()
    End Sub

    Private Sub Refuse()
        [Error].Number = EngineNotAvailable
        [Error].Description = "The " & Language & " script engine is not available: Windows Script is a COM " &
            "component, and COM does not run on this system."
        Throw New System.Runtime.InteropServices.COMException([Error].Description)
    End Sub
End Class
