Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports GroupStatements2

Public Class StatementTests
    ''' <summary>
    ''' Ends in a slash because file paths are built by concatenation.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "gs2-statement-tests") & "/"

    ' Connects to the sample file with the Preferences that its group jobs need; dates are typed.
    Private Shared Sub Prefer()
        ' All of these are module-level settings, so each test sets them afresh instead of relying
        ' on an earlier test.
        Assert.True(Connect())
        GroupBoxNbr = 1 : StoreBoxNbr = 2 : HeadOfficeText = "Head Office" : InvoiceType = 1 : InvoiceStatus = 1
        StatementChoice = "Formatted_Statements" : StatementFormat = 1 : DatefromKeys = -1 : StatementDateOnly = 0
        PrintCompanyHdr = -1 : PrintCardName = -1 : PrintInvNbr = -1 : PrintOrder = 0 : PrintAgeing = -1
    End Sub

    Private Shared Function Dates(fromDate As String, toDate As String) As Action(Of Form)
        Return Sub(f)
                   Dim d As DateRange = CType(f, DateRange)
                   ' With the statement date only, From is disabled, so only To is typed.
                   If d.TxtFrom.Enabled Then d.TxtFrom.Text = fromDate
                   d.TxtTo.Text = toDate
                   d.CmdOkay.PerformClick()
                   ' If OK leaves the dialog open because the input was refused, Cancel closes it
                   ' so the run does not wait forever.
                   If d.Visible Then d.Cancel.PerformClick()
               End Sub
    End Function

    Private Shared Function Months(year As Integer, fromMonth As Integer, toMonth As Integer) As Action(Of Form)
        Return Sub(f)
                   Dim d As DateRangeMth = CType(f, DateRangeMth)
                   ' The indexes select list positions, not years or month numbers.
                   d.CmbFinYear.SelectedIndex = year : d.FromMth.SelectedIndex = fromMonth : d.ToMth.SelectedIndex = toMonth
                   d.CmdOkay.PerformClick()
                   If d.Visible Then d.Cancel.PerformClick()
               End Sub
    End Function

    ' The customer list with only its first store ticked.
    Private Shared ReadOnly OnlyFirst As Action(Of Form) = Sub(f)
                                                             Dim t As FilterTickBoxes = CType(f, FilterTickBoxes)
                                                             t.CmdNone.PerformClick()
                                                             ' Clears every tick first, then ticks index 0 alone.
                                                             t.LstGroup.SetItemChecked(0, True)
                                                             t.Exit_Renamed.PerformClick()
                                                         End Sub

    ' A statement for the first group, Harbour Grocers, in Excel; pick answers the customer list.
    Private Shared Function Statement(fromDate As String, toDate As String, seen As List(Of String), ParamArray pick() As Action(Of Form)) As IXLWorksheet
        ' The old workbook is deleted, so a run that saves nothing cannot pass by reading a
        ' leftover file.
        Directory.CreateDirectory(Folder)
        File.Delete(Folder & "statement.XLSX")
        OutputFilePath = Folder : OutputFileName = "statement" : OutputFileAction = "EXCEL"
        ' The answer order is the opening OK, the dates, the group OK, then the customer-list
        ' answers, a final OK and the Save.
        Dim answers As New List(Of Action(Of Form)) From {Dialogs.Click("OK"), Dates(fromDate, toDate), Dialogs.Click("OK")}
        answers.AddRange(pick)
        answers.AddRange({Dialogs.Click("OK"), Dialogs.Click("Save")})
        Dim d As New Dialogs(answers.ToArray())
        Using d
            Statements("STATEMENT")
        End Using
        ' Copied into the caller's list because the statement result is the worksheet, not the
        ' dialog log.
        seen.AddRange(d.Seen)
        Return New XLWorkbook(Folder & "statement.XLSX").Worksheet(1)
    End Function

    Private Shared Function RowOf(sheet As IXLWorksheet, text As String) As Integer
        ' First throws when no cell matches, which fails the test without a separate check.
        Return sheet.CellsUsed().First(Function(c) c.GetString().Trim() = text).Address.RowNumber
    End Function

    <Fact>
    Public Sub StatementListsTheHeadOfficeAndTheFirstStoreUpToTheDemoLimit()
        Prefer()
        Dim seen As New List(Of String)
        ' The customer list is answered with a plain OK, so every store is listed until the Demo
        ' limit stops the run.
        Dim sheet = Statement("01/07/2026", "30/11/2026", seen, Dialogs.Click("OK"))
        Assert.Equal(CompanyName, sheet.Cell(2, 1).GetString())
        Assert.True(RowOf(sheet, "Harbour Grocers Head Office") > 2)
        Dim r As Integer = RowOf(sheet, "11/07/2026")
        Assert.True(r > RowOf(sheet, "Customer:  Harbour Grocers Hamilton East"))
        ' Each invoice row holds its date in column 1, its number in column 2 and its amount in
        ' column 3.
        Assert.Equal("4101", sheet.Cell(r, 2).GetString())
        Assert.Equal(162.56, sheet.Cell(r, 3).GetDouble())
        Assert.Equal("15/08/2026", sheet.Cell(r + 1, 1).GetString())
        Assert.Equal(741.2, sheet.Cell(r + 1, 3).GetDouble())
        ' The Demo stop line comes after the last row that was printed.
        Assert.True(RowOf(sheet, "Processing ceased for unregistered version") > r + 1)
        ' No store after the first gets onto the sheet once the limit is reached.
        Assert.DoesNotContain(sheet.CellsUsed(), Function(c) c.GetString().Contains("Ponsonby"))
        Assert.Contains(seen, Function(s) s.StartsWith("Demo version limit"))
    End Sub

    <Fact>
    Public Sub DatesChosenInTheDialogsBecomeTheReportDates()
        Prefer()
        ' Starts as True, so the False asserted later proves the dialog was reached and its From
        ' box was disabled.
        Dim fromShown As Boolean = True
        ' Typed dates with any separator and a two-digit year; the group dialog, left unanswered, is closed.
        Using New Dialogs(Dialogs.Click("OK"), Dates("1/9/26", "30.11.2026"))
            Statements("STATEMENT")
        End Using
        Assert.Equal("01/09/2026 to 30/11/2026", ReportDate)
        Assert.Equal("2026-09-01", sODBCFromDate)
        ' The API end date is one day past the chosen end, which is the first day of the next
        ' month here.
        Assert.Equal("2026-12-01", sAPIToDatePlusOne)
        ' Statement date only: no From date is asked for and the start is pinned.
        StatementDateOnly = -1
        Using New Dialogs(Dialogs.Click("OK"), Sub(f)
                                                   fromShown = CType(f, DateRange).TxtFrom.Enabled
                                                   Dates("", "31/1/27")(f)
                                               End Sub)
            Statements("STATEMENT")
        End Using
        Assert.False(fromShown)
        ' The pinned start is used whatever the From box holds.
        Assert.Equal("01/01/2001", sFromDate)
        Assert.Equal("2027-01-31", sODBCToDate)
        ' By months, any range is allowed: January to December of the year to March 2027.
        StatementDateOnly = 0 : DatefromKeys = 0
        ' DatefromKeys 0 switches from the typed range to the month dialog.
        Using New Dialogs(Dialogs.Click("OK"), Months(1, 9, 8))
            Statements("STATEMENT")
        End Using
        Assert.Equal("01/01/2026 to 31/12/2026", ReportDate)
        ' A year ending in February 2028 ends on the 29th, though the months chosen end in 2027.
        FirstMonth = 3
        Using New Dialogs(Dialogs.Click("OK"), Months(0, 0, 9))
            Statements("STATEMENT")
        End Using
        Assert.Equal("01/03/2027 to 31/12/2027", ReportDate)
        Assert.Equal("29/02/2028", GroupStatements2.My.MyProject.Forms.DateRangeMth.EndFinancialYear)
    End Sub

    <Fact>
    Public Sub AGroupListWithoutValuesOffersNoGroupAndEndsTheRun()
        Prefer()
        GetCustomLists()
        For i As Integer = 1 To TotListSub
            ' Blanks the type of every list entry for the group box, so the group dialog has
            ' nothing to offer.
            If CustomListNbr(i) = GroupBoxNbr Then CustomListType(i) = ""
        Next
        Dim d As New Dialogs(Dialogs.Click("OK"), Dates("01/07/2026", "30/11/2026"))
        Using d
            Statements("STATEMENT")
        End Using
        ' The group dialog must still appear, and with no answer left it is closed, which ends the
        ' run.
        Assert.Contains(d.Seen, Function(s) s.StartsWith("Group:"))
    End Sub

    <Fact>
    Public Sub Format4DescribesEachInvoiceByItsMemo()
        Prefer()
        ' Format 4 writes the memo of each invoice into column 4.
        StatementFormat = 4 : InvoiceStatus = 2
        Dim sheet = Statement("01/09/2026", "31/01/2027", New List(Of String), OnlyFirst, Dialogs.Click("Yes"))
        Dim r As Integer = RowOf(sheet, "02/09/2026")
        Assert.Equal("Sale; Harbour Grocers Hamilton East", sheet.Cell(r, 4).GetString())
    End Sub

    <Fact>
    Public Sub AgeingBoxesFollowTheMonthsBeforeTheStatementDateAndTheBottomTextFollowsThem()
        Prefer()
        InvoiceStatus = 2
        ' As after an earlier run that stopped at the Demo limit.
        PrtCancelled = True
        ' The bottom text is typed in Preferences > Text; a Cancel there keeps it.
        PrintText = -1
        Dim bottomText As Action(Of Form) = Sub(f)
                                                CType(f, TextEntry).TxtBottom.Text = "Paid with thanks"
                                                CType(f, TextEntry).CmdOK.PerformClick()
                                            End Sub
        Using New Dialogs(bottomText, Sub(f)
                                          CType(f, TextEntry).TxtBottom.Text = "Discarded"
                                          CType(f, TextEntry).CmdCancel.PerformClick()
                                      End Sub)
            ' The first showing is answered with OK and keeps the text; the second is cancelled,
            ' so its text is discarded.
            GroupStatements2.My.MyProject.Forms.TextEntry.ShowDialog()
            GroupStatements2.My.MyProject.Forms.TextEntry.ShowDialog()
        End Using
        ' One store, so no Demo limit; the statement ends in January.
        Dim sheet = Statement("01/09/2026", "31/01/2027", New List(Of String), OnlyFirst, Dialogs.Click("Yes"))
        Dim r As Integer = RowOf(sheet, "BALANCE")
        ' The ageing headings are the months back from the statement date, with older amounts
        ' grouped into the first box.
        Assert.Equal({"Pre-Nov", "Nov", "Dec", "Jan"}, Enumerable.Range(1, 4).Select(Function(c) sheet.Cell(r, c).GetString().Trim()))
        ' The fifth figure is the total of the four boxes: 4132.55 + 1147.29 + 1519.10 + 0 =
        ' 6798.94.
        Assert.Equal({4132.55, 1147.29, 1519.1, 0, 6798.94}, Enumerable.Range(1, 5).Select(Function(c) sheet.Cell(r + 1, c).GetDouble()))
        ' The bottom text is printed two rows below the headings, in column 3.
        Assert.Equal("Paid with thanks", sheet.Cell(r + 2, 3).GetString())
    End Sub

    <Fact>
    Public Sub SortKeysAreOrderedAcrossTheWholeShortRange()
        ' Index 0 is left unused, since QSort is called over positions 1 to 30000.
        Dim keys(30000) As String
        For i As Integer = 1 To 30000
            ' Keys are filled in reverse, so keys(1) is "30000" and keys(30000) is "00001" before
            ' the sort.
            keys(i) = (30001 - i).ToString("00000")
        Next
        ' Both bounds are Short, and 30000 is close to the Short limit of 32767.
        QSort(keys, 1S, 30000S, "")
        Assert.Equal({"00001", "00002", "30000"}, {keys(1), keys(2), keys(30000)})
    End Sub

    <Fact>
    Public Sub HeadOfficeAndMerchantCardsAreNotStores()
        Prefer()
        GetCustomLists()
        ReadMainCards(TotMainCrdSub)
        CopyCustomerArray()
        ' ToDictionary throws on a repeated name, so the customer names must be unique.
        Dim status = Enumerable.Range(1, TotCustSub).ToDictionary(Function(i) AryCustName(i), Function(i) AryCustStatus(i))
        Assert.Equal("HO", status("Harbour Grocers Head Office"))
        Assert.Equal("HO", status("Southern Pantry Co-operative Ltd"))
        Assert.Equal("M", status("Kauri Coast Foods Ltd"))
        ' An ordinary store has an empty status.
        Assert.Equal("", status("Harbour Grocers Ponsonby"))
    End Sub
End Class
