' Computes one month's totals from a SQLite database and writes them into fixed cells of the
' summary form's grid. PopulateMonthlyTotals takes the month from the main form's period picker
' and runs two parameterised queries over that month's range. It merges their rows side by side
' into one table, sums three amount columns, and places the sums and their negations in column 12
' of rows 21 to 25. Both forms must be usable, and the grid must hold at least 26 rows of at least
' 13 cells.
Imports System.Data.SQLite

Partial Module AccountFilters
    Public Sub PopulateMonthlyTotals(ByVal databasePath As String)
        Dim connectionString As String
        Try
            ' The connection string is the database path placed between two fixed fragments from
            ' the string table.
            connectionString = StringTable.GetString(1655813448) + databasePath + StringTable.GetString(1655828088)
            Dim sql As String
            ' Only the year and month of the picked value are used; its day and time play no part
            ' in the range.
            Dim selectedDate As DateTime = My.Forms.MainForm.PeriodPicker.Value
            Dim selectedYear = selectedDate.Year
            Dim selectedMonth = selectedDate.Month
            Dim monthEnd As DateTime = New Date(selectedYear, selectedMonth, DateTime.DaysInMonth(selectedYear, selectedMonth)).Date ' 设置为选中日期所在月的最后一天
            monthEnd = monthEnd.AddDays(1) ' 将日期增加一天
            ' For a 30-day month, the 30th at midnight plus one day is the next month's first at
            ' midnight. One second less gives the 30th at 23:59:59, so the range covers the whole
            ' last day.
            Dim endDate As DateTime = monthEnd.AddSeconds(-1) ' 减一秒，得到前一天的23:59:59
            Dim startDate As DateTime = DateSerial(endDate.Year, endDate.Month, 1) ' 获取23:59:59所在月份的1号
            Using connection As New SQLiteConnection(connectionString)
                connection.Open()
                sql = StringTable.GetString(1655823937)
                Using outboundAdapter As New SQLiteDataAdapter(sql, connection)
                    ' Both queries bind the same two parameter names to the start and end of the
                    ' month, so each query sees the identical range.
                    outboundAdapter.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), startDate)
                    outboundAdapter.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), endDate)
                    Dim outboundBuilder As SQLiteCommandBuilder = New SQLiteCommandBuilder(outboundAdapter)
                    Dim outboundTable As New DataTable()
                    outboundAdapter.Fill(outboundTable)
                    sql = StringTable.GetString(1655823496)
                    Using cashbackAdapter As New SQLiteDataAdapter(sql, connection)
                        cashbackAdapter.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), startDate)
                        cashbackAdapter.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), endDate)
                        Dim cashbackBuilder As SQLiteCommandBuilder = New SQLiteCommandBuilder(cashbackAdapter)
                        Dim cashbackTable As New DataTable()
                        cashbackAdapter.Fill(cashbackTable)
                        Dim combinedTable As New DataTable()
                        combinedTable.Columns.Add(StringTable.GetString(1655827725))
                        combinedTable.Columns.Add(StringTable.GetString(1655823762))
                        combinedTable.Columns.Add(StringTable.GetString(1655829049))
                        combinedTable.Columns.Add(StringTable.GetString(1655823799))
                        combinedTable.Columns.Add(StringTable.GetString(1655829058))
                        combinedTable.Columns.Add(StringTable.GetString(1655827801))
                        combinedTable.Columns.Add(StringTable.GetString(1655823834))
                        combinedTable.Columns.Add(StringTable.GetString(1655829089))
                        ' Rows are paired by position, not by any key. With three outbound rows
                        ' and one cashback row, the loop makes three rows, and the cashback
                        ' columns of the last two stay DBNull.
                        For i = 0 To Math.Max(outboundTable.Rows.Count, cashbackTable.Rows.Count) - 1
                            Dim newRow As DataRow = combinedTable.NewRow()
                            If i < outboundTable.Rows.Count Then
                                newRow(StringTable.GetString(1655827725)) = outboundTable.Rows(i)(StringTable.GetString(1655827725))
                                newRow(StringTable.GetString(1655823762)) = outboundTable.Rows(i)(StringTable.GetString(1655823762))
                                newRow(StringTable.GetString(1655829049)) = outboundTable.Rows(i)(StringTable.GetString(1655829049))
                                newRow(StringTable.GetString(1655823799)) = outboundTable.Rows(i)(StringTable.GetString(1655823799))
                                newRow(StringTable.GetString(1655829058)) = outboundTable.Rows(i)(StringTable.GetString(1655829058))
                            End If
                            If i < cashbackTable.Rows.Count Then
                                newRow(StringTable.GetString(1655827801)) = cashbackTable.Rows(i)(StringTable.GetString(1655827801))
                                newRow(StringTable.GetString(1655823834)) = cashbackTable.Rows(i)(StringTable.GetString(1655823834))
                                newRow(StringTable.GetString(1655829089)) = cashbackTable.Rows(i)(StringTable.GetString(1655829089))
                            End If
                            combinedTable.Rows.Add(newRow)
                        Next
                        ' DBNull cells count as zero, and each sum is rounded to two places; for
                        ' example, 1.234 plus 2.0 gives 3.23.
                        Dim firstTotal As Double = Math.Round(combinedTable.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829049))), 0, Convert.ToDouble(row(StringTable.GetString(1655829049))))), 2)
                        Dim secondTotal As Double = Math.Round(combinedTable.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829058))), 0, Convert.ToDouble(row(StringTable.GetString(1655829058))))), 2)
                        Dim cashbackTotal As Double = Math.Round(combinedTable.AsEnumerable().Sum(Function(row) If(IsDBNull(row(StringTable.GetString(1655829089))), 0, Convert.ToDouble(row(StringTable.GetString(1655829089))))), 2)
                        ' With totals of 100, 50 and 5, the five cells receive 150, 5, -100, -50
                        ' and -5.
                        My.Forms.SummaryForm.SummaryGridView.Rows(21).Cells(12).Value = firstTotal + secondTotal
                        My.Forms.SummaryForm.SummaryGridView.Rows(22).Cells(12).Value = cashbackTotal
                        My.Forms.SummaryForm.SummaryGridView.Rows(23).Cells(12).Value = -firstTotal
                        My.Forms.SummaryForm.SummaryGridView.Rows(24).Cells(12).Value = -secondTotal
                        My.Forms.SummaryForm.SummaryGridView.Rows(25).Cells(12).Value = -cashbackTotal
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Any failure, including a grid smaller than the indices used, reaches the caller
            ' after the Using blocks have disposed the adapters and the connection.
            Throw ex
        End Try
    End Sub
End Module
