Imports System.IO

Public Class MainForm

    ''' <summary>
    ''' Lists the account sets found under g_DataDir, each once by name in editions and once by
    ''' its data folder (ending in "/") in DataFolderComboBox, and selects the first of each.
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Directory.Exists(AccountFilters.g_DataDir) Then
            For Each folder As String In Directory.GetDirectories(AccountFilters.g_DataDir).OrderBy(Function(d) d)
                editions.Items.Add(Path.GetFileName(folder))
                DataFolderComboBox.Items.Add(folder & "/")
            Next
        End If
        If editions.Items.Count > 0 Then editions.SelectedIndex = 0
        If DataFolderComboBox.Items.Count > 0 Then DataFolderComboBox.SelectedIndex = 0
    End Sub

    Private Sub AccountSetFormButton_Click(sender As Object, e As EventArgs) Handles AccountSetFormButton.Click
        AccountSetForm.Show()
    End Sub

    Private Sub SummaryButton_Click(sender As Object, e As EventArgs) Handles SummaryButton.Click
        SummaryForm.Show()
    End Sub

    Private Sub RebuildButton_Click(sender As Object, e As EventArgs) Handles RebuildButton.Click
        AccountFilters.RebuildBalanceSummary()
    End Sub

    Private Sub ClearColumnButton_Click(sender As Object, e As EventArgs) Handles ClearColumnButton.Click
        AccountFilters.ClearColumnForMonth()
    End Sub

    Private Sub UploadSelectorButton_Click(sender As Object, e As EventArgs) Handles UploadSelectorButton.Click
        总账簿.Show()
    End Sub

    Private Sub FundsSelectorButton_Click(sender As Object, e As EventArgs) Handles FundsSelectorButton.Click
        FundsSelector.Show()
    End Sub

    Private Sub LedgerSelectorButton_Click(sender As Object, e As EventArgs) Handles LedgerSelectorButton.Click
        主窗.Show()
    End Sub

    Private Sub GoodsSelectorButton_Click(sender As Object, e As EventArgs) Handles GoodsSelectorButton.Click
        客户详细信息.Show()
    End Sub

    Private Sub EventsSelectorButton_Click(sender As Object, e As EventArgs) Handles EventsSelectorButton.Click
        StartForm.Show()
    End Sub

    Private Sub DepositSelectorButton_Click(sender As Object, e As EventArgs) Handles DepositSelectorButton.Click
        CustomerIn_Out_Form.Show()
    End Sub

    Private Sub LoginSelectorButton_Click(sender As Object, e As EventArgs) Handles LoginSelectorButton.Click
        LoginForm.Show()
    End Sub

    Private Sub MembersSelectorButton_Click(sender As Object, e As EventArgs) Handles MembersSelectorButton.Click
        MemberSelector.Show()
    End Sub

    Private Sub QuerySelectorButton_Click(sender As Object, e As EventArgs) Handles QuerySelectorButton.Click
        SelectForm.Show()
    End Sub

    Private Sub FactorSelectorButton_Click(sender As Object, e As EventArgs) Handles FactorSelectorButton.Click
        WorkBench.Show()
    End Sub

    Private Sub UserManagementButton_Click(sender As Object, e As EventArgs) Handles UserManagementButton.Click
        UserManagementForm.Show()
    End Sub

End Class
