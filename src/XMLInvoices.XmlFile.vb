' Writes a batch of invoices to output file number 1 as indented XML, one element per call to
' WriteToXML. Each writer sets the shared fields N, sTitle, sTitle2, sX and the HeadingBegin or
' HeadingEnd flag, then calls WriteToXML, which prints an opening tag, a closing tag or a one-line
' element and then clears the flags and attributes. Tags opened in one method are closed in
' another, so the calls must run in order for the tags to balance. The order is: open the file and
' root, write the supplier block and open the invoice list, then per invoice the header, the bill
' block, one item per line and the totals, and finally close the list, root and file. Field values
' come from shared customer and invoice arrays indexed by CrtCustSub, CrtSub, HeadOfficeSub and
' MerchantSub.
Partial Module XMLInvoices

	''' <summary>
	''' Opens an INVOICE element and its INVOICE_HEADER and writes the numbers, dates, references
	''' and delivery address; MakeXMLBillHeading must follow to close the header.
	''' </summary>
	Private Sub XMLInvoiceHeader()
		' XML HEADER FOR INVOICES
		N = 3 : sTitle = "INVOICE" : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
		N = 4 : sTitle = "INVOICE_HEADER" : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
		N = 5 : sTitle = "INVOICE_CREDIT" : sTitle2 = ""
		' Credits are labelled "Credit Note" and also get a CREDIT_NOTE_NUM carrying the same
		' number as INVOICE_NUM; other invoices are labelled "Tax Invoice".
		If ThisIsCredit Then
			sX = "Credit Note"
		Else
			sX = "Tax Invoice"
		End If
		Call WriteToXML()
		N = 5 : sTitle = "INVOICE_NUM" : sTitle2 = "" : sX = sCrtInvNo : Call WriteToXML()
		If ThisIsCredit Then
			N = 5 : sTitle = "CREDIT_NOTE_NUM" : sTitle2 = "" : sX = sCrtInvNo : Call WriteToXML()
		End If
		N = 5 : sTitle = "INVOICE_DATE" : sTitle2 = "" : sX = sCrtInvDateXML : Call WriteToXML()
		' Both store reference elements carry the same customer identifier.
		N = 5 : sTitle = "SUPPLIER_STORE_REFERENCE" : sTitle2 = "" : sX = AryCustIdent(CrtCustSub) : Call WriteToXML()
		N = 5 : sTitle = "FOODSTUFFS_STORE_REFERENCE" : sTitle2 = "" : sX = AryCustIdent(CrtCustSub) : Call WriteToXML()
		N = 5 : sTitle = "ORDER_NUM" : sTitle2 = ""
		' A blank customer PO becomes "0" only when AllowBlankOrders is set; otherwise sCrtOrderNo
		' is written whatever it holds.
		If InvceCustPO(CrtSub) = "" And AllowBlankOrders Then
			sX = "0"
		Else
			sX = sCrtOrderNo
		End If
		Call WriteToXML()
		' The dispatch date is the invoice date with a midnight time appended.
		N = 5 : sTitle = "DISPATCH_DATE" : sTitle2 = "" : sX = sCrtInvDateXML & "T00:00:00" : Call WriteToXML()
		N = 5 : sTitle = "PACKING_SLIP" : sTitle2 = "" : sX = sCrtInvNo : Call WriteToXML()
		' DELIVERY ADDRESS
		N = 5 : sTitle = "DELIVER_ADDRESS" : sTitle2 = "" : sX = "" : HeadingBegin = True : Call WriteToXML()
		' Delivery address lines come from the second entry of the address arrays' first dimension
		' and are cut to 35 characters each.
		N = 6 : sTitle = "ADDRESS1" : sTitle2 = "" : sX = Left(AryCustAddr1(2, CrtCustSub), 35) : Call WriteToXML()
		N = 6 : sTitle = "ADDRESS2" : sTitle2 = "" : sX = Left(AryCustAddr2(2, CrtCustSub), 35) : Call WriteToXML()
		N = 6 : sTitle = "ADDRESS3" : sTitle2 = "" : sX = Left(AryCustAddr3(2, CrtCustSub), 35) : Call WriteToXML()
		N = 6 : sTitle = "CITY" : sTitle2 = "" : sX = Left(AryCustCity(2, CrtCustSub), 35) : Call WriteToXML()
		N = 6 : sTitle = "POSTAL_CODE" : sTitle2 = "" : sX = Left(AryCustPostCode(2, CrtCustSub), 35) : Call WriteToXML()
		N = 5 : sTitle = "DELIVER_ADDRESS" : sTitle2 = "" : sX = "" : HeadingEnd = True : Call WriteToXML()
		' END OF HEADER BLOCK
		ProcessingCustomer = True
	End Sub

	''' <summary>
	''' Closes the item list, writes the control totals and closes the INVOICE element, then zeroes
	''' the per-invoice counters before the next invoice.
	''' </summary>
	Private Sub XMLInvoiceTotal()
		N = 4 : sTitle = "LINES" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
		N = 4 : sTitle = "CONTROL" : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
		N = 5 : sTitle = "SEQUENCE_NUMBER" : sTitle2 = "" : sX = sSequenceNbr : Call WriteToXML()
		N = 5 : sTitle = "LINES_INVOICED" : sTitle2 = "" : sX = CStr(LinesThisInvoice) : Call WriteToXML()
		' DeliveredQty is rounded to whole units before both quantity totals are written, so the
		' ordered and delivery totals are always equal.
		N = 5 : sTitle = "TOTAL_QTY_ORDERED" : sTitle2 = "" : Call Roundup(DeliveredQty, 0) : sX = CStr(DeliveredQty) : Call WriteToXML()
		N = 5 : sTitle = "TOTAL_QTY_FOR_DELIVERY" : sTitle2 = "" : sX = CStr(DeliveredQty) : Call WriteToXML()
		N = 4 : sTitle = "CONTROL" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
		N = 3 : sTitle = "INVOICE" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
		' CLEAR FOR THE NEXT PIECE
		ProcessingCustomer = False
		DeliveredQty = 0
		DiscountPC = 0
		LinesThisInvoice = 0
	End Sub

	''' <summary>
	''' Closes the INVOICELIST opened by MakeXMLSupplierHeading and the root opened by
	''' MakeNewXMLFile, then closes file number 1.
	''' </summary>
	Private Sub CloseXMLFile()
		' THIS CLOSES DOWN THE XML OUTPUT FILE
		N = 2 : sTitle = "INVOICELIST" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
		N = 1 : sTitle = "INVOICES_150" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
		FileClose(1)
	End Sub

	''' <summary>
	''' Writes one INVOICE_LINE inside the LINES element that MakeXMLBillHeading opened.
	''' </summary>
	Private Sub WriteXMLItem()
		' XML WRITER FOR ITEM LINES
		N = 4 : sTitle = "INVOICE_LINE" : sX = "" : HeadingBegin = True : Call WriteToXML()
		N = 5 : sTitle = "SUPPLIER_PRODUCT" : sX = sCrtBarcode : Call WriteToXML()
		N = 5 : sTitle = "BARCODE_PRODUCT" : sX = sCrtBarcode : Call WriteToXML()
		N = 5 : sTitle = "PRODUCT_DESC" : sX = Left(sCrtItemName, 50) : Call WriteToXML()
		' Int drops the fraction, so a quantity of 2.7 is written as 2.
		N = 5 : sTitle = "QTY_ORDERED" : sX = CStr(Int(InvceQty(CrtSub))) : Call WriteToXML()
		' The unit-of-measure attribute rides in sTitle2, which WriteToXML prints after a space
		' and clears once written.
		N = 5 : sTitle = "UNIT_OF_MEASURE" : sTitle2 = " uomcode=" & sDQ & sCrtSellUnit & sDQ : sX = "1" : Call WriteToXML()
		N = 5 : sTitle = "QTY_FOR_DELIVERY" : sTitle2 = "" : sX = CStr(Int(InvceQty(CrtSub))) : Call WriteToXML()
		N = 5 : sTitle = "TOTAL_WEIGHT" : sTitle2 = "weightcode=" & sDQ & "KG" & sDQ : sX = sCrtTotalWeight : Call WriteToXML()
		N = 5 : sTitle = "PRICING_DETAIL" : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
		sTitle = "PRICE_BEFORE_DISCOUNT" : sTitle2 = "" : Call Roundup(PriceBeforeDiscV, 4) : sX = CStr(PriceBeforeDiscV) : Call AddZeros(sX, 4) : N = 6 : Call WriteToXML()
		sTitle = "PRICE" : sTitle2 = "" : Call Roundup(PriceAfterDiscV, 4) : sX = CStr(PriceAfterDiscV) : Call AddZeros(sX, 4) : N = 6 : Call WriteToXML()
		N = 6 : sTitle = "PRICE_UNIT_OF_MEASURE" : sTitle2 = " priceuomcode=" & sDQ & "KG" & sDQ : sX = "1" : Call WriteToXML()
		N = 6 : sTitle = "DISCOUNT" : sTitle2 = ""
		If ItemDiscount Then
			sX = "true"
		Else
			sX = "false"
		End If
		Call WriteToXML()
		' DISCOUNT SECTION
		If ItemDiscount Then
			N = 7 : sTitle = "DISCOUNT_LIST" : sTitle2 = "" : sX = "" : HeadingBegin = True : Call WriteToXML()
			sTitle = "DISCOUNT_AMOUNT"
			' The discount fraction is scaled to a percentage, for example DiscountPC 0.125 gives
			' TotV 12.5, then used both as the discountvalue attribute and, prefixed with "-%", as
			' the element text.
			TotV = CDec(DiscountPC * 100) : Call Roundup(TotV, 4) : sX = CStr(TotV) : Call AddZeros(sX, 4)
			sTitle2 = "discounttype=" & sDQ & "%" & sDQ & " discountvalue=" & sDQ & sX & sDQ
			sX = "-%" & sX
			' WriteToXML clears PercentSignOkay after the next write, so it covers only this one
			' element.
			PercentSignOkay = True
			N = 8 : Call WriteToXML()
			N = 7 : sTitle = "DISCOUNT_LIST" : sTitle2 = "" : sX = "" : HeadingEnd = True : Call WriteToXML()
		End If
		N = 6 : sTitle = "BONUS_STOCK" : sTitle2 = "" : sX = "false" : Call WriteToXML()
		sTitle = "LINE_PRICE" : sTitle2 = "" : sX = CStr(LinePriceV) : Call AddZeros(sX, 4) : N = 6 : Call WriteToXML()
		' END OF LINE ITEM
		N = 5 : sTitle = "PRICING_DETAIL" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
		N = 4 : sTitle = "INVOICE_LINE" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
		' Number of items written off - NB this is NOT the same as the number of products for adjusting stock and will usually be smaller
		TotLines += 1
		' END OF ITEMS BLOCK
	End Sub

	''' <summary>
	''' N is the depth of the element, not the raw indent.
	''' </summary>
	Private Sub WriteToXML()
		' Strips out the unwanted Carriage returns or Linefeeds from the data stream. Also Apostrophes.
		' Inputs	: N, sTitle, sTitle2, sX
		' Outputs   : the N Spaces and sTitle printed to the XMLOutputFile

		sChr = sTitle2 : Call StripSpecial(sChr) : sTitle2 = sChr
		sChr = sX : Call StripSpecial(sChr) : sX = sChr
		' because of the way the XML data strings are dealt with, the strings need to wind the N value back
		' in the second case where a string is to be printed a Heading Begin or an Heading End, an
		' N value of 1 more than it should be is used. Uggh!
		N -= 1
		' HeadingBegin prints a bare opening tag and HeadingEnd a closing tag; otherwise the
		' element is printed on one line with any attributes, the value and its closing tag.
		If HeadingBegin Then
			PrintLine(1, Space(N * 2) & "<" & sTitle & ">")
			' Begin XML Response	(HeadingBegin)
		ElseIf HeadingEnd Then
			PrintLine(1, Space(N * 2) & "</" & sTitle & ">")
			' End XML Response		(HeadingEnd)
		Else
			Print(1, Space(N * 2) & "<" & sTitle)
			If sTitle2 <> "" Then Print(1, " " & sTitle2)
			PrintLine(1, ">" & sX & "</" & sTitle & ">")
		End If
		' Clearing the flags and attribute makes the next call a plain element unless the caller
		' sets them again.
		HeadingBegin = False
		HeadingEnd = False
		sTitle2 = ""
		PercentSignOkay = False
	End Sub

	''' <summary>
	''' Creates the output file, writes the root tag with its attributes, and builds the batch
	''' sequence number used later in each invoice's CONTROL block.
	''' </summary>
	Private Sub MakeNewXMLFile()
		Call GetXMFileName(sXFile)
		sXFile &= ".XML"
		XMLOutputFileName = sXFile
		' OpenMode.Output replaces any existing file of that name; every writer in this module
		' prints to file number 1.
		FileOpen(1, XMLOutputPathName & XMLOutputFileName, OpenMode.Output)
		Print(1, "<INVOICES_150 partner=" & sDQ & UCase(sCrtPartner) & sDQ)
		Print(1, " transaction=" & sDQ & "INVOICE" & sDQ & " version=" & sDQ & "1.50" & sDQ)
		' DateString is month-day-year, so the year at position 7, month at 1 and day at 4 are
		' rearranged into year-month-day; TimeString supplies hours, minutes and seconds.
		Print(1, " timestamp=" & sDQ & Mid(DateString, 7, 4) & "-" & Mid(DateString, 1, 2) & "-" & Mid(DateString, 4, 2))
		Print(1, "T" & Mid(TimeString, 1, 2) & ":" & Mid(TimeString, 4, 2) & ":" & Mid(TimeString, 7, 2) & sDQ)
		' The root tag is left open here and closed by CloseXMLFile.
		PrintLine(1, " document_mode=" & sDQ & XMLRunMode & sDQ & ">")
		' To generate the sequencing of the XML batch runs is - 4 digit year, 2 digit month, 2 digit day, 2 digit
		' hour (24 hr clock), 2 digit minute.
		sSequenceNbr = Mid(DateString, 7, 4) & Mid(DateString, 1, 2) & Mid(DateString, 4, 2)
		sSequenceNbr = sSequenceNbr & Mid(TimeString, 1, 2) & Mid(TimeString, 4, 2)
	End Sub

	''' <summary>
	''' Writes a CUSTOMER block for the head office, with its name, EAN prefix and address.
	''' </summary>
	Private Sub MakeXMLHeadOffHeading()
		sTitle = "CUSTOMER" : N = 2 : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
		N = 3 : sTitle = "COMPANY" : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
		N = 4 : sTitle = "NAME" : sTitle2 = "" : sX = AryCustName(HeadOfficeSub) : Call WriteToXML()
		N = 4 : sTitle = "ORG_ID" : sTitle2 = "OrgType=" & sDQ & "EAN_Prefix" & sDQ : sX = XMLCustomerEANPrefix : Call WriteToXML()
		' XMLWriteAddress gets the array index and uses AddressIndent, set just before, for the
		' indentation of the address elements.
		XSub = HeadOfficeSub : AddressIndent = 4 : Call XMLWriteAddress(XSub)
		N = 3 : sTitle = "COMPANY" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()

		' These codes are written as empty elements.
		N = 3 : sTitle = "SUPPLIER_STORE_CODE" : sTitle2 = "" : sX = "" : Call WriteToXML()
		N = 3 : sTitle = "STORE_OWNER_CODE" : sTitle2 = "" : sX = "" : Call WriteToXML()
		N = 2 : sTitle = "CUSTOMER" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
	End Sub

	''' <summary>
	''' Writes the BILL_TO block and the invoice money totals, then closes INVOICE_HEADER and opens
	''' LINES for the item lines.
	''' </summary>
	Private Sub MakeXMLBillHeading()
		sTitle = "BILL_TO" : N = 5 : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
		N = 6 : sTitle = "COMPANY" : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
		N = 7 : sTitle = "NAME" : sTitle2 = "" : sX = AryCustName(HeadOfficeSub) : Call WriteToXML()
		N = 7 : sTitle = "ORG_ID" : sTitle2 = "OrgType=" & sDQ & "EAN_Prefix" & sDQ : sX = XMLCustomerEANPrefix : Call WriteToXML()
		XSub = HeadOfficeSub : AddressIndent = 7 : Call XMLWriteAddress(XSub)
		N = 6 : sTitle = "COMPANY" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
		N = 5 : sTitle = "BILL_TO" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()

		N = 5 : sTitle = "CURRENCY" : sTitle2 = "" : sX = "NZD" : Call WriteToXML()
		' Both the before-discount and before-GST totals are taken from InvTotAfterDiscV, and
		' TOTAL_DISCOUNT is always "0.00".
		sTitle = "PRICE_BEFORE_DISCOUNT" : sTitle2 = "" : Call Roundup(InvTotAfterDiscV, 4) : sX = CStr(InvTotAfterDiscV) : Call AddZeros(sX, 4) : N = 5 : Call WriteToXML()
		sTitle = "TOTAL_DISCOUNT" : sTitle2 = "" : sX = "0.00" : Call AddZeros(sX, 4) : N = 5 : Call WriteToXML()
		sTitle = "PRICE_BEFORE_GST" : sTitle2 = "" : Call Roundup(InvTotAfterDiscV, 4) : sX = CStr(InvTotAfterDiscV) : Call AddZeros(sX, 4) : N = 5 : Call WriteToXML()
		sTitle = "TOTAL_GST" : sTitle2 = "" : Call Roundup(InvceTotalTax(CrtSub), 4) : sX = CStr(InvceTotalTax(CrtSub)) : Call AddZeros(sX, 4) : N = 5 : Call WriteToXML()
		sTitle = "TOTAL_PRICE" : sTitle2 = ""
		' The total adds the lines total and the tax, for example 100 plus 15 gives 115.
		TotV = InvceTotalLines(CrtSub) + InvceTotalTax(CrtSub)
		Call Roundup(TotV, 4) : sX = CStr(TotV) : Call AddZeros(sX, 4) : N = 5 : Call WriteToXML()
		N = 4 : sTitle = "INVOICE_HEADER" : sTitle2 = "" : sX = "" : HeadingEnd = True : Call WriteToXML()
		' LINES is left open for WriteXMLItem and closed by XMLInvoiceTotal.
		N = 4 : sTitle = "LINES" : sX = "" : HeadingBegin = True : Call WriteToXML()
	End Sub

	Private Sub MakeXMLSupplierHeading()
		' The Original Local file format had the heading information for the invoice batch file
		' somewhere between the invoice lines and the trailer, this isn't realy friendly for an
		' import process, so here I have to add the header here, the choices for writing XML files
		' from FIS Proc, make for very little flexibility.

		N = 2 : sTitle = "SUPPLIER" : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
		N = 3 : sTitle = "COMPANY" : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
		N = 4 : sTitle = "NAME" : sTitle2 = "" : sX = AryCustName(MerchantSub) : Call WriteToXML()
		N = 4 : sTitle = "ORG_ID" : sTitle2 = "OrgType=" & sDQ & "EAN_Prefix" & sDQ : sX = SupplierEANPrefix : Call WriteToXML()
		XSub = MerchantSub : AddressIndent = 4 : Call XMLWriteAddress(XSub)
		N = 3 : sTitle = "COMPANY" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
		N = 3 : sTitle = "SUPPLIER_INTERNAL_CODE" : sTitle2 = "" : sX = "" : Call WriteToXML()
		N = 3 : sTitle = "FOODSTUFFS_SUPPLIER_CODE" : sTitle2 = "" : sX = SupplierCode : Call WriteToXML()
		N = 3 : sTitle = "GST" : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
		' The GST rate is written as a fixed 15.
		N = 4 : sTitle = "GST_RATE" : sTitle2 = "" : sX = "15" : Call WriteToXML()
		N = 4 : sTitle = "GST_NUMBER" : sTitle2 = "" : sX = SupplierGSTNo : Call WriteToXML()
		N = 3 : sTitle = "GST" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
		N = 2 : sTitle = "SUPPLIER" : sTitle2 = "" : HeadingEnd = True : sX = "" : Call WriteToXML()
		' INVOICELIST stays open across all invoices until CloseXMLFile closes it.
		N = 2 : sTitle = "INVOICELIST" : sTitle2 = "" : HeadingBegin = True : sX = "" : Call WriteToXML()
	End Sub
End Module
