Partial Module AccountFilters

    ''' <summary>
    ''' Opening amount for a code from last year's debits.
    ''' </summary>
    Function ComputePriorYearAmount(ByVal [as] As String) As Double
        Dim t As New CodeYearRangeFilter()
        t._code = [as]
        Dim 当前 As DateTime = My.Forms.MainForm.PeriodPicker.Value
        t._year = 当前.Year - 1
        Dim 月 As Integer = 当前.Month
        ' Last day of the selected month one year back; DaysInMonth covers leap years, e.g.
        ' February 2025 gives 2024-02-28.
        t._endDate = New DateTime(t._year, 月, DateTime.DaysInMonth(t._year, 月))

        Dim X1 = (From 对象 In Logs
             Where t.MatchesCodeYearUpToDate(对象)).Sum(Function(c) c.Debit)

        Dim X2 = (From 对象 In Logs
             Where t.MatchesCodePositiveAmount(对象)).Sum(Function(c) c.Balance.GetValueOrDefault())

        ' Earliest year among dated entries; with none dated it equals last year, so balances are
        ' added.
        Dim last As Integer = If(Not (From 对象 In Logs Where 对象.[Date] IsNot Nothing).Any,
                                  t._year,
                                  (From 对象 In Logs Where 对象.[Date] IsNot Nothing).Min(Function(c) c.[Date].GetValueOrDefault().Year)
                                  )

        Dim 余数为0 As Boolean = (t._year = last)

        Dim 有记录 = Logs.Any(AddressOf t.MatchesCodeAndYear)
        ' Zero when no entry matches the code in last year; balances join debits only when last
        ' year is the earliest on record.
        Dim Y0 = If(Not 有记录, 0,
            If(余数为0, X1 + X2, X1)
            )
        Return Y0
    End Function

    ''' <summary>
    ''' Same rules as above, by label and summing credits.
    ''' </summary>
    Function ComputePriorYearBalance(ByVal [as] As String) As Double
        Dim t As New LabelYearRangeFilter()
        t.Label = [as]
        Dim 当前 As DateTime = My.Forms.MainForm.PeriodPicker.Value
        t.Year = 当前.Year - 1
        Dim 月 As Integer = 当前.Month
        t.EndDate = New DateTime(t.Year, 月, DateTime.DaysInMonth(t.Year, 月))

        Dim X1 = (From 对象 In Logs
             Where t.MatchesYearRange(对象)).Sum(Function(c) c.Credit)

        Dim X2 = (From 对象 In Logs
             Where t.HasPositiveAmount(对象)).Sum(Function(c) c.Balance.GetValueOrDefault())

        Dim last As Integer = If(Not (From 对象 In Logs Where 对象.[Date] IsNot Nothing).Any,
                                  t.Year,
                                  (From 对象 In Logs Where 对象.[Date] IsNot Nothing).Min(Function(c) c.[Date].GetValueOrDefault().Year)
                                  )

        Dim 余数为0 As Boolean = (t.Year = last)

        Dim 有记录 = Logs.Any(AddressOf t.MatchesYear)
        Dim Y0 = If(Not 有记录, 0,
            If(余数为0, X1 + X2, X1)
            )
        Return Y0

    End Function

End Module
