' Computes a prior-year figure for one account from Logs, using the year before the main form's
' period picker and that month's end as the cutoff. Each function fills a filter object, sums one
' amount over the entries it accepts, and adds a second filtered Balance sum only when that year
' is the earliest dated year in Logs.
Partial Module AccountFilters

    Function ComputePriorYearAmount(ByVal 科目 As String) As Double
        Dim 查询对象 As New CodeYearRangeFilter()
        查询对象._code = 科目
        Dim 当前 As DateTime = My.Forms.MainForm.PeriodPicker.Value
        查询对象._year = 当前.Year - 1
        Dim 月 As Integer = 当前.Month
        查询对象._endDate = New DateTime(查询对象._year, 月, DateTime.DaysInMonth(查询对象._year, 月))

        Dim 本期发生额 = (From 对象 In Logs
             Where 查询对象.MatchesCodeYearUpToDate(对象)).Sum(Function(c) c.Debit)

        Dim 期初余额 = (From 对象 In Logs
             Where 查询对象.MatchesCodePositiveAmount(对象)).Sum(Function(c) c.Balance.GetValueOrDefault())

        ' With no dated entries, this falls back to the prior year itself, so the Balance sum is
        ' then included.
        Dim 最早年份 As Integer = If(Not (From 对象 In Logs Where 对象.[Date] IsNot Nothing).Any,
                                  查询对象._year,
                                  (From 对象 In Logs Where 对象.[Date] IsNot Nothing).Min(Function(c) c.[Date].GetValueOrDefault().Year)
                                  )

        Dim 是最早年份 As Boolean = (查询对象._year = 最早年份)

        Dim 有记录 = Logs.Any(AddressOf 查询对象.MatchesCodeAndYear)
        ' Returns 0 when no entry passes the year check, whatever the sums are.
        Dim 上年累计数 = If(Not 有记录, 0,
            If(是最早年份, 本期发生额 + 期初余额, 本期发生额)
            )
        Return 上年累计数
    End Function

    Function ComputePriorYearBalance(ByVal 科目 As String) As Double
        Dim 查询对象 As New LabelYearRangeFilter()
        查询对象.Label = 科目
        Dim 当前 As DateTime = My.Forms.MainForm.PeriodPicker.Value
        查询对象.Year = 当前.Year - 1
        Dim 月 As Integer = 当前.Month
        查询对象.EndDate = New DateTime(查询对象.Year, 月, DateTime.DaysInMonth(查询对象.Year, 月))

        ' Same steps as the code-based version, but this one sums Credit and uses the label
        ' filter's predicates.
        Dim 本期发生额 = (From 对象 In Logs
             Where 查询对象.MatchesYearRange(对象)).Sum(Function(c) c.Credit)

        Dim 期初余额 = (From 对象 In Logs
             Where 查询对象.HasPositiveAmount(对象)).Sum(Function(c) c.Balance.GetValueOrDefault())

        Dim 最早年份 As Integer = If(Not (From 对象 In Logs Where 对象.[Date] IsNot Nothing).Any,
                                  查询对象.Year,
                                  (From 对象 In Logs Where 对象.[Date] IsNot Nothing).Min(Function(c) c.[Date].GetValueOrDefault().Year)
                                  )

        Dim 是最早年份 As Boolean = (查询对象.Year = 最早年份)

        Dim 有记录 = Logs.Any(AddressOf 查询对象.MatchesYear)
        Dim 上年累计数 = If(Not 有记录, 0,
            If(是最早年份, 本期发生额 + 期初余额, 本期发生额)
            )
        Return 上年累计数

    End Function

End Module
