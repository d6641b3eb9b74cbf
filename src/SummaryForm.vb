Public Class SummaryForm

    ''' <summary>
    ''' Sizes the report grid (49 rows, 14 columns) and fills it block by block in row order for
    ''' the hub's account set and month. A block that fails shows its message and the next block
    ''' still runs.
    ''' </summary>
    Private Sub SummaryForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SummaryGridView.ColumnCount = 14
        SummaryGridView.RowCount = 49
        Dim accountSet As String = MainForm.editions.SelectedItem?.ToString
        Dim blocks As Action() = {
            AddressOf AccountFilters.FillMonthlySummary,
            AddressOf AccountFilters.UpdateCurrentMonthTotals,
            AddressOf AccountFilters.FillPrimarySummaryRows,
            AddressOf AccountFilters.FillSecondarySummaryRows,
            AddressOf AccountFilters.FillCombinedSummaryRows,
            AddressOf AccountFilters.WriteCurrentMonthTotals,
            AddressOf AccountFilters.WriteNetBalanceRows,
            AddressOf AccountFilters.BuildMonthlySummary,
            Sub() AccountFilters.FillDetailedSummary("Data/" & accountSet & "/账套" & accountSet & ".db"),
            AddressOf AccountFilters.FillMonthlyTotals,
            AddressOf AccountFilters.UpdateSelectedItemTotals}
        For Each block As Action In blocks
            Try
                block()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Next
    End Sub

End Class
