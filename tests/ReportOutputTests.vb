Imports ClosedXML.Excel
Imports GroupStatements2

Public Class ReportOutputTests
    ''' <summary>
    ''' Ends in a slash because the save folder and the file name are joined by concatenation.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "gs2-report-tests") & "/"

    ' Opens the workbook as the report jobs do, lets write fill it, then saves it through CloseOutputFile.
    Private Shared Function Report(write As Action) As IXLWorksheet
        Directory.CreateDirectory(Folder)
        OpenExcelFile(XLAPP, XLWB, XLWS, "P")
        ' Writes start on the first row, so the checks can use fixed row numbers.
        XLRow = 1
        write()
        OutputFileAction = "EXCEL"
        Dim name As String = "report", saved As Short
        CloseOutputFile(XLAPP, XLWB, XLWS, Folder, name, saved)
        ' VB True is -1, so -1S means CloseOutputFile reported the save.
        Assert.Equal(-1S, saved)
        ' Read back with ClosedXML, so the checks see the saved file and not the live sheet.
        Return New XLWorkbook(Folder & name).Worksheet(1)
    End Function

    <Fact>
    Public Sub StatementCellsReachTheSavedWorkbook()
        Assert.True(Connect())
        StatementFormat = 1 : MonthCol = "D" : StatementDateOnly = 0 : AllCommonStuff.MonthPrinted = False
        sFromDate = "01/07/2026" : sToDate = "30/11/2026"
        Dim sheet = Report(Sub()
                               XLWS.Cells(XLRow, "A").Font.Bold = True
                               XLWS.Cells(XLRow, "A").Value = ReportCompany
                               XLRow += 1
                               PrintMonth()
                               ' The leading apostrophe keeps the date as text, and GetText below
                               ' reads it back without the apostrophe.
                               XLWS.Cells(XLRow, "A").Value = "'05/07/2026"
                               ' Stored as a padded string with a thousands comma and read back
                               ' below as the number 1234.5.
                               XLWS.Cells(XLRow, "C").Value = "   1,234.50"
                           End Sub)
        Assert.Equal(CompanyName, sheet.Cell(1, 1).GetString())
        Assert.True(sheet.Cell(1, 1).Style.Font.Bold)
        ' MonthCol "D" is column 4, and PrintMonth writes its heading on row 2, after the company
        ' line.
        Assert.Equal("STATEMENT", sheet.Cell(2, 4).GetString())
        Assert.True(sheet.Cell(2, 4).Style.Font.Bold)
        Assert.Contains(sheet.CellsUsed(), Function(c) c.GetString() = "01/07/2026 to 30/11/2026")
        Dim row As Integer = sheet.LastRowUsed().RowNumber()
        Assert.Equal("05/07/2026", sheet.Cell(row, 1).GetText())
        Assert.Equal(1234.5, sheet.Cell(row, 3).GetDouble())
    End Sub

    <Fact>
    Public Sub AWorkbookThatCannotBeSavedIsNotReportedAsSaved()
        OpenExcelFile(XLAPP, XLWB, XLWS, "P")
        XLWS.Cells(1, "A").Value = "Total"
        OutputFileAction = "EXCEL"
        ' Starts at -1 so that the 0 checked below shows CloseOutputFile cleared it.
        Dim name As String = "report", saved As Short = -1
        ' With no answers, the error box for the failed save is closed instead of blocking the
        ' test.
        Using New Dialogs()
            CloseOutputFile(XLAPP, XLWB, XLWS, Folder & "missing/", name, saved)
        End Using
        Assert.Equal(0S, saved)
    End Sub

    <Fact>
    Public Sub ContactDetailsDecideThePhoneAndFaxLineOfAReportHeading()
        Assert.True(Connect())
        RptNo = "INVOICE"
        ' "P" should give only the phone line, "F" only the fax line, and an empty choice neither.
        For Each choice As String In {"P", "F", ""}
            GroupStatements2.My.MyProject.Forms.CompanyInfo.ContactDetails = choice
            ' Reset for each choice so every heading is written as a first page.
            PageNbr = 0
            Dim sheet = Report(Sub() ReportHeading(0, -1, 0, "Invoices", 0, XLWS, "AG", 0, 0, XLRow, 1, 0))
            Dim lines = sheet.CellsUsed().Select(Function(c) c.GetString()).ToList()
            Assert.Equal(choice.Contains("P"), lines.Any(Function(s) s.Contains("Phone: " & DBasePhone)))
            Assert.Equal(choice.Contains("F"), lines.Any(Function(s) s.Contains("Fax: " & DBaseFax)))
        Next
    End Sub
End Class
