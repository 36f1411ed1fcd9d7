Namespace LVSortTB
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Dim WithEvents menuFileExit As MenuItem
    Dim WithEvents menuToolColumnWidth As MenuItem
    Dim WithEvents listView1 As ListView
    Dim WithEvents menuHelpAbout As MenuItem
    Dim WithEvents menuHelpWebsite As MenuItem
    Dim WithEvents menuHelpReadme As MenuItem

    Dim mainMenu1 As MainMenu
    Dim menuFile, menuTool, menuHelp As MenuItem

    Private components As System.ComponentModel.Container = Nothing

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Windows フォーム デザイナで生成されたコード "
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormMain))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.menuFile = New System.Windows.Forms.MenuItem
        Me.menuFileExit = New System.Windows.Forms.MenuItem
        Me.menuTool = New System.Windows.Forms.MenuItem
        Me.menuToolColumnWidth = New System.Windows.Forms.MenuItem
        Me.menuHelp = New System.Windows.Forms.MenuItem
        Me.menuHelpReadme = New System.Windows.Forms.MenuItem
        Me.menuHelpWebsite = New System.Windows.Forms.MenuItem
        Me.menuHelpAbout = New System.Windows.Forms.MenuItem
        Me.listView1 = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuFile, Me.menuTool, Me.menuHelp})
        '
        'menuFile
        '
        Me.menuFile.Index = 0
        Me.menuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuFileExit})
        Me.menuFile.Text = "&File"
        '
        'menuFileExit
        '
        Me.menuFileExit.Index = 0
        Me.menuFileExit.Text = "E&xit"
        '
        'menuTool
        '
        Me.menuTool.Index = 1
        Me.menuTool.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuToolColumnWidth})
        Me.menuTool.Text = "&Tools"
        '
        'menuToolColumnWidth
        '
        Me.menuToolColumnWidth.Index = 0
        Me.menuToolColumnWidth.Text = "&Optimize Column Width"
        '
        'menuHelp
        '
        Me.menuHelp.Index = 2
        Me.menuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuHelpReadme, Me.menuHelpWebsite, Me.menuHelpAbout})
        Me.menuHelp.Text = "&Help"
        '
        'menuHelpReadme
        '
        Me.menuHelpReadme.Index = 0
        Me.menuHelpReadme.Text = "&Readme"
        '
        'menuHelpWebsite
        '
        Me.menuHelpWebsite.Index = 1
        Me.menuHelpWebsite.Text = "&Kestrelsoft"
        '
        'menuHelpAbout
        '
        Me.menuHelpAbout.Index = 2
        Me.menuHelpAbout.Text = "&About"
        '
        'listView1
        '
        Me.listView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listView1.Name = "listView1"
        Me.listView1.Size = New System.Drawing.Size(592, 396)
        Me.listView1.TabIndex = 0
        Me.listView1.View = System.Windows.Forms.View.Details
        '
        'FormMain
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(592, 396)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.listView1})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mainMenu1
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "List View Sort Class Trial Box"
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
End Namespace
