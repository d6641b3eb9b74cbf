' Checks whether records exist for a date or a name in the account database picked on MainForm,
' and runs one reset command against that same database. Every routine rebuilds the same
' connection string from the selected edition and the typed password. It then opens the file, runs
' one decoded command and closes it again, so no connection or other state is kept between calls.
' The five date checks differ only in the decoded command and the fixed parameter pairs they bind,
' and each binds the date last. LedgerEntry is a plain holder whose fields other than Label may be
' Nothing.
Imports System.Data.Common
Imports System.Data.SQLite
Partial Friend Module AccountFilters

#Region "检测日期"
    ''' <summary>
    ''' The result starts False and becomes True only when the scalar converts to an integer above
    ''' zero. Exceptions from opening the file or running the command are not caught here, so they
    ''' reach the caller.
    ''' </summary>
    Public Function HasTransactionOnDate(ByVal 日期 As Date) As Boolean
        Dim 存在日期 As Boolean
        ' An item must be selected in editions: if SelectedItem is Nothing, ToString throws before
        ' any connection is tried. The edition name is used twice, once inside the folder and once
        ' as part of the file name.
        Dim 库名称 = My.Forms.MainForm.editions.SelectedItem.ToString
        ' Leading and trailing spaces are trimmed, so a password that really begins or ends with a
        ' space will not match.
        Dim 库密码 = My.Forms.MainForm.PasswordTextBox.Text.Trim()
        Dim 账套所在文件夹 As String = StringTable.Decode(1655813161) & 库名称 & StringTable.Decode(1655813155)
        ' The file path is the folder, a decoded separator piece, the edition name again and a
        ' decoded suffix.
        Dim 账套路径 As String = 账套所在文件夹 & StringTable.Decode(1655813535) & 库名称 & StringTable.Decode(1655813546)
        ' The trimmed password is appended directly after the decoded text, so it goes into the
        ' connection string exactly as typed.
        Dim 数据库连接字符串 As String = StringTable.Decode(1655813448) & 账套路径 & StringTable.Decode(1655812808) & 库密码
        存在日期 = False
        ' The Using block closes the connection even when the command throws, so no open file
        ' outlives the call.
        Using 数据库连接 As New SQLiteConnection(数据库连接字符串)
            数据库连接.Open()
            ' Fixed decoded values are bound as named parameters rather than written into the
            ' command text, so the decoded command must use the same decoded names.
            Using 命令 As New SQLiteCommand(StringTable.Decode(1655775606), 数据库连接)
                命令.Parameters.AddWithValue(StringTable.Decode(1655778867), StringTable.Decode(1655775856))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778908), StringTable.Decode(1655776155))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778913), StringTable.Decode(1655776186))
                命令.Parameters.AddWithValue(StringTable.Decode(1655779210), StringTable.Decode(1655776358))
                命令.Parameters.AddWithValue(StringTable.Decode(1655779221), StringTable.Decode(1655775423))
                命令.Parameters.AddWithValue(StringTable.Decode(1655779236), StringTable.Decode(1655775519))
                命令.Parameters.AddWithValue(StringTable.Decode(1655805520), 日期.ToString(StringTable.Decode(1655814181)))
                ' The date was bound as text formatted by a decoded pattern, not as a Date value.
                ' ExecuteScalar reads only the first column of the first row. Convert.ToInt32
                ' turns Nothing (no row) into 0 but throws on DBNull or on text that is not a
                ' number.
                Dim 影响行数 As Integer = Convert.ToInt32(命令.ExecuteScalar())
                ' Any positive value counts, so a scalar of 1 and a scalar of 50 both give True.
                If 影响行数 > 0 Then
                    存在日期 = True
                End If
            End Using
        End Using
        Return 存在日期
    End Function
    ''' <summary>
    ''' Follows the same steps as HasTransactionOnDate, but binds ten fixed pairs plus the date. Its
    ''' first three values and its tenth reuse the decoded text that HasTransactionOnDate binds.
    ''' </summary>
    Public Function HasJournalOnDate(ByVal 日期 As Date) As Boolean
        Dim 存在日期 As Boolean
        Dim 库名称 = My.Forms.MainForm.editions.SelectedItem.ToString
        Dim 库密码 = My.Forms.MainForm.PasswordTextBox.Text.Trim()
        Dim 账套所在文件夹 As String = StringTable.Decode(1655813161) & 库名称 & StringTable.Decode(1655813155)
        Dim 账套路径 As String = 账套所在文件夹 & StringTable.Decode(1655813535) & 库名称 & StringTable.Decode(1655813546)
        Dim 数据库连接字符串 As String = StringTable.Decode(1655813448) & 账套路径 & StringTable.Decode(1655812808) & 库密码
        存在日期 = False
        Using 数据库连接 As New SQLiteConnection(数据库连接字符串)
            数据库连接.Open()
            Using 命令 As New SQLiteCommand(StringTable.Decode(1655779251), 数据库连接)
                命令.Parameters.AddWithValue(StringTable.Decode(1655778433), StringTable.Decode(1655775856))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778453), StringTable.Decode(1655776155))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778473), StringTable.Decode(1655776186))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778493), StringTable.Decode(1655775810))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778481), StringTable.Decode(1655776684))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778501), StringTable.Decode(1655776528))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778521), StringTable.Decode(1655775900))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778541), StringTable.Decode(1655776040))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778529), StringTable.Decode(1655778549))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778306), StringTable.Decode(1655776561))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778326), StringTable.Decode(1655776358))
                命令.Parameters.AddWithValue(StringTable.Decode(1655805520), 日期.ToString(StringTable.Decode(1655814181)))
                ' A scalar of 0 or no row leaves the result False, the same rule the other checks
                ' use.
                Dim 影响行数 As Integer = Convert.ToInt32(命令.ExecuteScalar())
                If 影响行数 > 0 Then
                    存在日期 = True
                End If
            End Using
        End Using
        Return 存在日期
    End Function
    ''' <summary>
    ''' Follows the same steps, with six fixed pairs bound before the date under this command's own
    ''' decoded names.
    ''' </summary>
    Public Function HasVoucherOnDate(ByVal 日期 As Date) As Boolean
        Dim 存在日期 As Boolean
        Dim 库名称 = My.Forms.MainForm.editions.SelectedItem.ToString
        Dim 库密码 = My.Forms.MainForm.PasswordTextBox.Text.Trim()
        Dim 账套所在文件夹 As String = StringTable.Decode(1655813161) & 库名称 & StringTable.Decode(1655813155)
        Dim 账套路径 As String = 账套所在文件夹 & StringTable.Decode(1655813535) & 库名称 & StringTable.Decode(1655813546)
        Dim 数据库连接字符串 As String = StringTable.Decode(1655813448) & 账套路径 & StringTable.Decode(1655812808) & 库密码
        存在日期 = False
        Using 数据库连接 As New SQLiteConnection(数据库连接字符串)
            数据库连接.Open()
            Using 命令 As New SQLiteCommand(StringTable.Decode(1655778346), 数据库连接)
                命令.Parameters.AddWithValue(StringTable.Decode(1655778811), StringTable.Decode(1655775384))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778575), StringTable.Decode(1655775428))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778563), StringTable.Decode(1655775478))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778583), StringTable.Decode(1655775465))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778603), StringTable.Decode(1655775268))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778623), StringTable.Decode(1655775423))
                命令.Parameters.AddWithValue(StringTable.Decode(1655805520), 日期.ToString(StringTable.Decode(1655814181)))
                ' Negative scalars are treated like zero, so only values above 0 flip the result.
                Dim 影响行数 As Integer = Convert.ToInt32(命令.ExecuteScalar())
                If 影响行数 > 0 Then
                    存在日期 = True
                End If
            End Using
        End Using
        Return 存在日期
    End Function
    ''' <summary>
    ''' Follows the same steps, with four fixed pairs plus the date, the fewest of the five date
    ''' checks.
    ''' </summary>
    Public Function HasBalanceOnDate(ByVal 日期 As Date) As Boolean
        Dim 存在日期 As Boolean
        Dim 库名称 = My.Forms.MainForm.editions.SelectedItem.ToString
        Dim 库密码 = My.Forms.MainForm.PasswordTextBox.Text.Trim()
        Dim 账套所在文件夹 As String = StringTable.Decode(1655813161) & 库名称 & StringTable.Decode(1655813155)
        Dim 账套路径 As String = 账套所在文件夹 & StringTable.Decode(1655813535) & 库名称 & StringTable.Decode(1655813546)
        Dim 数据库连接字符串 As String = StringTable.Decode(1655813448) & 账套路径 & StringTable.Decode(1655812808) & 库密码
        存在日期 = False
        Using 数据库连接 As New SQLiteConnection(数据库连接字符串)
            数据库连接.Open()
            Using 命令 As New SQLiteCommand(StringTable.Decode(1655778611), 数据库连接)
                命令.Parameters.AddWithValue(StringTable.Decode(1655778028), StringTable.Decode(1655775616))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778016), StringTable.Decode(1655775349))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778036), StringTable.Decode(1655775653))
                命令.Parameters.AddWithValue(StringTable.Decode(1655777800), StringTable.Decode(1655775312))
                命令.Parameters.AddWithValue(StringTable.Decode(1655805520), 日期.ToString(StringTable.Decode(1655814181)))
                ' If the first column holds a fractional number, Convert.ToInt32 rounds it first,
                ' so 0.4 becomes 0 and gives False.
                Dim 影响行数 As Integer = Convert.ToInt32(命令.ExecuteScalar())
                If 影响行数 > 0 Then
                    存在日期 = True
                End If
            End Using
        End Using
        Return 存在日期
    End Function
    ''' <summary>
    ''' Follows the same steps, with seven fixed pairs plus the date. The value of its fifth pair
    ''' reuses decoded text from HasTransactionOnDate.
    ''' </summary>
    Public Function HasLedgerOnDate(ByVal 日期 As Date) As Boolean
        Dim 存在日期 As Boolean
        Dim 库名称 = My.Forms.MainForm.editions.SelectedItem.ToString
        Dim 库密码 = My.Forms.MainForm.PasswordTextBox.Text.Trim()
        Dim 账套所在文件夹 As String = StringTable.Decode(1655813161) & 库名称 & StringTable.Decode(1655813155)
        Dim 账套路径 As String = 账套所在文件夹 & StringTable.Decode(1655813535) & 库名称 & StringTable.Decode(1655813546)
        Dim 数据库连接字符串 As String = StringTable.Decode(1655813448) & 账套路径 & StringTable.Decode(1655812808) & 库密码
        存在日期 = False
        Using 数据库连接 As New SQLiteConnection(数据库连接字符串)
            数据库连接.Open()
            Using 命令 As New SQLiteCommand(StringTable.Decode(1655777820), 数据库连接)
                命令.Parameters.AddWithValue(StringTable.Decode(1655778252), StringTable.Decode(1655775742))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778240), StringTable.Decode(1655778260))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778297), StringTable.Decode(1655775666))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778061), StringTable.Decode(1655775520))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778049), StringTable.Decode(1655775519))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778069), StringTable.Decode(1655775707))
                命令.Parameters.AddWithValue(StringTable.Decode(1655778089), StringTable.Decode(1655778109))
                命令.Parameters.AddWithValue(StringTable.Decode(1655805520), 日期.ToString(StringTable.Decode(1655814181)))
                ' The conversion and the above-zero test match the other four checks, so callers
                ' can treat all five results the same way.
                Dim 影响行数 As Integer = Convert.ToInt32(命令.ExecuteScalar())
                If 影响行数 > 0 Then
                    存在日期 = True
                End If
            End Using
        End Using
        Return 存在日期
    End Function
#End Region
#Region "新建库存"
    ''' <summary>
    ''' Binds only the caller's name, unchanged, under one decoded parameter name; no trimming or
    ''' case change is applied. It returns True only when the scalar converts to a value above zero.
    ''' </summary>
    Public Function AccountExists(ByVal 名称 As String) As Boolean
        Dim 库名称 = My.Forms.MainForm.editions.SelectedItem.ToString
        Dim 库密码 = My.Forms.MainForm.PasswordTextBox.Text.Trim()
        Dim 账套所在文件夹 As String = StringTable.Decode(1655813161) & 库名称 & StringTable.Decode(1655813155)
        Dim 账套路径 As String = 账套所在文件夹 & StringTable.Decode(1655813535) & 库名称 & StringTable.Decode(1655813546)
        Dim 数据库连接字符串 As String = StringTable.Decode(1655813448) & 账套路径 & StringTable.Decode(1655812808) & 库密码
        ' Declared after the connection string is built, so a failure in the path steps throws
        ' before this flag exists.
        Dim 存在库存 As Boolean
        存在库存 = False
        Using 数据库连接 As New SQLiteConnection(数据库连接字符串)
            数据库连接.Open()
            Using 命令 As New SQLiteCommand(StringTable.Decode(1655778158), 数据库连接)
                命令.Parameters.AddWithValue(StringTable.Decode(1655777479), 名称)
                Dim 影响行数 As Integer = Convert.ToInt32(命令.ExecuteScalar())
                If 影响行数 > 0 Then
                    存在库存 = True
                End If
            End Using
        End Using
        Return 存在库存
    End Function
#End Region
#Region "添加环境"
    ''' <summary>
    ''' Unlike the check functions, everything here sits inside Try, including reading the edition
    ''' selection. A failure therefore shows its message and returns normally, and the caller cannot
    ''' tell whether the command ran.
    ''' </summary>
    Friend Sub ResetDatabase()
        Try
            Dim 库名称 = My.Forms.MainForm.editions.SelectedItem.ToString
            Dim 库密码 = My.Forms.MainForm.PasswordTextBox.Text.Trim()
            Dim 账套所在文件夹 As String = StringTable.Decode(1655813161) & 库名称 & StringTable.Decode(1655813155)
            Dim 账套路径 As String = 账套所在文件夹 & StringTable.Decode(1655813535) & 库名称 & StringTable.Decode(1655813546)
            Dim 数据库连接字符串 As String = StringTable.Decode(1655813448) & 账套路径 & StringTable.Decode(1655812808) & 库密码
            Using 数据库连接 As New SQLiteConnection(数据库连接字符串)
                数据库连接.Open()
                ' The command binds no parameters, and the row count from ExecuteNonQuery is
                ' discarded.
                Using 命令 As New SQLiteCommand(StringTable.Decode(1655777494), 数据库连接)
                    命令.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            ' Only the message text is shown; the exception type and stack are not kept.
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Every property except Label is nullable, so an entry can leave date, debit, credit or
    ''' balance as Nothing instead of 0 or a default date.
    ''' </summary>
    Public NotInheritable Class LedgerEntry
        Public Property Label As String
        ''' <summary>
        ''' Brackets are needed because Date is a Visual Basic keyword.
        ''' </summary>
        Public Property [Date] As Date?
        Public Property Debit As Double?
        Public Property Credit As Double?
        Public Property Balance As Double?
    End Class
End Module
