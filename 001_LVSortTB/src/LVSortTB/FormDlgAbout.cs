/*
 * Shows an about dialog that keeps focus on the OK button and labels the running assembly's
 * version with an edition name. Its mail and web labels each launch an external program, and one
 * shared flag makes a click ignored while a launch is in progress.
 */
namespace LVSortTB
{

using System;
using System.Windows.Forms;


public partial class FormDlgAbout : System.Windows.Forms.Form
{
    /// <summary>
    /// Set for the length of a link handler's launch and cleared afterwards, so a click handled
    /// during that time returns at once.
    /// </summary>
    bool _reentrantFlag;

    public FormDlgAbout()
    {
        this.Load += new System.EventHandler(FormDlgAbout_Load);
        this.Activated += new System.EventHandler(FormDlgAbout_Activated);
        _reentrantFlag = false;
        InitializeComponent();
    }

    void FormDlgAbout_Load(object sender, System.EventArgs e)
    {
        try {
            this.btnOK.Focus();
        } catch {
        }

        // DisplayFileVersion
        string appEdition = AppEdition.StandardEdition;
        // Version.ToString gives the four dot-separated parts, and the edition constant follows it
        // after a space.
        this.lblFileVersion.Text = "File Version " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString() + " " + appEdition;
    }

    /// <summary>
    /// Activated fires each time the dialog regains focus, so focus returns to OK then too; a
    /// failing Focus call is ignored.
    /// </summary>
    void FormDlgAbout_Activated(object sender, System.EventArgs e)
    {
        try {
            this.btnOK.Focus();
        } catch {
        }
    }

    void btnOK_Click(object sender, System.EventArgs e)
    {
        this.Close();
    }

    void btnCancel_Click(object sender, System.EventArgs e)
    {
        this.Close();
    }

    // Launch EMail
    void lblMailAddress_Click(object sender, System.EventArgs e)
    {
        if (_reentrantFlag) {
            return;
        }

        _reentrantFlag = true;

        try {
            // The label's text is appended to the mailto scheme; launch failures are swallowed.
            System.Diagnostics.Process.Start("mailto:" + this.lblMailAddress.Text);
        } catch {
        }

        this.lblMailAddress.Focus();
        _reentrantFlag = false;
    }

    // Launch web site
    void lblWebPage_Click(object sender, System.EventArgs e)
    {
        if (_reentrantFlag) {
            return;
        }

        _reentrantFlag = true;

        try {
            System.Diagnostics.Process.Start("http://www.vendor.example");
        } catch {
        }

        this.lblWebPage.Focus();
        _reentrantFlag = false;
    }

}

}
