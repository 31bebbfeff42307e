' Reads one customer group's sales lines for a chosen date range, checks them, and writes them out
' as XML invoice records, optionally with an Excel report. First it checks setup: the date range,
' the Group and Business Type custom lists, the GST number, item and card data, and the head
' office and merchant cards that supply EAN prefixes, supplier codes and email details. It then
' validates order numbers, barcodes and quantities, makes each sale's line totals agree with its
' header total, and works out discounted prices per line. The selected lines are ordered by a
' fixed-width sort key and walked in a control-break loop that compares sLast* keys to spot a new
' group, customer or invoice. Nearly all state sits in module-level arrays and flags shared with
' the called routines: the parallel Invce* arrays indexed by sale line and the Ary* customer
' arrays indexed by CustSub. Most early exits call MainWrapup first.
Imports System.IO
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports VB = Microsoft.VisualBasic
Partial Module XMLInvoices

    ''' <summary>
    ''' Runs the whole export in one pass, and the stages must stay in this order. Each stage fills
    ''' module-level arrays that the next one reads: items and cards, then custom-list texts, then
    ''' the group and head office, then sale lines, then checks, then the sort key, then output.
    ''' </summary>
    Public Sub Invoices(ByRef RptNo As String)
        'Print Analysis Report entries

        MaxInvceSub = 0
        ' Cuts every per-line Invce array back to one element so nothing from a previous run
        ' survives. Element 0 is never used, because every loop over the lines starts at 1.
        ReDim InvceType(MaxInvceSub)
        ReDim InvceSaleUID(MaxInvceSub)
        ReDim InvceCustSub(MaxInvceSub)
        ReDim InvceItemSub(MaxInvceSub)
        ReDim InvceItemCode(MaxInvceSub)
        ReDim InvceItemName(MaxInvceSub)
        ReDim InvceDate(MaxInvceSub)
        ReDim InvceInvNo(MaxInvceSub)
        ReDim InvceDescr(MaxInvceSub)
        ReDim InvceQty(MaxInvceSub)
        ReDim Invceprice(MaxInvceSub)
        ReDim InvceExclSales(MaxInvceSub)
        ReDim InvceInclSales(MaxInvceSub)
        ReDim InvceDiscount(MaxInvceSub)
        ReDim InvceCOS(MaxInvceSub)
        ReDim InvceTotalLines(MaxInvceSub)
        ReDim InvceTotalTax(MaxInvceSub)
        ReDim InvceCustPO(MaxInvceSub)
        ReDim InvcePrmDate(MaxInvceSub)
        ReDim InvceComments(MaxInvceSub)
        ReDim InvceBalance(MaxInvceSub)
        ReDim InvceStatus(MaxInvceSub)
        ReDim InvceLocnID(MaxInvceSub)
        ReDim InvceMemo(MaxInvceSub)
        ReDim InvcePriceBeforeDisc(MaxInvceSub)
        ReDim InvcePriceAfterDisc(MaxInvceSub)
        ReDim InvceLinePrice(MaxInvceSub)

        ' Per-sale discount arrays, searched by sale UID in the discount pass. They start empty
        ' because TotDiscSub is zeroed below.
        MaxDiscSub = 0
        ReDim InvoiceUID(MaxDiscSub)
        ReDim InvoiceTotBeforeDisc(MaxDiscSub)              'Total of item line amts before disc
        ReDim InvoiceDiscAmt(MaxDiscSub)                    'Discount amt for the invoice
        ReDim InvoicediscPC(MaxDiscSub)
        ReDim InvoiceAfterDisc(MaxDiscSub)                  'Invoice total after disc has been deducted

        Dim XMLDisc As Decimal
        Dim CurrDisc As Decimal
        Dim sPaymentType, sSaleType As String
        Dim PayTerms As Short

        Dim InvceCat(MaxInvceSub) As String                 'Holds the category for the current entry - based on invoice No, 
        Dim SortItem() As String                            'Stores the list of customers
        Dim SortedItem() As String
        Dim Head() As String

        ' SortItem first collects distinct group names, growing 20 at a time. It is re-dimensioned
        ' later to hold the invoice sort keys.
        MaxGroupSub = 1
        ReDim SortItem(MaxGroupSub)

        '   Set up 2 lines of Head Office Addresses
        ReDim HO_AddrName(1)
        ReDim HO_AddrLine(6)                                '7 lines of address details for Head office

        '****************************  Set up array for addresses
        ReDim Head(80)
        '****************************  End of array for addresses

        MaxArySub = 1
        Dim InvDate(MaxArySub) As Short
        Dim PageNumber(MaxArySub) As String
        Dim CustCode(MaxArySub) As String
        Dim XAmount(MaxArySub) As String
        Dim AmtTotal(MaxArySub) As String
        Dim InvAmount(MaxArySub) As Decimal

        ' Every counter, running total and sLast* key is reset here. Because the sLast* keys are
        ' blank, the first sorted line always counts as a new group, customer and invoice. -1 is
        ' used as True in the flag settings below.
        BalPrinted = False
        DeliveredQty = 0
        DiscountPC = 0
        EscapeKeyPressed = False
        ExcelOutputFileName = ""
        GrandTotQty = 0
        GrandTotExclVal = 0
        GrandTotInclVal = 0
        GroupTotalV = 0
        LinesThisInvoice = 0
        NbrCustomers = 0
        NeedHdg = -1
        NewPage = 0
        NbrWdth = 11
        NoMore = 0
        LongestItemCode = 0
        LongestItemName = 0
        OpeningBal = 0
        OutputFileType = ""
        PageNbr = 0
        PrtCancelled = 0
        PrnCopies = 0
        ReportConfirmed = False
        ReportNotWanted = False
        SendingFiles = ""
        ShowPrtDialog = -1
        SomethingPrinted = 0
        sDQ = ControlChars.Quote
        TotAddedSub = 0
        TotArySub = 0
        TotDiscSub = 0
        TotSaleSub = 0
        TotSortSub = 0
        TotalInvoices = 0
        sLastCustomer = ""
        sLastDate = ""
        sLastInvNo = ""
        sLastGroup = ""
        SomethingPrinted = 0
        sZeroQty = ""
        TotLines = 0
        ' Quantities whose item sell unit differs from this value are turned into weight using a
        ' conversion factor in the output loop.
        DefaultUOM = "KG"
        InvoiceExclTot = 0
        InvoiceGSTTot = 0
        InvoiceInclTot = 0

        'Set up Print Option Variables
        AcSub = 0
        GotName = 0
        TotCustSub = 0
        TotGroupSub = 0
        TotSaleSub = 0
        TotSortSub = 0
        TotSortSub = 0

        ' A stored line count takes priority; otherwise the counts depend on BodyFont. A font size
        ' outside 8 to 11 leaves the earlier values in place.
        If PTLines > 0 Then                         'Check to see if Lines to print has been set up
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 8 Then
                PtrtLines = 85                          'A4 Portrait
                LscpLines = 58                          'A4 Landscape
            End If

            If BodyFont = 9 Then
                PtrtLines = 78                          'A4 Portrait
                LscpLines = 58                          'A4 Landscape
            End If

            If BodyFont = 10 Then
                PtrtLines = 70                          'A4 Portrait
                LscpLines = 50                          'A4 Landscape
            End If

            If BodyFont = 11 Then
                PtrtLines = 62                          'A4 Portrait
                LscpLines = 42                          'A4 Landscape
            End If

        End If
        PtrtLines = 45

        ' The report page length is taken from the landscape count.
        RptLines = LscpLines
        PrnOrient = 2
        PrintToPrinter = 0

        ' Without a valid XML licence the run is marked as a test. The output loop also stops
        ' before a fourth customer.
        If XMLValid <> True Then
            XMLRunMode = "Test"
        End If

        DateRangeMth.AnyDateRange = -1

        ' The same restriction is passed to both date dialogs, so whichever one is shown behaves
        ' the same way.
        If StatementDateOnly Then                   'This is set in the ADP file (PublicSub) 
            DateRangeMth.OnlyToNeeded = True
        Else
            DateRangeMth.OnlyToNeeded = 0
        End If
        DateRange.OnlyToNeeded = DateRangeMth.OnlyToNeeded

        ' DatefromKeys decides which of the two date dialogs is shown. Both branches fill the same
        ' four date strings.
        If DatefromKeys Then
            DateRange.ShowDialog()
            ' ExitOkay = 0 means the dialog was cancelled.
            If ExitOkay = 0 Then
                MainWrapup()
                Exit Sub
            End If
            ' With statement-date-only set, the from date and financial year start are fixed to an
            ' early constant, so everything up to the to date is included.
            If StatementDateOnly Then
                sFromDate = "01/01/2001"
                sStartFY = "01/01/2001"
            Else
                sFromDate = DateRange.FromDateX
                sStartFY = DateRange.StartFinancialYear
            End If
            sToDate = DateRange.ToDateX
            sEndFY = DateRange.EndFinancialYear
        Else
            'get data range
            DateRangeMth.ShowDialog()
            If ExitOkay = 0 Then
                MainWrapup()
                Exit Sub
            End If
            If StatementDateOnly Then
                sFromDate = "01/01/2001"
                sStartFY = "01/01/2001"
            Else
                sFromDate = DateRangeMth.FromDateX
                sStartFY = DateRangeMth.StartFinancialYear
            End If
            sToDate = DateRangeMth.ToDateX
            sEndFY = DateRangeMth.EndFinancialYear
        End If

        ' Passes the chosen dates by reference so the ODBC and year-month-day forms are built from
        ' them.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        ' The display range is built from the raw strings after the ODBC forms have been set.
        ReportDate = sFromDate & " to " & sToDate

        ' The custom lists are loaded once per session and reused on later runs.
        If CustomListsLoaded = False Then
            Call GetCustomLists()
        End If

        MerchantSub = 0

        'Check that we have all the lists required 
        sTxt = ""
        ' The Group box can only be one of custom lists 1 to 3. Anything else stops the run before
        ' any data is read.
        If GroupBoxNbr < 1 Or GroupBoxNbr > 3 Then
            sTxt = "No Custom List selected for the 'Group' box" & vbCrLf
            sTxt = sTxt & "Please set up the Group details in Setup / Preferences/ Groups"

            N = MsgBox(sTxt, vbOKOnly, "No Group details")
            MainWrapup()
            Exit Sub
        End If


        'Get group text based on selection above
        For I = 1 To TotListSub
            ' Takes the name of the first custom list of type "C" whose number matches the Group
            ' box.
            If GroupBoxNbr = CustomListNbr(I) Then
                If CustomListType(I) = "C" Then
                    GroupBoxText = CustomListName(I)
                    Exit For
                End If
            End If
        Next

        ' The Business Type box allows 1 to 4. Value 4 stands for the card notes rather than a
        ' custom list.
        If StoreBoxNbr < 1 Or StoreBoxNbr > 4 Then
            sTxt = "No Custom List selected for the 'Business Type' box" & vbCrLf
            sTxt = sTxt & "Please set up the Group details in Setup / Preferences/ Groups"

            N = MsgBox(sTxt, vbOKOnly, "No 'Business Type' details")
            MainWrapup()
            Exit Sub

        End If

        ' For lists 1 to 3 the last matching type "C" list name wins, since this loop has no Exit
        ' For.
        If (StoreBoxNbr >= 1 And StoreBoxNbr <= 3) Then
            For I = 1 To TotListSub
                If StoreBoxNbr = CustomListNbr(I) Then
                    If CustomListType(I) = "C" Then
                        StoreBoxText = CustomListName(I)
                    End If
                End If
            Next
        Else
            StoreBoxText = "NotesBox"
        End If

        'Check that Store field is different to Group field 
        If StoreBoxNbr = GroupBoxNbr Then
            ' The Business Type and Group boxes must read different lists. If they were the same,
            ' every card's group text would equal its office type and no head office would be
            ' found.
            sTxt = "The 'Business Type' box must be different to the 'Group' box" & vbCrLf
            sTxt = sTxt & "Please set up the Group details in Setup / Preferences/ Groups"

            N = MsgBox(sTxt, vbOKOnly, "Incorrect Group details")
            MainWrapup()
            Exit Sub

        End If
        '********************************************************************************************

        '**********************************************************************************************
        '   Get Supplier GST No
        '**********************************************************************************************
        sTxt = ""
        ' GetGSTNumber reports problems through sTxt. Any text returned aborts the run.
        Call GetGSTNumber(SupplierGSTNo, sTxt)
        If sTxt <> "" Then
            N = MsgBox(sTxt, vbOKOnly, "Error with Merchant GST Number")
            MainWrapup()
            Exit Sub
        End If
        '****************************************************************************************

        '*****************************************************************************************************
        '   Read full Item cards to get design details
        '*****************************************************************************************************
        If FullItemsHaveBeenRead = False Then
            ' The full item cards are read once per session. Escape or a failed read leaves
            ' without calling MainWrapup.
            Call ReadItemsByID(MaxItemSub, TotItemSub, ActiveOnly)
            If EscapeKeyPressed = True Or Okay = False Then
                Exit Sub
            End If
        End If

        '   Calc longest Item Code and Name for position in XML file
        For ItemSub = 1 To TotItemSub
            If Len(ItemCode(ItemSub)) > LongestItemCode Then
                LongestItemCode = Len(ItemCode(ItemSub))
            End If

            If Len(ItemName(ItemSub)) > LongestItemName Then
                LongestItemName = Len(ItemName(ItemSub))
            End If
        Next
        ' Names are capped at 40 so one long name cannot push the later columns too far right.
        If LongestItemName > 40 Then
            LongestItemName = 40
        End If

        '   Setup flag to stop duplicate addition to masterfile for the same item
        ReDim ItemChecked(TotItemSub)

        '*********************************************************************************************
        '   Read Cards to get Customer and Item codes 
        '*********************************************************************************************
        If MainCardsHaveBeenRead = False Then
            ' ReadMainCards is called again for as long as TimeOutError stays set. Escape or
            ' ExitOkay False leaves at once.
            Do
                Call ReadMainCards(TotMainCrdSub)
                If EscapeKeyPressed = True Or ExitOkay = False Then
                    Exit Sub
                End If
            Loop Until Not TimeOutError

            ' Closes the progress window if the card read left it open, so it can be reused for
            ' the customer scan.
            If ProgressShowing = True Then
                Progress.Hide()
                Progress.Close()
                ProgressShowing = False
            End If
        End If

        Call CopyCustomerArray()


        '******************************************************************************************************
        '   Set up AryCustGroup(CustSub) and AryCustStoreType(CustSub)
        '******************************************************************************************************
        For CustSub = 1 To TotCustSub
            ' GetGroupText and GetStoreText return their text in sX, so each value must be copied
            ' before the next call overwrites it.
            GetGroupText()
            AryCustGroup(CustSub) = sX

            GetStoreText()
            AryCustOfficeType(CustSub) = sX
        Next

        '************************************************************************************************************************
        '   Populate Group List for Filter Screen with 'Head Office' in AryCustStoreType
        '************************************************************************************************************************
        TotGroupSub = 0
        ' Builds the list of distinct group names, taken only from cards whose office type matches
        ' the head office text. The office type is compared ignoring case, but group names are
        ' matched exactly.
        For CustSub = 1 To TotCustSub
            If UCase(AryCustOfficeType(CustSub)) = UCase(HeadOfficeText) Then

                sX = AryCustGroup(CustSub)

                '   Check if we have already stored that Group
                GroupSub = 0
                For N = 1 To TotGroupSub
                    If SortItem(N) = sX Then
                        GroupSub = N
                        Exit For
                    End If
                Next

                If GroupSub = 0 Then
                    '   Group not recorded so add it to the list
                    TotGroupSub = TotGroupSub + 1
                    ' Grows the list 20 slots at a time. For example, the third group pushes
                    ' MaxGroupSub from 1 to 21.
                    If TotGroupSub > MaxGroupSub Then
                        MaxGroupSub = MaxGroupSub + 20
                        ReDim Preserve SortItem(MaxGroupSub)
                    End If
                    SortItem(TotGroupSub) = sX
                End If

            End If
        Next


        '***************************************************************
        '   Sort Group Array to Alphabetical order
        '***************************************************************
        ReDim SortedItem(TotGroupSub)
        ' Each sort string is 45 characters. Columns 1 to 40 hold the group name and 41 to 45 the
        ' original subscript written as text, such as "3" followed by spaces. Sorting the strings
        ' therefore orders by name while keeping a way back to SortItem.
        For SortSub = 1 To TotGroupSub
            SortedItem(SortSub) = Space(45)
            sXSub = SortSub
            Mid(SortedItem(SortSub), 1, 40) = VB.Left(SortItem(SortSub), 40)
            '   Append Original Array Subscript to end of string 
            Mid(SortedItem(SortSub), 41, 5) = sXSub
        Next

        '   Sort the Array 
        Dim Indx1 As Short = 1
        ' Sorts elements 1 to TotGroupSub in place.
        AllCommonStuff.QSort(SortedItem, Indx1, TotGroupSub, "")

        '********************************************************************************************************
        '   Populate Group Combo Box
        '********************************************************************************************************
        FilterGroup.CmdGroups.Items.Clear()         'Clear the Group list
        For I = 1 To TotGroupSub
            ' Val reads the trailing subscript back, ignoring the padding spaces. Each combo item
            ' then carries the group name and its original index.
            CrtSub = Val(VB.Right(SortedItem(I), 5))
            FilterGroup.CmdGroups.Items.Add(New CLstItem(SortItem(CrtSub), CrtSub))
        Next
        FilterGroup.CmdGroups.Text = SortItem(1)


        '*****************************************************
        '   Select Group
        '*****************************************************
        FilterGroup.ShowDialog()
        ' Cancelling the group choice leaves without calling MainWrapup.
        If FilterGroup.ExitOkay = 0 Then
            Exit Sub
        End If

        HeadOfficeSub = 0
        MerchantSub = 0


        '*********************************************************************************************
        '   Populate the Customer Array First
        '*********************************************************************************************
        RecCount = 0
        Progress.PBar.Minimum = 0

        Progress.Text = "Reading Customers for " & SelectedGroup & " ..."
        Progress.Show()
        ProgressShowing = True

        ' One pass over all customers finds the head office of the chosen group and a merchant
        ' card. It also updates the progress bar, whose maximum is set on the first pass through
        ' the loop.
        For CustSub = 1 To TotCustSub
            If RecCount = 0 Then
                Progress.PBar.Maximum = TotCustSub
            End If
            ' The group must match exactly and the office type must match ignoring case. If
            ' several cards match, the last one in the list becomes HeadOfficeSub.
            If AryCustGroup(CustSub) = SelectedGroup And UCase(AryCustOfficeType(CustSub)) = UCase(HeadOfficeText) Then
                '   We have found a correct match. Save Subscript for Head Office
                HeadOfficeSub = CustSub
                HO_AddrName(1) = AryCustName(CustSub)

                '   Set up 1st line of Address
                N = 1
                If AryCustAddr1(1, CustSub) <> "" Then
                    HO_AddrLine(N) = AryCustAddr1(1, CustSub)
                    N = N + 1
                End If

                '   Set up 2nd line of Address
                If AryCustAddr2(1, CustSub) <> "" Then
                    HO_AddrLine(N) = AryCustAddr2(1, CustSub)
                    N = N + 1
                End If

                '   Set up 3rd line of Address
                If AryCustAddr3(1, CustSub) <> "" Then
                    HO_AddrLine(N) = AryCustAddr3(1, CustSub)
                    N = N + 1
                End If

                '   Set up 4th line of Address
                If AryCustAddr4(1, CustSub) <> "" Then
                    HO_AddrLine(N) = AryCustAddr4(1, CustSub)
                    N = N + 1
                End If

                '   Set up 5th line of Address
                If AryCustAddr5(1, CustSub) <> "" Then
                    HO_AddrLine(N) = AryCustAddr5(1, CustSub)
                    N = N + 1
                End If

            End If

            'If we have a 'Merchant' for the selected Group, save its subscript
            If UCase(AryCustOfficeType(CustSub)) = "MERCHANT" Then
                ' Any card whose office type is MERCHANT sets MerchantSub, whatever its group. The
                ' last such card in the list is the one kept.
                MerchantSub = CustSub
            End If


            ' In debug mode, shows the card ID of every customer whose name contains "XML".
            If DebugMode = ("ON") Then
                If InStr(AryCustName(CustSub), "XML") > 0 Then
                    N = MsgBox("Found XML Card ID = " & AryCustIdent(CustSub))
                End If
            End If

            ' DoEvents keeps the progress bar repainting during a long scan.
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
        Next


        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If


        '*********************************************************************************************************
        '   Check for a Head Office
        '*********************************************************************************************************
        If HeadOfficeSub = 0 Then
            ' Without a head office card there is no EAN prefix, email address or XML details for
            ' the group.
            sTxt = "No 'Head Office' found in the 'Business Type' box for " & SelectedGroup & vbCrLf
            sTxt = sTxt & "Please set up the 'Business Type' box in MYOB Custom List"

            N = MsgBox(sTxt, vbOKOnly, "Incorrect Group details")
            MainWrapup()
            Exit Sub
        End If


        '*********************************************************************************************************
        '   Get Customer EAN Prefix
        '*********************************************************************************************************
        If EANPrefixField = "" Then
            ' The EAN prefix is read from one of three custom fields, Fld1 by default. The same
            ' field is used again below for the merchant card.
            EANPrefixField = "Fld1"
        End If

        If EANPrefixField = "Fld1" Then
            sX = AryCustField1(HeadOfficeSub)
        End If

        If EANPrefixField = "Fld2" Then
            sX = AryCustField2(HeadOfficeSub)
        End If

        If EANPrefixField = "Fld3" Then
            sX = AryCustField3(HeadOfficeSub)
        End If

        ' A blank prefix field on the head office card stops the run.
        If sX <> "" Then
            XMLCustomerEANPrefix = sX
        Else
            sTxt = "No Customer EAN found for XML Customer " & AryCustName(HeadOfficeSub) & vbCrLf
            N = MsgBox(sTxt, vbOKOnly, "No Customer ID")
            MainWrapup()
            Exit Sub
        End If

        '   Get XML Details
        sX = AryCustIdent(HeadOfficeSub)
        ' GetHODetails works from sX, which holds the head office card ID. It reports failure
        ' through Okay.
        Call GetHODetails()
        If Okay = False Then
            MainWrapup()
            Exit Sub
        End If

        ' Only the first email address slot of the head office card is used.
        XMLDetailsEmail = AryCustEmail(1, HeadOfficeSub)
        If XMLDetailsEmail = "" Then
            sTxt = "No XML Email address found for " & SelectedGroup & vbCrLf
            sTxt = sTxt & "Please set up the Email address"

            N = MsgBox(sTxt, vbOKOnly, "Head Office Email address")
            MainWrapup()
            Exit Sub
        End If


        '*********************************************************************************************
        '   Get Email subject address
        '*********************************************************************************************
        If SendEmail Then
            ' Cleared so that a subject found for an earlier group is not used for this one.
            EmailSubjectText = ""
            ' Looks for the text EMAIL SUBJECT anywhere in the head office notes, ignoring case.
            ' The subject is then the text between the first pair of double quotes in the notes.
            ' For example, notes reading Email Subject "Weekly invoices" give the subject Weekly
            ' invoices.
            sTxt = AryCustNotes(HeadOfficeSub)
            N = InStr(UCase(sTxt), "EMAIL SUBJECT")
            If N > 0 Then
                ' The quote search starts from the beginning of the notes, not from the marker.
                ' Quoted text placed before the marker would be taken instead.
                N = InStr(sTxt, ControlChars.Quote)
                If N > 0 Then
                    sTxt = Mid(sTxt, N + 1)
                    N = InStr(sTxt, ControlChars.Quote)
                    If N > 0 Then
                        EmailSubjectText = VB.Left(sTxt, N - 1)
                    End If
                End If
            End If
            If EmailSubjectText = "" Then
                N = MsgBox("No Email Subject text found", vbOKOnly, "Incorrect details")
                MainWrapup()
                Exit Sub
            End If
        End If

        DiscountPC = 0
        ' SupplierCode comes from the XML details that GetHODetails read.
        SupplierCode = XMLDetailsSupplierCode
        '********************************************************************************************************
        '   Supplier Code
        '********************************************************************************************************
        If SupplierCode = "" Then
            sTxt = "No Supplier Code found in " & AryCustName(HeadOfficeSub) & vbCrLf
            N = MsgBox(sTxt, vbOKOnly, "No Supplier Code found")
            MainWrapup()
            Exit Sub
        End If

        '********************************************************************************************************
        '   Check on 'Merchant' for the selected Group
        '********************************************************************************************************
        If MerchantSub = 0 Then
            ' A merchant card is required because its custom field supplies the supplier EAN
            ' prefix.
            sTxt = "No Merchant found in the Card list for " & SelectedGroup & vbCrLf

            N = MsgBox(sTxt, vbOKOnly, "No Merchant found")
            MainWrapup()
            Exit Sub
        End If

        ' The supplier EAN prefix is read from the merchant card only when GetHODetails returned a
        ' supplier ID. Without one the run stops.
        If XMLDetailsSupplierID <> "" Then
            If EANPrefixField = "" Then
                EANPrefixField = "Fld1"
            End If

            If EANPrefixField = "Fld1" Then
                sX = AryCustField1(MerchantSub)
            End If

            If EANPrefixField = "Fld2" Then
                sX = AryCustField2(MerchantSub)
            End If

            If EANPrefixField = "Fld3" Then
                sX = AryCustField3(MerchantSub)
            End If

            SupplierEANPrefix = sX

            ' The partner name written to the XML is the head office group in upper case, unless
            ' the company serial number matches the fixed value checked on the next line.
            sCrtPartner = UCase(AryCustGroup(HeadOfficeSub))
            If CompanySerialNumber = "644628069105" Then
                sCrtPartner = "Foodstuffs"
            End If

        Else
            sTxt = "No EAN Prefix found for Supplier " & AryCustName(HeadOfficeSub) & vbCrLf
            N = MsgBox(sTxt, vbOKOnly, "No EAN Prefix")
            MainWrapup()
            Exit Sub
        End If


        '*******************************************************************************************************
        '   Select Invoices - on a range of dates
        '*******************************************************************************************************
        sPaymentType = "I"
        sSaleType = "I"
        TargetTable = "INV"
        PayTerms = 0

        '   Read all Sales Transfer records
        Call ReadItemSales()                        'Read Items Sold using the UID Sale and Item Search 

        ' ReadItemSales fills the Invce arrays and TotInvceSub. Zero lines means nothing to
        ' export.
        If TotInvceSub = 0 Then
            sTxt = "No entries found within the date range" & vbCrLf

            N = MsgBox(sTxt, vbOKOnly, "No entries found")
            MainWrapup()
            Exit Sub
        End If

        '*********************************************************************************************************
        '   Display quantity warning
        '*********************************************************************************************************
        If sZeroQty <> "" Then
            ' sZeroQty was cleared at the start and is filled during the sales read. The user may
            ' carry on anyway.
            sTxt = "Entries found with no quantity" & vbCrLf
            sTxt = sTxt & vbCrLf
            sTxt = sTxt & sZeroQty
            sTxt = sTxt & vbCrLf & vbCrLf
            sTxt = sTxt & "Do you wish to continue?"

            N = MsgBox(sTxt, vbYesNo, "Errors found")
            If N = vbNo Then
                MainWrapup()
                Exit Sub
            End If
        End If

        '**********************************************************************************************************
        '   Check for entries without Store Numbers
        '**********************************************************************************************************
        sTxt = ""
        ' Only lines for the selected group are checked. Each customer's excluded-tax sales are
        ' also summed into AryCustTotal, which later hides zero-total customers from the selection
        ' lists.
        For ArySub = 1 To TotInvceSub               'Go thru 1 row above 'sale total'
            CustSub = InvceCustSub(ArySub)

            If AryCustGroup(CustSub) <> SelectedGroup Then
                Continue For
            End If

            If AryCustIdent(CustSub) = "" Then
                ' AryNoStoreID makes sure each customer without a store ID is reported once,
                ' however many lines it has.
                If AryNoStoreID(CustSub) = False Then
                    sTxt = sTxt & "No Store ID found for Customer " & AryCustName(CustSub) & vbCrLf
                    AryNoStoreID(CustSub) = True
                End If
            End If

            'CustTotal fro this customer
            AryCustTotal(CustSub) = AryCustTotal(CustSub) + InvceExclSales(ArySub)
        Next


        '**********************************************************************************************************
        '   Check that every entry has a Cust PO (Order No)
        '**********************************************************************************************************
        For ArySub = 1 To TotInvceSub
            ' AllowBlankOrders lets invoices without an order number through. Otherwise each such
            ' line adds a message.
            If InvceCustPO(ArySub) = "" And Not AllowBlankOrders Then            'Value can be set in ADP file
                sTxt = sTxt & "No Customer Order No for invoice " & InvceInvNo(ArySub) & vbCrLf
            End If
            ' A non-blank order number must be numeric. Non-digits are stripped again when the XML
            ' is written.
            If InvceCustPO(ArySub) <> "" And IsNumeric_Renamed(InvceCustPO(ArySub)) = 0 Then
                '   We have non-numeric data
                sTxt = sTxt & "Order No is not numeric for invoice " & InvceInvNo(ArySub) & vbCrLf
            End If
        Next

        '**********************************************************************************************************
        '   Check for entries without a Barcode
        '**********************************************************************************************************
        For ItemSub = 1 To TotItemSub
            ' Clears the per-item flags so each faulty item is reported only once in the messages
            ' below.
            ItemChecked(ItemSub) = False
        Next

        For ArySub = 1 To TotInvceSub
            ItemSub = InvceItemSub(ArySub)
            If ItemSub > 0 Then
                ' BarcodeField chooses whether the item number or one of three custom fields holds
                ' the barcode.
                If BarcodeField = "Nbr" Then sCrtBarcode = ItemCode(ItemSub)
                If BarcodeField = "Fld1" Then sCrtBarcode = ItemField1(ItemSub)
                If BarcodeField = "Fld2" Then sCrtBarcode = ItemField2(ItemSub)
                If BarcodeField = "Fld3" Then sCrtBarcode = ItemField3(ItemSub)

                ' An item reported for a missing barcode has its flag set, so the invalid-barcode
                ' message below is not added for it as well.
                If sCrtBarcode = "" And ItemChecked(ItemSub) = False Then
                    sTxt = sTxt & "No Barcode for Item " & ItemCode(ItemSub) & " - " & ItemName(ItemSub) & vbCrLf
                    ItemChecked(ItemSub) = True
                End If

                Call ValidateBarcode(sCrtBarcode, Okay)
                If Okay = False Then
                    If ItemChecked(ItemSub) = False Then
                        sTxt = sTxt & "Invalid Barcode for Item " & ItemCode(ItemSub) & " - " & ItemName(ItemSub) & vbCrLf
                        ItemChecked(ItemSub) = True
                    End If

                End If
            End If
        Next

BadDataFound:
        ' Store ID, order number and barcode problems are gathered into one message and shown
        ' together, and any of them stops the run.
        If sTxt <> "" Then
            N = MsgBox(sTxt, vbOKOnly, "Processing discontinued due to errors found")
            MainWrapup()
            Exit Sub
        End If


        '****************************************************************************************
        '   Check that all invoices have correct totals
        '****************************************************************************************
        TotInvChkSub = 0
        ' These per-sale check arrays are rebuilt from nothing and found by searching on the sale
        ' UID. They grow 100 entries at a time.
        MaxInvChkSub = 0
        ReDim InvoiceChkUID(MaxInvChkSub)
        ReDim InvoiceChecked(MaxInvChkSub)
        ReDim InvoiceNumber(MaxInvChkSub)
        ReDim InvoiceAddedTotal(MaxInvChkSub)         'Total of amts added for each Sale UID
        ReDim InvoiceMYOBTotal(MaxInvChkSub)

        ReDim InvoiceLastSub(MaxInvChkSub)

        ' Groups the lines by sale UID. The first line seen for a sale records its invoice number
        ' and header total, and every line adds its tax-inclusive amount.
        For ArySub = 1 To TotInvceSub
            sX = InvceSaleUID(ArySub)
            InvceSub = 0
            For I = 1 To TotInvChkSub
                If InvoiceChkUID(I) = sX Then
                    InvceSub = I
                    Exit For
                End If
            Next

            If InvceSub = 0 Then
                'Record not found in the added array so add it
                TotInvChkSub = TotInvChkSub + 1
                If TotInvChkSub > MaxInvChkSub Then
                    MaxInvChkSub = MaxInvChkSub + 100
                    ReDim Preserve InvoiceChkUID(MaxInvChkSub)
                    ReDim Preserve InvoiceChecked(MaxInvChkSub)
                    ReDim Preserve InvoiceNumber(MaxInvChkSub)
                    ReDim Preserve InvoiceAddedTotal(MaxInvChkSub)
                    ReDim Preserve InvoiceMYOBTotal(MaxInvChkSub)

                    ReDim Preserve InvoiceLastSub(MaxInvChkSub)
                End If

                InvoiceChkUID(TotInvChkSub) = sX
                InvoiceNumber(TotInvChkSub) = InvceInvNo(ArySub)

                ' The header total is the sale's line total plus its tax, taken from the first
                ' line of that sale.
                InvoiceMYOBTotal(TotInvChkSub) = InvceTotalLines(ArySub) + InvceTotalTax(ArySub)

                InvceSub = TotInvChkSub
            End If

            ' InvoiceLastSub keeps the subscript of the latest line for each sale, and that line
            ' takes any rounding difference.
            InvoiceAddedTotal(InvceSub) = InvoiceAddedTotal(InvceSub) + InvceInclSales(ArySub)

            '*********************************************************************
            '   Save the last ArySub for each Sale UID
            '   If we have 'added' something then that could be needed below
            '   that is the reason for storing the ArySub
            '*********************************************************************
            InvoiceLastSub(InvceSub) = ArySub

        Next


        '*
        '   Check for any rounding errors
        For I = 1 To TotInvChkSub
            '   Amts added for each Sale UID differ from that in MYOB
            '   Need to append the difference to the last entry (Keep concatentated within the Sale UID)

            If InvoiceAddedTotal(I) <> InvoiceMYOBTotal(I) Then
                ' The difference is added to the last line of the sale so that the lines add up to
                ' the header total. For example, lines summing to 114.99 against a total of 115.00
                ' add 0.01 to the last line's inclusive amount.
                ArySub = InvoiceLastSub(I)
                TotV = InvoiceMYOBTotal(I) - InvoiceAddedTotal(I)
                InvceInclSales(ArySub) = InvceInclSales(ArySub) + TotV

                InvceExclSales(ArySub) = InvceExclSales(ArySub)
                ' GST on that line is worked out again as inclusive minus exclusive, so the
                ' adjustment lands in the tax.
                InvceGST(ArySub) = InvceInclSales(ArySub) - InvceExclSales(ArySub)
            End If
        Next


        '*********************************************************************
        '   Add structures for Price Before / After Disc
        '*********************************************************************
        ReDim InvcePriceBeforeDisc(TotInvceSub)         'To re-set value for each Price difference 
        ' A ReDim without Preserve zeroes the price arrays, one slot per sale line.
        ReDim InvcePriceAfterDisc(TotInvceSub)
        ReDim InvceLinePrice(TotInvceSub)

        '********************************************************************************************
        '   Check for Quantity warning messages
        '********************************************************************************************

        sTxt = ""

        ' Discount pass. Each line is matched to its sale's discount entry by sale UID. The pass
        ' also lists lines with no quantity and fills the before and after discount prices used by
        ' the XML.
        For ArySub = 1 To TotInvceSub               'Go thru 1 row above 'sale total'

            '************************************************************************************
            XSaleUID = InvceSaleUID(ArySub)
            DiscSub = 0
            For I = 1 To TotDiscSub
                If InvoiceUID(I) = XSaleUID Then
                    DiscSub = I
                    Exit For
                End If
            Next

            ' The first line seen for a sale creates its entry, with the before and after totals
            ' both starting at the sale's line total.
            If DiscSub = 0 Then
                'Record not found in the added array so add it
                TotDiscSub = TotDiscSub + 1
                If TotDiscSub > MaxDiscSub Then
                    MaxDiscSub = MaxDiscSub + 100
                    ReDim Preserve InvoiceUID(MaxDiscSub)
                    ReDim Preserve InvoiceTotBeforeDisc(MaxDiscSub)
                    ReDim Preserve InvoiceDiscAmt(MaxDiscSub)
                    ReDim Preserve InvoicediscPC(MaxDiscSub)
                    ReDim Preserve InvoiceAfterDisc(MaxDiscSub)
                End If

                DiscSub = TotDiscSub
                InvoiceUID(DiscSub) = XSaleUID
                ' The discount total is reset only when a new sale UID is added. It then builds up
                ' over that sale's lines.
                XMLDisc = 0
                InvoiceTotBeforeDisc(DiscSub) = InvceTotalLines(ArySub)
                InvoiceDiscAmt(DiscSub) = 0
                InvoiceAfterDisc(DiscSub) = InvceTotalLines(ArySub)

            End If
            '************************************************************************************


            '   Check that we have a Qty
            If InvceQty(ArySub) = 0 Then
                ' Zero quantities are collected for a continue-or-stop prompt. Unlike the earlier
                ' errors, they do not stop the run on their own.
                sTxt = sTxt & "No Quantity for invoice " & InvceInvNo(ArySub) & vbCrLf
            End If

            '************************************************************************************
            ItemSub = InvceItemSub(ArySub)                  'Get subscript of original Item entry

            If ItemSub > 0 Then
                SellPrice = Invceprice(ArySub)

                QtyV = InvceQty(ArySub)

                ' Line value is quantity times price. For example, 10 at 5.50 gives 55. Roundup is
                ' called with 4 places.
                TotV = QtyV * SellPrice
                Call Roundup(TotV, 4)

                ' The discount is held as a percentage. For example, 10 becomes 0.10, so the 55
                ' line above gives a discount of 5.5.
                DiscountPC = InvceDiscount(ArySub) / 100
                CurrDisc = TotV * DiscountPC
                Call Roundup(CurrDisc, 4)

                XMLDisc = XMLDisc + CurrDisc

                ' Holds the running discount for the current sale.
                InvoiceDiscAmt(DiscSub) = XMLDisc

                ' Each line's discount is added onto the sale total it started from.
                InvoiceTotBeforeDisc(DiscSub) = InvoiceTotBeforeDisc(DiscSub) + CurrDisc


                InvcePriceBeforeDisc(ArySub) = Invceprice(ArySub)

                ' The per-unit price after discount is the price less its discounted share. For
                ' example, 5.50 less 0.55 gives 4.95, which Roundup then takes to 2 places.
                TotV = Invceprice(ArySub) * DiscountPC
                Call Roundup(TotV, 4)

                InvcePriceAfterDisc(ArySub) = Invceprice(ArySub) - TotV
                Call Roundup(InvcePriceAfterDisc(ArySub), 2)

                ' The line price written out is the line's excluded-tax sales amount, not quantity
                ' times price.
                InvceLinePrice(ArySub) = InvceExclSales(ArySub)

            End If

        Next

        ' Only the zero-quantity list reaches this prompt, so answering No is the only way it
        ' stops the run.
        If sTxt <> "" Then
            sTxt = sTxt & vbCrLf & vbCrLf
            sTxt = sTxt & "Do you wish to continue?"

            N = MsgBox(sTxt, vbYesNo, "Checking Invoice quantities")
            If N = vbNo Then
                MainWrapup()
                Exit Sub
            End If
        End If

        '*****************************************************************************************************
        '   Select Customers (unless Sale Total is 0)
        '*****************************************************************************************************
        If SelectionBasis <> "I" Then
            ' Customer mode: the user ticks customers. Otherwise, in invoice mode below, the user
            ' ticks invoices.
            Okay = False

            ReDim TBCustSelected(TotCustSub)            'Array to store selected Customers

            '   Load Customers CheckedListBox
            FilterTickBoxes.LstGroup.Items.Clear()      'Clear the Supplier Item CheckedListBox
            For CustSub = 1 To TotCustSub
                ' Only customers in the group with non-zero sales and a blank status are offered.
                ' Each item carries its CustSub, which TBCustSelected is sized to index.
                If AryCustGroup(CustSub) = SelectedGroup And AryCustTotal(CustSub) <> 0 And AryCustStatus(CustSub) = "" Then
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(AryCustName(CustSub), CustSub))
                End If
            Next
            ' Every entry starts ticked, so accepting the dialog as shown selects all of them.
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next

            FilterTickBoxes.LblHeading.Text = "Select Customers"
            ' CurrentArray tells the tick-box form which selection array the ticks belong to.
            FilterTickBoxes.CurrentArray = "CUST"
            CanPreSelect = False

            FilterTickBoxes.ShowDialog()
            ' Cancelling the selection leaves without calling MainWrapup.
            If ExitOkay = False Then
                Exit Sub
            End If
        End If

        '****************************************************************************************
        '   Select Invoice Numbers to Export
        '****************************************************************************************
        If SelectionBasis = "I" Then
            ' Invoice mode: one list entry per distinct sale UID, found by searching InvAddedUID.
            Okay = False

            MaxAddedSub = 0
            ReDim InvAddedUID(MaxAddedSub)

            '   Load Invoice CheckedListBox
            FilterTickBoxes.LstGroup.Items.Clear()      'Clear the Supplier Item CheckedListBox
            For ArySub = 1 To TotInvceSub               'Go thru 1 row above 'sale total'
                CustSub = InvceCustSub(ArySub)
                If AryCustGroup(CustSub) = SelectedGroup And AryCustTotal(CustSub) <> 0 And AryCustStatus(CustSub) = "" Then
                    '   Check if we have already stored that SaleUID
                    sCrtUID = InvceSaleUID(ArySub)
                    N = 0
                    For I = 1 To TotAddedSub
                        If InvAddedUID(I) = sCrtUID Then
                            N = I
                            Exit For
                        End If
                    Next

                    ' Only the first line of each sale adds an entry, so a sale with many lines is
                    ' listed once.
                    If N = 0 Then
                        'SaleUID or Line not recorded so add it to the list
                        TotAddedSub = TotAddedSub + 1
                        If TotAddedSub > MaxAddedSub Then
                            MaxAddedSub = MaxAddedSub + 100
                            ReDim Preserve InvAddedUID(MaxAddedSub)
                        End If
                        InvAddedUID(TotAddedSub) = sCrtUID

                        ' Each entry's value is its position in InvAddedUID, which is also the
                        ' index read from TBInvoiceSelected.
                        FilterTickBoxes.LstGroup.Items.Add(New CLstItem(InvceInvNo(ArySub) & "   " & AryCustName(CustSub), TotAddedSub))
                    End If
                End If
            Next
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next

            'Set up array for the ticked-boxes
            ReDim TBInvoiceSelected(TotAddedSub)            'Array to store selected Invoices

            ' The ReDim above sizes TBInvoiceSelected to TotAddedSub, so every listed entry has a
            ' selection slot.
            FilterTickBoxes.LblHeading.Text = "Select Invoices"
            FilterTickBoxes.CurrentArray = "INV"
            CanPreSelect = False

            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then
                Exit Sub
            End If

        End If

        '************************************************************************************************************
        '   Set up Array for Invoices. 1st sort using Invoice No, Date and Item Code and save into Sort Array
        '***********************************************

        '*****************************************
        '   Set up Sort into order Array
        '*****************************************
        TotSortLen = 67
        ' SortItem is reused to hold one 67-character sort key for each line that passes the
        ' filters.
        ReDim SortItem(TotInvceSub)
        SortSub = 0


        For ArySub = 1 To TotInvceSub
            CustSub = InvceCustSub(ArySub)
            sCrtCustomer = AryCustName(CustSub)

            ' Lines from other groups are skipped, as are head office lines when ExcludeHeadOff is
            ' set.
            If AryCustGroup(CustSub) <> SelectedGroup Then
                GoTo NextInvoice
            End If

            If CustSub = HeadOfficeSub And ExcludeHeadOff Then
                GoTo NextInvoice
            End If

            ' In customer mode, lines of unticked customers are dropped. In invoice mode, lines of
            ' unticked sales are dropped.
            If SelectionBasis <> "I" Then
                'Check if we want this Customer 
                If TBCustSelected(CustSub) <> True Then        'Skip if Item is not selected
                    GoTo NextInvoice                        'Get next transaction if wrong name
                End If
            Else
                '***************************************************************
                '   Skip if Invoice is not in the selected Invoices
                '***************************************************************
                '   Check whether this Transaction is in the Customer Selected array 
                sCrtUID = InvceSaleUID(ArySub)
                ' ******* added line for the Selected Invoice array ************

                For I = 1 To TotAddedSub
                    ' Finds the sale's entry and drops the line if that invoice was unticked. A
                    ' UID that is not in the list is not skipped here.
                    If InvAddedUID(I) = sCrtUID Then
                        If TBInvoiceSelected(I) <> True Then        'Skip if the Invoice is not selected
                            GoTo NextInvoice
                        End If
                        Exit For
                    End If
                Next
            End If

            ' ************* End of Selected Invoice array *******************************************

            AmtV = InvceExclSales(ArySub)

            sXDate = InvceDate(ArySub)
            FlipDateNZ(sXDate)

            ' Pads the invoice number to 6 characters so numbers sort correctly as text. For
            ' example, 123 becomes 000123.
            sCrtRef = InvceInvNo(ArySub)            'Use the Invoice No but pad to 6 digits
            Do While Len(sCrtRef) < 6
                sCrtRef = "0" & sCrtRef
            Loop

            sCrtOrderNo = InvceCustPO(ArySub)

            sXSub = ArySub
            ' The line subscript is padded to 5 digits. For example, 42 becomes 00042. It goes at
            ' the end of the key so the line can be found again after sorting.
            Do While Len(sXSub) <> 5
                sXSub = "0" & sXSub
            Loop
            SortSub = SortSub + 1

            '************************************************************

            SortItem(SortSub) = Space(TotSortLen)

            'These are for the 1st Sort

            Mid(SortItem(SortSub), 1, 20) = VB.Left(SelectedGroup, 20)      'Data Base
            ' Key layout: group in columns 1-20, customer in 21-50, date in 51-56, padded invoice
            ' number in 57-62 and line subscript in 63-67. Mid only replaces up to the stated
            ' width, so longer values are cut off and shorter ones leave spaces.
            Mid(SortItem(SortSub), 21, 30) = sCrtCustomer                   'Customer 
            Mid(SortItem(SortSub), 51, 6) = sXDate
            Mid(SortItem(SortSub), 57, 6) = sCrtRef
            Mid(SortItem(SortSub), 63, 5) = sXSub
NextInvoice:
        Next

        'Set up Print Option Variables for the Sort
        DatePosn = 51
        ' Sorting the keys orders the lines by group, then customer, then date, then invoice
        ' number.
        TotSortSub = SortSub

        Indx1 = 1
        AllCommonStuff.QSort(SortItem, Indx1, TotSortSub, "")

        'Calculate tab positions for each field
        XMDateTab = 10                              'Use this for Custer report
        ' Report columns come from the longest code and name. For example, a longest code of 10
        ' and a name capped at 40 put item name at 63, quantity at 111, unit at 126, sale at 141,
        ' GST at 161 and inclusive amount at 181.
        XMRefTab = 30
        XMItemCodeTab = 45
        XMItemNameTab = XMItemCodeTab + LongestItemCode + 8
        XMQtyTab = XMItemNameTab + LongestItemName + 8
        XMUnitTab = XMQtyTab + 15
        XMSaleTab = XMUnitTab + 15
        XMGSTTab = XMSaleTab + 20
        XMInclTab = XMGSTTab + 20

        '******************************************************************************************
        'Show filtered form
        '******************************************************************************************
        FilterInvoiceOutput.ShowDialog()                'Show the report screen

        ' Cancelling the output screen stops the run here, before any file is opened.
        If ExitOkay = False Then                        'Exit if cancel button hit
            MainWrapup()
            Exit Sub
        End If

        sX = ReportFormat

        '********************************************************************************
        '   Open Log / XML file
        '********************************************************************************
        If XMLCreateReport Then
            ' The report goes to an Excel workbook. Choosing no file name leaves without calling
            ' MainWrapup.
            OutputFileType = "EXCEL"
            Call GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay = True Then
                PrintToPrinter = 0
                PrintToFile = -1
                ExcelFile = -1
                ExcelOutputFile = True
            Else
                Exit Sub
            End If

            ' SUMMARY reports open in portrait ("P"), and every other format opens in landscape
            ' ("L").
            If ReportFormat = "SUMMARY" Then
                sX = "P"
            Else
                sX = "L"
            End If

            Call OpenExcelFile(AllCommonStuff.XLAPP, AllCommonStuff.XLWB, AllCommonStuff.XLWS, sX)

            ' Report output starts at the first worksheet row.
            XLRow = 1
            ExcelFile = -1
            ShowPrtDialog = 0
        End If

        '************************************************************************************************
        '   Set up Invoice Array
        '************************************************************************************************
        'Set up print array

        For SortSub = 1 To TotSortSub
            '**************************************************************************
            sCrtGroup = RTrim(VB.Left(SortItem(SortSub), 20))

            ' The last 5 characters of the key give back the original line subscript, which every
            ' lookup below goes through.
            CrtSub = Val(VB.Right(SortItem(SortSub), 5))

            CrtCustSub = InvceCustSub(CrtSub)
            sCrtCustomer = AryCustName(CrtCustSub)

            XSaleUID = InvceSaleUID(CrtSub)

            XItemUID = InvceItemUID(CrtSub)
            ItemSub = InvceItemSub(CrtSub)

            sCrtDate = InvceDate(CrtSub)         'For the printing it needs to in the format DD/MM/YY

            sCrtItemCode = ItemCode(ItemSub)
            sCrtItemName = ItemName(ItemSub)

            sCrtInvNo = InvceInvNo(CrtSub)

            '   XML Inv Date

            sX = InvceDate(CrtSub)
            ' Builds the XML date as year-month-day from the stored text. Characters 7-10 are
            ' taken as the year, 4-5 as the month and 1-2 as the day.
            sCrtInvDateXML = Mid(sX, 7, 4) & "-" & Mid(sX, 4, 2) & "-" & Mid(sX, 1, 2)

            '   XML Qty
            QtyV = InvceQty(CrtSub)                     'Use QtyV as we added it before in same format
            Call Roundup(QtyV, 3)                       'Round to 3 decimal places to avoid tiny decimals from being printed

            ' Weight starts equal to the quantity and changes only when the sell unit differs from
            ' the default unit.
            WeightV = QtyV
            Call Roundup(WeightV, 3)

            sCrtTotalWeight = QtyV

            sX = InvceCustPO(CrtSub)

            '********************************************************************************************************************
            '   Remove any non-numeric characters that get into the Order No
            '********************************************************************************************************************
            sCrtOrderNo = ""
            For I = 1 To Len(sX)
                sChr = Mid(sX, I, 1)
                ' Keeps only ASCII digits 48-57. For example, "PO-12 34" becomes "1234". An empty
                ' order number gives an empty result.
                If Asc(sChr) >= 48 And Asc(sChr) <= 57 Then
                    sCrtOrderNo = sCrtOrderNo & sChr
                End If
            Next

            '***************************************************************************************************************************************
            sCrtSellUnit = UCase(ItemSellUnit(ItemSub))

            ' Units other than the default unit are converted to weight using a factor read from
            ' the item's chosen custom field.
            If sCrtSellUnit <> DefaultUOM Then
                'Check if we have a conversion factor for the UOM
                If ConversionField = 1 Then sX = ItemField1(ItemSub)
                If ConversionField = 2 Then sX = ItemField2(ItemSub)
                If ConversionField = 3 Then sX = ItemField3(ItemSub)

                N = InStr(sX, "=")

                If N > 0 Then
                    ' The factor is the number after the first "=" in that field. For example,
                    ' "=2.5" gives 2.5, so 4 units weigh 10. With no "=" the factor is 1 and the
                    ' weight is unchanged.
                    ConvertFactor = Val(Mid(sX, N + 1))
                Else
                    ConvertFactor = 1
                End If

                '   Default UOM is KGs
                '   Convert Qty to Kgs
                TotV = QtyV * ConvertFactor
                Call Roundup(TotV, 3)
                WeightV = TotV
                sCrtTotalWeight = TotV
                ' Converted lines are labelled Retail Unit in place of the item's own unit.
                sCrtSellUnit = "Retail Unit"
            End If


            ' Uses the same barcode field choice as in the checks, so the barcodes written out are
            ' the ones that were validated.
            If BarcodeField = "Nbr" Then sCrtBarcode = ItemCode(ItemSub)
            If BarcodeField = "Fld1" Then sCrtBarcode = ItemField1(ItemSub)
            If BarcodeField = "Fld2" Then sCrtBarcode = ItemField2(ItemSub)
            If BarcodeField = "Fld3" Then sCrtBarcode = ItemField3(ItemSub)

            ' The progress window opens on the first sorted line and stays up for the whole loop.
            If SortSub = 1 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Print Statements ..."
                Progress.Show()
                ProgressShowing = True
            End If


            ' Group break. The previous group's XML invoice is totalled and, in per-file mode,
            ' closed and emailed. A new file then starts with the head office and supplier
            ' headings, and the report starts a new page with page numbers reset.
            If sCrtGroup <> sLastGroup Then             'Test New Group
                'Print total for the last Group
                If sLastGroup <> "" Then
                    ' The total must be written before the file is closed, and the file must be
                    ' closed before it is emailed.
                    If XMLCreateFile Then
                        XMLInvoiceTotal()
                        If XMLInvoicePerFile Then
                            CloseXMLFile()
                            If SendEmail Then
                                EmailXMLFile()
                            End If
                        End If
                    End If
                End If

                If XMLCreateFile Then
                    MakeNewXMLFile()
                    MakeXMLHeadOffHeading()
                    MakeXMLSupplierHeading()
                End If


                If XMLCreateReport Then
                    If SomethingPrinted Then
                        NewPage = -1
                    End If
                    NeedHdg = -1
                    PageNbr = 0

                    ' DoNewPage may set PrtCancelled. If it does, report output is turned off and
                    ' the loop ends at WrapUp.
                    Call DoNewPage()

                    If PrtCancelled Then
                        ReportNotWanted = True              'Set this value so we don't print the 'No entries to print' message
                        XMLCreateReport = False
                        GoTo WrapUp
                    End If
                End If

                GroupTotalV = 0                 'Reset Group Total
                sLastGroup = sCrtGroup          'Reset Group Control Field


            End If

            ' A change of customer, date or invoice number starts a new invoice block. Totals held
            ' for the previous invoice are flushed first.
            If sCrtCustomer <> sLastCustomer Or sCrtDate <> sLastDate Or sCrtInvNo <> sLastInvNo Then

                If sCrtDate <> sLastDate Or sCrtInvNo <> sLastInvNo Then
                    '******************************************************************
                    '   Print last Items total for the last invoice    
                    '******************************************************************
                    If sLastDate <> "" And sLastInvNo <> "" Then   '   Ignore this code on the 1st time round 
                        ' The finished invoice's weight and amounts are added into the customer
                        ' and grand totals before being reset below. The first line skips this
                        ' because both last keys are blank.
                        CustQty = CustQty + InvoiceWeightTot
                        CustExclTot = CustExclTot + InvoiceExclTot
                        CustGSTTot = CustGSTTot + InvoiceGSTTot
                        CustInclTot = CustInclTot + InvoiceInclTot

                        GrandTotQty = GrandTotQty + InvoiceWeightTot
                        GrandTotExclVal = GrandTotExclVal + InvoiceExclTot
                        GrandTotInclVal = GrandTotInclVal + InvoiceInclTot

                        ' ORDER and SUMMARY formats print one line for each finished invoice at
                        ' this point.
                        If XMLCreateReport Then
                            If ReportFormat = "ORDER" Then
                                Call PrintOrderFormat()
                            End If

                            If ReportFormat = "SUMMARY" Then
                                Call PrintSummaryFormat()
                            End If
                        End If

                    End If

                    'compare new and last invoice no
                    If sCrtInvNo <> sLastInvNo Then
                        ' Only a change of invoice number is counted, not a change of date alone.
                        TotalInvoices = TotalInvoices + 1
                    End If
                End If

                If sLastCustomer = "" And sCrtInvNo <> sLastInvNo Then

                    If XMLCreateFile And sLastInvNo <> "" Then
                        XMLInvoiceTotal()
                        If XMLInvoicePerFile Then
                            CloseXMLFile()
                            If SendEmail Then
                                EmailXMLFile()
                            End If
                            MakeNewXMLFile()
                            MakeXMLHeadOffHeading()
                            MakeXMLSupplierHeading()
                        End If
                    End If
                End If

                '*************************************************************************
                '   Print last customer's total
                '*************************************************************************
                If sLastCustomer <> "" Then
                    ' On a new invoice number the previous XML invoice is totalled, then closed
                    ' and emailed in per-file mode. A new file is opened below in the same mode.
                    ' The total has to be written before closing, and the file has to be closed
                    ' before emailing.
                    If XMLCreateFile And sCrtInvNo <> sLastInvNo Then
                        XMLInvoiceTotal()
                        If XMLInvoicePerFile Then
                            CloseXMLFile()
                            If SendEmail Then
                                EmailXMLFile()
                            End If
                        End If
                    End If

                    '****************************************************************************
                    '   Print the Heading for the new Invoice
                    '****************************************************************************
                    If sCrtInvNo <> sLastInvNo Then
                        ' ITEM format prints the previous invoice's totals before the new
                        ' invoice's lines.
                        If XMLCreateReport Then
                            If ReportFormat = "ITEM" Then
                                Call PrintInvoiceTotals()
                            End If
                        End If

                        '***********************************************************************************************
                        If XMLCreateFile And XMLInvoicePerFile Then
                            ' In per-file mode the next invoice gets a fresh file with both
                            ' headings.
                            MakeNewXMLFile()
                            MakeXMLHeadOffHeading()
                            MakeXMLSupplierHeading()
                        End If
                    End If
                End If
                '**********************************************************************************
                '   Print the Customer total
                '**********************************************************************************
                If sCrtCustomer <> sLastCustomer Then
                    ' When the customer changes, the previous customer's totals are printed before
                    ' the new customer starts.
                    If sLastCustomer <> "" Then
                        If XMLCreateReport Then
                            sTotalType = "Cust"
                            Call PrintTotals()
                        End If
                    End If

                    'Check if we have a Demo version
                    If RunMode = "Demo" Then
                        ' A demo run stops when it reaches the first new customer.
                        sX = "Processing ceased for unregistered version"
                        N = MsgBox(sX, vbOKOnly, "Demo version limit")
                        PrtCancelled = True
                        GoTo WrapUp
                    End If

                    CustQty = 0
                    CustExclTot = 0
                    CustGSTTot = 0
                    CustInclTot = 0

                    'Check if we should generate an extract file
                    If NbrCustomers >= 3 And Not XMLValid Then
                        ' NbrCustomers is checked before it is increased, so an unlicensed run
                        ' handles three customers and stops when a fourth arrives.
                        sX = "XML Licence required for further processing"
                        N = MsgBox(sX, vbOKOnly, "Demo version limit")
                        PrtCancelled = True
                        GoTo WrapUp
                    End If

                    TotCustVal = 0
                    TotCustLines = 0

                    NbrCustomers = NbrCustomers + 1
                End If

                ' The invoice totals restart for every new invoice block.
                InvoiceWeightTot = 0
                InvoiceExclTot = 0
                InvoiceGSTTot = 0
                InvoiceInclTot = 0

                LinesThisInvoice = 0

                ' A negative line total marks the sale as a credit.
                If InvceTotalLines(CrtSub) < 0 Then
                    ThisIsCredit = True
                Else
                    ThisIsCredit = False
                End If

                'Get discount amt
                Call GetInvDiscount()


                If sCrtCustomer <> sLastCustomer Then
                    '   Print Customer heading
                    If XMLCreateReport Then
                        ' The customer heading is printed only when the customer changes, not for
                        ' each of its invoices.
                        Call PrintCustHeading()
                    End If
                End If


                '*********************************************************************************************
                '   Print Invoice Header
                '*********************************************************************************************

                If XMLCreateFile Then
                    ' Each invoice block writes its XML invoice header and bill heading before its
                    ' item lines.
                    XMLInvoiceHeader()
                    MakeXMLBillHeading()
                End If


                ' Stores the keys that the next line is compared against to detect a break.
                sLastCustomer = sCrtCustomer
                sLastDate = sCrtDate
                sLastInvNo = sCrtInvNo
                sLastOrderNo = InvceCustPO(CrtSub)
                sLastComment = InvceComments(CrtSub)

            End If

            '**********************************************************************************************
            '   Save LineExtract data
            '**********************************************************************************************

            SellPrice = ItemSellPrice(ItemSub)          'In the Item Cards            'Set to Card Price for the comparison before decimalisation
            PriceBeforeDiscV = ItemSellPrice(ItemSub)
            PriceAfterDiscV = ItemSellPrice(ItemSub)

            SellPrice = Invceprice(CrtSub)          'In the Invoice                       'Overwrite with invoice price if available
            PriceBeforeDiscV = Invceprice(CrtSub)
            PriceAfterDiscV = Invceprice(CrtSub)


            ItemDiscount = False
            DiscountPC = 0
            ' When DiscSub is above zero, the before and after prices from the discount pass
            ' replace the plain invoice price. DiscountPC is also set from the line's percentage.
            If DiscSub > 0 Then
                PriceBeforeDiscV = InvcePriceBeforeDisc(CrtSub)
                PriceAfterDiscV = InvcePriceAfterDisc(CrtSub)

                DiscountPC = InvceDiscount(CrtSub) / 100
            End If

            ' The line is marked as discounted only when the price after discount is actually
            ' lower.
            If PriceAfterDiscV < PriceBeforeDiscV Then ItemDiscount = True

            ' The excluded-tax line amount is the value written as the line price.
            LinePriceV = InvceLinePrice(CrtSub)

            '   Bump sales qty for this item
            N = Int(InvceQty(CrtSub))
            ' Int rounds down. For example, 2.7 counts as 2, and -1.5 counts as -2.
            DeliveredQty = DeliveredQty + N

            '************************************************************************************************
            '   Print Item Details
            '************************************************************************************************
            If XMLCreateReport Then
                If ReportFormat = "ITEM" Then
                    ' ITEM format prints every line; the other formats print only at invoice
                    ' breaks.
                    PrintItemDetails()
                End If
            End If


            '************************************************************************************************
            '   Create new Invoice Item record
            '************************************************************************************************
            If XMLCreateFile Then
                ' Writes one XML item record for each sorted line, inside the invoice opened
                ' above.
                WriteXMLItem()
            End If

            ' Line counts for the customer and the invoice go up for every line written.
            TotCustLines = TotCustLines + 1
            LinesThisInvoice = LinesThisInvoice + 1

            AmtV = InvceExclSales(CrtSub)
            ' Customer and group values add up the excluded-tax amount of each line.
            TotCustVal = TotCustVal + AmtV
            GroupTotalV = GroupTotalV + AmtV

            ' Line-level sums of weight, excluded, GST and included amounts, built up line by
            ' line.
            InvWeightTot = InvWeightTot + WeightV
            InvLineExclTot = InvLineExclTot + InvceExclSales(CrtSub)
            InvLineGSTTot = InvLineGSTTot + InvceGST(CrtSub)
            InvLineInclTot = InvLineInclTot + InvceInclSales(CrtSub)

            InvoiceWeightTot = InvoiceWeightTot + WeightV
            ' Invoice money totals are set from the sale header rather than added up, so after any
            ' line they hold the whole sale's figures. Weight, by contrast, is summed.
            InvoiceExclTot = InvceTotalLines(CrtSub)
            InvoiceGSTTot = InvceTotalTax(CrtSub)
            InvoiceInclTot = InvceTotalLines(CrtSub) + InvceTotalTax(CrtSub)

            SomethingPrinted = True

' Cancellation, the demo limit and the licence limit all jump here, and the loop then ends.
WrapUp:
            If PrtCancelled Or ReportNotWanted Then
                Exit For
            End If

            System.Windows.Forms.Application.DoEvents() ' This line will allow Windows to control the running process

        Next

        ' Closes the progress window before any final messages appear.
        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        ' The last invoice has no following break to flush it, so its totals, the last customer's
        ' totals and the grand totals are done here.
        If SomethingPrinted Or (XMLCreateFile And TotSortSub > 0) Then
            'Print final total
            If ProcessingCustomer = True Then
                '*****************************************************************
                '   Print the final totals 
                '*****************************************************************
                If XMLCreateFile Then
                    ' The final XML invoice is totalled here because no break follows it.
                    XMLInvoiceTotal()
                End If

                ' Adds the last invoice into the customer and grand totals, just as an invoice
                ' break would.
                CustQty = CustQty + InvoiceWeightTot
                CustExclTot = CustExclTot + InvoiceExclTot
                CustGSTTot = CustGSTTot + InvoiceGSTTot
                CustInclTot = CustInclTot + InvoiceInclTot

                GrandTotQty = GrandTotQty + InvoiceWeightTot
                GrandTotExclVal = GrandTotExclVal + InvoiceExclTot
                GrandTotInclVal = GrandTotInclVal + InvoiceInclTot


                If XMLCreateReport Then
                    If ReportFormat = "ORDER" Then
                        Call PrintOrderFormat()
                    End If

                    If ReportFormat = "SUMMARY" Then
                        Call PrintSummaryFormat()
                    End If

                    If ReportFormat = "ITEM" Then
                        Call PrintInvoiceTotals()
                    End If

                    If sLastCustomer <> "" Then
                        sTotalType = "Cust"
                        Call PrintTotals()
                    End If

                    ' The customer total fields are reused to print the grand total. GST is worked
                    ' out as inclusive minus exclusive; for example, 115 and 100 give 15.
                    CustQty = GrandTotQty
                    CustExclTot = GrandTotExclVal
                    CustGSTTot = GrandTotInclVal - GrandTotExclVal
                    CustInclTot = GrandTotInclVal

                    sTotalType = "GT"
                    Call PrintTotals()
                End If
            End If
            If XMLCreateFile Then
                ' Closes the last, or only, XML file before it is emailed below.
                CloseXMLFile()
            End If
        Else

            '******************************************************
            '   No entries to print 
            '******************************************************
            If ReportNotWanted = False Then
                ' The message is skipped when the report was cancelled, because the user already
                ' chose to stop.
                sTxt = "No entries to print"

                N = MsgBox(sTxt, vbOKOnly, "No data to print")
            End If
        End If


        '***************************************************************************
        '   Send email file
        '***************************************************************************
        If XMLCreateFile And TotSortSub > 0 Then
            ' In per-file mode this sends the last file, closed just above. In single-file mode it is
            ' the only email sent.
            If SendEmail Then
                EmailXMLFile()
            End If

            ' The file name and folder are shown only if at least one line was processed.
            If SomethingPrinted Then
                sX = "An XML file has been created as follows:" & vbCrLf & vbCrLf
                sX = sX & "File Name   " & XMLOutputFileName & vbCrLf & vbCrLf
                sX = sX & "Folder         " & XMLOutputPathName & vbCrLf & vbCrLf
                iMsgR = MsgBox(sX, vbOKOnly, "Data File Created")
            End If
        End If

        ' The normal end also goes through MainWrapup, like most early exits.
        MainWrapup()
        Exit Sub
        '*****************************************************************************************************************
PrintError:

        sTxt = "An error has occurred - " & Err.Description
        N = MsgBox(sTxt, vbOKOnly, "Error")
        Resume Next

    End Sub

End Module
