' Shows a month's records from a per-selection SQLite file in a read-only grid, and lets the user
' re-query by a date range, export the grid to an Excel workbook, or open a single record. The
' folder and database name come from the selection on LoginForm, and Load runs Search before any
' column formatting. Both queries treat the Code column as yyyy-MM-dd text. Closing the form
' disposes the adapter kept by Search and brings MainForm back.
Imports System.IO
Imports OfficeOpenXml
Imports OfficeOpenXml.ExcelPackage
Imports System.Data.SQLite

Public Class MonthlyReportForm

    ''' <summary>
    ''' Set only by Search and disposed in FormClosing; cmdSearch uses its own local adapter
    ''' instead.
    ''' </summary>
    Private adp As SQLiteDataAdapter

    Public Sub DataGridViewFormat()
        DataGridView1.RowHeadersVisible = False
        DataGridView1.ColumnHeadersDefaultCellStyle.Font = New Font("微软雅黑", 10, FontStyle.Bold)
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.BorderStyle = BorderStyle.FixedSingle
        DataGridView1.CellBorderStyle = DataGridViewCellBorderStyle.Single
        DataGridView1.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        DataGridView1.EnableHeadersVisualStyles = False
        DataGridView1.AllowUserToResizeRows = False
        DataGridView1.AllowUserToAddRows = False
    End Sub

    Public Sub Search()
        Try
            Dim queryCol As String = My.Forms.LoginForm.ComboBox1.SelectedItem.ToString
            Dim queryStr As String = My.Forms.LoginForm.TextBox1.Text.Trim
            Dim dataDir As String = "./" + queryCol + "/Database"
            Dim dataSource As String = dataDir + "/" + queryCol + ".s3db"
            Dim connStr As String = "Data Source=" + dataSource + ";Initial Catalog=" + queryStr
            Dim sel As Date = My.Forms.LoginForm.DateTimePicker1.Value
            Dim year As Integer = sel.Year
            Dim month As Integer = sel.Month
            ' Last day of the month picked on LoginForm, so a pick anywhere in a 30-day month
            ' yields day 30 of that month.
            Dim endDate As New DateTime(year, month, DateTime.DaysInMonth(year, month))
            ' Matches rows whose Code text contains that date string anywhere, not a range of
            ' dates.
            adp = New SQLiteDataAdapter("select * from data where Code like '%' || @Code || '%'", connStr)
            adp.SelectCommand.Parameters.AddWithValue("@Code", endDate.ToString("yyyy-MM-dd"))
            Dim cb As New SQLiteCommandBuilder(adp)

            Dim table As New DataTable
            adp.Fill(table)
            DataGridView1.DataSource = table
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' 将dgv中的信息写入单元格
    ''' </summary>
    Public Sub Export()
        Try
            Dim dateStart As Date = DateTimePicker1.Value
            Dim endDate As Date = DateTimePicker2.Value
            Dim spcDir As String
            Dim queryCol As String = My.Forms.LoginForm.ComboBox1.SelectedItem.ToString
            spcDir = "./" + queryCol + "/Spc"
            ' The file name joins the title label text with both picker dates, so each range
            ' exports to its own file.
            Dim xlsFile As New FileInfo(spcDir + "/" + lblTitle.Text + dateStart.ToString("yyyy-MM-dd") + "至" + endDate.ToString("yyyy-MM-dd") + ".xlsx")
            If Not Directory.Exists(spcDir) Then
                MsgBox("没有找到目录:" + spcDir)
                Exit Sub
            End If
            ' An existing file is removed first so the package starts from an empty workbook
            ' instead of opening the old one.
            If xlsFile.Exists Then
                xlsFile.Delete()
            End If
            Dim xls As New ExcelPackage(xlsFile)
            xls.Workbook.Worksheets.Add("spc")
            Dim spcArr(,) As Object = AccountFilters.GridToArray(DataGridView1, True)
            ' UBound is zero-based, so an array with 10 rows and 12 columns fills cells row 1
            ' column 1 through row 10 column 12.
            xls.Workbook.Worksheets(1).Cells(1, 1, UBound(spcArr, 1) + 1, UBound(spcArr, 2) + 1).Value = spcArr
            ' Column positions are fixed: column 2 gets a date format and columns 3 to 12 get a
            ' thousands format, whatever width the grid has.
            xls.Workbook.Worksheets(1).Cells(1, 2, UBound(spcArr, 1) + 1, 2).Style.Numberformat.Format = "yyyy-MM-dd"
            xls.Workbook.Worksheets(1).Cells(1, 3, UBound(spcArr, 1) + 1, 12).Style.Numberformat.Format = "#,##0"
            xls.Workbook.Worksheets(1).Cells.AutoFitColumns()
            xls.Save()
            MsgBox("导出成功，请至:" + xlsFile.FullName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub MonthlyReportForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.SuspendLayout()
        FormHelper.ConfigureFormSize(Me)
        Me.WindowState = FormWindowState.Maximized
        ' Search must run first so that the columns named below exist when their formats are set.
        Search()
        DataGridViewFormat()
        DataGridView1.EditMode = DataGridViewEditMode.EditProgrammatically
        ' A failed search binds no table, so there are no columns to format.
        If DataGridView1.DataSource Is Nothing Then
            Me.ResumeLayout()
            Exit Sub
        End If
        DataGridView1.Columns.Item("Qty").DefaultCellStyle.Format = "#,##0.00"
        DataGridView1.Columns.Item("Price").DefaultCellStyle.Format = "#,##0.00"
        DataGridView1.Columns.Item("Amt").DefaultCellStyle.Format = "#,##0.00"
        DataGridView1.Columns.Item("EndQty").DefaultCellStyle.Format = "#,##0.00"
        DataGridView1.Columns.Item("EndAmt").DefaultCellStyle.Format = "#,##0.00"
        DataGridView1.Columns.Item("BeginQty").DefaultCellStyle.Format = "#,##0.00"
        DataGridView1.Columns.Item("BeginAmt").DefaultCellStyle.Format = "#,##0.00"
        DataGridView1.Columns.Item("SumQty").DefaultCellStyle.Format = "#,##0.00"
        DataGridView1.Columns.Item("SumAmt").DefaultCellStyle.Format = "#,##0.00"
        DataGridView1.Columns.Item("0001").DefaultCellStyle.Format = "#,##0.00"
        ' Sorting is turned off so rows stay in the order the query returned them.
        For Each col As DataGridViewColumn In DataGridView1.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        Me.ResumeLayout()
    End Sub

    Private Sub cmdExport_Click(sender As Object, e As EventArgs) Handles cmdExport.Click
        Export()
    End Sub

    Private Sub cmdSearch_Click(sender As Object, e As EventArgs) Handles cmdSearch.Click
        Try
            Dim startDate As Date = Me.DateTimePicker1.Value
            Dim endDate As Date = Me.DateTimePicker2.Value
            Dim year As Integer = endDate.Year
            Dim month As Integer = endDate.Month
            ' The end bound is stretched to the last day of the end date's month, so a start date
            ' later in that month is still accepted.
            Dim cpDate As New DateTime(year, month, DateTime.DaysInMonth(year, month))
            If startDate > cpDate Then
                MsgBox("起始日期不能大于结束日期的月最后一天！")
                Exit Sub
            End If
            Dim queryCol As String = My.Forms.LoginForm.ComboBox1.SelectedItem.ToString
            Dim queryStr As String = My.Forms.LoginForm.TextBox1.Text.Trim
            Dim dataDir As String = "./" + queryCol + "/Database"
            Dim dataSource As String = dataDir + "/" + queryCol + ".s3db"
            Dim connStr As String = "Data Source=" + dataSource + ";Initial Catalog=" + queryStr
            ' yyyy-MM-dd strings sort in date order, so comparing Code as text gives an inclusive
            ' date range.
            Dim adapter As New SQLiteDataAdapter("select * from data where Code <= @input2 and Code >= @input1", connStr)
            adapter.SelectCommand.Parameters.AddWithValue("@input1", startDate.ToString("yyyy-MM-dd"))
            adapter.SelectCommand.Parameters.AddWithValue("@input2", cpDate.ToString("yyyy-MM-dd"))
            Dim cb As New SQLiteCommandBuilder(adapter)
            Dim table As New DataTable
            adapter.Fill(table)
            DataGridView1.DataSource = table
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub MonthlyReportForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' adp is Nothing if Search failed before creating it, hence the null-conditional call.
        adp?.Dispose()
        My.Forms.MainForm.Show()
    End Sub
    ''' <summary>
    ''' 用户在dgv中双击单独某行，跳转到操作界面进行单条操作
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Me.SuspendLayout()
        ' Header clicks report index -1, so this check keeps to real cells.
        If e.RowIndex >= 0 AndAlso e.RowIndex < Me.DataGridView1.Rows.Count _
            AndAlso e.ColumnIndex >= 0 AndAlso e.ColumnIndex < Me.DataGridView1.Columns.Count Then
            Dim col As Integer = DataGridView1.Columns("Code").Index

            ' Only a double-click on the Code column hands off; clicks on other columns do
            ' nothing.
            If e.ColumnIndex = col Then
                ' The cell's text is handed to AccountFilters before this form hides and
                ' OperationForm is shown.
                AccountFilters.SetTargetName(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString)
                Me.Hide()
                My.Forms.OperationForm.Show()
            End If
        End If
        Me.ResumeLayout()
    End Sub
End Class
