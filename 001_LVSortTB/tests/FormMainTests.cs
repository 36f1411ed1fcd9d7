/*
 * Runs FormMain as the program starts it. Show raises Load, which fills the list from the sample
 * file and sorts it, and DoEvents lets that finish before each test. Private controls are read by
 * reflection, menus are clicked with PerformClick, and header clicks are raised through the list's
 * protected OnColumnClick, so every check goes through the form's own handlers.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using LVSortTB;
using Xunit;

public class FormMainTests : IDisposable
{
    // FormMain as Main builds it, shown (Mono's ListView sorts only with a handle). 003's tests
    // compile this file against their own FormMain.
    readonly FormMain form = new FormMain();

    public FormMainTests()
    {
        form.Show();
        Application.DoEvents();
    }

    public void Dispose()
    {
        form.Dispose();
    }

    // 001 keeps its controls in fields named with a leading underscore, 003 without.
    static T Field<T>(object owner, string name)
    {
        const BindingFlags flags = BindingFlags.NonPublic | BindingFlags.Instance;
        // FormMain's controls sit behind underscore-named fields, while FormDlgAbout names them
        // plainly, so the plain name is the fallback. If neither name exists, GetValue is called
        // on null and throws.
        var field = owner.GetType().GetField("_" + name, flags) ?? owner.GetType().GetField(name, flags);
        return (T)field.GetValue(owner);
    }

    // A ToolStripMenuItem in 001, a MenuItem in 003.
    void ClickMenu(string name)
    {
        object item = Field<object>(form, name);
        // PerformClick raises Click, which the form's property setters wired to its handlers.
        item.GetType().GetMethod("PerformClick").Invoke(item, null);
    }

    ListView List
    {
        get { return Field<ListView>(form, "listView1"); }
    }

    string[] Column(int index)
    {
        return List.Items.Cast<ListViewItem>().Select(item => item.SubItems[index].Text).ToArray();
    }

    void ClickHeader(int column)
    {
        // This reaches listView1_ColumnClick as a real header click would.
        typeof(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic | BindingFlags.Instance)
            .Invoke(List, new object[] { new ColumnClickEventArgs(column) });
    }

    [Fact]
    public void StartLoadsTheSampleSortedByTheFirstColumn()
    {
        Assert.Equal(new[] { "Name", "Price", "Released", "In Stock" }, List.Columns.Cast<ColumnHeader>().Select(header => header.Text));
        Assert.Equal(new[] { "Apple", "Banana", "Cherry", "Damson" }, Column(0));
        // Price is still in the order the Name sort left it, so 1500 comes before 12.25.
        Assert.Equal(new[] { "98.5", "120", "1500", "12.25" }, Column(1));
    }

    [Fact]
    public void HeaderClickSortsByTheColumnTypeAndTogglesOnTheSameColumn()
    {
        // The first click sorts prices as numbers, ascending; the second reverses them. Clicking
        // another column starts it ascending, ordered by date.
        ClickHeader(1);
        Assert.Equal(new[] { "12.25", "98.5", "120", "1500" }, Column(1));
        ClickHeader(1);
        Assert.Equal(new[] { "1500", "120", "98.5", "12.25" }, Column(1));
        ClickHeader(2);
        Assert.Equal(new[] { "2019-07-30", "2021-03-15", "2022-01-09", "2023-11-02" }, Column(2));
    }

    [Fact]
    public void OptimizeColumnWidthLeavesEachColumnAtLeastItsHeaderTextPlus40()
    {
        foreach (ColumnHeader header in List.Columns) {
            // Setting every width to 5 means the check cannot pass on the widths left from
            // loading.
            header.Width = 5;
        }
        ClickMenu("menuToolColumnWidth");
        using (var graphics = form.CreateGraphics()) {
            foreach (ColumnHeader header in List.Columns) {
                // The test truncates the measured width while the handler rounds it: 61.6 gives
                // 101 here against 102 set, so the check still holds.
                Assert.True(header.Width >= (int)graphics.MeasureString(header.Text, List.Font).Width + 40, header.Text);
            }
        }
    }

    [Fact]
    public void AboutShowsVersionAndEditionAndOkCloses()
    {
        string shown = null;
        bool okClosed = true;
        // ShowDialog blocks, so this timer ticks inside the dialog's loop. The first tick that
        // finds the dialog visible reads the label and clicks OK. Any later visible tick means OK
        // did not close the dialog, so it records the failure and closes the dialog so ShowDialog
        // can return.
        var timer = new Timer { Interval = 100 };
        timer.Tick += (sender, e) => {
            var dialog = Application.OpenForms.OfType<FormDlgAbout>().FirstOrDefault();
            if (dialog == null || !dialog.Visible) {
                return;
            }
            if (shown == null) {
                shown = Field<Label>(dialog, "lblFileVersion").Text;
                Field<Button>(dialog, "btnOK").PerformClick();
            } else {
                okClosed = false;
                dialog.Close();
            }
        };
        timer.Start();
        ClickMenu("menuHelpAbout");
        timer.Dispose();
        Assert.Equal("File Version " + typeof(FormMain).Assembly.GetName().Version + " Standard Edition", shown);
        Assert.True(okClosed);
    }

    [Fact]
    public void ExitClosesTheForm()
    {
        // Exit calls Close; DoEvents lets the closing finish, and closing a shown modeless form
        // disposes it.
        ClickMenu("menuFileExit");
        Application.DoEvents();
        Assert.True(form.IsDisposed);
    }
}
