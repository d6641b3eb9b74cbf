' Reads settled amounts from a SQLite database, keeping only records whose 交易时间 falls on or before
' the end of the month set in MainForm.PeriodPicker. It totals them, rounds each total to two
' decimals and writes the results into fixed cells of SummaryForm.SummaryGridView.
' FillPrimarySummaryRows and FillPrimarySummaryRowsFor fill rows 7–10 from 进账表 and 出账表, the two
' secondary methods fill rows 11–14 from 进账境外表 and 出账境外表, and FillCombinedSummaryRows fills rows
' 15–17. The parameterless methods take the ledger from MainForm.editions, while the "For" methods
' take it from their argument. Each call opens and disposes its own connection, and any exception
' reaches the caller.
Imports System.Data.SQLite

Partial Module AccountFilters

    ''' <summary>
    ''' Sums the three settled columns over the combined incoming and outgoing rows up to month end,
    ''' then puts the three rounded totals and their sum into column 13 of rows 8–10 and column 12
    ''' of row 7.
    ''' </summary>
    Public Sub FillPrimarySummaryRows()
        ' If MainForm.editions has no selected item, SelectedItem is Nothing and the ToString call
        ' throws, which the Catch passes on to the caller before any cell is touched.
        Try
            Dim 查询账套 As String
            查询账套 = MainForm.editions.SelectedItem.ToString

            Dim str进账表 As String
            str进账表 = "" & 查询账套 & ""

            Dim str出账表 As String
            str出账表 = str进账表 & "" & 查询账套 & ""

            Dim str资产表 As String
            str资产表 = "" & str出账表 & ""

            Dim dt As DataTable

            Dim param2 As String

            Dim yyear As Integer
            Dim ymonth As Integer

            Dim mondaylength As Double
            Dim residentlength As Double
            Dim schoollength As Double

            Dim monday As Double
            Dim resident As Double
            Dim school As Double

            ' The cutoff is the last calendar day of the picked month; for February 2024,
            ' DaysInMonth returns 29 and param2 becomes "2024-02-29", so leap years are handled.
            With MainForm.PeriodPicker.Value
                yyear = .Year
                ymonth = .Month
                param2 = New DateTime(yyear, ymonth, Date.DaysInMonth(yyear, ymonth)).ToString("yyyy-MM-dd")
            End With

            ' The Using blocks close the connection and adapter even when the query or a
            ' conversion throws.
            Using cn As New SQLiteConnection(str资产表)
                cn.Open()

                ' Rows of both tables stop at month end, and UNION ALL keeps rows that match in every
                ' column, so two such records count twice.
                Using da As New SQLiteDataAdapter("select * from 进账表 where 交易时间<= @param2 union all select * from 出账表 where 交易时间<= @param2", cn)

                    ' Both SELECTs in the UNION refer to the same named parameter, so one
                    ' AddWithValue supplies the cutoff to both halves.
                    da.SelectCommand.Parameters.AddWithValue("@param2", param2)

                    Dim builder As New SQLiteCommandBuilder(da)
                    dt = New DataTable
                    da.Fill(dt)

                    monday = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周一已结额")), 0.0, Convert.ToDouble(row("周一已结额"))))
                    ' Math.Round with two digits uses the framework's default to-even rule at
                    ' midpoints, so an exact 0.125 becomes 0.12 rather than 0.13.
                    mondaylength = Math.Round(monday, 2)

                    resident = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周二已结额")), 0.0, Convert.ToDouble(row("周二已结额"))))
                    residentlength = Math.Round(resident, 2)

                    school = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周三已结额")), 0.0, Convert.ToDouble(row("周三已结额"))))
                    schoollength = Math.Round(school, 2)

                    ' The grand total adds the already rounded parts. Three raw sums of 1.004 each
                    ' round to 1.00, so this cell shows 3.00, where rounding the raw 3.012 would
                    ' give 3.01.
                    SummaryForm.SummaryGridView.Rows(7).Cells(12).Value = mondaylength + residentlength + _
                    schoollength

                    ' Rows 8–10 of column 13 hold the three parts in a fixed order: 周一已结额, then
                    ' 周二已结额, then 周三已结额.
                    SummaryForm.SummaryGridView.Rows(8).Cells(13).Value = mondaylength

                    SummaryForm.SummaryGridView.Rows(9).Cells(13).Value = residentlength

                    SummaryForm.SummaryGridView.Rows(10).Cells(13).Value = schoollength
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Does the same work as FillPrimarySummaryRows but builds the connection from the 查询账套
    ''' argument instead of reading MainForm.editions. The period still comes from
    ''' MainForm.PeriodPicker, and the results go to the same cells, so a later call overwrites an
    ''' earlier one.
    ''' </summary>
    Public Sub FillPrimarySummaryRowsFor(ByVal 查询账套 As String)
        Try
            Dim str出账表 As String
            str出账表 = 查询账套

            Dim str资产表 As String
            str资产表 = "" & str出账表 & ""

            Dim dt As DataTable

            Dim param2 As String

            Dim yyear As Integer
            Dim ymonth As Integer

            Dim mondaylength As Double
            Dim residentlength As Double
            Dim schoollength As Double

            Dim monday As Double
            Dim resident As Double
            Dim school As Double

            ' This uses the same month-end cutoff as the parameterless method, so both variants
            ' give the same figures for the same ledger and period.
            With MainForm.PeriodPicker.Value
                yyear = .Year
                ymonth = .Month
                param2 = New DateTime(yyear, ymonth, Date.DaysInMonth(yyear, ymonth)).ToString("yyyy-MM-dd")
            End With

            Using cn As New SQLiteConnection(str资产表)
                cn.Open()

                Using da As New SQLiteDataAdapter("select * from 进账表 where 交易时间<= @param2 union all select * from 出账表 where 交易时间<= @param2", cn)

                    da.SelectCommand.Parameters.AddWithValue("@param2", param2)

                    Dim builder As New SQLiteCommandBuilder(da)
                    dt = New DataTable
                    da.Fill(dt)

                    monday = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周一已结额")), 0.0, Convert.ToDouble(row("周一已结额"))))
                    mondaylength = Math.Round(monday, 2)

                    resident = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周二已结额")), 0.0, Convert.ToDouble(row("周二已结额"))))
                    residentlength = Math.Round(resident, 2)

                    school = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周三已结额")), 0.0, Convert.ToDouble(row("周三已结额"))))
                    schoollength = Math.Round(school, 2)

                    SummaryForm.SummaryGridView.Rows(7).Cells(12).Value = mondaylength + residentlength + _
                    schoollength

                    SummaryForm.SummaryGridView.Rows(8).Cells(13).Value = mondaylength

                    SummaryForm.SummaryGridView.Rows(9).Cells(13).Value = residentlength

                    SummaryForm.SummaryGridView.Rows(10).Cells(13).Value = schoollength
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as FillPrimarySummaryRows but reads 进账境外表 and 出账境外表 and writes four
    ''' rows lower: the total goes to row 11, column 12, and the parts go to rows 12–14, column 13.
    ''' </summary>
    Public Sub FillSecondarySummaryRows()
        Try
            Dim 查询账套 As String
            查询账套 = MainForm.editions.SelectedItem.ToString

            Dim str进账表 As String
            str进账表 = "" & 查询账套 & ""

            Dim str出账表 As String
            str出账表 = str进账表 & "" & 查询账套 & ""

            Dim str资产表 As String
            str资产表 = "" & str出账表 & ""

            Dim dt As DataTable

            Dim param2 As String

            Dim yyear As Integer
            Dim ymonth As Integer

            Dim aimondaylength As Double
            Dim airesidentlength As Double
            Dim aischoollength As Double

            Dim aimonday As Double
            Dim airesident As Double
            Dim aischool As Double

            With MainForm.PeriodPicker.Value
                yyear = .Year
                ymonth = .Month
                param2 = New DateTime(yyear, ymonth, Date.DaysInMonth(yyear, ymonth)).ToString("yyyy-MM-dd")
            End With

            Using cn As New SQLiteConnection(str资产表)
                cn.Open()

                ' As in FillPrimarySummaryRows, the date filter applies to both tables, and UNION ALL
                ' keeps identical rows.
                Using da As New SQLiteDataAdapter("select * from 进账境外表 where 交易时间<= @param2 union all select * from 出账境外表 where 交易时间<= @param2", cn)
                    da.SelectCommand.Parameters.AddWithValue("@param2", param2)

                    Dim builder As New SQLiteCommandBuilder(da)
                    dt = New DataTable
                    da.Fill(dt)

                    aimonday = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周一已结额")), 0.0, Convert.ToDouble(row("周一已结额"))))
                    aimondaylength = Math.Round(aimonday, 2)

                    airesident = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周二已结额")), 0.0, Convert.ToDouble(row("周二已结额"))))
                    airesidentlength = Math.Round(airesident, 2)

                    aischool = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周三已结额")), 0.0, Convert.ToDouble(row("周三已结额"))))
                    aischoollength = Math.Round(aischool, 2)

                    ' As in the primary methods, this total is the sum of the three individually
                    ' rounded amounts, not the rounded sum of the raw values.
                    SummaryForm.SummaryGridView.Rows(11).Cells(12).Value = aimondaylength + airesidentlength + _
                    aischoollength

                    SummaryForm.SummaryGridView.Rows(12).Cells(13).Value = aimondaylength

                    SummaryForm.SummaryGridView.Rows(13).Cells(13).Value = airesidentlength

                    SummaryForm.SummaryGridView.Rows(14).Cells(13).Value = aischoollength
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Does the same work as FillSecondarySummaryRows but takes the ledger from its argument. It
    ''' writes the same rows 11–14, so it replaces whatever the parameterless method last put there.
    ''' </summary>
    Public Sub FillSecondarySummaryRowsFor(ByVal 查询账套 As String)
        Try
            Dim str出账表 As String
            str出账表 = 查询账套

            Dim str资产表 As String
            str资产表 = "" & str出账表 & ""

            Dim dt As DataTable

            Dim param2 As String

            Dim yyear As Integer
            Dim ymonth As Integer

            Dim aimondaylength As Double
            Dim airesidentlength As Double
            Dim aischoollength As Double

            Dim aimonday As Double
            Dim airesident As Double
            Dim aischool As Double

            With MainForm.PeriodPicker.Value
                yyear = .Year
                ymonth = .Month
                param2 = New DateTime(yyear, ymonth, Date.DaysInMonth(yyear, ymonth)).ToString("yyyy-MM-dd")
            End With

            Using cn As New SQLiteConnection(str资产表)
                cn.Open()

                Using da As New SQLiteDataAdapter("select * from 进账境外表 where 交易时间<= @param2 union all select * from 出账境外表 where 交易时间<= @param2", cn)

                    da.SelectCommand.Parameters.AddWithValue("@param2", param2)

                    Dim builder As New SQLiteCommandBuilder(da)
                    dt = New DataTable
                    da.Fill(dt)

                    aimonday = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周一已结额")), 0.0, Convert.ToDouble(row("周一已结额"))))
                    aimondaylength = Math.Round(aimonday, 2)

                    airesident = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周二已结额")), 0.0, Convert.ToDouble(row("周二已结额"))))
                    airesidentlength = Math.Round(airesident, 2)

                    aischool = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("周三已结额")), 0.0, Convert.ToDouble(row("周三已结额"))))
                    aischoollength = Math.Round(aischool, 2)

                    SummaryForm.SummaryGridView.Rows(11).Cells(12).Value = aimondaylength + airesidentlength + _
                    aischoollength

                    SummaryForm.SummaryGridView.Rows(12).Cells(13).Value = aimondaylength

                    SummaryForm.SummaryGridView.Rows(13).Cells(13).Value = airesidentlength

                    SummaryForm.SummaryGridView.Rows(14).Cells(13).Value = aischoollength
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs two queries, lays their rows side by side in one table, sums the 实发金额 and 收入合计 columns,
    ''' and writes their rounded values and total into rows 15–17.
    ''' </summary>
    Public Sub FillCombinedSummaryRows()
        Try
            Dim 查询账套 As String
            查询账套 = MainForm.editions.SelectedItem.ToString

            Dim str进账表 As String
            str进账表 = "" & 查询账套 & ""

            Dim str出账表 As String
            str出账表 = str进账表 & "" & 查询账套 & ""

            Dim str资产表 As String
            str资产表 = "" & str出账表 & ""

            Dim dt As DataTable
            Dim dt进账 As DataTable
            Dim dt出账 As DataTable
            Dim newrow As DataRow
            Dim sql As String
            Dim i As Integer

            Dim yyear As Integer
            Dim ymonth As Integer

            Dim startdate As Date
            Dim enddate As Date

            Dim incomeTotal As Double
            Dim paidTotal As Double

            Dim incomeSum As Double
            Dim paidSum As Double

            With MainForm.PeriodPicker.Value
                yyear = .Year
                ymonth = .Month
            End With

            ' Adding a day to midnight of the last day and then taking away one second gives
            ' 23:59:59 on that day. For March 2024 this is 2024-03-31 23:59:59, so records on any
            ' time of the last day pass the <= test.
            enddate = New DateTime(yyear, ymonth, Date.DaysInMonth(yyear, ymonth)).Date.AddDays(1).AddSeconds(-1)
            ' DateSerial builds midnight on the first of the same month, such as 2024-03-01 for
            ' the end date above.
            startdate = DateSerial(enddate.Year, enddate.Month, 1)

            Using cn As New SQLiteConnection(str资产表)
                cn.Open()

                ' The first query keeps only 出账表 rows whose 事由 is '投资', and its results fill dt进账.
                sql = "select * from 出账表 where 事由='投资' and 交易时间<= @param2"
                Using da As New SQLiteDataAdapter(sql, cn)

                    da.SelectCommand.Parameters.AddWithValue("", startdate)
                    da.SelectCommand.Parameters.AddWithValue("@param2", enddate)

                    Dim builder As New SQLiteCommandBuilder(da)
                    dt进账 = New DataTable
                    da.Fill(dt进账)

                    sql = ""
                    Using da出账 As New SQLiteDataAdapter(sql, cn)

                        da出账.SelectCommand.Parameters.AddWithValue("", startdate)
                        da出账.SelectCommand.Parameters.AddWithValue("@param2", enddate)

                        Dim builder出账 As New SQLiteCommandBuilder(da出账)
                        dt出账 = New DataTable
                        da出账.Fill(dt出账)

                        dt = New DataTable
                        dt.Columns.Add("")
                        dt.Columns.Add("")
                        dt.Columns.Add("")
                        dt.Columns.Add("")
                        dt.Columns.Add("实发金额")
                        dt.Columns.Add("")
                        dt.Columns.Add("")
                        dt.Columns.Add("")
                        dt.Columns.Add("")
                        dt.Columns.Add("收入合计")

                        ' The loop runs as many times as the longer table has rows. With 3 rows in
                        ' dt进账 and 5 in dt出账, it builds 5 rows, and rows 3 and 4 get only the dt出账
                        ' values.
                        For i = 0 To Math.Max(dt进账.Rows.Count, dt出账.Rows.Count) - 1
                            newrow = dt.NewRow()

                            ' Row i of dt进账 supplies 实发金额, so its values end up in paidTotal.
                            If i < dt进账.Rows.Count Then
                                newrow("") = dt进账.Rows(i)("")
                                newrow("") = dt进账.Rows(i)("")
                                newrow("") = dt进账.Rows(i)("")
                                newrow("") = dt进账.Rows(i)("")
                                newrow("实发金额") = dt进账.Rows(i)("")
                            End If

                            ' Row i of dt出账 supplies 收入合计. Rows past the end of either table leave
                            ' that side DBNull, which the sums below count as zero.
                            If i < dt出账.Rows.Count Then
                                newrow("") = dt出账.Rows(i)("")
                                newrow("") = dt出账.Rows(i)("")
                                newrow("") = dt出账.Rows(i)("")
                                newrow("") = dt出账.Rows(i)("")
                                newrow("收入合计") = dt出账.Rows(i)("")
                            End If

                            dt.Rows.Add(newrow)
                        Next

                        ' Both totals are taken from the merged table, so unpaired rows still
                        ' count fully on their own side.
                        incomeSum = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("收入合计")), 0.0, Convert.ToDouble(row("收入合计"))))
                        incomeTotal = Math.Round(incomeSum, 2)

                        paidSum = Aggregate row As DataRow In dt Into Sum(If(IsDBNull(row("实发金额")), 0.0, Convert.ToDouble(row("实发金额"))))
                        paidTotal = Math.Round(paidSum, 2)

                        ' Row 15 gets the sum of the two rounded totals, row 16 gets the 收入合计
                        ' total and row 17 gets the 实发金额 total.
                        SummaryForm.SummaryGridView.Rows(15).Cells(12).Value = incomeTotal + paidTotal

                        SummaryForm.SummaryGridView.Rows(16).Cells(13).Value = incomeTotal

                        SummaryForm.SummaryGridView.Rows(17).Cells(13).Value = paidTotal
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Module
