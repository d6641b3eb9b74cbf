' Selector windows: each holds the choices that its screen reads, and one button that shows the screen.
Public Class 总账簿

    Private Sub 总账簿_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectorFolders.Fill(学期选择框, "D:/talsaren/", False)
    End Sub

    Private Sub ShowButton_Click(sender As Object, e As EventArgs) Handles ShowButton.Click
        UploadForm.Show()
    End Sub

End Class

Public Class FundsSelector

    Private Sub fm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectorFolders.Fill(CmbDB, "DB/", True)
    End Sub

    Private Sub ShowButton_Click(sender As Object, e As EventArgs) Handles ShowButton.Click
        FundsHistoryForm.Show()
    End Sub

End Class

Public Class 主窗

    Private Sub 主窗_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectorFolders.Fill(db_其它账本_查询, "./", False)
    End Sub

    Private Sub 库存_进销存账本_查看_Click(sender As Object, e As EventArgs) Handles 库存_进销存账本_查看.Click
        ReportViewerForm.Show()
    End Sub

End Class

Public Class 客户详细信息

    Private Sub 客户详细信息_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectorFolders.Fill(ComboBox1, "货物数据/", False)
    End Sub

    Private Sub ShowButton_Click(sender As Object, e As EventArgs) Handles ShowButton.Click
        GridForm.Show()
    End Sub

End Class

Public Class StartForm

    Private Sub StartForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectorFolders.Fill(ComboBox2, work_dir.Path, False)
    End Sub

    Private Sub ShowButton_Click(sender As Object, e As EventArgs) Handles ShowButton.Click
        ReportForm.Show()
    End Sub

End Class

Public Class CustomerIn_Out_Form

    Private Sub CustomerIn_Out_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectorFolders.Fill(ComboBox1, "data_excel/", False)
    End Sub

    Private Sub ShowButton_Click(sender As Object, e As EventArgs) Handles ShowButton.Click
        CustomerDepositsForm.Show()
    End Sub

End Class

Public Class LoginForm

    Private Sub LoginForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectorFolders.Fill(ComboBox1, "./", False)
    End Sub

    Private Sub ShowButton_Click(sender As Object, e As EventArgs) Handles ShowButton.Click
        MonthlyReportForm.Show()
    End Sub

End Class

Public Class MemberSelector

    Private Sub MemberSelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectorFolders.Fill(BranchComboBox, Branch_Database_Path, False)
    End Sub

    Private Sub ShowButton_Click(sender As Object, e As EventArgs) Handles ShowButton.Click
        MemberRegistrationForm.Show()
    End Sub

End Class

Public Class SelectForm

    Private Sub SelectForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectorFolders.Fill(yearSelect, "data/", False)
    End Sub

    Private Sub ShowButton_Click(sender As Object, e As EventArgs) Handles ShowButton.Click
        CreditQueryForm.Show()
    End Sub

End Class

Public Class WorkBench

    Private Sub WorkBench_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectorFolders.Fill(cbProject, "./", False)
    End Sub

    Private Sub ShowButton_Click(sender As Object, e As EventArgs) Handles ShowButton.Click
        DataEditorForm.Show()
    End Sub

End Class

''' <summary>
''' Fills a selector's combo box with what the folder that its screen reads holds: the names of
''' its sub-folders, or of its .db files, and selects the first.
''' </summary>
Friend Module SelectorFolders

    Friend Sub Fill(box As ComboBox, folder As String, databases As Boolean)
        If IO.Directory.Exists(folder) Then
            Dim names = If(databases, IO.Directory.GetFiles(folder, "*.db"), IO.Directory.GetDirectories(folder))
            For Each name As String In names.OrderBy(Function(n) n)
                box.Items.Add(If(databases, IO.Path.GetFileNameWithoutExtension(name), IO.Path.GetFileName(name)))
            Next
        End If
        If box.Items.Count > 0 Then box.SelectedIndex = 0
    End Sub

End Module
