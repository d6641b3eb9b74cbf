' Shows rows of the Credits table from a per-year SQLite database in a read-only grid, filtered by
' date, and exports the grid to an Excel workbook. The year, the database path and the date for
' the first query come from controls on SelectForm, so that form must have a year selected before
' this one loads. On load, LoadResults fills the grid and the grid is then styled. The search
' button re-queries between a start and an end date, and the export button writes whatever the
' grid currently holds. Double-clicking a Remark cell passes its text on and switches to EditForm,
' and closing disposes the stored adapter and shows MainForm again.
Imports System.IO
Imports System.Data.SQLite
Imports OfficeOpenXml

Public Class CreditQueryForm

    ''' <summary>
    ''' Adapter from the first load, kept so FormClosing can dispose it; the search button builds
    ''' its own local adapter instead.
    ''' </summary>
    Dim daa As SQLiteDataAdapter

    Public Sub ConfigureResultsGrid()
        ResultsGrid.RowHeadersVisible = False
        ResultsGrid.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("宋体", 10, System.Drawing.FontStyle.Bold)
        ResultsGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ResultsGrid.BorderStyle = BorderStyle.FixedSingle
        ResultsGrid.CellBorderStyle = DataGridViewCellBorderStyle.Single
        ResultsGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        ResultsGrid.EnableHeadersVisualStyles = False
        ResultsGrid.AllowUserToResizeRows = False
        ResultsGrid.AllowUserToAddRows = False
    End Sub

    ''' <summary>
    ''' Queries every row dated up to the end of the month picked on SelectForm, newest first, and
    ''' binds the result to the grid. Any failure, such as no year selected or a missing database,
    ''' shows its message and leaves DataSource unset, which the Load handler checks.
    ''' </summary>
    Public Sub LoadResults()
        Try
            Dim selectedYear As String = My.Forms.SelectForm.yearSelect.SelectedItem.ToString()
            Dim tableName As String = My.Forms.SelectForm.searchTextBox.Text.Trim()
            ' The database sits under the working directory, so for year 2023 the path is
            ' data/2023/2023Credits.db.
            Dim dataPath As String = "data" & Path.DirectorySeparatorChar & selectedYear & Path.DirectorySeparatorChar
            Dim dbpath As String = dataPath & selectedYear & "Credits.db"
            Dim connectionString As String = "Data Source=" & dbpath & ";" & "Version=3;" & tableName

            Dim selectedDate As DateTime = My.Forms.SelectForm.datePicker.Value
            Dim fyrs As Integer = selectedDate.Year
            Dim fmos As Integer = selectedDate.Month
            ' Rounds the picked date up to the last day of its month: 2024-02-10 becomes
            ' 2024-02-29, and 2023-02-10 becomes 2023-02-28.
            Dim lastDayOfMonth As New DateTime(fyrs, fmos, DateTime.DaysInMonth(fyrs, fmos))
            ' Among rows sharing a date, a higher ROWID comes first.
            daa = New SQLiteDataAdapter("SELECT * FROM Credits WHERE (Date <= @difyrs) ORDER BY Date DESC, ROWID DESC", connectionString)
            ' The bound value is zero-padded yyyy-MM-dd text, so when Date holds text in the same
            ' form, string comparison follows date order.
            daa.SelectCommand.Parameters.AddWithValue("@difyrs", lastDayOfMonth.ToString("yyyy-MM-dd"))
            Dim scb As SQLiteCommandBuilder = New SQLiteCommandBuilder(daa)

            Dim dbDataSet As New DataTable()
            daa.Fill(dbDataSet)
            ResultsGrid.DataSource = dbDataSet
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid's current contents, not a fresh query, to
    ''' data/&lt;year&gt;/&lt;title&gt;&lt;from&gt;到&lt;to&gt;.xlsx. The two dates only name the
    ''' file, and an existing file with that name is replaced.
    ''' </summary>
    Public Sub ExportToExcel()
        Try
            Dim dtpFrom As DateTime = StartDatePicker.Value
            Dim dtpTo As DateTime = EndDatePicker.Value

            Dim selectedYear As String = My.Forms.SelectForm.yearSelect.SelectedItem.ToString()
            Dim basePath As String = "data" & Path.DirectorySeparatorChar & selectedYear & Path.DirectorySeparatorChar

            Dim excelFileInfo = New FileInfo(basePath & TitleLabel.Text & dtpFrom.ToString("yyyyMMdd") & "到" & dtpTo.ToString("yyyyMMdd") & ".xlsx")
            ' The year folder must already exist. It is not created here; instead the user is
            ' shown the missing path.
            Dim folderExists As Boolean = Directory.Exists(basePath)

            If Not folderExists Then
                MsgBox("没有文件夹，路径:" & basePath)
                Exit Sub
            End If

            If excelFileInfo.Exists Then
                excelFileInfo.Delete()
            End If

            ' Excel 包
            Dim excelPackage As New ExcelPackage(excelFileInfo)
            excelPackage.Workbook.Worksheets.Add("FirstSheet")

            Dim arrPrices(,) As Object = AccountFilters.GridToArray(ResultsGrid, True)
            ' The array bounds are zero-based, so the range starts at A1 and spans UBound+1 rows
            ' and columns; an array of 3 rows by 14 columns fills A1:N3.
            excelPackage.Workbook.Worksheets(1).Cells(1, 1, UBound(arrPrices, 1) + 1, UBound(arrPrices, 2) + 1).Value = arrPrices
            ' The formats go by fixed position: column 4 gets a date format and columns 5 through
            ' 14 a two-decimal format with thousands separators, so they depend on the grid's
            ' column order.
            excelPackage.Workbook.Worksheets(1).Cells(1, 4, UBound(arrPrices, 1) + 1, 4).Style.Numberformat.Format = "yyyy-mm-dd"
            excelPackage.Workbook.Worksheets(1).Cells(1, 5, UBound(arrPrices, 1) + 1, 14).Style.Numberformat.Format = "#,##0.00"

            excelPackage.Workbook.Worksheets(1).Cells.AutoFitColumns()

            excelPackage.Save()
            MsgBox("导出excel已经完成" & vbCrLf & excelFileInfo.FullName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub CreditQueryForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SuspendLayout()
        FormHelper.ConfigureFormSize(Me)

        Me.WindowState = FormWindowState.Maximized

        ' The named columns below exist only after LoadResults has bound the table; a failed load
        ' binds none, and the window stays empty.
        LoadResults()
        ' Styling is applied after LoadResults. EditProgrammatically stops users from typing into
        ' cells, so the grid only displays data.
        ConfigureResultsGrid()
        ResultsGrid.EditMode = DataGridViewEditMode.EditProgrammatically
        If ResultsGrid.DataSource Is Nothing Then
            ResumeLayout()
            Exit Sub
        End If

        ' Two-decimal display for the money columns. Each name must match a column in Credits, or
        ' the lookup returns Nothing and the line throws.
        ResultsGrid.Columns("Credit").DefaultCellStyle.Format = "N2"
        ResultsGrid.Columns("Debit").DefaultCellStyle.Format = "N2"
        ResultsGrid.Columns("Subsidies").DefaultCellStyle.Format = "N2"
        ResultsGrid.Columns("Wages").DefaultCellStyle.Format = "N2"
        ResultsGrid.Columns("Taxes").DefaultCellStyle.Format = "N2"
        ResultsGrid.Columns("Bonus").DefaultCellStyle.Format = "N2"
        ResultsGrid.Columns("Leave").DefaultCellStyle.Format = "N2"
        ResultsGrid.Columns("Fund").DefaultCellStyle.Format = "N2"
        ResultsGrid.Columns("AdvanceCredit").DefaultCellStyle.Format = "N2"
        ResultsGrid.Columns("AdvanceDebit").DefaultCellStyle.Format = "N2"

        ' Turns off sorting by header click, so the Date and ROWID order from the query stays as
        ' loaded.
        For Each c As DataGridViewColumn In ResultsGrid.Columns
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Re-queries between the start date and the last day of the end date's month, with both ends
    ''' inclusive in BETWEEN, and replaces the grid's binding.
    ''' </summary>
    Private Sub 查询2(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchButton.Click
        Try
            Dim dtpFrom As DateTime = StartDatePicker.Value
            Dim dtpTo As DateTime = EndDatePicker.Value
            Dim fyrs As Integer = dtpTo.Year
            Dim fmos As Integer = dtpTo.Month
            Dim lastDayOfMonth As New DateTime(fyrs, fmos, DateTime.DaysInMonth(fyrs, fmos))

            ' The check uses the rounded-up end, so a start later in the same month is still
            ' accepted: start 2024-03-20 with end 2024-03-05 passes, because the limit is
            ' 2024-03-31.
            If dtpFrom > lastDayOfMonth Then
                MsgBox("起始时间不能大于截至")
                Exit Sub
            End If

            Dim selectedYear As String = My.Forms.SelectForm.yearSelect.SelectedItem.ToString()
            Dim tableName As String = My.Forms.SelectForm.searchTextBox.Text.Trim()
            Dim dataPath As String = "data" & Path.DirectorySeparatorChar & selectedYear & Path.DirectorySeparatorChar
            Dim dbpath As String = dataPath & selectedYear & "Credits.db"
            Dim connectionString As String = "Data Source=" & dbpath & ";" & "Version=3;" & tableName

            Dim adapter As New SQLiteDataAdapter("SELECT * FROM Credits WHERE (Date BETWEEN @difyrs AND @fyrs) ORDER BY Date DESC, ROWID DESC", connectionString)
            adapter.SelectCommand.Parameters.AddWithValue("@difyrs", dtpFrom.ToString("yyyy-MM-dd"))
            adapter.SelectCommand.Parameters.AddWithValue("@fyrs", lastDayOfMonth.ToString("yyyy-MM-dd"))
            Dim scb As SQLiteCommandBuilder = New SQLiteCommandBuilder(adapter)

            Dim dbDataSet As New DataTable()
            adapter.Fill(dbDataSet)
            ResultsGrid.DataSource = dbDataSet
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' All the work and error reporting happen in ExportToExcel.
    ''' </summary>
    Private Sub 导出(sender As System.Object, e As System.EventArgs) Handles ExportButton.Click
        ExportToExcel()
    End Sub

    Private Sub CreditQueryForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If daa IsNot Nothing Then
            daa.Dispose()
        End If
        ' Brings MainForm back as this window closes.
        My.Forms.MainForm.Show()
    End Sub

    ''' <summary>
    ''' The bounds check skips header clicks, which report index -1. Only a Remark cell acts: its
    ''' text goes to AccountFilters.SetSourceName, then this form hides and EditForm is shown.
    ''' </summary>
    Private Sub ResultsGrid_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ResultsGrid.CellDoubleClick
        Me.SuspendLayout()
        If e.RowIndex >= 0 AndAlso e.RowIndex < ResultsGrid.Rows.Count AndAlso
                  e.ColumnIndex >= 0 AndAlso e.ColumnIndex < ResultsGrid.Columns.Count Then
            Dim targetColumnIndex As Integer = ResultsGrid.Columns("Remark").Index
            If e.ColumnIndex = targetColumnIndex Then
                Dim cellValue = ResultsGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString()
                AccountFilters.SetSourceName(cellValue)
                Me.Hide()
                My.Forms.EditForm.Show()
            End If
        End If
        Me.ResumeLayout()
    End Sub

End Class
