' Reads the voucher and entry tables of the SQLite account books for one month and turns them into
' tables or totals for the forms. The loaders build their connection string from the data folder
' selected and the password typed on MainForm, then match vouchers whose date text starts with the
' chosen year and month. The two Fill subs instead cover the whole month as a date range and write
' rounded debit and credit totals into fixed cells of SummaryForm's grid. The two Has checks scan
' a table that is already loaded, looking at its 项目 code and one amount column. The loaders show
' errors in a message box and return what they hold, whereas GetNetBalance and the Fill subs let
' exceptions reach the caller.
Imports System.Data.SQLite

Partial Friend Module AccountFilters

    ''' <summary>
    ''' Returns True as soon as a row has a 项目 code that starts with 1, whose second character is a
    ''' digit below 4, and whose 借方 amount is zero or null. For example, 12 with an empty debit
    ''' counts and 15 does not. An empty table gives False.
    ''' </summary>
    Public Function HasZeroAmountBelowFour(table As DataTable) As Boolean
        Dim found As Boolean = False
        For Each row As DataRow In table.Rows
            Dim item As String = row("项目").ToString
            ' A null debit is read as 0, so a missing amount counts as zero for the check below.
            Dim amount As Double? = If(IsDBNull(row("借方")), 0, Convert.ToDouble(row("借方")))
            ' AndAlso stops at the first false test, so the length test keeps Substring from
            ' running on the one-character code 1. If the second character is not a digit,
            ' Integer.Parse throws and the exception leaves the function.
            If item.StartsWith("1") AndAlso item.Length > 1 AndAlso Integer.Parse(item.Substring(1, 1)) < 4 AndAlso Convert.ToDouble(amount) = 0 Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Mirrors HasZeroAmountBelowFour on the other codes: it looks for a code starting with 1 whose
    ''' second digit is above 3, checked against the 贷方 column. So 14 or 19 with a zero or null
    ''' credit return True, and 13 never does.
    ''' </summary>
    Public Function HasZeroAmountAboveThree(table As DataTable) As Boolean
        Dim found As Boolean = False
        For Each row As DataRow In table.Rows
            Dim item As String = row("项目").ToString
            Dim amount As Double? = If(IsDBNull(row("贷方")), 0, Convert.ToDouble(row("贷方")))
            If item.StartsWith("1") AndAlso item.Length > 1 AndAlso Integer.Parse(item.Substring(1, 1)) > 3 AndAlso Convert.ToDouble(amount) = 0 Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Returns every voucher entry of the month of day, numbered from 1 in 分录id order, with its own
    ''' id and its number within the voucher. On failure the message is shown and the table is
    ''' returned anyway, so an error and a month without entries can both come back empty.
    ''' </summary>
    Public Function LoadSalesByDate(day As Date) As DataTable
        Dim result As New DataTable() ' 在顶部声明
        Try
            Dim folder As String = My.Forms.MainForm.DataFolderComboBox.SelectedItem.ToString()
            Dim password As String = My.Forms.MainForm.PasswordTextBox.Text.Trim()
            ' The folder text is joined to the file names with no separator added, so the selected
            ' item must already end with one; unlike FileExistsIn, nothing here goes through
            ' Path.Combine.
            Dim summarySource As String = folder & "摘要记录.db"
            Dim ledgerSource As String = summarySource & ";数据源=" & folder & "账簿表.db"
            Dim connectionString As String = "Data Source=" & ledgerSource & ";Password=" & password
            Using connection As New SQLiteConnection(connectionString)
                connection.Open()
                Using command As New SQLiteCommand("SELECT ROW_NUMBER() OVER (ORDER BY b.分录id) AS 序号,b.分录id, b.序号 as 分录序号,b.科目代码,b.科目,b.子目,b.借方,b.贷方,a.日期,a.凭证号 as 凭证字号 FROM 凭证表 a , 分录表 b WHERE b.凭证序号 = a.序号 and a.日期 like @date || '%' order by b.分录id,b.序号", connection)
                    ' The yyyy-MM text followed by the SQL '%' makes LIKE a prefix match, so only
                    ' dates stored as text that begin with that year and month are returned; the
                    ' day part of day is ignored.
                    command.Parameters.AddWithValue("@date", day.ToString("yyyy-MM"))
                    Using reader As SQLiteDataReader = command.ExecuteReader()
                        result.Load(reader)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Works like LoadSalesByDate but groups by 科目代码, so each account code used in the month
    ''' appears once. The other columns come from one of that code's rows as SQLite picks it, not
    ''' from a sum, and ROW_NUMBER numbers the grouped rows.
    ''' </summary>
    Public Function LoadPurchasesByDate(day As Date) As DataTable
        Dim result As New DataTable()
        Try
            Dim folder As String = My.Forms.MainForm.DataFolderComboBox.SelectedItem.ToString()
            Dim password As String = My.Forms.MainForm.PasswordTextBox.Text.Trim()
            Dim summarySource As String = folder & "摘要记录.db"
            Dim ledgerSource As String = summarySource & ";数据源=" & folder & "账簿表.db"
            Dim connectionString As String = "Data Source=" & ledgerSource & ";Password=" & password

            Using connection As New SQLiteConnection(connectionString)
                connection.Open()
                Using command As New SQLiteCommand("SELECT ROW_NUMBER() OVER (ORDER BY b.分录id) AS 序号, b.序号 as 分录序号, b.科目代码,b.科目,b.子目,b.借方,b.贷方,a.日期,a.凭证号 as 凭证字号 FROM 凭证表 a , 分录表 b WHERE b.凭证序号 = a.序号 and a.日期 like @date || '%' group by  b.科目代码 order by b.科目代码,b.分录id,b.序号", connection)
                    command.Parameters.AddWithValue("@date", day.ToString("yyyy-MM"))
                    Using reader As SQLiteDataReader = command.ExecuteReader
                        result.Load(reader)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds one row per voucher of the month, each labelled with the fixed code 320103. The
    ''' voucher table is joined to the account table with no join condition, so every voucher pairs
    ''' with the 320103 account row and repeats its 利润年初 and 利润年末 as debit and credit. With 5
    ''' vouchers and one such account row, the result has 5 rows numbered 1 to 5 that share the same
    ''' two amounts.
    ''' </summary>
    Public Function LoadReturnsByDate(day As Date) As DataTable
        Dim result As New DataTable()
        Try
            Dim folder As String = My.Forms.MainForm.DataFolderComboBox.SelectedItem.ToString()
            Dim password As String = My.Forms.MainForm.PasswordTextBox.Text.Trim()
            Dim summarySource As String = folder & "摘要记录.db"
            Dim ledgerSource As String = summarySource & ";数据源=" & folder & "账簿表.db"
            Dim connectionString As String = "Data Source=" & ledgerSource & ";Password=" & password
            Using connection As New SQLiteConnection(connectionString)
                connection.Open()
                Using command As New SQLiteCommand("SELECT ROW_NUMBER() OVER (ORDER BY a.序号) AS 序号, '320103' 科目代码, '企业往来' 科目, b.利润年初 借方, b.利润年末 贷方, 日期,凭证号 as 凭证字号 FROM 凭证表 a , 科目表 b WHERE b.科目代码='320103' and a.日期 like @date || '%' order by a.序号", connection)
                    command.Parameters.AddWithValue("@date", day.ToString("yyyy-MM"))
                    Using reader As SQLiteDataReader = command.ExecuteReader()
                        result.Load(reader)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns the month's debit total minus its credit total for account 320103. When no entry
    ''' matches, reader.Read is false and the result is 0. Errors are not caught here. Example:
    ''' debits of 1500 and credits of 400 give 1100.
    ''' </summary>
    Public Function GetNetBalance(day As Date) As Double
        Dim folder As String = My.Forms.MainForm.DataFolderComboBox.SelectedItem.ToString()
        Dim password As String = My.Forms.MainForm.PasswordTextBox.Text.Trim()
        Dim summarySource As String = folder & "摘要记录.db"
        Dim ledgerSource As String = summarySource & ";数据源=" & folder & "账簿表.db"
        Dim connectionString As String = "Data Source=" & ledgerSource & ";Password=" & password
        Dim debit As Double = 0
        Dim credit As Double = 0
        Using connection As New SQLiteConnection(connectionString)
            connection.Open()
            ' The account code is fixed, so the grouped query yields at most one row: the month's
            ' debit and credit totals of that account.
            Using command As New SQLiteCommand("SELECT SUM(b.借方),SUM(b.贷方) FROM 凭证表 a , 分录表 b WHERE b.凭证序号 = a.序号 and b.科目代码=@科目代码 and a.日期 like @date || '%' group by b.科目代码", connection)
                command.Parameters.AddWithValue("@科目代码", "320103")

                command.Parameters.AddWithValue("@date", day.ToString("yyyy-MM"))

                Using reader As SQLiteDataReader = command.ExecuteReader
                    If reader.Read() Then
                        ' SUM over amounts that are all null yields null, which is read here as 0.
                        debit = If(IsDBNull(reader(0)), 0, Convert.ToDouble(reader(0)))
                        credit = If(IsDBNull(reader(1)), 0, Convert.ToDouble(reader(1)))
                    End If
                End Using
            End Using
        End Using
        Return debit - credit
    End Function

    ''' <summary>
    ''' Path.Combine inserts the directory separator when folder lacks one, so callers may pass the
    ''' folder with or without a trailing separator.
    ''' </summary>
    Public Function FileExistsIn(folder As String, fileName As String) As Boolean
        Dim fullPath As String = IO.Path.Combine(folder, fileName)
        Return IO.File.Exists(fullPath)
    End Function

    ''' <summary>
    ''' Totals all debit and credit amounts of the entries dated in the month picked on MainForm and
    ''' writes them, rounded to two places, into SummaryForm's grid. It opens the database under the
    ''' data folder with an empty password.
    ''' </summary>
    Public Sub FillMonthlySummary()
        Try
            Dim folder As String = My.Forms.MainForm.DataFolderComboBox.SelectedItem.ToString()
            Dim summarySource As String = folder & "摘要记录.db"
            Dim accountSource As String = summarySource & ";数据源=" & folder & "科目表2.db"
            Dim connectionString As String = "Data Source=" & accountSource & ";Password="
            Dim selectedDate As Date = My.Forms.MainForm.PeriodPicker.Value
            Dim selectedYear As Integer = selectedDate.Year ' 获取年份
            Dim selectedMonth As Integer = selectedDate.Month   ' 获取月份
            ' The last day of the month plus one day minus one second gives the month's last
            ' second, and the start is day 1 of that month. For a 30-day month the range runs from
            ' day 1 at midnight to day 30 at 23:59:59, so entries timed during the last day still
            ' fall inside BETWEEN.
            Dim nextDay As Date = New Date(selectedYear, selectedMonth, Date.DaysInMonth(selectedYear, selectedMonth)).Date
            nextDay = nextDay.AddDays(1)
            Dim endDate As Date = nextDay.AddSeconds(-1)
            Dim startDate As Date = DateSerial(endDate.Year, endDate.Month, 1)
            Using connection As New SQLiteConnection(connectionString)
                connection.Open()
                Dim sql As String = ("SELECT a.日期, a.凭证号, b.项目, b.科目代码, b.科目, b.子目, b.借方, b.贷方 FROM 凭证表 a INNER JOIN 分录表 b ON a.序号 = b.凭证序号 WHERE a.日期 BETWEEN @StartDate AND @EndDate ORDER BY a.序号, b.序号")
                Using debitAdapter As New SQLiteDataAdapter(sql, connection)
                    debitAdapter.SelectCommand.Parameters.AddWithValue("@StartDate", startDate)
                    debitAdapter.SelectCommand.Parameters.AddWithValue("@EndDate", endDate)
                    Dim debitBuilder As New SQLiteCommandBuilder(debitAdapter)
                    Dim debitTable As New DataTable()
                    debitAdapter.Fill(debitTable)
                    ' Reads the same rows in the same order as the first query, with a constant
                    ' 'B' in place of the stored 项目; only the 贷方 side of these rows is used below.
                    sql = ("SELECT 'B' 项目, a.日期, a.凭证号, b.科目代码, b.科目, b.子目, b.借方, b.贷方 FROM 凭证表 a INNER JOIN 分录表 b ON a.序号 = b.凭证序号 WHERE a.日期 BETWEEN @StartDate AND @EndDate ORDER BY a.序号, b.序号")
                    Using creditAdapter As New SQLiteDataAdapter(sql, connection)
                        creditAdapter.SelectCommand.Parameters.AddWithValue("@StartDate", startDate)
                        creditAdapter.SelectCommand.Parameters.AddWithValue("@EndDate", endDate)
                        Dim creditBuilder As New SQLiteCommandBuilder(creditAdapter)
                        Dim creditTable As New DataTable()
                        creditAdapter.Fill(creditTable)
                        Dim combined As New DataTable()
                        combined.Columns.Add("借方凭证字号")
                        combined.Columns.Add("借方科目代码")
                        combined.Columns.Add("借方科目")
                        combined.Columns.Add("借方子目")
                        combined.Columns.Add("借方金额")
                        combined.Columns.Add("贷方科目代码")
                        combined.Columns.Add("贷方科目")
                        combined.Columns.Add("贷方子目")
                        combined.Columns.Add("贷方凭证字号")
                        combined.Columns.Add("贷方金额")

                        ' Row i pairs the debit-side fields from the first table with the
                        ' credit-side fields from the second. If the two row counts differ, the
                        ' shorter side is left DBNull in the extra rows, and those cells add 0 to
                        ' the totals.
                        For i As Integer = 0 To Math.Max(debitTable.Rows.Count, creditTable.Rows.Count) - 1
                            Dim newRow As DataRow = combined.NewRow()
                            If i < debitTable.Rows.Count Then
                                newRow("借方凭证字号") = debitTable.Rows(i)("凭证号")
                                newRow("借方科目代码") = debitTable.Rows(i)("科目代码")
                                newRow("借方科目") = debitTable.Rows(i)("科目")
                                newRow("借方子目") = debitTable.Rows(i)("子目")
                                newRow("借方金额") = debitTable.Rows(i)("借方")
                            End If
                            If i < creditTable.Rows.Count Then
                                newRow("贷方科目代码") = creditTable.Rows(i)("科目代码")
                                newRow("贷方科目") = creditTable.Rows(i)("科目")
                                newRow("贷方子目") = creditTable.Rows(i)("子目")
                                newRow("贷方凭证字号") = creditTable.Rows(i)("凭证号")
                                newRow("贷方金额") = creditTable.Rows(i)("贷方")
                            End If
                            combined.Rows.Add(newRow)
                        Next
                        ' Null amounts add 0, and rounding to two decimals happens only after the
                        ' full-precision sum. For example, debits of 120.5 and 79.5 total 200.
                        Dim debitSum As Double = combined.AsEnumerable().Sum(Function(row) If(IsDBNull(row("借方金额")), 0, Convert.ToDouble(row("借方金额"))))
                        Dim debitTotal As Double = Math.Round(debitSum, 2)

                        Dim creditSum As Double = combined.AsEnumerable().Sum(Function(row) If(IsDBNull(row("贷方金额")), 0, Convert.ToDouble(row("贷方金额"))))
                        Dim creditTotal As Double = Math.Round(creditSum, 2)

                        ' The positions are fixed: row 1 gets the debit total and row 2 the credit
                        ' total in column 12, and row 3 gets their sum in column 13, so debits and
                        ' credits of 200 each show 400 there. The grid must already have at least
                        ' 4 rows and 14 columns, or an index exception is thrown.
                        My.Forms.SummaryForm.SummaryGridView.Rows(1).Cells(12).Value = debitTotal ' currentMonth
                        My.Forms.SummaryForm.SummaryGridView.Rows(2).Cells(12).Value = creditTotal ' currentMonth
                        My.Forms.SummaryForm.SummaryGridView.Rows(3).Cells(13).Value = creditTotal + debitTotal ' currentMonth
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Produces the same totals in the same grid cells as FillMonthlySummary, but takes the
    ''' database file from databasePath, which is used as the whole data source with an empty
    ''' password.
    ''' </summary>
    Public Sub FillSummaryForPeriod(databasePath As String)
        Try
            Dim folder As String = My.Forms.MainForm.DataFolderComboBox.SelectedItem.ToString()
            Dim source As String = databasePath

            Dim connectionString As String = "Data Source=" & source & ";Password="
            Dim selectedDate As Date = My.Forms.MainForm.PeriodPicker.Value
            Dim selectedYear As Integer = selectedDate.Year ' 获取年份
            Dim selectedMonth As Integer = selectedDate.Month   ' 获取月份
            Dim nextDay As Date = New Date(selectedYear, selectedMonth, Date.DaysInMonth(selectedYear, selectedMonth)).Date
            nextDay = nextDay.AddDays(1)
            Dim endDate As Date = nextDay.AddSeconds(-1)
            Dim startDate As Date = DateSerial(endDate.Year, endDate.Month, 1)
            Using connection As New SQLiteConnection(connectionString)
                connection.Open()
                Dim sql As String = ("SELECT a.日期, a.凭证号, b.项目, b.科目代码, b.科目, b.子目, b.借方, b.贷方 FROM 凭证表 a INNER JOIN 分录表 b ON a.序号 = b.凭证序号 WHERE a.日期 BETWEEN @StartDate AND @EndDate ORDER BY a.序号, b.序号")
                Using debitAdapter As New SQLiteDataAdapter(sql, connection)
                    debitAdapter.SelectCommand.Parameters.AddWithValue("@StartDate", startDate)
                    debitAdapter.SelectCommand.Parameters.AddWithValue("@EndDate", endDate)
                    Dim debitBuilder As New SQLiteCommandBuilder(debitAdapter)
                    Dim debitTable As New DataTable()
                    debitAdapter.Fill(debitTable)
                    sql = ("SELECT 'B' 项目, a.日期, a.凭证号, b.科目代码, b.科目, b.子目, b.借方, b.贷方 FROM 凭证表 a INNER JOIN 分录表 b ON a.序号 = b.凭证序号 WHERE a.日期 BETWEEN @StartDate AND @EndDate ORDER BY a.序号, b.序号")
                    Using creditAdapter As New SQLiteDataAdapter(sql, connection)
                        creditAdapter.SelectCommand.Parameters.AddWithValue("@StartDate", startDate)
                        creditAdapter.SelectCommand.Parameters.AddWithValue("@EndDate", endDate)
                        Dim creditBuilder As New SQLiteCommandBuilder(creditAdapter)
                        Dim creditTable As New DataTable()
                        creditAdapter.Fill(creditTable)
                        Dim combined As New DataTable()
                        combined.Columns.Add("借方凭证字号")
                        combined.Columns.Add("借方科目代码")
                        combined.Columns.Add("借方科目")
                        combined.Columns.Add("借方子目")
                        combined.Columns.Add("借方金额")
                        combined.Columns.Add("贷方科目代码")
                        combined.Columns.Add("贷方科目")
                        combined.Columns.Add("贷方子目")
                        combined.Columns.Add("贷方凭证字号")
                        combined.Columns.Add("贷方金额")

                        For i As Integer = 0 To Math.Max(debitTable.Rows.Count, creditTable.Rows.Count) - 1
                            Dim newRow As DataRow = combined.NewRow()
                            If i < debitTable.Rows.Count Then
                                newRow("借方凭证字号") = debitTable.Rows(i)("凭证号")
                                newRow("借方科目代码") = debitTable.Rows(i)("科目代码")
                                newRow("借方科目") = debitTable.Rows(i)("科目")
                                newRow("借方子目") = debitTable.Rows(i)("子目")
                                newRow("借方金额") = debitTable.Rows(i)("借方")
                            End If
                            If i < creditTable.Rows.Count Then
                                newRow("贷方科目代码") = creditTable.Rows(i)("科目代码")
                                newRow("贷方科目") = creditTable.Rows(i)("科目")
                                newRow("贷方子目") = creditTable.Rows(i)("子目")
                                newRow("贷方凭证字号") = creditTable.Rows(i)("凭证号")
                                newRow("贷方金额") = creditTable.Rows(i)("贷方")
                            End If
                            combined.Rows.Add(newRow)

                        Next
                        Dim debitSum As Double = combined.AsEnumerable().Sum(Function(row) If(IsDBNull(row("借方金额")), 0, Convert.ToDouble(row("借方金额"))))
                        Dim debitTotal As Double = Math.Round(debitSum, 2)
                        Dim creditSum As Double = combined.AsEnumerable().Sum(Function(row) If(IsDBNull(row("贷方金额")), 0, Convert.ToDouble(row("贷方金额"))))
                        Dim creditTotal As Double = Math.Round(creditSum, 2)

                        My.Forms.SummaryForm.SummaryGridView.Rows(1).Cells(12).Value = debitTotal ' currentMonth
                        My.Forms.SummaryForm.SummaryGridView.Rows(2).Cells(12).Value = creditTotal ' currentMonth
                        My.Forms.SummaryForm.SummaryGridView.Rows(3).Cells(13).Value = creditTotal + debitTotal ' currentMonth
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Module
