' Rebuilds the per-account balance summary for the period chosen on the main form, and can later
' blank that period's closing balances. RebuildBalanceSummary reads opening balances from 期初 and
' monthly and year-to-date sums from 凭证记录. It merges them into one DataTable, groups the rows by
' account code with LINQ, and turns the grouped objects back into a table with ToDataTable. It
' then deletes the period's rows in 本年借贷方累计 and inserts new ones. ClearColumnForMonth finds those
' same rows by the month-end date string and sets 期末结余 to null inside a transaction.
Imports System.ComponentModel
Imports System.Data.SQLite

Partial Module AccountFilters
	Friend Sub RebuildBalanceSummary()
		Dim 账套号 As String = MainForm.editions.SelectedItem.ToString
		Dim 密码 As String = MainForm.PasswordTextBox.Text.Trim
		Dim 数据库 As String = "Data/" & 账套号 & "/Db"
		Dim 数据库文件 As String = 数据库 & "/" & 账套号 & ".db"
		' The database path is relative to the process's current directory and is built from the
		' selected ledger name; the password is the trimmed text box value.
		Dim SQL数据源 As String = "Data Source=" & 数据库文件 & ";Password=" & 密码
		Dim 年月 As DateTime = MainForm.PeriodPicker.Value
		Dim 年份 As Integer = 年月.Year
		Dim 月份 As Integer = 年月.Month
		' 起始日期 is January 1 of the selected year, and 终止日期 is the last day of the selected month.
		' DaysInMonth makes a February period end on day 29 in leap years and day 28 otherwise.
		Dim 起始日期 As String = New DateTime(年份, 1, 1).ToString("yyyyMMdd")
		Dim 终止日期 As String = New DateTime(年份, 月份, DateTime.DaysInMonth(年份, 月份)).ToString("yyyyMMdd")
		Using 连接 As New SQLiteConnection(SQL数据源)
			连接.Open()
			Dim 初始余额 As New SQLiteDataAdapter("SELECT Code AS 科目编号,Debit AS 初始化借方余额,Credit AS 初始化贷方余额 FROM 期初", 连接)
			Dim 构建 As New SQLiteCommandBuilder(初始余额)
			Dim 初始余额表 As New DataTable
			初始余额.Fill(初始余额表)
			' Only vouchers whose Date equals the month-end string exactly are counted as this
			' month's movement.
			Dim 本期借方 As New SQLiteDataAdapter("SELECT Code AS 科目编号, SUM(Debit) AS 本月借方发生额 FROM 凭证记录 WHERE (Date = @月) GROUP BY Code ORDER BY Code", 连接)
			本期借方.SelectCommand.Parameters.AddWithValue("@月", 终止日期)
			Dim 本期借方构建 As New SQLiteCommandBuilder(本期借方)
			Dim 本期借方余额表 As New DataTable
			本期借方.Fill(本期借方余额表)
			Dim 本期贷方 As New SQLiteDataAdapter("SELECT Code AS 科目编号, SUM(Credit) AS 本月贷方发生额 FROM 凭证记录 WHERE (Date = @月) GROUP BY Code ORDER BY Code", 连接)
			本期贷方.SelectCommand.Parameters.AddWithValue("@月", 终止日期)
			Dim 本期贷方构建 As New SQLiteCommandBuilder(本期贷方)
			Dim 本期贷方余额表 As New DataTable
			本期贷方.Fill(本期贷方余额表)
			' The year-to-date query binds @年 to the January 1 string and sums every voucher dated
			' up to and including the month end.
			Dim 年份累计借方 As New SQLiteDataAdapter("SELECT Code AS 科目编号, SUM(Debit) AS 本年累计借方发生额 FROM 凭证记录 WHERE (Year = @年) AND (Date <= @月) GROUP BY Code ORDER BY Code", 连接)
			年份累计借方.SelectCommand.Parameters.AddWithValue("@年", 起始日期)
			年份累计借方.SelectCommand.Parameters.AddWithValue("@月", 终止日期)
			Dim 年份累计借方构建 As New SQLiteCommandBuilder(年份累计借方)
			Dim 年份累计借方余额表 As New DataTable
			年份累计借方.Fill(年份累计借方余额表)
			Dim 年份累计贷方 As New SQLiteDataAdapter("SELECT Code AS 科目编号, SUM(Credit) AS 本年累计贷方发生额 FROM 凭证记录 WHERE (Year = @年) AND (Date <= @月) GROUP BY Code ORDER BY Code", 连接)
			年份累计贷方.SelectCommand.Parameters.AddWithValue("@年", 起始日期)
			年份累计贷方.SelectCommand.Parameters.AddWithValue("@月", 终止日期)
			Dim 年份累计贷方构建 As New SQLiteCommandBuilder(年份累计贷方)
			Dim 年份累计贷方余额表 As New DataTable
			年份累计贷方.Fill(年份累计贷方余额表)
			初始余额表.Merge(本期借方余额表)
			初始余额表.Merge(本期贷方余额表)
			初始余额表.Merge(年份累计借方余额表)
			初始余额表.Merge(年份累计贷方余额表)
			' No query returns these columns, so they are added empty before they are read.
			For Each 列名 As String In {"总账科目", "明细科目"}
				初始余额表.Columns.Add(列名, GetType(String))
			Next
			' None of these four columns is filled, so their sums below come out as 0.
			For Each 列名 As String In {"初始化本年累计借方发生额", "初始化本年累计贷方发生额", "累计借方发生额", "累计贷方发生额"}
				初始余额表.Columns.Add(列名, GetType(Double))
			Next
			' The tables have no primary key, so Merge appends rows and one code can appear on up
			' to five partial rows. Grouping by code and using GetValueOrDefault treats missing
			' values as 0. For example, an opening row with debit 100 and a month row with debit
			' 30 become one object with 初始化借方余额 100 and 本月借方发生额 30. 总账科目 and 明细科目 stay null
			' because those columns were added empty.
			Dim 汇总余额表 As List(Of 账务信息) = 初始余额表.AsEnumerable().GroupBy(Function(行) 行.Field(Of String)("科目编号")).Select(Function(组) New 账务信息 With {
					.总账科目 = 组.First().Field(Of String)("总账科目"),
					.明细科目 = 组.First().Field(Of String)("明细科目"),
					.科目编号 = 组.Key,
					.初始化借方余额 = 组.Sum(Function(项目) 项目.Field(Of Double?)("初始化借方余额").GetValueOrDefault()),
					.初始化贷方余额 = 组.Sum(Function(项目) 项目.Field(Of Double?)("初始化贷方余额").GetValueOrDefault()),
					.初始化本年累计借方发生额 = 组.Sum(Function(项目) 项目.Field(Of Double?)("初始化本年累计借方发生额").GetValueOrDefault()),
					.初始化本年累计贷方发生额 = 组.Sum(Function(项目) 项目.Field(Of Double?)("初始化本年累计贷方发生额").GetValueOrDefault()),
					.累计借方发生额 = 组.Sum(Function(项目) 项目.Field(Of Double?)("累计借方发生额").GetValueOrDefault()),
					.累计贷方发生额 = 组.Sum(Function(项目) 项目.Field(Of Double?)("累计贷方发生额").GetValueOrDefault()),
					.本月借方发生额 = 组.Sum(Function(项目) 项目.Field(Of Double?)("本月借方发生额").GetValueOrDefault()),
					.本月贷方发生额 = 组.Sum(Function(项目) 项目.Field(Of Double?)("本月贷方发生额").GetValueOrDefault()),
					.本年累计借方发生额 = 组.Sum(Function(项目) 项目.Field(Of Double?)("本年累计借方发生额").GetValueOrDefault()),
					.本年累计贷方发生额 = 组.Sum(Function(项目) 项目.Field(Of Double?)("本年累计贷方发生额").GetValueOrDefault())
				}).ToList()
			Dim 结果表 As DataTable = ToDataTable(Of 账务信息)(汇总余额表)
			' Deleting the period's rows first means running the method again replaces the
			' period's summary instead of adding to it.
			Using 清空 As New SQLiteCommand(连接)
				清空.CommandText = "DELETE FROM 本年借贷方累计 WHERE (年 = @月)"
				清空.Parameters.AddWithValue("@月", 终止日期)
				清空.ExecuteNonQuery()
			End Using
			Using 进入年度 As New SQLiteCommand(连接)
				For Each 科目记录 As DataRow In 结果表.Rows
					' A group built from rows whose code was null is skipped.
					If 科目记录("科目编号") IsNot DBNull.Value Then
						Dim 期初借方 As Double = Math.Round(Convert.ToDouble(科目记录("初始化借方余额")), 2)
						Dim 期初贷方 As Double = Math.Round(Convert.ToDouble(科目记录("初始化贷方余额")), 2)
						Dim 借方累计 As Double = Math.Round(Convert.ToDouble(科目记录("累计借方发生额")), 2)
						Dim 贷方累计 As Double = Math.Round(Convert.ToDouble(科目记录("累计贷方发生额")), 2)
						Dim 初始本年借方 As Double = Math.Round(Convert.ToDouble(科目记录("初始化本年累计借方发生额")), 2)
						Dim 初始本年贷方 As Double = Math.Round(Convert.ToDouble(科目记录("初始化本年累计贷方发生额")), 2)
						' No row is written for an account whose six rounded figures are all zero.
						If 期初借方 = 0 AndAlso 期初贷方 = 0 AndAlso 借方累计 = 0 AndAlso 贷方累计 = 0 AndAlso 初始本年借方 = 0 AndAlso 初始本年贷方 = 0 Then
							Continue For
						End If
						进入年度.Parameters.Clear()
						进入年度.Parameters.AddWithValue("@月", 终止日期)
						进入年度.Parameters.AddWithValue("@科目", 科目记录("总账科目"))
						进入年度.Parameters.AddWithValue("@明细", 科目记录("明细科目"))
						进入年度.Parameters.AddWithValue("@借方", 科目记录("科目编号"))
						进入年度.Parameters.AddWithValue("@期初借方", Math.Round(科目记录("初始化借方余额"), 2))
						进入年度.Parameters.AddWithValue("@期初贷方", Math.Round(科目记录("初始化贷方余额"), 2))
						进入年度.Parameters.AddWithValue("@借方累计", Math.Round(科目记录("累计借方发生额"), 2))
						进入年度.Parameters.AddWithValue("@贷方累计", Math.Round(科目记录("累计贷方发生额"), 2))
						' 期初结余 is the net debit position, clamped at 0. For example, opening debit
						' 500 and credit 200 give 300, while 期末结余 below gives 0. At most one of
						' the two is positive.
						Dim 期初 As Double = 期初借方 - 期初贷方 + 借方累计 - 贷方累计
						期初 = If(期初 < 0, 0, 期初)
						进入年度.Parameters.AddWithValue("@期初结余", Math.Round(期初, 2))
						Dim 期末 As Double = 期初贷方 - 期初借方 + 贷方累计 - 借方累计
						期末 = If(期末 < 0, 0, 期末)
						进入年度.Parameters.AddWithValue("@期末结余", Math.Round(期末, 2))
						进入年度.Parameters.AddWithValue("@本月借方发生额", Math.Round(科目记录("本月借方发生额"), 2))
						进入年度.Parameters.AddWithValue("@本月贷方发生额", Math.Round(科目记录("本月贷方发生额"), 2))
						' When the year-to-date credit query returned no rows, the opening
						' year-to-date figures are added to the year totals; otherwise the queried
						' totals are stored as they are.
						If 年份累计贷方余额表.Rows.Count = 0 Then
							进入年度.Parameters.AddWithValue("@本年借方累计", Math.Round(科目记录("本年累计借方发生额"), 2) + 初始本年借方)
							进入年度.Parameters.AddWithValue("@本年贷方累计", Math.Round(科目记录("本年累计贷方发生额"), 2) + 初始本年贷方)
						Else
							进入年度.Parameters.AddWithValue("@本年借方累计", Math.Round(科目记录("本年累计借方发生额"), 2))
							进入年度.Parameters.AddWithValue("@本年贷方累计", Math.Round(科目记录("本年累计贷方发生额"), 2))
						End If
						进入年度.CommandText = ("INSERT OR REPLACE  INTO 本年借贷方累计 ( 年, 科目名称, 明细科目, 科目编号, 期初借方, 期初贷方, 累计借方, 累计贷方, 期初结余, 期末结余, 本月借方, 本月贷方, 本年借方, 本年贷方)
VALUES ( @月, @科目, @明细, @借方, @期初借方, @期初贷方, @借方累计, @贷方累计, @期初结余, @期末结余, @本月借方发生额, @本月贷方发生额, @本年借方累计, @本年贷方累计)")
						进入年度.ExecuteNonQuery()
					End If
				Next
			End Using
		End Using
	End Sub

	''' <summary>
	''' Creates one column for each public property of T, unwrapping Nullable types because
	''' DataTable columns cannot be typed as Nullable. Each item becomes one row, and Nothing
	''' property values are stored as DBNull.
	''' </summary>
	Public Function ToDataTable(Of T)(集合 As IEnumerable(Of T)) As DataTable
		Dim 数组 As New DataTable
		Dim 属性 As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))
		For Each 描述 As PropertyDescriptor In 属性
			数组.Columns.Add(描述.Name, If(Nullable.GetUnderlyingType(描述.PropertyType), 描述.PropertyType))
		Next
		For Each 实体 As T In 集合
			Dim item As DataRow = 数组.NewRow()
			For Each 描述 As PropertyDescriptor In 属性
				item(描述.Name) = If(描述.GetValue(实体), DBNull.Value)
			Next
			数组.Rows.Add(item)
		Next
		Return 数组
	End Function

	''' <summary>
	''' Works on the same period key that RebuildBalanceSummary writes, so it only affects rows
	''' produced for the currently selected month.
	''' </summary>
	Public Sub ClearColumnForMonth()
		Dim 账套号 As String = MainForm.editions.SelectedItem.ToString
		Dim 密码 As String = MainForm.PasswordTextBox.Text.Trim
		Dim 数据库 As String = "Data/" & 账套号 & "/Db"
		Dim 数据库文件 As String = 数据库 & "/" & 账套号 & ".db"
		Dim SQL数据源 As String = "Data Source=" & 数据库文件 & ";Password=" & 密码
		Dim 年月 As DateTime = MainForm.PeriodPicker.Value
		Dim 年份 As Integer = 年月.Year
		Dim 月份 As Integer = 年月.Month
		Dim 终止日期 As String = New DateTime(年份, 月份, DateTime.DaysInMonth(年份, 月份)).ToString("yyyyMMdd")
		Using 连接 As New SQLiteConnection(SQL数据源)
			连接.Open()
			Using 事务 As SQLiteTransaction = 连接.BeginTransaction
				Try
					Dim 适配器 As New SQLiteDataAdapter("SELECT 年, 科目编号, 期末结余 FROM 本年借贷方累计 WHERE (年 = @月)", 连接)
					适配器.SelectCommand.Parameters.AddWithValue("@月", 终止日期)
					' The builder supplies the update command that 适配器.Update runs on the changed
					' rows.
					Dim 构建 As New SQLiteCommandBuilder(适配器)
					Dim 数组 As New DataTable
					适配器.Fill(数组)
					For Each 记录 As DataRow In 数组.Rows
						' Only rows that already hold a value are changed, so rows that are
						' already null are not marked as modified.
						If 记录("期末结余") IsNot DBNull.Value Then
							记录("期末结余") = DBNull.Value
						End If
					Next
					适配器.Update(数组)
					事务.Commit()
				Catch 异常 As Exception
					' Rolls back every row change made in this transaction, then passes the
					' exception on to the caller.
					If 事务 IsNot Nothing Then 事务.Rollback()
					Throw 异常
				Finally
					连接.Close()
				End Try
			End Using
		End Using
	End Sub
End Module
