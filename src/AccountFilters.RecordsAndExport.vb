' Reads an account-set SQLite database picked on MainForm and turns its rows into a date check, an
' Excel workbook and two in-memory lists. Every method rebuilds the connection string itself from
' the selected edition and the trimmed password box, so a selection must exist before any call; a
' Nothing SelectedItem fails at the first line. LoadRecords fills the module-level Records list
' and LoadTotals fills Logs. The five Calculate functions only search Records, so LoadRecords must
' run first, and each returns zero when no entry matches.
Imports System.Data.SQLite
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.IO

Partial Module AccountFilters

    ''' <summary>
    ''' Answers whether the database holds any matching row for the given date by running a scalar
    ''' query with the date bound as a formatted text parameter; the result is True only when the
    ''' scalar converts to a number above zero. Errors from opening or querying are not caught here
    ''' and reach the caller.
    ''' </summary>
    Public Function RecordExists(ByVal 查询日期 As Date) As Boolean
        Dim 选择的账套 As String = MainForm.editions.SelectedItem.ToString
        Dim 密码 As String = MainForm.PasswordTextBox.Text.Trim
        ' The folder and file path are built by joining fixed table strings around the selected
        ' edition name, exactly as LoadRecords and LoadTotals do, so all three open the same
        ' database file.
        Dim 账套所在文件夹 As String = StringTable.GetString(1655813161) & 选择的账套 & StringTable.GetString(1655813155)
        Dim 账套路径 As String = 账套所在文件夹 & StringTable.GetString(1655813535) & 选择的账套 & StringTable.GetString(1655813546)
        ' The password is trimmed before being appended, so leading or trailing spaces typed in
        ' the box never reach the connection string.
        Dim 数据库连接字符串 As String = StringTable.GetString(1655813448) & 账套路径 & StringTable.GetString(1655812808) & 密码
        Dim 是否有余额 As Boolean = False
        ' Using closes and disposes the connection on every exit path, including when the query
        ' throws.
        Using 数据库连接 As New SQLiteConnection(数据库连接字符串)
            数据库连接.Open()
            Using 命令 As New SQLiteCommand(StringTable.GetString(1655818573), 数据库连接)
                命令.Parameters.AddWithValue(StringTable.GetString(1655805520), 查询日期.ToString(StringTable.GetString(1655814181)))
                ' If the query yields no row, ExecuteScalar returns Nothing and Convert.ToInt32
                ' gives 0, so the result is False; a zero or negative value is likewise treated as
                ' no record.
                Dim 查询结果行数 As Integer = Convert.ToInt32(命令.ExecuteScalar())
                If 查询结果行数 > 0 Then
                    是否有余额 = True
                End If
            End Using
        End Using
        Return 是否有余额
    End Function
    ''' <summary>
    ''' Builds a month-end workbook: it queries rows up to the month end of PeriodPicker, groups
    ''' them by account code into one worksheet each, saves over any previous file of the same name
    ''' and offers to open it. The whole body sits in one Try, so any failure from the database,
    ''' EPPlus or the file system ends as a message box and is never passed to the caller.
    ''' </summary>
    Public Sub ExportMonthlyReport()
        Try
            Dim 选择的账套 As String = MainForm.editions.SelectedItem.ToString
            Dim 密码 As String = MainForm.PasswordTextBox.Text.Trim
            ' The workbook is written into this folder; the database path on the next line is
            ' assembled on its own from the same prefix and edition name.
            Dim 账套所在文件夹 As String = StringTable.GetString(1655813161) & 选择的账套 & StringTable.GetString(1655813119)
            Dim 账套路径 As String = StringTable.GetString(1655813161) & 选择的账套 & StringTable.GetString(1655808242) & 选择的账套 & StringTable.GetString(1655813546)
            Dim 数据库连接字符串 As String = StringTable.GetString(1655813448) & 账套路径 & StringTable.GetString(1655812808) & 密码

            Dim 查询月份 As Date = MainForm.PeriodPicker.Value
            Dim 年 As Integer = 查询月份.Year
            Dim 月 As Integer = 查询月份.Month
            ' Month end of the picked date: 10 Feb 2024 gives DaysInMonth(2024, 2) = 29, so 29 Feb
            ' 2024; the same day in 2023 gives 28 Feb 2023.
            Dim 月末 As New Date(年, 月, DateTime.DaysInMonth(年, 月))

            ' The full month-end date becomes the query parameter, while the month-style string is
            ' shown on each sheet and, joined with a fixed suffix, forms part of the output file
            ' name, so each month maps to one file.
            Dim 标准日期 As String = 月末.ToString(StringTable.GetString(1655814181))
            Dim 标准月 As String = 月末.ToString(StringTable.GetString(1655815492))
            Dim 标准日 As String = 标准月 & StringTable.GetString(1655781064)

            ' An existing file is deleted first because ExcelPackage opened on an existing
            ' FileInfo loads its sheets, and adding a sheet with an already used name would throw.
            ' The deletion happens even when the no-data check below exits without saving.
            Dim FILENAME As New FileInfo(账套所在文件夹 & StringTable.GetString(1655812888) & 标准日 & StringTable.GetString(1655812880))
            If FILENAME.Exists Then
                FILENAME.Delete()
            End If
            Dim 年初到查询月份的值 As New DataTable
            Using 数据库连接 As New SQLiteConnection(数据库连接字符串)
                数据库连接.Open()
                Dim data_Adapter As New SQLiteDataAdapter(StringTable.GetString(1655781081), 数据库连接)
                data_Adapter.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655820793), 标准日期)
                Dim 生成命令 As New SQLiteCommandBuilder(data_Adapter)
                ' Fill runs while the connection is open; the DataTable keeps its rows after the
                ' Using block closes the connection.
                data_Adapter.Fill(年初到查询月份的值)
            End Using
            '新建一个excel
            Dim EPP_As_Excel_File As New ExcelPackage(FILENAME)
            '检查是否有数据
            If 年初到查询月份的值.Rows.Count = 0 Then
                ' With no rows the package is disposed without Save, so no workbook is written and
                ' the user only sees the message.
                MsgBox(StringTable.GetString(1655781272))
                EPP_As_Excel_File.Dispose()
                Exit Sub
            End If
            '建一个列表，用于保存科目代码
            Dim 所有科目代码 As New List(Of String)
            ' Codes are collected in the order they first appear in the query result, which fixes
            ' the order of the worksheets; each Contains check scans the list built so far.
            For Each 表格的行 As DataRow In 年初到查询月份的值.Rows
                Dim 科目代码 As String = 表格的行(StringTable.GetString(1655805835)).ToString
                If Not 所有科目代码.Contains(科目代码) Then
                    所有科目代码.Add(科目代码)
                End If
            Next
            For Each 科目代码 As String In 所有科目代码
                ' Each code becomes a worksheet name, so codes must be unique, which the list
                ' above guarantees. Rows 1 to 4 form the fixed header: title, report details,
                ' column captions and a line with formulas in columns 7 and 8.
                Dim 科目余额表 As ExcelWorksheet = EPP_As_Excel_File.Workbook.Worksheets.Add(科目代码)
                '写表头
                科目余额表.Cells(1, 1).Value = 选择的账套
                '字号设置
                科目余额表.Cells(1, 1).Style.Font.Size = 12
                '-合并单元格
                科目余额表.Cells(1, 1, 1, 8).Merge = True
                '-对齐
                科目余额表.Cells(1, 1, 1, 8).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                '-粗体
                科目余额表.Cells(1, 1, 1, 8).Style.Font.Bold = True
                科目余额表.Cells(2, 1).Value = StringTable.GetString(1655781297)
                科目余额表.Cells(2, 2).Value = 标准月
                科目余额表.Cells(2, 3).Value = StringTable.GetString(1655781312)
                '-对齐
                科目余额表.Cells(2, 3).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                科目余额表.Cells(2, 4).Value = StringTable.GetString(1655805539)
                '-对齐
                科目余额表.Cells(2, 4).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                科目余额表.Cells(2, 5).Value = StringTable.GetString(1655808857)
                '-对齐
                科目余额表.Cells(2, 5).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                '-制表人
                科目余额表.Cells(2, 6).Value = MainForm.txtYourName.Text
                '-对齐
                科目余额表.Cells(2, 6).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                科目余额表.Cells(2, 7).Value = StringTable.GetString(1655781331)
                '-对齐
                科目余额表.Cells(2, 7).Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                '-科目代码值
                科目余额表.Cells(2, 8).Value = 科目代码
                科目余额表.Cells(3, 1).Value = StringTable.GetString(1655812444)
                科目余额表.Cells(3, 2).Value = StringTable.GetString(1655815524)
                '-对齐
                科目余额表.Cells(3, 2).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                科目余额表.Cells(3, 3).Value = StringTable.GetString(1655812414)
                '-对齐
                科目余额表.Cells(3, 3).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                科目余额表.Cells(3, 4).Value = StringTable.GetString(1655812431)
                '-对齐
                科目余额表.Cells(3, 4).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                科目余额表.Cells(3, 5).Value = StringTable.GetString(1655809819)
                '-对齐
                科目余额表.Cells(3, 5).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                科目余额表.Cells(3, 6).Value = StringTable.GetString(1655809828)
                '-对齐
                科目余额表.Cells(3, 6).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                科目余额表.Cells(3, 7).Value = StringTable.GetString(1655815545)
                '-对齐
                科目余额表.Cells(3, 7).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                科目余额表.Cells(3, 8).Value = StringTable.GetString(1655814788)
                '-对齐
                科目余额表.Cells(3, 8).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                科目余额表.Cells(4, 1).Value = StringTable.GetString(1655781370)
                科目余额表.Cells(4, 1).Style.Font.Bold = True
                科目余额表.Cells(4, 1).Style.Font.Size = 10
                科目余额表.Cells(4, 7).Formula = StringTable.GetString(1655781129)
                科目余额表.Cells(4, 7).Style.Numberformat.Format = StringTable.GetString(1655812956)
                科目余额表.Cells(4, 7).Style.Font.Bold = True
                科目余额表.Cells(4, 7).Style.Font.Size = 10
                科目余额表.Cells(4, 8).Formula = StringTable.GetString(1655781160)
                科目余额表.Cells(4, 8).Style.Numberformat.Format = StringTable.GetString(1655812956)
                科目余额表.Cells(4, 8).Style.Font.Bold = True
                科目余额表.Cells(4, 8).Style.Font.Size = 10
                科目余额表.Cells(2, 1, 3, 8).Style.Font.Bold = True
                科目余额表.Cells(2, 1, 3, 8).Style.Font.Size = 11
                '-边框线
                Using 标题区域 As ExcelRange = 科目余额表.Cells(StringTable.GetString(1655781195))

                    标题区域.Style.Border.Top.Style = ExcelBorderStyle.Thin
                    标题区域.Style.Border.Bottom.Style = ExcelBorderStyle.Thin
                    标题区域.Style.Border.Left.Style = ExcelBorderStyle.Thin
                    标题区域.Style.Border.Right.Style = ExcelBorderStyle.Thin
                End Using

                '设置打印选项-表头表尾选择 - 需先设置表头行，否则报错
                科目余额表.PrinterSettings.RepeatRows = 科目余额表.Cells(StringTable.GetString(1655781215))
                '设置打印时页面方向为横向A4
                科目余额表.PrinterSettings.Orientation = eOrientation.Landscape
                科目余额表.PrinterSettings.HorizontalCentered = True
                科目余额表.PrinterSettings.LeftMargin = 0.669291338582677D
                科目余额表.PrinterSettings.RightMargin = 0.669291338582677D
                科目余额表.PrinterSettings.PaperSize = ePaperSize.A4
                '设置打印时自动缩放比例：将所有列打印在一页
                科目余额表.PrinterSettings.FitToPage = True
                科目余额表.PrinterSettings.FitToWidth = 1
                'fit  =  0:在垂直方向上打印多高都可
                科目余额表.PrinterSettings.FitToHeight = 0
                科目余额表.Column(1).Width = 11
                科目余额表.Column(2).Width = 17
                科目余额表.Column(3).Width = 17
                科目余额表.Column(4).Width = 27
                科目余额表.Column(5).Width = 14
                科目余额表.Column(6).Width = 14
                科目余额表.Column(7).Width = 17
                科目余额表.Column(8).Width = 17
                ' Data begins on row 5, directly under the four header rows, and the counter
                ' advances only when a row is written, so one code's rows stay contiguous.
                Dim 行 As Integer = 5 '起始索引
                Dim 表格数据的起始行 As Integer = 行
                ' The whole result table is rescanned for every code, so k codes over n rows cost
                ' k × n checks; for example, 3 codes and 100 rows mean 300 comparisons.
                For Each 表格的行 As DataRow In 年初到查询月份的值.Rows
                    ' Rows are matched with the same column and ToString conversion used to
                    ' collect the codes, which keeps each code's rows on its own sheet; changing
                    ' only one side would leave sheets empty.
                    If 表格的行(StringTable.GetString(1655805835)).ToString = 科目代码 Then '按科目代码分组
                        科目余额表.Cells(行, 1).Value = 表格的行(StringTable.GetString(1655812444))
                        科目余额表.Cells(行, 2).Value = 表格的行(StringTable.GetString(1655815524))
                        科目余额表.Cells(行, 3).Value = 表格的行(StringTable.GetString(1655812414))
                        科目余额表.Cells(行, 4).Value = 表格的行(StringTable.GetString(1655812431))
                        科目余额表.Cells(行, 5).Value = 表格的行(StringTable.GetString(1655809819))
                        科目余额表.Cells(行, 5).Style.Numberformat.Format = StringTable.GetString(1655812956)
                        科目余额表.Cells(行, 6).Value = 表格的行(StringTable.GetString(1655809828))
                        科目余额表.Cells(行, 6).Style.Numberformat.Format = StringTable.GetString(1655812956)
                        科目余额表.Cells(行, 7).Value = 表格的行(StringTable.GetString(1655815545))
                        科目余额表.Cells(行, 7).Style.Numberformat.Format = StringTable.GetString(1655812956)
                        科目余额表.Cells(行, 8).Value = 表格的行(StringTable.GetString(1655814788))
                        科目余额表.Cells(行, 8).Style.Numberformat.Format = StringTable.GetString(1655812956)
                        行 += 1
                    End If
                Next
                '计算表格数据的结束行（最后一行索引号或起始行+表格行数-1）
                Dim 表格数据的结束行 As Integer = 行 - 1
                '边框设置，范围精准到数据区
                If 表格数据的结束行 >= 表格数据的起始行 Then
                    ' The range covers only written rows: 3 matching rows span rows 5 to 7. If
                    ' none matched, the end row is 4 and the guard skips styling, so no reversed
                    ' range is ever built.
                    Using 表格数据 As ExcelRange = 科目余额表.Cells(表格数据的起始行, 1, 表格数据的结束行, 8)
                        '-边框线
                        表格数据.Style.Border.Top.Style = ExcelBorderStyle.Thin
                        表格数据.Style.Border.Bottom.Style = ExcelBorderStyle.Thin
                        表格数据.Style.Border.Left.Style = ExcelBorderStyle.Thin
                        表格数据.Style.Border.Right.Style = ExcelBorderStyle.Thin
                        表格数据.Style.Border.BorderAround(ExcelBorderStyle.Medium)
                        表格数据.Style.Font.Size = 9
                    End Using
                End If
            Next
            ' Each code adds exactly one sheet to a package opened on a deleted file, so this
            ' branch runs only when the package already held a sheet before the loop; it then
            ' removes the sheet at index 1.
            If EPP_As_Excel_File.Workbook.Worksheets.Count > 所有科目代码.Count Then
                EPP_As_Excel_File.Workbook.Worksheets.Delete(1)
            End If
            ' Save writes the file named above, and the package is disposed here on the success
            ' path before the prompt shows the full path.
            EPP_As_Excel_File.Save()
            EPP_As_Excel_File.Dispose()
            ' On Yes, Process.Start is given the saved file's path so the system opens the
            ' workbook; No leaves it on disk.
            If MsgBox(StringTable.GetString(1655781201) & FILENAME.FullName & StringTable.GetString(1655781236), vbYesNo, StringTable.GetString(1655780525)) = vbYes Then
                Process.Start(FILENAME.FullName)
            End If
        Catch ex As Exception
            ' Only the exception message is shown; the exception type and stack are dropped.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the module-level Records list with one JournalEntry per row of a two-parameter
    ''' query bounded by an earlier year end and the month end of PeriodPicker. The list is
    ''' reassigned only after Fill succeeds, so a failing query leaves the previous list in place,
    ''' but a cast failure inside the loop leaves a partly filled new list. Exceptions are not
    ''' caught here.
    ''' </summary>
    Friend Sub LoadRecords()
        Dim 选择的账套 As String = MainForm.editions.SelectedItem.ToString
        Dim 密码 As String = MainForm.PasswordTextBox.Text.Trim
        Dim 账套所在文件夹 As String = StringTable.GetString(1655813161) & 选择的账套 & StringTable.GetString(1655813155)
        Dim 账套路径 As String = 账套所在文件夹 & StringTable.GetString(1655813535) & 选择的账套 & StringTable.GetString(1655813546)
        Dim 数据库连接字符串 As String = StringTable.GetString(1655813448) & 账套路径 & StringTable.GetString(1655812808) & 密码
        Dim 所选日期 As Date = MainForm.PeriodPicker.Value
        Dim 查询年 As Integer = 所选日期.Year
        Dim 查询月 As Integer = 所选日期.Month
        Dim 查询月末 As New Date(查询年, 查询月, DateTime.DaysInMonth(查询年, 查询月))
        ' The year here is two before the picked one: picking May 2024 gives 31 Dec 2022, while
        ' the month end is 31 May 2024.
        Dim 查询的上一自然年末 As New Date(查询年 - 2, 12, 31)
        ' Both dates use the same table format string as RecordExists and the export, so every
        ' date parameter shares one text form.
        Dim 上一自然年末 As String = 查询的上一自然年末.ToString(StringTable.GetString(1655814181))
        Dim 查询的月末 As String = 查询月末.ToString(StringTable.GetString(1655814181))
        Using 数据库连接 As New SQLiteConnection(数据库连接字符串)
            数据库连接.Open()
            '创建适配器
            Dim data_Adapter As New SQLiteDataAdapter(StringTable.GetString(1655780518), 数据库连接)
            data_Adapter.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655816691), 上一自然年末)
            data_Adapter.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655820793), 查询的月末)
            Dim 生成命令 As New SQLiteCommandBuilder(data_Adapter)
            Dim 表格 As New DataTable
            data_Adapter.Fill(表格)
            Records = New List(Of JournalEntry)
            For Each 表格的行 As DataRow In 表格.Rows '遍历集合
                Dim 科目余额表_ As New JournalEntry
                ' Each column is read only when it is not null, so a null leaves that member as
                ' constructed rather than throwing. Field(Of T) casts the stored value, so a
                ' column holding another type, such as an integer for a Double member, throws
                ' InvalidCastException.
                If Not 表格的行.IsNull(StringTable.GetString(1655812414)) Then
                    科目余额表_.AccountCode = 表格的行.Field(Of String)(StringTable.GetString(1655812414))
                End If
                ' Field(Of Date) needs the column to arrive as a DateTime value; a text value
                ' would throw here.
                If Not 表格的行.IsNull(StringTable.GetString(1655780373)) Then
                    科目余额表_.PostedDate = 表格的行.Field(Of Date)(StringTable.GetString(1655780373))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655812453)) Then
                    科目余额表_.OpeningDebit = 表格的行.Field(Of Double)(StringTable.GetString(1655812453))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655812464)) Then
                    科目余额表_.OpeningCredit = 表格的行.Field(Of Double)(StringTable.GetString(1655812464))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655814253)) Then
                    科目余额表_.YtdOpeningDebit = 表格的行.Field(Of Double)(StringTable.GetString(1655814253))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655814264)) Then
                    科目余额表_.YtdOpeningCredit = 表格的行.Field(Of Double)(StringTable.GetString(1655814264))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655814535)) Then
                    科目余额表_.CumulativeDebit = 表格的行.Field(Of Double)(StringTable.GetString(1655814535))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655814544)) Then
                    科目余额表_.CumulativeCredit = 表格的行.Field(Of Double)(StringTable.GetString(1655814544))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655814589)) Then
                    科目余额表_.MonthDebit = 表格的行.Field(Of Double)(StringTable.GetString(1655814589))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655814600)) Then
                    科目余额表_.MonthCredit = 表格的行.Field(Of Double)(StringTable.GetString(1655814600))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655814615)) Then
                    科目余额表_.YtdDebit = 表格的行.Field(Of Double)(StringTable.GetString(1655814615))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655814654)) Then
                    科目余额表_.YtdCredit = 表格的行.Field(Of Double)(StringTable.GetString(1655814654))
                End If
                ' Every row is added, even one whose columns are all null, so the list count
                ' equals the query's row count.
                Records.Add(科目余额表_)
            Next
        End Using           '释放连接
    End Sub
    ''' <summary>
    ''' Replaces the module-level Logs list with one LedgerEntry per row from two queries on the
    ''' same connection. The first is bound to the same two dates as LoadRecords, and the second
    ''' takes no parameters. They are merged into one table before mapping, so the first query's
    ''' rows come first.
    ''' </summary>
    Friend Sub LoadTotals()
        Dim 选择的账套 As String = MainForm.editions.SelectedItem.ToString
        Dim 密码 As String = MainForm.PasswordTextBox.Text.Trim
        Dim 账套所在文件夹 As String = StringTable.GetString(1655813161) & 选择的账套 & StringTable.GetString(1655813155)
        Dim 账套路径 As String = 账套所在文件夹 & StringTable.GetString(1655813535) & 选择的账套 & StringTable.GetString(1655813546)
        Dim 数据库连接字符串 As String = StringTable.GetString(1655813448) & 账套路径 & StringTable.GetString(1655812808) & 密码
        Dim 所选日期 As Date = MainForm.PeriodPicker.Value
        Dim 查询年 As Integer = 所选日期.Year
        Dim 查询月 As Integer = 所选日期.Month
        Dim 查询月末 As New Date(查询年, 查询月, DateTime.DaysInMonth(查询年, 查询月))
        ' Same two-years-back year end as LoadRecords: any date in 2024 gives 31 Dec 2022.
        Dim 查询的上一自然年末 As New Date(查询年 - 2, 12, 31)
        Dim 上一自然年末 As String = 查询的上一自然年末.ToString(StringTable.GetString(1655814181))
        Dim 查询的月末 As String = 查询月末.ToString(StringTable.GetString(1655814181))
        Using 数据库连接 As New SQLiteConnection(数据库连接字符串)
            数据库连接.Open()
            '创建适配器
            Dim data_Adapter As New SQLiteDataAdapter(StringTable.GetString(1655780398), 数据库连接)
            data_Adapter.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655816691), 上一自然年末)
            data_Adapter.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655820793), 查询的月末)
            Dim 生成命令 As New SQLiteCommandBuilder(data_Adapter)
            Dim 表格 As New DataTable
            data_Adapter.Fill(表格)
            '创建第二个适配器并合并数据
            Dim data_Adapter2 As New SQLiteDataAdapter(StringTable.GetString(1655780861), 数据库连接)
            Dim 生成命令2 As New SQLiteCommandBuilder(data_Adapter2)
            Dim 表格2 As New DataTable
            ' Neither filled table has a primary key, so Merge appends this table's rows after the
            ' first's. Columns only this table has are added, with nulls in the first table's
            ' rows, which the IsNull checks below tolerate.
            data_Adapter2.Fill(表格2)
            表格.Merge(表格2)
            ' Reassigned only after both fills succeed, so a failed query keeps the previous Logs
            ' list.
            Logs = New List(Of LedgerEntry)
            For Each 表格的行 As DataRow In 表格.Rows '遍历集合
                Dim 现金银行流水_ As New LedgerEntry
                ' Same null-guard pattern as LoadRecords: null columns are skipped, and a column
                ' of the wrong type throws from Field(Of T).
                If Not 表格的行.IsNull(StringTable.GetString(1655805854)) Then
                    现金银行流水_.Label = 表格的行.Field(Of String)(StringTable.GetString(1655805854))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655815511)) Then
                    现金银行流水_.[Date] = 表格的行.Field(Of Date)(StringTable.GetString(1655815511))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655780716)) Then
                    现金银行流水_.Debit = 表格的行.Field(Of Double)(StringTable.GetString(1655780716))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655780733)) Then
                    现金银行流水_.Credit = 表格的行.Field(Of Double)(StringTable.GetString(1655780733))
                End If
                If Not 表格的行.IsNull(StringTable.GetString(1655780722)) Then
                    现金银行流水_.Balance = 表格的行.Field(Of Double)(StringTable.GetString(1655780722))
                End If
                Logs.Add(现金银行流水_)
            Next
        End Using           '释放连接
    End Sub
    ''' <summary>
    ''' Returns the cumulative debit minus credit of the first Records entry that
    ''' EntryDateFilter.Matches accepts for the given code and the picked month end. With no match
    ''' both sides stay 0, so the result is 0. Records must already be loaded, because
    ''' FirstOrDefault throws on a Nothing source.
    ''' </summary>
    Public Function CalculateMonthlyDelta(ByVal 末级科目 As String) As Double
        Dim 查询对象 As New EntryDateFilter
        查询对象.Name = 末级科目
        Dim 年 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月 As Integer = MainForm.PeriodPicker.Value.Month
        查询对象.Date = New Date(年, 月, DateTime.DaysInMonth(年, 月))
        Dim 期初余额_借 As Double = 0
        Dim 期初余额_贷 As Double = 0
        ' FirstOrDefault stops at the first match in Records order, which is the query's row
        ' order, so later matching entries are ignored.
        Dim 满足条件的第一个项目 As JournalEntry = Records.FirstOrDefault(New Func(Of JournalEntry, Boolean)(AddressOf 查询对象.Matches))
        Dim 有结果 As Boolean = 满足条件的第一个项目 IsNot Nothing
        If 有结果 Then
            期初余额_借 = 满足条件的第一个项目.CumulativeDebit
            期初余额_贷 = 满足条件的第一个项目.CumulativeCredit
        End If
        ' For example, CumulativeDebit 500 and CumulativeCredit 200 give 300; an entry with more
        ' credit than debit gives a negative number.
        Dim 资产类期初余额 As Double = 期初余额_借 - 期初余额_贷
        Return 资产类期初余额
    End Function
    ''' <summary>
    ''' Mirror of CalculateMonthlyDelta for the same month end, matching through
    ''' CodeAndDateFilter.MatchesCodeAndDate, but the sign is credit minus debit.
    ''' </summary>
    Public Function CalculateMonthlyReverseDelta(ByVal 末级科目 As String) As Double
        Dim 查询对象 As New CodeAndDateFilter
        查询对象._code = 末级科目
        Dim 年 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月 As Integer = MainForm.PeriodPicker.Value.Month
        查询对象._date = New Date(年, 月, DateTime.DaysInMonth(年, 月))
        Dim 期初余额_借 As Double = 0
        Dim 期初余额_贷 As Double = 0
        Dim 有结果 As Boolean
        Dim 满足条件的第一个项目 As JournalEntry = Records.FirstOrDefault(New Func(Of JournalEntry, Boolean)(AddressOf 查询对象.MatchesCodeAndDate))
        有结果 = 满足条件的第一个项目 IsNot Nothing
        If 有结果 Then
            期初余额_借 = 满足条件的第一个项目.CumulativeDebit
            期初余额_贷 = 满足条件的第一个项目.CumulativeCredit
        End If
        ' Debit 200 and credit 500 give 300 here, where the debit-minus-credit functions would
        ' give -300.
        Dim 负债类期初余额 As Double = 期初余额_贷 - 期初余额_借
        Return 负债类期初余额
    End Function
    ''' <summary>
    ''' Same debit-minus-credit lookup through RecordDateFilter.Matches, for the month end one year
    ''' before the picked month.
    ''' </summary>
    Public Function CalculateYearlyDelta(ByVal 末级科目 As String) As Double
        Dim 查询对象 As New RecordDateFilter
        查询对象.Name = 末级科目
        ' The month end is computed after shifting the year, so leap years come out right:
        ' February 2025 gives 29 Feb 2024, and February 2024 gives 28 Feb 2023.
        Dim 年 As Integer = MainForm.PeriodPicker.Value.Year - 1
        Dim 月 As Integer = MainForm.PeriodPicker.Value.Month
        查询对象.Date = New Date(年, 月, DateTime.DaysInMonth(年, 月))
        Dim 期初余额_借 As Double = 0
        Dim 期初余额_贷 As Double = 0
        Dim 满足条件的第一个项目 As JournalEntry = Records.FirstOrDefault(New Func(Of JournalEntry, Boolean)(AddressOf 查询对象.Matches))
        Dim 有结果 As Boolean = 满足条件的第一个项目 IsNot Nothing
        If 有结果 Then
            期初余额_借 = 满足条件的第一个项目.CumulativeDebit
            期初余额_贷 = 满足条件的第一个项目.CumulativeCredit
        End If
        Dim 所有者权益类期初余额 As Double = 期初余额_借 - 期初余额_贷
        Return 所有者权益类期初余额
    End Function
    ''' <summary>
    ''' Debit-minus-credit lookup through OtherDateFilter.Matches for 31 December of the year before
    ''' the picked one, so any date in 2024 gives 31 Dec 2023; the result is 0 when nothing matches.
    ''' </summary>
    Public Function CalculatePriorYearDelta(ByVal 末级科目 As String) As Double
        Dim 查询对象 As New OtherDateFilter
        查询对象.Name = 末级科目
        Dim 期初余额_借 As Double
        Dim 期初余额_贷 As Double
        Dim 年 As Integer = MainForm.PeriodPicker.Value.Year - 1
        查询对象.Date = New Date(年, 12, 31)
        期初余额_借 = 0
        期初余额_贷 = 0
        ' Same first-match rule as the monthly lookups: only the first accepted entry in Records
        ' order counts.
        Dim 满足条件的第一个项目 As JournalEntry = Records.FirstOrDefault(New Func(Of JournalEntry, Boolean)(AddressOf 查询对象.Matches))
        Dim 有结果 As Boolean = 满足条件的第一个项目 IsNot Nothing
        If 有结果 Then
            期初余额_借 = 满足条件的第一个项目.CumulativeDebit
            期初余额_贷 = 满足条件的第一个项目.CumulativeCredit
        End If
        Dim 上年末余额 As Double = 期初余额_借 - 期初余额_贷
        Return 上年末余额
    End Function
    ''' <summary>
    ''' Credit-minus-debit counterpart of CalculatePriorYearDelta, matching through
    ''' CodeAndDateRecordFilter.MatchesCodeAndDate on the same prior 31 December date.
    ''' </summary>
    Public Function CalculatePriorYearReverseDelta(ByVal 末级科目 As String) As Double
        Dim 查询对象 As New CodeAndDateRecordFilter
        查询对象._code = 末级科目
        Dim 期初余额_借 As Double
        Dim 期初余额_贷 As Double
        Dim 年 As Integer = MainForm.PeriodPicker.Value.Year - 1
        查询对象._date = New Date(年, 12, 31)
        期初余额_借 = 0
        期初余额_贷 = 0
        Dim 满足条件的第一个项目 As JournalEntry = Records.FirstOrDefault(New Func(Of JournalEntry, Boolean)(AddressOf 查询对象.MatchesCodeAndDate))
        Dim 有结果 As Boolean = 满足条件的第一个项目 IsNot Nothing
        If 有结果 Then
            期初余额_借 = 满足条件的第一个项目.CumulativeDebit
            期初余额_贷 = 满足条件的第一个项目.CumulativeCredit
        End If
        ' Credit 800 and debit 300 on the matched entry give 500; with no match the result is 0.
        Dim 收入类结转利润余额 As Double = 期初余额_贷 - 期初余额_借
        Return 收入类结转利润余额
    End Function
End Module
