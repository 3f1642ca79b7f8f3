''' <summary>
''' Keeps the values of HKLM keys and gives them back when disposed; a key that was missing is
''' removed with all a test put under it. Keys are listed outermost first.
''' </summary>
Friend NotInheritable Class RegistryState
    Implements IDisposable
    ''' <summary>
    ''' Dispose runs these restores in order, and each is inserted at the front, so they run in
    ''' reverse of the listed paths. With (Vendor, Options), Options is rebuilt first; if Vendor was
    ''' missing, its tree is deleted last and takes Options with it.
    ''' </summary>
    Private ReadOnly restores As New List(Of Action)

    Public Sub New(ByVal ParamArray paths As String())
        Dim hklm = Microsoft.Win32.Registry.LocalMachine
        For Each path In paths
            Dim p = path
            Dim key = hklm.OpenSubKey(p)
            If key Is Nothing Then
                ' A key that did not exist gets its whole tree removed on dispose; False keeps the
                ' delete quiet if the test never created it.
                restores.Insert(0, Sub() hklm.DeleteSubKeyTree(p, False))
                Continue For
            End If
            ' Each value's data and kind are taken now, when the object is made, so later writes
            ' by the test do not change what is put back.
            Dim values = key.GetValueNames().ToDictionary(Function(n) n, Function(n) Tuple.Create(key.GetValue(n), key.GetValueKind(n)))
            restores.Insert(0, Sub()
                                   ' CreateSubKey opens the key or makes it again. All current
                                   ' values are cleared before the snapshot is rewritten, so
                                   ' values a test added are dropped too; subkeys are left as they
                                   ' are.
                                   Using k = hklm.CreateSubKey(p)
                                       For Each n In k.GetValueNames() : k.DeleteValue(n) : Next
                                       For Each v In values : k.SetValue(v.Key, v.Value.Item1, v.Value.Item2) : Next
                                   End Using
                               End Sub)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        restores.ForEach(Sub(restore) restore())
    End Sub
End Class

<Collection("HKLM registry")>
Public Class EngineModeTests
    Private Const Vendor = "Software\Lanlefen Development"
    Private Const Options = Vendor & "\adTempus\Options"

    ''' <summary>
    ''' Arguments come as name/value pairs (an odd count runs past the array). With none, it only
    ''' opens or creates Options for reading. The caller closes the key it returns.
    ''' </summary>
    Private Shared Function SetOptions(ByVal ParamArray nameValues As String()) As Microsoft.Win32.RegistryKey
        Dim key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Options)
        For i = 0 To nameValues.Length - 1 Step 2 : key.SetValue(nameValues(i), nameValues(i + 1)) : Next
        Return key
    End Function

    <Fact>
    Public Sub NumberArgumentSetsModeAndClearsMasterWithoutWindow()
        Using New RegistryState(Vendor, Options)
            SetOptions("masterAddress", "m1", "agentID", "a1").Close()
            ' Main is called through the assembly's entry point with the single argument "2", the
            ' path that runs without a window.
            Dim rc = GetType(ADTEngineMode.Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {"2"}})
            Assert.Equal(0, rc)
            Dim key = SetOptions()
            Assert.Equal("2", key.GetValue("EngineMode"))
            Assert.Null(key.GetValue("masterAddress"))
            Assert.Null(key.GetValue("agentID"))
        End Using
    End Sub

    <Fact>
    Public Sub WindowShowsAgentAndSavesMasterKeepingMasterLink()
        Using New RegistryState(Vendor, Options)
            SetOptions("EngineMode", "2", "masterAddress", "m1").Close()
            Dim f As New ADTEngineMode.Form1()
            ' The lookup returns Object, so Checked, Enabled and Text are bound late. That only
            ' compiles with Option Strict Off.
            Dim c = Function(name As String) CObj(f.Controls.Find(name, True)(0))
            f.Show()
            Assert.True(c("modeAgent").Checked)
            Assert.True(c("resetMaster").Enabled)
            Assert.Equal("m1", c("currentMaster").Text)
            c("modeMaster").Checked = True
            Assert.False(c("resetMaster").Enabled)
            ' OK's message box runs its own loop; the timer closes it there.
            Dim t As New System.Windows.Forms.Timer With {.Interval = 300}
            ' OK blocks inside the message box's own loop. Ticks still run there and close every
            ' open form except f.
            AddHandler t.Tick, Sub()
                                   For Each o In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().ToList()
                                       If o IsNot f Then o.Close()
                                   Next
                               End Sub
            t.Start()
            c("btnOK").PerformClick()
            t.Dispose()
            Assert.True(f.IsDisposed)
            Dim key = SetOptions()
            Assert.Equal("1", key.GetValue("EngineMode"))
            Assert.Equal("m1", key.GetValue("masterAddress"))
        End Using
    End Sub
End Class
