namespace LVSortTB
{

partial class FormDlgAbout
{
    private System.Windows.Forms.Label lblFileVersion;
    private System.Windows.Forms.LinkLabel lblMailAddress;
    private System.Windows.Forms.LinkLabel lblWebPage;
    private System.Windows.Forms.Button btnOK;
    private System.Windows.Forms.Button btnCancel;

    private void InitializeComponent()
    {
        this.lblFileVersion = new System.Windows.Forms.Label();
        this.lblMailAddress = new System.Windows.Forms.LinkLabel();
        this.lblWebPage = new System.Windows.Forms.LinkLabel();
        this.btnOK = new System.Windows.Forms.Button();
        this.btnCancel = new System.Windows.Forms.Button();
        this.SuspendLayout();
        this.lblFileVersion.Location = new System.Drawing.Point(16, 16);
        this.lblFileVersion.Name = "lblFileVersion";
        this.lblFileVersion.Size = new System.Drawing.Size(300, 20);
        this.lblFileVersion.TabIndex = 0;
        this.lblMailAddress.Location = new System.Drawing.Point(16, 44);
        this.lblMailAddress.Name = "lblMailAddress";
        this.lblMailAddress.Size = new System.Drawing.Size(300, 20);
        this.lblMailAddress.TabIndex = 1;
        this.lblMailAddress.TabStop = true;
        this.lblMailAddress.Text = "support@vendor.example";
        this.lblMailAddress.Click += new System.EventHandler(this.lblMailAddress_Click);
        this.lblWebPage.Location = new System.Drawing.Point(16, 68);
        this.lblWebPage.Name = "lblWebPage";
        this.lblWebPage.Size = new System.Drawing.Size(300, 20);
        this.lblWebPage.TabIndex = 2;
        this.lblWebPage.TabStop = true;
        this.lblWebPage.Text = "http://www.vendor.example";
        this.lblWebPage.Click += new System.EventHandler(this.lblWebPage_Click);
        this.btnOK.Location = new System.Drawing.Point(160, 104);
        this.btnOK.Name = "btnOK";
        this.btnOK.Size = new System.Drawing.Size(75, 24);
        this.btnOK.TabIndex = 3;
        this.btnOK.Text = "OK";
        this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
        this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.btnCancel.Location = new System.Drawing.Point(241, 104);
        this.btnCancel.Name = "btnCancel";
        this.btnCancel.Size = new System.Drawing.Size(75, 24);
        this.btnCancel.TabIndex = 4;
        this.btnCancel.Text = "Cancel";
        this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
        this.AcceptButton = this.btnOK;
        this.CancelButton = this.btnCancel;
        this.ClientSize = new System.Drawing.Size(332, 144);
        this.Controls.Add(this.lblFileVersion);
        this.Controls.Add(this.lblMailAddress);
        this.Controls.Add(this.lblWebPage);
        this.Controls.Add(this.btnOK);
        this.Controls.Add(this.btnCancel);
        this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = "FormDlgAbout";
        this.ShowInTaskbar = false;
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
        this.Text = "About";
        this.ResumeLayout(false);
    }
}

}
