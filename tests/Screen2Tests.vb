Imports System.Data.SQLite
Imports OfficeOpenXml

''' <summary>
''' Stand-alone screens, part 2, each opened from the hub through its selector, on databases made
''' here in the working folder.
''' </summary>
Public Class Screen2Tests

    Private Shared Sub MakeDatabase(file As String, ParamArray statements As String())
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Ui.Folder, file)))
        IO.File.Delete(Path.Combine(Ui.Folder, file))
        Ui.Sql(file, statements)
    End Sub

    Private Shared Function Cells(file As String) As ExcelRange
        Return New ExcelPackage(New FileInfo(Path.Combine(Ui.Folder, file))).Workbook.Worksheets(1).Cells
    End Function

    Private Shared Sub DoubleClick(grid As DataGridView, row As Integer, column As String)
        Ui.Raise(grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(grid.Columns(column).Index, row))
    End Sub

    <Fact>
    Public Sub AccountSystemLoadsTheMonthEndQueriesARangeExportsAndOpensARecord()
        MakeDatabase("账本A/Database/账本A.s3db",
                     "CREATE TABLE data (Code TEXT, 金额 REAL)",
                     "INSERT INTO data VALUES ('2024-05-31', 1), ('2024-05-31-2', 2), ('2024-05-10', 3), ('2024-04-30', 4), ('2024-06-01', 5)")
        Directory.CreateDirectory(Path.Combine(Ui.Folder, "账本A", "Spc"))
        Ui.Shown.Clear()
        Ui.Run(Sub()
                   App.MainForm.Show()
                   Ui.Click(App.MainForm.LoginSelectorButton)
                   App.LoginForm.ComboBox1.SelectedItem = "账本A"
                   App.LoginForm.DateTimePicker1.Value = #5/15/2024#
                   Ui.Click(App.LoginForm.ShowButton)
                   Dim form = App.MonthlyReportForm
                   Dim codes = Function() form.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Code").Value).ToArray()
                   Assert.Equal({"2024-05-31", "2024-05-31-2"}, codes())
                   form.DateTimePicker1.Value = #6/1/2024#
                   form.DateTimePicker2.Value = #5/1/2024#
                   Ui.Click(form.cmdSearch)
                   Assert.Equal("起始日期不能大于结束日期的月最后一天！", Ui.Shown.Last())
                   form.DateTimePicker1.Value = #5/1/2024#
                   Ui.Click(form.cmdSearch)
                   ' Code is compared as text, so "2024-05-31-2" sorts after the month's last day.
                   Assert.Equal({"2024-05-10", "2024-05-31"}, codes().OrderBy(Function(c) c).ToArray())
                   Ui.Click(form.cmdExport)
                   DoubleClick(form.DataGridView1, 0, "Code")
                   Assert.Equal(form.DataGridView1.Rows(0).Cells("Code").Value, AccountFilters.GetTargetName())
                   Assert.True(App.OperationForm.Visible)
                   Assert.False(form.Visible)
                   App.MainForm.Hide()
                   form.Close()
                   Assert.True(App.MainForm.Visible)
               End Sub)
        Dim exported = Cells("账本A/Spc/" & App.MonthlyReportForm.lblTitle.Text & "2024-05-01至2024-05-01.xlsx")
        Assert.Equal({"Code", "金额"}, {exported(1, 1).Value, exported(1, 2).Value})
        Assert.Equal("#,##0", exported(2, 3).Style.Numberformat.Format)
    End Sub

    <Fact>
    Public Sub CreditQueryLoadsFromTheMonthEndSearchesARangeExportsAndOpensARemark()
        Const columns = "Date TEXT, Remark TEXT, Credit REAL, Debit REAL, Subsidies REAL, Wages REAL, Taxes REAL, Bonus REAL, Leave REAL, Fund REAL, AdvanceCredit REAL, AdvanceDebit REAL"
        MakeDatabase("data/2024/2024Credits.db",
                     "CREATE TABLE Credits (" & columns & ")",
                     "INSERT INTO Credits (Date, Remark, Credit) VALUES ('2024-04-20', '四月', 1), ('2024-05-02', '五月初', 2), ('2024-05-31', '月末', 3), ('2024-06-03', '六月', 4)")
        Ui.Shown.Clear()
        Ui.Run(Sub()
                   App.MainForm.Show()
                   Ui.Click(App.MainForm.QuerySelectorButton)
                   App.SelectForm.yearSelect.SelectedItem = "2024"
                   App.SelectForm.datePicker.Value = #5/15/2024#
                   Ui.Click(App.SelectForm.ShowButton)
                   Dim form = App.CreditQueryForm
                   Dim remarks = Function() form.ResultsGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Remark").Value).ToArray()
                   Assert.Equal({"月末", "五月初", "四月"}, remarks())
                   form.StartDatePicker.Value = #6/1/2024#
                   form.EndDatePicker.Value = #5/1/2024#
                   Ui.Click(form.SearchButton)
                   Assert.Equal("起始时间不能大于截至", Ui.Shown.Last())
                   form.StartDatePicker.Value = #5/1/2024#
                   Ui.Click(form.SearchButton)
                   Assert.Equal({"月末", "五月初"}, remarks())
                   Ui.Click(form.ExportButton)
                   DoubleClick(form.ResultsGrid, 1, "Remark")
                   Assert.Equal("五月初", AccountFilters.GetSourceName())
                   Assert.True(App.EditForm.Visible)
                   App.MainForm.Hide()
                   form.Close()
                   Assert.True(App.MainForm.Visible)
               End Sub)
        Dim exported = Cells("data/2024/" & App.CreditQueryForm.TitleLabel.Text & "20240501到20240501.xlsx")
        Assert.Equal({"Date", "月末"}, {exported(1, 1).Value, exported(2, 2).Value})
    End Sub

    <Fact>
    Public Sub FactorSaveRefusesEmptyAndDuplicateRowsAndKeepsTheRowsItSaves()
        Const file = "项目X/DB/FactParam_项目X.db"
        MakeDatabase(file,
                     "CREATE TABLE 导入模板 (id INTEGER PRIMARY KEY, 行业大类 TEXT, 行业中类 TEXT, 类型 TEXT, 指标编码 TEXT, 系数 REAL)",
                     "INSERT INTO 导入模板 VALUES (1, '制造', '钢铁', '次', 'A1', 1), (2, '制造', '水泥', '年', 'A2', 2)")
        Ui.Shown.Clear()
        Ui.Run(Sub()
                   App.MainForm.Show()
                   Ui.Click(App.MainForm.FactorSelectorButton)
                   App.WorkBench.cbProject.SelectedItem = "项目X"
                   Ui.Click(App.WorkBench.ShowButton)
                   Dim form = App.DataEditorForm
                   Dim table = CType(form.ResultGrid.DataSource, DataTable)
                   Assert.Equal(2, table.Rows.Count)
                   Assert.True(form.ResultGrid.Rows(0).Cells("行业大类").ReadOnly)
                   Dim added = table.Rows.Add(Nothing, DBNull.Value, "玻璃", "年")
                   Ui.Click(form.ValidateButton)
                   Assert.Equal("存在空值，请检查后再保存", Ui.Shown.Last())
                   added("行业大类") = "制造"
                   added("行业中类") = "水泥"
                   Ui.Click(form.ValidateButton)
                   Assert.Equal("以下数据重复: 水泥次年 ，请检查后再保存", Ui.Shown.Last())
                   added("行业中类") = "玻璃"
                   Ui.Click(form.ValidateButton)
                   Assert.Equal("保存成功", Ui.Shown.Last())
                   Ui.Click(form.AddRowsButton)
                   Assert.Equal(1003, CType(form.ResultGrid.DataSource, DataTable).Rows.Count)
                   Ui.Raise(form.ValidateButton, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   Assert.Equal(3, CType(form.ResultGrid.DataSource, DataTable).Rows.Count)
                   Clipboard.SetText("B1" & vbTab & "7" & Environment.NewLine & "B2")
                   form.ResultGrid.CurrentCell = form.ResultGrid.Rows(0).Cells("指标编码")
                   form.PasteFromClipboard(form.ResultGrid, New KeyEventArgs(Keys.Control Or Keys.V))
                   ' Row 0 (类型 次) has its key cells locked, so only its 系数 takes the paste.
                   Assert.Equal({"A1", "7", "B2"}, {form.ResultGrid.Rows(0).Cells("指标编码").Value, form.ResultGrid.Rows(0).Cells("系数").Value.ToString(), form.ResultGrid.Rows(1).Cells("指标编码").Value})
                   Ui.Click(form.ExportButton)
                   App.MainForm.Hide()
                   form.Close()
                   Assert.True(App.MainForm.Visible)
               End Sub)
        Assert.Equal("钢铁,水泥,玻璃", Ui.Scalar(file, "SELECT group_concat(行业中类) FROM (SELECT 行业中类 FROM 导入模板 ORDER BY id)"))
        Dim exported = Cells("项目X/DB/" & App.DataEditorForm.TitleLabel.Text & ".xlsx")
        Assert.Equal({"行业大类", "7"}, {exported(1, 2).Value, exported(2, 6).Value?.ToString()})
    End Sub

    <Fact>
    Public Sub UserRemovalSavesTheRemainingUsersAndConfirmationShowsTheCipherError()
        My.MySettings.Default.userNames = "甲,乙,丙"
        Ui.Shown.Clear()
        Ui.Run(Sub()
                   App.MainForm.Show()
                   Ui.Click(App.MainForm.UserManagementButton)
                   Dim form = App.UserManagementForm
                   Assert.Equal({"甲", "乙", "丙"}, form.UserList.Items.Cast(Of String))
                   form.UserList.SelectedItem = "乙"
                   Ui.Click(form.RemoveButton)
                   Assert.Equal("删除用户成功！", Ui.Shown.Last())
                   form.UserList.SelectedItem = "甲"
                   form.InputBox.Text = "管理员"
                   Ui.Click(form.ConfirmButton)
                   Assert.Equal("StringTable: hidden string 1655777347 is not available", Ui.Shown.Last())
                   App.MainForm.Hide()
                   Ui.Click(form.BackButton)
                   Assert.True(App.MainForm.Visible)
                   Assert.False(form.Visible)
               End Sub)
        My.MySettings.Default.Reload()
        Assert.Equal("甲,丙", My.MySettings.Default.userNames)
    End Sub

End Class
