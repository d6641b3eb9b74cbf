' Helpers for one SQLite database file per edition, plus grid and table utilities. Each database
' method rebuilds the file path from the item selected in MainForm.editions, under g_DataDir, and
' takes the password from MainForm.PasswordTextBox. It then opens its own connection, so the
' selection and password at the moment of the call decide which file is read. LoadPages fills the
' shared Pages list, which can then be passed to FillRowFromPages as its lookup list. Errors are
' handled in three ways: the Load functions show a MsgBox and return whatever they hold,
' GetDailyTotal writes to the console and returns 0, and the Has checks let exceptions reach the
' caller.
Imports System.IO
Imports System.Data.SQLite

Partial Friend Module AccountFilters

#Region "来源目标"
    ''' <summary>
    ''' Module-level list that lives for the whole application. LoadPages replaces it with a new
    ''' instance on every call, so references taken before a reload keep the old rows.
    ''' </summary>
    Public Pages As List(Of LookupKeys)
    ''' <summary>
    ''' Records and Logs are only declared here and hold Nothing until something assigns them.
    ''' </summary>
    Public Records As List(Of JournalEntry)
    Public Logs As List(Of LedgerEntry)
#End Region

#Region "表格转换"
    ''' <summary>
    ''' 将数据表控件的内容转为二维数组
    ''' </summary>
    ''' <param name="TargetDGV"></param>
    ''' <param name="ShouldHeader"></param>
    ''' <returns></returns>
    Public Function GridToArray(TargetDGV As DataGridView, ByVal ShouldHeader As Boolean) As Object(,)
        ' Copies cell values row by row into a rectangular array, with the first dimension as rows
        ' and the second as columns. Rows.Count includes the grid's new-row placeholder when one
        ' is shown, so that row is copied too, unlike in IsGridEmpty. Example: 3 counted rows, 2
        ' columns and ShouldHeader True give a 4 x 2 array, with titles in row 0 and grid row 2 at
        ' index 3.
        Dim iRow As Integer
        Dim iCol As Integer
        Dim iSize As Integer = TargetDGV.Rows.Count
        ' iSize is the number of rows, so the upper bound is iSize - 1. With a header, row 0 holds
        ' the titles and data starts at row 1.
        If ShouldHeader Then iSize = TargetDGV.Rows.Count + 1
        ' Left at 0 when there is no header, so grid row i lands in array row i. Set to 1 below to
        ' shift every data row down past the title row.
        Dim iHeader As Integer
        ' With zero rows and no header the bound is -1, which gives an empty first dimension
        ' rather than an error.
        Dim ReturnArray(iSize - 1, TargetDGV.ColumnCount - 1) As Object
        If ShouldHeader Then
            iHeader = 1
            '添加列标题
            For iCol = 0 To TargetDGV.ColumnCount - 1
                ReturnArray(0, iCol) = TargetDGV.Columns(iCol).HeaderText
            Next
        End If
        '逐行添加内容
        For iRow = 0 To TargetDGV.Rows.Count - 1
            For iCol = 0 To TargetDGV.ColumnCount - 1
                ReturnArray(iHeader + iRow, iCol) = TargetDGV.Rows(iRow).Cells(iCol).Value
            Next
        Next
        Return ReturnArray
    End Function

    ''' <summary>
    ''' 删空行
    ''' </summary>
    ''' <param name="WorkingTable"></param>
    ''' <returns></returns>
    Public Function RemoveEmptyRows(WorkingTable As DataTable) As DataTable
        ' Rows are collected first and removed afterwards, because removing from WorkingTable.Rows
        ' inside the For Each over that same collection would raise InvalidOperationException.
        Dim Drs2delete As New List(Of DataRow)
        For Each drThis As DataRow In WorkingTable.Rows
            ' Reading the values of a row in Deleted state throws DeletedRowInaccessibleException,
            ' so such rows are neither tested nor removed.
            If drThis.RowState <> DataRowState.Deleted Then
                Dim bNull As Boolean = True
                Dim cx As DataColumn
                For Each cx In WorkingTable.Columns
                    ' A cell counts as content unless it is DBNull or its text is empty.
                    ' Whitespace such as " " therefore keeps the row. If the table has no columns,
                    ' bNull stays True and every row is removed.
                    If (IsDBNull(drThis(cx)) = False AndAlso String.IsNullOrEmpty(drThis(cx).ToString) = False) Then
                        bNull = False
                        Exit For
                    End If
                Next
                If bNull Then Drs2delete.Add(drThis)
            End If
        Next
        For Each dr As DataRow In Drs2delete
            ' Rows.Remove takes the row out of the collection at once instead of marking it
            ' Deleted, so no change tracking remains for AcceptChanges or RejectChanges. The
            ' caller's table is changed in place and the same instance is returned.
            WorkingTable.Rows.Remove(dr)
        Next
        Return WorkingTable
    End Function
#End Region

#Region "初始化数据库"
    Friend Sub CopyHiddenDatabase()
        ' Throws NullReferenceException if no edition is selected; nothing here catches it.
        Dim CreateBy As String = MainForm.editions.SelectedItem.ToString
        Dim DataDir As String = g_DataDir & "/" & CreateBy & r_DataDirSuffix
        Dim cpySource As String = DataDir & "/" & CreateBy & ".000"
        Dim cpyTarget As String = Application.StartupPath & r_HiddenDbFolder & CreateBy & r_HiddenDbExtension
        ' File.Copy without the overwrite flag throws IOException when the target exists, so any
        ' earlier copy is deleted first.
        If IO.File.Exists(cpyTarget) Then
            IO.File.Delete(cpyTarget)
        End If
        IO.File.Copy(cpySource, cpyTarget)
        '隐藏文件
        IO.File.SetAttributes(cpyTarget, IO.FileAttributes.Hidden)
    End Sub
#End Region

#Region "建表"
    ''' <summary>
    ''' Runs eight probe-then-create pairs over one open connection, in a fixed order: Inflow, Food,
    ''' package, Sundries, customer, purchase, purchase sub-items, manufacture and manufacture
    ''' factors. Any exception, such as a wrong password or a missing file, stops the sequence and
    ''' leaves the tables already created in place.
    ''' </summary>
    Friend Sub EnsureSchema()
        Dim CreateBy As String = MainForm.editions.SelectedItem.ToString
        Dim password As String = MainForm.PasswordTextBox.Text.Trim
        Dim DataDir As String = g_DataDir & "/" & CreateBy & r_DataDirSuffix
        Dim FullName As String = DataDir & "/" & CreateBy & ".000"

        ' The connection string is plain concatenation of the prefix constant, the file path, the
        ' password constant and the trimmed password text. Surrounding spaces typed in the box are
        ' therefore not part of the password.
        Dim c As String = r_DbConnect & FullName & r_SupplyPassword & password

        Using newConnection As New SQLiteConnection(c)
            newConnection.Open()
            'Create Inflow
            Dim ReadData As New SQLiteCommand(r_ReadTableInflow, newConnection)
            ' ExecuteScalar returns Nothing when the probe query yields no row, and that alone is
            ' taken as "table missing". A probe that returns a row holding NULL is not Nothing, so
            ' no create runs.
            Dim ReadDataResult As Object = ReadData.ExecuteScalar
            If ReadDataResult Is Nothing Then
                Dim CreateTable As New SQLiteCommand(r_CreateTableInflow, newConnection)
                CreateTable.ExecuteNonQuery()
            End If
            'Create Food
            Dim ReadData_Food As New SQLiteCommand(r_ReadTableFood, newConnection)
            Dim ReadDataResult_Food As Object = ReadData_Food.ExecuteScalar
            If ReadDataResult_Food Is Nothing Then
                Dim CreateTable_Food As New SQLiteCommand(r_CreateTableFood, newConnection)
                CreateTable_Food.ExecuteNonQuery()
            End If
            'Create 包装
            Dim ReadData_Package As New SQLiteCommand(r_ReadTablePackage, newConnection)
            Dim ReadDataResult_Package As Object = ReadData_Package.ExecuteScalar
            If ReadDataResult_Package Is Nothing Then
                Dim CreateTable_Package As New SQLiteCommand(r_CreateTablePackage, newConnection)
                CreateTable_Package.ExecuteNonQuery()
            End If
            'Create Sundries
            Dim ReadData_Sundrie As New SQLiteCommand(r_ReadTableSundrie, newConnection)
            Dim ReadDataResult_Sundrie As Object = ReadData_Sundrie.ExecuteScalar
            If ReadDataResult_Sundrie Is Nothing Then
                Dim CreateTable_Sundrie As New SQLiteCommand(r_CreateTableSundrie, newConnection)
                CreateTable_Sundrie.ExecuteNonQuery()
            End If
            'Create 客户
            Dim ReadData_Target As New SQLiteCommand(r_ReadTableTarget, newConnection)
            Dim ReadDataResult_Target As Object = ReadData_Target.ExecuteScalar
            If ReadDataResult_Target Is Nothing Then
                Dim CreateTable_Target As New SQLiteCommand(r_CreateTableTarget, newConnection)
                CreateTable_Target.ExecuteNonQuery()
            End If
            'Create 采购
            Dim ReadData_Buy As New SQLiteCommand(r_ReadTableBuy, newConnection)
            Dim ReadDataResult_Buy As Object = ReadData_Buy.ExecuteScalar
            If ReadDataResult_Buy Is Nothing Then
                Dim CreateTable_Buy As New SQLiteCommand(r_CreateTableBuy, newConnection)
                CreateTable_Buy.ExecuteNonQuery()
            End If
            'Create 采购对应的物料号
            Dim ReadData_BuySub As New SQLiteCommand(r_ReadTableBySub, newConnection)
            Dim ReadDataResult_BuySub As Object = ReadData_BuySub.ExecuteScalar
            If ReadDataResult_BuySub Is Nothing Then
                Dim CreateTable_BuySub As New SQLiteCommand(r_CreateTableBySub, newConnection)
                CreateTable_BuySub.ExecuteNonQuery()
            End If
            'Create 生产
            Dim ReadData_Manu As New SQLiteCommand(r_ReadTableManu, newConnection)
            Dim ReadDataResult_Manu As Object = ReadData_Manu.ExecuteScalar
            If ReadDataResult_Manu Is Nothing Then
                Dim CreateTable_Manu As New SQLiteCommand(r_CreateTableManu, newConnection)
                CreateTable_Manu.ExecuteNonQuery()
            End If
            'Create 生产对应的因素
            Dim ReadData_ManuSub As New SQLiteCommand(r_ReadTableManuSub, newConnection)
            Dim ReadDataResult_ManuSub As Object = ReadData_ManuSub.ExecuteScalar
            If ReadDataResult_ManuSub Is Nothing Then
                Dim CreateTable_ManuSub As New SQLiteCommand(r_CreateTableManuSub, newConnection)
                CreateTable_ManuSub.ExecuteNonQuery()
            End If
        End Using
    End Sub
#End Region

#Region "begin"
    ''' <summary>
    ''' Four module-level fields with getter/setter pairs that keep a source and a target name and
    ''' id between calls. The names start as Nothing and the ids as 0 until they are set, and they
    ''' hold no link to the database.
    ''' </summary>
    Private SourceName As String
    Public Function GetSourceName() As String
        Return SourceName
    End Function
    Public Sub SetSourceName(value As String)
        SourceName = value
    End Sub

    Private TargetName As String
    Public Function GetTargetName() As String
        Return TargetName
    End Function
    Public Sub SetTargetName(value As String)
        TargetName = value
    End Sub

    Private SourceId As Long
    Public Function GetSourceId() As Long
        Return SourceId
    End Function
    Public Sub SetSourceId(value As Long)
        SourceId = value
    End Sub

    Private TargetId As Long
    Public Function GetTargetId() As Long
        Return TargetId
    End Function
    Public Sub SetTargetId(value As Long)
        TargetId = value
    End Sub
#End Region

#Region "客户"
    ''' <summary>
    ''' Rebuilds Pages from the all-target query, taking columns 0 to 2 as strings into FirstKey,
    ''' SecondKey and ThirdKey in reader order.
    ''' </summary>
    Friend Sub LoadPages()
        Try
            ' Assigned before the connection opens, so after a failure Pages is an empty or partly
            ' filled list, never Nothing.
            Pages = New List(Of LookupKeys)
            '******************自编****************
            Dim CreateBy As String = MainForm.editions.SelectedItem.ToString
            Dim password As String = MainForm.PasswordTextBox.Text.Trim
            Dim DB_PATH As String = g_DataDir & "/" & CreateBy & r_DataDirSuffix
            Dim FullName As String = DB_PATH & "/" & CreateBy & ".000"

            Using newConnection As New SQLiteConnection(r_DbConnect & FullName & r_SupplyPassword & password)
                newConnection.Open()
                Using newCommand As New SQLiteCommand(r_ReadAllTarget, newConnection)
                    Using myReader As SQLiteDataReader = newCommand.ExecuteReader()
                        While myReader.Read()
                            Dim cus As New LookupKeys
                            ' GetString throws on a NULL column. The Catch then shows the message
                            ' and stops the load, and the rows read so far stay in Pages.
                            cus.FirstKey = myReader.GetString(0)
                            cus.SecondKey = myReader.GetString(1)
                            cus.ThirdKey = myReader.GetString(2)
                            Pages.Add(cus)
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Errors are only shown to the user; the caller gets no signal that the load failed.
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' 按行中的客户编号，显示客户性质和类型
    ''' </summary>
    ''' <param name="dgv"></param>
    ''' <param name="row"></param>
    ''' <param name="CustomerList"></param>
    Public Sub FillRowFromPages(ByVal dgv As DataGridView, row As DataGridViewRow, CustomerList As List(Of LookupKeys))
        Try
            ' Throws NullReferenceException when the target-id cell is empty; the Catch below
            ' reports it and leaves both display cells unchanged.
            Dim code As String = row.Cells(r_ColName_TargetID).Value.ToString
            '客户性质（员工或 乙方） 
            Dim list_Customer_nature As List(Of String) = (From st As LookupKeys In CustomerList
                                                           Where st.FirstKey() = code).Select(Function(ev As LookupKeys) ev.SecondKey()).ToList
            '客户类型 （供应商，客户，员工等）)
            Dim list_Customer_cusType As List(Of String) = (From st As LookupKeys In CustomerList
                                                            Where st.FirstKey() = code).Select(Function(ev As LookupKeys) ev.ThirdKey()).ToList
            If list_Customer_nature.Count > 0 Then
                row.Cells(r_ColName_CustomerNature).Value = list_Customer_nature(0)
            Else
                row.Cells(r_ColName_CustomerNature).Value = String.Empty
            End If
            If list_Customer_cusType.Count > 0 Then
                row.Cells(r_ColName_CustomerTypeInDetail).Value = list_Customer_cusType(0)
            Else
                row.Cells(r_ColName_CustomerTypeInDetail).Value = String.Empty
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#Region "查询是否存在"

    ''' <summary>
    ''' Returns the scalar from the inflow-detail query for the given day as a Long, or 0 when there
    ''' is nothing to report. Unlike the Has checks it never throws to the caller.
    ''' </summary>
    Public Function GetDailyTotal(dates As Date) As Long
        Dim CreateBy As String = MainForm.editions.SelectedItem.ToString
        Dim password As String = MainForm.PasswordTextBox.Text.Trim
        Dim DB_PATH As String = g_DataDir & "/" & CreateBy & r_DataDirSuffix
        Dim FullName As String = DB_PATH & "/" & CreateBy & ".000"

        Dim returnID As Long = 0
        Using newConnection As New SQLiteConnection(r_DbConnect & FullName & r_SupplyPassword & password)
            Try
                newConnection.Open()
                Dim cmd As New SQLiteCommand(r_ReadInflowDetail, newConnection)
                ' Only the day part is bound, as text such as 2024-03-05; any time part of dates
                ' is dropped.
                cmd.Parameters.AddWithValue("@Date", dates.ToString("yyyy-MM-dd"))
                Dim ReadDataResult As Object = cmd.ExecuteScalar
                ' A query with no row returns Nothing, which passes this test, but
                ' Convert.ToInt64(Nothing) yields 0. So both the no-row and NULL cases end as 0.
                If ReadDataResult IsNot DBNull.Value Then
                    returnID = Convert.ToInt64(ReadDataResult)
                End If
            Catch ex As Exception
                ' Errors go to the console only. returnID stays 0, so a failed read looks the same
                ' as an empty day.
                Console.WriteLine("Error:" & ex.Message)
            End Try
        End Using
        Return returnID
    End Function

    Public Function IsGridEmpty(dgv As DataGridView) As Boolean
        For Each row As DataGridViewRow In dgv.Rows
            ' The placeholder row for new input is skipped, so a grid showing only that row counts
            ' as empty.
            If row.IsNewRow Then Continue For
            For Each cell As DataGridViewCell In row.Cells
                ' The null-conditional turns a Nothing cell value into Nothing, which
                ' IsNullOrEmpty treats as empty. A cell holding only spaces counts as content and
                ' makes the grid non-empty.
                If Not String.IsNullOrEmpty(cell.Value?.ToString()) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Loads the day's rows for one MineID from the base-detail query into a new DataTable, whose
    ''' columns come from the reader schema. On error the message is shown and the empty or partly
    ''' loaded table is still returned, never Nothing.
    ''' </summary>
    Public Function LoadDayRecords(dates As Date, MineID As Long) As DataTable
        Dim dt_Result As New DataTable
        Try
            Dim CreateBy As String = MainForm.editions.SelectedItem.ToString
            Dim password As String = MainForm.PasswordTextBox.Text.Trim
            Dim DB_PATH As String = g_DataDir & "/" & CreateBy & r_DataDirSuffix
            Dim FullName As String = DB_PATH & "/" & CreateBy & ".000"

            Using newConnection As New SQLiteConnection(r_DbConnect & FullName & r_SupplyPassword & password)
                newConnection.Open()
                Using cmd As New SQLiteCommand(r_Read_Inflow_BaseDetailMineId, newConnection)
                    cmd.Parameters.AddWithValue("@Date", dates.ToString("yyyy-MM-dd"))
                    cmd.Parameters.AddWithValue("@MineID", MineID)
                    Using rInflow As SQLiteDataReader = cmd.ExecuteReader()
                        dt_Result.Load(rInflow)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return dt_Result
    End Function

    Public Function LoadDayDetails(dates As Date, MineID As Long) As DataTable
        Dim dt_Result As New DataTable
        Try
            Dim CreateBy As String = MainForm.editions.SelectedItem.ToString
            Dim password As String = MainForm.PasswordTextBox.Text.Trim
            Dim DB_PATH As String = g_DataDir & "/" & CreateBy & r_DataDirSuffix
            Dim FullName As String = DB_PATH & "/" & CreateBy & ".000"

            Using newConnection As New SQLiteConnection(r_DbConnect & FullName & r_SupplyPassword & password)
                newConnection.Open()
                Using cmd As New SQLiteCommand(r_Read_Inflow_DetailMineId, newConnection)
                    cmd.Parameters.AddWithValue("@Date", dates.ToString("yyyy-MM-dd"))
                    cmd.Parameters.AddWithValue("@MineID", MineID)
                    Using rInflow As SQLiteDataReader = cmd.ExecuteReader()
                        dt_Result.Load(rInflow)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return dt_Result
    End Function
#End Region

#Region "查询是否存在函数"
    ''' <summary>
    ''' Counts undeleted inflow rows for the day and returns True when the count is above 0. There
    ''' is no Try, so connection and query errors reach the caller.
    ''' </summary>
    Public Function HasRecordsOn(dates As Date) As Boolean
        Dim CreateBy As String = MainForm.editions.SelectedItem.ToString
        Dim password As String = MainForm.PasswordTextBox.Text.Trim
        Dim DB_PATH As String = g_DataDir & "/" & CreateBy & r_DataDirSuffix
        Dim FullName As String = DB_PATH & "/" & CreateBy & ".000"

        ' Assigning the function name sets the return value early, so it stays False unless the
        ' count test passes.
        HasRecordsOn = False
        Using newConnection As New SQLiteConnection(r_DbConnect & FullName & r_SupplyPassword & password)
            newConnection.Open()
            Using cmd As New SQLiteCommand(r_Check_If_Bydate_In_Inflow_UnDeleted, newConnection)
                cmd.Parameters.AddWithValue("@Date", dates.ToString("yyyy-MM-dd"))
                ' When the query yields no row, Convert.ToInt32 turns the Nothing result into 0
                ' and the function returns False.
                Dim reader_index As Integer = Convert.ToInt32(cmd.ExecuteScalar)
                If reader_index > 0 Then HasRecordsOn = True
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Same count check as HasRecordsOn, but also binds the customer-type parameter, whose name
    ''' comes from r_Param_CusType, to r_CusType_Tagged.
    ''' </summary>
    Public Function HasTaggedRecords(dates As Date) As Boolean
        Dim CreateBy As String = MainForm.editions.SelectedItem.ToString
        Dim password As String = MainForm.PasswordTextBox.Text.Trim
        Dim DB_PATH As String = g_DataDir & "/" & CreateBy & r_DataDirSuffix
        Dim FullName As String = DB_PATH & "/" & CreateBy & ".000"

        HasTaggedRecords = False
        Using newConnection As New SQLiteConnection(r_DbConnect & FullName & r_SupplyPassword & password)
            newConnection.Open()
            Using cmd As New SQLiteCommand(r_Check_If_Bydate_In_Inflow_Double, newConnection)
                cmd.Parameters.AddWithValue("@Date", dates.ToString("yyyy-MM-dd"))
                cmd.Parameters.AddWithValue(r_Param_CusType, r_CusType_Tagged)
                Dim reader_index As Integer = Convert.ToInt32(cmd.ExecuteScalar)
                If reader_index > 0 Then HasTaggedRecords = True
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Same shape, running the business-inflow check with the customer type bound to
    ''' r_CusType_Pending.
    ''' </summary>
    Public Function HasPendingRecords(dates As Date) As Boolean
        Dim CreateBy As String = MainForm.editions.SelectedItem.ToString
        Dim password As String = MainForm.PasswordTextBox.Text.Trim
        Dim DB_PATH As String = g_DataDir & "/" & CreateBy & r_DataDirSuffix
        Dim FullName As String = DB_PATH & "/" & CreateBy & ".000"

        HasPendingRecords = False
        Using newConnection As New SQLiteConnection(r_DbConnect & FullName & r_SupplyPassword & password)
            newConnection.Open()
            Using cmd As New SQLiteCommand(r_CheckExist_BussinessInflow_For_BySub, newConnection)
                cmd.Parameters.AddWithValue("@Date", dates.ToString("yyyy-MM-dd"))
                cmd.Parameters.AddWithValue(r_Param_CusType, r_CusType_Pending)
                Dim reader_index As Integer = Convert.ToInt32(cmd.ExecuteScalar)
                If reader_index > 0 Then HasPendingRecords = True
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Same shape, running the manufacture variant of the business-inflow check, which binds the
    ''' date only.
    ''' </summary>
    Public Function HasRecordsFor(dates As Date) As Boolean
        Dim CreateBy As String = MainForm.editions.SelectedItem.ToString
        Dim password As String = MainForm.PasswordTextBox.Text.Trim
        Dim DB_PATH As String = g_DataDir & "/" & CreateBy & r_DataDirSuffix
        Dim FullName As String = DB_PATH & "/" & CreateBy & ".000"

        HasRecordsFor = False
        Using newConnection As New SQLiteConnection(r_DbConnect & FullName & r_SupplyPassword & password)
            newConnection.Open()
            Using cmd As New SQLiteCommand(r_CheckExist_BussinessInflow_For_BySub_Manufacture, newConnection)
                cmd.Parameters.AddWithValue("@Date", dates.ToString("yyyy-MM-dd"))
                Dim reader_index As Integer = Convert.ToInt32(cmd.ExecuteScalar)
                If reader_index > 0 Then HasRecordsFor = True
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Loads the day's rows for the r_CusType_Sum customer type into a new DataTable. On error it
    ''' shows a MsgBox and returns the empty or partial table.
    ''' </summary>
    Public Function LoadSummary(dates As Date) As DataTable
        Dim dtC As New DataTable
        Try
            Dim CreateBy As String = MainForm.editions.SelectedItem.ToString
            Dim password As String = MainForm.PasswordTextBox.Text.Trim
            Dim DB_PATH As String = g_DataDir & "/" & CreateBy & r_DataDirSuffix
            Dim FullName As String = DB_PATH & "/" & CreateBy & ".000"

            Using newConnection As New SQLiteConnection(r_DbConnect & FullName & r_SupplyPassword & password)
                newConnection.Open()
                Using cmd As New SQLiteCommand(r_ReadInflowForSumC, newConnection)
                    cmd.Parameters.AddWithValue("@Date", dates.ToString("yyyy-MM-dd"))
                    cmd.Parameters.AddWithValue(r_Param_CusType, r_CusType_Sum)
                    Using rInflow As SQLiteDataReader = cmd.ExecuteReader()
                        dtC.Load(rInflow)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return dtC
    End Function

    ''' <summary>
    ''' Scans for a row whose nature equals r_CusType_Sum, the same value LoadSummary binds, and
    ''' whose amount is zero. It stops at the first such row, and an empty table gives False. Both
    ''' named columns must exist, or DataRow indexing throws.
    ''' </summary>
    Public Function HasZeroAmountRow(dtC As DataTable) As Boolean
        Dim bFound As Boolean = False
        For Each dr As DataRow In dtC.Rows
            ' DBNull.ToString gives an empty string, so a NULL nature never matches and the row is
            ' skipped.
            Dim nature As String = dr(r_ColName_CustomerNature).ToString
            ' A NULL amount is read as 0, so it counts as a zero amount. Example: rows (Sum, 5)
            ' then (Sum, NULL) return True at the second row.
            Dim amount As Double? = If(IsDBNull(dr(r_ColName_Amount)), 0, Convert.ToDouble(dr(r_ColName_Amount)))
            If nature = r_CusType_Sum Then
                ' The test is exact floating-point equality, so a tiny non-zero result such as
                ' 0.0000001 is not treated as zero.
                If Convert.ToDouble(amount) = 0 Then
                    bFound = True
                    Exit For
                End If
            End If
        Next
        Return bFound
    End Function
#End Region

End Module
