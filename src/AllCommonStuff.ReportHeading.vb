' Writes a report's page heading into an Excel worksheet through late-bound calls on XLWS, working
' down from the caller's current row. Module-level values decide the content: report type, company
' name, address lines, contact details, heading texts and report date. Each text row is placed at
' sMergeLeftCol after MergeCells is called with MergeCols. The routine moves XLRow and TotLines
' forward row by row, so the caller's body rows start just below the heading.
Imports Microsoft.Office.Interop

Imports MYOB.AccountRight.SDK
Imports Newtonsoft.Json.Linq
Imports System.Net.Mail

Partial Module AllCommonStuff

    ''' <summary>
    ''' XLRow, TotLines, NewPage and NeedHdg are ByRef so the caller gets back the next free row,
    ''' the line count for the page, a cleared new-page flag and a cleared heading request.
    ''' </summary>
    Public Sub ReportHeading(ByRef ShowPrtDialog As Short, ByRef NeedHdg As Short, ByRef NewPage As Short, ByRef HdgText As String, ByRef HdgTabs As Short, ByRef XLWS As Object, ByRef MergeCols As String, ByRef NoDateStamp As Short, ByRef TotLines As Short, ByRef XLRow As Integer, ByRef PrnCopies As Short, ByRef PrtCancelled As Short)
        Dim CompanyFontSize, HeadingFontSize, BodyFontSize As Short
        Dim ContactLine As String = ""
        Dim HdgCompanyName As String = ""

        ' A "SCHEDULE" report gets larger fonts, 16/14/11 for company, heading and body. Every
        ' other report uses 14/12/10.
        If RptNo = "SCHEDULE" Then
            CompanyFontSize = 16
            HeadingFontSize = 14
            BodyFontSize = 11
        Else
            CompanyFontSize = 14
            HeadingFontSize = 12
            BodyFontSize = 10
        End If

        ' When PrtCancelled is nonzero, no heading is drawn, but NeedHdg is still cleared and the
        ' body font is still applied below.
        If PrtCancelled = 0 Then
            ' A value of -2 skips the heading entirely: the line count is not reset and the page
            ' number is not advanced.
            If NeedHdg <> -2 Then
                TotLines = 0
                NewPage = 0
                PageNbr = PageNbr + 1
                ' A value of -3 only leaves two blank rows. TotLines is set to 2 rather than added
                ' to, and the page setup is left unchanged.
                If NeedHdg = -3 Then
                    XLRow = XLRow + 2
                    TotLines = 2
                Else
                    ' Page setup clears manual breaks and fits the sheet one page wide with no
                    ' height limit, which is why Zoom is turned off.
                    XLWS.ResetAllPageBreaks()
                    XLWS.PageSetup.FitToPagesTall = False
                    XLWS.PageSetup.FitToPagesWide = 1
                    XLWS.PageSetup.Zoom = False
                    If TMLines > 0 Then XLRow = XLRow + TMLines
                    ' This is a bitwise And of a Short and a Boolean. For example, NeedHdg = 1
                    ' with PageNbr = 1 gives 1 And -1 = 1, which is true. So any nonzero NeedHdg
                    ' draws the full heading, but only while the incremented PageNbr is below 2.
                    If NeedHdg And PageNbr < 2 Then
                        If RptNo = "CONBS" Or RptNo = "CONPL" Then
                            HdgCompanyName = ConsReportName
                        Else
                            HdgCompanyName = ReportCompany
                        End If
                        MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                        XLWS.Cells(XLRow, sMergeLeftCol).Font.Bold = True
                        XLWS.Cells(XLRow, sMergeLeftCol).Font.Size = CompanyFontSize
                        XLWS.Cells(XLRow, sMergeLeftCol).Font.Color = ColorTranslator.ToOle(Color.DarkBlue)
                        XLWS.Cells(XLRow, sMergeLeftCol).Value = HdgCompanyName
                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                        ' Only nonblank entries among Address(1) to Address(5) take a row, so gaps
                        ' in the address leave no empty lines.
                        If Not My.Forms.Preferences.NoCompanyAddress And NoAddressOrPhone = 0 Then
                            For N = 1 To 5
                                If Address(N) <> "" Then
                                    sX = Address(N)
                                    MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                                    XLWS.Cells(XLRow, sMergeLeftCol).Value = sX
                                    XLRow = XLRow + 1
                                    TotLines = TotLines + 1
                                End If
                            Next
                        End If
                        If NoAddressOrPhone = 0 Then
                            sX = My.Forms.CompanyInfo.ContactDetails
                            If sX <> "" Then
                                ' ContactLine starts empty, so with only "F" the line begins with spaces,
                                ' and with neither letter an empty row is still written and
                                ' counted.
                                If InStr(sX, "P") <> 0 Then ContactLine = "Phone: " & DBasePhone
                                If InStr(sX, "F") <> 0 Then ContactLine = ContactLine & "    Fax: " & DBaseFax
                                sX = ContactLine
                                MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                                XLWS.Cells(XLRow, sMergeLeftCol).Value = sX
                                XLRow = XLRow + 1
                                TotLines = TotLines + 1
                            End If
                        End If
                        ' Suppression of address and phone is reset here, so it applies to a
                        ' single heading.
                        NoAddressOrPhone = 0
                        ' This leaves a blank row between the company block and the heading texts.
                        XLRow = XLRow + 1
                        If HdgText <> "" Then
                            MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                            XLWS.Cells(XLRow, sMergeLeftCol).Font.Bold = True
                            XLWS.Cells(XLRow, sMergeLeftCol).Font.Size = HeadingFontSize
                            XLWS.Cells(XLRow, sMergeLeftCol).Font.Color = ColorTranslator.ToOle(Color.DarkRed)
                            XLWS.Cells(XLRow, sMergeLeftCol).Value = HdgText
                            XLRow = XLRow + 1
                            TotLines = TotLines + 1
                            If HdgText2 <> "" Then
                                MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                                XLWS.Cells(XLRow, sMergeLeftCol).Font.Bold = True
                                XLWS.Cells(XLRow, sMergeLeftCol).Font.Size = HeadingFontSize
                                XLWS.Cells(XLRow, sMergeLeftCol).Font.Color = ColorTranslator.ToOle(Color.DarkBlue)
                                XLWS.Cells(XLRow, sMergeLeftCol).Value = HdgText2
                                XLRow = XLRow + 1
                                TotLines = TotLines + 1
                            End If
                        End If
                        ' The date row is followed by a blank row, which is why both counters rise
                        ' by 2. Schedules never show the date.
                        If ReportDate <> "" And RptNo <> "SCHEDULE" Then
                            If UseOnlyToDate = -1 Then
                                ' Only the last ten characters of ReportDate are kept.
                                sX = "As at " & Right(ReportDate, 10)
                            Else
                                sX = ReportDate
                            End If
                            MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                            XLWS.Cells(XLRow, sMergeLeftCol).Font.Size = HeadingFontSize
                            XLWS.Cells(XLRow, sMergeLeftCol).Value = sX
                            XLRow = XLRow + 2
                            TotLines = TotLines + 2
                        End If
                    Else
                        ' Later pages get a single spacer row instead of the company heading.
                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                    End If
                End If
            End If
        End If

        ' NeedHdg is cleared on every path, including a cancelled print and the -2 and -3 cases.
        NeedHdg = 0
        If PrintToFile Then
            ' From XLRow, the 201 rows in columns A to Z get the body font size.
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 200, "Z")).Font.Size = BodyFontSize
        End If
    End Sub

End Module
