' Fills fixed cells of SummaryForm.SummaryGridView with totals, rounded to two decimals, read from
' a SQLite database. FillDetailedSummary reads rows of 租金分配表 in two 租金状态 values and writes four
' cells of column 12. FillMonthlyTotalsFor and FillMonthlyTotals sum two columns of 基础资料 into two
' cells. FillMonthlyTotalsFor takes the database path as an argument, while FillMonthlyTotals
' builds the path from the item selected in MainForm.editions. Every method needs an item selected
' in editions, reads MainForm.PeriodPicker, and passes any failure on to its caller.
Imports System.Data.SQLite

Module AccountFilters

    Sub FillDetailedSummary(ByVal databasePath As String)

        Try
            ' Throws when nothing is selected in editions, so the method stops before opening the
            ' database.
            MainForm.editions.SelectedItem.ToString()
            Dim connstr As String = "Data Source=" & databasePath & ";Version=3;"

            Dim seldate As Date = MainForm.PeriodPicker.Value
            Dim stryear As Integer = seldate.Year
            Dim strmonth As Integer = seldate.Month

            Dim dtmstart As Date
            Dim dtmend As Date

            Dim factorval As Double
            Dim factorval2 As Double
            ' Midnight at the start of the last day of the selected month, found by asking
            ' DaysInMonth for that month's length.
            Dim smalldaysum As Date = New Date(stryear, strmonth, DateTime.DaysInMonth(stryear, strmonth))

            Dim strfromdate As Date
            '本月末
            dtmend = (smalldaysum.Date.AddDays(1)).AddSeconds(-1)
            '本月初
            dtmstart = DateSerial(dtmend.Year, dtmend.Month, 1)
            ' One second earlier than dtmend, so day 30 at 23:59:58 in the same example.
            strfromdate = (smalldaysum.Date.AddDays(1)).AddSeconds(-2)

            Dim myweifenpeisum As Double
            Dim mypeifenpeisum As Double

            Using conn As SQLiteConnection = New SQLiteConnection(connstr)

                conn.Open() '打开数据库连接

                ' Loads every row whose 租金状态 is 未分配. The table's own rows are the output, and
                ' their columns are used below.
                Dim sqlstr As String = "select * from 租金分配表 where   租金状态 = '" & "未分配" & "'"
                Using da As SQLiteDataAdapter = New SQLiteDataAdapter(sqlstr, conn)
                    da.SelectCommand.Parameters.AddWithValue("@mydate1", dtmstart)
                    da.SelectCommand.Parameters.AddWithValue("@mydate2", dtmend)
                    Dim sqlcbWEIfen As New SQLiteCommandBuilder(da)

                    Dim ds As New DataTable()
                    da.Fill(ds)

                    ' The rows from this query must have columns named with the JC suffix, or the
                    ' lookups below throw and the exception reaches the caller.
                    Dim sqlstr2 As String = "select * from 租金分配表 where   租金状态 = '" & "已解除" & "'"
                    Using daReleased As SQLiteDataAdapter = New SQLiteDataAdapter(sqlstr2, conn)
                        daReleased.SelectCommand.Parameters.AddWithValue("@mydate1", dtmstart)
                        daReleased.SelectCommand.Parameters.AddWithValue("@mydate2", strfromdate)
                        Dim sqlcb2 As New SQLiteCommandBuilder(daReleased)

                        Dim dtReleased As New DataTable()
                        daReleased.Fill(dtReleased)

                        Dim outputDt As DataTable = New DataTable

                        ' Columns are added without a type, so they hold strings. The Sum calls
                        ' below convert them back to Double.
                        outputDt.Columns.Add("租金分配情况")
                        outputDt.Columns.Add("已分配")
                        outputDt.Columns.Add("未分配")
                        outputDt.Columns.Add("租金分配情况JC")
                        outputDt.Columns.Add("已分配JC")
                        outputDt.Columns.Add("未分配JC")
                        ' Pairs the two result sets by index, and the longer set decides the row
                        ' count. With three 未分配 rows and one 已解除 row, three rows are built, and
                        ' rows 1 and 2 keep DBNull in the JC columns.
                        For int1 = 0 To Math.Max(ds.Rows.Count, dtReleased.Rows.Count) - 1
                            Dim dtNewRow As DataRow = outputDt.NewRow
                            If int1 < ds.Rows.Count Then
                                dtNewRow("租金分配情况") = ds.Rows(int1)("租金分配情况")
                                dtNewRow("已分配") = ds.Rows(int1)("已分配")
                                dtNewRow("未分配") = ds.Rows(int1)("未分配")
                            End If
                            If int1 < dtReleased.Rows.Count Then
                                dtNewRow("租金分配情况JC") = dtReleased.Rows(int1)("租金分配情况JC")
                                dtNewRow("已分配JC") = dtReleased.Rows(int1)("已分配JC")
                                dtNewRow("未分配JC") = dtReleased.Rows(int1)("未分配JC")
                            End If
                            outputDt.Rows.Add(dtNewRow)
                        Next

                        ' Empty cells count as 0. Values 12.5 and 3.256 sum to 15.756, which
                        ' rounds to 15.76.
                        myweifenpeisum = outputDt.AsEnumerable().Sum(Function(row) If(IsDBNull(row("未分配")), 0, Convert.ToDouble(row("未分配"))))
                        factorval = Math.Round(myweifenpeisum, 2)

                        mypeifenpeisum = outputDt.AsEnumerable().Sum(Function(row) If(IsDBNull(row("未分配JC")), 0, Convert.ToDouble(row("未分配JC"))))
                        factorval2 = Math.Round(mypeifenpeisum, 2)

                        ' Rows 41 to 44 must exist in the grid, or indexing throws. The two sums
                        ' go in negated in rows 41 and 42 and unchanged in rows 43 and 44.
                        SummaryForm.SummaryGridView.Rows(41).Cells(12).Value = -factorval

                        SummaryForm.SummaryGridView.Rows(42).Cells(12).Value = -factorval2

                        SummaryForm.SummaryGridView.Rows(43).Cells(12).Value = factorval

                        SummaryForm.SummaryGridView.Rows(44).Cells(12).Value = factorval2
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Rethrows, so callers must handle both database errors and errors from a missing
            ' selection.
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Sums 费用结余 and 保证金结余 over every row of 基础资料 in the given database and writes the two totals
    ''' to the summary grid. The second total is stored negated.
    ''' </summary>
    Sub FillMonthlyTotalsFor(ByVal databasePath As String)

        Try
            ' Throws when editions has no selection, even though the database path comes from the
            ' argument.
            MainForm.editions.SelectedItem.ToString()
            Dim connstr As String = "Data Source=" & databasePath & ";Version=3;"

            Dim seldate As Date = MainForm.PeriodPicker.Value
            Dim stryear As Integer = seldate.Year
            Dim strmonth As Integer = seldate.Month

            Dim factorval As Double
            Dim factorval2 As Double
            ' Last day of the selected month. The string built from it below uses the format
            ' year-month-day followed by 24-hour time.
            Dim smalldaysum As Date = New Date(stryear, strmonth, DateTime.DaysInMonth(stryear, strmonth))

            Dim strfromdate As String
            '本月末
            strfromdate = (smalldaysum.Date.AddDays(1)).AddSeconds(-1).ToString("yyyy-MM-dd HH:mm:ss")

            Dim mypeifenpeisum As Double

            Using conn As SQLiteConnection = New SQLiteConnection(connstr)

                conn.Open() '打开数据库连接

                Using da As SQLiteDataAdapter = New SQLiteDataAdapter("select * from 基础资料", conn)
                    da.SelectCommand.Parameters.AddWithValue("@mydate2", strfromdate)
                    Dim sqlcb2 As New SQLiteCommandBuilder(da)

                    Dim dtBaseData As New DataTable()
                    da.Fill(dtBaseData)

                    ' An empty 费用结余 cell counts as 0. The total is placed unchanged in row 46,
                    ' column 13.
                    mypeifenpeisum = dtBaseData.AsEnumerable().Sum(Function(row) If(IsDBNull(row("费用结余")), 0, Convert.ToDouble(row("费用结余"))))
                    factorval = Math.Round(mypeifenpeisum, 2)

                    mypeifenpeisum = dtBaseData.AsEnumerable().Sum(Function(row) If(IsDBNull(row("保证金结余")), 0, Convert.ToDouble(row("保证金结余"))))
                    factorval2 = Math.Round(mypeifenpeisum, 2)

                    SummaryForm.SummaryGridView.Rows(46).Cells(13).Value = factorval

                    ' The deposit total is negated and goes to a different row and column (45, 12)
                    ' than the expense total.
                    SummaryForm.SummaryGridView.Rows(45).Cells(12).Value = -factorval2
                End Using
            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Works like FillMonthlyTotalsFor, but finds the database from the selected edition instead of
    ''' taking a path.
    ''' </summary>
    Sub FillMonthlyTotals()

        Try
            ' The selected item's text names both the folder and the database file.
            Dim bianhao As String = MainForm.editions.SelectedItem.ToString()
            Dim folder As String = "Data/" & bianhao & "/"
            ' The path is relative to the working directory. For example, item A01 gives
            ' Data/A01/账套A01.db.
            Dim dbpath As String = folder & "账套" & bianhao & ".db"
            Dim connstr As String = "Data Source=" & dbpath & ";Version=3;"

            Dim seldate As Date = MainForm.PeriodPicker.Value
            Dim stryear As Integer = seldate.Year
            Dim strmonth As Integer = seldate.Month

            Dim factorval As Double
            Dim factorval2 As Double
            Dim smalldaysum As Date = New Date(stryear, strmonth, DateTime.DaysInMonth(stryear, strmonth))

            Dim strfromdate As String
            '本月末
            strfromdate = (smalldaysum.Date.AddDays(1)).AddSeconds(-1).ToString("yyyy-MM-dd HH:mm:ss")

            Dim mypeifenpeisum As Double

            Using conn As SQLiteConnection = New SQLiteConnection(connstr)

                conn.Open() '打开数据库连接

                Dim sqlstr As String = "select * from 基础资料"
                Using da As SQLiteDataAdapter = New SQLiteDataAdapter(sqlstr, conn)

                    da.SelectCommand.Parameters.AddWithValue("@mydate2", strfromdate)
                    Dim sqlcb2 As New SQLiteCommandBuilder(da)

                    Dim dtBaseData As New DataTable()
                    da.Fill(dtBaseData)

                    ' An empty cell counts as 0, and each total is rounded to two decimals before
                    ' it is written.
                    mypeifenpeisum = dtBaseData.AsEnumerable().Sum(Function(row) If(IsDBNull(row("费用结余")), 0, Convert.ToDouble(row("费用结余"))))
                    factorval = Math.Round(mypeifenpeisum, 2)

                    mypeifenpeisum = dtBaseData.AsEnumerable().Sum(Function(row) If(IsDBNull(row("保证金结余")), 0, Convert.ToDouble(row("保证金结余"))))
                    factorval2 = Math.Round(mypeifenpeisum, 2)

                    ' Uses the same target cells as FillMonthlyTotalsFor, so calling either method
                    ' overwrites what the other wrote.
                    SummaryForm.SummaryGridView.Rows(46).Cells(13).Value = factorval

                    SummaryForm.SummaryGridView.Rows(45).Cells(12).Value = -factorval2
                End Using
            End Using

        Catch ex As Exception
            ' Rethrows to the caller, as the other methods do.
            Throw ex
        End Try

    End Sub

End Module
