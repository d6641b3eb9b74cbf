' Builds a monthly summary for the account chosen on MainForm. It opens a SQLite database whose
' connection string is put together from StringTable pieces around that account name. It then runs
' two stored query texts over the same range, from the first instant to the last second of the
' month picked in PeriodPicker. The two results are merged into one wide DataTable: the first list
' fills fifteen columns and the second fills thirteen, and rows are paired only by position, never
' by a key. Seven columns from the first list and six from the second are summed and rounded, then
' written into fixed cells of SummaryForm's grid along with one grand total per list. An account
' must be selected before the call, and the grid needs at least 41 rows and 14 columns.
Imports System.Data.SQLite

Partial Module AccountFilters

    ''' <summary>
    ''' Reads the month's two line lists for the chosen account set and places them side by side by
    ''' row index. It then writes thirteen column totals and two grand totals into SummaryGridView.
    ''' </summary>
    Public Sub BuildMonthlySummary()

        Try
            ' where_str first holds a fragment for the connection string and is later reused for
            ' each query text, so its meaning changes partway through the method.
            Dim where_str, table_str, accountItem As String
            Dim years, months As Integer
            Dim sbs As DateTime, eds As DateTime
            ' ysz1 to ysz7 are totals from the first query's columns, and ysz8 to ysz13 are totals
            ' from the second query's columns.
            Dim ysz1, ysz2, ysz3, ysz4, ysz5, ysz6, ysz7, ysz8, ysz9, ysz10, ysz11, ysz12, ysz13 As Double

            Dim dbpath As String
            ' If nothing is selected, SelectedItem is Nothing and ToString throws, so the method
            ' stops before it touches the database or the grid.
            accountItem = My.Forms.MainForm.editions.SelectedItem.ToString()
            ' The account name is placed into the text twice, once inside table_str and again
            ' between the next two pieces, so the database opened depends on the selected account.
            table_str = StringTable.GetString(1655813161) & accountItem & StringTable.GetString(1655813155)
            where_str = table_str & StringTable.GetString(1655813535) & accountItem & StringTable.GetString(1655807776)
            dbpath = StringTable.GetString(1655813448) & where_str & StringTable.GetString(1655828088)

            Dim selectedMonth As DateTime = My.Forms.MainForm.PeriodPicker.Value
            years = selectedMonth.Year
            months = selectedMonth.Month

            ' For a 30-day month this gives midnight on day 30. Adding one day reaches midnight on
            ' day 1 of the next month, and taking away one second leaves eds at 23:59:59 on day
            ' 30. In December, DateTime rolls over into January of the next year.
            sbs = New DateTime(years, months, DateTime.DaysInMonth(years, months)).Date
            sbs = sbs.AddDays(1)
            eds = sbs.AddSeconds(-1)

            ' sbs is reset to midnight on day 1 of the same month as eds, so the two parameters
            ' cover the whole selected month, both ends included.
            sbs = DateSerial(eds.Year, eds.Month, 1)
            ' The connection and both adapters stay open until the grid has been written, and they
            ' are disposed even if a step throws.
            Using DB As New System.Data.SQLite.SQLiteConnection(dbpath)
                DB.Open()
                where_str = StringTable.GetString(1655823865)
                Using dbcommand1 As New SQLiteDataAdapter(where_str, DB)
                    ' Both queries use the same two parameter names with the same values, so the
                    ' two lists always cover the same period.
                    dbcommand1.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), sbs)
                    dbcommand1.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), eds)
                    Dim scmd As New SQLiteCommandBuilder(dbcommand1)
                    Dim datalist1 As New DataTable()
                    ' Fill creates the table's columns from the query result. Every name looked up
                    ' later must match a returned column, or the row indexing in the loop throws
                    ' ArgumentException.
                    dbcommand1.Fill(datalist1)

                    where_str = StringTable.GetString(1655823299)
                    Using dbcommand2 As New SQLiteDataAdapter(where_str, DB)
                        dbcommand2.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), sbs)
                        dbcommand2.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), eds)
                        Dim scmd2 As New SQLiteCommandBuilder(dbcommand2)
                        Dim datalist2 As New DataTable()
                        dbcommand2.Fill(datalist2)

                        Dim datalist As New DataTable()
                        datalist.Columns.Add(StringTable.GetString(1655827725))
                        datalist.Columns.Add(StringTable.GetString(1655822728))
                        datalist.Columns.Add(StringTable.GetString(1655829380))
                        datalist.Columns.Add(StringTable.GetString(1655822765))
                        datalist.Columns.Add(StringTable.GetString(1655829417))

                        datalist.Columns.Add(StringTable.GetString(1655822774))
                        datalist.Columns.Add(StringTable.GetString(1655829426))
                        datalist.Columns.Add(StringTable.GetString(1655822811))
                        datalist.Columns.Add(StringTable.GetString(1655829463))
                        datalist.Columns.Add(StringTable.GetString(1655822844))
                        datalist.Columns.Add(StringTable.GetString(1655829496))
                        datalist.Columns.Add(StringTable.GetString(1655822593))
                        datalist.Columns.Add(StringTable.GetString(1655829277))
                        datalist.Columns.Add(StringTable.GetString(1655822644))
                        datalist.Columns.Add(StringTable.GetString(1655829296))

                        datalist.Columns.Add(StringTable.GetString(1655827801))
                        datalist.Columns.Add(StringTable.GetString(1655822679))
                        datalist.Columns.Add(StringTable.GetString(1655829331))

                        datalist.Columns.Add(StringTable.GetString(1655822712))
                        datalist.Columns.Add(StringTable.GetString(1655829364))

                        datalist.Columns.Add(StringTable.GetString(1655817885))
                        datalist.Columns.Add(StringTable.GetString(1655828633))

                        datalist.Columns.Add(StringTable.GetString(1655817890))
                        datalist.Columns.Add(StringTable.GetString(1655828670))

                        datalist.Columns.Add(StringTable.GetString(1655817927))
                        datalist.Columns.Add(StringTable.GetString(1655828675))

                        datalist.Columns.Add(StringTable.GetString(1655817976))
                        datalist.Columns.Add(StringTable.GetString(1655828724))

                        ' The loop runs to the longer list's count. If both lists are empty, the
                        ' range 0 to -1 adds no rows and every total comes out as 0.
                        For loops As Integer = 0 To Math.Max(datalist1.Rows.Count, datalist2.Rows.Count) - 1
                            Dim dr As DataRow
                            dr = datalist.NewRow()
                            ' When the first list is shorter, its fifteen columns are left as
                            ' DBNull in the extra rows, which the sums below count as zero.
                            If loops < datalist1.Rows.Count Then
                                ' Each value is copied under the same column name it has in the
                                ' source row, so the source and target schemas must share these
                                ' names.
                                dr(StringTable.GetString(1655827725)) = datalist1.Rows(loops)(StringTable.GetString(1655827725))
                                dr(StringTable.GetString(1655822728)) = datalist1.Rows(loops)(StringTable.GetString(1655822728))
                                dr(StringTable.GetString(1655829380)) = datalist1.Rows(loops)(StringTable.GetString(1655829380))
                                dr(StringTable.GetString(1655822765)) = datalist1.Rows(loops)(StringTable.GetString(1655822765))
                                dr(StringTable.GetString(1655829417)) = datalist1.Rows(loops)(StringTable.GetString(1655829417))

                                dr(StringTable.GetString(1655822774)) = datalist1.Rows(loops)(StringTable.GetString(1655822774))
                                dr(StringTable.GetString(1655829426)) = datalist1.Rows(loops)(StringTable.GetString(1655829426))
                                dr(StringTable.GetString(1655822811)) = datalist1.Rows(loops)(StringTable.GetString(1655822811))
                                dr(StringTable.GetString(1655829463)) = datalist1.Rows(loops)(StringTable.GetString(1655829463))
                                dr(StringTable.GetString(1655822844)) = datalist1.Rows(loops)(StringTable.GetString(1655822844))
                                dr(StringTable.GetString(1655829496)) = datalist1.Rows(loops)(StringTable.GetString(1655829496))
                                dr(StringTable.GetString(1655822593)) = datalist1.Rows(loops)(StringTable.GetString(1655822593))
                                dr(StringTable.GetString(1655829277)) = datalist1.Rows(loops)(StringTable.GetString(1655829277))
                                dr(StringTable.GetString(1655822644)) = datalist1.Rows(loops)(StringTable.GetString(1655822644))
                                dr(StringTable.GetString(1655829296)) = datalist1.Rows(loops)(StringTable.GetString(1655829296))
                            End If
                            ' The same guard applies to the second list. For example, with 4 rows
                            ' in the first list and 6 in the second, rows 4 and 5 carry only the
                            ' thirteen second-list columns.
                            If loops < datalist2.Rows.Count Then
                                dr(StringTable.GetString(1655827801)) = datalist2.Rows(loops)(StringTable.GetString(1655827801))
                                dr(StringTable.GetString(1655822679)) = datalist2.Rows(loops)(StringTable.GetString(1655822679))
                                dr(StringTable.GetString(1655829331)) = datalist2.Rows(loops)(StringTable.GetString(1655829331))

                                dr(StringTable.GetString(1655822712)) = datalist2.Rows(loops)(StringTable.GetString(1655822712))
                                dr(StringTable.GetString(1655829364)) = datalist2.Rows(loops)(StringTable.GetString(1655829364))

                                dr(StringTable.GetString(1655817885)) = datalist2.Rows(loops)(StringTable.GetString(1655817885))
                                dr(StringTable.GetString(1655828633)) = datalist2.Rows(loops)(StringTable.GetString(1655828633))

                                dr(StringTable.GetString(1655817890)) = datalist2.Rows(loops)(StringTable.GetString(1655817890))
                                dr(StringTable.GetString(1655828670)) = datalist2.Rows(loops)(StringTable.GetString(1655828670))

                                dr(StringTable.GetString(1655817927)) = datalist2.Rows(loops)(StringTable.GetString(1655817927))
                                dr(StringTable.GetString(1655828675)) = datalist2.Rows(loops)(StringTable.GetString(1655828675))

                                dr(StringTable.GetString(1655817976)) = datalist2.Rows(loops)(StringTable.GetString(1655817976))
                                dr(StringTable.GetString(1655828724)) = datalist2.Rows(loops)(StringTable.GetString(1655828724))
                            End If

                            ' The row is added even when only one side filled it, so datalist
                            ' always ends up with max(count1, count2) rows.
                            datalist.Rows.Add(dr)
                        Next

                        ' DBNull cells count as 0, and other cells are parsed from text with the
                        ' current culture. A non-numeric value throws FormatException and aborts
                        ' the whole summary.
                        ysz1 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829380))), 0, Convert.ToDouble(row(StringTable.GetString(1655829380)))))
                        ' Math.Round with two digits uses banker's rounding by default, so 0.125
                        ' becomes 0.12, not 0.13.
                        ysz1 = Math.Round(ysz1, 2)

                        ysz2 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829417))), 0, Convert.ToDouble(row(StringTable.GetString(1655829417)))))
                        ysz2 = Math.Round(ysz2, 2)

                        ysz3 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829426))), 0, Convert.ToDouble(row(StringTable.GetString(1655829426)))))
                        ysz3 = Math.Round(ysz3, 2)

                        ysz4 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829463))), 0, Convert.ToDouble(row(StringTable.GetString(1655829463)))))
                        ysz4 = Math.Round(ysz4, 2)

                        ysz5 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829496))), 0, Convert.ToDouble(row(StringTable.GetString(1655829496)))))
                        ysz5 = Math.Round(ysz5, 2)

                        ysz6 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829277))), 0, Convert.ToDouble(row(StringTable.GetString(1655829277)))))
                        ysz6 = Math.Round(ysz6, 2)

                        ysz7 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829296))), 0, Convert.ToDouble(row(StringTable.GetString(1655829296)))))
                        ysz7 = Math.Round(ysz7, 2)

                        ysz8 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829331))), 0, Convert.ToDouble(row(StringTable.GetString(1655829331)))))
                        ysz8 = Math.Round(ysz8, 2)

                        ysz9 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829364))), 0, Convert.ToDouble(row(StringTable.GetString(1655829364)))))
                        ysz9 = Math.Round(ysz9, 2)

                        ysz10 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655828633))), 0, Convert.ToDouble(row(StringTable.GetString(1655828633)))))
                        ysz10 = Math.Round(ysz10, 2)

                        ysz11 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655828670))), 0, Convert.ToDouble(row(StringTable.GetString(1655828670)))))
                        ysz11 = Math.Round(ysz11, 2)

                        ysz12 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655828675))), 0, Convert.ToDouble(row(StringTable.GetString(1655828675)))))
                        ysz12 = Math.Round(ysz12, 2)

                        ysz13 = datalist.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655828724))), 0, Convert.ToDouble(row(StringTable.GetString(1655828724)))))
                        ysz13 = Math.Round(ysz13, 2)

                        ' Rows 26 to 38 of column 12 take ysz1 to ysz13 in that order. The writes
                        ' are interleaved with the grand totals, but each cell is written exactly
                        ' once.
                        My.Forms.SummaryForm.SummaryGridView.Rows(26).Cells(12).Value = ysz1
                        My.Forms.SummaryForm.SummaryGridView.Rows(27).Cells(12).Value = ysz2
                        ' The grand total for the first list adds the seven already-rounded totals
                        ' and is not rounded again, so the sum can show floating-point digits
                        ' beyond two places.
                        My.Forms.SummaryForm.SummaryGridView.Rows(39).Cells(13).Value = ysz1 + ysz2 + ysz3 + ysz4 + ysz5 + ysz6 + ysz7

                        ' The second list's grand total goes one row lower, in the same column 13,
                        ' and likewise adds six rounded values without rounding again.
                        My.Forms.SummaryForm.SummaryGridView.Rows(40).Cells(13).Value = ysz8 + ysz9 + ysz10 + ysz11 + ysz12 + ysz13
                        My.Forms.SummaryForm.SummaryGridView.Rows(28).Cells(12).Value = ysz3
                        My.Forms.SummaryForm.SummaryGridView.Rows(29).Cells(12).Value = ysz4
                        My.Forms.SummaryForm.SummaryGridView.Rows(30).Cells(12).Value = ysz5
                        My.Forms.SummaryForm.SummaryGridView.Rows(31).Cells(12).Value = ysz6
                        My.Forms.SummaryForm.SummaryGridView.Rows(32).Cells(12).Value = ysz7
                        My.Forms.SummaryForm.SummaryGridView.Rows(33).Cells(12).Value = ysz8

                        My.Forms.SummaryForm.SummaryGridView.Rows(34).Cells(12).Value = ysz9

                        My.Forms.SummaryForm.SummaryGridView.Rows(35).Cells(12).Value = ysz10
                        My.Forms.SummaryForm.SummaryGridView.Rows(36).Cells(12).Value = ysz11
                        My.Forms.SummaryForm.SummaryGridView.Rows(37).Cells(12).Value = ysz12
                        My.Forms.SummaryForm.SummaryGridView.Rows(38).Cells(12).Value = ysz13
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' The exception is passed on to the caller. Any cells written before a failing grid
            ' index keep their new values.
            Throw ex
        End Try
    End Sub

End Module
