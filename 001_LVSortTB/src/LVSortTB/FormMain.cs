/*
 * Builds a main window with menus and a details-view list, fills the list from a comma-separated
 * sample file next to the executable, and sorts it through AwListViewSort. On load, the sample
 * reader records a data type and a header for each column, then the sorter is created and sorts
 * column 0. Each later header click passes that column's index and stored type to the same sorter.
 * The column-type array is shared between loading and clicking. Menu and list handlers are
 * attached by property setters when InitializeComponent assigns the controls.
 */
namespace LVSortTB
{

using System;
using System.Drawing;
using System.IO;
using System.Text;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Telsano.ComponentExtension;


public class FormMain : Form
{
    private IContainer components;
    private MenuStrip menuStrip1;
    private ToolStripMenuItem menuFile;
    private ToolStripMenuItem _menuFileExit;
    private ToolStripMenuItem menuHelp;
    private ToolStripMenuItem _menuHelpReadme;
    private ToolStripMenuItem _menuHelpWebsite;
    private ToolStripMenuItem _menuHelpAbout;
    private ListView _listView1;
    private ToolStripMenuItem menuTool;
    private ToolStripMenuItem _menuToolColumnWidth;
    /// <summary>
    /// A single instance keeps the last column and order between clicks, which is what lets
    /// repeated clicks on one header alternate the order.
    /// </summary>
    private AwListViewSort _listViewSort;
    /// <summary>
    /// Filled from the file's first line with one entry per field, indexed by column number.
    /// </summary>
    private AwListViewColumnType[] _listViewColumnType;

    protected override void Dispose(bool disposing)
    {
        if (disposing && (this.components != null)) {
            this.components.Dispose();
        }
        base.Dispose(disposing);
    }

    /// <summary>
    /// The menu items and the list are assigned through their properties, not their fields, so each
    /// setter attaches its handler as the control is created.
    /// </summary>
    private void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
        this.menuStrip1 = new System.Windows.Forms.MenuStrip();
        this.menuFile = new System.Windows.Forms.ToolStripMenuItem();
        this.menuFileExit = new System.Windows.Forms.ToolStripMenuItem();
        this.menuTool = new System.Windows.Forms.ToolStripMenuItem();
        this.menuToolColumnWidth = new System.Windows.Forms.ToolStripMenuItem();
        this.menuHelp = new System.Windows.Forms.ToolStripMenuItem();
        this.menuHelpReadme = new System.Windows.Forms.ToolStripMenuItem();
        this.menuHelpWebsite = new System.Windows.Forms.ToolStripMenuItem();
        this.menuHelpAbout = new System.Windows.Forms.ToolStripMenuItem();
        this.listView1 = new System.Windows.Forms.ListView();
        this.menuStrip1.SuspendLayout();
        this.SuspendLayout();
        this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuFile,
            this.menuTool,
            this.menuHelp
        });
        this.menuStrip1.Location = new System.Drawing.Point(0, 0);
        this.menuStrip1.Name = "menuStrip1";
        this.menuStrip1.Size = new System.Drawing.Size(592, 24);
        this.menuStrip1.TabIndex = 0;
        this.menuStrip1.Text = "menuStrip1";
        this.menuFile.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuFileExit
        });
        this.menuFile.Name = "menuFile";
        this.menuFile.Size = new System.Drawing.Size(211, 20);
        this.menuFile.Text = "&File";
        this.menuFileExit.Name = "menuFileExit";
        this.menuFileExit.Size = new System.Drawing.Size(255, 22);
        this.menuFileExit.Text = "E&xit";
        this.menuTool.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuToolColumnWidth
        });
        this.menuTool.Name = "menuTool";
        this.menuTool.Size = new System.Drawing.Size(215, 20);
        this.menuTool.Text = "&Tools";
        this.menuToolColumnWidth.Name = "menuToolColumnWidth";
        this.menuToolColumnWidth.Size = new System.Drawing.Size(399, 22);
        this.menuToolColumnWidth.Text = "&Optimize Column Width";
        this.menuHelp.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuHelpReadme,
            this.menuHelpWebsite,
            this.menuHelpAbout
        });
        this.menuHelp.Name = "menuHelp";
        this.menuHelp.Size = new System.Drawing.Size(211, 20);
        this.menuHelp.Text = "&Help";
        this.menuHelpReadme.Name = "menuHelpReadme";
        this.menuHelpReadme.Size = new System.Drawing.Size(321, 22);
        this.menuHelpReadme.Text = "&Readme";
        this.menuHelpWebsite.Name = "menuHelpWebsite";
        this.menuHelpWebsite.Size = new System.Drawing.Size(321, 22);
        this.menuHelpWebsite.Text = "&Website";
        this.menuHelpAbout.Name = "menuHelpAbout";
        this.menuHelpAbout.Size = new System.Drawing.Size(321, 22);
        this.menuHelpAbout.Text = "&About";
        this.listView1.Dock = System.Windows.Forms.DockStyle.Fill;
        this.listView1.Location = new System.Drawing.Point(0, 24);
        this.listView1.Name = "listView1";
        this.listView1.Size = new System.Drawing.Size(592, 392);
        this.listView1.TabIndex = 1;
        this.listView1.UseCompatibleStateImageBehavior = false;
        this.listView1.View = System.Windows.Forms.View.Details;
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
        this.ClientSize = new System.Drawing.Size(592, 416);
        this.Controls.Add(this.listView1);
        this.Controls.Add(this.menuStrip1);
        this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
        this.MainMenuStrip = this.menuStrip1;
        this.Name = "FormMain";
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
        this.Text = "List View Sort Class Trial Box";
        this.menuStrip1.ResumeLayout(false);
        this.menuStrip1.PerformLayout();
        this.ResumeLayout(false);
        this.PerformLayout();
    }

    private ToolStripMenuItem menuFileExit
    {
        get {
            return _menuFileExit;
        }

        // Synchronized locks the instance during the set; the handler is removed from the old item
        // before the new one is stored, so replacing an item does not leave a handler on the old
        // one or add a second handler to the same one.
        [MethodImpl(MethodImplOptions.Synchronized)] set {
            if (_menuFileExit != null) {
                _menuFileExit.Click -= new System.EventHandler(menuFileExit_Click);
            }
            _menuFileExit = value;
            if (_menuFileExit != null) {
                _menuFileExit.Click += new System.EventHandler(menuFileExit_Click);
            }
        }
    }

    private ToolStripMenuItem menuHelpReadme
    {
        get {
            return _menuHelpReadme;
        }

        [MethodImpl(MethodImplOptions.Synchronized)] set {
            if (_menuHelpReadme != null) {
                _menuHelpReadme.Click -= new System.EventHandler(menuHelpReadme_Click);
            }
            _menuHelpReadme = value;
            if (_menuHelpReadme != null) {
                _menuHelpReadme.Click += new System.EventHandler(menuHelpReadme_Click);
            }
        }
    }

    private ToolStripMenuItem menuHelpWebsite
    {
        get {
            return _menuHelpWebsite;
        }

        [MethodImpl(MethodImplOptions.Synchronized)] set {
            if (_menuHelpWebsite != null) {
                _menuHelpWebsite.Click -= new System.EventHandler(menuHelpWebsite_Click);
            }
            _menuHelpWebsite = value;
            if (_menuHelpWebsite != null) {
                _menuHelpWebsite.Click += new System.EventHandler(menuHelpWebsite_Click);
            }
        }
    }

    private ToolStripMenuItem menuHelpAbout
    {
        get {
            return _menuHelpAbout;
        }

        [MethodImpl(MethodImplOptions.Synchronized)] set {
            if (_menuHelpAbout != null) {
                _menuHelpAbout.Click -= new System.EventHandler(menuHelpAbout_Click);
            }
            _menuHelpAbout = value;
            if (_menuHelpAbout != null) {
                _menuHelpAbout.Click += new System.EventHandler(menuHelpAbout_Click);
            }
        }
    }

    private ListView listView1
    {
        get {
            return _listView1;
        }

        [MethodImpl(MethodImplOptions.Synchronized)] set {
            if (_listView1 != null) {
                _listView1.ColumnClick -= new System.Windows.Forms.ColumnClickEventHandler(listView1_ColumnClick);
            }
            _listView1 = value;
            if (_listView1 != null) {
                _listView1.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(listView1_ColumnClick);
            }
        }
    }

    private ToolStripMenuItem menuToolColumnWidth
    {
        get {
            return _menuToolColumnWidth;
        }

        [MethodImpl(MethodImplOptions.Synchronized)] set {
            if (_menuToolColumnWidth != null) {
                _menuToolColumnWidth.Click -= new System.EventHandler(menuToolColumnWidth_Click);
            }
            _menuToolColumnWidth = value;
            if (_menuToolColumnWidth != null) {
                _menuToolColumnWidth.Click += new System.EventHandler(menuToolColumnWidth_Click);
            }
        }
    }

    public FormMain()
    {
        // Subscribed before InitializeComponent, but the handler runs only when the form is first
        // shown, after every control exists.
        this.Load += new System.EventHandler(this.FormMain_Load);
        components = null;
        InitializeComponent();
    }

    [STAThread]
    static void Main()
    {
        Application.Run(new FormMain());
    }

    /// <summary>
    /// Line one gives a type name for each column, line two the header texts, and each later line
    /// one item with its subitems. If the file is missing, the method returns with no columns, and
    /// the type array stays null.
    /// </summary>
    private void loadSampleData()
    {
        // Load the sample data file
        string fileName = System.Windows.Forms.Application.StartupPath + @"\Sample_En.txt";
        if (!File.Exists(fileName)) {
            return;
        }

        StreamReader textReader = new StreamReader(fileName, System.Text.Encoding.Default);
        // Any exception ends loading but keeps whatever was already added, and finally still
        // closes the reader.
        try {
            string lineString = textReader.ReadLine();
            string[] columns = lineString.Split(new char[]{','});
            this._listViewColumnType = new AwListViewColumnType[columns.Length];
            for (int idx = 0; idx < columns.Length; ++idx) {
                string column = columns[idx];
                // Matching is exact and case-sensitive, so any other text, such as "string", maps
                // to Object.
                if (column == "String") {
                    this._listViewColumnType[idx] = AwListViewColumnType.String;
                } else if (column == "Numeric") {
                    this._listViewColumnType[idx] = AwListViewColumnType.Numeric;
                } else if (column == "DateTime") {
                    this._listViewColumnType[idx] = AwListViewColumnType.DateTime;
                } else {
                    this._listViewColumnType[idx] = AwListViewColumnType.Object;
                }
            }

            lineString = textReader.ReadLine();
            columns = lineString.Split(new char[]{','});
            for (int idx = 0; idx < columns.Length; ++idx) {
                ColumnHeader listViewColumnHeader = new ColumnHeader();
                listViewColumnHeader.Text = columns[idx];
                this.listView1.Columns.Add(listViewColumnHeader);
            }

            // Peek returns -1 at end of file, which ends the loop.
            while (0 < textReader.Peek()) {
                lineString = textReader.ReadLine();
                string[] subitems = lineString.Split(new char[]{','});
                ListViewItem listViewItem = new ListViewItem(subitems);
                this.listView1.Items.Add(listViewItem);
            }
        } catch {
        } finally {
            textReader.Close();
        }

        // Sizes the columns once the data is in place; the menu handler is reused with null
        // arguments because it reads neither.
        menuToolColumnWidth_Click(null, null);
    }

    private void FormMain_Load(object sender, System.EventArgs e)
    {
        loadSampleData();

        // In Toggle mode, the first sort of a column is ascending, and sorting the same column
        // again reverses the order.
        this._listViewSort = new AwListViewSort(this.listView1, AwListViewSortType.Toggle);

        // Specifies the initial column number that is used for sorting.
        if (0 < this.listView1.Columns.Count) {
            this._listViewSort.Sort(0, this._listViewColumnType[0]);
        }
    }

    private void menuFileExit_Click(object sender, System.EventArgs e)
    {
        this.Close();
    }

    private void menuToolColumnWidth_Click(object sender, System.EventArgs e)
    {
        Graphics graphics = this.CreateGraphics();
        graphics.PageUnit = GraphicsUnit.Pixel;

        this.listView1.BeginUpdate();

        foreach (ColumnHeader listViewColumnHeader in this.listView1.Columns) {
            // -2 asks the control to auto-size the column using its header; reading Width back
            // then gives the resulting pixel width.
            listViewColumnHeader.Width = -2;
            SizeF measureStringSize = graphics.MeasureString(listViewColumnHeader.Text, this.listView1.Font);
            // Header text width plus a 40-pixel margin: text measuring 57.6 pixels rounds to 58,
            // giving 98, which replaces any auto-sized width below 98.
            int listViewColumnWidth = System.Convert.ToInt32(Math.Round(measureStringSize.Width) + 40);
            if (listViewColumnHeader.Width < listViewColumnWidth) {
                listViewColumnHeader.Width = listViewColumnWidth;
            }
        }

        this.listView1.EndUpdate();
        graphics.Dispose();
    }

    private void menuHelpReadme_Click(object sender, System.EventArgs e)
    {
        try {
            // Opens the readme with its associated program; any failure, including a missing file,
            // shows the message instead.
            System.Diagnostics.Process.Start(System.Windows.Forms.Application.StartupPath + @"\Readme_En.txt");
        } catch {
            string message = "Readme file is not found.    ";
            MessageBox.Show(message, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }
    }

    private void menuHelpWebsite_Click(object sender, System.EventArgs e)
    {
        try {
            System.Diagnostics.Process.Start("http://www.vendor.example/en/");
        } catch {
        }
    }

    private void menuHelpAbout_Click(object sender, System.EventArgs e)
    {
        FormDlgAbout formDlgAbout = new FormDlgAbout();
        formDlgAbout.ShowDialog(this);
        // A form shown with ShowDialog is hidden rather than disposed when it closes, so it is
        // disposed here.
        formDlgAbout.Dispose();
    }

    private void listView1_ColumnClick(object sender, System.Windows.Forms.ColumnClickEventArgs e)
    {
        // e.Column indexes the type array directly, so every header needs a matching type entry.
        this._listViewSort.Sort(e.Column, this._listViewColumnType[e.Column]);
    }

}

/// <summary>
/// Holds the edition label strings; the about dialog appends StandardEdition to its version text.
/// </summary>
public struct AppEdition
{
    public const string LightEdition = "Light Edition";
    public const string StandardEdition = "Standard Edition";
    public const string ProfessionalEdition = "Professional Edition";
}

}
