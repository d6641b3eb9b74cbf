' Fills a copy of an Excel workbook template with one account's figures for the month chosen on
' the main form, then offers to open the result. ExportMonthlyReport2 reads the account and date
' from MainForm and derives the last day of that month. It checks that the target folder and the
' template exist, copies the template to the output path and opens the copy with EPPlus. Five
' worksheets are then filled cell by cell from calculation functions keyed by string-table
' entries, the package is saved, and only then is the user asked whether to open the file. The
' template's sheet names and cell positions form an implicit contract with the fixed row and
' column numbers used here.
Imports System.IO

Partial Module AccountFilters

    ''' <summary>
    ''' Runs start to finish on the UI thread with no error handling of its own, so any exception
    ''' from a calculation call or from EPPlus propagates to the caller. The two early exits, for a
    ''' missing folder or a missing template, both happen before anything is written to disk.
    ''' </summary>
    Friend Sub ExportMonthlyReport2()
        ' An item must be selected in the editions list. Its text is used twice: as a component of
        ' the output folder path, and as the account label written into the header of every sheet.
        Dim accountName = My.Forms.MainForm.editions.SelectedItem.ToString
        ' The folder path is built by plain concatenation, not Path.Combine, so any directory
        ' separators must come from the two string-table entries around the account name.
        Dim folderPath = StringTable.GetString(1655813161) & accountName & StringTable.GetString(1655813119)
        ' Only the year and month of the picked value matter. The day and the time of day are
        ' discarded when the month end is rebuilt below.
        Dim selectedDate = My.Forms.MainForm.PeriodPicker.Value
        Dim year As Integer = selectedDate.Year
        Dim month As Integer = selectedDate.Month
        ' Always lands on the last calendar day of the picked month, at midnight. For example, any
        ' day in February gives day 29 in a leap year and day 28 otherwise, and any day in a
        ' 30-day month gives day 30, because DaysInMonth supplies the day number.
        Dim monthEnd = New DateTime(year, month, System.DateTime.DaysInMonth(year, month))
        ' The formatted month end serves as both the output file's base name and the period text
        ' in each sheet header. If the format string is changed, both the file names and the
        ' headers change together.
        Dim monthEndText = monthEnd.ToString(StringTable.GetString(1655815492))
        ' The file's base name is the month-end text plus a fixed suffix, so repeated exports for
        ' the same month in the same folder resolve to the same file name.
        Dim fileBaseName = monthEndText & StringTable.GetString(1655783015)
        ' The folder is only checked, never created. A missing folder stops the export with a
        ' message that includes the path that was tried, so the user can see which account folder
        ' is expected.
        If Not Directory.Exists(folderPath) Then
            MsgBox(StringTable.GetString(1655801885) & folderPath)
            Exit Sub
        End If
        ' The extension is appended to the base name before Path.Combine, so the table entry must
        ' carry its own leading dot if one is wanted.
        Dim outputPath = System.IO.Path.Combine(folderPath, fileBaseName & StringTable.GetString(1655812880))
        ' The template is located next to the running executable by concatenation with
        ' StartupPath, which has no trailing separator, so the table entry supplies the separator
        ' and the relative name.
        Dim templatePath = System.Windows.Forms.Application.StartupPath & StringTable.GetString(1655783310)
        ' The template check comes after the folder check. When either is missing, no copy has
        ' been made yet and no partial output file is left behind.
        If Not File.Exists(templatePath) Then
            MessageBox.Show(StringTable.GetString(1655801939))
            Exit Sub
        End If
        ' The template is copied rather than opened directly, so it stays untouched. Passing True
        ' overwrites any earlier export for the same account and month without asking.
        File.Copy(templatePath, outputPath, True)
        Dim outputFile = New FileInfo(outputPath)
        ' EPPlus opens the copied workbook. The Using block disposes the package at the end, and
        ' Save inside it writes the filled cells back to the same output file.
        Dim package = New OfficeOpenXml.ExcelPackage(outputFile)
        Using package
            ' Sheets are looked up by name, so the template must contain all five names exactly as
            ' the string table gives them. Cells are then addressed by fixed row and column
            ' numbers that must match the template layout.
            Dim balanceSheet = package.Workbook.Worksheets.Item(StringTable.GetString(1655783355))
            Dim incomeSheet = package.Workbook.Worksheets.Item(StringTable.GetString(1655783370))
            Dim cashFlowSheet = package.Workbook.Worksheets.Item(StringTable.GetString(1655783385))
            Dim quarterIncomeSheet = package.Workbook.Worksheets.Item(StringTable.GetString(1655783400))
            Dim quarterCashFlowSheet = package.Workbook.Worksheets.Item(StringTable.GetString(1655783419))
            ' Every sheet gets the same header pair: the account name in row 2 column 2 and the
            ' month-end text further along row 2. Each header is set to 11-point font after the
            ' value is written.
            balanceSheet.Cells(2, 2).Value = accountName
            balanceSheet.Cells(2, 2).Style.Font.Size = 11
            balanceSheet.Cells(2, 8).Value = monthEndText
            balanceSheet.Cells(2, 8).Style.Font.Size = 11
            ' Columns 5 and 12 of this sheet take current-period figures, from
            ' CalculateMonthlyDelta on the left block and CalculateMonthlyReverseDelta on the
            ' right. Columns 6 and 13 repeat the same keys through the prior-year variants.
            ' Several keys are summed into one cell. Rows that are not written here keep whatever
            ' the template already holds.
            balanceSheet.Cells(5, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655805727)) + CalculateMonthlyDelta(StringTable.GetString(1655805732)) + CalculateMonthlyDelta(StringTable.GetString(1655783174))
            balanceSheet.Cells(6, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655783211)) + CalculateMonthlyDelta(StringTable.GetString(1655783216))
            balanceSheet.Cells(7, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655783255))
            ' Splits one pair of keys by sign between the two sides. The left cell takes the delta
            ' only when it is not negative, and subtracts the reverse delta only when it is not
            ' positive. For example, a delta of 500 and a reverse delta of -200 give 500 - (-200)
            ' = 700, while a delta of -300 and a reverse of 100 give 0 - 0 = 0.
            balanceSheet.Cells(8, 5).Value = (If(CalculateMonthlyDelta(StringTable.GetString(1655815167)) < 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655815167))) - If(CalculateMonthlyReverseDelta(StringTable.GetString(1655783292)) > 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655783292))))
            ' The same sign split as the row above, applied to a second key pair. The mirror image
            ' of this split appears in row 7 of column 12.
            balanceSheet.Cells(9, 5).Value = (If(CalculateMonthlyDelta(StringTable.GetString(1655782533)) < 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655782533))) - If(CalculateMonthlyReverseDelta(StringTable.GetString(1655815446)) > 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655815446))))
            balanceSheet.Cells(10, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655782546))
            balanceSheet.Cells(11, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655782587))
            ' A third sign-split pair. Its mirror is row 13 of column 12, so the positive and
            ' negative parts of these two keys never both land on the same side.
            balanceSheet.Cells(12, 5).Value = (If(CalculateMonthlyDelta(StringTable.GetString(1655782592)) < 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655782592))) - If(CalculateMonthlyReverseDelta(StringTable.GetString(1655782635)) > 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655782635))))
            ' Thirteen separate keys summed into one cell. The prior-year cell in row 13 of column
            ' 6 lists the same keys in the same order, and the two must be kept in step when one
            ' is edited.
            balanceSheet.Cells(13, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655782642)) + CalculateMonthlyDelta(StringTable.GetString(1655782427)) + CalculateMonthlyDelta(StringTable.GetString(1655782432)) + CalculateMonthlyDelta(StringTable.GetString(1655782479)) + CalculateMonthlyDelta(StringTable.GetString(1655782480)) + CalculateMonthlyDelta(StringTable.GetString(1655782521)) + CalculateMonthlyDelta(StringTable.GetString(1655782790)) + CalculateMonthlyDelta(StringTable.GetString(1655782827)) + CalculateMonthlyDelta(StringTable.GetString(1655782860)) + CalculateMonthlyDelta(StringTable.GetString(1655782895)) + CalculateMonthlyDelta(StringTable.GetString(1655782898)) + CalculateMonthlyDelta(StringTable.GetString(1655782683)) + CalculateMonthlyDelta(StringTable.GetString(1655782716))
            balanceSheet.Cells(18, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655782725))
            balanceSheet.Cells(21, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655782766)) + CalculateMonthlyDelta(StringTable.GetString(1655782029)) + CalculateMonthlyDelta(StringTable.GetString(1655782056)) + CalculateMonthlyDelta(StringTable.GetString(1655782065)) + CalculateMonthlyDelta(StringTable.GetString(1655782102)) + CalculateMonthlyDelta(StringTable.GetString(1655782139))
            balanceSheet.Cells(22, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655781916)) + CalculateMonthlyDelta(StringTable.GetString(1655781921))
            balanceSheet.Cells(23, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655781954)) + CalculateMonthlyDelta(StringTable.GetString(1655781995))
            ' Unlike its neighbours on the left block, this row uses the reverse delta. That
            ' line-up is repeated in row 24 of column 6.
            balanceSheet.Cells(24, 5).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655782284))
            balanceSheet.Cells(26, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655782293))
            balanceSheet.Cells(27, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655782306))
            balanceSheet.Cells(28, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655782347))
            balanceSheet.Cells(29, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655782380)) + CalculateMonthlyDelta(StringTable.GetString(1655782387)) + CalculateMonthlyDelta(StringTable.GetString(1655782190))
            balanceSheet.Cells(30, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655782221)) + CalculateMonthlyDelta(StringTable.GetString(1655782234))
            balanceSheet.Cells(31, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655782243))
            balanceSheet.Cells(32, 5).Value = CalculateMonthlyDelta(StringTable.GetString(1655781512))
            ' The right block starts here in column 12, mostly single reverse-delta calls. Rows 7,
            ' 8 and 13 carry the mirrored halves of the sign splits from the left block.
            balanceSheet.Cells(5, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781549))
            balanceSheet.Cells(6, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781562))
            ' Mirror of left row 9: the positive part of the reverse delta, minus the negative
            ' part of the plain delta, for the same two keys. A further reverse-delta term is
            ' added on top. With a reverse delta of -50, a delta of -80 and an extra term of 10,
            ' the result is 0 - (-80) + 10 = 90.
            balanceSheet.Cells(7, 12).Value = (If(CalculateMonthlyReverseDelta(StringTable.GetString(1655815446)) < 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655815446))) - If(CalculateMonthlyDelta(StringTable.GetString(1655782533)) > 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655782533))) + CalculateMonthlyReverseDelta(StringTable.GetString(1655781571)))
            ' Mirror of left row 8 for the same two keys. Whatever sign-part the left cell drops,
            ' this cell picks up, so each part appears on exactly one side.
            balanceSheet.Cells(8, 12).Value = (If(CalculateMonthlyReverseDelta(StringTable.GetString(1655783292)) < 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655783292))) - If(CalculateMonthlyDelta(StringTable.GetString(1655815167)) > 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655815167))))
            balanceSheet.Cells(9, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781608))
            balanceSheet.Cells(10, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781389))
            balanceSheet.Cells(11, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781402))
            balanceSheet.Cells(12, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781411)) + CalculateMonthlyReverseDelta(StringTable.GetString(1655781448))
            ' Mirror of left row 12, completing the third sign-split pair between the two blocks.
            balanceSheet.Cells(13, 12).Value = (If(CalculateMonthlyReverseDelta(StringTable.GetString(1655782635)) < 0, 0, CalculateMonthlyReverseDelta(StringTable.GetString(1655782635))) - If(CalculateMonthlyDelta(StringTable.GetString(1655782592)) > 0, 0, CalculateMonthlyDelta(StringTable.GetString(1655782592))))
            balanceSheet.Cells(17, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781457))
            balanceSheet.Cells(18, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781502)) + CalculateMonthlyReverseDelta(StringTable.GetString(1655781761))
            balanceSheet.Cells(19, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781796))
            balanceSheet.Cells(20, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781837))
            balanceSheet.Cells(30, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781844))
            balanceSheet.Cells(31, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781885))
            balanceSheet.Cells(32, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655781642))
            ' The right block ends with two reverse-delta keys summed in row 33. This row has no
            ' counterpart on the left block.
            balanceSheet.Cells(33, 12).Value = CalculateMonthlyReverseDelta(StringTable.GetString(1655825694)) + CalculateMonthlyReverseDelta(StringTable.GetString(1655805865))
            ' Prior-year column: each cell from here through row 32 repeats the formula of the
            ' same row in column 5, key for key, with CalculatePriorYearDelta and
            ' CalculatePriorYearReverseDelta in place of the monthly functions. The sign splits
            ' keep the same clamping rules.
            balanceSheet.Cells(5, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655805727)) + CalculatePriorYearDelta(StringTable.GetString(1655805732)) + CalculatePriorYearDelta(StringTable.GetString(1655783174))
            balanceSheet.Cells(6, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655783211)) + CalculatePriorYearDelta(StringTable.GetString(1655783216))
            balanceSheet.Cells(7, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655783255))
            balanceSheet.Cells(8, 6).Value = (If(CalculatePriorYearDelta(StringTable.GetString(1655815167)) < 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655815167))) - If(CalculatePriorYearReverseDelta(StringTable.GetString(1655783292)) > 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655783292))))
            balanceSheet.Cells(9, 6).Value = (If(CalculatePriorYearDelta(StringTable.GetString(1655782533)) < 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655782533))) - If(CalculatePriorYearReverseDelta(StringTable.GetString(1655815446)) > 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655815446))))
            balanceSheet.Cells(10, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655782546))
            balanceSheet.Cells(11, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655782587))
            balanceSheet.Cells(12, 6).Value = (If(CalculatePriorYearDelta(StringTable.GetString(1655782592)) < 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655782592))) - If(CalculatePriorYearReverseDelta(StringTable.GetString(1655782635)) > 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655782635))))
            balanceSheet.Cells(13, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655782642)) + CalculatePriorYearDelta(StringTable.GetString(1655782427)) + CalculatePriorYearDelta(StringTable.GetString(1655782432)) + CalculatePriorYearDelta(StringTable.GetString(1655782479)) + CalculatePriorYearDelta(StringTable.GetString(1655782480)) + CalculatePriorYearDelta(StringTable.GetString(1655782521)) + CalculatePriorYearDelta(StringTable.GetString(1655782790)) + CalculatePriorYearDelta(StringTable.GetString(1655782827)) + CalculatePriorYearDelta(StringTable.GetString(1655782860)) + CalculatePriorYearDelta(StringTable.GetString(1655782895)) + CalculatePriorYearDelta(StringTable.GetString(1655782898)) + CalculatePriorYearDelta(StringTable.GetString(1655782683)) + CalculatePriorYearDelta(StringTable.GetString(1655782716))
            balanceSheet.Cells(18, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655782725))
            balanceSheet.Cells(21, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655782766)) + CalculatePriorYearDelta(StringTable.GetString(1655782029)) + CalculatePriorYearDelta(StringTable.GetString(1655782056)) + CalculatePriorYearDelta(StringTable.GetString(1655782065)) + CalculatePriorYearDelta(StringTable.GetString(1655782102)) + CalculatePriorYearDelta(StringTable.GetString(1655782139))
            balanceSheet.Cells(22, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655781916)) + CalculatePriorYearDelta(StringTable.GetString(1655781921))
            balanceSheet.Cells(23, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655781954)) + CalculatePriorYearDelta(StringTable.GetString(1655781995))
            balanceSheet.Cells(24, 6).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655782284))
            balanceSheet.Cells(26, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655782293))
            balanceSheet.Cells(27, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655782306))
            balanceSheet.Cells(28, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655782347))
            balanceSheet.Cells(29, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655782380)) + CalculatePriorYearDelta(StringTable.GetString(1655782387)) + CalculatePriorYearDelta(StringTable.GetString(1655782190))
            balanceSheet.Cells(30, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655782221)) + CalculatePriorYearDelta(StringTable.GetString(1655782234))
            balanceSheet.Cells(31, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655782243))
            balanceSheet.Cells(32, 6).Value = CalculatePriorYearDelta(StringTable.GetString(1655781512))
            ' Prior-year counterpart of column 12, written into column 13 with the same rows, keys
            ' and mirrored sign splits.
            balanceSheet.Cells(5, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781549))
            balanceSheet.Cells(6, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781562))
            balanceSheet.Cells(7, 13).Value = (If(CalculatePriorYearReverseDelta(StringTable.GetString(1655815446)) < 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655815446))) - If(CalculatePriorYearDelta(StringTable.GetString(1655782533)) > 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655782533))) + CalculatePriorYearReverseDelta(StringTable.GetString(1655781571)))
            balanceSheet.Cells(8, 13).Value = (If(CalculatePriorYearReverseDelta(StringTable.GetString(1655783292)) < 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655783292))) - If(CalculatePriorYearDelta(StringTable.GetString(1655815167)) > 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655815167))))
            balanceSheet.Cells(9, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781608))
            balanceSheet.Cells(10, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781389))
            balanceSheet.Cells(11, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781402))
            balanceSheet.Cells(12, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781411)) + CalculatePriorYearReverseDelta(StringTable.GetString(1655781448))
            balanceSheet.Cells(13, 13).Value = (If(CalculatePriorYearReverseDelta(StringTable.GetString(1655782635)) < 0, 0, CalculatePriorYearReverseDelta(StringTable.GetString(1655782635))) - If(CalculatePriorYearDelta(StringTable.GetString(1655782592)) > 0, 0, CalculatePriorYearDelta(StringTable.GetString(1655782592))))
            balanceSheet.Cells(17, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781457))
            balanceSheet.Cells(18, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781502)) + CalculatePriorYearReverseDelta(StringTable.GetString(1655781761))
            balanceSheet.Cells(19, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781796))
            balanceSheet.Cells(20, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781837))
            balanceSheet.Cells(30, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781844))
            balanceSheet.Cells(31, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781885))
            balanceSheet.Cells(32, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655781642))
            balanceSheet.Cells(33, 13).Value = CalculatePriorYearReverseDelta(StringTable.GetString(1655825694)) + CalculatePriorYearReverseDelta(StringTable.GetString(1655805865))
            ' On this sheet the header period sits in column 6. Column 7 mixes GetMonthAmount,
            ' GetMonthEndValue and GetMonthSecondaryValue depending on the row, and column 8 gives
            ' the second figure for the same keys.
            incomeSheet.Cells(2, 2).Value = accountName
            incomeSheet.Cells(2, 2).Style.Font.Size = 11
            incomeSheet.Cells(2, 6).Value = monthEndText
            incomeSheet.Cells(2, 6).Style.Font.Size = 11
            ' Row 4 is the only row that sums GetMonthSecondaryValue over two keys. Column 8 of
            ' the same row uses GetCurrentMonthValue for those keys instead.
            incomeSheet.Cells(4, 7).Value = GetMonthSecondaryValue(StringTable.GetString(1655781651)) + GetMonthSecondaryValue(StringTable.GetString(1655781684))
            incomeSheet.Cells(5, 7).Value = GetMonthAmount(StringTable.GetString(1655781721)) + GetMonthAmount(StringTable.GetString(1655781730))
            incomeSheet.Cells(6, 7).Value = GetMonthAmount(StringTable.GetString(1655776903))
            incomeSheet.Cells(14, 7).Value = GetMonthAmount(StringTable.GetString(1655776942))
            incomeSheet.Cells(16, 7).Value = GetMonthEndValue(StringTable.GetString(1655776951)) + GetMonthEndValue(StringTable.GetString(1655776965))
            incomeSheet.Cells(17, 7).Value = GetMonthAmount(StringTable.GetString(1655776987)) + GetMonthAmount(StringTable.GetString(1655776992))
            incomeSheet.Cells(18, 7).Value = GetMonthEndValue(StringTable.GetString(1655776777))
            incomeSheet.Cells(19, 7).Value = GetMonthEndValue(StringTable.GetString(1655776799))
            ' Row 20 adds the GetMonthAmount figure for a key that is also summed into row 17. A
            ' change to that key's handling therefore shows up in two rows.
            incomeSheet.Cells(20, 7).Value = GetMonthEndValue(StringTable.GetString(1655776813)) + GetMonthAmount(StringTable.GetString(1655776992))
            incomeSheet.Cells(21, 7).Value = GetMonthAmount(StringTable.GetString(1655776803))
            incomeSheet.Cells(23, 7).Value = GetMonthSecondaryValue(StringTable.GetString(1655776840))
            incomeSheet.Cells(25, 7).Value = GetMonthSecondaryValue(StringTable.GetString(1655776849))
            incomeSheet.Cells(26, 7).Value = GetMonthEndValue(StringTable.GetString(1655776888))
            incomeSheet.Cells(27, 7).Value = GetMonthAmount(StringTable.GetString(1655777166))
            incomeSheet.Cells(34, 7).Value = GetMonthAmount(StringTable.GetString(1655777169))
            ' Column 8 pairing rule: rows whose column 7 used GetMonthEndValue use
            ' GetMonthEndTotal here. Every other row, including those built from
            ' GetMonthSecondaryValue, uses GetCurrentMonthValue.
            incomeSheet.Cells(4, 8).Value = GetCurrentMonthValue(StringTable.GetString(1655781651)) + GetCurrentMonthValue(StringTable.GetString(1655781684))
            incomeSheet.Cells(5, 8).Value = GetCurrentMonthValue(StringTable.GetString(1655781721)) + GetCurrentMonthValue(StringTable.GetString(1655781730))
            incomeSheet.Cells(6, 8).Value = GetCurrentMonthValue(StringTable.GetString(1655776903))
            incomeSheet.Cells(14, 8).Value = GetCurrentMonthValue(StringTable.GetString(1655776942))
            incomeSheet.Cells(16, 8).Value = GetMonthEndTotal(StringTable.GetString(1655776951)) + GetMonthEndTotal(StringTable.GetString(1655776965))
            incomeSheet.Cells(17, 8).Value = GetCurrentMonthValue(StringTable.GetString(1655776987)) + GetCurrentMonthValue(StringTable.GetString(1655776992))
            incomeSheet.Cells(18, 8).Value = GetMonthEndTotal(StringTable.GetString(1655776777))
            incomeSheet.Cells(19, 8).Value = GetMonthEndTotal(StringTable.GetString(1655776799))
            ' Mirrors row 20 of column 7: GetMonthEndTotal for the first key plus
            ' GetCurrentMonthValue for the key shared with row 17.
            incomeSheet.Cells(20, 8).Value = GetMonthEndTotal(StringTable.GetString(1655776813)) + GetCurrentMonthValue(StringTable.GetString(1655776992))
            incomeSheet.Cells(21, 8).Value = GetCurrentMonthValue(StringTable.GetString(1655776803))
            incomeSheet.Cells(23, 8).Value = GetCurrentMonthValue(StringTable.GetString(1655776840))
            incomeSheet.Cells(25, 8).Value = GetCurrentMonthValue(StringTable.GetString(1655776849))
            incomeSheet.Cells(26, 8).Value = GetMonthEndTotal(StringTable.GetString(1655776888))
            incomeSheet.Cells(27, 8).Value = GetCurrentMonthValue(StringTable.GetString(1655777166))
            incomeSheet.Cells(34, 8).Value = GetCurrentMonthValue(StringTable.GetString(1655777169))
            ' The quarterly income sheet uses the same header positions, and its column 7 is
            ' identical to column 7 of the monthly income sheet. Only column 8 differs.
            quarterIncomeSheet.Cells(2, 2).Value = accountName
            quarterIncomeSheet.Cells(2, 2).Style.Font.Size = 11
            quarterIncomeSheet.Cells(2, 6).Value = monthEndText
            quarterIncomeSheet.Cells(2, 6).Style.Font.Size = 11
            quarterIncomeSheet.Cells(4, 7).Value = GetMonthSecondaryValue(StringTable.GetString(1655781651)) + GetMonthSecondaryValue(StringTable.GetString(1655781684))
            quarterIncomeSheet.Cells(5, 7).Value = GetMonthAmount(StringTable.GetString(1655781721)) + GetMonthAmount(StringTable.GetString(1655781730))
            quarterIncomeSheet.Cells(6, 7).Value = GetMonthAmount(StringTable.GetString(1655776903))
            quarterIncomeSheet.Cells(14, 7).Value = GetMonthAmount(StringTable.GetString(1655776942))
            quarterIncomeSheet.Cells(16, 7).Value = GetMonthEndValue(StringTable.GetString(1655776951)) + GetMonthEndValue(StringTable.GetString(1655776965))
            quarterIncomeSheet.Cells(17, 7).Value = GetMonthAmount(StringTable.GetString(1655776987)) + GetMonthAmount(StringTable.GetString(1655776992))
            quarterIncomeSheet.Cells(18, 7).Value = GetMonthEndValue(StringTable.GetString(1655776777))
            quarterIncomeSheet.Cells(19, 7).Value = GetMonthEndValue(StringTable.GetString(1655776799))
            quarterIncomeSheet.Cells(20, 7).Value = GetMonthEndValue(StringTable.GetString(1655776813)) + GetMonthAmount(StringTable.GetString(1655776992))
            quarterIncomeSheet.Cells(21, 7).Value = GetMonthAmount(StringTable.GetString(1655776803))
            quarterIncomeSheet.Cells(23, 7).Value = GetMonthSecondaryValue(StringTable.GetString(1655776840))
            quarterIncomeSheet.Cells(25, 7).Value = GetMonthSecondaryValue(StringTable.GetString(1655776849))
            quarterIncomeSheet.Cells(26, 7).Value = GetMonthEndValue(StringTable.GetString(1655776888))
            quarterIncomeSheet.Cells(27, 7).Value = GetMonthAmount(StringTable.GetString(1655777166))
            quarterIncomeSheet.Cells(34, 7).Value = GetMonthAmount(StringTable.GetString(1655777169))
            ' Quarterly column 8 follows the monthly pairing. Rows that took GetMonthEndTotal
            ' there take GetQuarterSqlTotal here, and every other row takes GetQuarterTotal.
            quarterIncomeSheet.Cells(4, 8).Value = GetQuarterTotal(StringTable.GetString(1655781651)) + GetQuarterTotal(StringTable.GetString(1655781684))
            quarterIncomeSheet.Cells(5, 8).Value = GetQuarterTotal(StringTable.GetString(1655781721)) + GetQuarterTotal(StringTable.GetString(1655781730))
            quarterIncomeSheet.Cells(6, 8).Value = GetQuarterTotal(StringTable.GetString(1655776903))
            quarterIncomeSheet.Cells(14, 8).Value = GetQuarterTotal(StringTable.GetString(1655776942))
            quarterIncomeSheet.Cells(16, 8).Value = GetQuarterSqlTotal(StringTable.GetString(1655776951)) + GetQuarterSqlTotal(StringTable.GetString(1655776965))
            quarterIncomeSheet.Cells(17, 8).Value = GetQuarterTotal(StringTable.GetString(1655776987)) + GetQuarterTotal(StringTable.GetString(1655776992))
            quarterIncomeSheet.Cells(18, 8).Value = GetQuarterSqlTotal(StringTable.GetString(1655776777))
            quarterIncomeSheet.Cells(19, 8).Value = GetQuarterSqlTotal(StringTable.GetString(1655776799))
            ' Same shared-key combination as row 20 on the monthly sheet, now built from quarterly
            ' totals.
            quarterIncomeSheet.Cells(20, 8).Value = GetQuarterSqlTotal(StringTable.GetString(1655776813)) + GetQuarterTotal(StringTable.GetString(1655776992))
            quarterIncomeSheet.Cells(21, 8).Value = GetQuarterTotal(StringTable.GetString(1655776803))
            quarterIncomeSheet.Cells(23, 8).Value = GetQuarterTotal(StringTable.GetString(1655776840))
            quarterIncomeSheet.Cells(25, 8).Value = GetQuarterTotal(StringTable.GetString(1655776849))
            quarterIncomeSheet.Cells(26, 8).Value = GetQuarterSqlTotal(StringTable.GetString(1655776888))
            quarterIncomeSheet.Cells(27, 8).Value = GetQuarterTotal(StringTable.GetString(1655777166))
            quarterIncomeSheet.Cells(34, 8).Value = GetQuarterTotal(StringTable.GetString(1655777169))
            ' On the cash-flow sheets the header period sits in column 4. Column 4 alternates by
            ' row between GetYearToDateAmount and GetPriorYearToDateAmount, and column 5 follows
            ' that choice for every row.
            cashFlowSheet.Cells(2, 2).Value = accountName
            cashFlowSheet.Cells(2, 2).Style.Font.Size = 11
            cashFlowSheet.Cells(2, 4).Value = monthEndText
            cashFlowSheet.Cells(2, 4).Style.Font.Size = 11
            cashFlowSheet.Cells(5, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777212))
            ' Four keys summed into row 6. Column 5 of this row sums the same four keys through
            ' GetMonthlySumTotal.
            cashFlowSheet.Cells(6, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777200)) + GetYearToDateAmount(StringTable.GetString(1655777220)) + GetYearToDateAmount(StringTable.GetString(1655777240)) + GetYearToDateAmount(StringTable.GetString(1655777260))
            cashFlowSheet.Cells(7, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777248))
            cashFlowSheet.Cells(8, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777268))
            cashFlowSheet.Cells(9, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777032))
            cashFlowSheet.Cells(10, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777052)) + GetPriorYearToDateAmount(StringTable.GetString(1655777040))
            cashFlowSheet.Cells(13, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777060))
            cashFlowSheet.Cells(14, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777080))
            cashFlowSheet.Cells(15, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777100))
            cashFlowSheet.Cells(16, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777088))
            cashFlowSheet.Cells(17, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777108))
            cashFlowSheet.Cells(20, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777128))
            cashFlowSheet.Cells(21, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777148))
            cashFlowSheet.Cells(22, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777136))
            cashFlowSheet.Cells(23, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655776388))
            cashFlowSheet.Cells(24, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655776408))
            ' Column 5 pairing rule: rows that used GetYearToDateAmount in column 4 use
            ' GetMonthlySumTotal here. Rows that used GetPriorYearToDateAmount use
            ' GetMonthlyPairTotal.
            cashFlowSheet.Cells(5, 5).Value = GetMonthlySumTotal(StringTable.GetString(1655777212))
            cashFlowSheet.Cells(6, 5).Value = GetMonthlySumTotal(StringTable.GetString(1655777200)) + GetMonthlySumTotal(StringTable.GetString(1655777220)) + GetMonthlySumTotal(StringTable.GetString(1655777240)) + GetMonthlySumTotal(StringTable.GetString(1655777260))
            cashFlowSheet.Cells(7, 5).Value = GetMonthlyPairTotal(StringTable.GetString(1655777248))
            cashFlowSheet.Cells(8, 5).Value = GetMonthlyPairTotal(StringTable.GetString(1655777268))
            cashFlowSheet.Cells(9, 5).Value = GetMonthlyPairTotal(StringTable.GetString(1655777032))
            cashFlowSheet.Cells(10, 5).Value = GetMonthlyPairTotal(StringTable.GetString(1655777052)) + GetMonthlyPairTotal(StringTable.GetString(1655777040))
            cashFlowSheet.Cells(13, 5).Value = GetMonthlySumTotal(StringTable.GetString(1655777060))
            cashFlowSheet.Cells(14, 5).Value = GetMonthlySumTotal(StringTable.GetString(1655777080))
            cashFlowSheet.Cells(15, 5).Value = GetMonthlySumTotal(StringTable.GetString(1655777100))
            cashFlowSheet.Cells(16, 5).Value = GetMonthlyPairTotal(StringTable.GetString(1655777088))
            cashFlowSheet.Cells(17, 5).Value = GetMonthlyPairTotal(StringTable.GetString(1655777108))
            cashFlowSheet.Cells(20, 5).Value = GetMonthlySumTotal(StringTable.GetString(1655777128))
            cashFlowSheet.Cells(21, 5).Value = GetMonthlySumTotal(StringTable.GetString(1655777148))
            cashFlowSheet.Cells(22, 5).Value = GetMonthlyPairTotal(StringTable.GetString(1655777136))
            cashFlowSheet.Cells(23, 5).Value = GetMonthlyPairTotal(StringTable.GetString(1655776388))
            cashFlowSheet.Cells(24, 5).Value = GetMonthlyPairTotal(StringTable.GetString(1655776408))
            ' The quarterly cash-flow sheet repeats the cash-flow header and column 4 exactly.
            ' Only column 5 changes.
            quarterCashFlowSheet.Cells(2, 2).Value = accountName
            quarterCashFlowSheet.Cells(2, 2).Style.Font.Size = 11
            quarterCashFlowSheet.Cells(2, 4).Value = monthEndText
            quarterCashFlowSheet.Cells(2, 4).Style.Font.Size = 11
            quarterCashFlowSheet.Cells(5, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777212))
            quarterCashFlowSheet.Cells(6, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777200)) + GetYearToDateAmount(StringTable.GetString(1655777220)) + GetYearToDateAmount(StringTable.GetString(1655777240)) + GetYearToDateAmount(StringTable.GetString(1655777260))
            quarterCashFlowSheet.Cells(7, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777248))
            quarterCashFlowSheet.Cells(8, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777268))
            quarterCashFlowSheet.Cells(9, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777032))
            quarterCashFlowSheet.Cells(10, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777052)) + GetPriorYearToDateAmount(StringTable.GetString(1655777040))
            quarterCashFlowSheet.Cells(13, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777060))
            quarterCashFlowSheet.Cells(14, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777080))
            quarterCashFlowSheet.Cells(15, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777100))
            quarterCashFlowSheet.Cells(16, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777088))
            quarterCashFlowSheet.Cells(17, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777108))
            quarterCashFlowSheet.Cells(20, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777128))
            quarterCashFlowSheet.Cells(21, 4).Value = GetYearToDateAmount(StringTable.GetString(1655777148))
            quarterCashFlowSheet.Cells(22, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655777136))
            quarterCashFlowSheet.Cells(23, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655776388))
            quarterCashFlowSheet.Cells(24, 4).Value = GetPriorYearToDateAmount(StringTable.GetString(1655776408))
            ' Quarterly column 5 keeps the same pairing. GetQuarterlySum replaces
            ' GetMonthlySumTotal, and GetQuarterlySumAlt replaces GetMonthlyPairTotal.
            quarterCashFlowSheet.Cells(5, 5).Value = GetQuarterlySum(StringTable.GetString(1655777212))
            quarterCashFlowSheet.Cells(6, 5).Value = GetQuarterlySum(StringTable.GetString(1655777200)) + GetQuarterlySum(StringTable.GetString(1655777220)) + GetQuarterlySum(StringTable.GetString(1655777240)) + GetQuarterlySum(StringTable.GetString(1655777260))
            quarterCashFlowSheet.Cells(7, 5).Value = GetQuarterlySumAlt(StringTable.GetString(1655777248))
            quarterCashFlowSheet.Cells(8, 5).Value = GetQuarterlySumAlt(StringTable.GetString(1655777268))
            quarterCashFlowSheet.Cells(9, 5).Value = GetQuarterlySumAlt(StringTable.GetString(1655777032))
            quarterCashFlowSheet.Cells(10, 5).Value = GetQuarterlySumAlt(StringTable.GetString(1655777052)) + GetQuarterlySumAlt(StringTable.GetString(1655777040))
            quarterCashFlowSheet.Cells(13, 5).Value = GetQuarterlySum(StringTable.GetString(1655777060))
            quarterCashFlowSheet.Cells(14, 5).Value = GetQuarterlySum(StringTable.GetString(1655777080))
            quarterCashFlowSheet.Cells(15, 5).Value = GetQuarterlySum(StringTable.GetString(1655777100))
            quarterCashFlowSheet.Cells(16, 5).Value = GetQuarterlySumAlt(StringTable.GetString(1655777088))
            quarterCashFlowSheet.Cells(17, 5).Value = GetQuarterlySumAlt(StringTable.GetString(1655777108))
            quarterCashFlowSheet.Cells(20, 5).Value = GetQuarterlySum(StringTable.GetString(1655777128))
            quarterCashFlowSheet.Cells(21, 5).Value = GetQuarterlySum(StringTable.GetString(1655777148))
            quarterCashFlowSheet.Cells(22, 5).Value = GetQuarterlySumAlt(StringTable.GetString(1655777136))
            quarterCashFlowSheet.Cells(23, 5).Value = GetQuarterlySumAlt(StringTable.GetString(1655776388))
            quarterCashFlowSheet.Cells(24, 5).Value = GetQuarterlySumAlt(StringTable.GetString(1655776408))
            ' Save is the only write of the filled cells. If any earlier assignment throws, the
            ' Using block disposes the package unsaved, and the output path keeps the unfilled
            ' template copy.
            package.Save()
        End Using
        ' The prompt comes after the Using block, so the package is disposed before the user is
        ' asked. The message wraps the output path between two table strings.
        Dim answer = MessageBox.Show(StringTable.GetString(1655776428) & outputPath & StringTable.GetString(1655776453), StringTable.GetString(1655780525), MessageBoxButtons.YesNo)
        If answer = Windows.Forms.DialogResult.Yes Then
            ' Only a Yes answer hands the workbook path to Process.Start. A No answer leaves the
            ' saved file in place and simply ends the export.
            System.Diagnostics.Process.Start(outputPath)
        End If
    End Sub

End Module
