
''' <summary>The hub and 主界面 (AccountSetForm), started the way the program starts them.</summary>
Public Class HubTests

    Private Shared Sub ShowHub()
        App.MainForm.Show()
        App.MainForm.editions.SelectedItem = "set1"
        App.MainForm.DataFolderComboBox.SelectedItem = "Data/set1/"
    End Sub

    <Fact>
    Public Sub HubListsEveryAccountSetAndSelectsTheFirst()
        Ui.Run(Sub()
                   App.MainForm.Show()
                   Assert.Equal({"set1", "set2"}, App.MainForm.editions.Items.Cast(Of String)())
                   Assert.Equal({"Data/set1/", "Data/set2/"}, App.MainForm.DataFolderComboBox.Items.Cast(Of String)())
                   Assert.Equal(0, App.MainForm.editions.SelectedIndex)
                   Assert.Equal(0, App.MainForm.DataFolderComboBox.SelectedIndex)
               End Sub)
    End Sub

    <Fact>
    Public Sub MainFormButtonOpensAccountSetFormAndMakesTheNineTablesOnce()
        Dim tables = "SELECT group_concat(name) FROM (SELECT name FROM sqlite_master WHERE type='table' ORDER BY name)"
        Ui.Run(Sub()
                   ShowHub()
                   Ui.Click(App.MainForm.AccountSetFormButton)
                   Assert.True(App.AccountSetForm.Visible)
                   Assert.True(App.MainForm.Visible)
               End Sub)
        Assert.Equal("Food,Inflow,Sundries,包装,客户,生产,生产对应的因素,采购,采购对应的物料号", Ui.Scalar("Data/set1/set1.000", tables))
        Ui.Sql("Data/set1/set1.000", "INSERT INTO 客户 VALUES ('C1', '员工', '客户')")
        Ui.Run(Sub()
                   App.AccountSetForm.Hide()
                   App.AccountSetForm.Show()
               End Sub)
        Assert.Equal("C1", Ui.Scalar("Data/set1/set1.000", "SELECT TargetID FROM 客户"))
    End Sub

    <Fact>
    Public Sub EachMenuItemOpensItsWindowAndTheBlankItemShowsTheHub()
        Ui.Run(Sub()
                   ShowHub()
                   Dim menu = App.AccountSetForm
                   Dim targets As New Dictionary(Of ToolStripMenuItem, Func(Of Form)) From {
                       {menu.SettingsItem, Function() App.FrmSystem}, {menu.PurchaseItem, Function() App.Frm_Purchase},
                       {menu.SearchItem, Function() App.FrmBaseData}, {menu.IndexItem, Function() App.FrmIndex},
                       {menu.GlossaryItem, Function() App.FrmGlossary}, {menu.ExportItem, Function() App.Frm_Purchase_Accounts},
                       {menu.SupplierInfoItem, Function() App.FrmInfoView_Supplier}, {menu.StockRecordsItem, Function() App.FrmStockInfo},
                       {menu.InboundRecordsItem, Function() App.FrmPurchaseInfo}, {menu.SalesInfoItem, Function() App.FrmSalesInfo},
                       {menu.BackupsItem, Function() App.FrmBackups}}
                   For Each item In targets
                       menu.Show()
                       item.Key.PerformClick()
                       Assert.False(menu.Visible)
                       Assert.True(item.Value.Invoke().Visible, item.Key.Name)
                   Next
                   Dim purchase = App.Frm_Purchase
                   App.MainForm.Hide()
                   menu.Show()
                   menu.ReturnHomeItem.PerformClick()
                   Assert.True(App.MainForm.Visible)
                   Assert.True(purchase.IsDisposed)
               End Sub)
    End Sub

    ' The templates ship beside App.exe; under the test host the program's folder is the host's,
    ' so they are put there for this test and taken away after it.
    <Fact>
    Public Sub ReportItemsCopyTheirTemplateAskingBeforeOverwriting()
        Dim templates = Path.Combine(Application.StartupPath, "Excle")
        Dim placed = Not Directory.Exists(templates)
        If placed Then My.Computer.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Excle"), templates)
        Try
            CopyAndAsk()
        Finally
            If placed Then Directory.Delete(templates, True)
        End Try
    End Sub

    Private Shared Sub CopyAndAsk()
        Dim target = Path.Combine(Ui.Folder, "Data", "set1", "报表", "商品出库单.xlsx")
        Ui.Shown.Clear()
        Ui.Run(Sub()
                   ShowHub()
                   App.AccountSetForm.ImportFileThreeItem.PerformClick()
               End Sub)
        Assert.Equal(File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Excle", "xlsx模板", "商品出库单.xlsx")), File.ReadAllBytes(target))
        Assert.Equal("运行一览：Data/set1/报表/商品出库单.xlsx", Ui.Shown.Last())
        File.WriteAllText(target, "kept")
        Ui.Answer = DialogResult.No
        Try
            Ui.Run(Sub() App.AccountSetForm.ImportFileThreeItem.PerformClick())
        Finally
            Ui.Answer = DialogResult.Yes
        End Try
        Assert.Equal("商品出库单.xlsx文件已存在，是否覆盖生成？", Ui.Shown.Last())
        Assert.Equal("kept", File.ReadAllText(target))
        Ui.Run(Sub() App.AccountSetForm.ImportFileFourItem.PerformClick())
        Assert.Equal("报表生成模板不存在，请检查！", Ui.Shown.Last())
        Ui.Run(Sub()
                   App.MainForm.DataFolderComboBox.SelectedItem = "Data/set2/"
                   App.AccountSetForm.ImportFileOneItem.PerformClick()
               End Sub)
        Assert.Equal("系统找不到指定的文件夹:Data/set2/报表", Ui.Shown.Last())
        ' With no folder selected, the report item finds no folder and 打印 goes on to its record check.
        Ui.Run(Sub()
                   App.MainForm.DataFolderComboBox.SelectedIndex = -1
                   App.AccountSetForm.ImportFileOneItem.PerformClick()
                   Assert.Equal("系统找不到指定的文件夹:报表", Ui.Shown.Last())
                   Assert.Contains("hidden string", Assert.Throws(Of InvalidOperationException)(Sub() App.AccountSetForm.PrintItem.PerformClick()).Message)
                   App.MainForm.DataFolderComboBox.SelectedIndex = 0
               End Sub)
    End Sub

End Class
