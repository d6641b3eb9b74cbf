<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectionPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.EditionsLabel = New System.Windows.Forms.Label()
        Me.editions = New System.Windows.Forms.ComboBox()
        Me.DataFolderLabel = New System.Windows.Forms.Label()
        Me.DataFolderComboBox = New System.Windows.Forms.ComboBox()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.PeriodLabel = New System.Windows.Forms.Label()
        Me.PeriodPicker = New System.Windows.Forms.DateTimePicker()
        Me.YourNameLabel = New System.Windows.Forms.Label()
        Me.txtYourName = New System.Windows.Forms.TextBox()
        Me.ButtonPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.AccountSetFormButton = New System.Windows.Forms.Button()
        Me.LoginSelectorButton = New System.Windows.Forms.Button()
        Me.MembersSelectorButton = New System.Windows.Forms.Button()
        Me.QuerySelectorButton = New System.Windows.Forms.Button()
        Me.FactorSelectorButton = New System.Windows.Forms.Button()
        Me.UserManagementButton = New System.Windows.Forms.Button()
        Me.UploadSelectorButton = New System.Windows.Forms.Button()
        Me.FundsSelectorButton = New System.Windows.Forms.Button()
        Me.LedgerSelectorButton = New System.Windows.Forms.Button()
        Me.GoodsSelectorButton = New System.Windows.Forms.Button()
        Me.EventsSelectorButton = New System.Windows.Forms.Button()
        Me.DepositSelectorButton = New System.Windows.Forms.Button()
        Me.SummaryButton = New System.Windows.Forms.Button()
        Me.RebuildButton = New System.Windows.Forms.Button()
        Me.ClearColumnButton = New System.Windows.Forms.Button()
        Me.SelectionPanel.SuspendLayout()
        Me.ButtonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectionPanel
        '
        Me.SelectionPanel.ColumnCount = 2
        Me.SelectionPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.SelectionPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.SelectionPanel.Controls.Add(Me.EditionsLabel, 0, 0)
        Me.SelectionPanel.Controls.Add(Me.editions, 1, 0)
        Me.SelectionPanel.Controls.Add(Me.DataFolderLabel, 0, 1)
        Me.SelectionPanel.Controls.Add(Me.DataFolderComboBox, 1, 1)
        Me.SelectionPanel.Controls.Add(Me.PasswordLabel, 0, 2)
        Me.SelectionPanel.Controls.Add(Me.PasswordTextBox, 1, 2)
        Me.SelectionPanel.Controls.Add(Me.PeriodLabel, 0, 3)
        Me.SelectionPanel.Controls.Add(Me.PeriodPicker, 1, 3)
        Me.SelectionPanel.Controls.Add(Me.YourNameLabel, 0, 4)
        Me.SelectionPanel.Controls.Add(Me.txtYourName, 1, 4)
        Me.SelectionPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SelectionPanel.Name = "SelectionPanel"
        Me.SelectionPanel.RowCount = 5
        Me.SelectionPanel.Size = New System.Drawing.Size(560, 150)
        '
        'EditionsLabel
        '
        Me.EditionsLabel.AutoSize = True
        Me.EditionsLabel.Name = "EditionsLabel"
        Me.EditionsLabel.Text = "账套"
        '
        'editions
        '
        Me.editions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.editions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.editions.Name = "editions"
        '
        'DataFolderLabel
        '
        Me.DataFolderLabel.AutoSize = True
        Me.DataFolderLabel.Name = "DataFolderLabel"
        Me.DataFolderLabel.Text = "数据文件夹"
        '
        'DataFolderComboBox
        '
        Me.DataFolderComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataFolderComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DataFolderComboBox.Name = "DataFolderComboBox"
        '
        'PasswordLabel
        '
        Me.PasswordLabel.AutoSize = True
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Text = "密码"
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.UseSystemPasswordChar = True
        '
        'PeriodLabel
        '
        Me.PeriodLabel.AutoSize = True
        Me.PeriodLabel.Name = "PeriodLabel"
        Me.PeriodLabel.Text = "月份"
        '
        'PeriodPicker
        '
        Me.PeriodPicker.CustomFormat = "yyyy-MM"
        Me.PeriodPicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.PeriodPicker.Name = "PeriodPicker"
        '
        'YourNameLabel
        '
        Me.YourNameLabel.AutoSize = True
        Me.YourNameLabel.Name = "YourNameLabel"
        Me.YourNameLabel.Text = "制表人"
        '
        'txtYourName
        '
        Me.txtYourName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtYourName.Name = "txtYourName"
        '
        'ButtonPanel
        '
        Me.ButtonPanel.Controls.Add(Me.AccountSetFormButton)
        Me.ButtonPanel.Controls.Add(Me.SummaryButton)
        Me.ButtonPanel.Controls.Add(Me.RebuildButton)
        Me.ButtonPanel.Controls.Add(Me.ClearColumnButton)
        Me.ButtonPanel.Controls.Add(Me.UploadSelectorButton)
        Me.ButtonPanel.Controls.Add(Me.FundsSelectorButton)
        Me.ButtonPanel.Controls.Add(Me.LedgerSelectorButton)
        Me.ButtonPanel.Controls.Add(Me.GoodsSelectorButton)
        Me.ButtonPanel.Controls.Add(Me.EventsSelectorButton)
        Me.ButtonPanel.Controls.Add(Me.DepositSelectorButton)
        Me.ButtonPanel.Controls.Add(Me.LoginSelectorButton)
        Me.ButtonPanel.Controls.Add(Me.MembersSelectorButton)
        Me.ButtonPanel.Controls.Add(Me.QuerySelectorButton)
        Me.ButtonPanel.Controls.Add(Me.FactorSelectorButton)
        Me.ButtonPanel.Controls.Add(Me.UserManagementButton)
        Me.ButtonPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonPanel.Name = "ButtonPanel"
        '
        'AccountSetFormButton
        '
        Me.AccountSetFormButton.AutoSize = True
        Me.AccountSetFormButton.Name = "AccountSetFormButton"
        Me.AccountSetFormButton.Text = "主界面"
        '
        'LoginSelectorButton
        '
        Me.LoginSelectorButton.AutoSize = True
        Me.LoginSelectorButton.Name = "LoginSelectorButton"
        Me.LoginSelectorButton.Text = "创立账务系统"
        '
        'MembersSelectorButton
        '
        Me.MembersSelectorButton.AutoSize = True
        Me.MembersSelectorButton.Name = "MembersSelectorButton"
        Me.MembersSelectorButton.Text = "注册会员"
        '
        'QuerySelectorButton
        '
        Me.QuerySelectorButton.AutoSize = True
        Me.QuerySelectorButton.Name = "QuerySelectorButton"
        Me.QuerySelectorButton.Text = "查询信息"
        '
        'FactorSelectorButton
        '
        Me.FactorSelectorButton.AutoSize = True
        Me.FactorSelectorButton.Name = "FactorSelectorButton"
        Me.FactorSelectorButton.Text = "因子参数"
        '
        'UserManagementButton
        '
        Me.UserManagementButton.AutoSize = True
        Me.UserManagementButton.Name = "UserManagementButton"
        Me.UserManagementButton.Text = "删除用户"
        '
        'UploadSelectorButton
        '
        Me.UploadSelectorButton.AutoSize = True
        Me.UploadSelectorButton.Name = "UploadSelectorButton"
        Me.UploadSelectorButton.Text = "上传"
        '
        'FundsSelectorButton
        '
        Me.FundsSelectorButton.AutoSize = True
        Me.FundsSelectorButton.Name = "FundsSelectorButton"
        Me.FundsSelectorButton.Text = "周周资金历史结果"
        '
        'LedgerSelectorButton
        '
        Me.LedgerSelectorButton.AutoSize = True
        Me.LedgerSelectorButton.Name = "LedgerSelectorButton"
        Me.LedgerSelectorButton.Text = "查看报表"
        '
        'GoodsSelectorButton
        '
        Me.GoodsSelectorButton.AutoSize = True
        Me.GoodsSelectorButton.Name = "GoodsSelectorButton"
        Me.GoodsSelectorButton.Text = "信息报表"
        '
        'EventsSelectorButton
        '
        Me.EventsSelectorButton.AutoSize = True
        Me.EventsSelectorButton.Name = "EventsSelectorButton"
        Me.EventsSelectorButton.Text = "财务大事记"
        '
        'DepositSelectorButton
        '
        Me.DepositSelectorButton.AutoSize = True
        Me.DepositSelectorButton.Name = "DepositSelectorButton"
        Me.DepositSelectorButton.Text = "客户存取款信息"
        '
        'SummaryButton
        '
        Me.SummaryButton.AutoSize = True
        Me.SummaryButton.Name = "SummaryButton"
        Me.SummaryButton.Text = "汇总报表"
        '
        'RebuildButton
        '
        Me.RebuildButton.AutoSize = True
        Me.RebuildButton.Name = "RebuildButton"
        Me.RebuildButton.Text = "重建余额"
        '
        'ClearColumnButton
        '
        Me.ClearColumnButton.AutoSize = True
        Me.ClearColumnButton.Name = "ClearColumnButton"
        Me.ClearColumnButton.Text = "清空期末结余"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 360)
        Me.Controls.Add(Me.ButtonPanel)
        Me.Controls.Add(Me.SelectionPanel)
        Me.Name = "MainForm"
        Me.Text = "账务管理"
        Me.SelectionPanel.ResumeLayout(False)
        Me.SelectionPanel.PerformLayout()
        Me.ButtonPanel.ResumeLayout(False)
        Me.ButtonPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectionPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents EditionsLabel As System.Windows.Forms.Label
    Friend WithEvents editions As System.Windows.Forms.ComboBox
    Friend WithEvents DataFolderLabel As System.Windows.Forms.Label
    Friend WithEvents DataFolderComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PeriodLabel As System.Windows.Forms.Label
    Friend WithEvents PeriodPicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents YourNameLabel As System.Windows.Forms.Label
    Friend WithEvents txtYourName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents AccountSetFormButton As System.Windows.Forms.Button
    Friend WithEvents LoginSelectorButton As System.Windows.Forms.Button
    Friend WithEvents MembersSelectorButton As System.Windows.Forms.Button
    Friend WithEvents QuerySelectorButton As System.Windows.Forms.Button
    Friend WithEvents FactorSelectorButton As System.Windows.Forms.Button
    Friend WithEvents UserManagementButton As System.Windows.Forms.Button
    Friend WithEvents UploadSelectorButton As System.Windows.Forms.Button
    Friend WithEvents FundsSelectorButton As System.Windows.Forms.Button
    Friend WithEvents LedgerSelectorButton As System.Windows.Forms.Button
    Friend WithEvents GoodsSelectorButton As System.Windows.Forms.Button
    Friend WithEvents EventsSelectorButton As System.Windows.Forms.Button
    Friend WithEvents DepositSelectorButton As System.Windows.Forms.Button
    Friend WithEvents SummaryButton As System.Windows.Forms.Button
    Friend WithEvents RebuildButton As System.Windows.Forms.Button
    Friend WithEvents ClearColumnButton As System.Windows.Forms.Button
End Class
