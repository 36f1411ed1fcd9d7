''' <summary>
''' Exercises AwListViewSort and its comparers on a one-column details ListView inside a shown form,
''' which the constructor builds and Dispose tears down for each test. Fill replaces the rows and
''' clears ListViewItemSorter, so a sorter left by an earlier Sort cannot reorder the new items, and
''' Values reads the texts back in display order. Most tests create a sorter, call Sort with a
''' column index or -1 and a column type, then compare Values with the expected order. The Object
''' test calls Compare directly to check its signed results.
''' </summary>
Public Class AwListViewSortTests
    Implements IDisposable

    ReadOnly form As New Form()
    ReadOnly list As New ListView With {.View = View.Details}

    Public Sub New()
        list.Columns.Add("Value")
        form.Controls.Add(list)
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Sub Fill(ByVal ParamArray values As String())
        list.Items.Clear()
        list.ListViewItemSorter = Nothing
        list.Items.AddRange(values.Select(Function(value) New ListViewItem(value)).ToArray())
    End Sub

    Function Values() As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(item) item.Text).ToArray()
    End Function

    ''' <summary>
    ''' Sorting {2, 10, 1} twice on the same column separates the fixed modes from Toggle, which
    ''' would reverse the order on the second call.
    ''' </summary>
    Function SortTwice(ByVal mode As AwListViewSortType) As String()
        Fill("2", "10", "1")
        Dim sort As New AwListViewSort(list, mode)
        sort.Sort(0, AwListViewColumnType.Numeric)
        sort.Sort(0, AwListViewColumnType.Numeric)
        Return Values()
    End Function

    <Fact>
    Public Sub FixedModesKeepTheirDirectionAndNoneLeavesTheOrder()
        ' Numbers order as 1 < 2 < 10, and a second call does not reverse Ascending or Descending;
        ' None exits before any comparer is set, so the fill order stays.
        Assert.Equal(New String() {"1", "2", "10"}, SortTwice(AwListViewSortType.Ascending))
        Assert.Equal(New String() {"10", "2", "1"}, SortTwice(AwListViewSortType.Descending))
        Assert.Equal(New String() {"2", "10", "1"}, SortTwice(AwListViewSortType.None))
    End Sub

    <Fact>
    Public Sub ToggleWithoutAColumnSortsNothingFirstThenReusesTheLastColumnAndDirection()
        Fill("2", "10", "1")
        Dim sort As New AwListViewSort(list, AwListViewSortType.Toggle)
        ' Nothing has been clicked yet, so -1 exits; after two clicks on column 0 (Ascending, then
        ' Descending), -1 sorts again in Descending without toggling.
        sort.Sort(-1, AwListViewColumnType.Numeric)
        Assert.Equal(New String() {"2", "10", "1"}, Values())
        sort.Sort(0, AwListViewColumnType.Numeric)
        sort.Sort(0, AwListViewColumnType.Numeric)
        sort.Sort(-1, AwListViewColumnType.Numeric)
        Assert.Equal(New String() {"10", "2", "1"}, Values())
    End Sub

    <Fact>
    Public Sub FixedModeWithoutAColumnSortsNothingFirstThenReusesTheLastColumn()
        Fill("2", "10", "1")
        Dim sort As New AwListViewSort(list, AwListViewSortType.Descending)
        sort.Sort(-1, AwListViewColumnType.Numeric)
        Assert.Equal(New String() {"2", "10", "1"}, Values())
        sort.Sort(0, AwListViewColumnType.Numeric)
        ' The refill clears the sorter, so the Descending order checked below comes only from -1
        ' reusing column 0.
        Fill("2", "10", "1")
        sort.Sort(-1, AwListViewColumnType.Numeric)
        Assert.Equal(New String() {"10", "2", "1"}, Values())
    End Sub

    <Fact>
    Public Sub ColumnTypeChoosesTextNumberOrDateOrder()
        Fill("9", "10")
        ' As text "10" sorts before "9"; parsed as decimals, 9 < 10 reverses that.
        Call New AwListViewSort(list, AwListViewSortType.Ascending).Sort(0, AwListViewColumnType.String)
        Assert.Equal(New String() {"10", "9"}, Values())
        Call New AwListViewSort(list, AwListViewSortType.Ascending).Sort(0, AwListViewColumnType.Numeric)
        Assert.Equal(New String() {"9", "10"}, Values())
        ' As text "2021-12-1" comes first, but as dates March sorts before December.
        Fill("2021-12-1", "2021-3-5")
        Call New AwListViewSort(list, AwListViewSortType.Ascending).Sort(0, AwListViewColumnType.DateTime)
        Assert.Equal(New String() {"2021-3-5", "2021-12-1"}, Values())
    End Sub

    <Fact>
    Public Sub EmptyCellsSortBeforeNumbersAndDates()
        Fill("2", "", "1")
        Call New AwListViewSort(list, AwListViewSortType.Ascending).Sort(0, AwListViewColumnType.Numeric)
        ' The empty cell fails TryParse and so ranks before both numbers in Ascending order.
        Assert.Equal(New String() {"", "1", "2"}, Values())
        Fill("2021-12-1", "", "2021-3-5")
        Call New AwListViewSort(list, AwListViewSortType.Ascending).Sort(0, AwListViewColumnType.DateTime)
        Assert.Equal(New String() {"", "2021-3-5", "2021-12-1"}, Values())
    End Sub

    <Fact>
    Public Sub ObjectOrdersTrueAndFalseAndLeavesOtherPairsEqual()
        Dim ascending As New AwListViewItemComparerObject(0, AwListViewSortType.Ascending)
        Dim descending As New AwListViewItemComparerObject(0, AwListViewSortType.Descending)
        Dim yes As New ListViewItem("True")
        Dim no As New ListViewItem("False")
        ' True > False gives +1 in Ascending and -1 in Descending; an equal pair gives 0, and so
        ' does "maybe", which does not parse.
        Assert.Equal(1, ascending.Compare(yes, no))
        Assert.Equal(-1, descending.Compare(yes, no))
        Assert.Equal(0, ascending.Compare(yes, New ListViewItem("True")))
        Assert.Equal(0, ascending.Compare(yes, New ListViewItem("maybe")))
    End Sub
End Class
