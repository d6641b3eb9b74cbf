''' <summary>
''' Shows, in ResultGrid, a per-item balance of the database chosen on FundsSelector up to the end
''' of a month, looks up one account's rows, and saves the grid to an xlsx file. On load, LoadData
''' binds a fresh DataTable, then ConfigureGrid and the column formatting run on the columns that
''' table created. LoadData and SearchButton_Click each open a connection to DB/&lt;name&gt;.db,
''' attach that file again under the schema typed on FundsSelector, and bind their own DataTable.
''' The class-level adapter is held only so closing can dispose it; closing shows MainForm again.
''' </summary>
Public NotInheritable Class FundsHistoryForm

    Dim adapter As SQLite.SQLiteDataAdapter
    Public Sub ConfigureGrid()
        With ResultGrid
            .RowHeadersVisible = False '无行标头
            .ColumnHeadersDefaultCellStyle.Font = New Drawing.Font("宋体", 10, FontStyle.Bold) '表头10号加粗、宋体
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter  'column headers center
            .BorderStyle = BorderStyle.FixedSingle '表格外框细边
            .CellBorderStyle = DataGridViewCellBorderStyle.Single '单元格框线（横向、纵向）
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single '表头细边
            .EnableHeadersVisualStyles = False
            .AllowUserToResizeRows = False '不可拉动细线改变行高
            .AllowUserToAddRows = False '不允许输入新行,否则可能有一行空数据

        End With
    End Sub

    Public Sub LoadData()
        Try
            Dim dbName,
                schema As String
            ' If no database is selected, SelectedItem is Nothing, and the resulting exception is
            ' shown by the Catch below.
            dbName = My.Forms.FundsSelector.CmbDB.SelectedItem.ToString
            schema = My.Forms.FundsSelector.SchemaTextBox.Text.Trim

            Dim sqPcon,
                sqTcon,
                attachStr As String
            sqPcon = "data source=" & "DB/" & dbName & ".db"
            sqTcon = sqPcon & ";Password=" & dbName & "YOUR_DB_PASSWORD_SUFFIX"
            ' The attach lets the query name the same file as amain.总表; the schema text is
            ' inserted as typed.
            attachStr = "attach '" & "DB/" & dbName & ".db" & "' as " & schema

            ' The cutoff month comes from FundsSelector's CutoffPicker, not from this form's MonthPicker.
            Dim selDate As Date = My.Forms.FundsSelector.CutoffPicker.Value
            Dim y, m As Integer
            y = selDate.Year
            m = selDate.Month
            ' The cutoff is the last day of the chosen month: for month 2 of a leap year,
            ' DaysInMonth gives 29, so @Date becomes yyyy0229.
            Dim lastDay As New DateTime(y, m, DateTime.DaysInMonth(y, m))

            Dim connection As New SQLite.SQLiteConnection(sqTcon)
            connection.Open()
            Call New SQLite.SQLiteCommand(attachStr, connection).ExecuteNonQuery()
            ' 时间 is text read as MM-dd-yyyy, rebuilt as yyyyMMdd so a string comparison with @Date
            ' works. The first branch signs each 总表 row +1 for 卖 and -1 for any other type. The
            ' second branch adds back 入 rows from amain.总表 at +1. Only groups whose net 数量 is not
            ' 0 are kept. JE is 卖价×数量×折扣数×0.7, so one 卖 row of 2 at 10 with 折扣数 1 gives 14. 结果2 is
            ' GLM+JGE-(JE+0.04×JDY), rounded to 2 places.
            adapter = New SQLite.SQLiteDataAdapter("select *,round(GLM+JGE-(JE+0.04*JDY),2)as " & "'结果2'" & " from (select 帐号ID, 时间, 品名,名称 ,类型 as 项, 进价, 卖价, 折扣数, 合伙人,面值, 经手人, 客户, SUM(数量*(case 类型 when '卖' THEN 1 ELSE -1 END)) 数量, SUM(实价*数量*(case 类型 when '卖' TheN 1 ElSe -1 END)) 实价, ROUND(SUM(卖价*数量*折扣数*0.7*(case 类型 when '卖' THEn 1 eLsE -1 end)),2)JE ,SUM(JGE*数量*(case 类型 when '卖' THEN 1 ELSE -1 end))JGE,SUM(GLM*数量*(case 类型 when '卖' THEN 1 ELSE -1 end))GLM,SUM(JDY*数量*(case 类型 when '卖' THEN 1 ELSE -1 END))JDY from  总表 WHERE  substr(时间,7,4)||substr(时间,1,2)||substr(时间,4,2)<=@Date GROUP BY 品名,项,进价,卖价,折扣数,面值,合伙人 union all select 帐号ID, 时间, 品名,名称 ,类型 as 项 ,进价, 卖价, 折扣数, 合伙人,面值, 经手人, 客户,SUM(数量*(case 类型 when '卖' THEN -1  when '入'THEN 1 else 0 END)), SUM(实价*数量*(case 类型 when '卖' THEN -1  when '入' THEN 1  else 0 END)), ROUND(SUM(卖价*数量*折扣数*0.7*(case 类型 when '卖' THEN -1  when '入' THEN 1  else 0 END)),2)JE ,SUM(JGE*数量*(case 类型 when '卖' THEN -1  when '入' THEN 1  else 0 end))JGE,SUM(GLM*数量*(case 类型 when '卖' THEN -1  when '入' THEN 1  else 0 end))GLM,SUM(JDY*数量*(case 类型 when '卖' THEN -1  when '入' THEN 1  else 0 END))JDY from (select * from amain.总表 where 类型='入' and substr(时间,7,4)||substr(时间,1,2)||substr(时间,4,2)<=@Date) group by 品名, 项,进价, 卖价,折扣数, 面值, 合伙人) as 数 WHERE 数量<>0  ORDER BY 品名,时间 ASC ", connection)
            adapter.SelectCommand.Parameters.AddWithValue("@Date", lastDay.ToString("yyyyMMdd"))
            ' The builder is tied to the adapter, but nothing here calls Update; the grid is made
            ' read-only on load.
            Dim command = New SQLite.SQLiteCommandBuilder(adapter)
            Dim dt As New DataTable
            ' The grid's columns come from this table, so the column names in the SQL are what
            ' FundsHistoryForm_Load refers to.
            adapter.Fill(dt)
            ResultGrid.DataSource = dt
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Sub ExportToExcel()
        Try
            Dim id As Long
            Dim selDate As Date = MonthPicker.Value
            Dim y, m As Integer
            y = selDate.Year
            m = selDate.Month
            Dim lastDay As New DateTime(y, m, DateTime.DaysInMonth(y, m))

            Dim dbName As String
            dbName = My.Forms.FundsSelector.CmbDB.SelectedItem.ToString

            Dim path As String = "DB/" & dbName & "报表/"

            ' The name is the title label, the month as yyyy年M月, then _第 and id.
            Dim FileI As New System.IO.FileInfo(path & "/" & TitleLabel.Text & lastDay.ToString("yyyy年M月") & "_第" & id & ".xlsx")
            If System.IO.Directory.Exists(path) = False Then
                MsgBox("未找到目录：" & path)
                Exit Sub
            End If
            ' An existing file is deleted so the package starts from an empty workbook rather than
            ' opening the old one.
            If FileI.Exists = True Then
                FileI.Delete()
            End If

            Dim package As New OfficeOpenXml.ExcelPackage(FileI)
            package.Workbook.Worksheets.Add("周周汇总数据")
            Dim arr(,) As Object
            arr = AccountFilters.GridToArray(ResultGrid, True)
            ' The range is sized as UBound+1 in both dimensions, so it assumes the array is
            ' zero-based, with as many rows and columns as the array.
            package.Workbook.Worksheets(1).Cells(1, 1, UBound(arr) + 1, UBound(arr, 2) + 1).Value = arr
            ' Column 2 is given a date format and columns 7 to 10 two decimals, across every
            ' written row.
            package.Workbook.Worksheets(1).Cells(1, 2, UBound(arr) + 1, 2).Style.Numberformat.Format = "yyyy-MM-dd" '时间

            package.Workbook.Worksheets(1).Cells(1, 7, UBound(arr) + 1, 10).Style.Numberformat.Format = "0.00"
            ' Autofit runs after the values are written, so widths follow the actual content.
            package.Workbook.Worksheets(1).Cells.AutoFitColumns()
            package.Save()
            MsgBox("Excel已生成到：" & FileI.FullName)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub FundsHistoryForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        SuspendLayout()

        ' Helper sizing runs inside the suspended layout, before the form is maximized.
        FormHelper.ConfigureFormSize(Me)
        WindowState = FormWindowState.Maximized

        ' Grid columns are created from the bound DataTable, so the formatting below needs
        ' LoadData to run first. If it failed, no table is bound and there is nothing to format.
        LoadData()
        ConfigureGrid()
        If ResultGrid.DataSource Is Nothing Then
            ResumeLayout()
            Exit Sub
        End If


        ResultGrid.EditMode = DataGridViewEditMode.EditProgrammatically
        ' This needs a 时间 column in the bound table; a missing column throws here, outside any
        ' Try.
        ResultGrid.Columns("时间").DefaultCellStyle.Format = "yyyy年 M月 d日"
        For Each c As DataGridViewColumn In ResultGrid.Columns
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ResumeLayout()
    End Sub

    Private Sub SearchButton_Click(sender As Object, e As EventArgs) Handles SearchButton.Click
        Try
            Dim selDate As Date = MonthPicker.Value
            Dim y, m As Integer
            y = selDate.Year
            m = selDate.Month
            Dim lastDay As New DateTime(y, m, DateTime.DaysInMonth(y, m))

            ' Only the empty case is checked here; non-numeric text makes Long.Parse throw, and
            ' the Catch shows the message.
            If String.IsNullOrEmpty(IdTextBox.Text) Then
                MsgBox("单号不能为空")
                IdTextBox.Focus()
                Exit Sub
            End If

            Dim id As Long
            id = Long.Parse(IdTextBox.Text)

            ' Connection and attach are built the same way as in LoadData.
            Dim dbName, schema As String
            dbName = My.Forms.FundsSelector.CmbDB.SelectedItem.ToString
            schema = My.Forms.FundsSelector.SchemaTextBox.Text.Trim

            Dim sqPcon, sqTcon, attachStr As String
            sqPcon = "data source=" & "DB/" & dbName & ".db"
            sqTcon = sqPcon & ";Password=" & dbName & "YOUR_DB_PASSWORD_SUFFIX"
            attachStr = "attach '" & "DB/" & dbName & ".db" & "' as " & schema

            Dim connection As New SQLite.SQLiteConnection(sqTcon)
            connection.Open()
            Call New SQLite.SQLiteCommand(attachStr, connection).ExecuteNonQuery()
            Dim searchAdapter As SQLite.SQLiteDataAdapter
            ' 编号 is rearranged the same way as 时间 and compared with the end of MonthPicker's
            ' month, not CutoffPicker's.
            searchAdapter = New SQLite.SQLiteDataAdapter("select * from 主表 WHERE  substr(编号,7,4)||substr(编号,1,2)||substr(编号,4,2)<=@Date and 帐号ID=@ID order by 帐号ID", connection)
            searchAdapter.SelectCommand.Parameters.AddWithValue("@Date", lastDay.ToString("yyyyMMdd"))
            searchAdapter.SelectCommand.Parameters.AddWithValue("@ID", id)
            Dim command = New SQLite.SQLiteCommandBuilder(searchAdapter)
            Dim dt As New DataTable
            searchAdapter.Fill(dt)
            ' Binding a new table replaces the grid's columns with those of 主表.
            ResultGrid.DataSource = dt
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub ExportButton_Click(sender As Object, e As EventArgs) Handles ExportButton.Click

        ExportToExcel()
    End Sub

    Private Sub FundsHistoryForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' adapter stays Nothing when LoadData failed before creating it.
        If adapter IsNot Nothing Then
            adapter.Dispose()
        End If
        My.Forms.MainForm.Show()
    End Sub
End Class
