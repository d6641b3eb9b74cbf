<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FundsHistoryForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FundsHistoryForm))
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.SearchButton = New System.Windows.Forms.Button()
        Me.ResultGrid = New System.Windows.Forms.DataGridView()
        Me.MonthPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.MonthLabel = New System.Windows.Forms.Label()
        Me.MonthPicker = New System.Windows.Forms.DateTimePicker()
        Me.IdPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.IdLabel = New System.Windows.Forms.Label()
        Me.IdTextBox = New System.Windows.Forms.TextBox()
        Me.MainLayout.SuspendLayout()
        CType(Me.ResultGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MonthPanel.SuspendLayout()
        Me.IdPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.ColumnCount = 2
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayout.Controls.Add(Me.ExportButton, 1, 2)
        Me.MainLayout.Controls.Add(Me.TitleLabel, 0, 0)
        Me.MainLayout.Controls.Add(Me.SearchButton, 0, 2)
        Me.MainLayout.Controls.Add(Me.ResultGrid, 0, 3)
        Me.MainLayout.Controls.Add(Me.MonthPanel, 0, 1)
        Me.MainLayout.Controls.Add(Me.IdPanel, 1, 1)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Name = "TableLayoutPanel1"
        Me.MainLayout.RowCount = 4
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.60904!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 7.465619!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.8055!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 71.11984!))
        Me.MainLayout.Size = New System.Drawing.Size(800, 509)
        Me.MainLayout.TabIndex = 3
        '
        'ExportButton
        '
        Me.ExportButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExportButton.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ExportButton.Location = New System.Drawing.Point(457, 105)
        Me.ExportButton.Margin = New System.Windows.Forms.Padding(57, 13, 57, 13)
        Me.ExportButton.Name = "Button3"
        Me.ExportButton.Size = New System.Drawing.Size(286, 28)
        Me.ExportButton.TabIndex = 2
        Me.ExportButton.Text = "第二时间（相对盈利时间）"
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'TitleLabel
        '
        Me.TitleLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TitleLabel.AutoSize = True
        Me.MainLayout.SetColumnSpan(Me.TitleLabel, 2)
        Me.TitleLabel.Font = New System.Drawing.Font("宋体", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(252, 9)
        Me.TitleLabel.Name = "Label1"
        Me.TitleLabel.Size = New System.Drawing.Size(295, 35)
        Me.TitleLabel.TabIndex = 0
        Me.TitleLabel.Text = "周周资金历史结果"
        '
        'SearchButton
        '
        Me.SearchButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SearchButton.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.SearchButton.Location = New System.Drawing.Point(57, 105)
        Me.SearchButton.Margin = New System.Windows.Forms.Padding(57, 13, 57, 13)
        Me.SearchButton.Name = "Button1"
        Me.SearchButton.Size = New System.Drawing.Size(286, 28)
        Me.SearchButton.TabIndex = 1
        Me.SearchButton.Text = "导出Excel"
        Me.SearchButton.UseVisualStyleBackColor = True
        '
        'ResultGrid
        '
        Me.ResultGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ResultGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MainLayout.SetColumnSpan(Me.ResultGrid, 2)
        Me.ResultGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultGrid.Location = New System.Drawing.Point(3, 149)
        Me.ResultGrid.Name = "DataGridView1"
        Me.ResultGrid.RowTemplate.Height = 23
        Me.ResultGrid.Size = New System.Drawing.Size(794, 357)
        Me.ResultGrid.TabIndex = 3
        '
        'MonthPanel
        '
        Me.MonthPanel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.MonthPanel.Controls.Add(Me.MonthLabel)
        Me.MonthPanel.Controls.Add(Me.MonthPicker)
        Me.MonthPanel.Location = New System.Drawing.Point(159, 57)
        Me.MonthPanel.Name = "FlowLayoutPanel1"
        Me.MonthPanel.Size = New System.Drawing.Size(238, 32)
        Me.MonthPanel.TabIndex = 4
        '
        'MonthLabel
        '
        Me.MonthLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.MonthLabel.AutoSize = True
        Me.MonthLabel.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MonthLabel.Location = New System.Drawing.Point(3, 6)
        Me.MonthLabel.Name = "Label3"
        Me.MonthLabel.Size = New System.Drawing.Size(87, 16)
        Me.MonthLabel.TabIndex = 0
        Me.MonthLabel.Text = "截止盈利时间"
        Me.MonthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MonthPicker
        '
        Me.MonthPicker.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.MonthPicker.CustomFormat = "yyyy年M月"
        Me.MonthPicker.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MonthPicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.MonthPicker.Location = New System.Drawing.Point(96, 3)
        Me.MonthPicker.Name = "dt1"
        Me.MonthPicker.Size = New System.Drawing.Size(114, 23)
        Me.MonthPicker.TabIndex = 1
        '
        'IdPanel
        '
        Me.IdPanel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.IdPanel.Controls.Add(Me.IdLabel)
        Me.IdPanel.Controls.Add(Me.IdTextBox)
        Me.IdPanel.Location = New System.Drawing.Point(403, 57)
        Me.IdPanel.Name = "FlowLayoutPanel2"
        Me.IdPanel.Size = New System.Drawing.Size(251, 32)
        Me.IdPanel.TabIndex = 5
        '
        'IdLabel
        '
        Me.IdLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.IdLabel.AutoSize = True
        Me.IdLabel.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.IdLabel.Location = New System.Drawing.Point(3, 6)
        Me.IdLabel.Name = "Label2"
        Me.IdLabel.Size = New System.Drawing.Size(135, 16)
        Me.IdLabel.TabIndex = 1
        Me.IdLabel.Text = "筛选盈利单号显示："
        Me.IdLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'IdTextBox
        '
        Me.IdTextBox.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.IdTextBox.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.IdTextBox.Location = New System.Drawing.Point(144, 3)
        Me.IdTextBox.Name = "TextBox1"
        Me.IdTextBox.Size = New System.Drawing.Size(85, 23)
        Me.IdTextBox.TabIndex = 2
        '
        'FundsHistoryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 509)
        Me.Controls.Add(Me.MainLayout)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "bj"
        Me.Text = "周周资金历史结果"
        Me.MainLayout.ResumeLayout(False)
        Me.MainLayout.PerformLayout()
        CType(Me.ResultGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MonthPanel.ResumeLayout(False)
        Me.MonthPanel.PerformLayout()
        Me.IdPanel.ResumeLayout(False)
        Me.IdPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainLayout As TableLayoutPanel
    Friend WithEvents ExportButton As Button
    Friend WithEvents TitleLabel As Label
    Friend WithEvents SearchButton As Button
    Friend WithEvents ResultGrid As DataGridView
    Friend WithEvents MonthPanel As FlowLayoutPanel
    Friend WithEvents MonthLabel As Label
    Friend WithEvents MonthPicker As DateTimePicker
    Friend WithEvents IdPanel As FlowLayoutPanel
    Friend WithEvents IdLabel As Label
    Friend WithEvents IdTextBox As TextBox
End Class
