' Reads the main_data and balance_data tables of a SQLite database and pairs their rows by
' position in one scratch DataTable. It sums an income column and a freight column, rounds each to
' two places and writes the results into fixed cells of SummaryForm.SummaryGridView. Two methods
' total every record and fill rows 47 and 48. The other two keep only records in the calendar
' month of MainForm.PeriodPicker and fill rows 4 to 6. In each pair, one method builds the path
' from MainForm.editions and the other takes it from the caller, and whichever runs last sets the
' shared cells.
Imports System.Data.SQLite

Partial Module AccountFilters
    ''' <summary>
    ''' Totals every record of the database chosen in the hub's editions box. A selection must
    ''' exist, or SelectedItem.ToString throws.
    ''' </summary>
    Public Sub UpdateSelectedItemTotals()
        ' Works in three stages inside nested Using blocks: fill one DataTable from each table,
        ' merge them row by row, then sum and write. The Using blocks close the adapters and the
        ' connection even when a step throws. The grid is written only after both sums succeed.
        Try
            Dim rowcount As Integer
            Dim Datatable3 As DataTable
            Dim DataRow3 As DataRow
            Dim Datatable1 As DataTable
            Dim Datatable2 As DataTable
            Dim strFile As String = MainForm.editions.SelectedItem.ToString
            ' The path is "/data/", then the selected item's text, then ".dll". A selected item
            ' whose text is X gives /data/X.dll, and that file is opened as the SQLite database.
            Dim conn As String = "/data/" & strFile & ".dll"
            ' FailIfMissing=true makes Open throw when the file does not exist, instead of
            ' creating an empty database, so a wrong selection fails rather than totalling zero.
            ' Pooling=true lets repeated calls reuse a pooled connection.
            Dim strsql As String = ("Data Source=" & conn & ";" & "Max Buffer Size=65536;Pooling=true;FailIfMissing=true")
            Dim sql As String
            Dim incomeSum As Double
            Dim incomeTotal As Double
            Dim freightSum As Double
            Dim freightTotal As Double
            Using connect As New SQLiteConnection(strsql)
                connect.Open()
                sql = "SELECT * FROM main_data "
                Using data_access = New SQLiteDataAdapter(sql, connect)
                    Dim data_builder As SQLiteCommandBuilder = New SQLiteCommandBuilder(data_access)
                    Datatable1 = New DataTable
                    ' Both tables are read in full with SELECT *. Every column name read below,
                    ' such as create_date, account_id, 摘要, income and total_freight, must exist in
                    ' its table, or the row indexer throws.
                    data_access.Fill(Datatable1)
                    sql = "SELECT * FROM balance_data "
                    Using data_access2 = New SQLiteDataAdapter(sql, connect)
                        Dim data_builder2 As SQLiteCommandBuilder = New SQLiteCommandBuilder(data_access2)
                        Datatable2 = New DataTable
                        data_access2.Fill(Datatable2)
                        ' Columns added by name alone have type String, so every copied value is
                        ' stored as text and must be parsed back before it is summed.
                        Datatable3 = New DataTable
                        Datatable3.Columns.Add("日期")
                        Datatable3.Columns.Add("账号")
                        Datatable3.Columns.Add("摘要")
                        Datatable3.Columns.Add("收入")
                        Datatable3.Columns.Add("总收入")
                        Datatable3.Columns.Add("支出")
                        Datatable3.Columns.Add("客户")
                        Datatable3.Columns.Add("操作员")
                        Datatable3.Columns.Add("运费")
                        Datatable3.Columns.Add("总运费")
                        ' The loop runs to the longer table's count and pairs rows only by
                        ' position, not by date or account. Example: 3 rows in main_data and 5 in
                        ' balance_data give 5 merged rows, and rows 3 and 4 hold only balance_data
                        ' values, so their main_data columns stay DBNull. When both tables are
                        ' empty the loop does not run and both totals are 0.
                        For rowcount = 0 To Math.Max(Datatable1.Rows.Count, Datatable2.Rows.Count) - 1
                            DataRow3 = Datatable3.NewRow
                            ' Once main_data runs out, this guard skips its fields, which leaves
                            ' DBNull in that half of the row.
                            If rowcount < Datatable1.Rows.Count Then
                                DataRow3("日期") = Datatable1.Rows(rowcount)("create_date")
                                DataRow3("账号") = Datatable1.Rows(rowcount)("account_id")
                                DataRow3("摘要") = Datatable1.Rows(rowcount)("摘要")
                                DataRow3("收入") = Datatable1.Rows(rowcount)("income")
                                ' The summed income total is taken from the income column of
                                ' main_data.
                                DataRow3("总收入") = Datatable1.Rows(rowcount)("income")
                            End If
                            ' Of the two freight values copied here, only total_freight feeds the
                            ' freight sum; 运费 is carried along but never summed.
                            If rowcount < Datatable2.Rows.Count Then
                                DataRow3("支出") = Datatable2.Rows(rowcount)("create_date")
                                DataRow3("客户") = Datatable2.Rows(rowcount)("account_id")
                                DataRow3("操作员") = Datatable2.Rows(rowcount)("操作员")
                                DataRow3("运费") = Datatable2.Rows(rowcount)("freight")
                                DataRow3("总运费") = Datatable2.Rows(rowcount)("total_freight")
                            End If
                            Datatable3.Rows.Add(DataRow3)
                        Next
                        incomeSum = Datatable3.AsEnumerable().Sum(Function(row) If(IsDBNull(row("总收入")), 0, Convert.ToDouble(row("总收入"))))
                        ' Each sum is rounded on its own before the two are added. For example,
                        ' 100.004 and 50.004 become 100.0 and 50.0, giving 150.0, whereas rounding
                        ' their raw total of 150.008 would give 150.01.
                        incomeTotal = Math.Round(incomeSum, 2)
                        freightSum = Datatable3.AsEnumerable().Sum(Function(row) If(IsDBNull(row("总运费")), 0, Convert.ToDouble(row("总运费"))))
                        freightTotal = Math.Round(freightSum, 2)
                        ' Both cells receive the same combined total, and the order of the
                        ' operands makes no difference. The grid must already have at least 49
                        ' rows and 14 columns, or indexing throws. If only row 48 is missing, row
                        ' 47 has already been written when the exception leaves.
                        SummaryForm.SummaryGridView.Rows(47).Cells(12).Value = (incomeTotal + freightTotal)
                        SummaryForm.SummaryGridView.Rows(48).Cells(13).Value = (freightTotal + incomeTotal)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same totals as UpdateSelectedItemTotals, but databasePath is used directly as the Data Source.
    ''' </summary>
    Public Sub UpdateTotalsForConnection(ByVal databasePath As String)
        Try
            ' Uses the same connection settings as UpdateSelectedItemTotals, but the caller's
            ' string becomes the Data Source unchanged, so no selection in editions is needed. A
            ' path to a file that does not exist fails at Open because of FailIfMissing.
            Dim strsql As String = ("Data Source=" & databasePath & ";" & "Max Buffer Size=65536;Pooling=true;FailIfMissing=true")
            Dim sql As String
            Dim incomeSum As Double
            Dim incomeTotal As Double
            Dim freightSum As Double
            Dim freightTotal As Double
            Dim rowcount As Integer
            Dim Datatable3 As DataTable
            Dim DataRow3 As DataRow
            Dim Datatable1 As DataTable
            Dim Datatable2 As DataTable
            Using connect As New SQLiteConnection(strsql)
                connect.Open()
                sql = "SELECT * FROM main_data "
                Using data_access = New SQLiteDataAdapter(sql, connect)
                    Dim data_builder As SQLiteCommandBuilder = New SQLiteCommandBuilder(data_access)
                    Datatable1 = New DataTable
                    data_access.Fill(Datatable1)
                    sql = "SELECT * FROM balance_data "
                    Using data_access2 = New SQLiteDataAdapter(sql, connect)
                        Dim data_builder2 As SQLiteCommandBuilder = New SQLiteCommandBuilder(data_access2)
                        Datatable2 = New DataTable
                        data_access2.Fill(Datatable2)
                        Datatable3 = New DataTable
                        Datatable3.Columns.Add("日期")
                        Datatable3.Columns.Add("账号")
                        Datatable3.Columns.Add("摘要")
                        Datatable3.Columns.Add("收入")
                        Datatable3.Columns.Add("总收入")
                        Datatable3.Columns.Add("支出")
                        Datatable3.Columns.Add("客户")
                        Datatable3.Columns.Add("操作员")
                        Datatable3.Columns.Add("运费")
                        Datatable3.Columns.Add("总运费")
                        ' Uses the same positional merge, DBNull handling and rounding as
                        ' UpdateSelectedItemTotals. Both methods overwrite the same two cells, so
                        ' whichever runs last decides what they show.
                        For rowcount = 0 To Math.Max(Datatable1.Rows.Count, Datatable2.Rows.Count) - 1
                            DataRow3 = Datatable3.NewRow
                            If rowcount < Datatable1.Rows.Count Then
                                DataRow3("日期") = Datatable1.Rows(rowcount)("create_date")
                                DataRow3("账号") = Datatable1.Rows(rowcount)("account_id")
                                DataRow3("摘要") = Datatable1.Rows(rowcount)("摘要")
                                DataRow3("收入") = Datatable1.Rows(rowcount)("income")
                                DataRow3("总收入") = Datatable1.Rows(rowcount)("income")
                            End If
                            If rowcount < Datatable2.Rows.Count Then
                                DataRow3("支出") = Datatable2.Rows(rowcount)("create_date")
                                DataRow3("客户") = Datatable2.Rows(rowcount)("account_id")
                                DataRow3("操作员") = Datatable2.Rows(rowcount)("操作员")
                                DataRow3("运费") = Datatable2.Rows(rowcount)("freight")
                                DataRow3("总运费") = Datatable2.Rows(rowcount)("total_freight")
                            End If
                            Datatable3.Rows.Add(DataRow3)
                        Next
                        incomeSum = Datatable3.AsEnumerable().Sum(Function(row) If(IsDBNull(row("总收入")), 0, Convert.ToDouble(row("总收入"))))
                        incomeTotal = Math.Round(incomeSum, 2)
                        freightSum = Datatable3.AsEnumerable().Sum(Function(row) If(IsDBNull(row("总运费")), 0, Convert.ToDouble(row("总运费"))))
                        freightTotal = Math.Round(freightSum, 2)
                        SummaryForm.SummaryGridView.Rows(47).Cells(12).Value = (incomeTotal + freightTotal)
                        SummaryForm.SummaryGridView.Rows(48).Cells(13).Value = (freightTotal + incomeTotal)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Totals for the calendar month of the hub's PeriodPicker, read from the selected database,
    ''' written into grid rows 4 to 6.
    ''' </summary>
    Sub UpdateCurrentMonthTotals()
        ' Computes the month's first instant and its last second and passes both as inclusive
        ' BETWEEN bounds to each query. It then merges, sums and writes three cells instead of
        ' two.
        Try
            Dim rowcount As Integer
            Dim Datatable3 As DataTable
            Dim DataRow3 As DataRow
            Dim Datatable1 As DataTable
            Dim Datatable2 As DataTable
            Dim strFile As String = MainForm.editions.SelectedItem.ToString
            Dim conn As String = "/data/" & strFile & ".dll"
            Dim strsql As String = ("Data Source=" & conn & ";" & "Max Buffer Size=65536;Pooling=true;FailIfMissing=true")
            ' Only the year and month of PeriodPicker are used, so any day in the month gives the
            ' same range.
            Dim selectedDate = MainForm.PeriodPicker.Value
            Dim year1, month1 As Integer
            year1 = selectedDate.Year
            month1 = selectedDate.Month
            ' For a picker date in a 30-day month, DaysInMonth returns 30, so monthEnd is day 30
            ' at midnight. AddDays(1) moves it to midnight on the 1st of the next month, and
            ' AddSeconds(-1) brings it back to day 30 at 23:59:59.
            Dim monthEnd As Date = New Date(year1, month1, Date.DaysInMonth(year1, month1)).Date
            monthEnd = monthEnd.AddDays(1)
            Dim start_date As Date
            Dim end_date As Date
            end_date = monthEnd.AddSeconds(-1)
            ' start_date takes its year and month from end_date, which are the picker's, and
            ' DateSerial gives day 1 at 00:00:00. In December, end_date falls back into the
            ' picker's year, so no year rollover reaches start_date.
            start_date = DateSerial(end_date.Year, end_date.Month, 1)
            Dim sql As String
            Dim incomeSum As Double
            Dim incomeTotal As Double
            Dim freightSum As Double
            Dim freightTotal As Double
            Using connect As New SQLiteConnection(strsql)
                connect.Open()
                ' BETWEEN includes both ends, so rows stamped exactly at the first midnight or at
                ' 23:59:59 on the last day are counted. Only create_date is filtered; the other
                ' columns read below are copied whatever their values.
                sql = "SELECT * FROM main_data where create_date between @date1 and @date2 "
                Using data_access = New SQLiteDataAdapter(sql, connect)
                    ' Each adapter gets its own copy of the two bound values because parameters
                    ' belong to one command's collection and are not shared with the second query.
                    data_access.SelectCommand.Parameters.AddWithValue("@date1", start_date)
                    data_access.SelectCommand.Parameters.AddWithValue("@date2", end_date)
                    Dim data_builder As SQLiteCommandBuilder = New SQLiteCommandBuilder(data_access)
                    Datatable1 = New DataTable
                    data_access.Fill(Datatable1)
                    sql = "SELECT * FROM balance_data where create_date between @date1 and @date2 "
                    Using data_access2 As SQLiteDataAdapter = New SQLiteDataAdapter(sql, connect)
                        data_access2.SelectCommand.Parameters.AddWithValue("@date1", start_date)
                        data_access2.SelectCommand.Parameters.AddWithValue("@date2", end_date)
                        Dim data_builder2 As SQLiteCommandBuilder = New SQLiteCommandBuilder(data_access2)
                        Datatable2 = New DataTable
                        data_access2.Fill(Datatable2)
                        ' Unlike the whole-table methods, this merge sums the amount column of
                        ' both tables. 收入 holds main_data.amount and 实发运费 holds
                        ' balance_data.amount.
                        Datatable3 = New DataTable
                        Datatable3.Columns.Add("摘要")
                        Datatable3.Columns.Add("付款方式")
                        Datatable3.Columns.Add("交割时间")
                        Datatable3.Columns.Add("收入")
                        Datatable3.Columns.Add("操作员")
                        Datatable3.Columns.Add("收")
                        Datatable3.Columns.Add("发生运费")
                        Datatable3.Columns.Add("实发运费")
                        For rowcount = 0 To Math.Max(Datatable1.Rows.Count, Datatable2.Rows.Count) - 1
                            DataRow3 = Datatable3.NewRow
                            If rowcount < Datatable1.Rows.Count Then
                                DataRow3("摘要") = Datatable1.Rows(rowcount)("摘要")
                                DataRow3("付款方式") = Datatable1.Rows(rowcount)("payment_id")
                                ' main_data is read for a column named creat_time as it stands,
                                ' while the query filters on create_date, so both names must exist
                                ' in that table.
                                DataRow3("交割时间") = Datatable1.Rows(rowcount)("creat_time")
                                DataRow3("收入") = Datatable1.Rows(rowcount)("amount")
                            End If
                            If rowcount < Datatable2.Rows.Count Then
                                DataRow3("操作员") = Datatable2.Rows(rowcount)("操作员")
                                DataRow3("收") = Datatable2.Rows(rowcount)("payment_id")
                                ' occur_freight is copied into 发生运费 but is not summed; only 实发运费
                                ' feeds the freight total.
                                DataRow3("发生运费") = Datatable2.Rows(rowcount)("occur_freight")
                                DataRow3("实发运费") = Datatable2.Rows(rowcount)("amount")
                            End If
                            Datatable3.Rows.Add(DataRow3)
                        Next
                        incomeSum = Datatable3.AsEnumerable().Sum(Function(row) If(IsDBNull(row("收入")), 0, Convert.ToDouble(row("收入"))))
                        incomeTotal = Math.Round(incomeSum, 2)
                        freightSum = Datatable3.AsEnumerable().Sum(Function(row) If(IsDBNull(row("实发运费")), 0, Convert.ToDouble(row("实发运费"))))
                        freightTotal = Math.Round(freightSum, 2)
                        ' Row 4 at column index 12 gets the combined total, while rows 5 and 6 at
                        ' column index 13 get its two parts. The grid therefore needs at least 7
                        ' rows and 14 columns.
                        SummaryForm.SummaryGridView.Rows(4).Cells(12).Value = (incomeTotal + freightTotal)
                        SummaryForm.SummaryGridView.Rows(5).Cells(13).Value = (incomeTotal)
                        SummaryForm.SummaryGridView.Rows(6).Cells(13).Value = (freightTotal)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Rethrows whatever failed, so the caller decides how to report a missing selection,
            ' file or column; nothing is logged or retried here.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Month totals like UpdateCurrentMonthTotals, but read from the database at databasePath.
    ''' </summary>
    Sub UpdateMonthTotalsForItem(ByVal databasePath As String)
        ' Behaves exactly like UpdateCurrentMonthTotals except that the caller supplies the
        ' database path. It does not read editions, but it still takes the month from PeriodPicker
        ' and writes the same three cells.
        Try
            Dim rowcount As Integer
            Dim Datatable3 As DataTable
            Dim DataRow3 As DataRow
            Dim Datatable1 As DataTable
            Dim Datatable2 As DataTable
            Dim strsql As String = ("Data Source=" & databasePath & ";" & "Max Buffer Size=65536;Pooling=true;FailIfMissing=true")
            Dim selectedDate = MainForm.PeriodPicker.Value
            Dim year1, month1 As Integer
            year1 = selectedDate.Year
            month1 = selectedDate.Month
            Dim monthEnd As Date = New Date(year1, month1, Date.DaysInMonth(year1, month1)).Date
            monthEnd = monthEnd.AddDays(1)
            Dim start_date As Date
            Dim end_date As Date
            ' The month bounds are derived exactly as in UpdateCurrentMonthTotals, so any picker
            ' day in a month gives the same first midnight and last 23:59:59.
            end_date = monthEnd.AddSeconds(-1)
            start_date = DateSerial(end_date.Year, end_date.Month, 1)
            Dim sql As String
            Dim incomeSum As Double
            Dim incomeTotal As Double
            Dim freightSum As Double
            Dim freightTotal As Double
            Using connect As New SQLiteConnection(strsql)
                connect.Open()
                sql = "SELECT * FROM main_data where create_date between @date1 and @date2 "
                Using data_access = New SQLiteDataAdapter(sql, connect)
                    data_access.SelectCommand.Parameters.AddWithValue("@date1", start_date)
                    data_access.SelectCommand.Parameters.AddWithValue("@date2", end_date)
                    Dim data_builder As SQLiteCommandBuilder = New SQLiteCommandBuilder(data_access)
                    Datatable1 = New DataTable
                    data_access.Fill(Datatable1)
                    sql = "SELECT * FROM balance_data where create_date between @date1 and @date2 "

                    Using data_access2 As SQLiteDataAdapter = New SQLiteDataAdapter(sql, connect)
                        data_access2.SelectCommand.Parameters.AddWithValue("@date1", start_date)
                        data_access2.SelectCommand.Parameters.AddWithValue("@date2", end_date)
                        Dim data_builder2 As SQLiteCommandBuilder = New SQLiteCommandBuilder(data_access2)
                        Datatable2 = New DataTable
                        data_access2.Fill(Datatable2)
                        Datatable3 = New DataTable
                        Datatable3.Columns.Add("摘要")
                        Datatable3.Columns.Add("付款方式")
                        Datatable3.Columns.Add("交割时间")
                        Datatable3.Columns.Add("收入")
                        Datatable3.Columns.Add("操作员")
                        Datatable3.Columns.Add("收")
                        Datatable3.Columns.Add("发生运费")
                        Datatable3.Columns.Add("实发运费")
                        ' Rows pair by position again, so a month with more balance_data rows than
                        ' main_data rows leaves DBNull in 收入 for the extra rows, and the sum
                        ' counts them as 0.
                        For rowcount = 0 To Math.Max(Datatable1.Rows.Count, Datatable2.Rows.Count) - 1
                            DataRow3 = Datatable3.NewRow
                            If rowcount < Datatable1.Rows.Count Then
                                DataRow3("摘要") = Datatable1.Rows(rowcount)("摘要")
                                DataRow3("付款方式") = Datatable1.Rows(rowcount)("payment_id")
                                DataRow3("交割时间") = Datatable1.Rows(rowcount)("creat_time")
                                DataRow3("收入") = Datatable1.Rows(rowcount)("amount")
                            End If
                            If rowcount < Datatable2.Rows.Count Then
                                DataRow3("操作员") = Datatable2.Rows(rowcount)("操作员")
                                DataRow3("收") = Datatable2.Rows(rowcount)("payment_id")
                                DataRow3("发生运费") = Datatable2.Rows(rowcount)("occur_freight")
                                DataRow3("实发运费") = Datatable2.Rows(rowcount)("amount")
                            End If
                            Datatable3.Rows.Add(DataRow3)
                        Next
                        incomeSum = Datatable3.AsEnumerable().Sum(Function(row) If(IsDBNull(row("收入")), 0, Convert.ToDouble(row("收入"))))
                        incomeTotal = Math.Round(incomeSum, 2)
                        freightSum = Datatable3.AsEnumerable().Sum(Function(row) If(IsDBNull(row("实发运费")), 0, Convert.ToDouble(row("实发运费"))))
                        freightTotal = Math.Round(freightSum, 2)
                        ' These three cells are the same ones UpdateCurrentMonthTotals writes, so
                        ' whichever of the two runs last decides what rows 4 to 6 show.
                        SummaryForm.SummaryGridView.Rows(4).Cells(12).Value = (incomeTotal + freightTotal)
                        SummaryForm.SummaryGridView.Rows(5).Cells(13).Value = (incomeTotal)
                        SummaryForm.SummaryGridView.Rows(6).Cells(13).Value = (freightTotal)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Rethrows to the caller after the Using blocks have closed the adapters and
            ' connection; any cells written before the failure keep their new values.
            Throw ex
        End Try
    End Sub
End Module
