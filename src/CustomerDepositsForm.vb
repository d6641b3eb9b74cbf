' Loads a customer deposit and withdrawal table from SQLite into a grid, lets the user paste
' numbers into it, checks that the rows balance before saving, and exports the grid to an Excel
' workbook. The Load handler binds the data through LoadData, which keeps the adapter in a field.
' SaveButton_Click reuses that adapter to write changes back and re-read the table, and closing
' the form disposes it. The database and the export folder both depend on the current selection in
' CustomerIn_Out_Form, so that form must be filled in before this one loads.
Imports System.Data.SQLite
Imports OfficeOpenXml

Public Class CustomerDepositsForm

    ''' <summary>
    ''' LoadData creates this adapter with a command builder attached. SaveButton_Click calls Update
    ''' and Fill on it, so saving needs a successful load first, and FormClosing disposes it.
    ''' </summary>
    Private adapter As SQLiteDataAdapter

    ''' <summary>
    ''' 表格样式设置
    ''' </summary>
    Sub ConfigureGrid()
        '注释：如下是datagridview的列表头同行的样式设置
        DataGrid.RowHeadersVisible = False
        DataGrid.ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        DataGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid.BorderStyle = BorderStyle.FixedSingle
        DataGrid.CellBorderStyle = DataGridViewCellBorderStyle.Single
        DataGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        DataGrid.EnableHeadersVisualStyles = False
        DataGrid.AllowUserToResizeRows = False
        DataGrid.AllowUserToAddRows = False '去掉最后一行的空行
    End Sub


    ''' <summary>
    ''' DataGridView中粘贴添加行
    ''' </summary>
    Public Sub HandlePasteFromClipboard(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataGrid.KeyDown
        Try
            ' Each clipboard line becomes one grid row, filled downward from the current cell.
            If e.Control AndAlso e.KeyCode = Keys.V Then
                ' Get the string from the clipboard.
                Dim DataString As String = Clipboard.GetText()

                ' If the string is empty, exit the subroutine.
                If String.IsNullOrEmpty(DataString) Then Exit Sub

                ' Use a newline character as the row Delimiter.
                DataString = DataString.TrimEnd(Environment.NewLine.ToCharArray)

                ' Split the string into an array of strings.
                Dim Rows As String() = DataString.Split(New String() {Environment.NewLine}, System.StringSplitOptions.None)

                ' Get the current data cell location.
                Dim MyRow As Integer = Me.DataGrid.CurrentCell.RowIndex
                ' Only this one column receives values, and the rows start at the current row.
                Dim MyColumn As Integer = Me.DataGrid.CurrentCell.ColumnIndex

                ' Loop through the rows.
                For i As Integer = 0 To Rows.Length - 1

                    ' Split the row using a Tab character as the column Delimiter.
                    Dim Cells As String() = Rows(i).Split(ControlChars.Tab)

                    ' As long as you are not trying to paste cell data outside the valid range, assign the values.
                    If MyRow + i < Me.DataGrid.RowCount AndAlso MyColumn < Me.DataGrid.ColumnCount AndAlso Not Me.DataGrid.Rows(MyRow + i).Cells(MyColumn).ReadOnly Then
                        ' Assign all of the column strings to the data grid.

                        Dim strVal As String = If(Cells.Length > 0, Cells(0), String.Empty)
                        Dim val As Double
                        ' Only the first tab field of each line is used, and text that does not
                        ' parse writes 0. For example, "12.5\t3" then "abc" pasted at row 2 sets
                        ' row 2 to 12.5 and row 3 to 0 in that column.
                        If Double.TryParse(strVal, val) Then
                            Me.DataGrid.Rows(MyRow + i).Cells(MyColumn).Value = val
                        Else
                            Me.DataGrid.Rows(MyRow + i).Cells(MyColumn).Value = 0
                        End If

                    End If

                Next
            End If
        Catch ex As Exception
            ' Any failure, such as pasting with no current cell, is shown in a message instead of
            ' being raised.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 获取数据到列表
    ''' </summary>
    Sub LoadData()
        Try
            ' If nothing is selected, this line throws and the catch reports it, which leaves
            ' DataSource unbound. The Load handler checks for that case.
            Dim tableSelect As String = CustomerIn_Out_Form.ComboBox1.SelectedItem.ToString

            Dim searchCustomer As String = CustomerIn_Out_Form.TextBox1.Text.Trim()
            Dim dataFolder As String = "data_excel/" & tableSelect & ""
            Dim dataFile As String = dataFolder & "" & tableSelect & ""
            Dim connectionString As String = "" & dataFile & "" & searchCustomer

            adapter = New SQLiteDataAdapter("select * from 客户存取信息表", connectionString)

            ' The builder derives the insert, update and delete commands from the select, and
            ' SaveButton_Click uses those commands through adapter.Update.
            Dim build As New SQLiteCommandBuilder(adapter)
            Dim mytable As New DataTable
            adapter.Fill(mytable)

            DataGrid.DataSource = mytable
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' 导出数据
    ''' </summary>
    Sub ExportToExcel()
        Try
            Dim s = CustomerIn_Out_Form.ComboBox1.SelectedItem.ToString
            ' The folder is relative to the working directory and is never created here.
            Dim basePath As String = "data_excel" & "/" + s + "/"
            Dim path_a As String = basePath & "客户存取款信息(" & TitleLabel.Text & ").xlsx"
            Dim Info = New System.IO.FileInfo(path_a)

            If System.IO.Directory.Exists(basePath) = False Then
                MsgBox("目录不存在！请确认文件存放目录" & basePath)
                Return
            End If
            ' The old file is deleted so that the package starts from an empty workbook instead of
            ' opening the existing one.
            If Info.Exists Then Info.Delete()

            Dim p As ExcelPackage = New ExcelPackage(Info)
            p.Workbook.Worksheets.Add("客户存取款信息表")

            Dim myData As Object(,) = AccountFilters.GridToArray(Me.DataGrid, True)
            ' The range is sized from the array bounds. For a 10×6 array (UBound 9 and 5), the
            ' values fill A1:F10.
            p.Workbook.Worksheets(1).Cells(1, 1, UBound(myData, 1) + 1, UBound(myData, 2) + 1).Value = myData

            ' Columns E and F, from row 1 to the last row, show thousands separators and two
            ' decimals.
            p.Workbook.Worksheets(1).Cells(1, 5, UBound(myData, 1) + 1, 6).Style.Numberformat.Format = "#,##0.00" '设置单元格内容2位小数

            p.Workbook.Worksheets(1).Cells.AutoFitColumns()
            p.Save()
            MsgBox("导出成功！" & Info.FullName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Sub CustomerDepositsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The grid is bound and styled while layout is suspended, and every exit path resumes it.
        SuspendLayout()
        FormHelper.ConfigureFormSize(Me)
        WindowState = FormWindowState.Maximized '最大窗体
        LoadData()
        ' Columns are generated from the bound table, so grid and column settings must follow
        ' LoadData; a failed load binds none.
        ConfigureGrid()
        ' If the load failed, no columns exist, so the named-column settings below would fail.
        If DataGrid.DataSource Is Nothing Then
            ResumeLayout()
            Exit Sub
        End If

        '客户及其不可编辑
        DataGrid.Columns("").ReadOnly = True
        ' Because these columns are read-only, the paste handler also skips them, since it checks
        ' ReadOnly.
        DataGrid.Columns("客户").ReadOnly = True
        DataGrid.Columns("存取").ReadOnly = True
        DataGrid.Columns("").ReadOnly = True

        '设置列头不可排序
        For Each column As DataGridViewColumn In DataGrid.Columns
            ' Sorting is disabled so the displayed rows stay in the order they were loaded from
            ' the table.
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ResumeLayout()
    End Sub

    ''' <summary>
    ''' 处理完后更新到数据库客户存取款信息表
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Try

            Dim companyDataTable As DataTable = DataGrid.DataSource

            '构造一个以客户为键，存取款差额为值的 Dictionary
            Dim customerDifferenceMap As New Dictionary(Of String, Double)

            '第一次遍历数据表，计算每个客户的存取款差额
            For Each row As DataRow In companyDataTable.Rows
                ' For each customer, the map stores the sum of both amounts on the "存入金额" row,
                ' with DBNull counted as 0. A later row for the same customer overwrites an
                ' earlier one.
                If row("存取").ToString() = "存入金额" Then
                    Dim customerName As String = row("客户").ToString()
                    Dim inAmount As Double = If(IsDBNull(row("存起总额")), 0, Convert.ToDouble(row("存起总额")))
                    Dim outAmount As Double = If(IsDBNull(row("取出总额")), 0, Convert.ToDouble(row("取出总额")))

                    '计算存入金额和取出金额之差
                    customerDifferenceMap(customerName) = inAmount + outAmount
                End If
            Next

            '第二次遍历数据表，检查存取款差额是否都为零
            For Each row As DataRow In companyDataTable.Rows
                ' A row of any other type with a nonzero sum is rejected when its customer has no
                ' deposit row or that row's sum is 0. Only zero versus nonzero is compared: a
                ' deposit sum of 100 against a withdrawal sum of 50 passes.
                If row("存取").ToString() <> "存入金额" Then
                    Dim customerName As String = row("客户").ToString()
                    Dim inAmount As Double = If(IsDBNull(row("存起总额")), 0, Convert.ToDouble(row("存起总额")))
                    Dim outAmount As Double = If(IsDBNull(row("取出总额")), 0, Convert.ToDouble(row("取出总额")))

                    '检查存取款差额是否都为零
                    If inAmount + outAmount <> 0 Then
                        '如果存在不平的情况，弹窗显示客户名
                        If Not customerDifferenceMap.ContainsKey(customerName) OrElse customerDifferenceMap(customerName) = 0 Then
                            MsgBox($"客户{customerName}的存取款差额不对劲，请检查并处理！")
                            ' Returning here skips adapter.Update, so nothing is written until
                            ' every row passes.
                            Return
                        End If
                    End If
                End If
            Next

            '使用SQLiteCommandBuilder更新数据库
            adapter.Update(DataGrid.DataSource)

            '更新完成后再次获取数据
            Dim newData As New DataTable
            ' After the update, the table is refilled from the database and rebound, so the grid
            ' shows what was actually stored.
            adapter.Fill(newData)

            '将更新后的数据重新绑定到DataGridView
            DataGrid.DataSource = newData

            MsgBox("数据都平了，可以放心更新在原始表上了")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 数据导出到电子表格
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ExportButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportButton.Click
        ExportToExcel()
    End Sub

    ''' <summary>
    ''' Closing always disposes the adapter and shows MainForm again, and any unsaved grid edits are
    ''' discarded.
    ''' </summary>
    Private Sub CustomerDepositsForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' 关闭数据库连接
        If adapter IsNot Nothing Then adapter.Dispose()

        MainForm.Show()
    End Sub

End Class
