' Acts as a menu hub for account work. Each menu handler does one of three things: it hides this
' form and shows another form, it exports a report for the month and data folder currently
' selected on MainForm, or it copies an Excel template into that folder. The report handlers take
' the last day of the picked month and ask AccountFilters whether a record exists before they
' export; two of them also run more date checks and call LoadRecords and LoadTotals first. The
' form is kept alive between visits because closing is cancelled unless OverForm is True.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection

Public NotInheritable Class AccountSetForm

    ''' <summary>
    ''' Read only by FormClosing. While it is False, every close request for this form is cancelled,
    ''' so the instance survives and is reused through Hide and Show.
    ''' </summary>
    Private OverForm As Boolean = False

#Region "【链接—超链接】"

    '超链接
    Private Sub FooterLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles FooterLink.LinkClicked
        Process.Start("https://item.jd.com/11174192.html")
    End Sub

#End Region

#Region "【窗体—Load】"
    '窗体启动
    Private Sub AccountSetForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load fires once per instance, before the form first appears, so this runs once.
        ' VisibleChanged below runs on every show and hide.
        Call FormHelper.CenterForm(Me)
    End Sub

    '窗体每次显示时
    Private Sub AccountSetForm_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' VisibleChanged fires when the form becomes hidden as well as when it is shown, so
        ' EnsureSchema also runs each time a menu handler calls Me.Hide.
        AccountFilters.EnsureSchema()
    End Sub

#End Region

#Region "窗体—关闭"
    '窗体关闭
    Private Sub AccountSetForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only an explicit True lets the close go ahead; otherwise Cancel keeps the form open.
        ' Navigation therefore has to go through the Hide and Show pairs below.
        If OverForm = True Then
        Else
            e.Cancel = True
        End If
    End Sub

    '按问号按钮后
    Private Sub AccountSetForm_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles MyBase.HelpButtonClicked
        Try
            ' The help file is looked up next to the assembly that holds this code, not in the
            ' current working directory.
            Dim folderPath As String = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
            Dim fileInFolderPath As String = folderPath & "/Help.pdf"
            ' If the help file is missing, nothing happens and no message appears. Errors from
            ' resolving the path or starting the viewer are caught below and their text is shown.
            If File.Exists(fileInFolderPath) Then
                Process.Start(fileInFolderPath)
            End If
        Catch ex As Exception
            MsgBox("获取帮助文件时，发生错误：" & vbCrLf & ex.Message)
        End Try

    End Sub
#End Region

#Region "【一级菜单】"

    ''' <summary>
    ''' Every navigation handler follows the same pattern: hide this form, which keeps its state
    ''' because closing is blocked, then show the target form through its class name.
    ''' </summary>
    Private Sub SettingsItem_Click(sender As Object, e As EventArgs) Handles SettingsItem.Click
        Me.Hide()
        FrmSystem.Show()
    End Sub

    Private Sub PurchaseItem_Click(sender As Object, e As EventArgs) Handles PurchaseItem.Click
        Me.Hide()
        Frm_Purchase.Show()
    End Sub

    Private Sub ReturnHomeItem_Click(sender As Object, e As EventArgs) Handles ReturnHomeItem.Click
        ' Unlike the other handlers, this one closes the purchase form instead of leaving it
        ' hidden, before it hands control back to MainForm.
        If Not Frm_Purchase.IsDisposed Then Frm_Purchase.Close()
        Me.Hide()
        MainForm.Show()
    End Sub

#End Region

#Region "【二级菜单】"

    Private Sub SearchItem_Click(sender As Object, e As EventArgs) Handles SearchItem.Click
        Me.Hide()
        FrmBaseData.Show()
    End Sub

    Private Sub IndexItem_Click(sender As Object, e As EventArgs) Handles IndexItem.Click
        Me.Hide()
        FrmIndex.Show()
    End Sub

    Private Sub GlossaryItem_Click(sender As Object, e As EventArgs) Handles GlossaryItem.Click
        Me.Hide()
        FrmGlossary.Show()
    End Sub

    Private Sub ExportItem_Click(sender As Object, e As EventArgs) Handles ExportItem.Click
        Me.Hide()
        Frm_Purchase_Accounts.Show()
    End Sub

    Private Sub SupplierInfoItem_Click(sender As Object, e As EventArgs) Handles SupplierInfoItem.Click
        Me.Hide()
        FrmInfoView_Supplier.Show()
    End Sub

    Private Sub StockRecordsItem_Click(sender As Object, e As EventArgs) Handles StockRecordsItem.Click
        Me.Hide()
        FrmStockInfo.Show()
    End Sub

    Private Sub InboundRecordsItem_Click(sender As Object, e As EventArgs) Handles InboundRecordsItem.Click
        Me.Hide()
        FrmPurchaseInfo.Show()
    End Sub

    Private Sub SalesInfoItem_Click(sender As Object, e As EventArgs) Handles SalesInfoItem.Click
        Me.Hide()
        FrmSalesInfo.Show()
    End Sub

    Private Sub BackupsItem_Click(sender As Object, e As EventArgs) Handles BackupsItem.Click
        Me.Hide()
        FrmBackups.Show()
    End Sub

    Private Sub PrintItem_Click(sender As Object, e As EventArgs) Handles PrintItem.Click
        ' The year and month come from the hub's picker, so the day part of the picked date does
        ' not matter.
        Dim year, month As Integer
        Dim selectedFolderName, filefolderpath, monthText, filename As String
        ' Every export reads its date and folder from the hub (MainForm), so that form's current
        ' selections decide which month and data set are used.
        Dim selectedDate As DateTime = MainForm.PeriodPicker.Value
        year = selectedDate.Year
        month = selectedDate.Month
        ' DaysInMonth gives the last day of the month. For example, a date in February of a leap
        ' year gives 29, so monthEnd falls on the 29th.
        Dim monthEnd As New DateTime(year, month, DateTime.DaysInMonth(year, month))
        ' With no folder selected in the hub's DataFolderComboBox, the folder name is empty.
        selectedFolderName = Convert.ToString(MainForm.DataFolderComboBox.SelectedItem)
        filefolderpath = "" & selectedFolderName & ""
        monthText = monthEnd.ToString("")
        filename = monthText & ""
        Dim reportFile As New FileInfo(filefolderpath & "" & filename & ".xlsx")
        ' Only the existence check uses monthEnd. ExportMonthlyReport takes no argument from this
        ' handler, and the reportFile built above is not passed to it. There is no Try here,
        ' unlike the two report handlers below.
        If Not AccountFilters.RecordExists(monthEnd) Then
            MsgBox("")
        Else
            AccountFilters.ExportMonthlyReport()
        End If
    End Sub

    Private Sub MonthEndItem_Click(sender As Object, e As EventArgs) Handles MonthEndItem.Click
        Dim monthEnd As DateTime
        Dim year, month As Integer
        Try
            ' The date is derived the same way as in PrintItem_Click: the last day of the month
            ' shown in MainForm.PeriodPicker.
            Dim selectedDate As DateTime = MainForm.PeriodPicker.Value
            year = selectedDate.Year
            month = selectedDate.Month
            monthEnd = New DateTime(year, month, DateTime.DaysInMonth(year, month))
            ' The four Has…OnDate checks run in this order. The first one that returns True shows
            ' a message and ends the handler, so the later checks and the export are skipped. The
            ' export runs only when all four return False and RecordExists returns True.
            If AccountFilters.HasJournalOnDate(monthEnd) Then
                MsgBox("")
                Exit Sub
            End If
            If AccountFilters.HasVoucherOnDate(monthEnd) Then
                MsgBox("")
                Exit Sub
            End If
            If AccountFilters.HasBalanceOnDate(monthEnd) Then
                MsgBox("")
                Exit Sub
            End If
            If AccountFilters.HasLedgerOnDate(monthEnd) Then
                MsgBox("")
                Exit Sub
            End If
            If Not AccountFilters.RecordExists(monthEnd) Then
                MsgBox("")
                Exit Sub
            End If
            ' These three calls run in this fixed order, and none of them receives monthEnd from
            ' this handler. If LoadRecords or LoadTotals throws, the export is not reached.
            AccountFilters.LoadRecords()
            AccountFilters.LoadTotals()
            AccountFilters.ExportMonthlyReport2()
        Catch ex As Exception
            MsgBox("" & ex.Message)
        End Try
    End Sub

    Private Sub MonthlyReportItem_Click(sender As Object, e As EventArgs) Handles MonthlyReportItem.Click
        Dim year, month As Integer
        Dim monthEnd As DateTime
        Try
            Dim selectedDate As DateTime = MainForm.PeriodPicker.Value
            year = selectedDate.Year
            month = selectedDate.Month
            monthEnd = New DateTime(year, month, DateTime.DaysInMonth(year, month))
            ' This is the same sequence as MonthEndItem_Click, but without the four Has…OnDate
            ' checks, so only RecordExists can stop the export.
            If Not AccountFilters.RecordExists(monthEnd) Then
                MsgBox("")
                Exit Sub
            End If
            AccountFilters.LoadRecords()
            AccountFilters.LoadTotals()
            AccountFilters.ExportMonthlyReport3()
        Catch ex As Exception
            MsgBox("" & ex.Message)
        End Try
    End Sub

#End Region

#Region "【三级菜单】"

    Private Sub ImportFileOneItem_Click(sender As Object, e As EventArgs) Handles ImportFileOneItem.Click
        ' With no folder selected in the hub's DataFolderComboBox, the folder name is empty and the
        ' folder is not found.
        Dim selectedFolderName As String = Convert.ToString(MainForm.DataFolderComboBox.SelectedItem)
        ' The folder is the selected item's text with the 报表 suffix appended and no separator in
        ' between. For example, an item "A" gives a path ending in "A报表".
        Dim filefolderpath As String = "" & selectedFolderName & "报表"
        Dim filename As String = "供应商列表"
        If Not Directory.Exists(filefolderpath) Then
            MsgBox("系统找不到指定的文件夹:" & filefolderpath)
            Exit Sub
        End If
        ' Path.Combine inserts the directory separator, so the file lands inside the folder
        ' checked above.
        Dim filepath As String = System.IO.Path.Combine(filefolderpath, filename & ".xlsx")
        ' The template is looked up under the application's startup folder, not the selected data
        ' folder.
        Dim Templatepath As String = System.Windows.Forms.Application.StartupPath & "/Excle/xlsx模板/供应商列表.xlsx"

        If Not System.IO.File.Exists(Templatepath) Then
            System.Windows.Forms.MessageBox.Show("报表生成模板不存在，请检查！")
            Exit Sub
        End If

        ' The user is asked only when the target already exists. Answering No leaves the existing
        ' file untouched.
        If System.IO.File.Exists(filepath) = True Then
            Const message3 As String = "供应商列表.xlsl文件已存在，是否覆盖生成？"
            Const caption3 As String = "文件生成"
            Dim result3 = MessageBox.Show(message3, caption3,
                                             MessageBoxButtons.YesNo,
                                             MessageBoxIcon.Question)
            If result3 = DialogResult.No Then
                Exit Sub
            End If
        End If
        ' Copy fails if the target is open in another program or cannot be written; the reason is
        ' shown.
        Try
            ' Overwrite is True because the target may still exist after the user agreed to
            ' replace it. Without it, Copy throws IOException for an existing file.
            System.IO.File.Copy(Templatepath, filepath, True)
        Catch ex As IOException
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' This success message is reached only after the copy completes. Every early exit above
        ' skips it.
        MsgBox("运行一览：" & filepath)
    End Sub

    Private Sub ImportFileTwoItem_Click(sender As Object, e As EventArgs) Handles ImportFileTwoItem.Click
        ' This runs the same folder check, template check, overwrite prompt and copy as
        ' ImportFileOneItem_Click, with a different file name and template.
        Dim selectedFolderName As String = Convert.ToString(MainForm.DataFolderComboBox.SelectedItem)
        Dim filefolderpath As String = "" & selectedFolderName & "报表"
        Dim filename As String = "出入库账单"
        If Not Directory.Exists(filefolderpath) Then
            MsgBox("系统找不到指定的文件夹:" & filefolderpath)
            Exit Sub
        End If
        Dim filepath As String = System.IO.Path.Combine(filefolderpath, filename & ".xlsx")
        Dim Templatepath As String = System.Windows.Forms.Application.StartupPath & "/Excle/xlsx模板/出入库账单.xlsx"

        If Not System.IO.File.Exists(Templatepath) Then
            System.Windows.Forms.MessageBox.Show("报表生成模板不存在，请检查！")
            Exit Sub
        End If

        If System.IO.File.Exists(filepath) = True Then
            Const message3 As String = "出入库账单.xlsx文件已存在，是否覆盖生成？"
            Const caption3 As String = "文件生成"
            Dim result3 = MessageBox.Show(message3, caption3,
                                             MessageBoxButtons.YesNo,
                                             MessageBoxIcon.Question)
            If result3 = DialogResult.No Then
                Exit Sub
            End If
        End If
        Try
            System.IO.File.Copy(Templatepath, filepath, True)
        Catch ex As IOException
            MsgBox(ex.Message)
            Exit Sub
        End Try

        MsgBox("运行一览：" & filepath)
    End Sub

    Private Sub ImportFileThreeItem_Click(sender As Object, e As EventArgs) Handles ImportFileThreeItem.Click
        ' This follows the same sequence as ImportFileOneItem_Click, differing only in the file
        ' name and the template it copies.
        Dim selectedFolderName As String = Convert.ToString(MainForm.DataFolderComboBox.SelectedItem)
        Dim filefolderpath As String = "" & selectedFolderName & "报表"
        Dim filename As String = "商品出库单"
        If Not Directory.Exists(filefolderpath) Then
            MsgBox("系统找不到指定的文件夹:" & filefolderpath)
            Exit Sub
        End If
        Dim filepath As String = System.IO.Path.Combine(filefolderpath, filename & ".xlsx")
        Dim Templatepath As String = System.Windows.Forms.Application.StartupPath & "/Excle/xlsx模板/商品出库单.xlsx"

        If Not System.IO.File.Exists(Templatepath) Then
            System.Windows.Forms.MessageBox.Show("报表生成模板不存在，请检查！")
            Exit Sub
        End If

        If System.IO.File.Exists(filepath) = True Then
            Const message3 As String = "商品出库单.xlsx文件已存在，是否覆盖生成？"
            Const caption3 As String = "文件生成"
            Dim result3 = MessageBox.Show(message3, caption3,
                                             MessageBoxButtons.YesNo,
                                             MessageBoxIcon.Question)
            If result3 = DialogResult.No Then
                Exit Sub
            End If
        End If
        Try
            System.IO.File.Copy(Templatepath, filepath, True)
        Catch ex As IOException
            MsgBox(ex.Message)
            Exit Sub
        End Try

        MsgBox("运行一览：" & filepath)
    End Sub

    Private Sub ImportFileFourItem_Click(sender As Object, e As EventArgs) Handles ImportFileFourItem.Click
        ' This is the same check, confirm and copy sequence as ImportFileOneItem_Click; only the
        ' file name, template path and messages differ.
        Dim selectedFolderName As String = Convert.ToString(MainForm.DataFolderComboBox.SelectedItem)
        Dim filefolderpath As String = "" & selectedFolderName & "报表"
        Dim filename As String = ""
        If Not Directory.Exists(filefolderpath) Then
            MsgBox("系统找不到指定的文件夹:" & filefolderpath)
            Exit Sub
        End If
        Dim filepath As String = System.IO.Path.Combine(filefolderpath, filename & "")
        Dim Templatepath As String = System.Windows.Forms.Application.StartupPath & ""

        If Not System.IO.File.Exists(Templatepath) Then
            System.Windows.Forms.MessageBox.Show("报表生成模板不存在，请检查！")
            Exit Sub
        End If

        If System.IO.File.Exists(filepath) = True Then
            Const message3 As String = ""
            Const caption3 As String = "文件生成"
            Dim result3 = MessageBox.Show(message3, caption3,
                                             MessageBoxButtons.YesNo,
                                             MessageBoxIcon.Question)
            If result3 = DialogResult.No Then
                Exit Sub
            End If
        End If
        Try
            System.IO.File.Copy(Templatepath, filepath, True)
        Catch ex As IOException
            MsgBox(ex.Message)
            Exit Sub
        End Try

        MsgBox("" & filepath)
    End Sub

    Private Sub ImportFileFiveItem_Click(sender As Object, e As EventArgs) Handles ImportFileFiveItem.Click
        ' This is the same sequence as the other ImportFile handlers: the folder must exist, the
        ' template must exist, an existing target is overwritten only after a Yes, and IOException
        ' text is shown.
        Dim selectedFolderName As String = Convert.ToString(MainForm.DataFolderComboBox.SelectedItem)
        Dim filefolderpath As String = "" & selectedFolderName & "报表"
        Dim filename As String = ""
        If Not Directory.Exists(filefolderpath) Then
            MsgBox("系统找不到指定的文件夹:" & filefolderpath)
            Exit Sub
        End If
        Dim filepath As String = System.IO.Path.Combine(filefolderpath, filename & ".xlsx")
        Dim Templatepath As String = System.Windows.Forms.Application.StartupPath & ""

        If Not System.IO.File.Exists(Templatepath) Then
            System.Windows.Forms.MessageBox.Show("报表生成模板不存在，请检查！")
            Exit Sub
        End If

        If System.IO.File.Exists(filepath) = True Then
            Const message3 As String = ""
            Const caption3 As String = "文件生成"
            Dim result3 = MessageBox.Show(message3, caption3,
                                             MessageBoxButtons.YesNo,
                                             MessageBoxIcon.Question)
            If result3 = DialogResult.No Then
                Exit Sub
            End If
        End If
        Try
            System.IO.File.Copy(Templatepath, filepath, True)
        Catch ex As IOException
            MsgBox(ex.Message)
            Exit Sub
        End Try

        MsgBox("" & filepath)
    End Sub

#End Region

End Class
