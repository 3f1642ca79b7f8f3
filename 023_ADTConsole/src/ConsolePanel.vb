' Base panel for the console: it keeps the server connection for subclasses and passes activation,
' deactivation and refresh calls on to overridable hooks that do nothing until a subclass
' overrides them.
Option Compare Text
Imports RenroTia.adTempus.UI

Public Class ConsolePanel
    Inherits System.Windows.Forms.UserControl

    Dim _connection As ServerConnection
    Dim firstActivation As Boolean = True

    Public Sub New()
        'do not put anything here
    End Sub

    Public Sub New(ByVal connection As ServerConnection)
        _connection = connection
    End Sub

    Function IsActive() As Boolean
        Return Visible
    End Function

    Overridable Sub Activate()
        OnActivate(firstActivation)
        ' The flag is cleared only after the hook runs, so OnActivate sees True on the first call
        ' and False on every later one, before the panel is handed to TheConsole.ActivatePanel.
        firstActivation = False
        TheConsole.ActivatePanel(Me)
    End Sub

    Sub Deactivate()
        OnDeactivate()
    End Sub

    Protected Overridable Sub OnActivate(ByVal firstActivation As Boolean)

    End Sub

    Protected Overridable Sub OnDeactivate()

    End Sub

    Public Overridable Sub BackgroundRefresh(ByVal forceRefresh As Boolean)

    End Sub

    Public Overridable Sub RefreshPanel(ByVal forceRefresh As Boolean)
        OnRefresh(forceRefresh)
    End Sub

    Protected Overridable Sub OnRefresh(ByVal forceRefresh As Boolean)
        'override this
    End Sub

    Protected ReadOnly Property ServerConnection() As ServerConnection
        Get
            Return _connection
        End Get
    End Property

End Class
