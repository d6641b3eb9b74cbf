' Selector windows: each holds the choices that its screen reads, and one button that shows the screen.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 总账簿
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectorPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.学期选择框Label = New System.Windows.Forms.Label()
        Me.学期选择框 = New System.Windows.Forms.ComboBox()
        Me.查询文本框Label = New System.Windows.Forms.Label()
        Me.查询文本框 = New System.Windows.Forms.TextBox()
        Me.ShowButton = New System.Windows.Forms.Button()
        Me.SelectorPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectorPanel
        '
        Me.SelectorPanel.Controls.Add(Me.学期选择框Label)
        Me.SelectorPanel.Controls.Add(Me.学期选择框)
        Me.SelectorPanel.Controls.Add(Me.查询文本框Label)
        Me.SelectorPanel.Controls.Add(Me.查询文本框)
        Me.SelectorPanel.Controls.Add(Me.ShowButton)
        Me.SelectorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectorPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SelectorPanel.Name = "SelectorPanel"
        '
        '学期选择框
        '
        Me.学期选择框Label.AutoSize = True
        Me.学期选择框Label.Text = "学期"
        Me.学期选择框.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.学期选择框.Name = "学期选择框"
        Me.学期选择框.Size = New System.Drawing.Size(260, 21)
        '
        '查询文本框
        '
        Me.查询文本框Label.AutoSize = True
        Me.查询文本框Label.Text = "查询"
        Me.查询文本框.Name = "查询文本框"
        Me.查询文本框.Size = New System.Drawing.Size(260, 21)
        '
        'ShowButton
        '
        Me.ShowButton.AutoSize = True
        Me.ShowButton.Name = "ShowButton"
        Me.ShowButton.Text = "上传"
        '
        '总账簿
        '
        Me.ClientSize = New System.Drawing.Size(300, 220)
        Me.Controls.Add(Me.SelectorPanel)
        Me.Name = "总账簿"
        Me.Text = "总账簿"
        Me.SelectorPanel.ResumeLayout(False)
        Me.SelectorPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectorPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents 学期选择框Label As System.Windows.Forms.Label
    Friend WithEvents 学期选择框 As System.Windows.Forms.ComboBox
    Friend WithEvents 查询文本框Label As System.Windows.Forms.Label
    Friend WithEvents 查询文本框 As System.Windows.Forms.TextBox
    Friend WithEvents ShowButton As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FundsSelector
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectorPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.CmbDBLabel = New System.Windows.Forms.Label()
        Me.CmbDB = New System.Windows.Forms.ComboBox()
        Me.txt1Label = New System.Windows.Forms.Label()
        Me.SchemaTextBox = New System.Windows.Forms.TextBox()
        Me.dtLabel = New System.Windows.Forms.Label()
        Me.CutoffPicker = New System.Windows.Forms.DateTimePicker()
        Me.ShowButton = New System.Windows.Forms.Button()
        Me.SelectorPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectorPanel
        '
        Me.SelectorPanel.Controls.Add(Me.CmbDBLabel)
        Me.SelectorPanel.Controls.Add(Me.CmbDB)
        Me.SelectorPanel.Controls.Add(Me.txt1Label)
        Me.SelectorPanel.Controls.Add(Me.SchemaTextBox)
        Me.SelectorPanel.Controls.Add(Me.dtLabel)
        Me.SelectorPanel.Controls.Add(Me.CutoffPicker)
        Me.SelectorPanel.Controls.Add(Me.ShowButton)
        Me.SelectorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectorPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SelectorPanel.Name = "SelectorPanel"
        '
        'CmbDB
        '
        Me.CmbDBLabel.AutoSize = True
        Me.CmbDBLabel.Text = "数据库"
        Me.CmbDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDB.Name = "CmbDB"
        Me.CmbDB.Size = New System.Drawing.Size(260, 21)
        '
        'SchemaTextBox
        '
        Me.txt1Label.AutoSize = True
        Me.txt1Label.Text = "附加库名"
        Me.SchemaTextBox.Name = "SchemaTextBox"
        Me.SchemaTextBox.Size = New System.Drawing.Size(260, 21)
        '
        'CutoffPicker
        '
        Me.dtLabel.AutoSize = True
        Me.dtLabel.Text = "截止月份"
        Me.CutoffPicker.Name = "CutoffPicker"
        Me.CutoffPicker.Size = New System.Drawing.Size(260, 21)
        '
        'ShowButton
        '
        Me.ShowButton.AutoSize = True
        Me.ShowButton.Name = "ShowButton"
        Me.ShowButton.Text = "周周资金历史结果"
        '
        'FundsSelector
        '
        Me.ClientSize = New System.Drawing.Size(300, 220)
        Me.Controls.Add(Me.SelectorPanel)
        Me.Name = "FundsSelector"
        Me.Text = "周周资金"
        Me.SelectorPanel.ResumeLayout(False)
        Me.SelectorPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectorPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents CmbDBLabel As System.Windows.Forms.Label
    Friend WithEvents CmbDB As System.Windows.Forms.ComboBox
    Friend WithEvents txt1Label As System.Windows.Forms.Label
    Friend WithEvents SchemaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents dtLabel As System.Windows.Forms.Label
    Friend WithEvents CutoffPicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents ShowButton As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 主窗
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectorPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.db_其它账本_查询Label = New System.Windows.Forms.Label()
        Me.db_其它账本_查询 = New System.Windows.Forms.ComboBox()
        Me.db_其它账本_日期Label = New System.Windows.Forms.Label()
        Me.db_其它账本_日期 = New System.Windows.Forms.TextBox()
        Me.库存_进销存账本_查看 = New System.Windows.Forms.Button()
        Me.SelectorPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectorPanel
        '
        Me.SelectorPanel.Controls.Add(Me.db_其它账本_查询Label)
        Me.SelectorPanel.Controls.Add(Me.db_其它账本_查询)
        Me.SelectorPanel.Controls.Add(Me.db_其它账本_日期Label)
        Me.SelectorPanel.Controls.Add(Me.db_其它账本_日期)
        Me.SelectorPanel.Controls.Add(Me.库存_进销存账本_查看)
        Me.SelectorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectorPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SelectorPanel.Name = "SelectorPanel"
        '
        'db_其它账本_查询
        '
        Me.db_其它账本_查询Label.AutoSize = True
        Me.db_其它账本_查询Label.Text = "账本"
        Me.db_其它账本_查询.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.db_其它账本_查询.Name = "db_其它账本_查询"
        Me.db_其它账本_查询.Size = New System.Drawing.Size(260, 21)
        '
        'db_其它账本_日期
        '
        Me.db_其它账本_日期Label.AutoSize = True
        Me.db_其它账本_日期Label.Text = "日期"
        Me.db_其它账本_日期.Name = "db_其它账本_日期"
        Me.db_其它账本_日期.Size = New System.Drawing.Size(260, 21)
        '
        '库存_进销存账本_查看
        '
        Me.库存_进销存账本_查看.AutoSize = True
        Me.库存_进销存账本_查看.Name = "库存_进销存账本_查看"
        Me.库存_进销存账本_查看.Text = "查看报表"
        '
        '主窗
        '
        Me.ClientSize = New System.Drawing.Size(300, 220)
        Me.Controls.Add(Me.SelectorPanel)
        Me.Name = "主窗"
        Me.Text = "其它账本"
        Me.SelectorPanel.ResumeLayout(False)
        Me.SelectorPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectorPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents db_其它账本_查询Label As System.Windows.Forms.Label
    Friend WithEvents db_其它账本_查询 As System.Windows.Forms.ComboBox
    Friend WithEvents db_其它账本_日期Label As System.Windows.Forms.Label
    Friend WithEvents db_其它账本_日期 As System.Windows.Forms.TextBox
    Friend WithEvents 库存_进销存账本_查看 As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 客户详细信息
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectorPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ComboBox1Label = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TextBox1Label = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ShowButton = New System.Windows.Forms.Button()
        Me.SelectorPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectorPanel
        '
        Me.SelectorPanel.Controls.Add(Me.ComboBox1Label)
        Me.SelectorPanel.Controls.Add(Me.ComboBox1)
        Me.SelectorPanel.Controls.Add(Me.TextBox1Label)
        Me.SelectorPanel.Controls.Add(Me.TextBox1)
        Me.SelectorPanel.Controls.Add(Me.ShowButton)
        Me.SelectorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectorPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SelectorPanel.Name = "SelectorPanel"
        '
        'ComboBox1
        '
        Me.ComboBox1Label.AutoSize = True
        Me.ComboBox1Label.Text = "货物数据"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(260, 21)
        '
        'TextBox1
        '
        Me.TextBox1Label.AutoSize = True
        Me.TextBox1Label.Text = "密码"
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(260, 21)
        '
        'ShowButton
        '
        Me.ShowButton.AutoSize = True
        Me.ShowButton.Name = "ShowButton"
        Me.ShowButton.Text = "信息报表"
        '
        '客户详细信息
        '
        Me.ClientSize = New System.Drawing.Size(300, 220)
        Me.Controls.Add(Me.SelectorPanel)
        Me.Name = "客户详细信息"
        Me.Text = "客户详细信息"
        Me.SelectorPanel.ResumeLayout(False)
        Me.SelectorPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectorPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ComboBox1Label As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1Label As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ShowButton As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectorPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ComboBox2Label = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.TextBox1Label = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ShowButton = New System.Windows.Forms.Button()
        Me.SelectorPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectorPanel
        '
        Me.SelectorPanel.Controls.Add(Me.ComboBox2Label)
        Me.SelectorPanel.Controls.Add(Me.ComboBox2)
        Me.SelectorPanel.Controls.Add(Me.TextBox1Label)
        Me.SelectorPanel.Controls.Add(Me.TextBox1)
        Me.SelectorPanel.Controls.Add(Me.ShowButton)
        Me.SelectorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectorPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SelectorPanel.Name = "SelectorPanel"
        '
        'ComboBox2
        '
        Me.ComboBox2Label.AutoSize = True
        Me.ComboBox2Label.Text = "年度"
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(260, 21)
        '
        'TextBox1
        '
        Me.TextBox1Label.AutoSize = True
        Me.TextBox1Label.Text = "条件"
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(260, 21)
        '
        'ShowButton
        '
        Me.ShowButton.AutoSize = True
        Me.ShowButton.Name = "ShowButton"
        Me.ShowButton.Text = "财务大事记"
        '
        'StartForm
        '
        Me.ClientSize = New System.Drawing.Size(300, 220)
        Me.Controls.Add(Me.SelectorPanel)
        Me.Name = "StartForm"
        Me.Text = "财务大事记"
        Me.SelectorPanel.ResumeLayout(False)
        Me.SelectorPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectorPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ComboBox2Label As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1Label As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ShowButton As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomerIn_Out_Form
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectorPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ComboBox1Label = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TextBox1Label = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ShowButton = New System.Windows.Forms.Button()
        Me.SelectorPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectorPanel
        '
        Me.SelectorPanel.Controls.Add(Me.ComboBox1Label)
        Me.SelectorPanel.Controls.Add(Me.ComboBox1)
        Me.SelectorPanel.Controls.Add(Me.TextBox1Label)
        Me.SelectorPanel.Controls.Add(Me.TextBox1)
        Me.SelectorPanel.Controls.Add(Me.ShowButton)
        Me.SelectorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectorPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SelectorPanel.Name = "SelectorPanel"
        '
        'ComboBox1
        '
        Me.ComboBox1Label.AutoSize = True
        Me.ComboBox1Label.Text = "客户数据"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(260, 21)
        '
        'TextBox1
        '
        Me.TextBox1Label.AutoSize = True
        Me.TextBox1Label.Text = "客户"
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(260, 21)
        '
        'ShowButton
        '
        Me.ShowButton.AutoSize = True
        Me.ShowButton.Name = "ShowButton"
        Me.ShowButton.Text = "客户存取款信息"
        '
        'CustomerIn_Out_Form
        '
        Me.ClientSize = New System.Drawing.Size(300, 220)
        Me.Controls.Add(Me.SelectorPanel)
        Me.Name = "CustomerIn_Out_Form"
        Me.Text = "客户存取款"
        Me.SelectorPanel.ResumeLayout(False)
        Me.SelectorPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectorPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ComboBox1Label As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1Label As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ShowButton As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectorPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ComboBox1Label = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TextBox1Label = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.DateTimePicker1Label = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.ShowButton = New System.Windows.Forms.Button()
        Me.SelectorPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectorPanel
        '
        Me.SelectorPanel.Controls.Add(Me.ComboBox1Label)
        Me.SelectorPanel.Controls.Add(Me.ComboBox1)
        Me.SelectorPanel.Controls.Add(Me.TextBox1Label)
        Me.SelectorPanel.Controls.Add(Me.TextBox1)
        Me.SelectorPanel.Controls.Add(Me.DateTimePicker1Label)
        Me.SelectorPanel.Controls.Add(Me.DateTimePicker1)
        Me.SelectorPanel.Controls.Add(Me.ShowButton)
        Me.SelectorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectorPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SelectorPanel.Name = "SelectorPanel"
        '
        'ComboBox1
        '
        Me.ComboBox1Label.AutoSize = True
        Me.ComboBox1Label.Text = "账本"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(260, 21)
        '
        'TextBox1
        '
        Me.TextBox1Label.AutoSize = True
        Me.TextBox1Label.Text = "查询"
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(260, 21)
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1Label.AutoSize = True
        Me.DateTimePicker1Label.Text = "月份"
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(260, 21)
        '
        'ShowButton
        '
        Me.ShowButton.AutoSize = True
        Me.ShowButton.Name = "ShowButton"
        Me.ShowButton.Text = "创立账务系统"
        '
        'LoginForm
        '
        Me.ClientSize = New System.Drawing.Size(300, 220)
        Me.Controls.Add(Me.SelectorPanel)
        Me.Name = "LoginForm"
        Me.Text = "创立账务系统"
        Me.SelectorPanel.ResumeLayout(False)
        Me.SelectorPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectorPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ComboBox1Label As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1Label As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePicker1Label As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents ShowButton As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MemberSelector
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectorPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ComboBox1Label = New System.Windows.Forms.Label()
        Me.BranchComboBox = New System.Windows.Forms.ComboBox()
        Me.TextBox6Label = New System.Windows.Forms.Label()
        Me.ConditionTextBox = New System.Windows.Forms.TextBox()
        Me.DateTimePicker1Label = New System.Windows.Forms.Label()
        Me.DatePicker = New System.Windows.Forms.DateTimePicker()
        Me.ShowButton = New System.Windows.Forms.Button()
        Me.SelectorPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectorPanel
        '
        Me.SelectorPanel.Controls.Add(Me.ComboBox1Label)
        Me.SelectorPanel.Controls.Add(Me.BranchComboBox)
        Me.SelectorPanel.Controls.Add(Me.TextBox6Label)
        Me.SelectorPanel.Controls.Add(Me.ConditionTextBox)
        Me.SelectorPanel.Controls.Add(Me.DateTimePicker1Label)
        Me.SelectorPanel.Controls.Add(Me.DatePicker)
        Me.SelectorPanel.Controls.Add(Me.ShowButton)
        Me.SelectorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectorPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SelectorPanel.Name = "SelectorPanel"
        '
        'BranchComboBox
        '
        Me.ComboBox1Label.AutoSize = True
        Me.ComboBox1Label.Text = "分店"
        Me.BranchComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BranchComboBox.Name = "BranchComboBox"
        Me.BranchComboBox.Size = New System.Drawing.Size(260, 21)
        '
        'ConditionTextBox
        '
        Me.TextBox6Label.AutoSize = True
        Me.TextBox6Label.Text = "条件"
        Me.ConditionTextBox.Name = "ConditionTextBox"
        Me.ConditionTextBox.Size = New System.Drawing.Size(260, 21)
        '
        'DatePicker
        '
        Me.DateTimePicker1Label.AutoSize = True
        Me.DateTimePicker1Label.Text = "月份"
        Me.DatePicker.Name = "DatePicker"
        Me.DatePicker.Size = New System.Drawing.Size(260, 21)
        '
        'ShowButton
        '
        Me.ShowButton.AutoSize = True
        Me.ShowButton.Name = "ShowButton"
        Me.ShowButton.Text = "注册会员"
        '
        'MemberSelector
        '
        Me.ClientSize = New System.Drawing.Size(300, 220)
        Me.Controls.Add(Me.SelectorPanel)
        Me.Name = "MemberSelector"
        Me.Text = "注册会员"
        Me.SelectorPanel.ResumeLayout(False)
        Me.SelectorPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectorPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ComboBox1Label As System.Windows.Forms.Label
    Friend WithEvents BranchComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox6Label As System.Windows.Forms.Label
    Friend WithEvents ConditionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePicker1Label As System.Windows.Forms.Label
    Friend WithEvents DatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents ShowButton As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectorPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.yearSelectLabel = New System.Windows.Forms.Label()
        Me.yearSelect = New System.Windows.Forms.ComboBox()
        Me.searchTextBoxLabel = New System.Windows.Forms.Label()
        Me.searchTextBox = New System.Windows.Forms.TextBox()
        Me.datePickerLabel = New System.Windows.Forms.Label()
        Me.datePicker = New System.Windows.Forms.DateTimePicker()
        Me.ShowButton = New System.Windows.Forms.Button()
        Me.SelectorPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectorPanel
        '
        Me.SelectorPanel.Controls.Add(Me.yearSelectLabel)
        Me.SelectorPanel.Controls.Add(Me.yearSelect)
        Me.SelectorPanel.Controls.Add(Me.searchTextBoxLabel)
        Me.SelectorPanel.Controls.Add(Me.searchTextBox)
        Me.SelectorPanel.Controls.Add(Me.datePickerLabel)
        Me.SelectorPanel.Controls.Add(Me.datePicker)
        Me.SelectorPanel.Controls.Add(Me.ShowButton)
        Me.SelectorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectorPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SelectorPanel.Name = "SelectorPanel"
        '
        'yearSelect
        '
        Me.yearSelectLabel.AutoSize = True
        Me.yearSelectLabel.Text = "年度"
        Me.yearSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.yearSelect.Name = "yearSelect"
        Me.yearSelect.Size = New System.Drawing.Size(260, 21)
        '
        'searchTextBox
        '
        Me.searchTextBoxLabel.AutoSize = True
        Me.searchTextBoxLabel.Text = "条件"
        Me.searchTextBox.Name = "searchTextBox"
        Me.searchTextBox.Size = New System.Drawing.Size(260, 21)
        '
        'datePicker
        '
        Me.datePickerLabel.AutoSize = True
        Me.datePickerLabel.Text = "月份"
        Me.datePicker.Name = "datePicker"
        Me.datePicker.Size = New System.Drawing.Size(260, 21)
        '
        'ShowButton
        '
        Me.ShowButton.AutoSize = True
        Me.ShowButton.Name = "ShowButton"
        Me.ShowButton.Text = "查询信息"
        '
        'SelectForm
        '
        Me.ClientSize = New System.Drawing.Size(300, 220)
        Me.Controls.Add(Me.SelectorPanel)
        Me.Name = "SelectForm"
        Me.Text = "查询信息"
        Me.SelectorPanel.ResumeLayout(False)
        Me.SelectorPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectorPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents yearSelectLabel As System.Windows.Forms.Label
    Friend WithEvents yearSelect As System.Windows.Forms.ComboBox
    Friend WithEvents searchTextBoxLabel As System.Windows.Forms.Label
    Friend WithEvents searchTextBox As System.Windows.Forms.TextBox
    Friend WithEvents datePickerLabel As System.Windows.Forms.Label
    Friend WithEvents datePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents ShowButton As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorkBench
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectorPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.cbProjectLabel = New System.Windows.Forms.Label()
        Me.cbProject = New System.Windows.Forms.ComboBox()
        Me.tbParaLabel = New System.Windows.Forms.Label()
        Me.tbPara = New System.Windows.Forms.TextBox()
        Me.ShowButton = New System.Windows.Forms.Button()
        Me.SelectorPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectorPanel
        '
        Me.SelectorPanel.Controls.Add(Me.cbProjectLabel)
        Me.SelectorPanel.Controls.Add(Me.cbProject)
        Me.SelectorPanel.Controls.Add(Me.tbParaLabel)
        Me.SelectorPanel.Controls.Add(Me.tbPara)
        Me.SelectorPanel.Controls.Add(Me.ShowButton)
        Me.SelectorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectorPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SelectorPanel.Name = "SelectorPanel"
        '
        'cbProject
        '
        Me.cbProjectLabel.AutoSize = True
        Me.cbProjectLabel.Text = "项目"
        Me.cbProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbProject.Name = "cbProject"
        Me.cbProject.Size = New System.Drawing.Size(260, 21)
        '
        'tbPara
        '
        Me.tbParaLabel.AutoSize = True
        Me.tbParaLabel.Text = "参数"
        Me.tbPara.Name = "tbPara"
        Me.tbPara.Size = New System.Drawing.Size(260, 21)
        '
        'ShowButton
        '
        Me.ShowButton.AutoSize = True
        Me.ShowButton.Name = "ShowButton"
        Me.ShowButton.Text = "因子参数"
        '
        'WorkBench
        '
        Me.ClientSize = New System.Drawing.Size(300, 220)
        Me.Controls.Add(Me.SelectorPanel)
        Me.Name = "WorkBench"
        Me.Text = "因子参数"
        Me.SelectorPanel.ResumeLayout(False)
        Me.SelectorPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectorPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cbProjectLabel As System.Windows.Forms.Label
    Friend WithEvents cbProject As System.Windows.Forms.ComboBox
    Friend WithEvents tbParaLabel As System.Windows.Forms.Label
    Friend WithEvents tbPara As System.Windows.Forms.TextBox
    Friend WithEvents ShowButton As System.Windows.Forms.Button
End Class
