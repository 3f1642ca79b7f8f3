Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Plays the user for modal dialogs: act runs on a thread of its own while a timer hands each open form to
''' answer every 200 ms. Clicks that open another dialog are posted (Click), since Mono fires no tick while a
''' tick's handler waits in a dialog. A failure closes the dialogs, and is thrown.
''' </summary>
Friend NotInheritable Class Dialogs

    Public Shared Sub Run(ByVal act As Action, ByVal answer As Action(Of Form))
        ' Mono's WinForms posts asynchronous completions to a control that the first thread to make a control
        ' makes: let that be the test runner's thread, not the short-lived one below.
        Using New Control()
        End Using
        Dim failure As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Dim started As Date = Date.Now
                Using timer As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler timer.Tick,
                        Sub()
                            Try
                                If Date.Now - started > TimeSpan.FromSeconds(60) Then Throw New TimeoutException()
                                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                    answer(f)
                                Next
                            Catch ex As Exception
                                failure = If(failure, ex)
                                For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                                    f.Close()
                                Next
                            End Try
                        End Sub
                    timer.Start()
                    Try
                        act()
                    Catch ex As Exception
                        failure = If(failure, ex)
                    End Try
                End Using
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then Throw failure
    End Sub

    Public Shared Function Find(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        Return parent.Controls.OfType(Of T)().Concat(parent.Controls.Cast(Of Control)().SelectMany(Function(c) Find(Of T)(c)))
    End Function

    ''' <summary>Clicks the form's visible, enabled button with this text, later, on the form's thread.</summary>
    Public Shared Sub Click(ByVal f As Form, ByVal text As String)
        f.BeginInvoke(New Action(Sub() Find(Of Button)(f).First(Function(b) b.Text = text AndAlso b.Visible AndAlso b.Enabled).PerformClick()))
    End Sub

    ''' <summary>A message box (Mono draws it as a form of its own): its caption, after it is closed.</summary>
    Public Shared Function Message(ByVal f As Form) As String
        If f.GetType().Name <> "MessageBoxForm" Then Return Nothing
        f.Close()
        Return f.Text
    End Function
End Class
