/*
 * Tests AwListViewSort and the object comparer on a shown one-column details list. Each test
 * refills the list, sorts it and reads the item texts back in display order. The tests cover the
 * fixed and Toggle direction modes, column index -1 repeating the last sort, the order each column
 * type gives, where empty cells go, and how True/False pairs compare.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Telsano.ComponentExtension;
using Xunit;

public class AwListViewSortTests : IDisposable
{
    readonly Form form = new Form();
    readonly ListView list = new ListView { View = View.Details };

    public AwListViewSortTests()
    {
        list.Columns.Add("Value");
        form.Controls.Add(list);
        // Showing the form gives the list a handle before any sort runs, as the form tests also
        // do.
        form.Show();
    }

    public void Dispose()
    {
        form.Dispose();
    }

    void Fill(params string[] values)
    {
        list.Items.Clear();
        // The sorter left by an earlier AwListViewSort is dropped before the items are added, so
        // the new items keep the given order until a test sorts them.
        list.ListViewItemSorter = null;
        list.Items.AddRange(values.Select(value => new ListViewItem(value)).ToArray());
    }

    string[] Values()
    {
        return list.Items.Cast<ListViewItem>().Select(item => item.Text).ToArray();
    }

    /// <summary>
    /// Sorting one column twice shows whether a mode changes direction. Numerically, 2, 10, 1
    /// ascends to 1, 2, 10.
    /// </summary>
    string[] SortTwice(AwListViewSortType mode)
    {
        Fill("2", "10", "1");
        var sort = new AwListViewSort(list, mode);
        sort.Sort(0, AwListViewColumnType.Numeric);
        sort.Sort(0, AwListViewColumnType.Numeric);
        return Values();
    }

    [Fact]
    public void FixedModesKeepTheirDirectionAndNoneLeavesTheOrder()
    {
        Assert.Equal(new[] { "1", "2", "10" }, SortTwice(AwListViewSortType.Ascending));
        Assert.Equal(new[] { "10", "2", "1" }, SortTwice(AwListViewSortType.Descending));
        Assert.Equal(new[] { "2", "10", "1" }, SortTwice(AwListViewSortType.None));
    }

    [Fact]
    public void ToggleWithoutAColumnSortsNothingFirstThenReusesTheLastColumnAndDirection()
    {
        Fill("2", "10", "1");
        var sort = new AwListViewSort(list, AwListViewSortType.Toggle);
        // No column has been sorted yet, so -1 leaves the fill order.
        sort.Sort(-1, AwListViewColumnType.Numeric);
        Assert.Equal(new[] { "2", "10", "1" }, Values());
        sort.Sort(0, AwListViewColumnType.Numeric);
        sort.Sort(0, AwListViewColumnType.Numeric);
        // Toggle sorted 1, 2, 10 and then 10, 2, 1. The -1 call keeps 10, 2, 1, so it repeats the
        // last direction instead of toggling again.
        sort.Sort(-1, AwListViewColumnType.Numeric);
        Assert.Equal(new[] { "10", "2", "1" }, Values());
    }

    [Fact]
    public void FixedModeWithoutAColumnSortsNothingFirstThenReusesTheLastColumn()
    {
        Fill("2", "10", "1");
        var sort = new AwListViewSort(list, AwListViewSortType.Descending);
        sort.Sort(-1, AwListViewColumnType.Numeric);
        Assert.Equal(new[] { "2", "10", "1" }, Values());
        sort.Sort(0, AwListViewColumnType.Numeric);
        // Refilling restores 2, 10, 1, so only the -1 call can produce the descending result.
        Fill("2", "10", "1");
        sort.Sort(-1, AwListViewColumnType.Numeric);
        Assert.Equal(new[] { "10", "2", "1" }, Values());
    }

    [Fact]
    public void ColumnTypeChoosesTextNumberOrDateOrder()
    {
        Fill("9", "10");
        // As text "10" sorts before "9"; as numbers 9 comes first. As text "2021-3-5" would sort
        // after "2021-12-1", but by date it is earlier.
        new AwListViewSort(list, AwListViewSortType.Ascending).Sort(0, AwListViewColumnType.String);
        Assert.Equal(new[] { "10", "9" }, Values());
        new AwListViewSort(list, AwListViewSortType.Ascending).Sort(0, AwListViewColumnType.Numeric);
        Assert.Equal(new[] { "9", "10" }, Values());
        Fill("2021-12-1", "2021-3-5");
        new AwListViewSort(list, AwListViewSortType.Ascending).Sort(0, AwListViewColumnType.DateTime);
        Assert.Equal(new[] { "2021-3-5", "2021-12-1" }, Values());
    }

    [Fact]
    public void EmptyCellsSortBeforeNumbersAndDates()
    {
        // In ascending order the empty cell comes first for both Numeric and DateTime.
        Fill("2", "", "1");
        new AwListViewSort(list, AwListViewSortType.Ascending).Sort(0, AwListViewColumnType.Numeric);
        Assert.Equal(new[] { "", "1", "2" }, Values());
        Fill("2021-12-1", "", "2021-3-5");
        new AwListViewSort(list, AwListViewSortType.Ascending).Sort(0, AwListViewColumnType.DateTime);
        Assert.Equal(new[] { "", "2021-3-5", "2021-12-1" }, Values());
    }

    [Fact]
    public void ObjectOrdersTrueAndFalseAndLeavesOtherPairsEqual()
    {
        var ascending = new AwListViewItemComparerObject(0, AwListViewSortType.Ascending);
        var descending = new AwListViewItemComparerObject(0, AwListViewSortType.Descending);
        var yes = new ListViewItem("True");
        var no = new ListViewItem("False");
        // "True" against "False" gives 1 ascending and -1 descending. Equal pairs and non-boolean
        // pairs give 0.
        Assert.Equal(1, ascending.Compare(yes, no));
        Assert.Equal(-1, descending.Compare(yes, no));
        Assert.Equal(0, ascending.Compare(yes, new ListViewItem("True")));
        Assert.Equal(0, ascending.Compare(yes, new ListViewItem("maybe")));
    }
}
