<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataEditorForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataEditorForm))
        Me.LayoutTable = New System.Windows.Forms.TableLayoutPanel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.ValidateButton = New System.Windows.Forms.Button()
        Me.AddRowsButton = New System.Windows.Forms.Button()
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.ResultGrid = New System.Windows.Forms.DataGridView()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.LayoutTable.SuspendLayout()
        CType(Me.ResultGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutTable
        '
        Me.LayoutTable.ColumnCount = 3
        Me.LayoutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.LayoutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.LayoutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.LayoutTable.Controls.Add(Me.TitleLabel, 1, 0)
        Me.LayoutTable.Controls.Add(Me.ValidateButton, 0, 1)
        Me.LayoutTable.Controls.Add(Me.AddRowsButton, 1, 1)
        Me.LayoutTable.Controls.Add(Me.ExportButton, 2, 1)
        Me.LayoutTable.Controls.Add(Me.ResultGrid, 0, 2)
        Me.LayoutTable.Controls.Add(Me.ProgressLabel, 1, 3)
        Me.LayoutTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutTable.Location = New System.Drawing.Point(0, 0)
        Me.LayoutTable.Name = "LayoutTable"
        Me.LayoutTable.RowCount = 4
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.195402!))
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.41379!))
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 78.22222!))
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.LayoutTable.Size = New System.Drawing.Size(800, 508)
        Me.LayoutTable.TabIndex = 0
        '
        'TitleLabel
        '
        Me.TitleLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("微软雅黑", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(321, 4)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(155, 35)
        Me.TitleLabel.TabIndex = 0
        Me.TitleLabel.Text = "导入模板"
        '
        'ValidateButton
        '
        Me.ValidateButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ValidateButton.Font = New System.Drawing.Font("微软雅黑", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ValidateButton.Location = New System.Drawing.Point(37, 57)
        Me.ValidateButton.Margin = New System.Windows.Forms.Padding(37, 13, 37, 13)
        Me.ValidateButton.Name = "ValidateButton"
        Me.ValidateButton.Size = New System.Drawing.Size(192, 34)
        Me.ValidateButton.TabIndex = 1
        Me.ValidateButton.Text = "保存数据"
        Me.ValidateButton.UseVisualStyleBackColor = True
        '
        'AddRowsButton
        '
        Me.AddRowsButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AddRowsButton.Font = New System.Drawing.Font("微软雅黑", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.AddRowsButton.Location = New System.Drawing.Point(303, 57)
        Me.AddRowsButton.Margin = New System.Windows.Forms.Padding(37, 13, 37, 13)
        Me.AddRowsButton.Name = "AddRowsButton"
        Me.AddRowsButton.Size = New System.Drawing.Size(192, 34)
        Me.AddRowsButton.TabIndex = 2
        Me.AddRowsButton.Text = "删除因子常量"
        Me.AddRowsButton.UseVisualStyleBackColor = True
        '
        'ExportButton
        '
        Me.ExportButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExportButton.Font = New System.Drawing.Font("微软雅黑", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ExportButton.Location = New System.Drawing.Point(569, 57)
        Me.ExportButton.Margin = New System.Windows.Forms.Padding(37, 13, 37, 13)
        Me.ExportButton.Name = "ExportButton"
        Me.ExportButton.Size = New System.Drawing.Size(194, 34)
        Me.ExportButton.TabIndex = 3
        Me.ExportButton.Text = "导出Excel表格"
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'ResultGrid
        '
        Me.ResultGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ResultGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LayoutTable.SetColumnSpan(Me.ResultGrid, 3)
        Me.ResultGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultGrid.Location = New System.Drawing.Point(3, 107)
        Me.ResultGrid.Name = "ResultGrid"
        Me.ResultGrid.RowTemplate.Height = 23
        Me.ResultGrid.Size = New System.Drawing.Size(794, 374)
        Me.ResultGrid.TabIndex = 4
        '
        'ProgressLabel
        '
        Me.ProgressLabel.AutoSize = True
        Me.ProgressLabel.BackColor = System.Drawing.SystemColors.Highlight
        Me.ProgressLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgressLabel.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ProgressLabel.Location = New System.Drawing.Point(269, 484)
        Me.ProgressLabel.Name = "ProgressLabel"
        Me.ProgressLabel.Size = New System.Drawing.Size(260, 24)
        Me.ProgressLabel.TabIndex = 5
        Me.ProgressLabel.Text = "加载中， 请稍候"
        Me.ProgressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ProgressLabel.Visible = False
        '
        'DataEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 508)
        Me.Controls.Add(Me.LayoutTable)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DataEditorForm"
        Me.Text = "因子参数"
        Me.LayoutTable.ResumeLayout(False)
        Me.LayoutTable.PerformLayout()
        CType(Me.ResultGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutTable As TableLayoutPanel
    Friend WithEvents TitleLabel As Label
    Friend WithEvents ValidateButton As Button
    Friend WithEvents AddRowsButton As Button
    Friend WithEvents ExportButton As Button
    Friend WithEvents ResultGrid As DataGridView
    Friend WithEvents ProgressLabel As Label
End Class
