<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountSetForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccountSetForm))
        Me.LayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.SettingsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndexItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GlossaryItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PurchaseItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArchiveMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SupplierInfoItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StockRecordsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InboundRecordsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalesInfoItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackupsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonthEndItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonthlyReportItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccountsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportFileOneItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportFileTwoItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportFileThreeItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportFileFourItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportFileFiveItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReturnHomeItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HeadingLabel = New System.Windows.Forms.Label()
        Me.FooterLink = New System.Windows.Forms.LinkLabel()
        Me.LayoutPanel.SuspendLayout()
        Me.MainMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'LayoutPanel
        '
        Me.LayoutPanel.ColumnCount = 2
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutPanel.Controls.Add(Me.MainMenu, 0, 0)
        Me.LayoutPanel.Controls.Add(Me.HeadingLabel, 0, 1)
        Me.LayoutPanel.Controls.Add(Me.FooterLink, 0, 2)
        Me.LayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.LayoutPanel.Name = "LayoutPanel"
        Me.LayoutPanel.RowCount = 3
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.222222!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 44.0!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 49.55556!))
        Me.LayoutPanel.Size = New System.Drawing.Size(821, 457)
        Me.LayoutPanel.TabIndex = 0
        '
        'MainMenu
        '
        Me.LayoutPanel.SetColumnSpan(Me.MainMenu, 2)
        Me.MainMenu.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsItem, Me.ReportsMenu, Me.PurchaseItem, Me.ArchiveMenu, Me.InfoMenu, Me.ToolsMenu, Me.AccountsItem, Me.ReturnHomeItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(821, 28)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MainMenu"
        '
        'SettingsItem
        '
        Me.SettingsItem.Name = "SettingsItem"
        Me.SettingsItem.Size = New System.Drawing.Size(86, 24)
        Me.SettingsItem.Text = "系统设置"
        '
        'ReportsMenu
        '
        Me.ReportsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SearchItem, Me.IndexItem, Me.GlossaryItem})
        Me.ReportsMenu.Name = "ReportsMenu"
        Me.ReportsMenu.Size = New System.Drawing.Size(86, 24)
        Me.ReportsMenu.Text = "基础资料"
        '
        'SearchItem
        '
        Me.SearchItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.SearchItem.Name = "SearchItem"
        Me.SearchItem.Size = New System.Drawing.Size(275, 24)
        Me.SearchItem.Text = "供应商信息"
        '
        'IndexItem
        '
        Me.IndexItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.IndexItem.Name = "IndexItem"
        Me.IndexItem.Size = New System.Drawing.Size(275, 24)
        Me.IndexItem.Text = ""
        '
        'GlossaryItem
        '
        Me.GlossaryItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GlossaryItem.Name = "GlossaryItem"
        Me.GlossaryItem.Size = New System.Drawing.Size(275, 24)
        Me.GlossaryItem.Text = ""
        '
        'PurchaseItem
        '
        Me.PurchaseItem.Name = "PurchaseItem"
        Me.PurchaseItem.Size = New System.Drawing.Size(106, 24)
        Me.PurchaseItem.Text = "商品入库"
        '
        'ArchiveMenu
        '
        Me.ArchiveMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportItem, Me.PrintItem})
        Me.ArchiveMenu.Name = "ArchiveMenu"
        Me.ArchiveMenu.Size = New System.Drawing.Size(106, 24)
        Me.ArchiveMenu.Text = "账单处理"
        '
        'ExportItem
        '
        Me.ExportItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ExportItem.Name = "ExportItem"
        Me.ExportItem.Size = New System.Drawing.Size(163, 24)
        Me.ExportItem.Text = "入库单"
        '
        'PrintItem
        '
        Me.PrintItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.PrintItem.Name = "PrintItem"
        Me.PrintItem.Size = New System.Drawing.Size(163, 24)
        Me.PrintItem.Text = "出库单"
        '
        'InfoMenu
        '
        Me.InfoMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SupplierInfoItem, Me.StockRecordsItem, Me.InboundRecordsItem, Me.SalesInfoItem, Me.BackupsItem})
        Me.InfoMenu.Name = "InfoMenu"
        Me.InfoMenu.Size = New System.Drawing.Size(86, 24)
        Me.InfoMenu.Text = "信息一览"
        '
        'SupplierInfoItem
        '
        Me.SupplierInfoItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.SupplierInfoItem.Name = "SupplierInfoItem"
        Me.SupplierInfoItem.Size = New System.Drawing.Size(163, 24)
        Me.SupplierInfoItem.Text = "供应商信息"
        '
        'StockRecordsItem
        '
        Me.StockRecordsItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.StockRecordsItem.Name = "StockRecordsItem"
        Me.StockRecordsItem.Size = New System.Drawing.Size(163, 24)
        Me.StockRecordsItem.Text = "库存纪录"
        '
        'InboundRecordsItem
        '
        Me.InboundRecordsItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.InboundRecordsItem.Name = "InboundRecordsItem"
        Me.InboundRecordsItem.Size = New System.Drawing.Size(163, 24)
        Me.InboundRecordsItem.Text = "入库记录"
        '
        'SalesInfoItem
        '
        Me.SalesInfoItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.SalesInfoItem.Name = "SalesInfoItem"
        Me.SalesInfoItem.Size = New System.Drawing.Size(163, 24)
        Me.SalesInfoItem.Text = "出库记录"
        '
        'BackupsItem
        '
        Me.BackupsItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BackupsItem.Name = "BackupsItem"
        Me.BackupsItem.Size = New System.Drawing.Size(163, 24)
        Me.BackupsItem.Text = ""
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MonthEndItem, Me.MonthlyReportItem})
        Me.ToolsMenu.Name = "ToolsMenu"
        Me.ToolsMenu.Size = New System.Drawing.Size(86, 24)
        Me.ToolsMenu.Text = "售后处理"
        '
        'MonthEndItem
        '
        Me.MonthEndItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MonthEndItem.Name = "MonthEndItem"
        Me.MonthEndItem.Size = New System.Drawing.Size(177, 24)
        Me.MonthEndItem.Text = "盘点与统计"
        '
        'MonthlyReportItem
        '
        Me.MonthlyReportItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MonthlyReportItem.Name = "MonthlyReportItem"
        Me.MonthlyReportItem.Size = New System.Drawing.Size(177, 24)
        Me.MonthlyReportItem.Text = "滞销品处理中"
        '
        'AccountsItem
        '
        Me.AccountsItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportFileOneItem, Me.ImportFileTwoItem, Me.ImportFileThreeItem, Me.ImportFileFourItem, Me.ImportFileFiveItem})
        Me.AccountsItem.Name = "AccountsItem"
        Me.AccountsItem.Size = New System.Drawing.Size(101, 24)
        Me.AccountsItem.Text = "系统盘点"
        '
        'ImportFileOneItem
        '
        Me.ImportFileOneItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ImportFileOneItem.Name = "ImportFileOneItem"
        Me.ImportFileOneItem.Size = New System.Drawing.Size(247, 24)
        Me.ImportFileOneItem.Text = "运行系统文件一览"
        '
        'ImportFileTwoItem
        '
        Me.ImportFileTwoItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ImportFileTwoItem.Name = "ImportFileTwoItem"
        Me.ImportFileTwoItem.Size = New System.Drawing.Size(247, 24)
        Me.ImportFileTwoItem.Text = "生成商品入库单"
        '
        'ImportFileThreeItem
        '
        Me.ImportFileThreeItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ImportFileThreeItem.Name = "ImportFileThreeItem"
        Me.ImportFileThreeItem.Size = New System.Drawing.Size(247, 24)
        Me.ImportFileThreeItem.Text = "生成商品出库记录单"
        '
        'ImportFileFourItem
        '
        Me.ImportFileFourItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ImportFileFourItem.Name = "ImportFileFourItem"
        Me.ImportFileFourItem.Size = New System.Drawing.Size(247, 24)
        Me.ImportFileFourItem.Text = ""
        '
        'ImportFileFiveItem
        '
        Me.ImportFileFiveItem.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ImportFileFiveItem.Name = "ImportFileFiveItem"
        Me.ImportFileFiveItem.Size = New System.Drawing.Size(247, 24)
        Me.ImportFileFiveItem.Text = ""
        '
        'ReturnHomeItem
        '
        Me.ReturnHomeItem.Name = "ReturnHomeItem"
        Me.ReturnHomeItem.Size = New System.Drawing.Size(153, 24)
        Me.ReturnHomeItem.Text = ""
        '
        'HeadingLabel
        '
        Me.HeadingLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.HeadingLabel.AutoSize = True
        Me.LayoutPanel.SetColumnSpan(Me.HeadingLabel, 2)
        Me.HeadingLabel.Font = New System.Drawing.Font("方正筑黑_GBK", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.HeadingLabel.Location = New System.Drawing.Point(210, 111)
        Me.HeadingLabel.Name = "HeadingLabel"
        Me.HeadingLabel.Size = New System.Drawing.Size(400, 35)
        Me.HeadingLabel.TabIndex = 1
        Me.HeadingLabel.Text = "进销存账务管理系统"
        '
        'FooterLink
        '
        Me.FooterLink.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.FooterLink.AutoSize = True
        Me.LayoutPanel.SetColumnSpan(Me.FooterLink, 2)
        Me.FooterLink.Font = New System.Drawing.Font("方正筑黑_GBK", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FooterLink.Location = New System.Drawing.Point(172, 229)
        Me.FooterLink.Name = "FooterLink"
        Me.FooterLink.Size = New System.Drawing.Size(476, 48)
        Me.FooterLink.TabIndex = 2
        Me.FooterLink.TabStop = True
        Me.FooterLink.Text = "talsaren"
        '
        'AccountSetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(821, 457)
        Me.Controls.Add(Me.LayoutPanel)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AccountSetForm"
        Me.Text = "主界面"
        Me.LayoutPanel.ResumeLayout(False)
        Me.LayoutPanel.PerformLayout()
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurchaseItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AccountsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArchiveMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReturnHomeItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HeadingLabel As System.Windows.Forms.Label
    Friend WithEvents FooterLink As System.Windows.Forms.LinkLabel
    Friend WithEvents SearchItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndexItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GlossaryItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SupplierInfoItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockRecordsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InboundRecordsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonthEndItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonthlyReportItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesInfoItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackupsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportFileOneItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportFileTwoItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportFileThreeItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportFileFourItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportFileFiveItem As System.Windows.Forms.ToolStripMenuItem
End Class
