' Builds a fixed-size dialog that lists one certificate's properties as name/value rows in a
' two-column details list. The constructor lays out the list and OK button, then calls Add once
' per property, so rows appear in call order.
Imports RenroTia.garveza

''' <summary>
''' The properties of one licence certificate, one per row.
''' </summary>
Friend Class frmLicenseInfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents properties As New ListView
    Friend WithEvents btnOK As New Button

    Public Sub New(ByVal cert As LicenseCertificate)
        MyBase.New()
        Text = "License Properties"
        ClientSize = New Size(480, 380)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent

        properties.View = View.Details
        properties.FullRowSelect = True
        properties.HeaderStyle = ColumnHeaderStyle.Nonclickable
        properties.Location = New Point(8, 8)
        properties.Size = New Size(464, 330)
        properties.Columns.Add("Property", 140)
        properties.Columns.Add("Value", 300)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnOK.Location = New Point(397, 348)
        ' One button serves Enter and Esc alike, and both close with DialogResult.OK.
        AcceptButton = btnOK
        CancelButton = btnOK
        Controls.AddRange(New Control() {properties, btnOK})

        Add("License Number", cert.LicenseNumber)
        Add("Account Number", cert.LicenseAccountNumber)
        Add("Publisher", cert.PublisherDescription)
        Add("Product", cert.ProductDescription)
        Add("Feature", cert.FeatureDescription)
        Add("Type", cert.LicenseType.ToString)
        Add("Duration", cert.Duration.ToString)
        Add("Quantity", cert.LicensedCopies.ToString)
        ' Reuses the licence list's Status text, so this row reads the same as the list's Status
        ' column, for example "Expired" or "Other computer".
        Add("Status", ListViewLicense.Status(cert))
        Add("Minimum Version", cert.MinimumVersion.ToString)
        Add("Maximum Version", cert.MaximumVersion.ToString)
        Add("Start Date", cert.StartDate.ToString)
        Add("End Date", cert.EndDate.ToString)
        Add("Issue Date", cert.IssueDate.ToString)
        Add("Host ID", cert.HostID)
        Add("Customer", cert.CustomerInformation)
        Add("Support", cert.SupportInformation)
        Add("License Information", cert.LicenseInformation)
    End Sub

    ''' <summary>
    ''' The first string fills the Property column and the second becomes the row's sub-item under
    ''' Value.
    ''' </summary>
    Private Sub Add(ByVal name As String, ByVal value As String)
        properties.Items.Add(New ListViewItem(New String() {name, value}))
    End Sub
End Class
