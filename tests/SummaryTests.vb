''' <summary>
''' The summary report (SummaryForm) and the balance rebuild and month-column clear, from the hub,
''' on databases made here for set1 and May 2024.
''' </summary>
Public Class SummaryTests

    Private Const Ledger As String = "Data/set1/摘要记录.db"
    Private Const Rent As String = "Data/set1/账套set1.db"
    Private Const Balances As String = "Data/set1/Db/set1.db"
    Private Shared ReadOnly Sales As String = "/data/set1.dll"

    Private Shared Sub SelectMay()
        App.MainForm.Show()
        App.MainForm.editions.SelectedItem = "set1"
        App.MainForm.DataFolderComboBox.SelectedItem = "Data/set1/"
        App.MainForm.PeriodPicker.Value = #5/15/2024#
    End Sub

    Private Shared Sub MakeReportData()
        For Each file In {Ledger, Rent, Sales}
            If IO.File.Exists(Path.Combine(Ui.Folder, file)) Then IO.File.Delete(Path.Combine(Ui.Folder, file))
        Next
        Directory.CreateDirectory("/data")
        Ui.Sql(Ledger,
               "CREATE TABLE 凭证表 (序号 INTEGER PRIMARY KEY, 日期 TEXT, 凭证号 TEXT)",
               "CREATE TABLE 分录表 (序号 INTEGER, 凭证序号 INTEGER, 项目 TEXT, 科目代码 TEXT, 科目 TEXT, 子目 TEXT, 借方 REAL, 贷方 REAL)",
               "INSERT INTO 凭证表 VALUES (1, '2024-05-02', '记1'), (2, '2024-05-31', '记2'), (3, '2024-04-30', '记3'), (4, '2024-06-01', '记4')",
               "INSERT INTO 分录表 VALUES (1, 1, '1', '1001', '现金', '', 100.25, NULL), (2, 1, '1', '6001', '收入', '', NULL, 100.25), " &
               "(1, 2, '1', '1002', '银行', '', 40.5, 10), (1, 3, '1', '1001', '现金', '', 999, 999), (1, 4, '1', '1001', '现金', '', 888, 888)")
        Ui.Sql(Sales,
               "CREATE TABLE main_data (create_date TEXT, account_id TEXT, 摘要 TEXT, income REAL, expenses REAL, payment_id TEXT, creat_time TEXT, amount REAL)",
               "CREATE TABLE balance_data (create_date TEXT, account_id TEXT, 操作员 TEXT, freight REAL, total_freight REAL, payment_id TEXT, occur_freight REAL, amount REAL)",
               "INSERT INTO main_data VALUES ('2024-05-03', 'A', '', 1, 11, '', '', 300), ('2024-05-20', 'A', '', 2, 22, '', '', 200.5), ('2024-04-03', 'A', '', 4, 33, '', '', 7000)",
               "INSERT INTO balance_data VALUES ('2024-05-10', 'A', '', 0, 5, '', 0, 30), ('2024-07-01', 'A', '', 0, 6, '', 0, 900)")
        Ui.Sql(Rent,
               "CREATE TABLE 租金分配表 (租金状态 TEXT, 租金分配情况 TEXT, 已分配 REAL, 未分配 REAL, 租金分配情况JC TEXT, 已分配JC REAL, 未分配JC REAL)",
               "INSERT INTO 租金分配表 VALUES ('未分配', '', 0, 120, '', 0, 1), ('未分配', '', 0, 80, '', 0, 2), ('已解除', '', 0, 5, '', 0, 60), ('其他', '', 0, 1000, '', 0, 1000)",
               "CREATE TABLE 基础资料 (日期 TEXT, 费用结余 REAL, 保证金结余 REAL)",
               "INSERT INTO 基础资料 VALUES ('2024-05-31', 10, 300), ('2023-12-31', 2.5, NULL)")
    End Sub

    <Fact>
    Public Sub SummaryButtonFillsEachPlainBlockAndShowsTheMessageOfEachFailingOne()
        MakeReportData()
        Try
            Ui.Shown.Clear()
            Ui.Run(Sub()
                       SelectMay()
                       Ui.Click(App.MainForm.SummaryButton)
                   End Sub)
            Ui.Run(Sub()
                       Dim grid = App.SummaryForm.SummaryGridView
                       Dim cell = Function(row As Integer, column As Integer) grid.Rows(row).Cells(column).Value
                       Assert.Equal({49, 14}, {grid.RowCount, grid.ColumnCount})
                       ' 凭证表/分录表 in May only: debits 100.25 + 40.5, credits 100.25 + 10.
                       Assert.Equal({140.75, 110.25, 251.0}, {cell(1, 12), cell(2, 12), cell(3, 13)})
                       ' main_data.amount and balance_data.amount in May.
                       Assert.Equal({530.5, 500.5, 30.0}, {cell(4, 12), cell(5, 13), cell(6, 13)})
                       ' 租金分配表: 未分配 of the 未分配 rows, 未分配JC of the 已解除 rows.
                       Assert.Equal({-200.0, -60.0, 200.0, 60.0}, {cell(41, 12), cell(42, 12), cell(43, 12), cell(44, 12)})
                       ' 基础资料, every row (its query has no date condition).
                       Assert.Equal({-300.0, 12.5}, {cell(45, 12), cell(46, 13)})
                       ' main_data.income and balance_data.total_freight of every row.
                       Assert.Equal({18.0, 18.0}, {cell(47, 12), cell(48, 13)})
                       App.SummaryForm.Close()
                   End Sub)
            ' .4's three blocks have an emptied connection string; .5's two and .7 read hidden strings.
            Assert.Equal(6, Ui.Shown.Count)
            Assert.Equal(3, Ui.Shown.Where(Function(text) text.Contains("hidden string 1655813161")).Count)
        Finally
            File.Delete(Sales)
        End Try
    End Sub

    Private Shared Function Row(code As String, column As String) As Object
        Return Ui.Scalar(Balances, "SELECT " & column & " FROM 本年借贷方累计 WHERE 年 = '20240531' AND 科目编号 = '" & code & "'")
    End Function

    <Fact>
    Public Sub RebuildWritesTheMonthsBalancesAndClearEmptiesItsClosingColumn()
        Directory.CreateDirectory(Path.Combine(Ui.Folder, "Data", "set1", "Db"))
        File.Delete(Path.Combine(Ui.Folder, Balances))
        Ui.Sql(Balances,
               "CREATE TABLE 期初 (Code TEXT, Debit REAL, Credit REAL)",
               "INSERT INTO 期初 VALUES ('1001', 1000, 0), ('2001', 0, 500), ('3001', 0, 0)",
               "CREATE TABLE 凭证记录 (Code TEXT, Date TEXT, Year TEXT, Debit REAL, Credit REAL)",
               "INSERT INTO 凭证记录 VALUES ('1001', '20240531', '20240101', 200, 0), ('1001', '20240531', '20240101', 0, 50), ('2001', '20240531', '20240101', 0, 300), " &
               "('1001', '20240430', '20240101', 70, 0), ('1001', '20231231', '20230101', 999, 0), ('3001', '20240531', '20240101', 5, 0), " &
               "('1001', '20240630', '20240101', 400, 0), ('2001', '20240630', '20240101', 0, 600)",
               "CREATE TABLE 本年借贷方累计 (年 TEXT, 科目名称 TEXT, 明细科目 TEXT, 科目编号 TEXT, 期初借方 REAL, 期初贷方 REAL, 累计借方 REAL, 累计贷方 REAL, 期初结余 REAL, 期末结余 REAL, 本月借方 REAL, 本月贷方 REAL, 本年借方 REAL, 本年贷方 REAL, PRIMARY KEY (年, 科目编号))",
               "INSERT INTO 本年借贷方累计 (年, 科目编号, 期末结余) VALUES ('20240531', '9999', 1), ('20240430', '1001', 42)")
        Ui.Run(Sub()
                   SelectMay()
                   Ui.Click(App.MainForm.RebuildButton)
               End Sub)
        Assert.Equal(2L, Ui.Scalar(Balances, "SELECT COUNT(*) FROM 本年借贷方累计 WHERE 年 = '20240531'"))
        Assert.Equal({1000.0, 0.0, 200.0, 50.0, 270.0, 50.0},
                     {"期初结余", "期末结余", "本月借方", "本月贷方", "本年借方", "本年贷方"}.Select(Function(c) Row("1001", c)))
        Assert.Equal({0.0, 500.0, 0.0, 300.0, 0.0, 300.0},
                     {"期初结余", "期末结余", "本月借方", "本月贷方", "本年借方", "本年贷方"}.Select(Function(c) Row("2001", c)))
        Ui.Run(Sub() Ui.Click(App.MainForm.ClearColumnButton))
        Assert.Equal(0L, Ui.Scalar(Balances, "SELECT COUNT(期末结余) FROM 本年借贷方累计 WHERE 年 = '20240531'"))
        Assert.Equal(42.0, Ui.Scalar(Balances, "SELECT 期末结余 FROM 本年借贷方累计 WHERE 年 = '20240430'"))
        Assert.Equal(1000.0, Row("1001", "期初结余"))
    End Sub

End Class
