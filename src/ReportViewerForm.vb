' Shows one SQLite query result in a grid that the user cannot edit directly, and can export that
' grid to an Excel workbook. On load, the form reads the selected ledger and date from controls on
' 主窗. It fills the grid through the SQLiteDataAdapter held in mAdapter, then styles and formats
' the grid. Export reuses the same selection to build its output folder, converts the grid with
' GridToArray and writes the cells with EPPlus (OfficeOpenXml). Closing the form disposes the
' adapter and shows 主窗.库存_进销存账本_查看 again.
Imports System.Data.SQLite
Imports System.IO
Imports OfficeOpenXml

Public Class ReportViewerForm
    ''' <summary>
    ''' Kept at class level so it outlives LoadData and can be disposed when the form closes.
    ''' </summary>
    Private mAdapter As SQLiteDataAdapter

    ''=============================================================================================================
    Public Sub StyleGrid()
        DataGrid.RowHeadersVisible = True

        DataGrid.ColumnHeadersDefaultCellStyle.Font = New Font("微软雅黑", 10, FontStyle.Bold)
        DataGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        DataGrid.BorderStyle = BorderStyle.FixedSingle
        DataGrid.CellBorderStyle = DataGridViewCellBorderStyle.Single
        DataGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        ' Without this, the system theme draws the headers and the header cell style set above is
        ' not used.
        DataGrid.EnableHeadersVisualStyles = False

        DataGrid.AllowUserToResizeRows = False
        ' Hides the blank new-row placeholder at the bottom of the grid.
        DataGrid.AllowUserToAddRows = False
    End Sub

    ''=============================================================================================================
    Public Sub LoadData()
        Try
            ' If nothing is selected, SelectedItem is Nothing and ToString throws; the Catch shows
            ' the message and leaves the grid unbound.
            Dim TableItem As String = 主窗.db_其它账本_查询.SelectedItem.ToString
            Dim TableDate As String = 主窗.db_其它账本_日期.Text.Trim

            Dim DBPath As String = "" & TableItem & ""
            Dim DBFile As String = DBPath & "" & TableItem & ""
            Dim ConnStr As String = "" & DBFile & "" & TableDate

            ' An adapter built from a connection string opens and closes its own connection inside
            ' Fill, so no connection object is managed here.
            mAdapter = New SQLiteDataAdapter("", ConnStr)
            ' Attaching the builder lets the adapter derive insert, update and delete commands
            ' from its select command.
            Dim objCmdBuilder As SQLiteCommandBuilder = New SQLiteCommandBuilder(mAdapter)
            Dim ds As DataTable = New DataTable
            mAdapter.Fill(ds)
            DataGrid.DataSource = ds

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''=============================================================================================================
    Public Sub ExportToExcel()
        Try
            Dim TableItem As String = 主窗.db_其它账本_查询.SelectedItem.ToString
            Dim Path = "" & TableItem & ""

            Dim mFileInfo = New FileInfo(Path & "" & TitleLabel.Text & "")
            Dim mExcel As ExcelPackage

            ' Building a FileInfo does not touch the disk, so a missing folder is reported here
            ' and no file is written.
            If Directory.Exists(Path) = False Then
                MsgBox("该路径不存在:" & Path)
                Return
            End If

            ' EPPlus opens an existing file passed to its constructor, so deleting it first makes
            ' the package start from an empty workbook.
            If mFileInfo.Exists Then
                mFileInfo.Delete()
            End If

            mExcel = New ExcelPackage(mFileInfo)
            mExcel.Workbook.Worksheets.Add("")

            Dim DGV(,) As Object

            DGV = GridToArray(DataGrid, True)
            ' UBound gives the zero-based last index and Excel cells are one-based, so +1 gives
            ' the extent: a 3 x 12 array (indices 0..2 and 0..11) fills A1 through L3.
            mExcel.Workbook.Worksheets(1).Cells(1, 1, UBound(DGV, 1) + 1, UBound(DGV, 2) + 1).Value = DGV
            ' Column 6 (F) gets a date format and columns 8 to 11 (H to K) a two-decimal thousands
            ' format, over every written row.
            mExcel.Workbook.Worksheets(1).Cells(1, 6, UBound(DGV, 1) + 1, 6).Style.Numberformat.Format = "yyyy-mm-dd"
            mExcel.Workbook.Worksheets(1).Cells(1, 8, UBound(DGV, 1) + 1, 11).Style.Numberformat.Format = "#,##0.00"

            ' Runs after values and formats are set, so widths are measured on the written
            ' content.
            mExcel.Workbook.Worksheets(1).Cells().AutoFitColumns()
            mExcel.Save()
            MsgBox("导出成功," & vbCrLf & mFileInfo.FullName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''=============================================================================================================

    ''' <summary>
    ''' 窗体初始化.
    ''' </summary>
    Private Sub 账本_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Layout stays suspended for the whole setup, so every exit below must call ResumeLayout,
        ' including the early return.
        Me.SuspendLayout()
        设置窗体位置无标题(Me)
        Me.WindowState = FormWindowState.Maximized

        ''禁用编辑
        LoadData()
        ' The styling and named-column formats run after LoadData, since those columns exist only
        ' once the table is bound; a failed load binds none.
        StyleGrid()
        ' Cells enter edit mode only through code such as BeginEdit, so typing or clicking does
        ' not edit them.
        Me.DataGrid.EditMode = DataGridViewEditMode.EditProgrammatically
        ' Returning here also skips the lookups by column name below, which expect the bound table
        ' to have those columns.
        If DataGrid.DataSource Is Nothing Then
            Me.ResumeLayout()
            Exit Sub
        End If

        ''金额列显示
        DataGrid.Columns("TotalIncome").DefaultCellStyle.Format = "#,##0.00"
        DataGrid.Columns("TotalOutcome").DefaultCellStyle.Format = "#,##0.00"
        DataGrid.Columns("TotalProfit").DefaultCellStyle.Format = "#,##0.00"
        DataGrid.Columns("金额").DefaultCellStyle.Format = "#,##0.00"

        ''禁用列排序
        For Each c As DataGridViewColumn In DataGrid.Columns
            ' Header clicks then leave the rows in the order they were loaded.
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        Me.ResumeLayout()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshButton.Click
        ' This handler exports the grid; it does not call LoadData.
        ExportToExcel()
    End Sub

    Private Sub ReportViewerForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' mAdapter is Nothing when LoadData failed before creating it, hence the check.
        If mAdapter IsNot Nothing Then
            mAdapter.Dispose()
        End If
        主窗.库存_进销存账本_查看.Show()
    End Sub

End Class
