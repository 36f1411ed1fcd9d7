' Builds a list view from a comma-separated sample file in the startup folder and sorts it when a
' column header is clicked. On load, loadSampleData reads the first line as per-column sort types,
' the second as header captions and each further line as one row, then fits the column widths.
' Only after that is the sorter created and column 0 sorted. The column-type array filled from the
' file is shared with the click handler, which passes the clicked column's type to the sorter.
' Menu handlers fit column widths, open a readme or website, show an about dialog and close the
' form.
Imports System
Imports System.IO
Imports System.Text
Imports System.Drawing
Imports System.Windows.Forms

Imports Telsano.ComponentExtension

Namespace LVSortTB
Public Class FormMain
    Inherits System.Windows.Forms.Form

    Dim _listViewSort As AwListViewSort
    ''' <summary>
    ''' One entry per field of the file's first line; it stays Nothing when the sample file is
    ''' absent, and its length need not match the header count from the second line.
    ''' </summary>
    Dim _listViewColumnType As AwListViewColumnType()

    <STAThread()> _
    Shared Sub Main()
        Application.Run(New FormMain())
    End Sub

    Public Sub New()
        MyBase.New()

        '
        ' Window フォーム デザイナ サポートに必要です。
        '
        InitializeComponent()
    End Sub

    Private Sub loadSampleData()
        Const fileName As String = "Sample_En.txt"
        Dim sampleFile As String = Application.StartupPath + "\" + fileName

        ' With no file the form gets no columns, so the load handler skips the initial sort.
        If Not File.Exists(sampleFile) Then Exit Sub

        ' Encoding.Default reads the file in the system's ANSI code page rather than UTF-8.
        Dim sr As StreamReader = New StreamReader(sampleFile, Encoding.Default)
        ' Any read or parse failure, such as a missing second line handing Nothing to Split, is
        ' caught and dropped, keeping whatever columns and rows were already added.
        Try
            Dim line As String = sr.ReadLine()
            Dim cls As String() = line.Split(New Char() {","c})
            ' Sized to the comma field count, so String,Numeric,DateTime gives indices 0 to 2.
            ReDim _listViewColumnType(cls.Length - 1)
            Dim i As Integer
            Dim t As String
            For i = 0 To cls.Length - 1 Step 1
                t = cls(i)
                If t = "String" Then
                    _listViewColumnType(i) = AwListViewColumnType.String
                ElseIf t = "Numeric" Then
                    _listViewColumnType(i) = AwListViewColumnType.Numeric
                ElseIf t = "DateTime" Then
                    _listViewColumnType(i) = AwListViewColumnType.DateTime
                Else
                    ' Matching is exact and case-sensitive, so a name with surrounding spaces or
                    ' other casing also falls back to Object.
                    _listViewColumnType(i) = AwListViewColumnType.Object
                End If
            Next

            line = sr.ReadLine()
            cls = line.Split(New Char() {","c})

            ' 列の追加
            Dim ch As ColumnHeader
            For i = 0 To cls.Length - 1 Step 1
                ch = New ColumnHeader()
                ch.Text = cls(i)
                listView1.Columns.Add(ch)
            Next

            Dim items As String()
            Dim lvItem As ListViewItem
            ' Peek returns -1 at end of stream, ending the loop; a next character with code 0 also
            ' ends it.
            While 0 < sr.Peek()
                line = sr.ReadLine()
                items = line.Split(New Char() {","c})
                ' The first field becomes the item text and the remaining fields become its
                ' subitems.
                lvItem = New ListViewItem(items)
                listView1.Items.Add(lvItem)
            End While
        Catch
        Finally
            sr.Close()
        End Try

        ' すべてのコラムの幅を設定
        Call menuToolColumnWidth_Click(Nothing, Nothing)
    End Sub

    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call loadSampleData()

        ' Created after the rows are loaded so the initial sort on column 0 covers all of them.
        _listViewSort = New AwListViewSort(listView1, AwListViewSortType.Toggle)

        If 0 < listView1.Columns.Count Then
            _listViewSort.Sort(0, _listViewColumnType(0))
        End If
    End Sub

    Private Sub menuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFileExit.Click
        Close()
    End Sub

    Private Sub menuToolColumnWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuToolColumnWidth.Click
        ' List View のフォントで文字列の長さを測る
        Dim grp As Graphics = CreateGraphics()
        grp.PageUnit = GraphicsUnit.Pixel

        listView1.BeginUpdate()
        Dim ch As ColumnHeader
        Dim length As Integer
        For Each ch In listView1.Columns
            ' Width -2 sizes the column to fit its contents and header; the measured caption plus
            ' 40 pixels then acts as a minimum.
            ch.Width = -2
            Dim sz As SizeF = grp.MeasureString(ch.Text, listView1.Font)
            ' A caption measuring 60.4 pixels gives CInt 60 plus 40, so the column ends up at
            ' least 100 pixels wide.
            length = CInt(sz.Width) + 40
            If ch.Width < length Then
                ch.Width = length
            End If
        Next
        listView1.EndUpdate()
        grp.Dispose()
    End Sub

    Private Sub menuHelpReadme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuHelpReadme.Click
        ' readme ファイルのパスを起動ディレクトリの下に捜す
        Try
            ' The text file opens in its associated program; any failure, not only a missing file,
            ' shows the same message.
            Process.Start(Application.StartupPath + "\" + "Readme_En.txt")
        Catch
            Dim msg As String = "Readme file is not found.    "
            MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub menuHelpWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuHelpWebsite.Click
        ' ウェブサイトを起動する
        Try
            Process.Start("http://www.kestrelsoft.example/en/")
        Catch
        End Try
    End Sub

   Private Sub menuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuHelpAbout.Click
      Dim dlg As FormDlgAbout = New FormDlgAbout()
        dlg.ShowDialog(Me)
        dlg.Dispose()
   End Sub

   ' リストビューのコラムがクリックされたときにソートする
   Private Sub listView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles listView1.ColumnClick
        ' The clicked index selects the column type, so the array needs an entry for every header
        ' column.
        _listViewSort.Sort(e.Column, _listViewColumnType(e.Column))
    End Sub
End Class
End Namespace
