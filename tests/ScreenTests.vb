Imports System.Data.SQLite
Imports OfficeOpenXml

''' <summary>
''' Stand-alone screens, part 1: each opened from the hub through its selector, on databases made
''' here in the working folder.
''' </summary>
Public Class ScreenTests

    Private Shared Sub MakeDatabase(file As String, password As String, ParamArray statements As String())
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Ui.Folder, file)))
        If IO.File.Exists(Path.Combine(Ui.Folder, file)) Then IO.File.Delete(Path.Combine(Ui.Folder, file))
        Using connection As New SQLiteConnection("Data Source=" & Path.Combine(Ui.Folder, file) & ";Password=" & password)
            connection.Open()
            For Each statement In statements
                Using command As New SQLiteCommand(statement, connection)
                    command.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Private Shared Function Sheet(file As String) As Object(,)
        Using package As New ExcelPackage(New FileInfo(Path.Combine(Ui.Folder, file)))
            Return CType(package.Workbook.Worksheets(1).Cells(package.Workbook.Worksheets(1).Dimension.Address).Value, Object(,))
        End Using
    End Function

    Private Shared Sub Paste(text As String, grid As DataGridView, row As Integer, column As Integer, handler As Action(Of Object, KeyEventArgs))
        Clipboard.SetText(text)
        grid.CurrentCell = grid.Rows(row).Cells(column)
        handler(grid, New KeyEventArgs(Keys.Control Or Keys.V))
    End Sub

    <Fact>
    Public Sub FundsHistoryLoadsMainAndAttachedDatabaseSearchesByIdAndExports()
        Const columns = "帐号ID, 时间, 品名, 名称, 类型, 进价, 卖价, 折扣数, 合伙人, 面值, 经手人, 客户, 数量, 实价, JGE, GLM, JDY"
        MakeDatabase("DB/acct.db", "acctYOUR_DB_PASSWORD_SUFFIX",
                     "CREATE TABLE 总表 (" & columns & ")",
                     "INSERT INTO 总表 VALUES (1, '05/01/2024', '苹果', 'A', '卖', 1, 2, 1, 'p', 1, 'h', 'c', 10, 5, 1, 2, 0), " &
                     "(1, '05/02/2024', '苹果', 'A', '入', 1, 2, 1, 'p', 1, 'h', 'c', 4, 5, 1, 2, 0), " &
                     "(1, '06/02/2024', '梨', 'B', '卖', 1, 2, 1, 'p', 1, 'h', 'c', 3, 5, 1, 2, 0), " &
                     "(1, '12/20/2023', '香蕉', 'C', '卖', 1, 2, 1, 'p', 1, 'h', 'c', 2, 5, 1, 2, 0)",
                     "CREATE TABLE 主表 (编号 TEXT, 帐号ID INTEGER, 摘要 TEXT)",
                     "INSERT INTO 主表 VALUES ('05/03/2024', 7, '甲'), ('05/03/2024', 8, '乙'), ('07/01/2024', 7, '丙')")
        Directory.CreateDirectory(Path.Combine(Ui.Folder, "DB", "acct报表"))
        Ui.Shown.Clear()
        Ui.Run(Sub()
                   App.MainForm.Show()
                   Ui.Click(App.MainForm.FundsSelectorButton)
                   App.FundsSelector.SchemaTextBox.Text = "amain"
                   App.FundsSelector.CutoffPicker.Value = #5/15/2024#
                   Assert.Equal("acct", App.FundsSelector.CmbDB.SelectedItem)
                   Ui.Click(App.FundsSelector.ShowButton)
                   Dim grid = App.FundsHistoryForm.ResultGrid
                   ' 苹果 sold 10 and stocked 4 from 总表 (-4), and the 4 stocked again from amain.总表;
                   ' 香蕉 of the year before, and not 梨 of June.
                   Assert.Equal({"卖:10", "入:-4", "入:4", "卖:2"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("项").Value & ":" & r.Cells("数量").Value))
                   ' 结果2 = GLM + JGE - (JE + 0.04 * JDY) = 20 + 10 - 14.
                   Assert.Equal(16.0, grid.Rows(0).Cells("结果2").Value)
                   App.FundsHistoryForm.MonthPicker.Value = #5/15/2024#
                   Ui.Click(App.FundsHistoryForm.SearchButton)
                   Assert.Equal("单号不能为空", Ui.Shown.Last())
                   App.FundsHistoryForm.IdTextBox.Text = "7"
                   Ui.Click(App.FundsHistoryForm.SearchButton)
                   Assert.Equal({"甲"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("摘要").Value))
                   Ui.Click(App.FundsHistoryForm.ExportButton)
                   App.MainForm.Hide()
                   App.FundsHistoryForm.Close()
                   Assert.True(App.MainForm.Visible)
               End Sub)
        Dim exported = Sheet("DB/acct报表/" & "周周资金历史结果" & "2024年5月_第0.xlsx")
        Assert.Equal({"编号", "帐号ID", "摘要"}, {exported(0, 0), exported(0, 1), exported(0, 2)})
        Assert.Equal("甲", exported(1, 2))
    End Sub

    <Fact>
    Public Sub GoodsReportLoadsSavesExportsAndPastes()
        MakeDatabase("货物数据/仓库A/透视仓库A.sqlite", "pw",
                     "CREATE TABLE 透视 (编码 INTEGER PRIMARY KEY, 名称 TEXT, 入库 REAL, 出库 REAL, 库存 REAL, 仓储 TEXT, 单价 REAL)",
                     "INSERT INTO 透视 VALUES (1, '螺丝', 10, 4, 6, 'A', 1.5), (2, '螺母', 5, 5, 0, 'B', 0.5)")
        Ui.Run(Sub()
                   App.MainForm.Show()
                   Ui.Click(App.MainForm.GoodsSelectorButton)
                   App.客户详细信息.TextBox1.Text = "pw"
                   Ui.Click(App.客户详细信息.ShowButton)
                   Dim form = App.GridForm
                   Assert.Equal(2, form.DataGrid.RowCount)
                   Assert.False(form.DataGrid.Columns("编码").Visible)
                   Paste("2.25" & Environment.NewLine & "x", form.DataGrid, 0, form.DataGrid.Columns("单价").Index, AddressOf form.OnGridKeyDown)
                   Assert.Equal({2.25, 0.0}, {form.DataGrid.Rows(0).Cells("单价").Value, form.DataGrid.Rows(1).Cells("单价").Value})
                   Paste("9", form.DataGrid, 0, form.DataGrid.Columns("库存").Index, AddressOf form.OnGridKeyDown)
                   Assert.Equal(6.0, form.DataGrid.Rows(0).Cells("库存").Value)
                   ' Leaving the grid for the button commits the pasted row, as focus does for the user.
                   form.BindingContext(form.DataGrid.DataSource).EndCurrentEdit()
                   Ui.Click(form.RefreshButton)
                   Ui.Click(form.LoadButton)
                   form.Close()
               End Sub)
        Using connection As New SQLiteConnection("Data Source=" & Path.Combine(Ui.Folder, "货物数据/仓库A/透视仓库A.sqlite") & ";Password=pw")
            connection.Open()
            Assert.Equal(2.25, New SQLiteCommand("SELECT 单价 FROM 透视 WHERE 编码 = 1", connection).ExecuteScalar())
        End Using
        Dim exported = Sheet("货物数据/仓库A/" & App.GridForm.TitleLabel.Text & "信息报表.xlsx")
        Assert.Equal({"螺丝", "B"}, {exported(1, 1), exported(2, 5)})
    End Sub

    ''' <summary>Opens a screen from its selector; its load fails with one message and it opens empty.</summary>
    Private Shared Sub OpensEmptyAfterItsMessage(open As Action, screen As Func(Of Form), selector As Func(Of Form))
        Ui.Shown.Clear()
        Ui.Run(Sub()
                   App.MainForm.Show()
                   open()
                   Assert.True(screen().Visible)
                   App.MainForm.Hide()
                   screen().Close()
                   selector().Close()
               End Sub)
        Assert.True(Ui.Shown.Count = 1, screen().Name & ": " & String.Join(" | ", Ui.Shown))
    End Sub

    <Fact>
    Public Sub ScreensWhoseLoadFailsShowTheErrorAndOpenEmpty()
        Directory.CreateDirectory(Path.Combine(Ui.Folder, "D:", "talsaren", "2024秋"))
        MakeDatabase("货物数据/仓库B/透视仓库B.sqlite", "pw", "CREATE TABLE 透视 (编码 INTEGER PRIMARY KEY, 入库 REAL, 出库 REAL, 库存 REAL, 仓储 TEXT)")
        ' The upload's connection string is emptied in the source.
        OpensEmptyAfterItsMessage(Sub()
                                      Ui.Click(App.MainForm.UploadSelectorButton)
                                      Ui.Click(App.总账簿.ShowButton)
                                  End Sub, Function() App.UploadForm, Function() App.总账簿)
        Assert.Contains("Data Source", Ui.Shown(0))
        OpensEmptyAfterItsMessage(Sub()
                                      Ui.Click(App.MainForm.GoodsSelectorButton)
                                      App.客户详细信息.ComboBox1.SelectedItem = "仓库B"
                                      App.客户详细信息.TextBox1.Text = "wrong"
                                      Ui.Click(App.客户详细信息.ShowButton)
                                  End Sub, Function() App.GridForm, Function() App.客户详细信息)
        OpensEmptyAfterItsMessage(Sub()
                                      Ui.Click(App.MainForm.LedgerSelectorButton)
                                      Ui.Click(App.主窗.库存_进销存账本_查看)
                                  End Sub, Function() App.ReportViewerForm, Function() App.主窗)
        OpensEmptyAfterItsMessage(Sub()
                                      Ui.Click(App.MainForm.EventsSelectorButton)
                                      Ui.Click(App.StartForm.ShowButton)
                                  End Sub, Function() App.ReportForm, Function() App.StartForm)
        OpensEmptyAfterItsMessage(Sub()
                                      Ui.Click(App.MainForm.DepositSelectorButton)
                                      Ui.Click(App.CustomerIn_Out_Form.ShowButton)
                                  End Sub, Function() App.CustomerDepositsForm, Function() App.CustomerIn_Out_Form)
        ' With no account book selected, closing still shows the hub.
        OpensEmptyAfterItsMessage(Sub()
                                      Ui.Click(App.MainForm.LoginSelectorButton)
                                      App.LoginForm.ComboBox1.SelectedIndex = -1
                                      Ui.Click(App.LoginForm.ShowButton)
                                  End Sub, Function() App.MonthlyReportForm, Function() App.LoginForm)
        Ui.Run(Sub() Assert.True(App.MainForm.Visible))
    End Sub

End Class
