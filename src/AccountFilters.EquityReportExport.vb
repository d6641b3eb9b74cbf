' Builds a monthly financial report workbook for the account selected on the main form. It copies
' an Excel template into that account's folder and fills four worksheets through EPPlus. The
' period picker's year and month fix two anchor dates: the last day of that month and December 31
' of the year before. Those dates go to the day-difference helpers; every other figure comes from
' calculation helpers called with key strings from StringTable. The export stops with a message if
' the account folder or template is missing; otherwise cells are written, the package is saved and
' the user may open the file.
Imports System.IO
Imports OfficeOpenXml

Partial Module AccountFilters

    ''' <summary>
    ''' Runs top to bottom and writes nothing unless both the account folder and the template exist.
    ''' Each figure is computed by a helper call at the moment its cell is assigned, so the output
    ''' reflects what those helpers return for the current selection and period.
    ''' </summary>
    Friend Sub ExportMonthlyReport3()
        ' The four sheet variables are assigned and used only inside the Using block below, while
        ' the package is open.
        Dim balanceSheet, cashFlowSheet, incomeSheet, equitySheet As ExcelWorksheet
        ' An item must be selected in the editions list: with no selection SelectedItem is
        ' Nothing, and ToString throws before any message can be shown. The same text names the
        ' account folder and fills the header cell of all four sheets.
        Dim accountName As String = My.Forms.MainForm.editions.SelectedItem.ToString()
        Dim monthText, outputPath As String
        ' The account's folder is the selected text placed between two StringTable pieces, so the
        ' folder name must match the list entry exactly; Directory.Exists below is the only check
        ' made on it.
        Dim folderPath As String = StringTable.GetString(1655813161) & accountName & StringTable.GetString(1655813119)
        Dim yearNum As Integer
        ' monthEnd anchors every current-period day-difference term, and lastYearEnd every
        ' prior-year one.
        Dim monthEnd, lastYearEnd As Date
        Dim monthNum As Integer
        Dim templatePath, fileBaseName As String
        Dim reportFile As FileInfo
        ' Only Year and Month of the picked date are used, so any day in a month yields the same
        ' report and the same file name.
        Dim periodDate As Date = My.Forms.MainForm.PeriodPicker.Value
        yearNum = periodDate.Year
        monthNum = periodDate.Month
        ' DaysInMonth makes monthEnd the true last day of the month, leap years included: February
        ' of a leap year gives day 29, and April gives day 30.
        monthEnd = New Date(yearNum, monthNum, Date.DaysInMonth(yearNum, monthNum))
        ' Whatever month is picked, lastYearEnd is December 31 of the previous year; for any month
        ' of year Y it is December 31 of Y-1. It feeds the column-5 day-difference terms on the
        ' balance sheet.
        lastYearEnd = New Date(yearNum - 1, 12, 31)
        ' The format string comes from StringTable, and monthText is used both in the file name
        ' and in the header of every sheet, so changing the format changes both.
        monthText = monthEnd.ToString(StringTable.GetString(1655815492))
        fileBaseName = monthText & StringTable.GetString(1655776484)
        ' A missing account folder stops the export with a message that includes the path tried;
        ' no file is created.
        If Not Directory.Exists(folderPath) Then
            MsgBox(StringTable.GetString(1655801885) & folderPath, MsgBoxStyle.OkOnly)
        Else
            ' The output name depends only on the formatted month, so exporting the same month
            ' again for the same account targets the same path.
            outputPath = Path.Combine(folderPath, fileBaseName & StringTable.GetString(1655812880))
            ' The template is found by plain concatenation onto the startup folder rather than
            ' Path.Combine, so the appended piece alone decides the separator and the relative
            ' location.
            templatePath = Application.StartupPath & StringTable.GetString(1655776267)
            ' A missing template ends the export with a message; the output path has been
            ' computed, but nothing is written.
            If Not File.Exists(templatePath) Then
                MessageBox.Show(StringTable.GetString(1655801939))
            Else
                ' Passing True overwrites an earlier report for the same month. The copy keeps the
                ' template's layout, and only the cells set below change.
                File.Copy(templatePath, outputPath, True)
                ' FileInfo points at the fresh copy, so the template file itself is only read by
                ' the copy, never opened for editing.
                reportFile = New FileInfo(outputPath)
                ' The package edits the copy in place, and Save must run inside this Using block,
                ' before disposal, or the values are lost. If any helper call throws, the copied
                ' template stays on disk unfilled.
                Using package As New ExcelPackage(reportFile)
                    ' Sheets are looked up by name, so the template must contain all four names.
                    ' EPPlus returns Nothing for a name it lacks, and the first Cells access on
                    ' that sheet then throws before Save.
                    balanceSheet = package.Workbook.Worksheets(StringTable.GetString(1655783355))
                    incomeSheet = package.Workbook.Worksheets(StringTable.GetString(1655783370))
                    cashFlowSheet = package.Workbook.Worksheets(StringTable.GetString(1655783385))
                    equitySheet = package.Workbook.Worksheets(StringTable.GetString(1655776304))

                    ' Row 3 of every sheet holds the account name in column 2 and the month text
                    ' in a column that differs by sheet: 7 here, 4 on the income and cash flow
                    ' sheets, 9 on the equity sheet. Each of these cells is set to font size 11.
                    balanceSheet.Cells(3, 2).Value = accountName
                    balanceSheet.Cells(3, 2).Style.Font.Size = 11
                    balanceSheet.Cells(3, 7).Value = monthText
                    balanceSheet.Cells(3, 7).Style.Font.Size = 11
                    ' Column 4 holds current-period figures from CalculateMonthlyDelta, often
                    ' summed over several keys per row. Column 5 repeats the same rows and keys
                    ' through CalculatePriorYearDelta, so a key added here must also be added to
                    ' the matching column-5 line.
                    balanceSheet.Cells(6, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655805727)) + CalculateMonthlyDelta(StringTable.GetString(1655805732)) + CalculateMonthlyDelta(StringTable.GetString(1655783174))
                    balanceSheet.Cells(7, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655783211)) + CalculateMonthlyDelta(StringTable.GetString(1655783216))
                    ' The delta is clamped at zero from below: a result of -250 writes 0, and a
                    ' result of 400 writes 400. Row 8 of column 9 clamps the reverse delta of the
                    ' same key the same way.
                    balanceSheet.Cells(8, 4).Value = If(CalculateMonthlyDelta(StringTable.GetString(1655776345)) < 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655776345)))
                    ' GetDayDifferenceCounts takes monthEnd here and lastYearEnd in the matching
                    ' column-5 line. The same pairing holds for GetDayDifference,
                    ' GetDayDifferenceTotals and GetDayDifferenceDetails in rows 10, 13 and 23.
                    balanceSheet.Cells(9, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655783255)) + GetDayDifferenceCounts(monthEnd)
                    ' The first term keeps only a positive delta. The second keeps only a negative
                    ' reverse delta, which the subtraction turns into a positive amount. With
                    ' delta 300, reverse delta -120 and day difference 5, the cell gets 300 + 120
                    ' + 5 = 425; with reverse delta +80 it gets 300 + 0 + 5 = 305. Row 11 of
                    ' column 9 takes the opposite halves of the same two keys, so each sign of
                    ' each key lands in one column only.
                    balanceSheet.Cells(10, 4).Value = If(CalculateMonthlyDelta(StringTable.GetString(1655815167)) < 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655815167))) - If(CalculateMonthlyReverseDelta(StringTable.GetString(1655783292)) > 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655783292))) + GetDayDifference(monthEnd)
                    ' Same sign split as row 10 for another key pair. A positive delta or a
                    ' negative reverse delta lands here; the opposite signs land in row 10 of
                    ' column 9.
                    balanceSheet.Cells(12, 4).Value = If(CalculateMonthlyDelta(StringTable.GetString(1655782533)) < 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655782533))) - If(CalculateMonthlyReverseDelta(StringTable.GetString(1655815446)) > 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655815446)))
                    ' Applies the same sign split to a third key pair, mirrored by row 15 of
                    ' column 9, then adds the day-difference totals and two unclamped deltas.
                    balanceSheet.Cells(13, 4).Value = If(CalculateMonthlyDelta(StringTable.GetString(1655782592)) < 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655782592))) - If(CalculateMonthlyReverseDelta(StringTable.GetString(1655782635)) > 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655782635))) + GetDayDifferenceTotals(monthEnd) + CalculateMonthlyDelta(StringTable.GetString(1655782546)) + CalculateMonthlyDelta(StringTable.GetString(1655782587))
                    ' From here on, column 4 rows are plain sums of unclamped deltas. Rows 11, 17,
                    ' 19, 20 and 26 of column 4 are never written and keep whatever the template
                    ' holds.
                    balanceSheet.Cells(14, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655782642)) + CalculateMonthlyDelta(StringTable.GetString(1655782427)) + CalculateMonthlyDelta(StringTable.GetString(1655782432)) + CalculateMonthlyDelta(StringTable.GetString(1655782479)) + CalculateMonthlyDelta(StringTable.GetString(1655782480)) + CalculateMonthlyDelta(StringTable.GetString(1655782521)) + CalculateMonthlyDelta(StringTable.GetString(1655782790)) + CalculateMonthlyDelta(StringTable.GetString(1655782827)) + CalculateMonthlyDelta(StringTable.GetString(1655782860)) + CalculateMonthlyDelta(StringTable.GetString(1655782895)) + CalculateMonthlyDelta(StringTable.GetString(1655782898)) + CalculateMonthlyDelta(StringTable.GetString(1655782683)) + CalculateMonthlyDelta(StringTable.GetString(1655782716))
                    balanceSheet.Cells(15, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655776358)) + CalculateMonthlyDelta(StringTable.GetString(1655776655))
                    balanceSheet.Cells(16, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655776684)) + CalculateMonthlyDelta(StringTable.GetString(1655776689))
                    balanceSheet.Cells(18, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655782725)) + CalculateMonthlyDelta(StringTable.GetString(1655776722)) + CalculateMonthlyDelta(StringTable.GetString(1655776759))
                    balanceSheet.Cells(21, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655782056)) + CalculateMonthlyDelta(StringTable.GetString(1655782065)) + CalculateMonthlyDelta(StringTable.GetString(1655782139)) + CalculateMonthlyDelta(StringTable.GetString(1655782766)) + CalculateMonthlyDelta(StringTable.GetString(1655782029))
                    balanceSheet.Cells(22, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655782102)) + CalculateMonthlyDelta(StringTable.GetString(1655776528))
                    balanceSheet.Cells(23, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655776561)) + CalculateMonthlyDelta(StringTable.GetString(1655776600)) + GetDayDifferenceDetails(monthEnd)
                    balanceSheet.Cells(24, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655781916)) + CalculateMonthlyDelta(StringTable.GetString(1655781921))
                    balanceSheet.Cells(25, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655776639))
                    balanceSheet.Cells(27, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655775900)) + CalculateMonthlyDelta(StringTable.GetString(1655775905)) + CalculateMonthlyDelta(StringTable.GetString(1655775938))
                    balanceSheet.Cells(28, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655781954)) + CalculateMonthlyDelta(StringTable.GetString(1655782284)) + CalculateMonthlyDelta(StringTable.GetString(1655775999)) + CalculateMonthlyDelta(StringTable.GetString(1655781995)) + CalculateMonthlyDelta(StringTable.GetString(1655782347))
                    balanceSheet.Cells(29, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655782293)) + CalculateMonthlyDelta(StringTable.GetString(1655782306)) + CalculateMonthlyDelta(StringTable.GetString(1655775772)) + CalculateMonthlyDelta(StringTable.GetString(1655775805))
                    balanceSheet.Cells(30, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655782380)) + CalculateMonthlyDelta(StringTable.GetString(1655782387)) + CalculateMonthlyDelta(StringTable.GetString(1655782190))
                    balanceSheet.Cells(31, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655775810)) + CalculateMonthlyDelta(StringTable.GetString(1655775851))
                    balanceSheet.Cells(32, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655775856)) + CalculateMonthlyDelta(StringTable.GetString(1655776155)) + CalculateMonthlyDelta(StringTable.GetString(1655776186))
                    balanceSheet.Cells(33, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655782221)) + CalculateMonthlyDelta(StringTable.GetString(1655782234)) + CalculateMonthlyDelta(StringTable.GetString(1655776213))
                    balanceSheet.Cells(34, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655782243))
                    balanceSheet.Cells(35, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655776250)) + CalculateMonthlyDelta(StringTable.GetString(1655776007))
                    balanceSheet.Cells(36, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655781512))
                    balanceSheet.Cells(37, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655776040))
                    balanceSheet.Cells(38, 4).Value = CalculateMonthlyDelta(StringTable.GetString(1655776077)) + CalculateMonthlyDelta(StringTable.GetString(1655776090)) + CalculateMonthlyDelta(StringTable.GetString(1655776127))
                    ' Column 9 holds current-period figures from CalculateMonthlyReverseDelta, and
                    ' column 10 repeats its rows and keys through CalculatePriorYearReverseDelta.
                    ' Rows 17 to 20, 23, 24, 31 to 33, 36 and 37 of column 9 are left to the
                    ' template.
                    balanceSheet.Cells(6, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781549))
                    balanceSheet.Cells(7, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655775384))
                    balanceSheet.Cells(8, 9).Value = If(CalculateMonthlyReverseDelta(StringTable.GetString(1655776345)) < 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655776345)))
                    balanceSheet.Cells(9, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781562))
                    ' Takes the positive part of one reverse delta and the negative part of the
                    ' delta used in row 12 of column 4, then adds one more reverse delta. With
                    ' reverse delta 200, delta -50 and an extra term of 10, the cell gets 200 + 50
                    ' + 10 = 260.
                    balanceSheet.Cells(10, 9).Value = If(CalculateMonthlyReverseDelta(StringTable.GetString(1655815446)) < 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655815446))) - If(CalculateMonthlyDelta(StringTable.GetString(1655782533)) > 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655782533))) + CalculateMonthlyReverseDelta(StringTable.GetString(1655781571))
                    ' Complement of row 10 of column 4: the positive part of the reverse delta
                    ' minus the non-positive part of the delta, for the same two keys.
                    balanceSheet.Cells(11, 9).Value = If(CalculateMonthlyReverseDelta(StringTable.GetString(1655783292)) < 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655783292))) - If(CalculateMonthlyDelta(StringTable.GetString(1655815167)) > 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655815167)))
                    balanceSheet.Cells(12, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655775423))
                    balanceSheet.Cells(13, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781608))
                    balanceSheet.Cells(14, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781389))
                    ' Complement of row 13 of column 4 for its key pair, plus three further
                    ' reverse deltas.
                    balanceSheet.Cells(15, 9).Value = If(CalculateMonthlyReverseDelta(StringTable.GetString(1655782635)) < 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655782635))) - If(CalculateMonthlyDelta(StringTable.GetString(1655782592)) > 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655782592))) + CalculateMonthlyReverseDelta(StringTable.GetString(1655781411)) + CalculateMonthlyReverseDelta(StringTable.GetString(1655781448)) + CalculateMonthlyReverseDelta(StringTable.GetString(1655781402))
                    balanceSheet.Cells(16, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655775428))
                    balanceSheet.Cells(21, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781457))
                    balanceSheet.Cells(22, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655775465))
                    balanceSheet.Cells(25, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655775478))
                    balanceSheet.Cells(26, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781502)) + CalculateMonthlyReverseDelta(StringTable.GetString(1655781761))
                    balanceSheet.Cells(27, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655775263))
                    balanceSheet.Cells(28, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781796))
                    balanceSheet.Cells(29, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655775268))
                    balanceSheet.Cells(30, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781837)) + CalculateMonthlyReverseDelta(StringTable.GetString(1655775307))
                    balanceSheet.Cells(34, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781844))
                    balanceSheet.Cells(35, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655775312))
                    balanceSheet.Cells(38, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781885))
                    ' Unlike its neighbours in column 9, this row calls CalculateMonthlyDelta.
                    ' Column 10 row 39 likewise uses CalculatePriorYearDelta, and the equity sheet
                    ' negates the same key in its column 19.
                    balanceSheet.Cells(39, 9).Value = CalculateMonthlyDelta(StringTable.GetString(1655775349))
                    balanceSheet.Cells(40, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655775616))
                    balanceSheet.Cells(41, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655775653))
                    balanceSheet.Cells(42, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781642))
                    balanceSheet.Cells(43, 9).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655825694)) + CalculateMonthlyReverseDelta(StringTable.GetString(1655805865))
                    ' Column 5 repeats column 4 row for row, with the same keys and clamps,
                    ' through the prior-year variants. The day-difference helpers receive
                    ' lastYearEnd instead of monthEnd.
                    balanceSheet.Cells(6, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655805727)) + CalculatePriorYearDelta(StringTable.GetString(1655805732)) + CalculatePriorYearDelta(StringTable.GetString(1655783174))
                    balanceSheet.Cells(7, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655783211)) + CalculatePriorYearDelta(StringTable.GetString(1655783216))
                    balanceSheet.Cells(8, 5).Value = If(CalculatePriorYearDelta(StringTable.GetString(1655776345)) < 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655776345)))
                    balanceSheet.Cells(9, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655783255)) + GetDayDifferenceCounts(lastYearEnd)
                    ' Prior-year twin of row 10: the same sign split on the same keys, plus
                    ' GetDayDifference of lastYearEnd.
                    balanceSheet.Cells(10, 5).Value = If(CalculatePriorYearDelta(StringTable.GetString(1655815167)) < 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655815167))) - If(CalculatePriorYearReverseDelta(StringTable.GetString(1655783292)) > 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655783292))) + GetDayDifference(lastYearEnd)
                    balanceSheet.Cells(12, 5).Value = If(CalculatePriorYearDelta(StringTable.GetString(1655782533)) < 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655782533))) - If(CalculatePriorYearReverseDelta(StringTable.GetString(1655815446)) > 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655815446)))
                    balanceSheet.Cells(13, 5).Value = If(CalculatePriorYearDelta(StringTable.GetString(1655782592)) < 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655782592))) - If(CalculatePriorYearReverseDelta(StringTable.GetString(1655782635)) > 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655782635))) + GetDayDifferenceTotals(lastYearEnd) + CalculatePriorYearDelta(StringTable.GetString(1655782546)) + CalculatePriorYearDelta(StringTable.GetString(1655782587))
                    balanceSheet.Cells(14, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655782642)) + CalculatePriorYearDelta(StringTable.GetString(1655782427)) + CalculatePriorYearDelta(StringTable.GetString(1655782432)) + CalculatePriorYearDelta(StringTable.GetString(1655782479)) + CalculatePriorYearDelta(StringTable.GetString(1655782480)) + CalculatePriorYearDelta(StringTable.GetString(1655782521)) + CalculatePriorYearDelta(StringTable.GetString(1655782790)) + CalculatePriorYearDelta(StringTable.GetString(1655782827)) + CalculatePriorYearDelta(StringTable.GetString(1655782860)) + CalculatePriorYearDelta(StringTable.GetString(1655782895)) + CalculatePriorYearDelta(StringTable.GetString(1655782898)) + CalculatePriorYearDelta(StringTable.GetString(1655782683)) + CalculatePriorYearDelta(StringTable.GetString(1655782716))
                    balanceSheet.Cells(15, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655776358)) + CalculatePriorYearDelta(StringTable.GetString(1655776655))
                    balanceSheet.Cells(16, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655776684)) + CalculatePriorYearDelta(StringTable.GetString(1655776689))
                    balanceSheet.Cells(18, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655782725)) + CalculatePriorYearDelta(StringTable.GetString(1655776722)) + CalculatePriorYearDelta(StringTable.GetString(1655776759))
                    balanceSheet.Cells(21, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655782056)) + CalculatePriorYearDelta(StringTable.GetString(1655782065)) + CalculatePriorYearDelta(StringTable.GetString(1655782139)) + CalculatePriorYearDelta(StringTable.GetString(1655782766)) + CalculatePriorYearDelta(StringTable.GetString(1655782029))
                    balanceSheet.Cells(22, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655782102)) + CalculatePriorYearDelta(StringTable.GetString(1655776528))
                    balanceSheet.Cells(23, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655776561)) + CalculatePriorYearDelta(StringTable.GetString(1655776600)) + GetDayDifferenceDetails(lastYearEnd)
                    balanceSheet.Cells(24, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655781916)) + CalculatePriorYearDelta(StringTable.GetString(1655781921))
                    balanceSheet.Cells(25, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655776639))
                    balanceSheet.Cells(27, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655775900)) + CalculatePriorYearDelta(StringTable.GetString(1655775905)) + CalculatePriorYearDelta(StringTable.GetString(1655775938))
                    balanceSheet.Cells(28, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655781954)) + CalculatePriorYearDelta(StringTable.GetString(1655782284)) + CalculatePriorYearDelta(StringTable.GetString(1655775999)) + CalculatePriorYearDelta(StringTable.GetString(1655781995)) + CalculatePriorYearDelta(StringTable.GetString(1655782347))
                    balanceSheet.Cells(29, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655782293)) + CalculatePriorYearDelta(StringTable.GetString(1655782306)) + CalculatePriorYearDelta(StringTable.GetString(1655775772)) + CalculatePriorYearDelta(StringTable.GetString(1655775805))
                    balanceSheet.Cells(30, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655782380)) + CalculatePriorYearDelta(StringTable.GetString(1655782387)) + CalculatePriorYearDelta(StringTable.GetString(1655782190))
                    balanceSheet.Cells(31, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655775810)) + CalculatePriorYearDelta(StringTable.GetString(1655775851))
                    balanceSheet.Cells(32, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655775856)) + CalculatePriorYearDelta(StringTable.GetString(1655776155)) + CalculatePriorYearDelta(StringTable.GetString(1655776186))
                    balanceSheet.Cells(33, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655782221)) + CalculatePriorYearDelta(StringTable.GetString(1655782234)) + CalculatePriorYearDelta(StringTable.GetString(1655776213))
                    balanceSheet.Cells(34, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655782243))
                    balanceSheet.Cells(35, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655776250)) + CalculatePriorYearDelta(StringTable.GetString(1655776007))
                    balanceSheet.Cells(36, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655781512))
                    balanceSheet.Cells(37, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655776040))
                    balanceSheet.Cells(38, 5).Value = CalculatePriorYearDelta(StringTable.GetString(1655776077)) + CalculatePriorYearDelta(StringTable.GetString(1655776090)) + CalculatePriorYearDelta(StringTable.GetString(1655776127))
                    ' Column 10 is the prior-year twin of column 9, with identical rows, keys and
                    ' sign splits.
                    balanceSheet.Cells(6, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781549))
                    balanceSheet.Cells(7, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655775384))
                    balanceSheet.Cells(8, 10).Value = If(CalculatePriorYearReverseDelta(StringTable.GetString(1655776345)) < 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655776345)))
                    balanceSheet.Cells(9, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781562))
                    balanceSheet.Cells(10, 10).Value = If(CalculatePriorYearReverseDelta(StringTable.GetString(1655815446)) < 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655815446))) - If(CalculatePriorYearDelta(StringTable.GetString(1655782533)) > 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655782533))) + CalculatePriorYearReverseDelta(StringTable.GetString(1655781571))
                    balanceSheet.Cells(11, 10).Value = If(CalculatePriorYearReverseDelta(StringTable.GetString(1655783292)) < 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655783292))) - If(CalculatePriorYearDelta(StringTable.GetString(1655815167)) > 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655815167)))
                    balanceSheet.Cells(12, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655775423))
                    balanceSheet.Cells(13, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781608))
                    balanceSheet.Cells(14, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781389))
                    ' Prior-year twin of row 15 of column 9. A positive reverse delta of 90 and a
                    ' delta of -40, with the three extra terms at zero, give 90 + 40 = 130.
                    balanceSheet.Cells(15, 10).Value = If(CalculatePriorYearReverseDelta(StringTable.GetString(1655782635)) < 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655782635))) - If(CalculatePriorYearDelta(StringTable.GetString(1655782592)) > 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655782592))) + CalculatePriorYearReverseDelta(StringTable.GetString(1655781411)) + CalculatePriorYearReverseDelta(StringTable.GetString(1655781448)) + CalculatePriorYearReverseDelta(StringTable.GetString(1655781402))
                    balanceSheet.Cells(16, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655775428))
                    balanceSheet.Cells(21, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781457))
                    balanceSheet.Cells(22, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655775465))
                    balanceSheet.Cells(25, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655775478))
                    balanceSheet.Cells(26, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781502)) + CalculatePriorYearReverseDelta(StringTable.GetString(1655781761))
                    balanceSheet.Cells(27, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655775263))
                    balanceSheet.Cells(28, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781796))
                    balanceSheet.Cells(29, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655775268))
                    balanceSheet.Cells(30, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781837)) + CalculatePriorYearReverseDelta(StringTable.GetString(1655775307))
                    balanceSheet.Cells(34, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781844))
                    balanceSheet.Cells(35, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655775312))
                    balanceSheet.Cells(38, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781885))
                    balanceSheet.Cells(39, 10).Value = CalculatePriorYearDelta(StringTable.GetString(1655775349))
                    balanceSheet.Cells(40, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655775616))
                    balanceSheet.Cells(41, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655775653))
                    balanceSheet.Cells(42, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781642))
                    ' Row 43 sums the reverse deltas of two keys; column 23 of the equity sheet
                    ' sums the same pair through GetTwoYearsBackGrowth.
                    balanceSheet.Cells(43, 10).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655825694)) + CalculatePriorYearReverseDelta(StringTable.GetString(1655805865))

                    ' The income sheet fills column 4 for the month and column 5 for the previous
                    ' year. Rows 5 to 27 are written, except rows 12, 13, 16, 17, 23 and 26.
                    incomeSheet.Cells(3, 2).Value = accountName
                    incomeSheet.Cells(3, 2).Style.Font.Size = 11
                    incomeSheet.Cells(3, 4).Value = monthText
                    incomeSheet.Cells(3, 4).Style.Font.Size = 11
                    ' Column 4 mixes two helpers by row. GetMonthSecondaryValue serves rows 5, 14,
                    ' 15, 18, 19, 22 and 24, and GetMonthAmount serves rows 6 to 11, 20, 21, 25
                    ' and 27.
                    incomeSheet.Cells(5, 4).Value = GetMonthSecondaryValue(StringTable.GetString(1655781651)) + GetMonthSecondaryValue(StringTable.GetString(1655781684))
                    incomeSheet.Cells(6, 4).Value = GetMonthAmount(StringTable.GetString(1655781721)) + GetMonthAmount(StringTable.GetString(1655781730))
                    incomeSheet.Cells(7, 4).Value = GetMonthAmount(StringTable.GetString(1655776903))
                    incomeSheet.Cells(8, 4).Value = GetMonthAmount(StringTable.GetString(1655776942))
                    incomeSheet.Cells(9, 4).Value = GetMonthAmount(StringTable.GetString(1655776987))
                    incomeSheet.Cells(10, 4).Value = GetMonthAmount(StringTable.GetString(1655776992))
                    incomeSheet.Cells(11, 4).Value = GetMonthAmount(StringTable.GetString(1655776803))
                    incomeSheet.Cells(14, 4).Value = GetMonthSecondaryValue(StringTable.GetString(1655775666))
                    incomeSheet.Cells(15, 4).Value = GetMonthSecondaryValue(StringTable.GetString(1655776840))
                    incomeSheet.Cells(18, 4).Value = GetMonthSecondaryValue(StringTable.GetString(1655775707))
                    incomeSheet.Cells(19, 4).Value = GetMonthSecondaryValue(StringTable.GetString(1655775742))
                    ' Rows 20 and 21 are written negated in both columns, so a helper result of 75
                    ' shows as -75.
                    incomeSheet.Cells(20, 4).Value = -GetMonthAmount(StringTable.GetString(1655775519))
                    incomeSheet.Cells(21, 4).Value = -GetMonthAmount(StringTable.GetString(1655775520))
                    incomeSheet.Cells(22, 4).Value = GetMonthSecondaryValue(StringTable.GetString(1655775557))
                    incomeSheet.Cells(24, 4).Value = GetMonthSecondaryValue(StringTable.GetString(1655776849))
                    incomeSheet.Cells(25, 4).Value = GetMonthAmount(StringTable.GetString(1655777166))
                    incomeSheet.Cells(27, 4).Value = GetMonthAmount(StringTable.GetString(1655777169))
                    ' Column 5 uses the same keys and rows as column 4, all through
                    ' GetPreviousYearValue, including the sums in rows 5 and 6 and the negation in
                    ' rows 20 and 21.
                    incomeSheet.Cells(5, 5).Value = GetPreviousYearValue(StringTable.GetString(1655781651)) + GetPreviousYearValue(StringTable.GetString(1655781684))
                    incomeSheet.Cells(6, 5).Value = GetPreviousYearValue(StringTable.GetString(1655781721)) + GetPreviousYearValue(StringTable.GetString(1655781730))
                    incomeSheet.Cells(7, 5).Value = GetPreviousYearValue(StringTable.GetString(1655776903))
                    incomeSheet.Cells(8, 5).Value = GetPreviousYearValue(StringTable.GetString(1655776942))
                    incomeSheet.Cells(9, 5).Value = GetPreviousYearValue(StringTable.GetString(1655776987))
                    incomeSheet.Cells(10, 5).Value = GetPreviousYearValue(StringTable.GetString(1655776992))
                    incomeSheet.Cells(11, 5).Value = GetPreviousYearValue(StringTable.GetString(1655776803))
                    incomeSheet.Cells(14, 5).Value = GetPreviousYearValue(StringTable.GetString(1655775666))
                    incomeSheet.Cells(15, 5).Value = GetPreviousYearValue(StringTable.GetString(1655776840))
                    incomeSheet.Cells(18, 5).Value = GetPreviousYearValue(StringTable.GetString(1655775707))
                    incomeSheet.Cells(19, 5).Value = GetPreviousYearValue(StringTable.GetString(1655775742))
                    incomeSheet.Cells(20, 5).Value = -GetPreviousYearValue(StringTable.GetString(1655775519))
                    incomeSheet.Cells(21, 5).Value = -GetPreviousYearValue(StringTable.GetString(1655775520))
                    incomeSheet.Cells(22, 5).Value = GetPreviousYearValue(StringTable.GetString(1655775557))
                    incomeSheet.Cells(24, 5).Value = GetPreviousYearValue(StringTable.GetString(1655776849))
                    incomeSheet.Cells(25, 5).Value = GetPreviousYearValue(StringTable.GetString(1655777166))
                    incomeSheet.Cells(27, 5).Value = GetPreviousYearValue(StringTable.GetString(1655777169))

                    cashFlowSheet.Cells(3, 2).Value = accountName
                    cashFlowSheet.Cells(3, 2).Style.Font.Size = 11
                    cashFlowSheet.Cells(3, 4).Value = monthText
                    cashFlowSheet.Cells(3, 4).Style.Font.Size = 11
                    ' Column 4 of the cash flow sheet uses GetYearToDateAmount for rows 6 to 8, 17
                    ' to 21 and 30 to 32, and GetPriorYearToDateAmount for rows 10 to 13, 23 to 26
                    ' and 34 to 36.
                    cashFlowSheet.Cells(6, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777212))
                    cashFlowSheet.Cells(7, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777220))
                    cashFlowSheet.Cells(8, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777200))
                    cashFlowSheet.Cells(10, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777248))
                    cashFlowSheet.Cells(11, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777268))
                    cashFlowSheet.Cells(12, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777032))
                    cashFlowSheet.Cells(13, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777052))
                    cashFlowSheet.Cells(17, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777060))
                    cashFlowSheet.Cells(18, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777080))
                    cashFlowSheet.Cells(19, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777100))
                    cashFlowSheet.Cells(20, 4).Value = GetYearToDateAmount(StringTable.GetString(1655775598))
                    cashFlowSheet.Cells(21, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777240))
                    cashFlowSheet.Cells(23, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777108))
                    cashFlowSheet.Cells(24, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777088))
                    cashFlowSheet.Cells(25, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655775586))
                    cashFlowSheet.Cells(26, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777040))
                    cashFlowSheet.Cells(30, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777148))
                    cashFlowSheet.Cells(31, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777128))
                    cashFlowSheet.Cells(32, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777260))
                    cashFlowSheet.Cells(34, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777136))
                    cashFlowSheet.Cells(35, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655776408))
                    cashFlowSheet.Cells(36, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655776388))
                    ' Row 39 is a year-to-date figure minus a prior-year-to-date figure under a
                    ' different key; with 1,000 and 400 it writes 600.
                    cashFlowSheet.Cells(39, 4).Value = GetYearToDateAmount(StringTable.GetString(1655805124)) - GetPriorYearToDateAmount(StringTable.GetString(1655805144))
                    ' Column 5 keeps column 4's rows and keys but swaps the helpers.
                    ' ComputePriorYearAmount replaces GetYearToDateAmount, and
                    ' ComputePriorYearBalance replaces GetPriorYearToDateAmount; row 39 follows
                    ' the same swap.
                    cashFlowSheet.Cells(6, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655777212))
                    cashFlowSheet.Cells(7, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655777220))
                    cashFlowSheet.Cells(8, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655777200))
                    cashFlowSheet.Cells(10, 5).Value = ComputePriorYearBalance(StringTable.GetString(1655777248))
                    cashFlowSheet.Cells(11, 5).Value = ComputePriorYearBalance(StringTable.GetString(1655777268))
                    cashFlowSheet.Cells(12, 5).Value = ComputePriorYearBalance(StringTable.GetString(1655777032))
                    cashFlowSheet.Cells(13, 5).Value = ComputePriorYearBalance(StringTable.GetString(1655777052))
                    cashFlowSheet.Cells(17, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655777060))
                    cashFlowSheet.Cells(18, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655777080))
                    cashFlowSheet.Cells(19, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655777100))
                    cashFlowSheet.Cells(20, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655775598))
                    cashFlowSheet.Cells(21, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655777240))
                    cashFlowSheet.Cells(23, 5).Value = ComputePriorYearBalance(StringTable.GetString(1655777108))
                    cashFlowSheet.Cells(24, 5).Value = ComputePriorYearBalance(StringTable.GetString(1655777088))
                    cashFlowSheet.Cells(25, 5).Value = ComputePriorYearBalance(StringTable.GetString(1655775586))
                    cashFlowSheet.Cells(26, 5).Value = ComputePriorYearBalance(StringTable.GetString(1655777040))
                    cashFlowSheet.Cells(30, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655777148))
                    cashFlowSheet.Cells(31, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655777128))
                    cashFlowSheet.Cells(32, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655777260))
                    cashFlowSheet.Cells(34, 5).Value = ComputePriorYearBalance(StringTable.GetString(1655777136))
                    cashFlowSheet.Cells(35, 5).Value = ComputePriorYearBalance(StringTable.GetString(1655776408))
                    cashFlowSheet.Cells(36, 5).Value = ComputePriorYearBalance(StringTable.GetString(1655776388))
                    cashFlowSheet.Cells(39, 5).Value = ComputePriorYearAmount(StringTable.GetString(1655805124)) - ComputePriorYearBalance(StringTable.GetString(1655805144))
                    ' Row 42 is written only in column 5, from CalculateYearlyDelta over the first
                    ' two keys also summed in balance sheet row 6. Column 4 of this row keeps the
                    ' template's content.
                    cashFlowSheet.Cells(42, 5).Value = CalculateYearlyDelta(StringTable.GetString(1655805727)) + CalculateYearlyDelta(StringTable.GetString(1655805732))

                    ' The equity sheet receives only its header and row 7, in columns 14 to 23
                    ' except 16 and 17.
                    equitySheet.Cells(3, 2).Value = accountName
                    equitySheet.Cells(3, 2).Style.Font.Size = 11
                    equitySheet.Cells(3, 9).Value = monthText
                    equitySheet.Cells(3, 9).Style.Font.Size = 11
                    ' Each key on this row is one already used in balance sheet column 9, rows 34
                    ' to 43, now evaluated through GetTwoYearsBackGrowth. Columns 20 and 21 take
                    ' the keys of balance rows 41 and 40, in that order, and column 23 sums the
                    ' two keys of row 43.
                    equitySheet.Cells(7, 14).Value = GetTwoYearsBackGrowth(StringTable.GetString(1655781844))
                    equitySheet.Cells(7, 15).Value = GetTwoYearsBackGrowth(StringTable.GetString(1655775312))
                    equitySheet.Cells(7, 18).Value = GetTwoYearsBackGrowth(StringTable.GetString(1655781885))
                    ' Column 19 is written negated, so a helper result of 30 appears as -30.
                    equitySheet.Cells(7, 19).Value = -GetTwoYearsBackGrowth(StringTable.GetString(1655775349))
                    equitySheet.Cells(7, 20).Value = GetTwoYearsBackGrowth(StringTable.GetString(1655775653))
                    equitySheet.Cells(7, 21).Value = GetTwoYearsBackGrowth(StringTable.GetString(1655775616))
                    equitySheet.Cells(7, 22).Value = GetTwoYearsBackGrowth(StringTable.GetString(1655781642))
                    equitySheet.Cells(7, 23).Value = GetTwoYearsBackGrowth(StringTable.GetString(1655825694)) + GetTwoYearsBackGrowth(StringTable.GetString(1655805865))
                    ' Writes every sheet change to the copied file; if this throws, the file on
                    ' disk still holds the unfilled template copy.
                    package.Save()
                End Using
                ' The prompt shows the output path. Choosing Yes hands the saved file to
                ' Process.Start; choosing No ends the export with the file already saved.
                If MessageBox.Show(StringTable.GetString(1655776428) & outputPath & StringTable.GetString(1655776453), StringTable.GetString(1655780525), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    Process.Start(outputPath)
                End If
            End If
        End If
    End Sub

End Module
