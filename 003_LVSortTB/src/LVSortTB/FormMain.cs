using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;
using System.IO;
using System.Text;
using Telsano.ComponentExtension;

namespace LVSortTB
{
	/// <summary>
	/// Sort class trial form
	/// </summary>
	public class FormMain : System.Windows.Forms.Form
	{
		#region Variables
		private System.Windows.Forms.MainMenu mainMenu1;
		private System.Windows.Forms.MenuItem menuFile;
		private System.Windows.Forms.MenuItem menuFileExit;
		private System.Windows.Forms.MenuItem menuTool;
		private System.Windows.Forms.MenuItem menuHelp;
		private System.Windows.Forms.MenuItem menuHelpReadme;
		private System.Windows.Forms.MenuItem menuHelpWebsite;
		private System.Windows.Forms.MenuItem menuHelpAbout;
		private System.Windows.Forms.ListView listView1;
		private System.Windows.Forms.MenuItem menuToolColumnWidth;

		private System.ComponentModel.Container components = null;

		AwListViewSort _listViewSort;			///< List view sort
		AwListViewColumnType[] _listViewColumnType;	///< List view column type
		#endregion

		#region Function
		/// <summary>
		/// Constructor
		/// </summary>
		public FormMain()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Load sample data
		/// </summary>
		private void loadSampleData()
		{
			// A missing sample file leaves the list view with no columns, so the form skips the
			// first sort.
			string strFile = Application.StartupPath + @"\Sample_En.txt";
				// File name

			if(!System.IO.File.Exists(strFile))
			{	// The file does not exist
				return;
			}

			// Encoding.Default reads the file in the system's ANSI code page, so a file saved in
			// another encoding may show garbled text.
			StreamReader sr = new StreamReader(strFile, Encoding.Default);
			try
			{
				string str = sr.ReadLine();			// Read a line
				string[] array = str.Split(new char[]{','});
						
				// Each column's type sits at the same index as its heading on the next line. A
				// column past the end of this array has no type to sort by.
				_listViewColumnType = new AwListViewColumnType[array.Length];
				for(int ii = 0; ii < array.Length; ii++)
				{	// Loop for each departed element
					// The match is exact and case-sensitive. Any other word, or an empty field,
					// falls back to Object.
					switch(array[ii])
					{
						case "String":
							_listViewColumnType[ii] = AwListViewColumnType.String;
							break;
						case "Numeric":
							_listViewColumnType[ii] = AwListViewColumnType.Numeric;
							break;
						case "DateTime":
							_listViewColumnType[ii] = AwListViewColumnType.DateTime;
							break;
						default:
							_listViewColumnType[ii] = AwListViewColumnType.Object;
							break;
					}
				}
				
				str = sr.ReadLine();			// Read a line (column name)

				string[] saColumn = str.Split(new char[]{','});			// Split with comma
				
				for(int ii = 0; ii < saColumn.Length ; ii++)
				{	// Column number minute loop of line text
					// Add a column
					ColumnHeader ch = new ColumnHeader();
					ch.Text = saColumn[ii];
					listView1.Columns.Add(ch);
				}

				// Peek returns -1 at the end of the stream, so reading stops there. A row with
				// more fields than headings adds cells that have no column.
				while(0 < sr.Peek())
				{	// Loop after it is not the end
					str = sr.ReadLine();		// Read one line

					// Split with comma
					string[] sa = str.Split(new char[]{','});

					// Generate List View Item
					ListViewItem li = new ListViewItem(sa);

					// Add a list view item
					listView1.Items.Add(li);
				}
			}
			catch
			{
			}
			finally
			{
				sr.Close();
			}
			
			// This runs even when reading failed, so any columns already added still get fitted
			// widths.
			this.menuToolColumnWidth_Click(null,null);		// Optimize column width
		}
		#endregion

		#region Event
		/// <summary>
		/// Load event
		/// </summary>
		private void FormMain_Load(object sender, System.EventArgs e)
		{
			// The data has to be loaded before the sorter is made, because the first sort reads
			// the column types.
			this.loadSampleData();		// Load sample data

			// List view sort
			_listViewSort = new AwListViewSort(
				listView1, AwListViewSortType.Toggle);

			// With no columns there is no type to look up, so the first sort is skipped.
			if(0 < listView1.Columns.Count)
			{
				// Sort
				_listViewSort.Sort(0, _listViewColumnType[0]);
			}
		}
		
		/// <summary>
		/// File (F) - Exit (X)
		/// </summary>
		private void menuFileExit_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		/// <summary>
		/// Tools (T) - Optimize column width (O)
		/// </summary>
		private void menuToolColumnWidth_Click(object sender, System.EventArgs e)
		{
			Graphics g = this.CreateGraphics();	// Graphics
			g.PageUnit = GraphicsUnit.Pixel;
			
			this.listView1.BeginUpdate();	// Start the drawing update of the list view
			foreach(ColumnHeader ch in this.listView1.Columns)
			{
				// Setting the width to -2 first sizes the column to the larger of its heading and
				// its widest cell, so the check below only ever widens it.
				ch.Width = -2;		// Change of auto width

				SizeF sf = g.MeasureString(ch.Text, this.listView1.Font);
				// The 40 pixels leave room beside the heading text for the sort mark. For example,
				// a heading measured at 61.7 pixels gives 101.
				int width = (int)(sf.Width)+40;

				if(ch.Width < width)
				{
					ch.Width = width;
				}
			}
			this.listView1.EndUpdate();		// End the drawing update of the list view
			g.Dispose();
		}
		
		/// <summary>
		/// Help (H) - Readme (R)
		/// </summary>
		private void menuHelpReadme_Click(object sender, System.EventArgs e)
		{
			try
			{
				System.Diagnostics.Process.Start(
					Application.StartupPath + @"\Readme_En.txt");
			}
	
			catch
			{
				string strMessage 
					= "Readme file is not found.    ";

				MessageBox.Show(strMessage , "Confirmation", 
					MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
		}
 	
		/// <summary>
		/// Help (H) - Website (S)
		/// </summary>
		private void menuHelpWebsite_Click(object sender, System.EventArgs e)
		{
			try
			{
				System.Diagnostics.Process.Start(@"http://www.vendor.example/en/");
			}
			catch
			{
			}
		}

		/// <summary>
		/// Help (H) - About (A)
		/// </summary>
		private void menuHelpAbout_Click(object sender, System.EventArgs e)
		{
			FormDlgAbout f = new FormDlgAbout();
			f.ShowDialog(this);
			f.Dispose();
		}

		/// <summary>
		/// List view
		/// </summary>
		private void listView1_ColumnClick(object sender, System.Windows.Forms.ColumnClickEventArgs e)
		{
			// Clicked list view sort
			_listViewSort.Sort(e.Column, _listViewColumnType[e.Column]);
		}
		#endregion

		#region Main

		/// <summary>
		/// Windows Forms needs a single-threaded apartment for the clipboard, drag and drop and
		/// common dialogs.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new FormMain());
		}
		#endregion

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(FormMain));
			this.mainMenu1 = new System.Windows.Forms.MainMenu();
			this.menuFile = new System.Windows.Forms.MenuItem();
			this.menuFileExit = new System.Windows.Forms.MenuItem();
			this.menuTool = new System.Windows.Forms.MenuItem();
			this.menuToolColumnWidth = new System.Windows.Forms.MenuItem();
			this.menuHelp = new System.Windows.Forms.MenuItem();
			this.menuHelpReadme = new System.Windows.Forms.MenuItem();
			this.menuHelpWebsite = new System.Windows.Forms.MenuItem();
			this.menuHelpAbout = new System.Windows.Forms.MenuItem();
			this.listView1 = new System.Windows.Forms.ListView();
			this.SuspendLayout();
			// 
			// mainMenu1
			// 
			this.mainMenu1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					   this.menuFile,
																					   this.menuTool,
																					   this.menuHelp});
			// 
			// menuFile
			// 
			this.menuFile.Index = 0;
			this.menuFile.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuFileExit});
			this.menuFile.Text = "&File";
			// 
			// menuFileExit
			// 
			this.menuFileExit.Index = 0;
			this.menuFileExit.Text = "E&xit";
			this.menuFileExit.Click += new System.EventHandler(this.menuFileExit_Click);
			// 
			// menuTool
			// 
			this.menuTool.Index = 1;
			this.menuTool.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuToolColumnWidth});
			this.menuTool.Text = "&Tools";
			// 
			// menuToolColumnWidth
			// 
			this.menuToolColumnWidth.Index = 0;
			this.menuToolColumnWidth.Text = "&Optimize Column Width";
			this.menuToolColumnWidth.Click += new System.EventHandler(this.menuToolColumnWidth_Click);
			// 
			// menuHelp
			// 
			this.menuHelp.Index = 2;
			this.menuHelp.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuHelpReadme,
																					  this.menuHelpWebsite,
																					  this.menuHelpAbout});
			this.menuHelp.Text = "&Help";
			// 
			// menuHelpReadme
			// 
			this.menuHelpReadme.Index = 0;
			this.menuHelpReadme.Text = "&Readme";
			this.menuHelpReadme.Click += new System.EventHandler(this.menuHelpReadme_Click);
			// 
			// menuHelpWebsite
			// 
			this.menuHelpWebsite.Index = 1;
			this.menuHelpWebsite.Text = "Web&site";
			this.menuHelpWebsite.Click += new System.EventHandler(this.menuHelpWebsite_Click);
			// 
			// menuHelpAbout
			// 
			this.menuHelpAbout.Index = 2;
			this.menuHelpAbout.Text = "&About";
			this.menuHelpAbout.Click += new System.EventHandler(this.menuHelpAbout_Click);
			// 
			// listView1
			// 
			this.listView1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.listView1.Name = "listView1";
			this.listView1.Size = new System.Drawing.Size(592, 396);
			this.listView1.TabIndex = 0;
			this.listView1.View = System.Windows.Forms.View.Details;
			this.listView1.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.listView1_ColumnClick);
			// 
			// FormMain
			// 
			this.AutoScale = false;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
			this.ClientSize = new System.Drawing.Size(592, 396);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.listView1});
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Menu = this.mainMenu1;
			this.Name = "FormMain";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "List View Sort Class Trial Box";
			this.Load += new System.EventHandler(this.FormMain_Load);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
