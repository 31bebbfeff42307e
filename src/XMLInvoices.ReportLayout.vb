' Builds the address part of the XML invoice output and lays out the Excel report that lists the
' invoices. XMLWriteAddress passes each element to WriteToXML through shared module state: N holds
' the indent, sTitle the tag, sX the value, and HeadingBegin or HeadingEnd mark an opening or
' closing element, so each of these is set before every call. DoNewPage writes the report heading
' and the column captions for the chosen ReportFormat. The Print routines then fill one worksheet
' row each at XLRow and advance it. Customer fields come from arrays indexed by address number,
' then by customer subscript.
Partial Module XMLInvoices

    ''' <summary>
    ''' Writes the street address from address slot 2 and the postal address from slot 1 of customer
    ''' XSub, then PHONE and FAX. Each address is wrapped in an opening and closing element at
    ''' AddressIndent, with its child elements one level deeper. Address lines are cut with Left to
    ''' 35 characters, and shorter strings pass through whole, so a 40-character line keeps
    ''' characters 1 to 35.
    ''' </summary>
    Private Sub XMLWriteAddress(ByRef XSub As Integer)
        N = AddressIndent
        sTitle = "STREET_ADDRESS"
        sTitle2 = ""
        sX = ""
        ' An empty sX with HeadingBegin set opens STREET_ADDRESS, and the matching HeadingEnd call
        ' below closes it under the same title.
        HeadingBegin = True
        WriteToXML()

        N = AddressIndent + 1
        sTitle = "ADDRESS1"
        sTitle2 = ""
        sX = Left(AryCustAddr1(2, XSub), 35)
        WriteToXML()

        N = AddressIndent + 1
        sTitle = "ADDRESS2"
        sTitle2 = ""
        sX = Left(AryCustAddr2(2, XSub), 35)
        WriteToXML()

        N = AddressIndent + 1
        sTitle = "ADDRESS3"
        sTitle2 = ""
        sX = Left(AryCustAddr3(2, XSub), 35)
        WriteToXML()

        N = AddressIndent + 1
        sTitle = "CITY"
        sTitle2 = ""
        sX = Left(AryCustCity(2, XSub), 35)
        WriteToXML()

        N = AddressIndent + 1
        sTitle = "POSTAL_CODE"
        sTitle2 = ""
        sX = Left(AryCustPostCode(2, XSub), 35)
        WriteToXML()

        N = AddressIndent
        sTitle = "STREET_ADDRESS"
        sTitle2 = ""
        sX = ""
        HeadingEnd = True
        WriteToXML()

        N = AddressIndent
        sTitle = "POSTAL_ADDRESS"
        sTitle2 = ""
        sX = ""
        HeadingBegin = True
        WriteToXML()

        N = AddressIndent + 1
        sTitle = "ADDRESS1"
        sTitle2 = ""
        sX = Left(AryCustAddr1(1, XSub), 35)
        WriteToXML()

        N = AddressIndent + 1
        sTitle = "ADDRESS2"
        sTitle2 = ""
        sX = Left(AryCustAddr2(1, XSub), 35)
        WriteToXML()

        N = AddressIndent + 1
        sTitle = "ADDRESS3"
        sTitle2 = ""
        sX = Left(AryCustAddr3(1, XSub), 35)
        WriteToXML()

        N = AddressIndent + 1
        sTitle = "CITY"
        sTitle2 = ""
        sX = Left(AryCustCity(1, XSub), 35)
        WriteToXML()

        N = AddressIndent + 1
        sTitle = "POSTAL_CODE"
        sTitle2 = ""
        sX = Left(AryCustPostCode(1, XSub), 35)
        WriteToXML()

        N = AddressIndent
        sTitle = "POSTAL_ADDRESS"
        sTitle2 = ""
        sX = ""
        HeadingEnd = True
        WriteToXML()

        ' The phone number is taken from slot 1 only and is not cut to 35 characters, unlike the
        ' address lines.
        N = AddressIndent
        sTitle = "PHONE"
        sTitle2 = ""
        sX = AryCustPhone1(1, XSub)
        WriteToXML()

        N = AddressIndent
        ' FAX is written every time with an empty value.
        sTitle = "FAX"
        sTitle2 = ""
        sX = ""
        WriteToXML()
    End Sub

    ''' <summary>
    ''' Clears TotLines, then prints the heading, file name, page setup and column captions only
    ''' when SomethingPrinted is false. NeedHdg is cleared on every path, including when
    ''' ReportHeading reports that printing was cancelled.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        If SomethingPrinted Then GoTo NewPageDone

        ' Address and phone are suppressed when the first 8 upper-cased characters of
        ' ReportCompany match this name or when QuateLorsFlag is set.
        If Left(UCase(ReportCompany), 8) = "QUATELOR" Or QuateLorsFlag = True Then NoAddressOrPhone = True
        MergeCols = "BE"
        HdgText = "Electronic Invoices (xml)"
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, XLWS, MergeCols, NoDateStamp, _
             TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then GoTo NewPageDone
        If XMLOutputFileName <> "" Then
            sX = "File name:  " & XMLOutputFileName
            MergeCells(XLWS, "BE", sLeftCol, sRightCol)
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, "C")).Font.Bold = True
            XLWS.Cells(XLRow, "B").Value = sX
            ' Moving down two rows leaves a blank row below the file name, and bold is switched
            ' off on the new row.
            XLRow = XLRow + 2
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, "C")).Font.Bold = False
        End If
        XLWS.ResetAllPageBreaks()
        ' Turning Zoom off and fitting to one page wide scales the sheet to the page width while
        ' its length runs over as many pages as needed.
        XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False

        ' The summary layout uses four columns, A to D, with text left-aligned in A to C and the
        ' amount right-aligned in D, down to row 300.
        If ReportFormat = "SUMMARY" Then
            sLastCol = "D"
            XLWS.Columns("A:" & sLastCol).ColumnWidth = 12
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(300, "C")).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
            XLWS.Range(XLWS.Cells(XLRow, "D"), XLWS.Cells(300, sLastCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
            XLWS.Cells(XLRow, "A").Value = "Date" : XLWS.Cells(XLRow, "B").Value = "Inv No"
            XLWS.Cells(XLRow, "C").Value = "Order No" : XLWS.Cells(XLRow, "D").Value = "Total Amount"
            XLRow = XLRow + 1
        End If

        ' Every other format uses eight columns, A to H. Columns C and D hold Order No and Comment
        ' for ORDER, and Item Code and Item Name otherwise.
        If ReportFormat <> "SUMMARY" Then
            sLastCol = "H"
            XLWS.Columns("A:" & sLastCol).ColumnWidth = 12
            XLWS.Columns("C:C").ColumnWidth = 15
            XLWS.Columns("D:D").ColumnWidth = 20
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(300, "D")).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
            XLWS.Range(XLWS.Cells(XLRow, "E"), XLWS.Cells(300, sLastCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
            XLWS.Cells(XLRow, "A").Value = "Date" : XLWS.Cells(XLRow, "B").Value = "Inv No"
            If ReportFormat = "ORDER" Then
                XLWS.Cells(XLRow, "C").Value = "Order No" : XLWS.Cells(XLRow, "D").Value = "Comment"
            Else
                XLWS.Cells(XLRow, "C").Value = "Item Code" : XLWS.Cells(XLRow, "D").Value = "Item Name"
            End If
            XLWS.Cells(XLRow, "E").Value = "Weight"
            XLWS.Cells(XLRow, "F").Value = "Sale Amount"
            XLWS.Cells(XLRow, "G").Value = "GST" : XLWS.Cells(XLRow, "H").Value = "Total Amount"
            XLRow = XLRow + 1
        End If
        ' XLRow has already moved past the captions, so XLRow - 1 underlines the caption row out
        ' to sLastCol.
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sLastCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

NewPageDone:
        NeedHdg = False
    End Sub

    Private Sub PrintCustHeading()
        sX = "Customer:  " & sCrtCustomer
        If PrintCardID Then sX = sX & "   " & AryCustIdent(CrtCustSub)
        If PrintCardAddress Then
            N = PrintAddressNbr
            If N < 1 Or N > 2 Then N = 1
            sX = sX & Space(5) & AryCustAddr1(N, CrtCustSub)
            If AryCustAddr2(N, CrtCustSub) <> "" Then sX = sX & ", " & AryCustAddr2(N, CrtCustSub)
            If AryCustAddr3(N, CrtCustSub) <> "" Then sX = sX & ", " & AryCustAddr3(N, CrtCustSub)
            If AryCustAddr4(N, CrtCustSub) <> "" Then sX = sX & ", " & AryCustAddr4(N, CrtCustSub)
            If AryCustAddr5(N, CrtCustSub) <> "" Then sX = sX & ", " & AryCustAddr5(N, CrtCustSub)
        End If
        XLWS.Cells(XLRow, "A").Value = sX
        XLRow = XLRow + 1 : ProcessingCustomer = True
    End Sub
    ''' <summary>
    ''' Writes one item row. The GST in column G is the inclusive amount minus the exclusive amount,
    ''' so 115.00 less 100.00 gives 15.00.
    ''' </summary>
    Private Sub PrintItemDetails()
        XLWS.Cells(XLRow, "E").NumberFormat = "#,##0.000"
        XLWS.Range(XLWS.Cells(XLRow, "F"), XLWS.Cells(XLRow, "H")).NumberFormat = "###,###.00"
        TotV = InvceInclSales(CrtSub) - InvceExclSales(CrtSub)

        ' The leading apostrophe makes Excel keep the date as text instead of converting it.
        XLWS.Cells(XLRow, "A").Value = "'" & sCrtDate : XLWS.Cells(XLRow, "B").Value = (sCrtInvNo)
        XLWS.Cells(XLRow, "C").Value = sCrtItemCode : XLWS.Cells(XLRow, "D").Value = sCrtItemName
        XLWS.Cells(XLRow, "E").Value = CStr(WeightV)
        XLWS.Cells(XLRow, "F").Value = CStr(InvceExclSales(CrtSub)) : XLWS.Cells(XLRow, "G").Value = CStr(TotV)
        XLWS.Cells(XLRow, "H").Value = CStr(InvceInclSales(CrtSub))
        XLRow = XLRow + 1
    End Sub
    ''' <summary>
    ''' Writes one row per invoice from the sLast fields and the Invoice totals rather than from the
    ''' current item. Weight in column E gets no number format here, unlike in PrintItemDetails.
    ''' </summary>
    Private Sub PrintOrderFormat()
        XLWS.Range(XLWS.Cells(XLRow, "F"), XLWS.Cells(XLRow, "H")).NumberFormat = "###,###.00"

        XLWS.Cells(XLRow, "A").Value = "'" & sLastDate : XLWS.Cells(XLRow, "B").Value = (sLastInvNo)
        XLWS.Cells(XLRow, "C").Value = sLastOrderNo : XLWS.Cells(XLRow, "D").Value = sLastComment
        XLWS.Cells(XLRow, "E").Value = CStr(InvoiceWeightTot)
        XLWS.Cells(XLRow, "F").Value = CStr(InvoiceExclTot) : XLWS.Cells(XLRow, "G").Value = CStr(InvoiceGSTTot)
        XLWS.Cells(XLRow, "H").Value = CStr(InvoiceInclTot)
        XLRow = XLRow + 1
    End Sub
    ''' <summary>
    ''' Writes only the date, invoice number, order number and inclusive total, in columns A to D,
    ''' to match the four-column summary captions.
    ''' </summary>
    Private Sub PrintSummaryFormat()
        XLWS.Range(XLWS.Cells(XLRow, "D"), XLWS.Cells(XLRow, "D")).NumberFormat = "###,###.00"

        XLWS.Cells(XLRow, "A").Value = "'" & sLastDate : XLWS.Cells(XLRow, "B").Value = (sLastInvNo)
        XLWS.Cells(XLRow, "C").Value = sLastOrderNo : XLWS.Cells(XLRow, "D").Value = CStr(InvoiceInclTot)
        XLRow = XLRow + 1
    End Sub
End Module
