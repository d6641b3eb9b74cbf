Imports System.Data.SQLite
Imports System.IO
Imports OfficeOpenXml

Public Class ReportForm

    ''' <summary>
    ''' Sets the header font, borders and row restrictions. The Load handler calls it after
    ''' LoadData, so it styles whatever columns the binding produced, or an empty grid if the load
    ''' failed.
    ''' </summary>
    Sub ConfigureGrid()
        DataGrid.RowHeadersVisible = True
        DataGrid.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("楷体", 10, FontStyle.Bold)
        DataGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter       '标题组件位置居中
        DataGrid.BorderStyle = BorderStyle.FixedSingle   '边框样式
        DataGrid.CellBorderStyle = DataGridViewCellBorderStyle.Single  '单元格边框
        DataGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single  '标题单元格边框
        DataGrid.EnableHeadersVisualStyles = False 'grid的单元格样式不受主题影响
        DataGrid.AllowUserToResizeRows = False
        DataGrid.AllowUserToAddRows = False
    End Sub

    ''' <summary>
    ''' Builds SELECT text from the item chosen in StartForm's ComboBox2 and the trimmed text of
    ''' TextBox1, fills a DataTable through an SQLite adapter and binds it to DataGrid. Any
    ''' exception is shown in a message box and leaves DataSource as it was.
    ''' </summary>
    Sub LoadData()
        Try
            Dim s As String
            ' If no item is selected, SelectedItem is Nothing and this line throws into the Catch.
            s = My.Forms.StartForm.ComboBox2.SelectedItem.ToString
            Dim s0 As String = My.Forms.StartForm.TextBox1.Text.Trim
            ' Each subquery takes one field from the table named by s, in the row whose 标识 is 大事记.
            ' The constant 1 supplies the 序号 column.
            Dim s1 As String = "(select 大事 from database." + s + " where 标识='大事记') as 大事记,1 as 序号"
            Dim s2 As String = s1 + ",(select 日期 from database." + s + " where 标识='大事记') as 日期"
            Dim s3 As String = "SELECT  " + s2 + " FROM TEMP.T_YEAR WHERE 年度=@year" + s0
            Using db_adapter As New SQLite.SQLiteDataAdapter("select 序号,日期,大事记 from T", s3)    '创建一个db适配器
                ' The @year parameter takes its value from AccountFilters.GetTargetName.
                db_adapter.SelectCommand.Parameters.AddWithValue("@year", AccountFilters.GetTargetName())
                Dim db_cmd_builder As New SQLite.SQLiteCommandBuilder(db_adapter)
                Dim db_data As New DataTable
                db_adapter.Fill(db_data)
                With DataGrid
                    .DataSource = db_data
                End With
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid to an .xlsx file in a folder named after the ComboBox2 selection under
    ''' work_dir.Path. The file name ends in TitleLabel's text plus the current month and day, so
    ''' repeated exports on the same day replace each other.
    ''' </summary>
    Sub ExportToExcel()
        Try
            Dim y As String = My.Forms.StartForm.ComboBox2.SelectedItem.ToString
            Dim PATH As String = work_dir.Path + y + "/"
            Dim newFile As New FileInfo(PATH + "/财务大事记" + TitleLabel.Text + Now.ToString("MMdd") + ".xlsx")
            ' The folder is never created here; a missing one stops the export with a message.
            If Not Directory.Exists(PATH) Then
                MsgBox("路径不存在" + PATH)
                Exit Sub
            End If
            If newFile.Exists Then newFile.Delete()  '覆盖方式创建
            Dim pck As New ExcelPackage(newFile)    '数据包
            pck.Workbook.Worksheets.Add("sheet")  '创建sheet
            Dim data(,) As Object = AccountFilters.GridToArray(DataGrid, True)
            ' UBound gives zero-based upper bounds, so adding 1 turns them into 1-based cell
            ' counts. For example, a 4-row, 3-column array (bounds 3 and 2) fills A1:C4.
            pck.Workbook.Worksheets(1).Cells(1, 1, UBound(data, 1) + 1, UBound(data, 2) + 1).Value = data
            pck.Workbook.Worksheets(1).Cells(1, 6, UBound(data, 1) + 1, 6).Style.Numberformat.Format = "MM月dd日" '改为时间格式
            pck.Workbook.Worksheets(1).Cells(1, 8, UBound(data, 1) + 1, 11).Style.Numberformat.Format = "#,##0.00"
            pck.Workbook.Worksheets(1).Cells.AutoFitColumns()  '自适应宽度
            pck.Save()
            MsgBox("保存到" + newFile.FullName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ReportForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Every exit path below calls ResumeLayout, so the form is never left suspended.
        Me.SuspendLayout()      '暂停布局，加载完毕后再显示元素
        FormHelper.ConfigureFormSize(Me)   '窗体状态设置最大化
        Me.WindowState = FormWindowState.Maximized
        '初始状态
        LoadData()
        ConfigureGrid()
        DataGrid.EditMode = DataGridViewEditMode.EditProgrammatically  '只读属性
        ' A failed load binds no table, so there are no columns to format.
        If DataGrid.DataSource Is Nothing Then
            Me.ResumeLayout()
            Exit Sub
        End If
        ' These names must match the column aliases produced by LoadData. Only 次数 is checked
        ' before use, so a missing column among the others throws here.
        DataGrid.Columns("日期").DefaultCellStyle.Format = "MM月dd日"
        DataGrid.Columns("序号").DefaultCellStyle.Format = "MM月dd日"
        DataGrid.Columns("大事记").DefaultCellStyle.Format = "MM月dd日"
        If DataGrid.Columns.Contains("次数") Then DataGrid.Columns("次数").DefaultCellStyle.Format = "MM月dd日"
        '表格列不能被排序
        For Each Column As DataGridViewColumn In DataGrid.Columns
            Column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        Me.ResumeLayout()       '继续显示
    End Sub

    Private Sub ExportButton_Click(sender As Object, e As EventArgs) Handles ExportButton.Click
        ExportToExcel()
    End Sub

    ''' <summary>
    ''' MainForm is shown again whatever the reason for closing.
    ''' </summary>
    Private Sub ReportForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        My.Forms.MainForm.Show()
    End Sub
End Class
