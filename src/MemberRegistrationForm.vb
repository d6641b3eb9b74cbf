Imports System.Data.SQLite
Imports OfficeOpenXml
Imports System.IO

Public NotInheritable Class MemberRegistrationForm
    Dim adapter As SQLiteDataAdapter

    Sub ConfigureGrid() '初始化datagridview控件的格式
        Me.DataGrid.RowHeadersVisible = False    '列表的行题头（即列表最左侧的列）不可见
        Me.DataGrid.ColumnHeadersDefaultCellStyle.Font = New Font("宋体", 10, FontStyle.Bold)  '设置列表的行题头为宋体，10号，加粗
        Me.DataGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter  '列表行题头文字居中
        Me.DataGrid.BorderStyle = BorderStyle.FixedSingle    '设置列表表格边框，单线
        Me.DataGrid.CellBorderStyle = DataGridViewCellBorderStyle.Single    '设置列表表格边框，单线
        Me.DataGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single    '设置列表表格边框，单线
        Me.DataGrid.EnableHeadersVisualStyles = False    '防止win7的列表效果显示
        Me.DataGrid.AllowUserToResizeRows = False    '禁止用户改变行标题的行高
        Me.DataGrid.AllowUserToAddRows = False    '禁用DataGridView控件本身增加空白行
    End Sub

    Sub LoadData()
        Try

            Dim branch As String = MemberSelector.BranchComboBox.SelectedItem.ToString
            Dim sql As String
            Dim sqlcontent As String = MemberSelector.ConditionTextBox.Text.Trim
            Dim sqlunion As String = "select id,会员卡号,姓名,性别,手机号码,QQ,微信,汇款否,汇款金额,会员,代理,推荐人编号,外键,日期,证件号码,银行,证件高,证件反,证件正  from " & branch & "收 "
            Dim sqlunion2 As String = sqlunion & " union select id,会员卡号,姓名,性别,手机号码,QQ,微信,汇款否,汇款金额,会员,代理,推荐人编号,外键,日期,证件号码,银行,证件高,证件反,证件正  from " & branch & "付 "
            sql = "select * from ( " & sqlunion2 & " ) where " & sqlcontent
            adapter = New SQLiteDataAdapter("select * from ( @sqlindex ) order by 日期 desc,id desc", sql)
            adapter.SelectCommand.Parameters.AddWithValue("@sqlindex", "select * from (  ) order by 日期 desc,id desc")
            Dim myAdapterBuilder As New SQLiteCommandBuilder(adapter)
            Dim ds As DataTable = New DataTable()
            adapter.Fill(ds)
            DataGrid.DataSource = ds
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Sub ExportToExcel()
        Try
            Dim tmpData(,) As Object
            Dim tmpFilInfo As FileInfo
            Dim tmpFilePath As String
            Dim tmpWB As ExcelPackage

            Dim dt As Date = MemberSelector.DatePicker.Value
            Dim year As Integer = dt.Year
            Dim month As Integer = dt.Month
            Dim day As Date = New Date(year, month, Date.DaysInMonth(year, month))

            Dim branch As String = MemberSelector.BranchComboBox.SelectedItem.ToString
            tmpFilePath = Branch_Database_Path & "/" & branch & "/"
            tmpFilInfo = New System.IO.FileInfo(tmpFilePath & "/" & TitleLabel.Text & day.ToString("MM.dd") & "-注册会员.xlsx")

            If Not System.IO.Directory.Exists(tmpFilePath) Then
                MsgBox("目录不存在" & tmpFilePath)
                Exit Sub
            End If

            If tmpFilInfo.Exists Then
                tmpFilInfo.Delete()
            End If
            tmpWB = New ExcelPackage(tmpFilInfo)
            tmpWB.Workbook.Worksheets.Add("注册会员")
            tmpData = AccountFilters.GridToArray(DataGrid, True)
            tmpWB.Workbook.Worksheets(1).Cells(1, 1, UBound(tmpData, 1) + 1, UBound(tmpData, 2) + 1).Value = tmpData

            tmpWB.Workbook.Worksheets(1).Cells(1, 6, UBound(tmpData, 1) + 1, 6).Style.Numberformat.Format = "비# ??0.00"
            tmpWB.Workbook.Worksheets(1).Cells(1, 8, UBound(tmpData, 1) + 1, 9).Style.Numberformat.Format = "yyyy-MM-dd"

            tmpWB.Workbook.Worksheets(1).Cells.AutoFitColumns()
            tmpWB.Save()
            MsgBox("文件保存结束" & vbCrLf & tmpFilInfo.FullName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub MemberRegistrationForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SuspendLayout()
        FormHelper.ConfigureFormSize(Me)
        Me.WindowState = FormWindowState.Maximized
        LoadData()
        ConfigureGrid()
        Me.DataGrid.Columns("id").ReadOnly = True
        Me.DataGrid.Columns("会员卡号").ReadOnly = True
        Me.DataGrid.Columns("姓名").ReadOnly = True
        Me.DataGrid.Columns("代理").ReadOnly = True
        Me.DataGrid.Columns("外键").ReadOnly = True
        Me.DataGrid.Columns("日期").ReadOnly = True
        Me.DataGrid.Columns("会员").ReadOnly = True
        Me.DataGrid.Columns("日期").DefaultCellStyle.Format = "yyyy-MM-dd"
        Me.DataGrid.Columns("会员").DefaultCellStyle.Format = "yyyy-MM-dd"
        Me.DataGrid.Columns("外键").Visible = False

        Dim newCheckBox As New DataGridViewCheckBoxColumn()
        newCheckBox.Name = "是否汇款"
        newCheckBox.HeaderText = "是否汇款"
        newCheckBox.DataPropertyName = "是否汇款"
        newCheckBox.ReadOnly = False
        newCheckBox.FalseValue = False
        newCheckBox.TrueValue = True
        newCheckBox.ThreeState = False
        newCheckBox.Width = 100
        newCheckBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        Dim oldIndex As Integer = DataGrid.Columns.IndexOf(DataGrid.Columns("是否汇款"))
        If oldIndex >= 0 Then
            DataGrid.Columns.RemoveAt(oldIndex)
            DataGrid.Columns.Insert(oldIndex, newCheckBox)
        Else
            DataGrid.Columns.Add(newCheckBox)
        End If

        For Each c As DataGridViewColumn In DataGrid.Columns
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        Me.ResumeLayout()
    End Sub

    Private Sub RefreshButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshButton.Click
        adapter.Update(DataGrid.DataSource)
        LoadData()

    End Sub

    Private Sub LoadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadButton.Click
        Try
            Dim readAdapter As SQLiteDataAdapter
            Dim branch As String = MemberSelector.BranchComboBox.SelectedItem.ToString
            Dim sql As String
            Dim sqlcontent As String = MemberSelector.ConditionTextBox.Text.Trim
            Dim sqlunion As String = "select id,会员卡号,姓名,性别,手机号码,QQ,微信,汇款否,汇款金额,会员,代理,推荐人编号,外键,日期,证件号码,银行,证件高,证件反,证件正  from " & branch & "收 "
            Dim sqlunion2 As String = sqlunion & " union select id,会员卡号,姓名,性别,手机号码,QQ,微信,汇款否,汇款金额,会员,代理,推荐人编号,外键,日期,证件号码,银行,证件高,证件反,证件正  from " & branch & "付 "
            sql = "select * from ( " & sqlunion2 & " ) where " & sqlcontent
            readAdapter = New SQLiteDataAdapter("select * from ( @sqlindex ) order by 日期 desc,id desc", sql)
            readAdapter.SelectCommand.Parameters.AddWithValue("@sqlindex", "select * from (  ) order by 日期 desc,id desc")
            Dim myAdapterBuilder As New SQLiteCommandBuilder(readAdapter)
            Dim ds As DataTable = New DataTable()
            readAdapter.Fill(ds)
            DataGrid.DataSource = ds
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ExportButton_Click(sender As Object, e As System.EventArgs) Handles ExportButton.Click
        ExportToExcel()
    End Sub

    Private Sub MemberRegistrationForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        adapter.Dispose()
        MainForm.Show()
    End Sub
End Class
