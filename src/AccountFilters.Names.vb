Partial Friend Module AccountFilters

#Region "账套路径与表"
    ''' <summary>
    ''' The folder that holds one sub-folder per account set, relative to the working directory.
    ''' Each set keeps its database as Data/name/name.000.
    ''' </summary>
    Friend Const g_DataDir As String = "Data"
    Friend Const r_DataDirSuffix As String = ""
    Friend Const r_DbConnect As String = "Data Source="
    Friend Const r_SupplyPassword As String = ";Password="
    Friend Const r_HiddenDbFolder As String = "/"
    Friend Const r_HiddenDbExtension As String = ".bak"

    Friend Const r_ColName_TargetID As String = "TargetID"
    Friend Const r_ColName_CustomerNature As String = "CusType"
    Friend Const r_ColName_CustomerTypeInDetail As String = "TargetType"
    Friend Const r_ColName_Amount As String = "Amount"
    Friend Const r_Param_CusType As String = "@CusType"
    Friend Const r_CusType_Tagged As String = "标记"
    Friend Const r_CusType_Pending As String = "待处理"
    Friend Const r_CusType_Sum As String = "合计"

    Private Const TableProbe As String = "SELECT name FROM sqlite_master WHERE type='table' AND name="
    Friend Const r_ReadTableInflow As String = TableProbe & "'Inflow'"
    Friend Const r_ReadTableFood As String = TableProbe & "'Food'"
    Friend Const r_ReadTablePackage As String = TableProbe & "'包装'"
    Friend Const r_ReadTableSundrie As String = TableProbe & "'Sundries'"
    Friend Const r_ReadTableTarget As String = TableProbe & "'客户'"
    Friend Const r_ReadTableBuy As String = TableProbe & "'采购'"
    Friend Const r_ReadTableBySub As String = TableProbe & "'采购对应的物料号'"
    Friend Const r_ReadTableManu As String = TableProbe & "'生产'"
    Friend Const r_ReadTableManuSub As String = TableProbe & "'生产对应的因素'"

    Friend Const r_CreateTableInflow As String = "CREATE TABLE Inflow (Id INTEGER PRIMARY KEY, Date TEXT, MineID INTEGER, TargetID TEXT, CusType TEXT, Amount REAL, Deleted INTEGER DEFAULT 0)"
    Friend Const r_CreateTableFood As String = "CREATE TABLE Food (Id INTEGER PRIMARY KEY)"
    Friend Const r_CreateTablePackage As String = "CREATE TABLE 包装 (Id INTEGER PRIMARY KEY)"
    Friend Const r_CreateTableSundrie As String = "CREATE TABLE Sundries (Id INTEGER PRIMARY KEY)"
    Friend Const r_CreateTableTarget As String = "CREATE TABLE 客户 (TargetID TEXT PRIMARY KEY, CusType TEXT, TargetType TEXT)"
    Friend Const r_CreateTableBuy As String = "CREATE TABLE 采购 (Id INTEGER PRIMARY KEY)"
    Friend Const r_CreateTableBySub As String = "CREATE TABLE 采购对应的物料号 (Id INTEGER PRIMARY KEY)"
    Friend Const r_CreateTableManu As String = "CREATE TABLE 生产 (Id INTEGER PRIMARY KEY)"
    Friend Const r_CreateTableManuSub As String = "CREATE TABLE 生产对应的因素 (Id INTEGER PRIMARY KEY)"

    Friend Const r_ReadAllTarget As String = "SELECT TargetID, CusType, TargetType FROM 客户"
    Friend Const r_ReadInflowDetail As String = "SELECT MAX(MineID) FROM Inflow WHERE Date = @Date"
    Friend Const r_Read_Inflow_BaseDetailMineId As String = "SELECT * FROM Inflow WHERE Date = @Date AND MineID = @MineID AND Deleted = 0"
    Friend Const r_Read_Inflow_DetailMineId As String = "SELECT * FROM Inflow WHERE Date = @Date AND MineID = @MineID"
    Friend Const r_Check_If_Bydate_In_Inflow_UnDeleted As String = "SELECT COUNT(*) FROM Inflow WHERE Date = @Date AND Deleted = 0"
    Friend Const r_Check_If_Bydate_In_Inflow_Double As String = "SELECT COUNT(*) FROM Inflow WHERE Date = @Date AND CusType = @CusType"
    Friend Const r_CheckExist_BussinessInflow_For_BySub As String = "SELECT COUNT(*) FROM Inflow WHERE Date = @Date AND CusType = @CusType AND Deleted = 0"
    Friend Const r_CheckExist_BussinessInflow_For_BySub_Manufacture As String = "SELECT COUNT(*) FROM Inflow WHERE Date = @Date AND MineID IS NOT NULL"
    Friend Const r_ReadInflowForSumC As String = "SELECT CusType, Amount FROM Inflow WHERE Date = @Date AND CusType = @CusType"
#End Region

#Region "查询对象"
    ''' <summary>
    ''' Matches a journal entry by account code and posting date; the *DateFilter and
    ''' CodeAndDate* classes below differ only in the names their callers use.
    ''' </summary>
    Public Class EntryDateFilter
        Public Name As String
        Public [Date] As Date
        Public Function Matches(entry As JournalEntry) As Boolean
            Return entry.AccountCode = Name AndAlso entry.PostedDate.Equals([Date])
        End Function
    End Class

    Public Class RecordDateFilter
        Inherits EntryDateFilter
    End Class

    Public Class OtherDateFilter
        Inherits EntryDateFilter
    End Class

    Public Class CodeAndDateFilter
        Public _code As String
        Public _date As Date
        Public Function MatchesCodeAndDate(entry As JournalEntry) As Boolean
            Return entry.AccountCode = _code AndAlso entry.PostedDate.Equals(_date)
        End Function
    End Class

    Public Class CodeAndDateRecordFilter
        Inherits CodeAndDateFilter
    End Class

    ''' <summary>
    ''' Matches ledger entries of one label: in a year up to an end date, in a year, or with a
    ''' positive balance.
    ''' </summary>
    Public Class CodeYearRangeFilter
        Public _code As String
        Public _year As Integer
        Public _endDate As Date
        Public Function MatchesCodeYearUpToDate(entry As LedgerEntry) As Boolean
            Return MatchesCodeAndYear(entry) AndAlso entry.[Date].Value <= _endDate
        End Function
        Public Function MatchesCodeAndYear(entry As LedgerEntry) As Boolean
            Return entry.Label = _code AndAlso entry.[Date].HasValue AndAlso entry.[Date].Value.Year = _year
        End Function
        Public Function MatchesCodePositiveAmount(entry As LedgerEntry) As Boolean
            Return entry.Label = _code AndAlso entry.Balance.GetValueOrDefault() > 0
        End Function
    End Class

    Public Class LabelYearRangeFilter
        Private ReadOnly inner As New CodeYearRangeFilter
        Public Property Label As String
            Get
                Return inner._code
            End Get
            Set(value As String)
                inner._code = value
            End Set
        End Property
        Public Property Year As Integer
            Get
                Return inner._year
            End Get
            Set(value As Integer)
                inner._year = value
            End Set
        End Property
        Public Property EndDate As Date
            Get
                Return inner._endDate
            End Get
            Set(value As Date)
                inner._endDate = value
            End Set
        End Property
        Public Function MatchesYearRange(entry As LedgerEntry) As Boolean
            Return inner.MatchesCodeYearUpToDate(entry)
        End Function
        Public Function MatchesYear(entry As LedgerEntry) As Boolean
            Return inner.MatchesCodeAndYear(entry)
        End Function
        Public Function HasPositiveAmount(entry As LedgerEntry) As Boolean
            Return inner.MatchesCodePositiveAmount(entry)
        End Function
    End Class
#End Region

End Module
