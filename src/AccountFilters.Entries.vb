' Declares plain data holders whose public auto-properties carry no logic; each amount is a
' nullable Double, so an unset value stays Nothing instead of zero.
Partial Module AccountFilters

    ''' <summary>
    ''' Holds three independent string keys; nothing here requires any of them to be set.
    ''' </summary>
    Public NotInheritable Class LookupKeys

        Public Property FirstKey As String
        Public Property SecondKey As String
        Public Property ThirdKey As String

    End Class

    ''' <summary>
    ''' Pairs an account code and optional posting date with debit and credit pairs for opening,
    ''' year-to-date opening, cumulative, month and year-to-date amounts.
    ''' </summary>
    Public NotInheritable Class JournalEntry

        Public Property AccountCode As String
        Public Property PostedDate As Date?

        Public Property OpeningDebit As Double?
        Public Property OpeningCredit As Double?

        Public Property YtdOpeningDebit As Double?
        Public Property YtdOpeningCredit As Double?

        Public Property CumulativeDebit As Double?
        Public Property CumulativeCredit As Double?

        Public Property MonthDebit As Double?
        Public Property MonthCredit As Double?

        Public Property YtdDebit As Double?
        Public Property YtdCredit As Double?

    End Class

    ''' <summary>
    ''' Unlike the two classes above, this class is not NotInheritable, so it can be subclassed.
    ''' </summary>
    Public Class 账务信息

        Public Property 总账科目 As String
        Public Property 明细科目 As String
        Public Property 科目编号 As String

        Public Property 初始化借方余额 As Double?
        Public Property 初始化贷方余额 As Double?

        Public Property 初始化本年累计借方发生额 As Double?
        Public Property 初始化本年累计贷方发生额 As Double?

        Public Property 累计借方发生额 As Double?
        Public Property 累计贷方发生额 As Double?

        Public Property 本月借方发生额 As Double?
        Public Property 本月贷方发生额 As Double?

        Public Property 本年累计借方发生额 As Double?
        Public Property 本年累计贷方发生额 As Double?

    End Class

End Module
