<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GridForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GridForm))
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.LoadButton = New System.Windows.Forms.Button()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.DataGrid = New System.Windows.Forms.DataGridView()
        Me.MainLayout.SuspendLayout()
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.ColumnCount = 2
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayout.Controls.Add(Me.LoadButton, 1, 1)
        Me.MainLayout.Controls.Add(Me.TitleLabel, 0, 0)
        Me.MainLayout.Controls.Add(Me.RefreshButton, 0, 1)
        Me.MainLayout.Controls.Add(Me.DataGrid, 0, 2)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Name = "TableLayoutPanel1"
        Me.MainLayout.RowCount = 3
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.56751!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.9589!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 78.27789!))
        Me.MainLayout.Size = New System.Drawing.Size(805, 511)
        Me.MainLayout.TabIndex = 2
        '
        'LoadButton
        '
        Me.LoadButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoadButton.Font = New System.Drawing.Font("微软雅黑", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LoadButton.Location = New System.Drawing.Point(459, 67)
        Me.LoadButton.Margin = New System.Windows.Forms.Padding(57, 13, 57, 13)
        Me.LoadButton.Name = "Button2"
        Me.LoadButton.Size = New System.Drawing.Size(289, 30)
        Me.LoadButton.TabIndex = 2
        Me.LoadButton.Text = "导出为表格"
        Me.LoadButton.UseVisualStyleBackColor = True
        '
        'TitleLabel
        '
        Me.TitleLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TitleLabel.AutoSize = True
        Me.MainLayout.SetColumnSpan(Me.TitleLabel, 2)
        Me.TitleLabel.Font = New System.Drawing.Font("微软雅黑", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(115, 9)
        Me.TitleLabel.Name = "Label1"
        Me.TitleLabel.Size = New System.Drawing.Size(575, 35)
        Me.TitleLabel.TabIndex = 0
        Me.TitleLabel.Text = "数据明细一览"
        '
        'RefreshButton
        '
        Me.RefreshButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RefreshButton.Font = New System.Drawing.Font("微软雅黑", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RefreshButton.Location = New System.Drawing.Point(57, 67)
        Me.RefreshButton.Margin = New System.Windows.Forms.Padding(57, 13, 57, 13)
        Me.RefreshButton.Name = "Button1"
        Me.RefreshButton.Size = New System.Drawing.Size(288, 30)
        Me.RefreshButton.TabIndex = 1
        Me.RefreshButton.Text = "刷新"
        Me.RefreshButton.UseVisualStyleBackColor = True
        '
        'DataGrid
        '
        Me.DataGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MainLayout.SetColumnSpan(Me.DataGrid, 2)
        Me.DataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid.Location = New System.Drawing.Point(3, 113)
        Me.DataGrid.Name = "DataGridView1"
        Me.DataGrid.RowTemplate.Height = 23
        Me.DataGrid.Size = New System.Drawing.Size(799, 395)
        Me.DataGrid.TabIndex = 3
        '
        'GridForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(805, 511)
        Me.Controls.Add(Me.MainLayout)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "报表"
        Me.Text = "信息报表"
        Me.MainLayout.ResumeLayout(False)
        Me.MainLayout.PerformLayout()
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LoadButton As System.Windows.Forms.Button
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents RefreshButton As System.Windows.Forms.Button
    Friend WithEvents DataGrid As System.Windows.Forms.DataGridView
End Class
