' Reads one calendar month of records from a SQLite database and writes rounded column totals into
' fixed cells of the summary form's grid. Each routine gets the month from the main form's period
' picker and runs two parameterized queries that share the same start and end parameter names. It
' lays the two results side by side in one DataTable by row index, then sums selected columns,
' counting empty cells as zero. FillMonthlyReport fills rows 26 to 40 and FillMonthlyAdjustments
' fills rows 41 to 44, so neither overwrites the other and they can run in either order.
Imports System.Data.SQLite
Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Partial Module AccountFilters

    ''' <summary>
    ''' The ym argument is placed between two table strings to build the connection string, so it
    ''' alone decides which database is opened here.
    ''' </summary>
    Public Sub FillMonthlyReport(ByVal ym As String)
        Try
            Dim year As String = My.Forms.MainForm.editions.SelectedItem.ToString()
            Dim dbpath As String = StringTable.GetString(1655813448) + ym + StringTable.GetString(1655828088)
            Dim date1 As Date = My.Forms.MainForm.PeriodPicker.Value
            Dim year1 As Integer = date1.Year
            Dim month1 As Integer = date1.Month
            ' This turns the picker value into the month's last day at midnight, and the next step
            ' moves it to the first day of the following month. For a picker value in a 30-day
            ' month, day 30 at 00:00 becomes day 1 of the next month at 00:00.
            Dim reportMonthDate As DateTime = New DateTime(year1, month1, DateTime.DaysInMonth(year1, month1)).Date
            reportMonthDate = reportMonthDate.AddDays(1)
            Dim monthfirstday As Date
            ' One second before the next month starts is the last day at 23:59:59, so records
            ' stamped late on the final day still fall inside the range.
            Dim monthlastday As DateTime = reportMonthDate.AddSeconds(-1)
            ' The first day is taken from monthlastday rather than the picker, so both bounds
            ' always come from the same month, starting at 00:00 on day 1.
            monthfirstday = DateSerial(monthlastday.Year, monthlastday.Month, 1)
            ' Both adapters share this one open connection, and the Using block closes it even
            ' when a query or a grid write throws.
            Using conn As SQLiteConnection = New SQLiteConnection(dbpath)
                conn.Open()
                Dim sql As String
                sql = StringTable.GetString(1655823865)
                Using adapter1 As SQLiteDataAdapter = New SQLiteDataAdapter(sql, conn)
                    ' The two parameter names are bound the same way for both queries, so each
                    ' query's SQL text must refer to exactly these names for the month range to
                    ' apply.
                    adapter1.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), monthfirstday)
                    adapter1.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), monthlastday)
                    Dim cmd1 As SQLiteCommandBuilder = New SQLiteCommandBuilder(adapter1)
                    Dim dt As DataTable = New DataTable()
                    ' Fill leaves the already open connection open, which is why the second
                    ' adapter can run on it next.
                    adapter1.Fill(dt)
                    sql = StringTable.GetString(1655823299)
                    Using adapter11 As SQLiteDataAdapter = New SQLiteDataAdapter(sql, conn)
                        adapter11.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), monthfirstday)
                        adapter11.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), monthlastday)
                        Dim cmd11 As SQLiteCommandBuilder = New SQLiteCommandBuilder(adapter11)
                        Dim dt11 As DataTable = New DataTable()
                        adapter11.Fill(dt11)
                        ' Columns added by name alone are String columns, so every copied value is
                        ' stored as text and has to be parsed back before it can be summed.
                        Dim dtf As DataTable = New DataTable()
                        dtf.Columns.Add(StringTable.GetString(1655827725))
                        dtf.Columns.Add(StringTable.GetString(1655822728))
                        dtf.Columns.Add(StringTable.GetString(1655829380))
                        dtf.Columns.Add(StringTable.GetString(1655822765))
                        dtf.Columns.Add(StringTable.GetString(1655829417))
                        dtf.Columns.Add(StringTable.GetString(1655822774))
                        dtf.Columns.Add(StringTable.GetString(1655829426))
                        dtf.Columns.Add(StringTable.GetString(1655822811))
                        dtf.Columns.Add(StringTable.GetString(1655829463))
                        dtf.Columns.Add(StringTable.GetString(1655822844))
                        dtf.Columns.Add(StringTable.GetString(1655829496))
                        dtf.Columns.Add(StringTable.GetString(1655822593))
                        dtf.Columns.Add(StringTable.GetString(1655829277))
                        dtf.Columns.Add(StringTable.GetString(1655822644))
                        dtf.Columns.Add(StringTable.GetString(1655829296))
                        dtf.Columns.Add(StringTable.GetString(1655827801))
                        dtf.Columns.Add(StringTable.GetString(1655822679))
                        dtf.Columns.Add(StringTable.GetString(1655829331))
                        dtf.Columns.Add(StringTable.GetString(1655822712))
                        dtf.Columns.Add(StringTable.GetString(1655829364))
                        dtf.Columns.Add(StringTable.GetString(1655817885))
                        dtf.Columns.Add(StringTable.GetString(1655828633))
                        dtf.Columns.Add(StringTable.GetString(1655817890))
                        dtf.Columns.Add(StringTable.GetString(1655828670))
                        dtf.Columns.Add(StringTable.GetString(1655817927))
                        dtf.Columns.Add(StringTable.GetString(1655828675))
                        dtf.Columns.Add(StringTable.GetString(1655817976))
                        dtf.Columns.Add(StringTable.GetString(1655828724))
                        ' Rows are paired by position, not by any key, and the longer result sets
                        ' the row count. With 3 rows from the first query and 5 from the second,
                        ' dtf gets 5 rows, and rows 3 and 4 hold DBNull in the first query's
                        ' columns.
                        For i = 0 To Math.Max(dt.Rows.Count, dt11.Rows.Count) - 1
                            Dim dr As DataRow
                            dr = dtf.NewRow()
                            ' Without this guard, indexing past the shorter table would throw once
                            ' the other table has more rows.
                            If i < dt.Rows.Count Then
                                dr.Item(StringTable.GetString(1655827725)) = dt.Rows(i).Item(StringTable.GetString(1655827725))
                                dr.Item(StringTable.GetString(1655822728)) = dt.Rows(i).Item(StringTable.GetString(1655822728))
                                dr.Item(StringTable.GetString(1655829380)) = dt.Rows(i).Item(StringTable.GetString(1655829380))
                                dr.Item(StringTable.GetString(1655822765)) = dt.Rows(i).Item(StringTable.GetString(1655822765))
                                dr.Item(StringTable.GetString(1655829417)) = dt.Rows(i).Item(StringTable.GetString(1655829417))
                                dr.Item(StringTable.GetString(1655822774)) = dt.Rows(i).Item(StringTable.GetString(1655822774))
                                dr.Item(StringTable.GetString(1655829426)) = dt.Rows(i).Item(StringTable.GetString(1655829426))
                                dr.Item(StringTable.GetString(1655822811)) = dt.Rows(i).Item(StringTable.GetString(1655822811))
                                dr.Item(StringTable.GetString(1655829463)) = dt.Rows(i).Item(StringTable.GetString(1655829463))
                                dr.Item(StringTable.GetString(1655822844)) = dt.Rows(i).Item(StringTable.GetString(1655822844))
                                dr.Item(StringTable.GetString(1655829496)) = dt.Rows(i).Item(StringTable.GetString(1655829496))
                                dr.Item(StringTable.GetString(1655822593)) = dt.Rows(i).Item(StringTable.GetString(1655822593))
                                dr.Item(StringTable.GetString(1655829277)) = dt.Rows(i).Item(StringTable.GetString(1655829277))
                                dr.Item(StringTable.GetString(1655822644)) = dt.Rows(i).Item(StringTable.GetString(1655822644))
                                dr.Item(StringTable.GetString(1655829296)) = dt.Rows(i).Item(StringTable.GetString(1655829296))
                            End If
                            ' The second query's columns fill the right-hand half of the same
                            ' merged row, independently of the first query's row count.
                            If i < dt11.Rows.Count Then
                                dr.Item(StringTable.GetString(1655827801)) = dt11.Rows(i).Item(StringTable.GetString(1655827801))
                                dr.Item(StringTable.GetString(1655822679)) = dt11.Rows(i).Item(StringTable.GetString(1655822679))
                                dr.Item(StringTable.GetString(1655829331)) = dt11.Rows(i).Item(StringTable.GetString(1655829331))
                                dr.Item(StringTable.GetString(1655822712)) = dt11.Rows(i).Item(StringTable.GetString(1655822712))
                                dr.Item(StringTable.GetString(1655829364)) = dt11.Rows(i).Item(StringTable.GetString(1655829364))
                                dr.Item(StringTable.GetString(1655817885)) = dt11.Rows(i).Item(StringTable.GetString(1655817885))
                                dr.Item(StringTable.GetString(1655828633)) = dt11.Rows(i).Item(StringTable.GetString(1655828633))
                                dr.Item(StringTable.GetString(1655817890)) = dt11.Rows(i).Item(StringTable.GetString(1655817890))
                                dr.Item(StringTable.GetString(1655828670)) = dt11.Rows(i).Item(StringTable.GetString(1655828670))
                                dr.Item(StringTable.GetString(1655817927)) = dt11.Rows(i).Item(StringTable.GetString(1655817927))
                                dr.Item(StringTable.GetString(1655828675)) = dt11.Rows(i).Item(StringTable.GetString(1655828675))

                                dr.Item(StringTable.GetString(1655817976)) = dt11.Rows(i).Item(StringTable.GetString(1655817976))
                                dr.Item(StringTable.GetString(1655828724)) = dt11.Rows(i).Item(StringTable.GetString(1655828724))
                            End If
                            ' A row is added even when only one side has data, so the other side's
                            ' cells stay DBNull.
                            dtf.Rows.Add(dr)
                        Next
                        Dim s11 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829380))), 0D, Convert.ToDouble(row(StringTable.GetString(1655829380))))), 2)
                        Dim s12 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829417))), 0D, Convert.ToDouble(row(StringTable.GetString(1655829417))))), 2)
                        Dim s13 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829426))), 0D, Convert.ToDouble(row(StringTable.GetString(1655829426))))), 2)
                        Dim s14 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829463))), 0D, Convert.ToDouble(row(StringTable.GetString(1655829463))))), 2)
                        Dim s15 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829496))), 0D, Convert.ToDouble(row(StringTable.GetString(1655829496))))), 2)
                        Dim s16 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829277))), 0D, Convert.ToDouble(row(StringTable.GetString(1655829277))))), 2)
                        Dim s17 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829296))), 0D, Convert.ToDouble(row(StringTable.GetString(1655829296))))), 2)
                        Dim s18 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829331))), 0D, Convert.ToDouble(row(StringTable.GetString(1655829331))))), 2)
                        Dim s19 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829364))), 0D, Convert.ToDouble(row(StringTable.GetString(1655829364))))), 2)

                        ' The second query follows the same alternating pattern, so its columns
                        ' three through thirteen feed s18, s19 and s110 to s113.
                        Dim s110 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655828633))), 0D, Convert.ToDouble(row(StringTable.GetString(1655828633))))), 2)
                        Dim s111 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655828670))), 0D, Convert.ToDouble(row(StringTable.GetString(1655828670))))), 2)
                        Dim s112 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655828675))), 0D, Convert.ToDouble(row(StringTable.GetString(1655828675))))), 2)
                        Dim s113 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655828724))), 0D, Convert.ToDouble(row(StringTable.GetString(1655828724))))), 2)

                        ' The grid must have at least 41 rows and 14 cells per row, or these
                        ' writes throw. Any writes made before the failing one stay in the grid.
                        My.Forms.SummaryForm.SummaryGridView.Rows(26).Cells(12).Value = s11
                        My.Forms.SummaryForm.SummaryGridView.Rows(27).Cells(12).Value = s12
                        ' This total adds the seven first-query sums after each was rounded, so it
                        ' matches the sum of the individual cells shown in rows 26 to 32.
                        My.Forms.SummaryForm.SummaryGridView.Rows(39).Cells(13).Value = s11 + s12 + s13 + s14 + s15 + s16 + s17
                        ' This total adds the six second-query sums in the same way, covering rows
                        ' 33 to 38. It goes into cell 13, one column to the right of the single
                        ' values.
                        My.Forms.SummaryForm.SummaryGridView.Rows(40).Cells(13).Value = s18 + s19 + s110 + s111 + s112 + s113
                        My.Forms.SummaryForm.SummaryGridView.Rows(28).Cells(12).Value = s13
                        My.Forms.SummaryForm.SummaryGridView.Rows(29).Cells(12).Value = s14
                        My.Forms.SummaryForm.SummaryGridView.Rows(30).Cells(12).Value = s15
                        My.Forms.SummaryForm.SummaryGridView.Rows(31).Cells(12).Value = s16
                        My.Forms.SummaryForm.SummaryGridView.Rows(32).Cells(12).Value = s17
                        My.Forms.SummaryForm.SummaryGridView.Rows(33).Cells(12).Value = s18
                        My.Forms.SummaryForm.SummaryGridView.Rows(34).Cells(12).Value = s19
                        My.Forms.SummaryForm.SummaryGridView.Rows(35).Cells(12).Value = s110
                        My.Forms.SummaryForm.SummaryGridView.Rows(36).Cells(12).Value = s111
                        My.Forms.SummaryForm.SummaryGridView.Rows(37).Cells(12).Value = s112
                        My.Forms.SummaryForm.SummaryGridView.Rows(38).Cells(12).Value = s113
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Every failure reaches the caller. Because all grid writes come after both queries, a
            ' failed connection or query leaves the grid unchanged.
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Uses the same month range and merge pattern as FillMonthlyReport, but on a database chosen
    ''' by the selected edition, with one summed column per query. The results go to grid rows 41 to
    ''' 44.
    ''' </summary>
    Public Sub FillMonthlyAdjustments()
        Try
            Dim year As String = My.Forms.MainForm.editions.SelectedItem.ToString()
            ' Here the connection string is built by placing the selected edition text twice among
            ' table strings. If nothing is selected in editions, SelectedItem is Nothing and
            ' ToString throws before any query runs.
            Dim dbpath1 As String = StringTable.GetString(1655813161) + (year) + StringTable.GetString(1655813155)
            dbpath1 = dbpath1 + StringTable.GetString(1655813535) + (year) + StringTable.GetString(1655807776)
            Dim dbpath2 As String = StringTable.GetString(1655813448) + dbpath1 + StringTable.GetString(1655828088)
            Dim date1 As Date = My.Forms.MainForm.PeriodPicker.Value
            Dim year1 As Integer = date1.Year
            Dim month1 As Integer = date1.Month
            ' The DateTime constructor already gives midnight on the month's last day. The
            ' following steps move it to the next month's first day and then back one second.
            Dim reportMonthDate As DateTime = New DateTime(year1, month1, DateTime.DaysInMonth(year1, month1))
            Dim monthfirstday As Date
            Dim monthlastday As DateTime = reportMonthDate.Date
            monthlastday = monthlastday.AddDays(1)
            Dim monthlastday1 As DateTime = monthlastday.AddSeconds(-1)
            ' This bounds the second query at the same 23:59:59 as the first.
            Dim monthlastday2 As DateTime = monthlastday.AddSeconds(-1)
            ' The first day is again taken from the 23:59:59 bound, so both ends of the range stay
            ' in the picker's month.
            monthfirstday = DateSerial(monthlastday1.Year, monthlastday1.Month, 1)
            Using conn As SQLiteConnection = New SQLiteConnection(dbpath2)
                conn.Open()
                Dim sql As String
                sql = StringTable.GetString(1655817755)
                Using adapter1 As SQLiteDataAdapter = New SQLiteDataAdapter(sql, conn)
                    adapter1.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), monthfirstday)
                    adapter1.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), monthlastday1)
                    Dim cmd1 As SQLiteCommandBuilder = New SQLiteCommandBuilder(adapter1)
                    Dim dt As DataTable = New DataTable()
                    adapter1.Fill(dt)
                    sql = StringTable.GetString(1655818026)
                    Using adapter11 As SQLiteDataAdapter = New SQLiteDataAdapter(sql, conn)
                        adapter11.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), monthfirstday)
                        ' The second query's upper bound is 23:59:59 too.
                        adapter11.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), monthlastday2)
                        Dim cmd11 As SQLiteCommandBuilder = New SQLiteCommandBuilder(adapter11)
                        Dim dt11 As DataTable = New DataTable()
                        adapter11.Fill(dt11)
                        ' As in FillMonthlyReport, these are untyped String columns: three for the
                        ' first query's values and three for the second query's values.
                        Dim dtf As DataTable = New DataTable()
                        dtf.Columns.Add(StringTable.GetString(1655827725))
                        dtf.Columns.Add(StringTable.GetString(1655817269))
                        dtf.Columns.Add(StringTable.GetString(1655828503))
                        dtf.Columns.Add(StringTable.GetString(1655827801))
                        dtf.Columns.Add(StringTable.GetString(1655817304))
                        dtf.Columns.Add(StringTable.GetString(1655828538))
                        ' Rows are paired by index. If one query returns more rows than the other,
                        ' the extra rows have DBNull on the shorter side, and those cells count as
                        ' zero in the sums below.
                        For i = 0 To Math.Max(dt.Rows.Count, dt11.Rows.Count) - 1
                            Dim dr As DataRow
                            dr = dtf.NewRow()
                            If i < dt.Rows.Count Then
                                dr.Item(StringTable.GetString(1655827725)) = dt.Rows(i).Item(StringTable.GetString(1655827725))
                                dr.Item(StringTable.GetString(1655817269)) = dt.Rows(i).Item(StringTable.GetString(1655817269))
                                dr.Item(StringTable.GetString(1655828503)) = dt.Rows(i).Item(StringTable.GetString(1655828503))
                            End If
                            If i < dt11.Rows.Count Then
                                dr.Item(StringTable.GetString(1655827801)) = dt11.Rows(i).Item(StringTable.GetString(1655827801))
                                dr.Item(StringTable.GetString(1655817304)) = dt11.Rows(i).Item(StringTable.GetString(1655817304))
                                dr.Item(StringTable.GetString(1655828538)) = dt11.Rows(i).Item(StringTable.GetString(1655828538))
                            End If
                            dtf.Rows.Add(dr)
                        Next
                        ' Only the third column of each side is summed, with DBNull counted as
                        ' zero and the result rounded to two decimals.
                        Dim s118 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655828503))), 0D, Convert.ToDouble(row(StringTable.GetString(1655828503))))), 2)
                        Dim s119 As Double = Math.Round(dtf.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655828538))), 0D, Convert.ToDouble(row(StringTable.GetString(1655828538))))), 2)
                        ' Each total is written twice, once negated and once as is. If s118 comes
                        ' to 12.5, row 41 shows -12.5 and row 43 shows 12.5, so the signed pair
                        ' cancels when rows 41 to 44 are added together.
                        My.Forms.SummaryForm.SummaryGridView.Rows(41).Cells(12).Value = -s118
                        My.Forms.SummaryForm.SummaryGridView.Rows(42).Cells(12).Value = -s119
                        My.Forms.SummaryForm.SummaryGridView.Rows(43).Cells(12).Value = s118
                        My.Forms.SummaryForm.SummaryGridView.Rows(44).Cells(12).Value = s119
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Module
