' Reads two result sets from a SQLite database for the month chosen in MainForm.PeriodPicker and
' lines them up side by side in an in-memory DataTable. It then sums chosen amount columns and
' writes the rounded totals into fixed cells of SummaryForm.SummaryGridView. Each public method
' opens its own connection, either to a path the caller passes in or to a path built from the item
' selected in MainForm.editions. Two methods bind a start and an end timestamp that span the whole
' month, and the other two bind a single formatted month-end string. WriteCurrentMonthTotals and
' WriteMonthTotalsFor write the same three cells, so when both run, the later call's values are
' the ones left in the grid.
Imports System.Data.SQLite

Partial Module AccountFilters
    ''' <summary>
    ''' Totals two queries over the selected month in the database at source and writes them into
    ''' rows 15 to 17 of the summary grid. The source string is placed into the connection string
    ''' unchanged, so it must already be a usable data source value.
    ''' </summary>
    Public Sub WriteTotalsForSource(ByVal source As String)
        Try
            Dim company As String = MainForm.editions.SelectedItem.ToString
            ' The connection string is the source placed between two fixed fragments from
            ' StringTable, the same fragments the other methods here use.
            Dim constr As String = StringTable.GetString(1655813448) & source & StringTable.GetString(1655828088)

            Dim selected As Date = MainForm.PeriodPicker.Value
            Dim year As Integer = selected.Year
            Dim month As Integer = selected.Month
            ' Builds an inclusive window for the whole selected month. The last day at midnight
            ' plus one day gives the first day of the next month, and one second less gives the
            ' last day at 23:59:59. For a picker in February of a leap year, DaysInMonth returns
            ' 29, so finish is the 29th at 23:59:59 and start is the 1st at 00:00:00.
            Dim nextMonth As Date = New Date(year, month, Date.DaysInMonth(year, month)).Date
            nextMonth = nextMonth.AddDays(1)
            Dim finish As Date = nextMonth.AddSeconds(-1)
            ' Start is taken from finish rather than from selected, so both ends are always in the
            ' same month.
            Dim start As Date = DateSerial(finish.Year, finish.Month, 1)

            Using con As New SQLiteConnection(constr)
                con.Open()
                Dim sql As String = StringTable.GetString(1655821764)
                Using da As New SQLiteDataAdapter(sql, con)
                    ' Both queries bind the same two named parameters to start and finish, so the
                    ' window stays identical for the two result sets.
                    da.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), start)
                    da.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), finish)
                    Dim builder As New SQLiteCommandBuilder(da)
                    Dim dt1 As New DataTable
                    da.Fill(dt1)

                    sql = StringTable.GetString(1655821051)
                    Using da2 As New SQLiteDataAdapter(sql, con)
                        da2.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), start)
                        da2.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), finish)
                        Dim builder2 As New SQLiteCommandBuilder(da2)
                        Dim dt2 As New DataTable
                        da2.Fill(dt2)

                        ' Columns added by name alone default to the String type, so every copied
                        ' value is stored as text and converted back to a number during summing.
                        Dim combined As New DataTable
                        combined.Columns.Add(StringTable.GetString(1655821082))
                        combined.Columns.Add(StringTable.GetString(1655821089))
                        combined.Columns.Add(StringTable.GetString(1655827725))
                        combined.Columns.Add(StringTable.GetString(1655821132))
                        combined.Columns.Add(StringTable.GetString(1655829202))
                        combined.Columns.Add(StringTable.GetString(1655821165))
                        combined.Columns.Add(StringTable.GetString(1655821176))
                        combined.Columns.Add(StringTable.GetString(1655827801))
                        combined.Columns.Add(StringTable.GetString(1655820423))
                        combined.Columns.Add(StringTable.GetString(1655829193))

                        ' Pairs rows by position, not by any key. If the first query returns 3
                        ' rows and the second returns 5, the combined table has 5 rows, and rows 3
                        ' and 4 leave the first query's five columns as DBNull. If both queries
                        ' are empty, the loop runs zero times and both totals are 0.
                        For i As Integer = 0 To Math.Max(dt1.Rows.Count, dt2.Rows.Count) - 1
                            Dim row As DataRow = combined.NewRow()
                            If i < dt1.Rows.Count Then
                                ' Source column names differ from target names here, so a renamed
                                ' column in either query result throws when it is read.
                                row(StringTable.GetString(1655821082)) = dt1.Rows(i)(StringTable.GetString(1655827081))
                                row(StringTable.GetString(1655821089)) = dt1.Rows(i)(StringTable.GetString(1655820456))
                                row(StringTable.GetString(1655827725)) = dt1.Rows(i)(StringTable.GetString(1655827725))
                                row(StringTable.GetString(1655821132)) = dt1.Rows(i)(StringTable.GetString(1655820473))
                                row(StringTable.GetString(1655829202)) = dt1.Rows(i)(StringTable.GetString(1655820508))
                            End If
                            If i < dt2.Rows.Count Then
                                row(StringTable.GetString(1655821165)) = dt2.Rows(i)(StringTable.GetString(1655827081))
                                row(StringTable.GetString(1655821176)) = dt2.Rows(i)(StringTable.GetString(1655820456))
                                row(StringTable.GetString(1655827801)) = dt2.Rows(i)(StringTable.GetString(1655827801))
                                row(StringTable.GetString(1655820423)) = dt2.Rows(i)(StringTable.GetString(1655820519))
                                row(StringTable.GetString(1655829193)) = dt2.Rows(i)(StringTable.GetString(1655820300))
                            End If
                            combined.Rows.Add(row)
                        Next

                        Dim sum1 As Double = combined.AsEnumerable().Sum(Function(r As DataRow) If(IsDBNull(r(StringTable.GetString(1655829193))), 0, Convert.ToDouble(r(StringTable.GetString(1655829193)))))
                        ' Math.Round to two places uses banker's rounding by default, so 2.345
                        ' becomes 2.34. Each total is rounded on its own before it is added to the
                        ' other.
                        Dim total1 As Double = Math.Round(sum1, 2)
                        ' This sum reads the column filled from the first query, so total2 belongs
                        ' to the first result set.
                        Dim sum2 As Double = combined.AsEnumerable().Sum(Function(r As DataRow) If(IsDBNull(r(StringTable.GetString(1655829202))), 0, Convert.ToDouble(r(StringTable.GetString(1655829202)))))
                        Dim total2 As Double = Math.Round(sum2, 2)

                        ' The grid must already have at least 18 rows and 14 cells per row, or
                        ' these writes throw. Row 15 gets the combined figure, and rows 16 and 17
                        ' get the parts.
                        SummaryForm.SummaryGridView.Rows(15).Cells(12).Value = total1 + total2
                        SummaryForm.SummaryGridView.Rows(16).Cells(13).Value = total1
                        SummaryForm.SummaryGridView.Rows(17).Cells(13).Value = total2
                    End Using
                End Using
            End Using

        Catch ex As Exception
            ' The exception is rethrown to the caller; the Using blocks have already closed the
            ' connection by the time it leaves the method.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Totals the selected month from the database file that belongs to the company chosen in
    ''' MainForm.editions and writes the results into rows 18 to 20 of the summary grid.
    ''' </summary>
    Public Sub WriteCurrentMonthTotals()
        Try
            Dim company As String = MainForm.editions.SelectedItem.ToString
            ' The database path is built in two steps, each one placing the company name between
            ' fixed fragments, and the connection string then wraps it the same way
            ' WriteTotalsForSource does.
            Dim fileName As String = StringTable.GetString(1655813161) & company & StringTable.GetString(1655813155)
            Dim dbSrc As String = fileName & StringTable.GetString(1655813535) & company & StringTable.GetString(1655807776)
            Dim constr As String = StringTable.GetString(1655813448) & dbSrc & StringTable.GetString(1655828088)

            Dim selected As Date = MainForm.PeriodPicker.Value
            Dim year As Integer = selected.Year
            Dim month As Integer = selected.Month
            ' Unlike the timestamp window used elsewhere, these queries receive only the last day
            ' of the month, as text formatted by a fixed pattern, so the query text decides how
            ' that cutoff is compared.
            Dim monthEnd As String = New Date(year, month, Date.DaysInMonth(year, month)).ToString(StringTable.GetString(1655815492))

            Using con As New SQLiteConnection(constr)
                con.Open()
                Dim da As New SQLiteDataAdapter(StringTable.GetString(1655820309), con)
                ' Both queries bind the same single parameter name to the month-end text.
                da.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655820793), monthEnd)
                Dim builder As New SQLiteCommandBuilder(da)
                Dim dt1 As New DataTable
                da.Fill(dt1)

                Dim da2 As New SQLiteDataAdapter(StringTable.GetString(1655820556), con)
                da2.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655820793), monthEnd)
                Dim builder2 As New SQLiteCommandBuilder(da2)
                Dim dt2 As New DataTable
                da2.Fill(dt2)

                Dim combined As New DataTable
                combined.Columns.Add(StringTable.GetString(1655821082))
                combined.Columns.Add(StringTable.GetString(1655824090))
                combined.Columns.Add(StringTable.GetString(1655827725))
                combined.Columns.Add(StringTable.GetString(1655824125))
                combined.Columns.Add(StringTable.GetString(1655829012))
                combined.Columns.Add(StringTable.GetString(1655821165))
                combined.Columns.Add(StringTable.GetString(1655823878))
                combined.Columns.Add(StringTable.GetString(1655827801))
                combined.Columns.Add(StringTable.GetString(1655823913))
                combined.Columns.Add(StringTable.GetString(1655829235))

                ' Same positional pairing as in WriteTotalsForSource. Rows beyond the shorter
                ' result set keep DBNull in that side's columns, and those count as 0 when summed.
                For i As Integer = 0 To Math.Max(dt1.Rows.Count, dt2.Rows.Count) - 1
                    Dim row As DataRow = combined.NewRow()
                    If i < dt1.Rows.Count Then
                        row(StringTable.GetString(1655821082)) = dt1.Rows(i)(StringTable.GetString(1655827081))
                        row(StringTable.GetString(1655824090)) = dt1.Rows(i)(StringTable.GetString(1655823922))
                        row(StringTable.GetString(1655827725)) = dt1.Rows(i)(StringTable.GetString(1655827725))
                        row(StringTable.GetString(1655824125)) = dt1.Rows(i)(StringTable.GetString(1655820473))
                        row(StringTable.GetString(1655829012)) = dt1.Rows(i)(StringTable.GetString(1655820508))
                    End If
                    If i < dt2.Rows.Count Then
                        row(StringTable.GetString(1655821165)) = dt2.Rows(i)(StringTable.GetString(1655827081))
                        row(StringTable.GetString(1655823878)) = dt2.Rows(i)(StringTable.GetString(1655823922))
                        row(StringTable.GetString(1655827801)) = dt2.Rows(i)(StringTable.GetString(1655827801))
                        row(StringTable.GetString(1655823913)) = dt2.Rows(i)(StringTable.GetString(1655820519))
                        row(StringTable.GetString(1655829235)) = dt2.Rows(i)(StringTable.GetString(1655820300))
                    End If
                    combined.Rows.Add(row)
                Next

                ' total1 is summed from the column filled from the second query, and total2 from
                ' the column filled from the first query. Both are rounded to two places before
                ' they are used.
                Dim sum1 As Double = combined.AsEnumerable().Sum(Function(r As DataRow) If(IsDBNull(r(StringTable.GetString(1655829235))), 0, Convert.ToDouble(r(StringTable.GetString(1655829235)))))
                Dim total1 As Double = Math.Round(sum1, 2)
                Dim sum2 As Double = combined.AsEnumerable().Sum(Function(r As DataRow) If(IsDBNull(r(StringTable.GetString(1655829012))), 0, Convert.ToDouble(r(StringTable.GetString(1655829012)))))
                Dim total2 As Double = Math.Round(sum2, 2)

                ' Row 18 gets total1, row 19 gets total2, and row 20 gets their sum. With total1 =
                ' 40.10 and total2 = 9.90, row 20 shows 50.
                SummaryForm.SummaryGridView.Rows(18).Cells(12).Value = total1
                SummaryForm.SummaryGridView.Rows(20).Cells(13).Value = total1 + total2
                SummaryForm.SummaryGridView.Rows(19).Cells(12).Value = total2
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Works like WriteCurrentMonthTotals, running the same queries and writing the same three
    ''' cells, but it connects to the caller-supplied source instead of the company's own database
    ''' file.
    ''' </summary>
    Public Sub WriteMonthTotalsFor(ByVal source As String)
        Try
            Dim company As String = MainForm.editions.SelectedItem.ToString
            Dim constr As String = StringTable.GetString(1655813448) & source & StringTable.GetString(1655828088)

            Dim selected As Date = MainForm.PeriodPicker.Value
            Dim year As Integer = selected.Year
            Dim month As Integer = selected.Month
            ' The month-end text uses the same format pattern as WriteCurrentMonthTotals, so both
            ' methods send identical parameter values for the same picker month.
            Dim monthEnd As String = New Date(year, month, Date.DaysInMonth(year, month)).ToString(StringTable.GetString(1655815492))

            Using con As New SQLiteConnection(constr)
                con.Open()
                Dim da As New SQLiteDataAdapter(StringTable.GetString(1655820309), con)
                da.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655820793), monthEnd)
                Dim builder As New SQLiteCommandBuilder(da)
                Dim dt1 As New DataTable
                da.Fill(dt1)

                Dim da2 As New SQLiteDataAdapter(StringTable.GetString(1655820556), con)
                da2.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655820793), monthEnd)
                Dim builder2 As New SQLiteCommandBuilder(da2)
                Dim dt2 As New DataTable
                da2.Fill(dt2)

                Dim combined As New DataTable
                combined.Columns.Add(StringTable.GetString(1655821082))
                combined.Columns.Add(StringTable.GetString(1655824090))
                combined.Columns.Add(StringTable.GetString(1655827725))
                combined.Columns.Add(StringTable.GetString(1655824125))
                combined.Columns.Add(StringTable.GetString(1655829012))
                combined.Columns.Add(StringTable.GetString(1655821165))
                combined.Columns.Add(StringTable.GetString(1655823878))
                combined.Columns.Add(StringTable.GetString(1655827801))
                combined.Columns.Add(StringTable.GetString(1655823913))
                combined.Columns.Add(StringTable.GetString(1655829235))

                ' Pairs rows by index, as in the other methods. A result set with no rows simply
                ' leaves its half of each combined row empty.
                For i As Integer = 0 To Math.Max(dt1.Rows.Count, dt2.Rows.Count) - 1
                    Dim row As DataRow = combined.NewRow()
                    If i < dt1.Rows.Count Then
                        row(StringTable.GetString(1655821082)) = dt1.Rows(i)(StringTable.GetString(1655827081))
                        row(StringTable.GetString(1655824090)) = dt1.Rows(i)(StringTable.GetString(1655823922))
                        row(StringTable.GetString(1655827725)) = dt1.Rows(i)(StringTable.GetString(1655827725))
                        row(StringTable.GetString(1655824125)) = dt1.Rows(i)(StringTable.GetString(1655820473))
                        row(StringTable.GetString(1655829012)) = dt1.Rows(i)(StringTable.GetString(1655820508))
                    End If
                    If i < dt2.Rows.Count Then
                        row(StringTable.GetString(1655821165)) = dt2.Rows(i)(StringTable.GetString(1655827081))
                        row(StringTable.GetString(1655823878)) = dt2.Rows(i)(StringTable.GetString(1655823922))
                        row(StringTable.GetString(1655827801)) = dt2.Rows(i)(StringTable.GetString(1655827801))
                        row(StringTable.GetString(1655823913)) = dt2.Rows(i)(StringTable.GetString(1655820519))
                        row(StringTable.GetString(1655829235)) = dt2.Rows(i)(StringTable.GetString(1655820300))
                    End If
                    combined.Rows.Add(row)
                Next

                ' Same column choice as in WriteCurrentMonthTotals: total1 comes from the second
                ' query's rows and total2 from the first query's rows.
                Dim sum1 As Double = combined.AsEnumerable().Sum(Function(r As DataRow) If(IsDBNull(r(StringTable.GetString(1655829235))), 0, Convert.ToDouble(r(StringTable.GetString(1655829235)))))
                Dim total1 As Double = Math.Round(sum1, 2)
                Dim sum2 As Double = combined.AsEnumerable().Sum(Function(r As DataRow) If(IsDBNull(r(StringTable.GetString(1655829012))), 0, Convert.ToDouble(r(StringTable.GetString(1655829012)))))
                Dim total2 As Double = Math.Round(sum2, 2)

                ' These writes overwrite the cells that WriteCurrentMonthTotals fills, so
                ' whichever of the two runs last determines what the grid shows.
                SummaryForm.SummaryGridView.Rows(18).Cells(12).Value = total1
                SummaryForm.SummaryGridView.Rows(20).Cells(13).Value = total1 + total2
                SummaryForm.SummaryGridView.Rows(19).Cells(12).Value = total2
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads two result sets for the selected month from the company's database, sums three amount
    ''' columns, and writes a sum, a plain total and three negated totals into rows 21 to 25 of the
    ''' summary grid.
    ''' </summary>
    Public Sub WriteNetBalanceRows()
        Try
            Dim company As String = MainForm.editions.SelectedItem.ToString
            Dim fileName As String = StringTable.GetString(1655813161) & company & StringTable.GetString(1655813155)
            Dim dbSrc As String = fileName & StringTable.GetString(1655813535) & company & StringTable.GetString(1655807776)
            Dim constr As String = StringTable.GetString(1655813448) & dbSrc & StringTable.GetString(1655828088)

            Dim selected As Date = MainForm.PeriodPicker.Value
            Dim year As Integer = selected.Year
            Dim month As Integer = selected.Month
            Dim nextMonth As Date = New Date(year, month, Date.DaysInMonth(year, month)).Date
            nextMonth = nextMonth.AddDays(1)
            Dim finish As Date = nextMonth.AddSeconds(-1)
            Dim start As Date = DateSerial(finish.Year, finish.Month, 1)

            Using con As New SQLiteConnection(constr)
                con.Open()
                ' Uses the same start and finish window as WriteTotalsForSource, the whole month
                ' up to 23:59:59 on its last day.
                Dim sql As String = StringTable.GetString(1655823937)
                Using da As New SQLiteDataAdapter(sql, con)
                    da.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), start)
                    da.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), finish)
                    Dim builder As New SQLiteCommandBuilder(da)
                    Dim dt1 As New DataTable
                    da.Fill(dt1)

                    sql = StringTable.GetString(1655823496)
                    Using da2 As New SQLiteDataAdapter(sql, con)
                        da2.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809713), start)
                        da2.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655809729), finish)
                        Dim builder2 As New SQLiteCommandBuilder(da2)
                        Dim dt2 As New DataTable
                        da2.Fill(dt2)

                        ' Eight columns are built: five are copied from the first query and three
                        ' from the second. Only three of them, two from the first query and one
                        ' from the second, are summed below.
                        Dim combined As New DataTable
                        combined.Columns.Add(StringTable.GetString(1655827725))
                        combined.Columns.Add(StringTable.GetString(1655823762))
                        combined.Columns.Add(StringTable.GetString(1655829049))
                        combined.Columns.Add(StringTable.GetString(1655823799))
                        combined.Columns.Add(StringTable.GetString(1655829058))
                        combined.Columns.Add(StringTable.GetString(1655827801))
                        combined.Columns.Add(StringTable.GetString(1655823834))
                        combined.Columns.Add(StringTable.GetString(1655829089))

                        ' Index-based pairing again. When the second query returns fewer rows, the
                        ' later combined rows have no value in its three columns and add nothing
                        ' to total3.
                        For i As Integer = 0 To Math.Max(dt1.Rows.Count, dt2.Rows.Count) - 1
                            Dim row As DataRow = combined.NewRow()
                            If i < dt1.Rows.Count Then
                                row(StringTable.GetString(1655827725)) = dt1.Rows(i)(StringTable.GetString(1655827725))
                                row(StringTable.GetString(1655823762)) = dt1.Rows(i)(StringTable.GetString(1655823762))
                                row(StringTable.GetString(1655829049)) = dt1.Rows(i)(StringTable.GetString(1655829049))
                                row(StringTable.GetString(1655823799)) = dt1.Rows(i)(StringTable.GetString(1655823799))
                                row(StringTable.GetString(1655829058)) = dt1.Rows(i)(StringTable.GetString(1655829058))
                            End If
                            If i < dt2.Rows.Count Then
                                row(StringTable.GetString(1655827801)) = dt2.Rows(i)(StringTable.GetString(1655827801))
                                row(StringTable.GetString(1655823834)) = dt2.Rows(i)(StringTable.GetString(1655823834))
                                row(StringTable.GetString(1655829089)) = dt2.Rows(i)(StringTable.GetString(1655829089))
                            End If
                            combined.Rows.Add(row)
                        Next

                        ' total1 and total2 both come from first-query columns, and total3 comes
                        ' from the second query. Each is rounded to two places on its own.
                        Dim sum1 As Double = combined.AsEnumerable().Sum(Function(r As DataRow) If(IsDBNull(r(StringTable.GetString(1655829049))), 0, Convert.ToDouble(r(StringTable.GetString(1655829049)))))
                        Dim total1 As Double = Math.Round(sum1, 2)
                        Dim sum2 As Double = combined.AsEnumerable().Sum(Function(r As DataRow) If(IsDBNull(r(StringTable.GetString(1655829058))), 0, Convert.ToDouble(r(StringTable.GetString(1655829058)))))
                        Dim total2 As Double = Math.Round(sum2, 2)
                        Dim sum3 As Double = combined.AsEnumerable().Sum(Function(r As DataRow) If(IsDBNull(r(StringTable.GetString(1655829089))), 0, Convert.ToDouble(r(StringTable.GetString(1655829089)))))
                        Dim total3 As Double = Math.Round(sum3, 2)

                        ' With total1 = 100, total2 = 25.50 and total3 = 10, row 21 shows 125.50,
                        ' row 22 shows 10, and rows 23 to 25 show -100, -25.50 and -10. The grid
                        ' must have at least 26 rows for these writes.
                        SummaryForm.SummaryGridView.Rows(21).Cells(12).Value = total1 + total2
                        SummaryForm.SummaryGridView.Rows(22).Cells(12).Value = total3
                        SummaryForm.SummaryGridView.Rows(23).Cells(12).Value = -total1
                        SummaryForm.SummaryGridView.Rows(24).Cells(12).Value = -total2
                        SummaryForm.SummaryGridView.Rows(25).Cells(12).Value = -total3
                    End Using
                End Using
            End Using

        Catch ex As Exception
            ' The exception is rethrown unchanged, and the disposed connection is already closed
            ' by this point.
            Throw ex
        End Try
    End Sub
End Module
