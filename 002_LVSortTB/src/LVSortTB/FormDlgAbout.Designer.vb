Namespace LVSortTB
Partial Class FormDlgAbout
    Inherits System.Windows.Forms.Form

    Dim WithEvents btnOK As Button
    Dim WithEvents btnCancel As Button
    Dim WithEvents lblMailAddress As LinkLabel
    Dim WithEvents lblWebPage As LinkLabel
    Dim lblFileVersion As Label

    Private Sub InitializeComponent()
        Me.lblFileVersion = New System.Windows.Forms.Label
        Me.lblMailAddress = New System.Windows.Forms.LinkLabel
        Me.lblWebPage = New System.Windows.Forms.LinkLabel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblFileVersion
        '
        Me.lblFileVersion.Location = New System.Drawing.Point(16, 16)
        Me.lblFileVersion.Name = "lblFileVersion"
        Me.lblFileVersion.Size = New System.Drawing.Size(300, 20)
        Me.lblFileVersion.TabIndex = 0
        '
        'lblMailAddress
        '
        Me.lblMailAddress.Location = New System.Drawing.Point(16, 44)
        Me.lblMailAddress.Name = "lblMailAddress"
        Me.lblMailAddress.Size = New System.Drawing.Size(300, 20)
        Me.lblMailAddress.TabIndex = 1
        Me.lblMailAddress.TabStop = True
        Me.lblMailAddress.Text = "support@vendor.example"
        '
        'lblWebPage
        '
        Me.lblWebPage.Location = New System.Drawing.Point(16, 68)
        Me.lblWebPage.Name = "lblWebPage"
        Me.lblWebPage.Size = New System.Drawing.Size(300, 20)
        Me.lblWebPage.TabIndex = 2
        Me.lblWebPage.TabStop = True
        Me.lblWebPage.Text = "http://www.vendor.example"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(160, 104)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(241, 104)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'FormDlgAbout
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(332, 144)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblFileVersion, Me.lblMailAddress, Me.lblWebPage, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDlgAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)
    End Sub
End Class
End Namespace
