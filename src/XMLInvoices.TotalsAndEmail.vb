Imports Microsoft.Office.Interop

Partial Module XMLInvoices

    Private Sub PrintTotals()

        ' sX is set only for "Cust" or "GT". Any other sTotalType prints whatever sX already held.
        If sTotalType = "Cust" Then 'If we are doing "CustomerTotals" ==> "Cust" we print the totals
            sX = "Customer Totals"
        End If

        If sTotalType = "GT" Then
            sX = "Grand Totals for " & SelectedGroup
        End If

        ' The summary layout shows only the GST-inclusive total, in column D. The detailed layout
        ' shows quantity, excl, GST and incl in columns E to H.
        If ReportFormat <> "SUMMARY" Then
            'Print the totals on the sheet
            XLWS.Range(XLWS.Cells(XLRow - 1, "E"), XLWS.Cells(XLRow - 1, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            XLWS.Cells(XLRow, "E").NumberFormat = "#,##0.000"
            XLWS.Range(XLWS.Cells(XLRow, "F"), XLWS.Cells(XLRow, "H")).NumberFormat = "###,###.00"

            XLWS.Cells(XLRow, "A").Value = sX
            TotalCol = "H"

            XLWS.Cells(XLRow, "E").Value = CStr(CustQty)
            XLWS.Cells(XLRow, "F").Value = CStr(CustExclTot)
            XLWS.Cells(XLRow, "G").Value = CStr(CustGSTTot)
            XLWS.Cells(XLRow, "H").Value = CStr(CustInclTot)
            If sTotalType = "GT" Then
                'Highlight the grand total
                XLWS.Range(XLWS.Cells(XLRow, "E"), XLWS.Cells(XLRow, sLastCol)).Font.Bold = True
                XLWS.Range(XLWS.Cells(XLRow, "E"), XLWS.Cells(XLRow, sLastCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3) 'Blue
                XLWS.Range(XLWS.Cells(XLRow, "E"), XLWS.Cells(XLRow, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
            End If
            ' Leaves a blank row after the totals. XLRow then points at the next free row.
            XLRow = XLRow + 2

            If sTotalType = "GT" Then 'Since this is Grand Totals, show the number of invoices
                XLWS.Cells(XLRow, "A").Value = "Total Invoices"
                XLWS.Cells(XLRow, "B").Value = CStr(TotalInvoices)
                XLRow = XLRow + 1
            End If
        Else
            'Print the totals on the sheet
            XLWS.Range(XLWS.Cells(XLRow - 1, "D"), XLWS.Cells(XLRow - 1, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            XLWS.Range(XLWS.Cells(XLRow, "D"), XLWS.Cells(XLRow, "D")).NumberFormat = "###,###.00"

            XLWS.Cells(XLRow, "A").Value = sX
            TotalCol = "D"
            XLWS.Cells(XLRow, TotalCol).Value = CStr(CustInclTot)
            If sTotalType = "GT" Then
                'Highlight the grand total
                XLWS.Range(XLWS.Cells(XLRow, "D"), XLWS.Cells(XLRow, sLastCol)).Font.Bold = True
                XLWS.Range(XLWS.Cells(XLRow, "D"), XLWS.Cells(XLRow, sLastCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3) 'Blue
                XLWS.Range(XLWS.Cells(XLRow, "D"), XLWS.Cells(XLRow, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
            End If
            XLRow = XLRow + 2

            If sTotalType = "GT" Then 'Since this is Grand Totals, show the number of invoices
                XLWS.Cells(XLRow, "A").Value = "Total Invoices"
                XLWS.Cells(XLRow, "B").Value = CStr(TotalInvoices)
                XLRow = XLRow + 1
            End If
        End If

        ' Cleared so the next customer starts a fresh block.
        ProcessingCustomer = False

    End Sub

    Private Sub PrintInvoiceTotals()

        XLWS.Range(XLWS.Cells(XLRow - 1, "E"), XLWS.Cells(XLRow - 1, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Cells(XLRow, "E").NumberFormat = "#,##0.000"
        XLWS.Range(XLWS.Cells(XLRow, "F"), XLWS.Cells(XLRow, "H")).NumberFormat = "###,###.00"

        XLWS.Cells(XLRow, "D").Value = ""
        XLWS.Cells(XLRow, "E").Value = CStr(InvWeightTot)
        XLWS.Cells(XLRow, "F").Value = CStr(InvLineExclTot)
        XLWS.Cells(XLRow, "G").Value = CStr(InvLineGSTTot)
        XLWS.Cells(XLRow, "H").Value = CStr(InvLineInclTot)

        ' The accumulators are zeroed only after they are written, so the next invoice starts from
        ' 0.
        XLRow = XLRow + 2

        InvWeightTot = 0
        InvLineExclTot = 0
        InvLineGSTTot = 0
        InvLineInclTot = 0

    End Sub

    Sub GetGroupText()
        'When writing File 1 and the Report Format is Groups_with_sort_of_lines_or_invoices
        'we use a custom list to determine what to write. 
        sX = ""

        ' sX stays blank unless GroupBoxNbr is 1 to 3.
        If GroupBoxNbr = 1 Then
            XListID = AryCustList1ID(CustSub)
            sX = CustomListText(XListID)
        End If
        If GroupBoxNbr = 2 Then
            XListID = AryCustList2ID(CustSub)
            sX = CustomListText(XListID)
        End If
        If GroupBoxNbr = 3 Then
            XListID = AryCustList3ID(CustSub)
            sX = CustomListText(XListID)
        End If

    End Sub

    Sub GetStoreText()
        'When writing File 1 and the Report Format is Groups_with_sort_of_lines_or_invoices
        'we use a custom list to determine what to write. 
        sX = ""

        If StoreBoxType = "CL" Then 'Custom list
            If StoreBoxNbr >= 1 And StoreBoxNbr <= 3 Then
                If StoreBoxNbr = 1 Then
                    XListID = AryCustList1ID(CustSub)
                    sX = CustomListText(XListID)
                End If
                If StoreBoxNbr = 2 Then
                    XListID = AryCustList2ID(CustSub)
                    sX = CustomListText(XListID)
                End If
                If StoreBoxNbr = 3 Then
                    XListID = AryCustList3ID(CustSub)
                    sX = CustomListText(XListID)
                End If
            End If
            ' Box 4 matches the head-office text anywhere in the customer notes, ignoring case. It
            ' returns that text in upper case.
            If StoreBoxNbr = 4 Then
                If InStr(UCase(AryCustNotes(CustSub)), UCase(HeadOfficeText)) <> 0 Then
                    sX = UCase(HeadOfficeText)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the text after the first "=". With no "=", InStr gives 0, so the whole string is
    ''' returned.
    ''' </summary>
    Private Function GetValue(ByRef sX As Object) As String

        N = InStr(sX, "=")
        GetValue = Mid(sX, N + 1)

    End Function

    ''' <summary>
    ''' Looks for a percentage in the notes only when they mention "GROUP DISCOUNT". Returns early,
    ''' leaving DiscountPC untouched, if either marker is missing.
    ''' </summary>
    Private Sub GetDiscount(ByRef sNotes As Object, ByRef DiscountPC As Object)

        Dim N As Short
        Dim sChar As String
        Dim sTotal As String
        Dim XX As Short

        XX = 0
        N = 0
        sChar = ""
        sTotal = ""

        N = InStr(UCase(sNotes), "GROUP DISCOUNT")
        If N = 0 Then Exit Sub

        N = InStr(sNotes, "%")
        If N = 0 Then Exit Sub

        'Work our way back
        Do While True
            N = N - 1
            If N = 0 Then Exit Do
            sChar = Mid(sNotes, N, 1)
            If InStr("0123456789.", sChar) <> 0 Then
                sTotal = sChar & sTotal
                XX = True
            Else
                If (sChar = " ") And (XX) Then Exit Do 'We have stripped off the number and are now on a space
                If sChar = " " Then
                Else
                    Exit Do
                End If
            End If
        Loop

        If sTotal <> "" Then
            DiscountPC = Val(sTotal)
        End If

        ' Anything below 1 or above 100 becomes 0, so a 0.5% discount is dropped. If no digits
        ' were found, DiscountPC keeps the value passed in and is still range-checked here.
        If (DiscountPC < 1) Or (DiscountPC > 100) Then DiscountPC = 0

        ' Converts to a fraction before rounding. Example: 2.5 becomes 0.025, rounded to 3 places.
        DiscountPC = DiscountPC / 100 '3 percent = 3/100

        Call Roundup(DiscountPC, 3)

    End Sub

    ''' <summary>
    ''' EAN-13 check: the text must be exactly 13 characters. Val turns a non-digit character into
    ''' 0, so it is not rejected outright.
    ''' </summary>
    Private Sub ValidateBarcode(ByRef sX As Object, ByRef Okay As Object)

        Dim SumV As Short

        N = 0
        SumV = 0

        If Len(sX) <> 13 Then
            Okay = False
            Exit Sub
        End If

        For I = 1 To 12
            N = N + 1
            J = Val(Mid(sX, N, 1))
            ' Odd positions have weight 1 and even positions weight 3.
            If (N = 1) Or (N = 3) Or (N = 5) Or (N = 7) Or (N = 9) Or (N = 11) Then
                SumV = SumV + J
            Else
                SumV = SumV + (J * 3)
            End If
        Next

        TotV = SumV

        'When divided by 10 the returned value must have a factorial of 10
        'If not we need to adjust the number until it does
        Do While (TotV Mod 10) <> 0
            TotV = TotV + 1
        Loop

        N = TotV - SumV

        'If we have an adjustment number that equals the last digit then we have a valid digit
        If N = Val(Right(sX, 1)) Then
            Okay = True
        Else
            Okay = False
        End If

    End Sub

    Public Sub GetXMFileName(ByRef sXFile As Object)

        'To create the file name XML.
        'It won't overwrite and existing file
        ' While the name is taken in XMLOutputPathName it is built again, until the next second.
        Do
            If XMLRunMode = "Live" Then
                sXFile = "INV_LIVE_"
            Else
                sXFile = "INV_TEST_"
            End If

            ' DateString is "MM-dd-yyyy" and TimeString is "HH:mm:ss", so these Mid positions
            ' depend on that layout. The name changes once per second and has no extension.
            sXFile = sXFile & Mid(DateString, 7, 4) & Mid(DateString, 1, 2) & Mid(DateString, 4, 2) 'YYYYMMDD

            sXFile = sXFile & "T" & Mid(TimeString, 1, 2) & Mid(TimeString, 4, 2) & Mid(TimeString, 7, 2) 'hhmmss
        Loop While My.Computer.FileSystem.FileExists(XMLOutputPathName & sXFile & ".XML")

    End Sub

    Private Sub EmailXMLFile()

        Dim OutlookApp As Outlook.Application
        Dim MapiNamespace As Outlook.NameSpace
        Dim MailItem As Object

        sX = "" 'Holds the outcome as send/not send

        ' The loop ends only via Exit Do. Answering No and then No again to "Making sure" shows
        ' the first prompt again.
        Do While True
            ' In one-file-per-invoice mode, the first answer is reused for every later file so the
            ' user is asked only once.
            If (XMLInvoicePerFile) And (SendingFiles <> "") Then
                If SendingFiles = "YES" Then 'We already asked once for all files and the answer was YES to send.
                    sX = "SEND"
                End If

                If SendingFiles = "NO" Then 'We already asked once for all files and the answer was NO NOT to send.
                    sX = "NO SEND"
                End If
                Exit Do
            End If

            If XMLRunMode = "Live" Then
                sX1 = "LIVE"
            Else
                sX1 = "TEST"
            End If
            'Pause the macro, discplay a msgBox, wait for an answer, get answer from msgBox
            sTxt = "Please confirm that the " & sX1 & " XML file should be emailed to:" & vbNewLine
            sTxt = sTxt & Space(10) & XMLDetailsEmail & vbNewLine & vbNewLine
            sTxt = sTxt & Space(10) & "Shall we send the file?"

            N = MsgBox(sTxt, vbYesNo, "Email XML file")

            If N = vbNo Then
                sTxt = "The file will NOT be sent - is this correct?" & vbNewLine & vbNewLine
                sTxt = sTxt & "   (if you answer YES then the file will NOT be sent)" & vbNewLine
                N = MsgBox(sTxt, vbYesNo, "Making sure")
                If N = vbYes Then
                    sX = "NO SEND"
                    ' Set even when not in one-file-per-invoice mode, but it is only consulted in
                    ' that mode.
                    SendingFiles = "NO"
                    Exit Do
                End If
            Else
                sX = "SEND"
                Exit Do
            End If
        Loop

        If sX = "SEND" Then 'Send the file
            OutlookApp = New Outlook.Application
            MapiNamespace = OutlookApp.GetNamespace("MAPI")
            MailItem = OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)

            MailItem.To = XMLDetailsEmail

            MailItem.Attachments.Add(XMLOutputPathName & XMLOutputFileName)

            MailItem.Subject = EmailSubjectText
            MailItem.Body = "XML file attached"

            MailItem.Send

            'Release the memory
            MailItem = Nothing
            MapiNamespace = Nothing
            OutlookApp = Nothing

            ' Recorded only after Send has been called, so a run with no send never skips the
            ' prompt.
            SendingFiles = "YES"
        End If

    End Sub

    Sub GetGSTNumber(ByRef SupplierGSTNo As Object, ByRef sTxt As Object)
        'Returns with either a valid GST No (old format) or Nothing
        sX = GSTRegistrationNumber 'The full number should be 99-999-999  Ie. Len(GSTRegistrationNumber) = 11 (incl hyphens) UserCountry
        If sX = "" Then
            If RptNo = "INVOICE" Then
                sTxt = "No Merchant GST Number found.  In MYOB use Setup / Company Information "
            End If
            Exit Sub
        End If

        If (UserCountry = "NZ") And (RptNo = "INVOICE") Then
            ' An 11-character number loses its first character. Example: "012-345-678" becomes "12
            ' 345 678". A 10-character "12-345-678" gives the same result.
            If Len(sX) = 11 Then 'The full number should be 99-999-999  Ie. Len(GSTRegistrationNumber) = 11 (incl hyphens)
                sX = Mid(sX, 2, 2) & " " & Mid(sX, 5, 3) & " " & Right(sX, 3)
            ElseIf Len(sX) = 10 Then
                sX = Left(sX, 2) & " " & Mid(sX, 4, 3) & " " & Right(sX, 3)
            End If
            SupplierGSTNo = sX
            ' Both layouts produce 10 characters. Any other length passes through unformatted and
            ' is flagged here.
            If Len(SupplierGSTNo) <> 10 Then sTxt = "Invalid Merchant GST Number.  See Setup / Company Information"
        Else
            ' Outside NZ invoices, the number is returned exactly as stored, with no formatting or
            ' check.
            SupplierGSTNo = sX
        End If


    End Sub

End Module
