Imports Microsoft.Win32
Imports RenroTia.UpdateClient

''' <summary>
''' The Form that will be displayed and allow the user to configure the updater.
''' </summary>
Public Class AgentSettings


    Private Class ProductSettings
        Public Product As Product
        Public UpdateInterval As Integer

        Public Sub New(ByVal prod As Product)
            Product = prod
            UpdateInterval = Product.UserUpdateInterval
        End Sub

        Public Sub Save()
            Product.UserUpdateInterval = UpdateInterval
        End Sub

        Public Overrides Function ToString() As String
            Return Product.ProductName
        End Function
    End Class

    ''' <summary>
    ''' The product that is currently being configured.
    ''' </summary>
    Private currentProduct As ProductSettings = Nothing

    ''' <summary>
    ''' Creates a new instance of the form.
    ''' </summary>
    ''' <param name="products">The list of products to configure.</param>
    Public Sub New(ByVal products As List(Of Product))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        For Each prod As Product In products
            productSelector.Items.Add(New ProductSettings(prod))
        Next
        If productSelector.Items.Count > 0 Then
            productSelector.SelectedIndex = 0
        End If
    End Sub

    '
    ' OK button event handler.
    '
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ApplyCurrentProduct()
        SaveProducts()
        SaveAgentEnabled(cbAutoCheck.Checked)
        DialogResult = DialogResult.OK
        Close()

    End Sub

    '
    ' Cancel button event handler.
    '
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        DialogResult = DialogResult.Cancel
        Close()

    End Sub

    '
    ' The automatic check checkbox enables the product settings group
    ' when its checked change event occurs.
    '
    Private Sub cbAutoCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAutoCheck.CheckedChanged
        productSettingsGroup.Enabled = cbAutoCheck.Checked
    End Sub

    ''' <summary>
    ''' Saves whether or not the background agent is to be enabled.
    ''' </summary>
    ''' <param name="setting">True, if the agent is enabled.</param>
    Private Sub SaveAgentEnabled(ByVal setting As Boolean)
        Try
            Dim arcKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\RenroTia\Update Manager\1")
            If setting Then
                arcKey.SetValue("BackgroundAgentEnabled", 1)
            Else
                arcKey.SetValue("BackgroundAgentEnabled", 0)
            End If

        Catch ex As Exception
        End Try
    End Sub

    '
    ' The form's Load event handles further initializing the form's controls.
    '
    Private Sub AgentSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cbAutoCheck.Checked = Settings.AgentEnabled()
    End Sub

    Private Sub cbCheckUpdates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCheckUpdates.CheckedChanged
        updateInterval.Enabled = cbCheckUpdates.Checked
    End Sub

    Private Sub productSelector_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles productSelector.SelectedIndexChanged
        ApplyCurrentProduct()
        ShowSelectedProduct()
    End Sub

    ''' <summary>
    ''' Shows the currently selected product's update settings.
    ''' </summary>
    Private Sub ShowSelectedProduct()
        If productSelector.SelectedIndex < 0 Then
            Return
        End If

        currentProduct = DirectCast(productSelector.SelectedItem, ProductSettings)
        If currentProduct.UpdateInterval > 0 Then
            cbCheckUpdates.Checked = True
            updateInterval.Value = currentProduct.UpdateInterval
        Else
            cbCheckUpdates.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Applies the current product settings to the product selected.
    ''' </summary>
    Private Sub ApplyCurrentProduct()
        'Only apply settings if there actually is a product
        'currently being configured
        If currentProduct Is Nothing Then
            Return
        End If

        If cbCheckUpdates.Checked Then
            currentProduct.UpdateInterval = Convert.ToInt32(updateInterval.Value)
        Else
            currentProduct.UpdateInterval = 0
        End If
    End Sub

    Private Sub SaveProducts()
        For Each prod As ProductSettings In productSelector.Items
            prod.Save()
        Next
    End Sub

End Class
