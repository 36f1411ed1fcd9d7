namespace Telsano.ComponentExtension
{
using System;
using System.Collections;
using System.Windows.Forms;


// The Enumerated type for selecting sort type
public enum AwListViewSortType : int
{
    Ascending,	// Ascending order only
    Descending,	// Descending order only
    Toggle,		// Switch order every time clicking on the same column
    None		// No sort
}


// The Enumerated type for column data type
public enum AwListViewColumnType : int
{
    String,		// String comparison
    Numeric,	// Numeric comparison
    DateTime,	// DateTime data comparison
    Object		// Object comparison
}


// The main class for ListView sorting function
public class AwListViewSort
{
    // Private member variables

    private ListView _listViewObject;				// ListView instance to be sorted
    /// <summary>
    /// Fixed mode chosen at construction; _sortTypeNow is the direction actually applied to the
    /// last sort.
    /// </summary>
    private AwListViewSortType _sortTypeSpecified;	// Specified sort order
    private AwListViewSortType _sortTypeNow;		// Current sort order
    /// <summary>
    /// -1 means no column has been sorted yet.
    /// </summary>
    private int _columnNumberNow;					// Column No. clicked last

    // Prohibit initialization without sort type parameter specified
    private AwListViewSort()
    {
    }

    // Initialization
    public AwListViewSort(ListView WorkListView, AwListViewSortType SortType)
    {
        _listViewObject = WorkListView;
        _sortTypeSpecified = SortType;

        _sortTypeNow = AwListViewSortType.None;
        _columnNumberNow = -1;
    }


    // Main sorting subroutine
    //   ColumnNo       : Column No. to be sorted, if -1, Column No. clicked just before is used
    //   ColumnDataType : Data type of column to be sorted
    public void Sort(int ColumnNo, AwListViewColumnType ColumnDataType)
    {
        // Determine any sort type of Ascending, Descending, and None has specified
        if (this._sortTypeSpecified == AwListViewSortType.Ascending) {
            this._sortTypeNow = AwListViewSortType.Ascending;
        } else if (this._sortTypeSpecified == AwListViewSortType.Descending) {
            this._sortTypeNow = AwListViewSortType.Descending;
        } else if (this._sortTypeSpecified == AwListViewSortType.None) {
            this._sortTypeNow = AwListViewSortType.None;
        } else if (this._sortTypeSpecified == AwListViewSortType.Toggle) {
            // Determin current column No. below

            // When Column No. has specified
            if (0 <= ColumnNo) {
                // When Column No. is same as the last one, switch the order
                if (ColumnNo == this._columnNumberNow) {
                    if (this._sortTypeNow == AwListViewSortType.Ascending) {
                        this._sortTypeNow = AwListViewSortType.Descending;
                    } else if (this._sortTypeNow == AwListViewSortType.Descending) {
                        this._sortTypeNow = AwListViewSortType.Ascending;
                    } else {
                        // When current sort type is neither Ascending nor Descending, set Ascending order
                        this._sortTypeNow = AwListViewSortType.Ascending;
                    }
                } else {
                    // When Column No. is differnet from the last one, set Ascending order
                    this._sortTypeNow = AwListViewSortType.Ascending;
                }

                this._columnNumberNow = ColumnNo;
            } else {
                // When Column No. has not specified, current one is used as sort key

                if (0 <= this._columnNumberNow) {
                    // Do not change sort type
                    ColumnNo = this._columnNumberNow;
                } else {
                    // When Column No. clicked just before does not exist, do not sort list view
                    return;
                }
            }
        }

        // In a fixed order, -1 also means the column sorted just before; with none, do not sort
        if (ColumnNo < 0) {
            if (this._columnNumberNow < 0) {
                return;
            }
            ColumnNo = this._columnNumberNow;
        }
        this._columnNumberNow = ColumnNo;

        // Do not sort
        if (this._sortTypeNow == AwListViewSortType.None) {
            return;
        }

        IComparer listViewItemSorter;

        // Specify comparer class according to data type
        switch (ColumnDataType) {
            case AwListViewColumnType.Numeric:
                listViewItemSorter = new AwListViewItemComparerNumeric(ColumnNo, this._sortTypeNow);
                break;
            case AwListViewColumnType.DateTime:
                listViewItemSorter = new AwListViewItemComparerDateTime(ColumnNo, this._sortTypeNow);
                break;
            case AwListViewColumnType.Object:
                listViewItemSorter = new AwListViewItemComparerObject(ColumnNo, this._sortTypeNow);
                break;
            case AwListViewColumnType.String:
            default:
                // Unknown data types fall back to culture-sensitive string comparison
                // via Comparer.Default.
                listViewItemSorter = new AwListViewItemComparerString(ColumnNo, this._sortTypeNow);
                break;
        }

        // Execute sort
        _listViewObject.BeginUpdate();
        // Setting ListViewItemSorter already triggers a sort; the explicit Sort call repeats it,
        // and BeginUpdate/EndUpdate suppress repainting between them.
        _listViewObject.ListViewItemSorter = listViewItemSorter;
        _listViewObject.Sort();
        _listViewObject.EndUpdate();
    }

}


// Comparer class for String data type
public class AwListViewItemComparerString : IComparer
{
    private int _columnNumber;	// Column to be compared
    /// <summary>
    /// Descending is made by negating the nonzero result, e.g. a &gt; b gives 1 ascending and -1
    /// descending; equal always gives 0.
    /// </summary>
    private int _rankIfSame;	// Sort rank to be output when compared column data are same as each other.
    private int _rankIfNotSame;	// Sort rank to be output when otherwise

    // Initialization
    public AwListViewItemComparerString(int ColumnNo, AwListViewSortType SortType)
    {
        _columnNumber = ColumnNo;

        // 昇順か降順かで戻す値を変える
        if (SortType == AwListViewSortType.Descending) {
            this._rankIfSame = 0;
            this._rankIfNotSame = -1;
        } else {
            this._rankIfSame = 0;
            this._rankIfNotSame = 1;
        }
    }

    // Comparison subroutine
    public int Compare(Object x, Object y)
    {
        string aSubitemText = ((ListViewItem)x).SubItems[this._columnNumber].Text;
        string bSubitemText = ((ListViewItem)y).SubItems[this._columnNumber].Text;

        // Comparer.Default compares strings with the current culture, so "10" sorts before "9" in
        // this comparer.
        int comparedValue = Comparer.Default.Compare(aSubitemText, bSubitemText);
        return comparedValue == 0 ? this._rankIfSame : (comparedValue > 0 ? this._rankIfNotSame : -1 * this._rankIfNotSame);
    }
}


// Comparer class for Numeric data type
public class AwListViewItemComparerNumeric : IComparer
{
    private int _columnNumber;	// Column to be compared
    private int _rankIfSame;	// Sort rank to be output when compared column data are same as each other.
    private int _rankIfNotSame;	// Sort rank to be output when otherwise

    // Initialization
    public AwListViewItemComparerNumeric(int ColumnNo, AwListViewSortType SortType)
    {
        _columnNumber = ColumnNo;

        // 昇順か降順かで戻す値を変える
        if (SortType == AwListViewSortType.Descending) {
            this._rankIfSame = 0;
            this._rankIfNotSame = -1;
        } else {
            this._rankIfSame = 0;
            this._rankIfNotSame = 1;
        }
    }

    // Comparison subroutine
    public int Compare(Object x, Object y)
    {
        string aSubitemText = ((ListViewItem)x).SubItems[this._columnNumber].Text;
        string bSubitemText = ((ListViewItem)y).SubItems[this._columnNumber].Text;

        // Empty or non-numeric text sorts before every number; the subtraction could overflow for
        // values near the decimal limits.
        decimal aValue, bValue;
        bool aIsNumber = Decimal.TryParse(aSubitemText, out aValue);
        bool bIsNumber = Decimal.TryParse(bSubitemText, out bValue);
        if (aIsNumber != bIsNumber) {
            return (aIsNumber ? this._rankIfNotSame : -1 * this._rankIfNotSame);
        }
        decimal comparedValue = aValue - bValue;
        if (comparedValue == 0) {
            return this._rankIfSame;
        } else {
            return (comparedValue > 0 ? this._rankIfNotSame : -1 * this._rankIfNotSame);
        }
    }
}


// Comparer class for DateTime data type
public class AwListViewItemComparerDateTime : IComparer
{
    private int _columnNumber;	// Column to be compared
    private int _rankIfSame;	// Sort rank to be output when compared column data are same as each other.
    private int _rankIfNotSame;	// Sort rank to be output when otherwise

    // Initialization
    public AwListViewItemComparerDateTime(int ColumnNo, AwListViewSortType SortType)
    {
        _columnNumber = ColumnNo;

        // 昇順か降順かで戻す値を変える
        if (SortType == AwListViewSortType.Descending) {
            this._rankIfSame = 0;
            this._rankIfNotSame = -1;
        } else {
            this._rankIfSame = 0;
            this._rankIfNotSame = 1;
        }
    }

    // Comparison subroutine
    public int Compare(Object x, Object y)
    {
        string aSubitemText = ((ListViewItem)x).SubItems[this._columnNumber].Text;
        string bSubitemText = ((ListViewItem)y).SubItems[this._columnNumber].Text;

        // Parsing uses the current culture's date format; empty or unparseable text sorts before
        // every date.
        System.DateTime aValue, bValue;
        bool aIsDate = System.DateTime.TryParse(aSubitemText, out aValue);
        bool bIsDate = System.DateTime.TryParse(bSubitemText, out bValue);
        if (aIsDate != bIsDate) {
            return (aIsDate ? this._rankIfNotSame : -1 * this._rankIfNotSame);
        }
        TimeSpan comparedValue = aValue - bValue;
        if (comparedValue.Ticks == 0) {
            return this._rankIfSame;
        } else {
            return (comparedValue.Ticks > 0 ? this._rankIfNotSame : -1 * this._rankIfNotSame);
        }
    }
}


// Comparer class for Object data type
public class AwListViewItemComparerObject : IComparer
{
    private int _columnNumber;	// Column to be compared
    private int _rankIfSame;	// Sort rank to be output when compared column data are same as each other.
    private int _rankIfNotSame;	// Sort rank to be output when otherwise

    // Initialization
    public AwListViewItemComparerObject(int ColumnNo, AwListViewSortType SortType)
    {
        _columnNumber = ColumnNo;

        // 昇順か降順かで戻す値を変える
        if (SortType == AwListViewSortType.Descending) {
            this._rankIfSame = 0;
            this._rankIfNotSame = -1;
        } else {
            this._rankIfSame = 0;
            this._rankIfNotSame = 1;
        }
    }

    // Comparison subroutine
    public int Compare(Object x, Object y)
    {
        // Only cells that both parse as true or false are ordered (false before true ascending);
        // any other pair reports equal, so mixed columns keep no defined order.
        string aSubitemText = ((ListViewItem)x).SubItems[this._columnNumber].Text;
        string bSubitemText = ((ListViewItem)y).SubItems[this._columnNumber].Text;
        bool aIsBoolean;
        bool bIsBoolean;

        aIsBoolean = false;
        try {
            bool.Parse(aSubitemText);
            aIsBoolean = true;
        } catch {
            aIsBoolean = false;
        }

        bIsBoolean = false;
        try {
            bool.Parse(bSubitemText);
            bIsBoolean = true;
        } catch {
            bIsBoolean = false;
        }

        if (aIsBoolean && bIsBoolean) {
            int comparedValue = Comparer.Default.Compare(bool.Parse(aSubitemText), bool.Parse(bSubitemText));
            if (comparedValue == 0) {
                return this._rankIfSame;
            } else {
                return (comparedValue > 0 ? this._rankIfNotSame : -1 * this._rankIfNotSame);
            }
        } else {
            return 0;
        }
    }
}

}
