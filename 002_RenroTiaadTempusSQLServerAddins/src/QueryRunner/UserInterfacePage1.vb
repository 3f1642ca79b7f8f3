' Shows the query task's server name on a tab page, loading it from the owner's Instance in the
' constructor and writing the text box back to Instance.ServerName when SaveData is called.
Option Explicit On
Option Strict On

Imports RenroTia.adTempus.AddinSupport
Imports RenroTia.adTempus.AddinSupport.Client
Imports System.Windows.Forms

Namespace QueryRunner
  Public Class UserInterfacePage1
    Inherits CustomTaskTabPage

    Private owner As UserInterface

    Public Sub New(ByVal myOwner As UserInterface)
      ' This call is required by the designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      owner = myOwner
      MyBase.Text = "SQL Server Query"
      LoadData()
    End Sub

    Public Sub SaveData()
      owner.Instance.ServerName = serverName.Text()
    End Sub

    Private Sub LoadData()
      serverName.Text = owner.Instance.ServerName()
    End Sub

    Private Sub SQLServerQueryTaskUI_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub
  End Class
End Namespace
