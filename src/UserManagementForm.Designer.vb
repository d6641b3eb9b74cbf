<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserManagementForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserManagementForm))
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.DatePanel = New System.Windows.Forms.Panel()
        Me.DatePicker = New System.Windows.Forms.DateTimePicker()
        Me.DateLabel = New System.Windows.Forms.Label()
        Me.ConfirmButton = New System.Windows.Forms.Button()
        Me.ListPanel = New System.Windows.Forms.Panel()
        Me.UserLabel = New System.Windows.Forms.Label()
        Me.InputBox = New System.Windows.Forms.TextBox()
        Me.HintLabel = New System.Windows.Forms.Label()
        Me.PasswordBox = New System.Windows.Forms.TextBox()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.UserList = New System.Windows.Forms.ListBox()
        Me.BackButton = New System.Windows.Forms.Button()
        Me.MainLayout.SuspendLayout()
        Me.DatePanel.SuspendLayout()
        Me.ListPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.ColumnCount = 2
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayout.Controls.Add(Me.TitleLabel, 0, 0)
        Me.MainLayout.Controls.Add(Me.DatePanel, 0, 1)
        Me.MainLayout.Controls.Add(Me.ConfirmButton, 0, 3)
        Me.MainLayout.Controls.Add(Me.ListPanel, 0, 2)
        Me.MainLayout.Controls.Add(Me.BackButton, 1, 3)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Name = "TableLayoutPanel1"
        Me.MainLayout.RowCount = 4
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.61199!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 17.0347!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 42.58675!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 21.13565!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainLayout.Size = New System.Drawing.Size(532, 327)
        Me.MainLayout.TabIndex = 0
        '
        'TitleLabel
        '
        Me.TitleLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TitleLabel.AutoSize = True
        Me.MainLayout.SetColumnSpan(Me.TitleLabel, 2)
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(143, 16)
        Me.TitleLabel.Name = "Label22"
        Me.TitleLabel.Size = New System.Drawing.Size(245, 29)
        Me.TitleLabel.TabIndex = 0
        Me.TitleLabel.Text = "删除用户确认"
        '
        'DatePanel
        '
        Me.MainLayout.SetColumnSpan(Me.DatePanel, 2)
        Me.DatePanel.Controls.Add(Me.DatePicker)
        Me.DatePanel.Controls.Add(Me.DateLabel)
        Me.DatePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DatePanel.Location = New System.Drawing.Point(3, 64)
        Me.DatePanel.Name = "Panel31"
        Me.DatePanel.Size = New System.Drawing.Size(526, 50)
        Me.DatePanel.TabIndex = 1
        '
        'DatePicker
        '
        Me.DatePicker.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.DatePicker.CustomFormat = "yyyy-MM-dd"
        Me.DatePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.DatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DatePicker.Location = New System.Drawing.Point(224, 11)
        Me.DatePicker.Name = "DateTimePicker2"
        Me.DatePicker.Size = New System.Drawing.Size(146, 26)
        Me.DatePicker.TabIndex = 1
        '
        'DateLabel
        '
        Me.DateLabel.AutoSize = True
        Me.DateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.DateLabel.Location = New System.Drawing.Point(152, 15)
        Me.DateLabel.Name = "Label4"
        Me.DateLabel.Size = New System.Drawing.Size(69, 20)
        Me.DateLabel.TabIndex = 0
        Me.DateLabel.Text = "日 期:"
        '
        'ConfirmButton
        '
        Me.ConfirmButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConfirmButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ConfirmButton.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ConfirmButton.Location = New System.Drawing.Point(37, 271)
        Me.ConfirmButton.Margin = New System.Windows.Forms.Padding(37, 14, 37, 14)
        Me.ConfirmButton.Name = "Button1"
        Me.ConfirmButton.Size = New System.Drawing.Size(192, 42)
        Me.ConfirmButton.TabIndex = 2
        Me.ConfirmButton.Text = "确认删除"
        Me.ConfirmButton.UseVisualStyleBackColor = True
        '
        'ListPanel
        '
        Me.MainLayout.SetColumnSpan(Me.ListPanel, 2)
        Me.ListPanel.Controls.Add(Me.UserLabel)
        Me.ListPanel.Controls.Add(Me.InputBox)
        Me.ListPanel.Controls.Add(Me.HintLabel)
        Me.ListPanel.Controls.Add(Me.PasswordBox)
        Me.ListPanel.Controls.Add(Me.PasswordLabel)
        Me.ListPanel.Controls.Add(Me.RemoveButton)
        Me.ListPanel.Controls.Add(Me.UserList)
        Me.ListPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListPanel.Location = New System.Drawing.Point(3, 120)
        Me.ListPanel.Name = "Panel2"
        Me.ListPanel.Size = New System.Drawing.Size(526, 134)
        Me.ListPanel.TabIndex = 6
        '
        'UserLabel
        '
        Me.UserLabel.AutoSize = True
        Me.UserLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.UserLabel.Location = New System.Drawing.Point(8, 56)
        Me.UserLabel.Name = "Label1"
        Me.UserLabel.Size = New System.Drawing.Size(151, 16)
        Me.UserLabel.TabIndex = 10
        Me.UserLabel.Text = "请重新输入密码:"
        '
        'InputBox
        '
        Me.InputBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.InputBox.Location = New System.Drawing.Point(361, 91)
        Me.InputBox.Name = "TextBox2"
        Me.InputBox.Size = New System.Drawing.Size(152, 26)
        Me.InputBox.TabIndex = 2
        Me.InputBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'HintLabel
        '
        Me.HintLabel.AutoSize = True
        Me.HintLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.HintLabel.Location = New System.Drawing.Point(290, 97)
        Me.HintLabel.Name = "Label2"
        Me.HintLabel.Size = New System.Drawing.Size(71, 16)
        Me.HintLabel.TabIndex = 1
        Me.HintLabel.Text = "删除人:"
        '
        'PasswordBox
        '
        Me.PasswordBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.PasswordBox.Location = New System.Drawing.Point(95, 93)
        Me.PasswordBox.Name = "TextBox1"
        Me.PasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordBox.Size = New System.Drawing.Size(165, 23)
        Me.PasswordBox.TabIndex = 9
        Me.PasswordBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PasswordLabel
        '
        Me.PasswordLabel.AutoSize = True
        Me.PasswordLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.PasswordLabel.Location = New System.Drawing.Point(8, 97)
        Me.PasswordLabel.Name = "Label6"
        Me.PasswordLabel.Size = New System.Drawing.Size(87, 16)
        Me.PasswordLabel.TabIndex = 8
        Me.PasswordLabel.Text = "请输入密码:"
        '
        'RemoveButton
        '
        Me.RemoveButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RemoveButton.Location = New System.Drawing.Point(215, 4)
        Me.RemoveButton.Name = "Button4"
        Me.RemoveButton.Size = New System.Drawing.Size(130, 25)
        Me.RemoveButton.TabIndex = 7
        Me.RemoveButton.Text = "请输入账号:"
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'UserList
        '
        Me.UserList.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UserList.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.UserList.FormattingEnabled = True
        Me.UserList.ItemHeight = 14
        Me.UserList.Location = New System.Drawing.Point(159, 48)
        Me.UserList.Name = "ListBox1"
        Me.UserList.Size = New System.Drawing.Size(354, 32)
        Me.UserList.TabIndex = 6
        '
        'BackButton
        '
        Me.BackButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BackButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BackButton.Location = New System.Drawing.Point(303, 271)
        Me.BackButton.Margin = New System.Windows.Forms.Padding(37, 14, 37, 14)
        Me.BackButton.Name = "Button2"
        Me.BackButton.Size = New System.Drawing.Size(192, 42)
        Me.BackButton.TabIndex = 3
        Me.BackButton.Text = "取消返回"
        Me.BackButton.UseVisualStyleBackColor = True
        '
        'UserManagementForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(532, 327)
        Me.Controls.Add(Me.MainLayout)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "deleteUser"
        Me.Text = "删除用户确认"
        Me.MainLayout.ResumeLayout(False)
        Me.MainLayout.PerformLayout()
        Me.DatePanel.ResumeLayout(False)
        Me.DatePanel.PerformLayout()
        Me.ListPanel.ResumeLayout(False)
        Me.ListPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents DatePanel As System.Windows.Forms.Panel
    Friend WithEvents ConfirmButton As System.Windows.Forms.Button
    Friend WithEvents BackButton As System.Windows.Forms.Button
    Friend WithEvents DateLabel As System.Windows.Forms.Label
    Friend WithEvents DatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents InputBox As System.Windows.Forms.TextBox
    Friend WithEvents HintLabel As System.Windows.Forms.Label
    Friend WithEvents ListPanel As System.Windows.Forms.Panel
    Friend WithEvents UserList As System.Windows.Forms.ListBox
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents PasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents UserLabel As System.Windows.Forms.Label
End Class
