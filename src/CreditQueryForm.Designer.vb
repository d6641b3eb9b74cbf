<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreditQueryForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreditQueryForm))
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.SearchButton = New System.Windows.Forms.Button()
        Me.ResultsGrid = New System.Windows.Forms.DataGridView()
        Me.StartDatePanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.StartDateLabel = New System.Windows.Forms.Label()
        Me.StartDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.EndDatePanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.EndDateLabel = New System.Windows.Forms.Label()
        Me.EndDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.MainLayout.SuspendLayout()
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StartDatePanel.SuspendLayout()
        Me.EndDatePanel.SuspendLayout()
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
        Me.MainLayout.Controls.Add(Me.ResultsGrid, 0, 3)
        Me.MainLayout.Controls.Add(Me.StartDatePanel, 0, 1)
        Me.MainLayout.Controls.Add(Me.EndDatePanel, 1, 1)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Name = "MainLayout"
        Me.MainLayout.RowCount = 4
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.60904!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 7.465619!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.8055!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 71.11984!))
        Me.MainLayout.Size = New System.Drawing.Size(800, 505)
        Me.MainLayout.TabIndex = 5
        '
        'ExportButton
        '
        Me.ExportButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExportButton.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ExportButton.Location = New System.Drawing.Point(457, 103)
        Me.ExportButton.Margin = New System.Windows.Forms.Padding(57, 13, 57, 13)
        Me.ExportButton.Name = "ExportButton"
        Me.ExportButton.Size = New System.Drawing.Size(286, 28)
        Me.ExportButton.TabIndex = 2
        Me.ExportButton.Text = "导出Excel"
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'TitleLabel
        '
        Me.TitleLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TitleLabel.AutoSize = True
        Me.MainLayout.SetColumnSpan(Me.TitleLabel, 2)
        Me.TitleLabel.Font = New System.Drawing.Font("宋体", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(270, 9)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(260, 35)
        Me.TitleLabel.TabIndex = 0
        Me.TitleLabel.Text = "查询信息"
        '
        'SearchButton
        '
        Me.SearchButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SearchButton.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.SearchButton.Location = New System.Drawing.Point(57, 103)
        Me.SearchButton.Margin = New System.Windows.Forms.Padding(57, 13, 57, 13)
        Me.SearchButton.Name = "SearchButton"
        Me.SearchButton.Size = New System.Drawing.Size(286, 28)
        Me.SearchButton.TabIndex = 1
        Me.SearchButton.Text = "返回"
        Me.SearchButton.UseVisualStyleBackColor = True
        '
        'ResultsGrid
        '
        Me.ResultsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ResultsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MainLayout.SetColumnSpan(Me.ResultsGrid, 2)
        Me.ResultsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultsGrid.Location = New System.Drawing.Point(3, 147)
        Me.ResultsGrid.Name = "ResultsGrid"
        Me.ResultsGrid.RowTemplate.Height = 23
        Me.ResultsGrid.Size = New System.Drawing.Size(794, 355)
        Me.ResultsGrid.TabIndex = 3
        '
        'StartDatePanel
        '
        Me.StartDatePanel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.StartDatePanel.Controls.Add(Me.StartDateLabel)
        Me.StartDatePanel.Controls.Add(Me.StartDatePicker)
        Me.StartDatePanel.Location = New System.Drawing.Point(186, 56)
        Me.StartDatePanel.Name = "StartDatePanel"
        Me.StartDatePanel.Size = New System.Drawing.Size(211, 31)
        Me.StartDatePanel.TabIndex = 4
        '
        'StartDateLabel
        '
        Me.StartDateLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.StartDateLabel.AutoSize = True
        Me.StartDateLabel.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.StartDateLabel.Location = New System.Drawing.Point(3, 6)
        Me.StartDateLabel.Name = "StartDateLabel"
        Me.StartDateLabel.Size = New System.Drawing.Size(71, 16)
        Me.StartDateLabel.TabIndex = 0
        Me.StartDateLabel.Text = "起始时间:"
        Me.StartDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StartDatePicker
        '
        Me.StartDatePicker.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.StartDatePicker.CustomFormat = "yyyyMMdd"
        Me.StartDatePicker.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.StartDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.StartDatePicker.Location = New System.Drawing.Point(80, 3)
        Me.StartDatePicker.Name = "StartDatePicker"
        Me.StartDatePicker.Size = New System.Drawing.Size(114, 23)
        Me.StartDatePicker.TabIndex = 1
        '
        'EndDatePanel
        '
        Me.EndDatePanel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.EndDatePanel.Controls.Add(Me.EndDateLabel)
        Me.EndDatePanel.Controls.Add(Me.EndDatePicker)
        Me.EndDatePanel.Location = New System.Drawing.Point(403, 56)
        Me.EndDatePanel.Name = "EndDatePanel"
        Me.EndDatePanel.Size = New System.Drawing.Size(209, 31)
        Me.EndDatePanel.TabIndex = 5
        '
        'EndDateLabel
        '
        Me.EndDateLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.EndDateLabel.AutoSize = True
        Me.EndDateLabel.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.EndDateLabel.Location = New System.Drawing.Point(3, 6)
        Me.EndDateLabel.Name = "EndDateLabel"
        Me.EndDateLabel.Size = New System.Drawing.Size(71, 16)
        Me.EndDateLabel.TabIndex = 1
        Me.EndDateLabel.Text = "截至时间:"
        Me.EndDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EndDatePicker
        '
        Me.EndDatePicker.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.EndDatePicker.CustomFormat = "yyyyMMdd"
        Me.EndDatePicker.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.EndDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EndDatePicker.Location = New System.Drawing.Point(80, 3)
        Me.EndDatePicker.Name = "EndDatePicker"
        Me.EndDatePicker.Size = New System.Drawing.Size(114, 23)
        Me.EndDatePicker.TabIndex = 2
        '
        'CreditQueryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 505)
        Me.Controls.Add(Me.MainLayout)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CreditQueryForm"
        Me.Text = "查询信息"
        Me.MainLayout.ResumeLayout(False)
        Me.MainLayout.PerformLayout()
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StartDatePanel.ResumeLayout(False)
        Me.StartDatePanel.PerformLayout()
        Me.EndDatePanel.ResumeLayout(False)
        Me.EndDatePanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ExportButton As System.Windows.Forms.Button
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents SearchButton As System.Windows.Forms.Button
    Friend WithEvents ResultsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents StartDatePanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents StartDateLabel As System.Windows.Forms.Label
    Friend WithEvents StartDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents EndDatePanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents EndDateLabel As System.Windows.Forms.Label
    Friend WithEvents EndDatePicker As System.Windows.Forms.DateTimePicker
End Class
