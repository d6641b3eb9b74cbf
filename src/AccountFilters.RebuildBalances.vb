' Rebuilds per-account balance rows for the year chosen on the main form, up to the end of the
' month picked there. Five queries on one connection load source rows, four of them bounded by the
' year start or the month end. Four of the results are merged into one table, grouped by account
' key and summed into 账务信息 objects, then passed to ToDataTable. A command bound to the month end
' runs first, then one reused command writes one row for each account that has any nonzero opening
' or cumulative amount. The fifth query's result is read only for its row count, which decides how
' year-to-date totals are formed.
Imports System.Data.SQLite

'单元汇总
Partial Module AccountFilters

    ''' <summary>
    ''' Reads the year, the text box value and the picked date from MainForm, so the form must have
    ''' a year selected: a Nothing SelectedItem makes the ToString call throw.
    ''' </summary>
    Friend Sub RebuildBalances()
        Dim 年度 As String = My.Forms.MainForm.editions.SelectedItem.ToString()
        '查询条件
        Dim 总账科目 As String = My.Forms.MainForm.PasswordTextBox.Text.Trim

        ' The connection string is built from string-table pieces, with the selected year inserted
        ' twice and the trimmed text box value appended at the end.
        Dim s As String = StringTable.GetString(1655813161) + 年度 + StringTable.GetString(1655813155)
        Dim 连接字符串 As String = s + StringTable.GetString(1655813535) + 年度 + StringTable.GetString(1655813546)
        '余额连接字符串
        Dim ye As String = StringTable.GetString(1655813448) + 连接字符串 + StringTable.GetString(1655812808) + 总账科目

        Dim 选择日期 As Date = My.Forms.MainForm.PeriodPicker.Value
        Dim 年 As Integer = 选择日期.Year
        Dim 月 As Integer = 选择日期.Month
        ' The range always runs from January 1 of the picked year to the last day of the picked
        ' month, whatever day is picked. DaysInMonth handles month length, so a February pick in a
        ' leap year ends on day 29. Both bounds use the same string-table format before binding.
        Dim 年初 As New Date(年, 1, 1)
        Dim 月末 As New Date(年, 月, Date.DaysInMonth(年, 月))
        Dim 起始日期 As String = 年初.ToString(StringTable.GetString(1655814181))
        Dim 截至日期 As String = 月末.ToString(StringTable.GetString(1655814181))

        ' Every read and write shares this one connection, which the Using block closes when the
        ' method ends or throws.
        Using conn = New SQLite.SQLiteConnection(ye)
            conn.Open()
            '科目余额
            Dim da_ye1 As New System.Data.SQLite.SQLiteDataAdapter(StringTable.GetString(1655816937), conn)
            Dim cb_ye1 = New System.Data.SQLite.SQLiteCommandBuilder(da_ye1)
            Dim dt_ye1 As New DataTable()

            ' Fill with default settings sets no primary key on these tables, so the later Merge
            ' calls append rows instead of matching them.
            da_ye1.Fill(dt_ye1)

            ' The second and third queries are bound only to the month end, the fourth to both
            ' bounds, and the fifth only to the year start.
            Dim da_ye2 As New System.Data.SQLite.SQLiteDataAdapter(StringTable.GetString(1655816817), conn)
            da_ye2.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655820793), 截至日期)
            Dim cb_ye2 = New System.Data.SQLite.SQLiteCommandBuilder(da_ye2)
            Dim dt_ye2 As New DataTable()

            da_ye2.Fill(dt_ye2)

            Dim da_ye3 As New System.Data.SQLite.SQLiteDataAdapter(StringTable.GetString(1655817031), conn)
            da_ye3.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655820793), 截至日期)
            Dim cb_ye3 = New System.Data.SQLite.SQLiteCommandBuilder(da_ye3)
            Dim dt_ye3 As New DataTable()

            da_ye3.Fill(dt_ye3)

            Dim da_ye5 As New System.Data.SQLite.SQLiteDataAdapter(StringTable.GetString(1655816222), conn)
            da_ye5.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655816691), 起始日期)
            da_ye5.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655820793), 截至日期)
            Dim cb_ye5 = New System.Data.SQLite.SQLiteCommandBuilder(da_ye5)
            Dim dt_ye5 As New DataTable()

            da_ye5.Fill(dt_ye5)

            Dim da_ye6 As New System.Data.SQLite.SQLiteDataAdapter(StringTable.GetString(1655816454), conn)
            da_ye6.SelectCommand.Parameters.AddWithValue(StringTable.GetString(1655816691), 起始日期)
            Dim cb_ye6 = New System.Data.SQLite.SQLiteCommandBuilder(da_ye6)
            Dim dt_ye6 As New DataTable()

            da_ye6.Fill(dt_ye6)


            '合并年度前后数据
            dt_ye1.Merge(dt_ye2)

            ' Merge appends the rows of dt_ye2, dt_ye3 and dt_ye5 to dt_ye1 and adds any columns
            ' dt_ye1 lacks, so one source can carry amounts another does not; dt_ye6 is not
            ' merged.
            dt_ye1.Merge(dt_ye3)

            dt_ye1.Merge(dt_ye5)

            '按总帐科目分组，一行展示一组内容
            Dim dr_groups As IEnumerable(Of IGrouping(Of String, DataRow)) = dt_ye1.AsEnumerable().GroupBy(Function(row) row.Field(Of String)(StringTable.GetString(1655812414)))
            ' Each group sums ten amount columns. GetValueOrDefault turns null cells, including
            ' those in columns a source table did not have, into 0, so an account present in only
            ' one source still gets full totals: debit opening 100 in one row and null in another
            ' sums to 100.
            Dim account_totals = From dr_group In dr_groups
                            Select New 账务信息 With {
                                      .总账科目 = dr_group.Key,
                                   .初始化借方余额 = dr_group.Sum(Function(dr) dr.Field(Of Double?)(StringTable.GetString(1655812453)).GetValueOrDefault()),
                                   .初始化贷方余额 = dr_group.Sum(Function(dr) dr.Field(Of Double?)(StringTable.GetString(1655812464)).GetValueOrDefault()),
                                   .初始化本年累计借方发生额 = dr_group.Sum(Function(dr) dr.Field(Of Double?)(StringTable.GetString(1655815981)).GetValueOrDefault()),
                                   .初始化本年累计贷方发生额 = dr_group.Sum(Function(dr) dr.Field(Of Double?)(StringTable.GetString(1655815986)).GetValueOrDefault()),
                                   .累计借方发生额 = dr_group.Sum(Function(dr) dr.Field(Of Double?)(StringTable.GetString(1655814253)).GetValueOrDefault()),
                                   .累计贷方发生额 = dr_group.Sum(Function(dr) dr.Field(Of Double?)(StringTable.GetString(1655814264)).GetValueOrDefault()),
                                   .本月借方发生额 = dr_group.Sum(Function(dr) dr.Field(Of Double?)(StringTable.GetString(1655814589)).GetValueOrDefault()),
                                   .本月贷方发生额 = dr_group.Sum(Function(dr) dr.Field(Of Double?)(StringTable.GetString(1655814600)).GetValueOrDefault()),
                                   .本年累计借方发生额 = dr_group.Sum(Function(dr) dr.Field(Of Double?)(StringTable.GetString(1655814615)).GetValueOrDefault()),
                                   .本年累计贷方发生额 = dr_group.Sum(Function(dr) dr.Field(Of Double?)(StringTable.GetString(1655814654)).GetValueOrDefault())
                               }

            Dim alist As List(Of 账务信息) = account_totals.ToList()

            Dim nd1 = ToDataTable(alist)

            ' Runs before any per-account write, bound to the same month end the writes use.
            Using cmd_del_sh As New SQLiteCommand(conn)
                cmd_del_sh.CommandText = StringTable.GetString(1655816553)


                cmd_del_sh.Parameters.AddWithValue(StringTable.GetString(1655820793), 截至日期)
                cmd_del_sh.ExecuteNonQuery()
            End Using
            Using cmd_up_sh As New SQLiteCommand(conn)
                ' Rows are read back by the same column keys used when grouping.
                For Each dr As DataRow In nd1.Rows

                    ' Rows whose account key is DBNull are skipped.
                    If dr(StringTable.GetString(1655812414)) IsNot DBNull.Value Then


                        '初始化金额
                        Dim jfye As Double
                        Dim dfye As Double
                        Dim bnljjfe As Double
                        Dim bnljdfe As Double
                        Dim yjff As Double
                        Dim yjfa As Double
                        Dim allZero As Boolean

                        ' These six amounts are rounded to two decimals and alone decide the skip
                        ' below, so an account whose month or year-to-date movement is nonzero
                        ' while these six are zero gets no row.
                        jfye = Math.Round(Convert.ToDouble(dr(StringTable.GetString(1655812453))), 2)
                        dfye = Math.Round(Convert.ToDouble(dr(StringTable.GetString(1655812464))), 2)
                        bnljjfe = Math.Round(Convert.ToDouble(dr(StringTable.GetString(1655815981))), 2)
                        bnljdfe = Math.Round(Convert.ToDouble(dr(StringTable.GetString(1655815986))), 2)
                        yjff = Math.Round(Convert.ToDouble(dr(StringTable.GetString(1655814253))), 2)
                        yjfa = Math.Round(Convert.ToDouble(dr(StringTable.GetString(1655814264))), 2)

                        allZero = (jfye = 0 AndAlso dfye = 0 AndAlso yjff = 0 AndAlso yjfa = 0 AndAlso bnljjfe = 0 AndAlso bnljdfe = 0)

                        If allZero Then
                            Continue For
                        End If

                        ' The command object is reused for every row, so its parameters are
                        ' cleared each time; otherwise the previous row's parameters would stay
                        ' alongside the new ones.
                        cmd_up_sh.Parameters.Clear()
                        cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655820793), 截至日期)
                        cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655815431), dr.Item(StringTable.GetString(1655812414)))
                        cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655819942), Math.Round(dr.Item(StringTable.GetString(1655812453)), 2))
                        cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655819971), Math.Round(dr.Item(StringTable.GetString(1655812464)), 2))
                        cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655820008), Math.Round(dr.Item(StringTable.GetString(1655814253)), 2))
                        cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655820017), Math.Round(dr.Item(StringTable.GetString(1655814264)), 2))

                        '计算开始至截止日期之间的期末
                        Dim qm1 As Double
                        ' The debit and credit closing balances are each clamped at zero, so at
                        ' most one is nonzero: opening debit 100, opening credit 30, debit 20 and
                        ' credit 50 give 100-30+20-50 = 40 for qm1 and -40, clamped to 0, for
                        ' qmd2.
                        qm1 = jfye - dfye + yjff - yjfa
                        qm1 = If(qm1 < 0, 0, qm1)
                        cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655819806), Math.Round(qm1, 2))

                        Dim qmd2 As Double
                        qmd2 = dfye - jfye + yjfa - yjff
                        qmd2 = If(qmd2 < 0, 0, qmd2)
                        cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655819813), Math.Round(qmd2, 2))

                        cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655819824), Math.Round(dr.Item(StringTable.GetString(1655814589)), 2))
                        cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655819865), Math.Round(dr.Item(StringTable.GetString(1655814600)), 2))

                        ' When the fifth query returned no rows, the initialized year-to-date
                        ' amounts are added to the grouped year-to-date totals, so 500 + 200 gives
                        ' 700; otherwise the grouped totals are written unchanged.
                        If dt_ye6.Rows.Count = 0 Then
                            cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655819878), Math.Round(dr.Item(StringTable.GetString(1655814615)), 2) + bnljjfe)
                            cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655820171), Math.Round(dr.Item(StringTable.GetString(1655814654)), 2) + bnljdfe)
                        Else
                            cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655819878), Math.Round(dr.Item(StringTable.GetString(1655814615)), 2))
                            cmd_up_sh.Parameters.AddWithValue(StringTable.GetString(1655820171), Math.Round(dr.Item(StringTable.GetString(1655814654)), 2))
                        End If

                        ' Executes once per kept account, bound to the same month-end value as the
                        ' first command.
                        cmd_up_sh.CommandText = StringTable.GetString(1655820204)
                        cmd_up_sh.ExecuteNonQuery()
                    End If
                Next
            End Using

        End Using
    End Sub

End Module
