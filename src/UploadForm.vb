Imports System.Data.SQLite
Imports OfficeOpenXml
Imports System.IO
Public Class UploadForm
    Dim adapter_selected As SQLiteDataAdapter
    Public Sub ConfigureGrid()
        DataGrid.RowHeadersVisible = False
        DataGrid.ColumnHeadersDefaultCellStyle.Font = New Font("黑体", 10, FontStyle.Bold)
        DataGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid.BorderStyle = BorderStyle.FixedSingle
        DataGrid.CellBorderStyle = DataGridViewCellBorderStyle.Single
        DataGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        DataGrid.EnableHeadersVisualStyles = False
        DataGrid.AllowUserToResizeRows = False
        DataGrid.AllowUserToAddRows = False
    End Sub
    Public Sub PasteFromClipboard(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataGrid.KeyDown
        Try
            If e.Control AndAlso e.KeyCode = Keys.V Then
                Dim clipboardText As String = Clipboard.GetText()
                If Not String.IsNullOrEmpty(clipboardText) Then
                    clipboardText = clipboardText.TrimEnd(Environment.NewLine.ToCharArray())
                    Dim rows As String() = clipboardText.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
                    Dim startRow As Integer = DataGrid.CurrentCell.RowIndex
                    Dim startColumn As Integer = DataGrid.CurrentCell.ColumnIndex
                    For i As Integer = 0 To rows.Length - 1
                        Dim cells As String() = rows(i).Split(New Char() {ControlChars.Tab})
                        If startRow + i < DataGrid.RowCount AndAlso startColumn < DataGrid.ColumnCount AndAlso Not DataGrid.Rows(startRow + i).Cells(startColumn).ReadOnly Then
                            Dim pasteValue As String = If(cells.Length > 0, cells(0), String.Empty)
                            Dim doubleValue As Double
                            Dim isNumeric As Boolean = Double.TryParse(pasteValue, doubleValue)
                            If isNumeric Then
                                DataGrid.Rows(startRow + i).Cells(startColumn).Value = doubleValue
                            Else
                                DataGrid.Rows(startRow + i).Cells(startColumn).Value = 0
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Sub LoadData()
        Try
            Dim selected_Item As String = 总账簿.学期选择框.SelectedItem.ToString()
            Dim searchTerm As String = 总账簿.查询文本框.Text.Trim()
            Dim tableName As String = "D:\talsaren\" & selected_Item & "-表头"
            Dim detailName As String = tableName & "-" & selected_Item & "-明细表"
            Dim selectQuery As String = "SELECT * FROM " & detailName & " WHERE [名称] LIKE '%" & searchTerm & "%'"
            adapter_selected = New SQLiteDataAdapter(selectQuery, "")
            Dim commandBuilder0 As New SQLiteCommandBuilder(adapter_selected)
            Dim dt As New DataTable()
            adapter_selected.Fill(dt)
            DataGrid.DataSource = dt
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Sub ExportToExcel()
        Try
            Dim selected_Item As String = 总账簿.学期选择框.SelectedItem.ToString()
            Dim entity As String
            entity = "D:/talsaren/" + selected_Item + "/"
            Dim file As New FileInfo(entity + "文件上传——" + TitleLabel.Text + "-明细表.xlsx")
            If Not Directory.Exists(entity) Then
                MsgBox("指定的文件夹路径不存在: " & entity)
                Return
            End If
            If file.Exists Then
                file.Delete()
            End If
            Dim package As New ExcelPackage(file)
            package.Workbook.Worksheets.Add("MySheet")
            Dim data(,) As Object
            data = AccountFilters.GridToArray(DataGrid, True)
            package.Workbook.Worksheets(1).Cells(1, 1, UBound(data, 1) + 1, UBound(data, 2) + 1).Value = data
            package.Workbook.Worksheets(1).Cells(1, 5, UBound(data, 1) + 1, 6).Style.Numberformat.Format = "@"
            package.Workbook.Worksheets(1).Cells.AutoFitColumns()
            package.Save()
            MsgBox("文件生成成功：" & file.FullName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub ExportButton_Click(sender As Object, e As EventArgs) Handles ExportButton.Click
        ExportToExcel()
    End Sub
    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.SuspendLayout()
        FormHelper.ConfigureFormSize(Me)
        Me.WindowState = FormWindowState.Maximized
        LoadData()
        ConfigureGrid()
        ' A failed load binds no table, so there are no columns to set.
        If DataGrid.DataSource Is Nothing Then
            Me.ResumeLayout()
            Exit Sub
        End If
        '设置列属性
        DataGrid.Columns("ID").ReadOnly = True
        DataGrid.Columns("名称").ReadOnly = True
        DataGrid.Columns("状态").ReadOnly = True
        DataGrid.Columns("类型").ReadOnly = True
        For Each col As DataGridViewColumn In DataGrid.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        Me.ResumeLayout()
    End Sub

    Private Sub ReloadButton_Click(sender As Object, e As EventArgs) Handles ReloadButton.Click
        Try
            Dim dataTable As DataTable = CType(DataGrid.DataSource, DataTable)
            Dim nameToMonthSum As New Dictionary(Of String, Double)()
            For Each row As DataRow In dataTable.Rows
                Dim 状态 As String = row("状态").ToString()
                If 状态 = "已通过" Then
                    Dim name As String = row("名称").ToString()
                    Dim Aug As Double = If(IsDBNull(row("8月")), 0, Convert.ToDouble(row("8月")))
                    Dim Sep As Double = If(IsDBNull(row("9月")), 0, Convert.ToDouble(row("9月")))
                    nameToMonthSum(name) = Aug + Sep
                End If
            Next
            For Each row As DataRow In dataTable.Rows
                Dim 状态 As String = row("状态").ToString()
                If 状态 <> "已通过" Then
                    Dim name As String = row("名称").ToString()
                    Dim Aug As Double = If(IsDBNull(row("8月")), 0, Convert.ToDouble(row("8月")))
                    Dim Sep As Double = If(IsDBNull(row("9月")), 0, Convert.ToDouble(row("9月")))
                    Dim currentMonthSum As Double = Aug + Sep
                    If currentMonthSum = 0 Then
                        Continue For
                    End If
                    If Not nameToMonthSum.ContainsKey(name) OrElse nameToMonthSum(name) = 0 Then
                        MsgBox(String.Format("该申请表内不存在已通过的{0}项", name))
                        Exit For
                    End If
                End If
            Next
            adapter_selected.Update(DataGrid.DataSource)
            Dim dt As New DataTable()
            adapter_selected.Fill(dt)
            DataGrid.DataSource = dt
            MsgBox("已完成数据加载与导入")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If adapter_selected IsNot Nothing Then
            adapter_selected.Dispose()
        End If
        MainForm.Show()
    End Sub
End Class
