' Shows a password-protected SQLite table in an editable grid, lets the user paste numbers into
' it, saves edits back and exports the grid to an Excel workbook. On load, LoadData opens the
' database picked on the 客户详细信息 form and keeps its adapter in adpMain. The refresh button reuses
' that adapter to write changes and reload, so it works only after a successful load. Closing the
' form disposes the adapter and shows MainForm again.
Imports System.Data.SQLite
Imports OfficeOpenXml
Imports System.IO


Public Class GridForm
    ''' <summary>
    ''' Stays Nothing if LoadData fails before building the adapter; Update_Click would then throw,
    ''' and its Catch shows the message.
    ''' </summary>
    Dim adpMain As SQLiteDataAdapter

    Public Sub ConfigureGrid()
        DataGrid.RowHeadersVisible = False

        DataGrid.ColumnHeadersDefaultCellStyle.Font = New Font("微软雅黑", 10, FontStyle.Bold)
        DataGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        DataGrid.BorderStyle = BorderStyle.FixedSingle
        DataGrid.CellBorderStyle = DataGridViewCellBorderStyle.Single
        DataGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single

        DataGrid.EnableHeadersVisualStyles = False

        DataGrid.AllowUserToResizeRows = False
        DataGrid.AllowUserToAddRows = False

    End Sub

    Public Sub OnGridKeyDown(sender As Object, e As KeyEventArgs) Handles DataGrid.KeyDown
        Try
            If e.Control AndAlso e.KeyCode = Keys.V Then
                Dim clipboardText As String = Clipboard.GetText()
                If Not String.IsNullOrEmpty(clipboardText) Then
                    ' Trailing CR and LF characters are removed so the newline a spreadsheet copy
                    ' appends does not become an extra line that would paste as 0.
                    clipboardText = clipboardText.TrimEnd(Environment.NewLine.ToCharArray())
                    Dim lines() As String = clipboardText.Split({Environment.NewLine}, StringSplitOptions.None)
                    ' With no current cell this throws, and the Catch below reports it.
                    Dim startRowIndex As Integer = DataGrid.CurrentCell.RowIndex
                    Dim startColIndex As Integer = DataGrid.CurrentCell.ColumnIndex

                    For i As Integer = 0 To lines.Length - 1
                        ' Only the first tab-separated field of each line is used: pasting
                        ' "3<tab>4", then "5" on the next line, writes 3 and 5 down the current
                        ' column and drops the 4.
                        Dim values() As String = lines(i).Split(vbTab)
                        ' Lines that run past the last row, and read-only cells, are skipped
                        ' rather than adding rows; later lines are still tried.
                        If startRowIndex + i < DataGrid.RowCount AndAlso startColIndex < DataGrid.ColumnCount AndAlso Not DataGrid.Rows(startRowIndex + i).Cells(startColIndex).ReadOnly Then
                            Dim dataValue As String = If(values.Length > 0, values(0), String.Empty)
                            Dim numericValue As Double
                            ' Parsing uses the current culture, so the decimal separator must
                            ' match it.
                            If Double.TryParse(dataValue, numericValue) Then
                                ' Successfully converted to a number
                                DataGrid.Rows(startRowIndex + i).Cells(startColIndex).Value = numericValue
                            Else
                                ' Handle non-numeric data or conversion failure
                                DataGrid.Rows(startRowIndex + i).Cells(startColIndex).Value = 0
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
            Dim sayings As String = My.Forms.客户详细信息.ComboBox1.SelectedItem.ToString
            Dim MainData As DataTable
            Dim Guest As String = My.Forms.客户详细信息.TextBox1.Text.Trim
            Dim g_name As String = "货物数据/" + sayings + "/"
            Dim g_n_c_name As String = g_name + "透视" + sayings + ".sqlite"
            ' Selecting "A" opens 货物数据/A/透视A.sqlite, relative to the working directory, with the
            ' TextBox1 text as the password.
            Dim sqlFilePath As String = "Data Source=" + g_n_c_name + ";Password=" + Guest
            adpMain = New SQLiteDataAdapter("select * from 透视", sqlFilePath)
            ' The builder creates the insert, update and delete commands that adpMain.Update in
            ' Update_Click needs, derived from the select.
            Dim cmdBuilder As New SQLiteCommandBuilder(adpMain)


            MainData = New DataTable
            adpMain.Fill(MainData)
            DataGrid.DataSource = MainData

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub ExportToExcel()
        Try
            Dim sayings As String = My.Forms.客户详细信息.ComboBox1.SelectedItem.ToString
            Dim Folder As String = "货物数据/" + sayings + "/"
            Dim ExcelFile As New FileInfo(Folder + "/" + TitleLabel.Text + "信息报表.xlsx")
            If Not Directory.Exists(Folder) Then
                MsgBox("没有找到文件夹：" & Folder)
                Exit Sub
            End If
            ' The old report is deleted so the package starts a new workbook instead of opening
            ' the existing file.
            If ExcelFile.Exists Then
                ExcelFile.Delete()

            End If

            Dim excelApp As New ExcelPackage(ExcelFile)
            excelApp.Workbook.Worksheets.Add("Sheet1")

            '(行，列，行，列)
            Dim vdata As Object(,) = AccountFilters.GridToArray(DataGrid, True)
            ' Range bounds are one-based while the array is zero-based, so UBound + 1 gives the
            ' last cell: row indices 0 to 9 fill sheet rows 1 to 10.
            excelApp.Workbook.Worksheets(1).Cells(1, 1, UBound(vdata, 1) + 1, UBound(vdata, 2) + 1).Value = vdata


            ' Column 6 of every written row gets the text format "@", applied after the values are
            ' set.
            excelApp.Workbook.Worksheets(1).Cells(1, 6, UBound(vdata, 1) + 1, 6).Style.Numberformat.Format = "@"
            excelApp.Workbook.Worksheets(1).Cells.AutoFitColumns()

            excelApp.Save()

            MsgBox("输出成功到：" & ExcelFile.FullName)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Load_get_DGV(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.SuspendLayout()
        FormHelper.ConfigureFormSize(Me)
        Me.WindowState = FormWindowState.Maximized
        LoadData()
        ' This runs after LoadData because the columns named below only exist once the table is
        ' bound; a failed load binds none. With AllowUserToAddRows off, RowCount counts only data
        ' rows, which the paste bounds check relies on.
        ConfigureGrid()
        ' A failed load leaves DataSource as Nothing, and the named column lookups below would
        ' then throw.
        If DataGrid.DataSource Is Nothing Then
            Me.ResumeLayout()
            Exit Sub
        End If
        DataGrid.Columns("编码").Visible = False
        DataGrid.Columns("入库").ReadOnly = True
        DataGrid.Columns("出库").ReadOnly = True
        DataGrid.Columns("库存").ReadOnly = True
        DataGrid.Columns("仓储").ReadOnly = True

        For Each col As DataGridViewColumn In DataGrid.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        Me.ResumeLayout()
    End Sub
    Private Sub Update_Click(sender As Object, e As EventArgs) Handles RefreshButton.Click
        Try
            ' Pending grid edits are written first, then a new table is filled so the grid shows
            ' what the database now holds.
            adpMain.Update(DataGrid.DataSource)
            Dim MainData As New DataTable
            adpMain.Fill(MainData)
            DataGrid.DataSource = MainData
            MsgBox("成功更新")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub Printexcle(sender As Object, e As EventArgs) Handles LoadButton.Click
        Call ExportToExcel()
    End Sub
    Private Sub GridForm_closed(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If adpMain IsNot Nothing Then
            ' Disposed only if LoadData got far enough to create the adapter.
            adpMain.Dispose()
        End If
        My.Forms.MainForm.Show()
    End Sub

End Class
