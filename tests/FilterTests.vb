Imports JournalEntry = AccountFilters.JournalEntry
Imports LedgerEntry = AccountFilters.LedgerEntry

''' <summary>
''' The rules behind the month-end exports: the filters and the Calculate*/Get* helpers of
''' AccountFilters.RecordsAndExport, .AccountAmounts and .PriorYearAmounts on Records and Logs
''' set here, for the month picked on the hub.
''' </summary>
Public Class FilterTests

    Private Shared Function Entry(code As String, posted As Date?, Optional cumDebit As Double = 0, Optional cumCredit As Double = 0,
                                  Optional monthDebit As Double = 0, Optional ytdDebit As Double = 0, Optional ytdCredit As Double = 0) As JournalEntry
        Return New JournalEntry With {.AccountCode = code, .PostedDate = posted, .CumulativeDebit = cumDebit, .CumulativeCredit = cumCredit,
                                      .MonthDebit = monthDebit, .YtdDebit = ytdDebit, .YtdCredit = ytdCredit}
    End Function

    Private Shared Function Log(label As String, day As Date, debit As Double?, credit As Double?, Optional balance As Double = 0) As LedgerEntry
        Return New LedgerEntry With {.Label = label, .[Date] = day, .Debit = debit, .Credit = credit, .Balance = balance}
    End Function

    Private Shared Sub AtMonth(day As Date, check As Action)
        Ui.Run(Sub()
                   App.MainForm.PeriodPicker.Value = day
                   AccountFilters.Records = New List(Of JournalEntry) From {
                       Entry("1001", #5/31/2024#, 1500, 400, monthDebit:=70, ytdDebit:=300, ytdCredit:=120),
                       Entry("1001", #5/31/2024#, 9999, 0),
                       Entry("1001", #4/30/2024#, monthDebit:=30),
                       Entry("1001", #5/31/2023#, 800, 100, ytdDebit:=250),
                       Entry("1001", #12/31/2023#, 2000, 500),
                       Entry("2001", #5/31/2024#, 500, 2000),
                       Entry("1001", #12/31/2022#, 1, 5)}
                   AccountFilters.Logs = New List(Of LedgerEntry) From {
                       Log("银行", #5/31/2024#, 100, 40),
                       Log("银行", #5/31/2024#, 50, Nothing),
                       Log("银行", #4/10/2024#, 20, 5),
                       Log("银行", #5/20/2023#, 7, 3, 1000),
                       Log("银行", #8/1/2023#, 9, 2, -5),
                       Log("现金", #5/31/2024#, 1000, 1000)}
                   check()
               End Sub)
    End Sub

    <Fact>
    Public Sub BalancesTakeTheFirstEntryOfTheCodeAtTheirDateWithTheirSign()
        AtMonth(#5/15/2024#,
                Sub()
                    Assert.Equal(1100, AccountFilters.CalculateMonthlyDelta("1001"))
                    Assert.Equal(0, AccountFilters.CalculateMonthlyDelta("9999"))
                    Assert.Equal(1500, AccountFilters.CalculateMonthlyReverseDelta("2001"))
                    Assert.Equal(700, AccountFilters.CalculateYearlyDelta("1001"))
                    Assert.Equal(1500, AccountFilters.CalculatePriorYearDelta("1001"))
                    Assert.Equal(-1500, AccountFilters.CalculatePriorYearReverseDelta("1001"))
                End Sub)
    End Sub

    <Fact>
    Public Sub JournalLookupsReadTheMonthEndTheQuarterAndAnUndatedEntry()
        AtMonth(#5/15/2024#,
                Sub()
                    Assert.Equal(100, AccountFilters.GetQuarterTotal("1001"))
                    Assert.Equal(70, AccountFilters.GetCurrentMonthValue("1001"))
                    Assert.Equal(300, AccountFilters.GetMonthAmount("1001"))
                    Assert.Equal(120, AccountFilters.GetMonthSecondaryValue("1001"))
                    Assert.Equal(250, AccountFilters.GetPreviousYearValue("1001"))
                    Assert.Equal(0, AccountFilters.GetCurrentMonthValue("9999"))
                    Assert.Equal(4, AccountFilters.GetTwoYearsBackGrowth("1001"))
                    AccountFilters.Records.Insert(0, Entry("1001", Nothing, 10, 50))
                    Assert.Equal(40, AccountFilters.GetTwoYearsBackGrowth("1001"))
                End Sub)
    End Sub

    <Fact>
    Public Sub LedgerSumsSkipEmptyAmountsAndKeepToTheLabel()
        AtMonth(#5/15/2024#,
                Sub()
                    Assert.Equal(150, AccountFilters.GetMonthlySumTotal("银行"))
                    Assert.Equal(40, AccountFilters.GetMonthlyPairTotal("银行"))
                    Assert.Equal(170, AccountFilters.GetQuarterlySum("银行"))
                    Assert.Equal(45, AccountFilters.GetQuarterlySumAlt("银行"))
                    Assert.Equal(170, AccountFilters.GetYearToDateAmount("银行"))
                End Sub)
    End Sub

    <Fact>
    Public Sub OpeningBalancesJoinOnlyInTheEarliestYear()
        AtMonth(#5/15/2023#,
                Sub()
                    Assert.Equal(16 + 1000, AccountFilters.GetYearToDateAmount("银行"))
                    Assert.Equal(5 + 1000, AccountFilters.GetPriorYearToDateAmount("银行"))
                End Sub)
    End Sub

    <Fact>
    Public Sub PriorYearAmountsRunToTheSameMonthAndAddOpeningBalancesInTheFirstYear()
        AtMonth(#5/15/2024#,
                Sub()
                    Assert.Equal(7 + 1000, AccountFilters.ComputePriorYearAmount("银行"))
                    Assert.Equal(3 + 1000, AccountFilters.ComputePriorYearBalance("银行"))
                End Sub)
        AtMonth(#5/15/2025#, Sub() Assert.Equal(170, AccountFilters.ComputePriorYearAmount("银行")))
        AtMonth(#5/15/2026#, Sub() Assert.Equal(0, AccountFilters.ComputePriorYearBalance("银行")))
    End Sub

End Class
