' Writes the heading block of each statement page into the Excel sheet XLWS, and asks for the
' Excel output file name. StatementHeader moves down the sheet through the shared row cursor XLRow
' and keeps TotLines, PageNbr and several printed flags at module level. On the first page it
' writes the company name, address, tax number and contact lines, then calls PrintMonth to place
' the title and period, then goes back to the title row to write the head-office address beside
' it. Once FirstPageDone is set, later pages get only a page number. PrintMonth reads MonthCol, so
' StatementHeader must set it first. GetExcelFileName works apart from the other two.
Imports System.Drawing.Text
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop

Partial Module AllCommonStuff

    '=======================================================================================================
    '   *** STATEMENT
    '=======================================================================================================

    '======================================================================================================


    Public Sub StatementHeader()
        ' The page starts at the row the heading is asked for.
        Dim PageTopRow As Integer = XLRow


        ' Formats 4 and above put the right-hand title, tax number and page number in column E and
        ' set MonthLine to 12. Lower formats use column D and 7. TotLines must stay under
        ' MonthLine before ExitForMth is set.
        If StatementFormat > 3 Then
            MonthLine = 12
            GSTCol = "E"
            MonthCol = "E"
            PageCol = "E"
            sLastCol = "E"
        Else
            MonthLine = 7
            GSTCol = "D"
            MonthCol = "D"
            PageCol = "D"
            sLastCol = "D"
        End If

        ExitForAddr = 0
        ExitForMth = 0
        MonthPrinted = False
        PhonePrinted = False

        If PrtCancelled Then Exit Sub
        ' NeedHdg -2 leaves PageNbr and the flags as they are and only advances a row at
        ' SkipStHdr. NeedHdg -3 counts a new page but writes no heading, only two blank rows.
        If NeedHdg = -2 Then GoTo SkipStHdr
        TotLines = 0
        NewPage = 0
        PageNbr += 1
        PagePrinted = False
        MonthPrinted = False
        If NeedHdg = -3 Then
            XLRow += 2
            TotLines = 2
            GoTo SkipStHdr
        End If
        If FirstPageDone Then GoTo SkipHdrs
        ' Page breaks and fit-to-one-page-wide are set only on the first page, because later calls
        ' jump past here.
        XLWS.ResetAllPageBreaks()
        XLWS.PageSetup.FitToPagesWide = 1

        XLRow += 1
        XLWS.Cells(XLRow, "A").font.size = 11
        XLWS.Cells(XLRow, "A").font.bold = True
        AddrLineNbr = 1
        CompAddrPrinted = 0
        ExitForAddr = 0
        ExitForMth = 0
        TextPrinted = 0
        PrintCompany1 = 0
        PrintCompany2 = 0
        Company1Printed = 0
        Company2Printed = 0
        ' Repeats until both the address and month flags are set, or TotLines passes 30. When
        ' PrintCompanyHdr is off it writes only the title and leaves, so no company block or
        ' contact lines are written.
        Do
            If Not PrintCompanyHdr Then PrintMonth() : Exit Do
            PrintCompany1 = True
            ' Company1Printed keeps the name from being written again when the loop repeats.
            If PrintCompany1 And Not Company1Printed Then
                XLWS.Cells(XLRow, "A").Value = ReportCompany
                ' With a right-hand remittance part, the company name is also written in MonthCol
                ' on the same row.
                If PrintRHRemittance And Not Company2Printed Then
                    XLWS.Cells(XLRow, MonthCol).Value = ReportCompany
                    Company2Printed = True
                    TextPrinted = True
                End If
                XLRow += 1
                Company1Printed = True
                TextPrinted = True
                CompHdgLine = TotLines
            End If
            If Company1Printed And (CompAddrPrinted = 0) Then
                Dim x As Short
                ' Entries run from index 1 up to UBound, so element 0 is never written. The first
                ' empty entry stops the list, and it alone sets CompAddrPrinted, which the contact
                ' lines below need.
                x = UBound(Address)
                For AddrLineNbr = 1 To x
                    If Address(AddrLineNbr) <> "" Then
                        XLWS.Cells(XLRow, "A").Value = Address(AddrLineNbr)
                        XLRow += 1
                    Else
                        CompAddrPrinted = True
                        Exit For
                    End If
                Next
                sX = ""
                ' The number goes on the row of the last address line, in GSTCol. It is labelled
                ' "GST No" only when UserCountry is "NZ" and "ABN" otherwise. sX keeps the text
                ' and is tested again when the page number is placed.
                If PrintGSTNo And (GSTRegistrationNumber <> "") Then
                    If UserCountry = "NZ" Then
                        sX = "GST No: " & GSTRegistrationNumber
                    Else
                        sX = "ABN: " & GSTRegistrationNumber
                    End If
                    XLWS.Cells(XLRow - 1, GSTCol).Value = sX
                End If
                TextPrinted = True

            End If

            XLRow += 1
            ' The contact lines are written once. An empty value is skipped and takes no row.
            If CompAddrPrinted And Not PhonePrinted Then
                If DBasePhone <> "" Then
                    XLWS.Cells(XLRow, "A").Font.Size = 10
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "F")).Font.Bold = False
                    XLWS.Cells(XLRow, "A").Value = DBasePhone
                    XLRow += 1
                End If
                If DBaseFax <> "" Then
                    XLWS.Cells(XLRow, "A").Value = DBaseFax
                    XLRow += 1
                End If
                If DBaseEmail <> "" Then
                    XLWS.Cells(XLRow, "A").Value = DBaseEmail
                    XLRow += 1
                End If
                PhonePrinted = True
            End If

            ' One blank row separates the contact lines from the title. PrintMonth records that
            ' row in StatementRow.
            If PhonePrinted Then
                XLRow += 1
                PrintMonth()
            End If

            TextPrinted = False

            If Company1Printed And ((PrintCompany2 And Company2Printed) Or (PrintCompany2 = 0) Or (Not PrintRHRemittance)) Then
                If CompAddrPrinted <> False Then
                    ExitForAddr = True
                End If
                If TotLines < MonthLine Then
                    ExitForMth = True
                End If

                If ExitForMth And ExitForAddr Then Exit Do
                If TotLines > 30 Then Exit Do
            End If
        Loop

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "C")).Font.Bold = False

        ' Going back to StatementRow puts the head-office lines in column A on the same rows as
        ' the title in MonthCol. The font settings touch column C only.
        XLRow = StatementRow
        XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "C")).Font.Size = 11
        XLWS.Cells(XLRow, "A").Value = HO_AddrName(1)
        XLRow += 1
        AddrLines = 0
        ' The first pass counts the filled head-office lines into AddrLines. The second pass
        ' writes them without gaps, so a blank entry takes no row.
        For I = 1 To 6
            If HO_AddrLine(I) <> "" Then AddrLines += 1
        Next I
        For I = 1 To 6
            If HO_AddrLine(I) <> "" Then
                XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "C")).Font.Bold = False
                XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "C")).Font.size = 11
                XLWS.Cells(XLRow, "A").Value = HO_AddrLine(I)
                XLRow += 1
            End If
        Next I
        ' City and post code always take a row, even when both are empty.
        XLWS.Cells(XLRow, "A").Value = HO_City & " " & HO_PostCode
        XLRow += 1

        If PrintHeadOffID And HeadOffIDText <> "" Then
            XLWS.Cells(XLRow, "A").Value = HeadOffIDText & " " & HeadOffStoreID
            XLRow += 1
        End If

        XLRow += 1

        ' Str keeps a space for the sign, so PageNbr 1 gives "Page 1". With a remittance part the
        ' number goes in MonthCol, otherwise in PageCol. Both inner branches write the same text.
        If Not LorviDorFlag Then
            If PrintRHRemittance Then
                XLWS.Cells(XLRow, MonthCol).Value = "Page" & Str(PageNbr)
                PagePrinted = True
            Else
                If (sX <> "") Then
                    XLWS.Cells(XLRow, PageCol).Value = "Page" & Str(PageNbr)
                Else
                    XLWS.Cells(XLRow, PageCol).Value = "Page" & Str(PageNbr)
                End If
                PagePrinted = True
            End If
            XLRow += 1
        End If

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "F")).Font.Size = 11
        FirstPageDone = True
SkipHdrs:
        If (TotLines <= PageNbrLine) And (Not LorviDorFlag) Then
            If Not PagePrinted Then
                If StatementFormat = 5 Then
                    PageCol = "G"
                End If
                If PrintRHRemittance Then
                    XLWS.Cells(XLRow, PageCol).Value = "Page" & Str(PageNbr)
                Else
                    XLWS.Cells(XLRow, PageCol).Value = "   Page" & Str(PageNbr)
                End If
                XLRow += 1
            End If
        End If

SkipStHdr:
        XLRow += 1
        ' TotLines is set to the next free row counted from the top of this page, so later checks
        ' compare it with PtrtLines on every page.
        TotLines = XLRow - PageTopRow + 1
        NeedHdg = 0

        ' The thin rule goes under the row before the blank row added at SkipStHdr, across A to
        ' sLastCol, and only for formats below 4.
        If StatementFormat < 4 Then
            XLWS.Range(XLWS.Cells(XLRow - 2, "A"), XLWS.Cells(XLRow - 2, sLastCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            XLWS.Range(XLWS.Cells(XLRow - 2, "A"), XLWS.Cells(XLRow - 2, sLastCol)).Borders(XlBordersIndex.xlEdgeBottom).Weight = XlBorderWeight.xlThin
        End If

    End Sub

    ''' <summary>
    ''' Writes the title and period once per heading, guarded by MonthPrinted, starting at the
    ''' current row, which it saves in StatementRow for the head-office block. Formats below 4 write
    ''' plain lines and count each row in TotLines. Formats 4 and 5 write the same boxed date cells,
    ''' and there only the title row adds to TotLines. Any other format writes nothing but is still
    ''' marked as printed.
    ''' </summary>
    Public Sub PrintMonth()

        If MonthPrinted Then Exit Sub
        StatementRow = XLRow
        ' The message box appears only when DebugMode is exactly "ON", and its result N is not
        ' used here.
        If DebugMode = "ON" Then N = MsgBox("Starting to print Statement, MonthCol = " & MonthCol)
        If StatementFormat < 4 Then
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Bold = True
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Size = 12
            XLWS.Cells(XLRow, MonthCol).Value = "STATEMENT"
            XLRow += 1
            TotLines += 1
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Bold = False
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Size = 11
            ' With a date only, the title takes two rows. Otherwise it takes three, "For the
            ' Period" and then the from–to line, and XLRow and TotLines each grow by 3.
            If StatementDateOnly Then
                XLWS.Cells(XLRow, MonthCol).Value = "Period Ended " & sToDate
            Else
                XLWS.Cells(XLRow, MonthCol).Value = "For the Period "
                XLRow += 1
                TotLines += 1
                XLWS.Cells(XLRow, MonthCol).Value = sFromDate & " to " & sToDate
            End If
            XLRow += 1
            TotLines += 1
        End If
        If StatementFormat = 4 Then
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Bold = True
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Size = 12
            XLWS.Cells(XLRow, MonthCol).Value = "STATEMENT"
            XLRow += 1
            TotLines += 1
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Bold = False
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Size = 11
            If StatementDateOnly Then
                ' The border surrounds the label cell and the date cell below it as one box.
                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow + 1, MonthCol)).BorderAround2(LineStyle:=XlLineStyle.xlContinuous, colorindex:=XlColorIndex.xlColorIndexAutomatic, Weight:=XlBorderWeight.xlThin)
                XLWS.Cells(XLRow, MonthCol).Value = "Date "
                XLRow += 1
                XLWS.Cells(XLRow, MonthCol).Value = ReportDate

            Else
                ' With a full period, a single bordered cell holds both the label and ReportDate.
                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).BorderAround2(LineStyle:=XlLineStyle.xlContinuous, colorindex:=XlColorIndex.xlColorIndexAutomatic, Weight:=XlBorderWeight.xlThin)
                XLWS.Cells(XLRow, MonthCol).Value = "For the Period " & ReportDate
                XLRow += 1

            End If
        End If
        If StatementFormat = 5 Then
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Bold = True
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Size = 12
            XLWS.Cells(XLRow, MonthCol).Value = "STATEMENT"
            XLRow += 1
            TotLines += 1
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Bold = False
            XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).Font.Size = 11
            If StatementDateOnly Then
                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow + 1, MonthCol)).BorderAround2(LineStyle:=XlLineStyle.xlContinuous, colorindex:=XlColorIndex.xlColorIndexAutomatic, Weight:=XlBorderWeight.xlThin)
                XLWS.Cells(XLRow, MonthCol).Value = "Date "
                XLRow += 1
                XLWS.Cells(XLRow, MonthCol).Value = ReportDate

            Else
                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).BorderAround2(LineStyle:=XlLineStyle.xlContinuous, colorindex:=XlColorIndex.xlColorIndexAutomatic, Weight:=XlBorderWeight.xlThin)
                XLWS.Cells(XLRow, MonthCol).Value = "For the Period " & ReportDate
                XLRow += 1

            End If
        End If


        MonthPrinted = True
        TextPrinted = True
    End Sub

    ''' <summary>
    ''' ExitOkay is passed in and out through a Boolean because GetOutputFileName returns its result
    ''' through a ByRef Boolean. A false result, or a file type changed from "EXCEL", counts as a
    ''' cancel and clears OutputFileType. Only the false result also turns off XMLCreateReport.
    ''' </summary>
    Public Sub GetExcelFileName(ByRef ExitOkay)
        ExitOkay = True
        OutputFileType = "EXCEL"
        Dim ptrPassing As Boolean
        ptrPassing = ExitOkay
        GetOutputFileName(ptrPassing, OutputFileType)
        ExitOkay = ptrPassing
        If ExitOkay Then
            If OutputFileType <> "EXCEL" Then '* Cancelled
                OutputFileType = ""
                ExitOkay = False
                Exit Sub
            End If
        Else '* Cancelled
            OutputFileType = ""
            XMLCreateReport = False
            ExitOkay = False
            Exit Sub
        End If

        ' The path and name are stored before the overwrite prompt, so they remain set even when
        ' the user answers No.
        ExcelOutputPathName = FixPath(OutputPathName)
        ExcelOutputFileName = OutputFileName
        '* Check if File already exists
        If FileExists(OutputPathName & OutputFileName, GotError) Then
            sTxt = "This file already exists, do you want to replace it?" & vbNewLine
            N = MsgBox(sTxt, vbYesNo, "File exists")
            If N = vbNo Then
                ExitOkay = False '* Cancel
            End If
        End If
    End Sub

End Module
