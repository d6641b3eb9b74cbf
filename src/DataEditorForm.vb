' Edits the 导入模板 table in a per-project SQLite file at ./<project>/DB/FactParam_<project>.db,
' where the project comes from WorkBench.cbProject and the text in WorkBench.tbPara is appended to
' the connection string. LoadGridData or AddRowsButton_Click builds the shared adapter and binds
' its table to ResultGrid. ValidateButton_Click later saves through that same adapter, so a load
' must come first. Users can paste tab-separated clipboard text into the grid, strip blank rows,
' check and save, or export the grid to an .xlsx sheet. Rows whose 类型 is "次" get their key cells
' locked after each load.
Imports System.Data.SQLite
Imports System.IO
Imports OfficeOpenXml

Public Class DataEditorForm

    ''' <summary>
    ''' Set by each load. The SQLiteCommandBuilder created with it supplies the insert, update and
    ''' delete commands that Update in ValidateButton_Click needs.
    ''' </summary>
    Private adapter As SQLiteDataAdapter

    ''' <summary>
    ''' 粘贴数据时按照键盘keydown事件逐行粘贴
    ''' </summary>
    Public Sub PasteFromClipboard(sender As Object, e As KeyEventArgs) Handles ResultGrid.KeyDown
        Try
            If e.Control AndAlso e.KeyCode = Keys.V Then

                Dim sText = Clipboard.GetText()

                If Not String.IsNullOrEmpty(sText) Then

                    ' Blank lines are dropped, so rows after a blank line move up. Text broken by
                    ' anything other than Environment.NewLine stays one line.
                    Dim lines = sText.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                    ' With no current cell this throws, and the catch below shows the message.
                    ' Example: current cell (3,1) and clipboard "a<TAB>b<NEWLINE>c" writes a to
                    ' (3,1), b to (3,2) and c to (4,1).
                    Dim currentRow = ResultGrid.CurrentCell.RowIndex
                    Dim currentColumn = ResultGrid.CurrentCell.ColumnIndex

                    For row = 0 To lines.Length - 1
                        Dim columns = lines(row).Split(vbTab)

                        For col = 0 To columns.Length - 1
                            ' Cells beyond the last row or column, and locked cells, are dropped. The
                            ' grid never grows to fit a paste.
                            If currentRow + row < ResultGrid.RowCount And currentColumn + col < ResultGrid.ColumnCount AndAlso Not ResultGrid.Rows(currentRow + row).Cells(currentColumn + col).ReadOnly Then
                                ResultGrid.Rows(currentRow + row).Cells(currentColumn + col).Value = columns(col)
                            End If

                        Next
                    Next

                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' 导出Excel表格
    ''' </summary>
    Public Sub ExportToExcel()
        Try
            Dim sProjectName As String = WorkBench.cbProject.SelectedItem.ToString
            Dim sDBPath As String = "./" & sProjectName & "/DB"
            ' The workbook is named after the form's title text and sits beside the database.
            Dim sExcelPath As FileInfo = New FileInfo(sDBPath & "/" & TitleLabel.Text & ".xlsx")
            If Not Directory.Exists(sDBPath) Then
                MsgBox("数据库路径不存在: " & sDBPath)
                Exit Sub
            End If

            ' The old file is removed first so the package starts from an empty workbook instead
            ' of opening the existing one.
            If sExcelPath.Exists Then
                sExcelPath.Delete()
            End If

            Dim excelPackage As ExcelPackage = New ExcelPackage(sExcelPath)
            excelPackage.Workbook.Worksheets.Add("data")
            Dim datas As Object(,) = AccountFilters.GridToArray(ResultGrid, True)
            ' The target range is sized from the array's upper bounds plus one. Upper bounds of 10
            ' and 4 fill A1:E11 in one assignment.
            excelPackage.Workbook.Worksheets(1).Cells(1, 1, UBound(datas, 1) + 1, UBound(datas, 2) + 1).Value = datas

            excelPackage.Workbook.Worksheets(1).Cells.AutoFitColumns()
            excelPackage.Save()
            MsgBox("导出完成, 文件地址: " & sExcelPath.FullName)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 设置表格样式
    ''' </summary>
    Public Sub ConfigureGridStyle()
        ResultGrid.RowHeadersVisible = False
        ResultGrid.ColumnHeadersDefaultCellStyle.Font = New Font("微软雅黑", 10, FontStyle.Bold)
        ResultGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ResultGrid.BorderStyle = BorderStyle.FixedSingle
        ResultGrid.CellBorderStyle = DataGridViewCellBorderStyle.Single
        ResultGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        ' Without this the system visual style overrides the header font and alignment set above.
        ResultGrid.EnableHeadersVisualStyles = False

        ResultGrid.AllowUserToResizeRows = False
    End Sub

    ''' <summary>
    ''' 加载数据
    ''' </summary>
    Public Sub LoadGridData()
        Try

            Dim sProject As String = WorkBench.cbProject.SelectedItem.ToString
            Dim sPara As String = WorkBench.tbPara.Text.Trim
            Dim sDBName = "./" & sProject & "/DB/"

            '因子参数库
            Dim sTable As String = sDBName & "FactParam_" & sProject & ".db"
            ' sPara is appended unchanged, so any options typed there become part of the
            ' connection string.
            Dim sConStr As String = "Data Source=" & sTable & ";Version=3;" & sPara

            ' Each load replaces the shared adapter, and later saves go through this one.
            adapter = New SQLiteDataAdapter("select * from 导入模板", sConStr)
            Dim builder = New SQLiteCommandBuilder(adapter)
            Dim dt As New DataTable
            adapter.Fill(dt)

            ' Grid columns come from the table's columns, so styling and cell locking must run
            ' after this.
            ResultGrid.DataSource = dt


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' 清空数据表
    ''' </summary>
    Public Sub ResetDatabaseTable()
        Try
            Dim sProject As String = WorkBench.cbProject.SelectedItem.ToString
            Dim sPara As String = WorkBench.tbPara.Text.Trim
            Dim sDBPath As String = "./" & sProject & "/DB/"

            '因子参数库
            Dim sTable As String = sDBPath & "FactParam_" & sProject & ".db"
            Dim sConStr As String = "Data Source=" & sTable & ";Version=3;" & sPara

            Using skc As SQLiteConnection = New SQLiteConnection(sConStr)
                skc.Open()
                Using ts = skc.BeginTransaction
                    Try
                        Dim deleteSQlite As SQLiteCommand = New SQLiteCommand(skc)
                        ' Every row is deleted inside one transaction. The grid's bound table is
                        ' not touched, so it still shows the old rows until LoadGridData runs
                        ' again.
                        deleteSQlite.CommandText = "delete from  导入模板"
                        deleteSQlite.ExecuteNonQuery()
                        ts.Commit()

                    Catch ex As Exception
                        If Not ts Is Nothing Then
                            ts.Rollback()
                        End If
                        ' The rethrown error reaches the outer catch, which shows its message.
                        Throw ex
                    Finally
                        skc.Close()
                    End Try

                End Using

            End Using

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The progress label is shown only while the pointer is over the save button.
    ''' </summary>
    Private Sub ValidateButton_MouseEnter(sender As Object, e As EventArgs) Handles ValidateButton.MouseEnter
        ProgressLabel.Visible = True
    End Sub

    Private Sub ValidateButton_MouseLeave(sender As Object, e As EventArgs) Handles ValidateButton.MouseLeave
        ProgressLabel.Visible = False
    End Sub

    ''' <summary>
    ''' MouseDown fires before Click on the same button. Blank rows are therefore stripped before
    ''' ValidateButton_Click checks and saves.
    ''' </summary>
    Private Sub ValidateButton_MouseDown(sender As Object, e As MouseEventArgs) Handles ValidateButton.MouseDown
        Dim dt As DataTable
        Dim count As Integer
        Try
            Me.SuspendLayout()

            dt = ResultGrid.DataSource

            If dt IsNot Nothing Then

                ' Counts rows that are not deleted and whose fields are all Nothing or print as
                ' empty. DBNull prints as empty, so all-null rows count. If no table is bound,
                ' count stays 0.
                count = (From row In dt.AsEnumerable()
                         Where row.RowState <> DataRowState.Deleted).Count(Function(r) r.ItemArray().All(Function(s) (s Is Nothing) OrElse (String.IsNullOrEmpty(s.ToString))))
            End If
            ' A single blank row is left alone. After AddRowsButton_Click adds 1000 blank rows,
            ' count is at least 1000, so the table is passed to AccountFilters.RemoveEmptyRows and
            ' the result is bound.
            If (count >= 2) Then

                Dim dt2 As DataTable = AccountFilters.RemoveEmptyRows(dt)
                ResultGrid.DataSource = dt2

            End If

            Me.ResumeLayout()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ValidateButton_Click(sender As Object, e As EventArgs) Handles ValidateButton.Click
        Try
            For Each row As DataGridViewRow In ResultGrid.Rows
                ' Only DBNull counts as missing here. A cell holding an empty string passes.
                If IsDBNull(row.Cells("行业大类").Value) OrElse IsDBNull(row.Cells("行业中类").Value) OrElse IsDBNull(row.Cells("类型").Value) Then
                    MsgBox("存在空值，请检查后再保存")
                    ProgressLabel.Visible = False
                    Exit Sub
                End If
            Next

            Dim dt As DataTable = ResultGrid.DataSource
            ' Rows are grouped by 行业中类, then "次", then 类型. Two rows with 行业中类 "X" and 类型 "次" both
            ' give the key "X次次" and are reported.
            Dim duplicates As List(Of String) = dt.AsEnumerable().
                Where(Function(row) row.RowState <> DataRowState.Deleted).
                GroupBy(Function(row) row.Field(Of String)("行业中类") & "次" & row.Field(Of String)("类型")).
                Where(Function(g) g.Count() > 1).
                Select(Function(g) g.Key).ToList()
            If duplicates.Count > 0 Then
                MsgBox("以下数据重复: " & String.Join(", ", duplicates) & " ，请检查后再保存")
                ProgressLabel.Visible = False
                Exit Sub
            End If

            ' Writes the bound table's added, changed and deleted rows. If no adapter was built
            ' yet, this throws and the message is shown.
            adapter.Update(ResultGrid.DataSource)
            Dim dt2 As New DataTable
            ' The grid is rebound to a freshly filled table so it shows what the database now
            ' holds.
            adapter.Fill(dt2)
            ResultGrid.DataSource = dt2
            ProgressLabel.Visible = False
            MsgBox("保存成功")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 窗体加载
    ''' </summary>
    Private Sub DataEditorForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.SuspendLayout()
            FormHelper.ConfigureFormSize(Me)
            Me.WindowState = FormWindowState.Maximized
            ' Loading comes before styling and locking because the columns exist only once the
            ' table is bound.
            LoadGridData()
            ConfigureGridStyle()

            For Each column As DataGridViewColumn In ResultGrid.Columns
                ' Header clicks don't reorder rows, so grid order stays the table's fill order.
                column.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            If ResultGrid.Rows IsNot Nothing Then
                For Each row As DataGridViewRow In ResultGrid.Rows
                    ' In rows typed "次", the four key cells become read-only. The paste handler
                    ' also skips read-only cells.
                    If (row.Cells("类型") IsNot Nothing) AndAlso (row.Cells("类型").Value IsNot Nothing) AndAlso
                        (row.Cells("类型").Value.ToString = "次") Then
                        If row.Cells("行业大类") IsNot Nothing Then
                            row.Cells("行业大类").ReadOnly = True
                        End If
                        If row.Cells("行业中类") IsNot Nothing Then
                            row.Cells("行业中类").ReadOnly = True
                        End If
                        If row.Cells("类型") IsNot Nothing Then
                            row.Cells("类型").ReadOnly = True
                        End If
                        If row.Cells("指标编码") IsNot Nothing Then
                            row.Cells("指标编码").ReadOnly = True
                        End If
                    End If
                Next
            End If
            Me.ResumeLayout()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub AddRowsButton_Click(sender As Object, e As EventArgs) Handles AddRowsButton.Click
        Try
            Dim sProject As String = WorkBench.cbProject.SelectedItem.ToString
            Dim sPara As String = WorkBench.tbPara.Text.Trim
            Dim sDBPath As String = "./" & sProject & "/DB/"

            '因子参数库
            Dim sTable As String = sDBPath & "FactParam_" & sProject & ".db"
            Dim sConStr As String = "Data Source=" & sTable & ";Version=3;" & sPara

            ' Refills from the database into a new table, so edits in the grid that were not saved
            ' are replaced.
            adapter = New SQLiteDataAdapter("select * from 导入模板", sConStr)
            Dim builder = New SQLiteCommandBuilder(adapter)
            Dim dt As New DataTable
            adapter.Fill(dt)

            Dim rowCount As Integer = dt.Rows.Count
            ' Only the number of passes matters. A table with 25 rows runs i from 25 to 1024 and
            ' ends with 1025 rows. The new rows are in the Added state until the MouseDown handler
            ' removes them.
            For i = rowCount To rowCount + 1000 - 1
                Dim newRow As DataRow = dt.NewRow()
                dt.Rows.Add(newRow)
            Next

            ResultGrid.DataSource = dt

            ' The grid is rebound here, so the "次" rows are locked again, the same way as on load.
            If ResultGrid.Rows IsNot Nothing Then
                For Each row As DataGridViewRow In ResultGrid.Rows
                    If (row.Cells("类型") IsNot Nothing) AndAlso (row.Cells("类型").Value IsNot Nothing) AndAlso
                        (row.Cells("类型").Value.ToString = "次") Then
                        If row.Cells("行业大类") IsNot Nothing Then
                            row.Cells("行业大类").ReadOnly = True
                        End If
                        If row.Cells("行业中类") IsNot Nothing Then
                            row.Cells("行业中类").ReadOnly = True
                        End If
                        If row.Cells("类型") IsNot Nothing Then
                            row.Cells("类型").ReadOnly = True
                        End If
                        If row.Cells("指标编码") IsNot Nothing Then
                            row.Cells("指标编码").ReadOnly = True
                        End If
                    End If
                Next
            End If

            dt.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ExportButton_Click(sender As Object, e As EventArgs) Handles ExportButton.Click
        ExportToExcel()
    End Sub

    Private Sub DataEditorForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If adapter IsNot Nothing Then
            adapter.Dispose()
        End If
        ' Closing this editor brings MainForm back into view.
        MainForm.Show()
    End Sub

End Class
