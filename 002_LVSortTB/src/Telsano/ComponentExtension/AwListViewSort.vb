Namespace Telsano.ComponentExtension
' The main class for ListView sorting function
Public Class AwListViewSort
    Private _listViewObject As ListView                     ' ListView instance to be sorted
    Private _sortTypeSpecified As AwListViewSortType        ' Specified sort order
    Private _sortTypeNow As AwListViewSortType              ' Current sort order
    Private _columnNumberNow As Integer                     ' Column No. clicked last, -1 before any

    ' Prohibit initialization without sort type parameter specified
    Private Sub New()
    End Sub

    ' Initialization
    Public Sub New(ByVal WorkListView As ListView, ByVal SortType As AwListViewSortType)
        _listViewObject = WorkListView
        _sortTypeSpecified = SortType

        _sortTypeNow = AwListViewSortType.None
        _columnNumberNow = -1
    End Sub

    ' Main sorting subroutine
    '   ColumnNo       : Column No. to be sorted, if -1, Column No. clicked just before is used
    '   ColumnDataType : Data type of column to be sorted
    Public Sub Sort(ByVal ColumnNo As Integer, ByVal ColumnDataType As AwListViewColumnType)
        If _sortTypeSpecified = AwListViewSortType.Toggle Then
            If 0 <= ColumnNo Then
                ' The same column as the last one switches the order; another column starts Ascending
                If ColumnNo = _columnNumberNow AndAlso _sortTypeNow = AwListViewSortType.Ascending Then
                    _sortTypeNow = AwListViewSortType.Descending
                Else
                    _sortTypeNow = AwListViewSortType.Ascending
                End If
                _columnNumberNow = ColumnNo
            ElseIf 0 <= _columnNumberNow Then
                ' No column given: the last one is sorted again in the same order
                ColumnNo = _columnNumberNow
            Else
                ' No column clicked yet: do not sort
                Exit Sub
            End If
        Else
            ' Ascending, Descending and None are used as specified; -1 again means the last column
            _sortTypeNow = _sortTypeSpecified
            If ColumnNo < 0 Then ColumnNo = _columnNumberNow
            If ColumnNo < 0 Then Exit Sub
            _columnNumberNow = ColumnNo
        End If

        If _sortTypeNow = AwListViewSortType.None Then Exit Sub

        Dim listViewItemSorter As IComparer
        Select Case ColumnDataType
            Case AwListViewColumnType.Numeric
                listViewItemSorter = New AwListViewItemComparerNumeric(ColumnNo, _sortTypeNow)
            Case AwListViewColumnType.DateTime
                listViewItemSorter = New AwListViewItemComparerDateTime(ColumnNo, _sortTypeNow)
            Case AwListViewColumnType.Object
                listViewItemSorter = New AwListViewItemComparerObject(ColumnNo, _sortTypeNow)
            Case Else
                listViewItemSorter = New AwListViewItemComparerString(ColumnNo, _sortTypeNow)
        End Select

        ' Execute sort
        _listViewObject.BeginUpdate()
        _listViewObject.ListViewItemSorter = listViewItemSorter
        _listViewObject.Sort()
        _listViewObject.EndUpdate()
    End Sub
End Class

' Comparer class for String data type
Public Class AwListViewItemComparerString
    Implements IComparer

    Private _columnNumber As Integer    ' Column to be compared
    Private _rankIfSame As Integer      ' Sort rank to be output when compared column data are same as each other
    Private _rankIfNotSame As Integer   ' Sort rank to be output when x is after y; -1 in Descending order

    ' Initialization
    Public Sub New(ByVal ColumnNo As Integer, ByVal SortType As AwListViewSortType)
        _columnNumber = ColumnNo
        _rankIfSame = 0
        _rankIfNotSame = If(SortType = AwListViewSortType.Descending, -1, 1)
    End Sub

    ' Comparison subroutine
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim aSubitemText As String = CType(x, ListViewItem).SubItems(_columnNumber).Text
        Dim bSubitemText As String = CType(y, ListViewItem).SubItems(_columnNumber).Text

        ' Culture order, so "10" sorts before "9"
        Dim comparedValue As Integer = Comparer.Default.Compare(aSubitemText, bSubitemText)
        If comparedValue = 0 Then Return _rankIfSame
        Return If(comparedValue > 0, _rankIfNotSame, -_rankIfNotSame)
    End Function
End Class

' Comparer class for Numeric data type
Public Class AwListViewItemComparerNumeric
    Implements IComparer

    Private _columnNumber As Integer    ' Column to be compared
    Private _rankIfSame As Integer      ' Sort rank to be output when compared column data are same as each other
    Private _rankIfNotSame As Integer   ' Sort rank to be output when x is after y; -1 in Descending order

    ' Initialization
    Public Sub New(ByVal ColumnNo As Integer, ByVal SortType As AwListViewSortType)
        _columnNumber = ColumnNo
        _rankIfSame = 0
        _rankIfNotSame = If(SortType = AwListViewSortType.Descending, -1, 1)
    End Sub

    ' Comparison subroutine
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim aSubitemText As String = CType(x, ListViewItem).SubItems(_columnNumber).Text
        Dim bSubitemText As String = CType(y, ListViewItem).SubItems(_columnNumber).Text

        ' Text that is no number, such as an empty cell, sorts before every number
        Dim aValue, bValue As Decimal
        Dim aIsNumber As Boolean = Decimal.TryParse(aSubitemText, aValue)
        Dim bIsNumber As Boolean = Decimal.TryParse(bSubitemText, bValue)
        If aIsNumber <> bIsNumber Then Return If(aIsNumber, _rankIfNotSame, -_rankIfNotSame)
        Dim comparedValue As Decimal = aValue - bValue
        If comparedValue = 0 Then Return _rankIfSame
        Return If(comparedValue > 0, _rankIfNotSame, -_rankIfNotSame)
    End Function
End Class

' Comparer class for DateTime data type
Public Class AwListViewItemComparerDateTime
    Implements IComparer

    Private _columnNumber As Integer    ' Column to be compared
    Private _rankIfSame As Integer      ' Sort rank to be output when compared column data are same as each other
    Private _rankIfNotSame As Integer   ' Sort rank to be output when x is after y; -1 in Descending order

    ' Initialization
    Public Sub New(ByVal ColumnNo As Integer, ByVal SortType As AwListViewSortType)
        _columnNumber = ColumnNo
        _rankIfSame = 0
        _rankIfNotSame = If(SortType = AwListViewSortType.Descending, -1, 1)
    End Sub

    ' Comparison subroutine
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim aSubitemText As String = CType(x, ListViewItem).SubItems(_columnNumber).Text
        Dim bSubitemText As String = CType(y, ListViewItem).SubItems(_columnNumber).Text

        ' Parsed in the current culture; text that is no date, such as an empty cell, sorts before every date
        Dim aValue, bValue As System.DateTime
        Dim aIsDate As Boolean = System.DateTime.TryParse(aSubitemText, aValue)
        Dim bIsDate As Boolean = System.DateTime.TryParse(bSubitemText, bValue)
        If aIsDate <> bIsDate Then Return If(aIsDate, _rankIfNotSame, -_rankIfNotSame)
        Dim comparedValue As TimeSpan = aValue - bValue
        If comparedValue.Ticks = 0 Then Return _rankIfSame
        Return If(comparedValue.Ticks > 0, _rankIfNotSame, -_rankIfNotSame)
    End Function
End Class

' Comparer class for Object data type
Public Class AwListViewItemComparerObject
    Implements IComparer

    Private _columnNumber As Integer    ' Column to be compared
    Private _rankIfSame As Integer      ' Sort rank to be output when compared column data are same as each other
    Private _rankIfNotSame As Integer   ' Sort rank to be output when x is after y; -1 in Descending order

    ' Initialization
    Public Sub New(ByVal ColumnNo As Integer, ByVal SortType As AwListViewSortType)
        _columnNumber = ColumnNo
        _rankIfSame = 0
        _rankIfNotSame = If(SortType = AwListViewSortType.Descending, -1, 1)
    End Sub

    ' Comparison subroutine: only True and False are ordered (False first); any other pair is equal
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim aSubitemText As String = CType(x, ListViewItem).SubItems(_columnNumber).Text
        Dim bSubitemText As String = CType(y, ListViewItem).SubItems(_columnNumber).Text
        Dim aValue, bValue As Boolean

        If Not (Boolean.TryParse(aSubitemText, aValue) AndAlso Boolean.TryParse(bSubitemText, bValue)) Then Return 0

        Dim comparedValue As Integer = Comparer.Default.Compare(aValue, bValue)
        If comparedValue = 0 Then Return _rankIfSame
        Return If(comparedValue > 0, _rankIfNotSame, -_rankIfNotSame)
    End Function
End Class
End Namespace
