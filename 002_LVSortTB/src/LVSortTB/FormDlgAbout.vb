Namespace LVSortTB
''' <summary>
''' About dialog that shows the running assembly's version with an edition label and opens a mail or
''' web link from two labels; OK and Cancel both just close it.
''' </summary>
Public Class FormDlgAbout
    Inherits System.Windows.Forms.Form

    ' Ignores a link click that arrives while a launch is still running
    Dim _reentrantFlag As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub FormDlgAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Focus can fail before the window exists; Activated repeats it
            btnOK.Focus()
        Catch
        End Try

        ' DisplayFileVersion
        Dim appEdition As String = LVSortTB.AppEdition.StandardEdition
        ' The version is read from the executing assembly at load time, so the label follows each
        ' build without editing the form.
        lblFileVersion.Text = "File Version " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString() + " " + appEdition
    End Sub

    Private Sub FormDlgAbout_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            btnOK.Focus()
        Catch
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ' Launch EMail
    Private Sub lblMailAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMailAddress.Click
        If _reentrantFlag Then Exit Sub
        _reentrantFlag = True

        Try
            ' Process.Start hands the mailto URI to the shell's default handler; any exception is
            ' swallowed so the dialog stays open.
            Process.Start("mailto:" + lblMailAddress.Text)
        Catch
        End Try

        lblMailAddress.Focus()
        ' The Try swallows every error, so this line runs on every path; if the flag stayed True,
        ' every later link click would be ignored.
        _reentrantFlag = False
    End Sub

    ' Launch web site
    Private Sub lblWebPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblWebPage.Click
        If _reentrantFlag Then Exit Sub
        _reentrantFlag = True

        Try
            Process.Start("http://www.vendor.example")
        Catch
        End Try

        lblWebPage.Focus()
        ' Same reset as the mail link; the two labels share one flag, so a launch from either
        ' blocks both.
        _reentrantFlag = False
    End Sub
End Class
End Namespace
