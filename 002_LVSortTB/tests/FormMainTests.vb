''' <summary>
''' Drives the application's main form through its own controls: each test gets a freshly shown
''' FormMain, pumped once with DoEvents, and disposes it afterwards. Private controls are reached by
''' reflection through Member. A header click is simulated by invoking ListView's protected
''' OnColumnClick, so the form's own ColumnClick handling does the sorting. The tests cover the
''' loaded sample, sorting by column type with toggling, the column width command, the About dialog
''' and Exit.
''' </summary>
Public Class FormMainTests
    Implements IDisposable

    ' FormMain as its Sub Main builds it, shown (Mono's ListView sorts only with a handle)
    ReadOnly form As New FormMain()

    Public Sub New()
        form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ' A WithEvents control keeps its value in a field named with a leading underscore
    Shared Function Member(ByVal owner As Object, ByVal name As String) As Object
        Const flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' The underscore name is tried first, with the plain name as fallback; if neither exists,
        ' field is Nothing and GetValue throws NullReferenceException.
        Dim field As FieldInfo = If(owner.GetType().GetField("_" + name, flags), owner.GetType().GetField(name, flags))
        Return field.GetValue(owner)
    End Function

    ReadOnly Property List As ListView
        Get
            Return Member(form, "listView1")
        End Get
    End Property

    Function Column(ByVal index As Integer) As String()
        Return List.Items.Cast(Of ListViewItem)().Select(Function(item) item.SubItems(index).Text).ToArray()
    End Function

    Sub ClickHeader(ByVal index As Integer)
        ' OnColumnClick raises ColumnClick, so whatever handler the form attached runs without a
        ' real mouse event.
        GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(List, New Object() {New ColumnClickEventArgs(index)})
    End Sub

    <Fact>
    Public Sub StartLoadsTheSampleSortedByTheFirstColumn()
        Assert.Equal(New String() {"Name", "Price", "Released", "In Stock"}, List.Columns.Cast(Of ColumnHeader)().Select(Function(header) header.Text))
        Assert.Equal(New String() {"Apple", "Banana", "Cherry", "Damson"}, Column(0))
        Assert.Equal(New String() {"98.5", "120", "1500", "12.25"}, Column(1))
    End Sub

    <Fact>
    Public Sub HeaderClickSortsByTheColumnTypeAndTogglesOnTheSameColumn()
        ClickHeader(1)
        ' Price is compared as numbers: 12.25 < 98.5 < 120 < 1500; the second click on the same
        ' column reverses it.
        Assert.Equal(New String() {"12.25", "98.5", "120", "1500"}, Column(1))
        ClickHeader(1)
        Assert.Equal(New String() {"1500", "120", "98.5", "12.25"}, Column(1))
        ClickHeader(3)
        Assert.Equal(New String() {"False", "False", "True", "True"}, Column(3))
    End Sub

    <Fact>
    Public Sub OptimizeColumnWidthLeavesEachColumnAtLeastItsHeaderTextPlus40()
        For Each header As ColumnHeader In List.Columns
            ' Shrinking every column first means only the menu command can make the widths pass
            ' the check.
            header.Width = 5
        Next
        Member(form, "menuToolColumnWidth").PerformClick()
        Using graphics As Drawing.Graphics = form.CreateGraphics()
            For Each header As ColumnHeader In List.Columns
                Assert.True(header.Width >= Int(graphics.MeasureString(header.Text, List.Font).Width) + 40, header.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsVersionAndEditionAndOkCloses()
        Dim shown As String = Nothing
        Dim okClosed As Boolean = True
        ' The timer runs while the About dialog is open. It reads the version label once and
        ' clicks OK; if the dialog is still visible on a later tick, okClosed becomes False and
        ' the dialog is closed directly so the test can finish.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub(sender, e)
                Dim dialog As FormDlgAbout = Application.OpenForms.OfType(Of FormDlgAbout)().FirstOrDefault()
                If dialog Is Nothing OrElse Not dialog.Visible Then Return
                If shown Is Nothing Then
                    shown = Member(dialog, "lblFileVersion").Text
                    Member(dialog, "btnOK").PerformClick()
                Else
                    okClosed = False
                    dialog.Close()
                End If
            End Sub
        timer.Start()
        Member(form, "menuHelpAbout").PerformClick()
        timer.Dispose()
        Assert.Equal("File Version " + GetType(FormMain).Assembly.GetName().Version.ToString() + " Standard Edition", shown)
        Assert.True(okClosed)
    End Sub

    <Fact>
    Public Sub ExitClosesTheForm()
        Member(form, "menuFileExit").PerformClick()
        ' DoEvents lets the close finish before IsDisposed is checked.
        Application.DoEvents()
        Assert.True(form.IsDisposed)
    End Sub
End Class
