' Computes per-account amounts for a chosen period, either by searching the in-memory Records and
' Logs collections or by querying the SQLite ledger database named by MainForm.editions. Most
' methods derive their target dates from MainForm.PeriodPicker: the month end, the quarter bounds,
' or a prior year end. Their results therefore follow that control, and the methods share no state
' beyond those form controls and collections. Each database method opens and disposes its own
' connection, command and reader per call and reads only the first returned row, so the SQL
' ordering decides which row counts. A missing record or row yields zero rather than an error.
Imports System.Data.SQLite

Partial Module AccountFilters

    ''' <summary>
    ''' 获取所选日期前两年年末的累计贷方减累计借方。
    ''' </summary>
    Public Function GetTwoYearsBackGrowth(科目名称 As String) As Double

        Dim 年初累计数 As Double = 0
        Dim 借方 As Double = 0
        Dim 贷方 As Double = 0
        ' Targets December 31 two years before the selected year, so picking any date in 2024
        ' looks up 2022-12-31.
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year - 2
        Dim 日期 As Date = New Date(年份, 12, 31)

        ' The first match in Records order wins, and a record with no posted date also matches, so
        ' an undated record can be chosen ahead of the dated year-end row.
        Dim 科目 As JournalEntry = Records.FirstOrDefault(Function(s) s.AccountCode = 科目名称 AndAlso (s.PostedDate Is Nothing OrElse s.PostedDate = 日期))

        If 科目 IsNot Nothing Then
            借方 = 科目.CumulativeDebit.Value
            贷方 = 科目.CumulativeCredit.Value
        End If

        年初累计数 = 贷方 - 借方
        ' Credit minus debit, the opposite sign to the database methods below, which return debit
        ' minus credit; with no matching record both sides stay 0.
        Return 年初累计数
    End Function

    ''' <summary>
    ''' Returns debit minus credit from the latest ledger row strictly before 日期, that is, the
    ''' cumulative position as the day opens. The account name is read from MainForm.PasswordTextBox
    ''' rather than passed in.
    ''' </summary>
    Public Function GetDayDifference(ByVal 日期 As Date) As Double
        Dim 月初累计数 As Double = 0
        Dim 借方 As Double = 0
        Dim 贷方 As Double = 0
        Dim 会计账套源数据路径 As String = MainForm.editions.SelectedItem.ToString
        Dim 科目名称 As String = MainForm.PasswordTextBox.Text.Trim
        Dim 账套文件夹路径 As String = "" & 会计账套源数据路径 & ""
        ' With the empty pieces dropped, the path is the selected edition text written twice, then
        ' .db, relative to the working directory: edition A gives AA.db.
        Dim 数据库路径 As String = 账套文件夹路径 & "" & 会计账套源数据路径 & ".db"
        Dim 连接字符串 As String = "Data Source=" & 数据库路径 & ";Version=3;"

        ' Strict < excludes rows dated on 日期 itself, and the descending order puts the most recent
        ' earlier row first. Dates are passed as yyyy-MM-dd text, so the comparison orders
        ' correctly only when the date column holds that same text form.
        Dim 查询SQL代码 As String = "select 累计借方,累计贷方 from 科目总账记录表 where 科目名称=@科目名称 and date<@查询日期
order by date desc"

        Using 数据库连接 As New SQLiteConnection(连接字符串)
            数据库连接.Open()

            Using 命令 As New SQLiteCommand(查询SQL代码, 数据库连接)
                命令.Parameters.AddWithValue("@科目名称", 科目名称)
                命令.Parameters.AddWithValue("@查询日期", 日期.ToString("yyyy-MM-dd"))

                Using 数据读取器 As SQLiteDataReader = 命令.ExecuteReader()
                    ' Only the first row is read. With no earlier row both amounts stay zero, and
                    ' NULL columns also count as zero.
                    If 数据读取器.Read() Then
                        借方 = If(IsDBNull(数据读取器(0)), 0, Convert.ToDouble(数据读取器(0)))
                        贷方 = If(IsDBNull(数据读取器(1)), 0, Convert.ToDouble(数据读取器(1)))
                    End If
                End Using
            End Using
        End Using

        月初累计数 = 借方 - 贷方
        Return 月初累计数
    End Function

    ''' <summary>
    ''' Same lookup as GetDayDifference but with &lt;=, so a row dated exactly 日期 is included and
    ''' the result is the position at the close of that day.
    ''' </summary>
    Public Function GetDayDifferenceTotals(ByVal 日期 As Date) As Double
        Dim 月末累计数 As Double = 0
        Dim 借方 As Double = 0
        Dim 贷方 As Double = 0
        Dim 会计账套源数据路径 As String = MainForm.editions.SelectedItem.ToString
        Dim 科目名称 As String = MainForm.PasswordTextBox.Text.Trim
        Dim 账套文件夹路径 As String = "" & 会计账套源数据路径 & ""
        Dim 数据库路径 As String = 账套文件夹路径 & "" & 会计账套源数据路径 & ".db"
        Dim 连接字符串 As String = "Data Source=" & 数据库路径 & ";Version=3;"

        Dim 查询SQL代码 As String = "select 累计借方,累计贷方 from 科目总账记录表 where 科目名称=@科目名称 and date<=@查询日期
order by date desc"

        Using 数据库连接 As New SQLiteConnection(连接字符串)
            数据库连接.Open()

            Using 命令 As New SQLiteCommand(查询SQL代码, 数据库连接)
                命令.Parameters.AddWithValue("@科目名称", 科目名称)
                命令.Parameters.AddWithValue("@查询日期", 日期.ToString("yyyy-MM-dd"))

                Using 数据读取器 As SQLiteDataReader = 命令.ExecuteReader()
                    If 数据读取器.Read() Then
                        借方 = If(IsDBNull(数据读取器(0)), 0, Convert.ToDouble(数据读取器(0)))
                        贷方 = If(IsDBNull(数据读取器(1)), 0, Convert.ToDouble(数据读取器(1)))
                    End If
                End Using
            End Using
        End Using

        月末累计数 = 借方 - 贷方
        Return 月末累计数
    End Function

    ''' <summary>
    ''' Uses the same query and arithmetic as GetDayDifferenceTotals, so both return the same value
    ''' for the same date and account.
    ''' </summary>
    Public Function GetDayDifferenceCounts(ByVal 日期 As Date) As Double
        Dim 季末累计数 As Double = 0
        Dim 借方 As Double = 0
        Dim 贷方 As Double = 0
        Dim 会计账套源数据路径 As String = MainForm.editions.SelectedItem.ToString
        Dim 科目名称 As String = MainForm.PasswordTextBox.Text.Trim
        Dim 账套文件夹路径 As String = "" & 会计账套源数据路径 & ""
        Dim 数据库路径 As String = 账套文件夹路径 & "" & 会计账套源数据路径 & ".db"
        Dim 连接字符串 As String = "Data Source=" & 数据库路径 & ";Version=3;"

        Dim 查询SQL代码 As String = "select 累计借方,累计贷方 from 科目总账记录表 where 科目名称=@科目名称 and date<=@查询日期
order by date desc"

        Using 数据库连接 As New SQLiteConnection(连接字符串)
            数据库连接.Open()

            Using 命令 As New SQLiteCommand(查询SQL代码, 数据库连接)
                命令.Parameters.AddWithValue("@科目名称", 科目名称)
                命令.Parameters.AddWithValue("@查询日期", 日期.ToString("yyyy-MM-dd"))

                Using 数据读取器 As SQLiteDataReader = 命令.ExecuteReader()
                    If 数据读取器.Read() Then
                        借方 = If(IsDBNull(数据读取器(0)), 0, Convert.ToDouble(数据读取器(0)))
                        贷方 = If(IsDBNull(数据读取器(1)), 0, Convert.ToDouble(数据读取器(1)))
                    End If
                End Using
            End Using
        End Using

        季末累计数 = 借方 - 贷方
        Return 季末累计数
    End Function

    Public Function GetDayDifferenceDetails(ByVal 日期 As Date) As Double
        Dim 累计数 As Double = 0
        Dim 借方 As Double = 0
        Dim 贷方 As Double = 0
        Dim 会计账套源数据路径 As String = MainForm.editions.SelectedItem.ToString
        Dim 科目名称 As String = MainForm.PasswordTextBox.Text.Trim
        Dim 账套文件夹路径 As String = "" & 会计账套源数据路径 & ""
        Dim 数据库路径 As String = 账套文件夹路径 & "" & 会计账套源数据路径 & ".db"
        Dim 连接字符串 As String = "Data Source=" & 数据库路径 & ";Version=3;"

        Dim 查询SQL代码 As String = ""

        Using 数据库连接 As New SQLiteConnection(连接字符串)
            数据库连接.Open()

            Using 命令 As New SQLiteCommand(查询SQL代码, 数据库连接)
                命令.Parameters.AddWithValue("@查询日期", 日期.ToString("yyyy-MM-dd"))

                Using 数据读取器 As SQLiteDataReader = 命令.ExecuteReader()
                    If 数据读取器.Read() Then
                        借方 = If(IsDBNull(数据读取器(0)), 0, Convert.ToDouble(数据读取器(0)))
                        贷方 = If(IsDBNull(数据读取器(1)), 0, Convert.ToDouble(数据读取器(1)))
                    End If
                End Using
            End Using
        End Using

        累计数 = 借方 - 贷方
        Return 累计数
    End Function

    ''' <summary>
    ''' 获取某科目在所选日期所在季度的本季累计发生数。
    ''' </summary>
    Public Function GetQuarterTotal(科目名称 As String) As Double
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month
        ' Finds the quarter by integer division. Month 5 gives (4 \ 3) + 1 = 2, start month 4 and
        ' end month 6, so the range runs from April 1 to June 30 of the selected year.
        Dim 季度 As Integer = ((月份 - 1) \ 3) + 1
        Dim 季度开始月份 As Integer = (季度 - 1) * 3 + 1
        Dim 季度结束月份 As Integer = 季度 * 3
        Dim 季度开始日期 As Date = New Date(年份, 季度开始月份, 1)
        Dim 季度结束日期 As Date = New Date(年份, 季度结束月份, DateTime.DaysInMonth(年份, 季度结束月份))

        Dim 累计发生数 As Double = 0
        ' Both quarter bounds are inclusive. Every record for the account dated inside the quarter
        ' adds its MonthDebit to the total.
        Dim 符合条件的记录 = Records.Where(Function(s) s.AccountCode = 科目名称 AndAlso s.PostedDate >= 季度开始日期 AndAlso s.PostedDate <= 季度结束日期)

        For Each record In 符合条件的记录
            累计发生数 += record.MonthDebit
        Next

        Return 累计发生数
    End Function

    ''' <summary>
    ''' 获取某科目在所选月份月末的本月借方数。
    ''' </summary>
    Public Function GetCurrentMonthValue(科目名称 As String) As Double
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year ' 获取当前选择的年份
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month ' 获取当前选择的月份
        Dim 截至日期 As Date = New Date(年份, 月份, DateTime.DaysInMonth(年份, 月份)) ' 确定本月的最后一天
        ' Only a record posted exactly on the month-end date matches. The first such record in
        ' Records order is used, and 0 is returned when none exists.
        Dim 符合条件的记录 = Records.FirstOrDefault(Function(s) s.AccountCode = 科目名称 AndAlso s.PostedDate = 截至日期)
        Dim 年初至上月累计数 As Double = 0
        If 符合条件的记录 IsNot Nothing Then
            年初至上月累计数 = 符合条件的记录.MonthDebit.Value ' 取本月的借方数
        End If
        Return 年初至上月累计数
    End Function

    ''' <summary>
    ''' 获取某科目在所选月份月末的本年累计借方数。
    ''' </summary>
    Public Function GetMonthAmount(科目名称 As String) As Double
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month
        Dim 截至日期 As Date = New Date(年份, 月份, DateTime.DaysInMonth(年份, 月份))
        Dim 本年累计借方 As Double = 0
        ' Uses the same month-end lookup as GetCurrentMonthValue but reads YtdDebit.
        Dim 符合条件的记录 = Records.FirstOrDefault(Function(s) s.AccountCode = 科目名称 AndAlso s.PostedDate = 截至日期)
        If 符合条件的记录 IsNot Nothing Then
            本年累计借方 = 符合条件的记录.YtdDebit.Value
        End If
        Return 本年累计借方
    End Function

    ''' <summary>
    ''' Builds the connection through SQLiteConnectionStringBuilder with the password from
    ''' MainForm.PasswordTextBox, which puts the values into a well-formed connection string. The
    ''' first column of the first row becomes the result, and NULL or no row gives 0.
    ''' </summary>
    Public Function GetMonthEndValue(科目名称 As String) As Double
        Dim 会计账套源数据路径 As String = MainForm.editions.SelectedItem.ToString
        Dim 密码 As String = MainForm.PasswordTextBox.Text.Trim
        Dim 账套文件夹路径 As String = "" & 会计账套源数据路径 & ""
        Dim 数据库路径 As String = 账套文件夹路径 & "" & 会计账套源数据路径 & ".db"
        Dim 连接字符串 As String = New SQLiteConnectionStringBuilder With {.DataSource = 数据库路径, .Version = 3, .Password = 密码}.ConnectionString
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month
        ' The month end comes from DaysInMonth, so February 2024 resolves to 2024-02-29 and is
        ' passed to the query as yyyy-MM-dd text.
        Dim 月末日期 As Date = New Date(年份, 月份, DateTime.DaysInMonth(年份, 月份))
        Dim 查询日期 As String = 月末日期.ToString("yyyy-MM-dd")
        Dim 月末数 As Double = 0

        Dim 查询SQL代码 As String = ""

        Using 数据库连接 As New SQLiteConnection(连接字符串)
            数据库连接.Open()

            Using 命令 As New SQLiteCommand(查询SQL代码, 数据库连接)
                命令.Parameters.AddWithValue("@科目名称", 科目名称)
                命令.Parameters.AddWithValue("@查询日期", 查询日期)

                Using 数据读取器 As SQLiteDataReader = 命令.ExecuteReader()
                    If 数据读取器.Read() Then
                        月末数 = If(IsDBNull(数据读取器(0)), 0, Convert.ToDouble(数据读取器(0)))
                    End If
                End Using
            End Using
        End Using

        Return 月末数
    End Function

    ''' <summary>
    ''' Uses the same connection, month-end date and single-value read as GetMonthEndValue.
    ''' </summary>
    Public Function GetMonthEndTotal(科目名称 As String) As Double
        Dim 会计账套源数据路径 As String = MainForm.editions.SelectedItem.ToString
        Dim 密码 As String = MainForm.PasswordTextBox.Text.Trim
        Dim 账套文件夹路径 As String = "" & 会计账套源数据路径 & ""
        Dim 数据库路径 As String = 账套文件夹路径 & "" & 会计账套源数据路径 & ".db"
        Dim 连接字符串 As String = New SQLiteConnectionStringBuilder With {.DataSource = 数据库路径, .Version = 3, .Password = 密码}.ConnectionString
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month
        Dim 月末日期 As Date = New Date(年份, 月份, DateTime.DaysInMonth(年份, 月份))
        Dim 查询日期 As String = 月末日期.ToString("yyyy-MM-dd")
        Dim 月末合计 As Double = 0

        Dim 查询SQL代码 As String = ""

        Using 数据库连接 As New SQLiteConnection(连接字符串)
            数据库连接.Open()

            Using 命令 As New SQLiteCommand(查询SQL代码, 数据库连接)
                命令.Parameters.AddWithValue("@科目名称", 科目名称)
                命令.Parameters.AddWithValue("@查询日期", 查询日期)

                Using 数据读取器 As SQLiteDataReader = 命令.ExecuteReader()
                    If 数据读取器.Read() Then
                        月末合计 = If(IsDBNull(数据读取器(0)), 0, Convert.ToDouble(数据读取器(0)))
                    End If
                End Using
            End Using
        End Using

        Return 月末合计
    End Function

    ''' <summary>
    ''' Connects like GetMonthEndValue and computes the quarter bounds the same way as
    ''' GetQuarterTotal, then passes them as yyyy-MM-dd text. The first column of the first row is
    ''' returned, or 0 when it is NULL or absent.
    ''' </summary>
    Public Function GetQuarterSqlTotal(科目名称 As String) As Double
        Dim 会计账套源数据路径 As String = MainForm.editions.SelectedItem.ToString
        Dim 密码 As String = MainForm.PasswordTextBox.Text.Trim
        Dim 账套文件夹路径 As String = "" & 会计账套源数据路径 & ""
        Dim 数据库路径 As String = 账套文件夹路径 & "" & 会计账套源数据路径 & ".db"
        Dim 连接字符串 As String = New SQLiteConnectionStringBuilder With {.DataSource = 数据库路径, .Version = 3, .Password = 密码}.ConnectionString
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month
        Dim 季度 As Integer = ((月份 - 1) \ 3) + 1
        Dim 季度开始月份 As Integer = (季度 - 1) * 3 + 1
        Dim 季度结束月份 As Integer = 季度 * 3
        Dim 季度开始日期 As Date = New Date(年份, 季度开始月份, 1)
        Dim 季度结束日期 As Date = New Date(年份, 季度结束月份, DateTime.DaysInMonth(年份, 季度结束月份))
        Dim 开始日期 As String = 季度开始日期.ToString("yyyy-MM-dd")
        Dim 结束日期 As String = 季度结束日期.ToString("yyyy-MM-dd")
        Dim 季度合计 As Double = 0

        Dim 查询SQL代码 As String = ""

        Using 数据库连接 As New SQLiteConnection(连接字符串)
            数据库连接.Open()

            Using 命令 As New SQLiteCommand(查询SQL代码, 数据库连接)
                命令.Parameters.AddWithValue("@科目名称", 科目名称)
                命令.Parameters.AddWithValue("", 开始日期)
                命令.Parameters.AddWithValue("", 结束日期)

                Using 数据读取器 As SQLiteDataReader = 命令.ExecuteReader()
                    If 数据读取器.Read() Then
                        季度合计 = If(IsDBNull(数据读取器(0)), 0, Convert.ToDouble(数据读取器(0)))
                    End If
                End Using
            End Using
        End Using

        Return 季度合计
    End Function

    ''' <summary>
    ''' 获取某科目在所选月份月末的本年累计贷方数。
    ''' </summary>
    Public Function GetMonthSecondaryValue(科目名称 As String) As Double
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month
        Dim 截至日期 As Date = New Date(年份, 月份, DateTime.DaysInMonth(年份, 月份))
        Dim 本年累计贷方 As Double = 0
        ' Uses the same month-end record lookup as GetMonthAmount but reads YtdCredit.
        Dim 符合条件的记录 = Records.FirstOrDefault(Function(s) s.AccountCode = 科目名称 AndAlso s.PostedDate = 截至日期)
        If 符合条件的记录 IsNot Nothing Then
            本年累计贷方 = 符合条件的记录.YtdCredit.Value
        End If
        Return 本年累计贷方
    End Function

    ''' <summary>
    ''' 获取某科目上年同月月末的本年累计借方数。
    ''' </summary>
    Public Function GetPreviousYearValue(科目名称 As String) As Double
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year - 1 ' 上一年
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month ' 当前月份
        Dim 上年底日期 As Date = New Date(年份, 月份, DateTime.DaysInMonth(年份, 月份)) ' 上年同月的最后一天

        ' 在科目总账表中找到指定科目名称的记录
        Dim 符合条件的记录 = Records.FirstOrDefault(Function(s) s.AccountCode = 科目名称 AndAlso s.PostedDate = 上年底日期)

        ' DaysInMonth is evaluated for the prior year, so selecting February 2025 targets
        ' 2024-02-29, and selecting February 2024 targets 2023-02-28.
        Dim 上年累计数 As Double = 0
        If 符合条件的记录 IsNot Nothing Then
            ' 取上年同期的本年累计借方数
            上年累计数 = 符合条件的记录.YtdDebit.Value
        End If

        Return 上年累计数
    End Function

    ''' <summary>
    ''' Sums Debit over Logs entries whose Label equals the account and whose Date equals the
    ''' month-end date exactly. Entries dated earlier in the month are excluded, as are entries on
    ''' the last day that carry a time of day.
    ''' </summary>
    Public Function GetMonthlySumTotal(科目名称 As String) As Double
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month
        Dim 月末日期 As Date = New Date(年份, 月份, DateTime.DaysInMonth(年份, 月份))
        Dim 符合条件的记录 = Logs.Where(Function(l) l.Label = 科目名称 AndAlso l.Date = 月末日期)
        ' The nullable Sum overload skips null debits and returns 0 when nothing matches, so
        ' .Value does not fail on an empty result.
        Return 符合条件的记录.Sum(Function(l) l.Debit).Value
    End Function

    ''' <summary>
    ''' Credit counterpart of GetMonthlySumTotal, with the same exact month-end date match.
    ''' </summary>
    Public Function GetMonthlyPairTotal(科目名称 As String) As Double
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month
        Dim 月末日期 As Date = New Date(年份, 月份, DateTime.DaysInMonth(年份, 月份))
        Dim 符合条件的记录 = Logs.Where(Function(l) l.Label = 科目名称 AndAlso l.Date = 月末日期)
        Return 符合条件的记录.Sum(Function(l) l.Credit).Value
    End Function

    ''' <summary>
    ''' Sums Debit over Logs for the account across the quarter that contains the selected month,
    ''' bounds inclusive. The quarter end is midnight on its last day, so a log on that day with a
    ''' later time would be left out.
    ''' </summary>
    Public Function GetQuarterlySum(科目名称 As String) As Double
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month
        Dim 季度 As Integer = ((月份 - 1) \ 3) + 1
        Dim 季度开始月份 As Integer = (季度 - 1) * 3 + 1
        Dim 季度结束月份 As Integer = 季度 * 3
        Dim 季度开始日期 As Date = New Date(年份, 季度开始月份, 1)
        Dim 季度结束日期 As Date = New Date(年份, 季度结束月份, DateTime.DaysInMonth(年份, 季度结束月份))
        Dim 符合条件的记录 = Logs.Where(Function(l) l.Label = 科目名称 AndAlso l.Date >= 季度开始日期 AndAlso l.Date <= 季度结束日期)
        Return 符合条件的记录.Sum(Function(l) l.Debit).Value
    End Function

    ''' <summary>
    ''' Credit counterpart of GetQuarterlySum, using the same quarter bounds.
    ''' </summary>
    Public Function GetQuarterlySumAlt(科目名称 As String) As Double
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 月份 As Integer = MainForm.PeriodPicker.Value.Month
        Dim 季度 As Integer = ((月份 - 1) \ 3) + 1
        Dim 季度开始月份 As Integer = (季度 - 1) * 3 + 1
        Dim 季度结束月份 As Integer = 季度 * 3
        Dim 季度开始日期 As Date = New Date(年份, 季度开始月份, 1)
        Dim 季度结束日期 As Date = New Date(年份, 季度结束月份, DateTime.DaysInMonth(年份, 季度结束月份))
        Dim 符合条件的记录 = Logs.Where(Function(l) l.Label = 科目名称 AndAlso l.Date >= 季度开始日期 AndAlso l.Date <= 季度结束日期)
        Return 符合条件的记录.Sum(Function(l) l.Credit).Value
    End Function

    ''' <summary>
    ''' Returns the year-to-date debit for the selected year, adding an opening amount only when
    ''' that year is the earliest one in Logs.
    ''' </summary>
    Public Function GetYearToDateAmount(科目名称 As String) As Double
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        ' l.Date.Value is read only for logs carrying this label, so every such log must have a
        ' date or the query throws.
        Dim 本年借方合计 As Double? = Logs.Where(Function(l) l.Label = 科目名称 AndAlso l.Date.Value.Year = 年份).Sum(Function(l) l.Debit)
        ' The opening amount is the sum of every positive Balance logged for this account in any
        ' year; zero and negative balances are ignored.
        Dim 期初余额 As Double = Logs.Where(Function(l) l.Label = 科目名称 AndAlso l.Balance > 0).Sum(Function(l) l.Balance.GetValueOrDefault())
        ' The earliest year is taken across the dated logs of every account, not just this one.
        ' With no dated log it falls back to the selected year, which makes the opening amount
        ' apply.
        Dim 最早年份 As Integer = If(Logs.Any(Function(l) l.Date.HasValue), Logs.Where(Function(l) l.Date.HasValue).Min(Function(l) l.Date.GetValueOrDefault().Year), 年份)
        ' If logs span 2021 to 2023, picking 2021 returns debits plus the opening amount, while
        ' picking 2022 returns the debits alone.
        Dim 本年累计借方 As Double? = If(年份 = 最早年份, 本年借方合计 + 期初余额, 本年借方合计)
        Return 本年累计借方.Value
    End Function

    ''' <summary>
    ''' Credit version of GetYearToDateAmount: it adds the same positive-balance opening amount when
    ''' the selected year is the earliest year in Logs.
    ''' </summary>
    Public Function GetPriorYearToDateAmount(科目名称 As String) As Double
        Dim 年份 As Integer = MainForm.PeriodPicker.Value.Year
        Dim 本年贷方合计 As Double? = Logs.Where(Function(l) l.Label = 科目名称 AndAlso l.Date.Value.Year = 年份).Sum(Function(l) l.Credit)
        Dim 期初余额 As Double = Logs.Where(Function(l) l.Label = 科目名称 AndAlso l.Balance > 0).Sum(Function(l) l.Balance.GetValueOrDefault())
        Dim 最早年份 As Integer = If(Logs.Any(Function(l) l.Date.HasValue), Logs.Where(Function(l) l.Date.HasValue).Min(Function(l) l.Date.GetValueOrDefault().Year), 年份)
        Dim 本年累计贷方 As Double? = If(年份 = 最早年份, 本年贷方合计 + 期初余额, 本年贷方合计)
        Return 本年累计贷方.Value
    End Function

End Module
