' These routines share their inputs and outputs through module-level variables rather than
' parameters, so callers must set the inputs before each call and read the results afterwards. One
' routine looks up the discount totals for the current sale and falls back to the invoice line
' total when the sale has no discount entry. Another splits the head office card ID held in sX
' into a supplier ID and a supplier code, and reports success through Okay. The last rebuilds the
' customer arrays from the main card arrays, tagging each card as merchant, head office or neither
' from its linked custom list entry.
Imports System.Reflection

Partial Module XMLInvoices

    ''' <summary>
    ''' Callers set XSaleUID and CrtSub first, then read InvTotBeforeDiscV, InvTotAfterDiscV and
    ''' InvTotDiscV.
    ''' </summary>
    Private Sub GetInvDiscount()

        ' A linear search over entries 1 to TotDiscSub keeps the first match, and DiscSub stays 0
        ' when nothing matches or TotDiscSub is 0.
        DiscSub = 0
        For I = 1 To TotDiscSub
            If InvoiceUID(I) = XSaleUID Then
                DiscSub = I
                Exit For
            End If
        Next I

        ' The totals are cleared first so that no values from a previous sale carry over into the
        ' fallback branch.
        InvTotDiscV = 0
        InvTotBeforeDiscV = 0
        InvTotAfterDiscV = 0

        If DiscSub > 0 Then
            InvTotBeforeDiscV = InvoiceTotBeforeDisc(DiscSub)
            InvTotAfterDiscV = InvoiceAfterDisc(DiscSub)
            InvTotDiscV = InvoiceDiscAmt(DiscSub)
        Else
            ' With no discount entry, the before and after totals both equal the invoice's line
            ' total, and the discount stays 0.
            InvTotBeforeDiscV = InvceTotalLines(CrtSub)
            InvTotAfterDiscV = InvceTotalLines(CrtSub)
        End If

    End Sub

    ''' <summary>
    ''' sX must hold the card ID before the call, and callers should test Okay, which stays False on
    ''' every early exit.
    ''' </summary>
    Private Sub GetHODetails()

        'To get the XMLSupplier ID and Card ID
        '------------------------------------------------

        Okay = False

        ' Only the first hyphen splits the text, so any later hyphens fall into the supplier code
        ' part.
        N = InStr(sX, "-")
        If N = 0 Then
            sTxt = "The CardID for the Head Office should include your ExchangeID and Supplier Code separated by a hyphen" & vbNewLine
            sTxt &= "Please set up your ExchangeID and AccountID in the Head Office card"
            N = MsgBox(sTxt, vbOKOnly, "Head Office ExchangeID")
            Exit Sub
        End If

        XMLDetailsSupplierID = ""
        ' Characters for which IsNumeric_Renamed returns nonzero are appended in order and all
        ' others are dropped; for a hyphen at position 5, only positions 1 to 4 are scanned.
        For L = 1 To N - 1 'The number before the '-'
            sChr = Mid(sX, L, 1)
            If IsNumeric_Renamed(sChr) <> 0 Then XMLDetailsSupplierID &= sChr
        Next L
        If XMLDetailsSupplierID = "" Then
            sTxt = "No Head Office ExchangeID found for " & SelectedGroup & vbNewLine
            sTxt &= "Please set up your Merchant ID in the Head Office card"
            N = MsgBox(sTxt, vbOKOnly, "Head Office Merchant ID")
            Exit Sub
        End If

        XMLDetailsSupplierCode = ""
        ' Scanning starts just after the hyphen and runs to the end of sX, applying the same
        ' character filter as the ID part.
        For I = N + 1 To Len(sX)  'The number after the '-' = Supplier code
            sChr = Mid(sX, I, 1)
            If IsNumeric_Renamed(sChr) <> 0 Then XMLDetailsSupplierCode &= sChr
        Next I
        If XMLDetailsSupplierCode = "" Then
            sTxt = "No Head Office Supplier code found for " & SelectedGroup & vbNewLine
            sTxt &= "Please set up your Merchant ID in the Head Office card"
            N = MsgBox(sTxt, vbOKOnly, "Head Office Merchant ID")
            Exit Sub
        End If

        ' Okay is set only after both parts have produced a non-empty string.
        Okay = True

    End Sub

    ''' <summary>
    ''' Every main card from 1 to TotMainCrdSub is appended, so TotCustSub equals TotMainCrdSub at
    ''' the end, and index 0 of each array is never filled.
    ''' </summary>
    Sub CopyCustomerArray()

        TotCustSub = 0
        MaxCustSub = 0

        ' ReDim without Preserve discards all earlier contents, leaving each array with the single
        ' element 0. AryBox1 to AryBox4, AryCustGroup, AryCustOfficeType, AryCustTotal and
        ' AryNoStoreID are sized in step with the others but are not written here, so their
        ' entries keep default values.
        ReDim AryCustRecUID(MaxCustSub)
        ReDim AryCustIdent(MaxCustSub)
        ReDim AryCustName(MaxCustSub)
        ReDim AryCustFstName(MaxCustSub)
        ReDim AryCustLstName(MaxCustSub)
        ReDim AryCustIndividual(MaxCustSub)
        ' The first dimension holds address sets 1 and 2, which are both copied below, and slot 0
        ' of that dimension goes unused.
        ReDim AryCustAddr1(2, MaxCustSub)
        ReDim AryCustAddr2(2, MaxCustSub)
        ReDim AryCustAddr3(2, MaxCustSub)
        ReDim AryCustAddr4(2, MaxCustSub)
        ReDim AryCustAddr5(2, MaxCustSub)
        ReDim AryCustCity(2, MaxCustSub)
        ReDim AryCustState(2, MaxCustSub)
        ReDim AryCustPostCode(2, MaxCustSub)
        ReDim AryCustCountry(2, MaxCustSub)
        ReDim AryCustPhone1(2, MaxCustSub)
        ReDim AryCustEmail(2, MaxCustSub)
        ReDim AryCustList1ID(MaxCustSub)
        ReDim AryCustList2ID(MaxCustSub)
        ReDim AryCustList3ID(MaxCustSub)
        ReDim AryCustField1(MaxCustSub)
        ReDim AryCustField2(MaxCustSub)
        ReDim AryCustField3(MaxCustSub)
        ReDim AryCustStatus(MaxCustSub)
        ReDim AryCustNotes(MaxCustSub)
        ReDim AryBalFwd(MaxCustSub)
        ReDim AryBox1(MaxCustSub)
        ReDim AryBox2(MaxCustSub)
        ReDim AryBox3(MaxCustSub)
        ReDim AryBox4(MaxCustSub)
        ReDim AryCustGroup(MaxCustSub)
        ReDim AryCustOfficeType(MaxCustSub)
        ReDim AryCustTotal(MaxCustSub)
        ReDim AryNoStoreID(MaxCustSub)

        For CustSub = 1 To TotMainCrdSub

            Okay = True

            sStatus = ""
            ' StoreBoxNbr picks which of the card's three list IDs is matched against the custom
            ' lists.
            If StoreBoxNbr = 1 Then XListID = MainCrdList1ID(CustSub)
            If StoreBoxNbr = 2 Then XListID = MainCrdList2ID(CustSub)
            If StoreBoxNbr = 3 Then XListID = MainCrdList3ID(CustSub)

            'Get STATUS from Linked List
            sStatus = ""
            ' Because the list ID is compared with ListSub itself, it acts as an index into the
            ' custom list arrays. That entry must also belong to list StoreBoxNbr, and its text is
            ' compared case-insensitively.
            For ListSub = 1 To TotListSub
                ' Text equal to MERCHANT gives "M" and text equal to HeadOfficeText gives "HO";
                ' any other text, or no matching entry, leaves the status empty.
                If CustomListNbr(ListSub) = StoreBoxNbr And ListSub = XListID Then
                    If UCase(CustomListText(ListSub)) = "MERCHANT" Then
                        sStatus = "M"
                        Exit For
                    ElseIf UCase(CustomListText(ListSub)) = UCase(HeadOfficeText) Then
                        sStatus = "HO"
                        Exit For
                    End If
                End If
            Next

            TotCustSub += 1

            ' Capacity grows in steps of 200 and Preserve keeps the existing entries, so the first
            ' card raises MaxCustSub to 200 and card 201 raises it to 400. Every array has to be
            ' grown in the same step, or later writes at TotCustSub would go past its bounds.
            If TotCustSub > MaxCustSub Then

                MaxCustSub = MaxCustSub + 200
                ReDim Preserve AryCustRecUID(MaxCustSub)
                ReDim Preserve AryCustIdent(MaxCustSub)
                ReDim Preserve AryCustName(MaxCustSub)
                ReDim Preserve AryCustFstName(MaxCustSub)
                ReDim Preserve AryCustLstName(MaxCustSub)
                ReDim Preserve AryCustIndividual(MaxCustSub)
                ReDim Preserve AryCustAddr1(2, MaxCustSub)
                ReDim Preserve AryCustAddr2(2, MaxCustSub)
                ReDim Preserve AryCustAddr3(2, MaxCustSub)
                ReDim Preserve AryCustAddr4(2, MaxCustSub)
                ReDim Preserve AryCustAddr5(2, MaxCustSub)
                ReDim Preserve AryCustCity(2, MaxCustSub)
                ReDim Preserve AryCustState(2, MaxCustSub)
                ReDim Preserve AryCustPostCode(2, MaxCustSub)
                ReDim Preserve AryCustCountry(2, MaxCustSub)
                ReDim Preserve AryCustPhone1(2, MaxCustSub)
                ReDim Preserve AryCustEmail(2, MaxCustSub)
                ReDim Preserve AryCustList1ID(MaxCustSub)
                ReDim Preserve AryCustList2ID(MaxCustSub)
                ReDim Preserve AryCustList3ID(MaxCustSub)
                ReDim Preserve AryCustField1(MaxCustSub)
                ReDim Preserve AryCustField2(MaxCustSub)
                ReDim Preserve AryCustField3(MaxCustSub)
                ReDim Preserve AryCustStatus(MaxCustSub)
                ReDim Preserve AryCustNotes(MaxCustSub)
                ReDim Preserve AryBalFwd(MaxCustSub)
                ReDim Preserve AryBox1(MaxCustSub)
                ReDim Preserve AryBox2(MaxCustSub)
                ReDim Preserve AryBox3(MaxCustSub)
                ReDim Preserve AryBox4(MaxCustSub)
                ReDim Preserve AryCustGroup(MaxCustSub)
                ReDim Preserve AryCustOfficeType(MaxCustSub)
                ReDim Preserve AryCustTotal(MaxCustSub)
                ReDim Preserve AryNoStoreID(MaxCustSub)

            End If

            ' Each field is copied from card CustSub into slot TotCustSub, and these two indexes
            ' stay equal here because no card is skipped.
            AryCustRecUID(TotCustSub) = MainCrdUID(CustSub)
            AryCustIdent(TotCustSub) = MainCrdDisplayID(CustSub)
            AryCustName(TotCustSub) = MainCrdName(CustSub)
            AryCustFstName(TotCustSub) = MainCrdFirstName(CustSub)
            AryCustLstName(TotCustSub) = MainCrdLastName(CustSub)
            AryCustIndividual(TotCustSub) = MainCrdIndividual(CustSub)
            AryCustAddr1(1, TotCustSub) = MainCrdAddr1(1, CustSub)
            AryCustAddr2(1, TotCustSub) = MainCrdAddr2(1, CustSub)
            AryCustAddr3(1, TotCustSub) = MainCrdAddr3(1, CustSub)
            AryCustAddr4(1, TotCustSub) = MainCrdAddr4(1, CustSub)
            AryCustAddr5(1, TotCustSub) = MainCrdAddr5(1, CustSub)
            AryCustAddr1(2, TotCustSub) = MainCrdAddr1(2, CustSub)
            AryCustAddr2(2, TotCustSub) = MainCrdAddr2(2, CustSub)
            AryCustAddr3(2, TotCustSub) = MainCrdAddr3(2, CustSub)
            AryCustAddr4(2, TotCustSub) = MainCrdAddr4(2, CustSub)
            AryCustAddr5(2, TotCustSub) = MainCrdAddr5(2, CustSub)
            AryCustCity(1, TotCustSub) = MainCrdCity(1, CustSub)
            AryCustState(1, TotCustSub) = MainCrdState(1, CustSub)
            AryCustPostCode(1, TotCustSub) = MainCrdPostCode(1, CustSub)
            AryCustCountry(1, TotCustSub) = MainCrdCountry(1, CustSub)
            AryCustPhone1(1, TotCustSub) = MainCrdPhone1(1, CustSub)
            AryCustEmail(1, TotCustSub) = MainCrdEmail(1, CustSub)
            AryCustCity(2, TotCustSub) = MainCrdCity(2, CustSub)
            AryCustState(2, TotCustSub) = MainCrdState(2, CustSub)
            AryCustPostCode(2, TotCustSub) = MainCrdPostCode(2, CustSub)
            AryCustCountry(2, TotCustSub) = MainCrdCountry(2, CustSub)
            AryCustPhone1(2, TotCustSub) = MainCrdPhone1(2, CustSub)
            AryCustEmail(2, TotCustSub) = MainCrdEmail(2, CustSub)
            AryCustList1ID(TotCustSub) = MainCrdList1ID(CustSub)
            AryCustList2ID(TotCustSub) = MainCrdList2ID(CustSub)
            AryCustList3ID(TotCustSub) = MainCrdList3ID(CustSub)
            AryCustField1(TotCustSub) = MainCrdField1(CustSub)
            AryCustField2(TotCustSub) = MainCrdField2(CustSub)
            AryCustField3(TotCustSub) = MainCrdField3(CustSub)
            ' The status worked out above for this card is stored alongside its copied fields.
            AryCustStatus(TotCustSub) = sStatus
            AryCustNotes(TotCustSub) = MainCrdNotes(CustSub)
            AryBalFwd(TotCustSub) = MainCrdBalFwd(CustSub)

        Next CustSub

    End Sub

End Module
