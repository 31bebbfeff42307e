' Builds group statements as an Excel worksheet from MYOB item sale invoices. Statements gathers
' the run's options through dialogs, resolves the Group and Business Type custom lists, and finds
' the selected group's head office card. It then calls ReadOutStandingItemSales, which calls
' DoAgeing once per kept invoice to fill the per-customer ageing boxes. Balances are summed, the
' user picks customers, and one fixed-width sort key is built per invoice and per balance forward;
' the sorted keys are walked to write rows. DoNewPage, PrintCustHdg, PrintCustTotal,
' PrintGroupTotal, SetColumns and the format heading routines all share module state: XLWS, XLRow,
' TotLines, LinesThisPage, the column letters and the running totals. The column letters must
' therefore be chosen before any of those routines writes a cell.
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Sale
Imports Microsoft.Office.Interop.Excel.XlBordersIndex
Imports Microsoft.Office.Interop.Excel.XlBorderWeight
Imports Microsoft.Office.Interop.Excel.XlLineStyle
Imports Excel = Microsoft.Office.Interop.Excel

Module Statement
    Dim AcSub As Short
    Dim AddrSub As Short
    Dim AmtV As Decimal
    ''' <summary>
    ''' Set once the single group-level balance brought forward row has been written, so that row
    ''' appears only once per run when card names are not printed.
    ''' </summary>
    Dim BalPrinted As Boolean
    ''' <summary>
    ''' CrtCustSub is the customer index of the sorted entry being written; PrintCustHdg reads it to
    ''' fetch the card ID and address.
    ''' </summary>
    Dim CrtCustSub As Short, CrtSub As Short
    ''' <summary>
    ''' One-based position of the six-character date slot inside a sort key: 21 for 37-character
    ''' keys and 51 for 67-character keys. A value of "000000" in that slot marks a balance-forward
    ''' key.
    ''' </summary>
    Dim DatePosn As Short

    ''' <summary>
    ''' Discount held as a fraction, for example 0.05 for 5 percent. PrintGroupTotal writes the
    ''' discount lines only when this is above zero.
    ''' </summary>
    Dim DiscountPC As Double

    Dim GotName As Short
    Dim GroupSub As Short
    ''' <summary>
    ''' Signed running total for the current group: balances forward plus invoice amounts, reset on
    ''' each group change.
    ''' </summary>
    Dim GroupTotalV As Decimal
    ''' <summary>
    ''' Customer index of the selected group's head office card; zero means none was found.
    ''' </summary>
    Dim HeadOfficeSub As Short
    Dim LineNo As Short
    ''' <summary>
    ''' Zero means nothing has been written on the current page yet, which triggers the format 4 or
    ''' 5 column headings. The heading routines set it to 1.
    ''' </summary>
    Dim LinesThisPage As Short
    Dim MainBoxWidth As Double, MainBoxDepth As Double
    Dim NbrLines As Short
    Dim N1 As Short
    Dim N2 As Short
    Dim N3 As Short
    Dim N4 As Short
    Dim N5 As Short
    ''' <summary>
    ''' Sum of balances forward over every customer in the selected group, used for the single
    ''' group-level brought-forward line.
    ''' </summary>
    Dim OpeningBal As Decimal
    Dim PrintingBFwd As Boolean
    Dim TotAddrSub As Short
    Dim Total As Decimal
    ''' <summary>
    ''' TotBox1 to TotBox4 hold the group's ageing totals: box 1 is the to-date month, boxes 2 and 3
    ''' are the two months before it, and box 4 is everything older.
    ''' </summary>
    Dim TotBox1 As Decimal
    Dim TotBox2 As Decimal
    Dim TotBox3 As Decimal
    Dim TotBox4 As Decimal
    ''' <summary>
    ''' Signed total for the current customer, written by PrintCustTotal when the customer changes.
    ''' </summary>
    Dim TotCustVal As Decimal
    Dim TotCustLines As Short
    Dim TotGroupSub As Short
    Dim TotSaleSub As Short
    ''' <summary>
    ''' Length of each sort key: 67 for the full layout that includes the customer name, 37 for the
    ''' short format 2 layout.
    ''' </summary>
    Dim TotSortLen As Short
    Dim SortSub As Short
    Dim TotSortSub As Short
    Dim XListID As Integer
    Dim XTab As Short

    Dim sBox1 As String
    Dim sBox2 As String
    Dim sBox3 As String
    Dim sBox4 As String
    Dim sBox1Hdg As String
    Dim sBox2Hdg As String
    Dim sBox3Hdg As String
    Dim sBox4Hdg As String
    Dim sCrtAddress As String
    Dim sCrtAmount As String
    Dim sCrtBalance As String
    Dim sCrtCustomer As String
    Dim sCrtDate As String
    Dim sCrtGroup As String
    Dim sCrtInvNo As String
    Dim sCrtRef As String
    Dim sHdgText As String
    Dim sLastCustomer As String
    Dim sLastGroup As String
    Dim sListType As String
    Dim sTotal As String
    Dim sNotes As String
    ''' <summary>
    ''' Array index converted to text and left-padded so it fills the last slot of a sort key.
    ''' </summary>
    Dim sXSub As String

    Public BoxWidth As Double
    Public BoxDepth As Double

    Public CrtXPos As Short
    Public CrtYPos As Short
    Public LHTXPos As Short
    Public LHTYPos As Short
    Public RHTXPos As Short
    Public RHTYPos As Short
    Public LHBXPos As Short
    Public LHBYPos As Short
    Public RHBXPos As Short
    Public RHBYPos As Short
    Public MonthPrinted As Short
    Public TextPrinted As Short
    ''' <summary>
    ''' Runs the whole statement job: options and dates, group validation, head office lookup,
    ''' invoice read, customer selection, column layout, sort key build, then writing the sorted
    ''' rows to Excel and closing with totals. Each cancel or validation failure leaves early.
    ''' </summary>
    Public Sub Statements(ByRef RptNo As String)
        ' Clears every counter and flag left over from an earlier run, because all of them live at
        ' module level. Flags use -1 for True and 0 for False, so they work both in If tests and
        ' in comparisons with True.
        MaxGroupSub = 0
        Dim AryGroup(0) As String
        ReDim HO_AddrGroup(1)
        ReDim HO_AddrName(1)
        ReDim HO_AddrLine(6)


        BalPrinted = False
        EscapeKeyPressed = False
        MonthPrinted = 0
        FirstPageDone = 0
        DiscountPC = 0
        GroupTotalV = 0
        LinesThisPage = 0
        NeedHdg = -1
        NewPage = 0
        NbrWdth = 11
        NoMore = 0
        OpeningBal = 0
        OutputFileType = ""
        PageNbr = 0
        PrnCopies = 0
        PrtCancelled = 0
        ShowPrtDialog = True
        SomethingPrinted = 0
        Total = 0
        TotAddrSub = 0
        TotArySub = 0
        TotSaleSub = 0
        TotSortSub = 0
        sLastCustomer = ""
        sLastGroup = ""


        SomethingPrinted = 0
        TotLines = 0
        ' Format 4 gets a wider main box than the other formats.
        If StatementFormat = 4 Then
            MainBoxWidth = 10800
        Else
            MainBoxWidth = 10500
        End If
        MainBoxDepth = 500
        AcSub = 0


        GotName = 0
        TotSaleSub = 0
        TotSortSub = 0
        TotGroupSub = 0


        BodyFont = 11

        ' A saved page-length preference (PTLines) takes precedence over the font-based table
        ' below.
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else

            ' Font-size table of portrait and landscape line counts. With BodyFont set to 11 just
            ' above, the 11 branch applies and gives 50 and 42.
            If BodyFont = 8 Then
                PtrtLines = 85
                LscpLines = 58
            End If
            If BodyFont = 9 Then
                PtrtLines = 75
                LscpLines = 55
            End If
            If BodyFont = 10 Then
                PtrtLines = 65
                LscpLines = 50
            End If
            If BodyFont = 11 Then
                PtrtLines = 50
                LscpLines = 42
            End If
        End If

        ' From here on, the portrait line count used for every page-fit test is 45, whatever the
        ' branches above chose. RptLines copies it.
        PtrtLines = 45

        RptLines = PtrtLines
        PrnOrient = 1
        ' PrintOptions sets ExitOkay; zero means the user cancelled.
        PrintOptions.ShowDialog()
        If ExitOkay = 0 Then Exit Sub
        PrintToPrinter = 0
        PrintToFile = -1
        ' For one specific company serial number, QuateLorsFlag is set. Later this drops the
        ' right-hand remittance columns, skips the page-fit breaks, and changes the report
        ' heading.
        If CompanySerialNumber = "644628069105" Then QuateLorsFlag = -1
        DateRangeMth.AnyDateRange = True
        ' When only a statement date is wanted (StatementDateOnly nonzero), the to-date dialog
        ' mode is used. The from-date and start of year then take a fixed early date, so every
        ' invoice up to the to-date falls inside the range.
        If StatementDateOnly = 0 Then
            DateRangeMth.OnlyToNeeded = False
        Else
            DateRangeMth.OnlyToNeeded = True
        End If
        DateRange.OnlyToNeeded = DateRangeMth.OnlyToNeeded
        ' DatefromKeys chooses which of the two date dialogs is shown; both supply the same from,
        ' to and financial-year values.
        If DatefromKeys = 0 Then
            DateRangeMth.ShowDialog()
            If ExitOkay = 0 Then
                MainWrapup()
                Exit Sub
            End If
            If StatementDateOnly = 0 Then
                sFromDate = DateRangeMth.FromDateX
                sStartFY = DateRangeMth.StartFinancialYear
            Else
                sFromDate = "01/01/2001"
                sStartFY = "01/01/2001"
            End If
            sToDate = DateRangeMth.ToDateX
            sEndFY = DateRangeMth.EndFinancialYear
        Else
            DateRange.ShowDialog()
            If ExitOkay = 0 Then
                MainWrapup()
                Exit Sub
            End If
            If StatementDateOnly = 0 Then
                sFromDate = DateRange.FromDateX
                sStartFY = DateRange.StartFinancialYear
            Else
                sFromDate = "01/01/2001"
                sStartFY = "01/01/2001"
            End If
            sToDate = DateRange.ToDateX
            sEndFY = DateRange.EndFinancialYear
        End If

        ' Converts the chosen dates into the ByRef outputs used later. sODBCFromDate goes into the
        ' invoice query filter. DoAgeing reads sODBCToDate as year in characters 1 to 4 and month
        ' in characters 6 and 7.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY,
                        sEndFY, sStartYMD, sEndYMD, ReportDate)

        ' Replaces any ReportDate set by SetDatesForODBC with the plain "from to" text, which the
        ' remittance advice prints.
        ReportDate = sFromDate & " to " & sToDate
        If CustomListsLoaded = 0 Then GetCustomLists()

        ' The Group box must be card custom list 1, 2 or 3. Its list name is looked up among the
        ' loaded custom lists of type "C".
        If GroupBoxNbr < 1 Or GroupBoxNbr > 3 Then
            sTxt = "No Custom List selected for the 'Group' box" & vbNewLine
            sTxt = sTxt & "Please set up the Group details in Setup / Preferences/ Groups"

            N = MsgBox(sTxt, vbOKOnly, "No Group details")
            MainWrapup()
            Exit Sub
        Else
            For I = 1 To TotListSub
                If GroupBoxNbr = CustomListNbr(I) And CustomListType(I) = "C" Then
                    GroupBoxText = CustomListName(I)
                    Exit For
                End If
            Next
        End If

        ' The Business Type box may be 1 to 4. Values 1 to 3 are card custom lists; 4 means the
        ' notes box, which has no list name to look up.
        If StoreBoxNbr < 1 Or StoreBoxNbr > 4 Then
            sTxt = "No Custom List selected for the 'Business Type' box" & vbNewLine
            sTxt = sTxt & "Please set up the Group details in Setup / Preferences/ Groups"
            N = MsgBox(sTxt, vbOKOnly, "No 'Business Type' details")
            MainWrapup()
            Exit Sub
        Else
            If StoreBoxNbr >= 1 And StoreBoxNbr <= 3 Then
                For I = 1 To TotListSub
                    If StoreBoxNbr = CustomListNbr(I) And CustomListType(I) = "C" Then
                        StoreBoxText = CustomListName(I)
                        Exit For
                    End If
                Next
            Else
                StoreBoxText = "NotesBox"
            End If
        End If

        ' Both boxes holding the same number would make the group and the business type the same
        ' value, so the run stops.
        If StoreBoxNbr = GroupBoxNbr Then
            sTxt = "The 'Business Type' box must be different to the 'Group' box" & vbNewLine
            sTxt = sTxt & "Please set up the Group details in Setup / Preferences/ Groups"
            N = MsgBox(sTxt, vbOKOnly, "Incorrect Group details")
            MainWrapup()
            Exit Sub
        End If


        ' Collects the distinct values of the Group custom list into AryGroup, starting at index
        ' 1. The array grows in steps of 20, so the first value added grows it from 0 to 20. For
        ' example, entries North, South, North give TotGroupSub = 2.
        TotGroupSub = 0
        For ListSub = 1 To TotListSub
            If CustomListNbr(ListSub) = GroupBoxNbr And CustomListType(ListSub) = "C" Then
                sX = CustomListText(ListSub)
                GroupSub = 0
                For N = 1 To TotGroupSub
                    If AryGroup(N) = sX Then
                        GroupSub = N
                        Exit For
                    End If
                Next
                If GroupSub = 0 Then
                    TotGroupSub = TotGroupSub + 1
                    If TotGroupSub > MaxGroupSub Then
                        MaxGroupSub = MaxGroupSub + 20
                        ReDim Preserve AryGroup(MaxGroupSub)
                    End If
                    AryGroup(TotGroupSub) = sX
                End If
            End If
        Next
        ' Card records are read once per session. A cancel or Escape during the read ends the run
        ' here.
        If MainCardsHaveBeenRead = 0 Then
            ReadMainCards(TotMainCrdSub)
            If EscapeKeyPressed OrElse ExitOkay = 0 Then Exit Sub
            If ProgressShowing Then
                Progress.Hide()
                Progress.Close()
                ProgressShowing = False
            End If
        End If

        ' GetGroupText and GetStoreText work on the module-wide CustSub and return their result in
        ' sX. The loop variable therefore has to be CustSub, and sX has to be copied right after
        ' each call.
        CopyCustomerArray()
        ReDim AryCustGroup(MaxCustSub)
        ReDim AryCustOfficeType(MaxCustSub)
        For CustSub = 1 To TotCustSub
            GetGroupText()
            AryCustGroup(CustSub) = sX
            GetStoreText()
            AryCustOfficeType(CustSub) = sX
        Next

        ' Local per-customer arrays: AryCustTotal holds balance forward plus invoices, and
        ' AryCustAged records whether a customer's ageing boxes are already in the group totals.
        Dim AryCustTotal(MaxCustSub) As Decimal
        Dim AryCustAged(MaxCustSub) As Boolean
        ' Each group key holds the name in characters 1 to 40 and its AryGroup index starting at
        ' character 41. After sorting, Val of the last five characters gets the index back. For
        ' example, "South" at index 2 gives a key ending "2    ", and Val of that returns 2.
        ReDim SortArray(TotGroupSub)
        For SortSub = 1 To TotGroupSub
            SortArray(SortSub) = Space(45)
            sXSub = SortSub
            Mid$(SortArray(SortSub), 1, 40) = Left$(AryGroup(SortSub), 40)
            Mid$(SortArray(SortSub), 41, 5) = sXSub
        Next
        QSort(SortArray, 1, TotGroupSub, "")
        FilterGroupSimple.CmdGroups.Items.Clear()
        For I = 1 To TotGroupSub
            CrtSub = Val(Right(SortArray(I), 5))
            ' Each combo item carries its AryGroup index, and the first sorted group is shown as
            ' the default choice.
            FilterGroupSimple.CmdGroups.Items.Add(New CLstItem(AryGroup(CrtSub), CrtSub))
        Next
        If TotGroupSub > 0 Then FilterGroupSimple.CmdGroups.Text = FilterGroupSimple.CmdGroups.Items(0).ToString

        ' Everything after this dialog filters on SelectedGroup; closing it without confirming
        ' ends the run.
        FilterGroupSimple.ShowDialog()
        If FilterGroupSimple.ExitOkay = 0 Then Exit Sub

        XMLCreateFile = 0
        XMLCreateReport = 0

        HeadOfficeSub = 0
        ' Finds the head office: the first customer in the selected group whose business type
        ' equals HeadOfficeText, ignoring case. A progress bar is shown only when there are more
        ' than 500 cards.
        For CustSub = 1 To TotCustSub
            If TotCustSub > 500 AndAlso CustSub = 1 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotCustSub
                Progress.Text = "Gathering data ..."
                Progress.Show()
                ProgressShowing = True
            End If


            If AryCustGroup(CustSub) = SelectedGroup And UCase$(AryCustOfficeType(CustSub)) = UCase$(HeadOfficeText) Then
                HeadOfficeSub = CustSub
                HO_AddrGroup(1) = AryCustName(CustSub)
                HO_AddrName(1) = AryCustName(CustSub)

                N = 1
                If AryCustAddr1(1, CustSub) <> "" Then
                    HO_AddrLine(N) = AryCustAddr1(1, CustSub)
                    N += 1
                End If

                If AryCustAddr2(1, CustSub) <> "" Then
                    HO_AddrLine(N) = AryCustAddr2(1, CustSub)
                    N += 1
                End If

                If AryCustAddr3(1, CustSub) <> "" Then
                    HO_AddrLine(N) = AryCustAddr3(1, CustSub)
                    N += 1
                End If

                If AryCustAddr4(1, CustSub) <> "" Then
                    HO_AddrLine(N) = AryCustAddr4(1, CustSub)
                    N += 1
                End If

                If AryCustAddr5(1, CustSub) <> "" Then
                    HO_AddrLine(N) = AryCustAddr5(1, CustSub)
                    N += 1
                End If

                HO_City = AryCustCity(1, CustSub)
                HO_PostCode = AryCustPostCode(1, CustSub)

                ' Stops at the first match, so a second head office in the same group is ignored.
                Exit For
            End If

            If TotCustSub > 500 Then
                Progress.PBar.Value = CustSub
                Application.DoEvents()
            End If

        Next
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        If HeadOfficeSub = 0 Then
            sTxt = "No 'Head Office' found in the 'Business Type' box for " & SelectedGroup & vbNewLine
            sTxt = sTxt & "Please set up the 'Business Type' box in MYOB Custom List"
            N = MsgBox(sTxt, vbOKOnly, "Incorrect Group details")
            MainWrapup()
            Exit Sub
        End If

        HeadOffStoreID = ""
        ' EANPrefixField chooses which card custom field supplies the head office store ID,
        ' defaulting to Fld1. An empty field falls back to the card identifier.
        If EANPrefixField = "" Then EANPrefixField = "Fld1"

        If EANPrefixField = "Fld1" Then sX = AryCustField1(HeadOfficeSub)
        If EANPrefixField = "Fld2" Then sX = AryCustField2(HeadOfficeSub)
        If EANPrefixField = "Fld3" Then sX = AryCustField3(HeadOfficeSub)

        If sX <> "" Then
            HeadOffStoreID = sX
        Else
            HeadOffStoreID = AryCustIdent(HeadOfficeSub)
        End If

        sTxt = ""
        GetGSTNumber(SupplierGSTNo, sTxt)

        ' Only InvoiceType 1 (item sales) is read. It fills the Ary* invoice arrays and the
        ' per-customer ageing boxes.
        If InvoiceType = 1 Then
            ReadOutStandingItemSales()
        Else
            sTxt = "Group Statements uses Item Sales at present" & vbNewLine
            N = MsgBox(sTxt, vbOKOnly, "Item Invoice Type")
            Exit Sub
        End If

        If TotArySub = 0 Then
            sTxt = "No entries found within the date range" & vbNewLine
            sTxt = sTxt & "  Please check the 'Invoice Status' in Preferences"
            N = MsgBox(sTxt, vbOKOnly, "No entries found")
            Exit Sub
        End If

        OpeningBal = 0
        ' Each customer's balance forward is counted once, whether it has invoices or not.
        For CustSub = 1 To TotCustSub
            If AryCustGroup(CustSub) = SelectedGroup Then
                OpeningBal = OpeningBal + MainCrdBalFwd(CustSub)
            End If
            ' Every customer's total starts at its balance forward and then gains its invoice
            ' totals below. For example, a balance forward of 100 and invoices of 50 and -20 give
            ' 130.
            AryCustTotal(CustSub) = MainCrdBalFwd(CustSub)
        Next
        For ArySub = 1 To TotArySub
            CustSub = AryCustSub(ArySub)
            AryCustTotal(CustSub) = AryCustTotal(CustSub) + AryTotal(ArySub)
        Next
        Okay = 0
        ' Offers only customers in the selected group with a nonzero total and an empty status.
        ' All of them start ticked, and the ticks are returned through TBCustSelected.
        If AutoReport = 0 Then
            ReDim TBCustSelected(TotCustSub)
            FilterTickBoxes.LstGroup.Items.Clear()
            iNbr = 0
            For CustSub = 1 To TotCustSub
                If TotCustSub > 500 AndAlso CustSub = 1 Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = TotCustSub
                    Progress.Text = "Finding Customers ..."
                    Progress.Show()
                    ProgressShowing = True
                End If

                If AryCustGroup(CustSub) = SelectedGroup AndAlso AryCustTotal(CustSub) <> 0 AndAlso
                   AryCustStatus(CustSub) = "" Then
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(AryCustName(CustSub), CustSub))
                    iNbr = iNbr + 1
                End If
                If TotCustSub > 500 Then
                    Progress.PBar.Value = CustSub
                    Application.DoEvents()
                End If
            Next
            If ProgressShowing Then
                Progress.Hide()
                Progress.Close()
                ProgressShowing = False
            End If

            If iNbr > 0 Then
                For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                    FilterTickBoxes.LstGroup.SetItemChecked(I, True)
                Next I
                FilterTickBoxes.LblHeading.Text = "Select Customers"
                FilterTickBoxes.CurrentArray = "CUST"
                CanPreSelect = False
                FilterTickBoxes.ShowDialog()
                If ExitOkay Then
                    Okay = True
                    ' NbrSelected is compared with the number offered, so unticking anyone
                    ' triggers a confirm prompt before the run continues.
                    If NbrSelected < iNbr Then
                        sTxt = "Warning: Some Customers have not been selected." & vbNewLine
                        sTxt = sTxt & "  Do you wish to continue?" & vbNewLine
                        N = MsgBox(sTxt, vbYesNo, "")
                        If N <> vbYes Then Exit Sub
                    End If
                Else
                    sTxt = "Cancelling Statement run" & vbNewLine
                    N = MsgBox(sTxt, vbOKOnly, "Cancelling")
                    MainWrapup()
                    Exit Sub
                End If


            Else
                Okay = False
                sTxt = "No Customer totals found for the " & SelectedGroup & " group" & vbNewLine
                N = MsgBox(sTxt, vbOKOnly, "No Customers found")
                MainWrapup()
                Exit Sub
            End If
        End If

        ' A format of zero is treated as format 1.
        If StatementFormat = 0 Then StatementFormat = 1
        PrintRHRemittance = 0
        ' Formats 1 to 3 carry right-hand remittance columns, except when QuateLorsFlag is set.
        If StatementFormat = 1 Or StatementFormat = 2 Or
                StatementFormat = 3 Then PrintRHRemittance = -1
        If QuateLorsFlag Then PrintRHRemittance = 0

        DiscountPC = 0

        ' Columns are picked by position from this letter string: NextCol is the next free
        ' position, and Mid$ turns it into a letter. Format 1 with remittance gives Date A, Ref B,
        ' Amount C, Total D, Ref2 E, Amt2 F.
        sX = "ABCDEFGHIJ"

        ' The invoice summary uses Date A, Ref B and Amount C. The total shares column C, which
        ' the closing total and the DoNewPage headings also use.
        If StatementChoice = "Invoice_Summary" Then
            DateCol = "A"
            NextCol = 2
            RefCol = Mid$(sX, NextCol, 1)
            NextCol += 1
            AmtCol = Mid$(sX, NextCol, 1)
            NextCol += 1
            TotalCol = AmtCol
        Else
            BalanceCol = "E"
            If StatementFormat = 1 Then
                DateCol = "A"
                NextCol = 2
                RefCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                AmtCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                TotalCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                If PrintRHRemittance Then
                    Ref2Col = Mid$(sX, NextCol, 1)
                    NextCol += 1
                    Amt2Col = Mid$(sX, NextCol, 1)
                    NextCol += 1
                    BalanceCol = "E"
                    sRightCol = Amt2Col
                Else
                    BalanceCol = TotalCol
                    sRightCol = TotalCol
                End If

            End If

            ' Format 2 gives Date A, Ref B, Amount C, Ref2 D, Amt2 E. Its total is written in the
            ' amount column.
            If StatementFormat = 2 Then
                DateCol = "A"
                NextCol = 2
                RefCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                AmtCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                Ref2Col = Mid$(sX, NextCol, 1)
                NextCol += 1
                Amt2Col = Mid$(sX, NextCol, 1)
                NextCol += 1
                TotalCol = AmtCol
                BalanceCol = "E"
                sRightCol = Amt2Col
            End If

            ' Format 3 gives Date A, Ref B, Amount C, Total D, Ref2 E, Amt2 F.
            If StatementFormat = 3 Then
                DateCol = "A"
                NextCol = 2
                RefCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                AmtCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                TotalCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                Ref2Col = Mid$(sX, NextCol, 1)
                NextCol += 1
                Amt2Col = Mid$(sX, NextCol, 1)
                NextCol += 1
                BalanceCol = "E"
                sRightCol = Amt2Col
            End If

            ' Format 4 starts at B: Date B, Ref C, Description D, Charges E, Credits F, Balance G.
            ' Total and balance share G.
            If StatementFormat = 4 Then
                DateCol = "B"
                NextCol = 3
                RefCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                DescrCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                DebitCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                CreditCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                BalanceCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                TotalCol = BalanceCol
                sRightCol = BalanceCol
            End If
            ' Format 5 gives Date B, Ref C, Amount D, Total E, with the balance also in E.
            If StatementFormat = 5 Then
                DateCol = "B"
                NextCol = 3
                RefCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                AmtCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                TotalCol = Mid$(sX, NextCol, 1)
                NextCol += 1
                BalanceCol = "E"
                sRightCol = TotalCol
            End If
        End If

        ' The short 37-character key is used only for format 2 without card names and outside the
        ' summary. Every other case uses the 67-character key that includes the customer name.
        If StatementFormat <> 2 Or PrintCardName Or StatementChoice = "Invoice_Summary" Then
            TotSortLen = 67
        ElseIf StatementFormat = 2 Then
            TotSortLen = 37
        End If

        ' Room for one key per invoice plus at most one balance-forward key per customer.
        ReDim SortArray(TotArySub + TotCustSub)
        TotSortSub = 0
        For ArySub = 1 To TotArySub
            CustSub = AryCustSub(ArySub)
            sCrtCustomer = AryCustName(CustSub)

            ' An invoice gets a key only if its customer is in the selected group, is not the
            ' excluded head office, and was ticked.
            If AryCustGroup(CustSub) <> SelectedGroup Then Continue For

            If CustSub = HeadOfficeSub And ExcludeHeadOff Then Continue For

            If Not TBCustSelected(CustSub) Then Continue For

            sXDate = AryDate(ArySub)
            ' FlipDateNZ rewrites the date in place into the form stored in the six-character date
            ' slot.
            FlipDateNZ(sXDate)
            ' Formats 2 and 3 store 1000000 minus the date value, so an ascending sort lists the
            ' newest entries first. For example, 240315 becomes 759685. Short results are
            ' zero-padded to six characters.
            If StatementFormat = 2 Or StatementFormat = 3 Then
                sXDate = 1000000 - Val(sXDate)
                Do While Len(sXDate) < 6
                    sXDate = "0" & sXDate
                Loop
            End If
            sCrtRef = AryInvNo(ArySub)
            ' In formats 2 and 3, a reference with a positive numeric value is inverted the same
            ' way. A non-numeric reference has Val 0 and is kept as it is. Either way it is
            ' left-padded to at least six characters, and the Mid$ statement writes no more than
            ' six of them into the key.
            TotV = CDec(Val(sCrtRef))
            If (StatementFormat = 2 Or StatementFormat = 3) And TotV > 0 Then
                sCrtRef = 1000000 - Val(AryInvNo(ArySub))
            End If
            Do While Len(sCrtRef) < 6
                sCrtRef = "0" & sCrtRef
            Loop
            ' The index is padded to exactly five characters so that Right$(key, 5) returns it
            ' after sorting.
            sXSub = ArySub
            Do While Len(sXSub) <> 5
                sXSub = "0" & sXSub
            Loop
            TotSortSub += 1
            SortSub = TotSortSub
            ' The summary keys on date and reference only, followed by the index at position 63.
            If StatementChoice = "Invoice_Summary" Then
                SortArray(SortSub) = Space(TotSortLen)
                Mid$(SortArray(SortSub), 1, 6) = sXDate
                Mid$(SortArray(SortSub), 7, 6) = sCrtRef
                Mid$(SortArray(SortSub), 63, 5) = sXSub
            Else
                ' Full layout: group 1 to 20, customer 21 to 50, date 51 to 56, reference 57 to
                ' 62, index 63 to 67. Sorting keeps each customer's lines together. The short
                ' layout drops the customer, so entries of all customers sort together by date.
                If StatementFormat <> 2 Or PrintCardName Then
                    SortArray(SortSub) = Space(TotSortLen)
                    Mid$(SortArray(SortSub), 1, 20) = Left$(SelectedGroup, 20)
                    Mid$(SortArray(SortSub), 21, 30) = sCrtCustomer
                    Mid$(SortArray(SortSub), 51, 6) = sXDate
                    Mid$(SortArray(SortSub), 57, 6) = sCrtRef
                    Mid$(SortArray(SortSub), 63, 5) = sXSub
                ElseIf StatementFormat = 2 Then
                    SortArray(SortSub) = Space(TotSortLen)
                    Mid$(SortArray(SortSub), 1, 20) = Left$(SelectedGroup, 20)
                    Mid$(SortArray(SortSub), 21, 6) = sXDate
                    Mid$(SortArray(SortSub), 27, 6) = sCrtRef
                    Mid$(SortArray(SortSub), 33, 5) = sXSub
                End If
            End If
        Next
        If TotSortLen = 37 Then
            DatePosn = 21
        Else
            DatePosn = 51
        End If


        ' Balance-forward keys are added when the run is not date-only or when PrintBalForward is
        ' set, but never for the summary. Each one uses date "000000" and a customer index instead
        ' of an invoice index. Assigning "" through Mid$ leaves the reference slot as spaces.
        Okay = 0
        If Not StatementDateOnly Then Okay = True
        If PrintBalForward Then Okay = True
        If StatementChoice = "Invoice_Summary" Then Okay = False
        If Okay Then
            For CustSub = 1 To TotCustSub
                sCrtCustomer = AryCustName(CustSub)

                If AryCustGroup(CustSub) <> SelectedGroup Then Continue For
                If CustSub = HeadOfficeSub And ExcludeHeadOff Then Continue For
                If Not TBCustSelected(CustSub) Then Continue For
                If MainCrdBalFwd(CustSub) = 0 Then Continue For

                sXDate = "000000"
                sXSub = CustSub
                Do While Len(sXSub) <> 5
                    sXSub = "0" & sXSub
                Loop
                TotSortSub += 1
                SortSub = TotSortSub
                If StatementFormat <> 2 OrElse PrintCardName Then
                    SortArray(SortSub) = Space(TotSortLen)
                    Mid$(SortArray(SortSub), 1, 20) = Left$(SelectedGroup, 20)
                    Mid$(SortArray(SortSub), 21, 30) = sCrtCustomer
                    Mid$(SortArray(SortSub), 51, 6) = sXDate
                    Mid$(SortArray(SortSub), 57, 6) = ""
                    Mid$(SortArray(SortSub), 63, 5) = sXSub
                End If
                If StatementFormat = 2 AndAlso Not PrintCardName Then
                    SortArray(SortSub) = Space(TotSortLen)
                    Mid$(SortArray(SortSub), 1, 20) = Left$(SelectedGroup, 20)
                    Mid$(SortArray(SortSub), 21, 6) = sXDate
                    Mid$(SortArray(SortSub), 27, 6) = ""
                    Mid$(SortArray(SortSub), 33, 5) = sXSub
                End If
            Next
        End If


        ' One sort orders all keys by group, then customer (full layout), then date and reference.
        QSort(SortArray, 1, TotSortSub, "")

        OutputFileType = "EXCEL"
        ' GetOutputFileName sets ExitOkay; a cancelled file choice ends the run before the
        ' workbook is opened.
        GetOutputFileName(ExitOkay, OutputFileType)

        If ExitOkay Then
            PrintToPrinter = 0
            PrintToFile = -1
            ExcelFile = True
            ExcelOutputFile = True
        Else
            Exit Sub
        End If

        OpenExcelFile(XLAPP, XLWB, XLWS, "P")

        XLRow = 1
        ExcelFile = True
        ShowPrtDialog = False


        ' Decodes each sorted key. A "000000" date slot means the index is a customer index for a
        ' balance-forward row. Any other value means an invoice index, whose customer comes from
        ' AryCustSub. sXDate carries that distinction into the loop below.
        For SortSub = 1 To TotSortSub
            sCrtGroup = RTrim$(Left$(SortArray(SortSub), 20))
            CrtSub = Val(Right$(SortArray(SortSub), 5))
            sX = Right$(SortArray(SortSub), 5)
            N = Len(SortArray(SortSub))
            If Mid$(SortArray(SortSub), DatePosn, 6) = "000000" Then
                CrtCustSub = CrtSub
                sXDate = "000000"
            Else
                CrtCustSub = AryCustSub(CrtSub)
                sXDate = AryDate(CrtSub)
            End If
            sCrtCustomer = AryCustName(CrtCustSub)

            ' The progress bar is always shown here, whatever the number of keys.
            If SortSub = 1 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Printing Statements ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Summary mode writes one plain row per invoice in columns A to C. The first pass
            ' calls DoNewPage because NeedHdg starts at -1, and DoNewPage clears it once the
            ' headings are written.
            If StatementChoice = "Invoice_Summary" Then
                If NeedHdg Then DoNewPage()

                sCrtDate = AryDate(CrtSub)
                sCrtInvNo = AryInvNo(CrtSub)
                AmtV = AryTotal(CrtSub)
                XLWS.Cells(XLRow, AmtCol).NumberFormat = "#,###,###.00"

                ' The leading apostrophe makes Excel store the date as text instead of converting
                ' it.
                XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
                XLWS.Cells(XLRow, RefCol).Value = AryInvNo(CrtSub)

                XLWS.Cells(XLRow, AmtCol).Value = CStr(AryTotal(CrtSub))
                XLRow += 1
                Total += AmtV

                SomethingPrinted = -1
            Else
                ' A single-pass Do block: Loop While False never repeats, so each Exit Do below
                ' just skips the rest of this entry while the progress update still runs.
                Do
                    If FilterInvoiceOutput.AllGroups = 0 Then
                        If sCrtGroup <> SelectedGroup Then Exit Do
                    End If

                    ' On a group change, the previous group's customer and group totals are closed
                    ' first. Then a page is started with page numbering restarted, and the group
                    ' totals are cleared. Clearing is skipped if printing was cancelled.
                    If sCrtGroup <> sLastGroup Then
                        If sLastGroup <> "" Then
                            PrintCustTotal()
                            PrintGroupTotal()
                        End If

                        AddrSub = 0
                        For I = 1 To TotAddrSub
                            If UCase(HO_AddrGroup(I)) = UCase(sCrtGroup) Then
                                AddrSub = I
                                Exit For
                            End If
                        Next
                        If SomethingPrinted Then NewPage = -1

                        NeedHdg = -1
                        PageNbr = 0
                        DoNewPage()
                        If Not PrtCancelled Then
                            GroupTotalV = 0
                            TotBox1 = 0
                            TotBox2 = 0
                            TotBox3 = 0
                            TotBox4 = 0
                            sLastGroup = sCrtGroup
                        End If
                        If PrtCancelled Then Exit Do
                    End If

                    ' Column headings are written whenever the page has no lines yet.
                    If StatementFormat = 4 And LinesThisPage = 0 Then PrintFormat4Headings()
                    If StatementFormat = 5 And LinesThisPage = 0 Then PrintFormat5Headings()

                    ' Without card names, one group-level balance brought forward is written
                    ' before the first entry, using OpeningBal. The cell shows the absolute value,
                    ' but the signed value goes into GroupTotalV. For example, -250 shows as
                    ' 250.00 and lowers the group total by 250.
                    If Not PrintCardName And PrintBalForward Then
                        If Not BalPrinted Then
                            AmtV = OpeningBal
                            FmtStr = Math.Abs(OpeningBal)

                            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                            sCrtAmount = FmtStr

                            XLWS.Cells(XLRow, "A").Value = "Balance brought forward"
                            PrintingBFwd = True

                            XLWS.Cells(XLRow, AmtCol).Value = "'" & sCrtAmount
                            XLRow += 1
                            BalPrinted = True
                            GroupTotalV = GroupTotalV + AmtV
                        End If

                    End If

                    ' On a customer change, the previous customer's total is closed (with card
                    ' names only) and the customer counters are reset. A demo run writes a notice,
                    ' closes the file and stops at the second customer.
                    If sCrtCustomer <> sLastCustomer Then
                        If sLastCustomer <> "" Then
                            If PrintCardName Then
                                PrintCustTotal()
                            End If

                            If RunMode = "Demo" Then
                                sX = "Processing ceased for unregistered version"
                                N = MsgBox(sX, vbOKOnly, "Demo version limit")

                                XLRow += 1

                                XLWS.Cells(XLRow, "A").Value = sX

                                XLRow += 1
                                FileClose()
                                PrtCancelled = True
                                Exit Do
                            End If
                        End If
                        TotCustVal = 0
                        TotCustLines = 0

                        ' Ageing boxes are added once per customer, on that customer's first
                        ' entry, so the group totals do not double count across several invoices,
                        ' nor when entries sorted by date come back to a customer.
                        If Not AryCustAged(CrtCustSub) Then
                            AryCustAged(CrtCustSub) = True
                            TotBox1 = TotBox1 + AryBox1(CrtCustSub)
                            TotBox2 = TotBox2 + AryBox2(CrtCustSub)
                            TotBox3 = TotBox3 + AryBox3(CrtCustSub)
                            TotBox4 = TotBox4 + AryBox4(CrtCustSub)
                        End If

                        ' With card names, a customer heading needs at least 10 free lines. For
                        ' example, with PtrtLines 45 and TotLines 38, only 7 lines remain, so a
                        ' new page starts first. A worksheet page break is inserted only past row
                        ' 20.
                        If PrintCardName Then
                            If Not QuateLorsFlag Then
                                If PtrtLines - TotLines < 10 Then
                                    If XLRow > 20 Then
                                        sX = "A" & XLRow
                                        XLWS.HPageBreaks.Add(XLWS.Range(sX))
                                    End If

                                    NewPage = True
                                    NeedHdg = True
                                    DoNewPage()
                                End If

                            End If

                            If Not PrtCancelled Then
                                sX = sCrtCustomer
                                PrintCustHdg()

                                ' The per-customer balance brought forward is written only when it
                                ' is nonzero and the run is not date-only. Its signed value counts
                                ' toward both the customer and group totals.
                                If PrintBalForward Then
                                    AmtV = MainCrdBalFwd(CrtCustSub)

                                    If AmtV <> 0 And Not StatementDateOnly Then
                                        FmtStr = Math.Abs(AmtV)

                                        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)

                                        sCrtAmount = FmtStr

                                        XLWS.Cells(XLRow, "A").Value = "Balance brought forward"
                                        PrintingBFwd = True
                                        XLWS.Cells(XLRow, AmtCol).Value = "'" & sCrtAmount
                                        XLRow += 1
                                        TotCustLines += 1
                                        SomethingPrinted = -1

                                        TotCustVal = TotCustVal + MainCrdBalFwd(CrtCustSub)
                                        GroupTotalV = GroupTotalV + MainCrdBalFwd(CrtCustSub)
                                    End If
                                End If

                            End If

                        End If

                        sLastCustomer = sCrtCustomer
                        If PrtCancelled Then Exit Do

                        ' A balance-forward key has no invoice behind it, so its pass ends after
                        ' the customer heading and balance line.
                        If sXDate = "000000" Then Exit Do

                    End If
                    ' Fewer than 2 free lines forces a new page. Page headings, format headings
                    ' and the customer heading are then repeated so the continued customer stays
                    ' labelled.
                    If Not QuateLorsFlag Then
                        If PtrtLines - TotLines < 2 Then
                            NewPage = -1
                            NeedHdg = -1
                        End If

                        If NeedHdg Or NewPage Then
                            If XLRow > 20 Then
                                sX = "A" & XLRow
                                XLWS.HPageBreaks.Add(XLWS.Range(sX))
                            End If

                            DoNewPage()
                            If StatementFormat = 4 Then PrintFormat4Headings()
                            If StatementFormat = 5 Then PrintFormat5Headings()
                            If PrintCardName Then PrintCustHdg()
                        End If

                        If StatementFormat = 4 And LinesThisPage = 0 Then
                            PrintFormat4Headings()
                            If PrintCardName Then PrintCustHdg()
                        End If
                        If StatementFormat = 5 And LinesThisPage = 0 Then
                            PrintFormat5Headings()
                            If PrintCardName Then PrintCustHdg()
                        End If

                    End If
                    If PrintOrder Then
                        sCrtRef = AryOrder(CrtSub)
                    Else
                        sCrtRef = AryInvNo(CrtSub)
                    End If
                    sCrtInvNo = AryInvNo(CrtSub)
                    AmtV = AryTotal(CrtSub)

                    ' PrepareFigs formats FmtStr in place to 2 decimals at width NbrWdth; the
                    ' formatted text is then used for every amount cell on this row.
                    FmtStr = AmtV

                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                    sCrtAmount = FmtStr

                    ' SetColumns runs before the cells are written, so the number formats apply to
                    ' this row.
                    SetColumns()

                    XLWS.Cells(XLRow, DateCol).Value = "'" & AryDate(CrtSub)
                    ' If both PrintInvNbr and PrintOrder are set, the order number is written
                    ' second and ends up in the reference cell.
                    If PrintInvNbr Then
                        XLWS.Cells(XLRow, RefCol).Value = AryInvNo(CrtSub)
                    End If
                    If PrintOrder Then
                        XLWS.Cells(XLRow, RefCol).Value = AryOrder(CrtSub)
                    End If

                    ' Format 1 writes the amount. When remittance columns are on, it also copies
                    ' the reference and amount to the right-hand pair.
                    If StatementFormat = 1 Then
                        XLWS.Cells(XLRow, AmtCol).Value = sCrtAmount

                        If PrintRHRemittance Then
                            If PrintInvNbr Then
                                XLWS.Cells(XLRow, Ref2Col).Value = AryInvNo(CrtSub)
                            End If

                            If PrintOrder Then
                                XLWS.Cells(XLRow, Ref2Col).Value = AryOrder(CrtSub)
                            End If

                            XLWS.Cells(XLRow, Amt2Col).Value = sCrtAmount
                        End If
                    End If

                    ' Formats 2 and 3 always copy the reference and amount into the right-hand
                    ' remittance pair.
                    If StatementFormat = 2 Then
                        XLWS.Cells(XLRow, AmtCol).Value = sCrtAmount
                        If PrintInvNbr Then
                            XLWS.Cells(XLRow, Ref2Col).Value = AryInvNo(CrtSub)
                        End If

                        If PrintOrder Then
                            XLWS.Cells(XLRow, Ref2Col).Value = AryOrder(CrtSub)
                        End If

                        XLWS.Cells(XLRow, Amt2Col).Value = sCrtAmount
                    End If
                    If StatementFormat = 3 Then
                        XLWS.Cells(XLRow, AmtCol).Value = sCrtAmount
                        If PrintInvNbr Then
                            XLWS.Cells(XLRow, Ref2Col).Value = AryInvNo(CrtSub)
                        End If

                        If PrintOrder Then
                            XLWS.Cells(XLRow, Ref2Col).Value = AryOrder(CrtSub)
                        End If

                        XLWS.Cells(XLRow, Amt2Col).Value = sCrtAmount
                    End If
                    ' Format 4 rows add the journal memo in the description column.
                    If StatementFormat = 4 Then
                        XLWS.Cells(XLRow, DescrCol).Value = AryDescr(CrtSub)
                    End If

                    ' Format 5 writes the amount only when PrintOrderandInvoice is set.
                    If StatementFormat = 5 Then
                        If PrintOrderandInvoice Then
                            XLWS.Cells(XLRow, AmtCol).Value = sCrtAmount
                        End If
                    End If

                    ' Row, page and total counters advance only after a detail row is written.
                    ' LinesThisPage becoming nonzero stops the format headings from repeating on
                    ' this page.
                    XLRow += 1
                    TotLines += 1
                    Total += AmtV
                    SomethingPrinted = -1
                    TotCustLines += 1

                    SomethingPrinted = -1
                    LinesThisPage += 1
                    TotCustVal = TotCustVal + AmtV
                    GroupTotalV = GroupTotalV + AmtV
                Loop While False
            End If

            If PrtCancelled Then Exit For

            Progress.PBar.Value = SortSub
            Application.DoEvents()
        Next
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        If Not PrtCancelled Then
            ' The summary ends with a boxed total in column C. Statements end by closing the last
            ' customer and group, because the loop closes a group only when the next one starts.
            If SomethingPrinted Then
                If StatementChoice = "Invoice_Summary" Then

                    XLRow += 1
                    XLWS.Cells(XLRow - 1, "C").Borders(xlEdgeBottom).LineStyle = xlContinuous
                    XLWS.Cells(XLRow, "C").NumberFormat = "$#,###,###.00"
                    XLWS.Cells(XLRow, "C").Value = CStr(Total)
                    XLRow += 1
                    XLWS.Cells(XLRow - 1, "C").Borders(xlEdgeBottom).LineStyle = xlDouble
                Else
                    PrintCustTotal()
                    PrintGroupTotal()
                End If
            Else
                sTxt = "No entries to print"
                N = MsgBox(sTxt, vbOKOnly, "No data to print")
            End If
        End If

        MainWrapup()
        Exit Sub

' Shows the error text and resumes with the statement after the one that failed.
ErrorHandler:
        sTxt = "An error has occurred - " & Err.Description
        N = MsgBox(sTxt, vbOKOnly, "Error")
        Resume Next

    End Sub

    ''' <summary>
    ''' Sets width 12 on columns A through sRightCol, then applies two-decimal number formats to
    ''' this row's amount cells for the current format. Summary mode sets its own columns in
    ''' DoNewPage, so it returns at once.
    ''' </summary>
    Private Sub SetColumns()
        If StatementChoice = "Invoice_Summary" Then Exit Sub
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).ColumnWidth = 12

        If StatementFormat = 1 Then
            XLWS.Range(XLWS.Cells(XLRow, AmtCol), XLWS.Cells(XLRow, TotalCol)).NumberFormat = "###,###.00"
            If PrintRHRemittance Then XLWS.Range(XLWS.Cells(XLRow, Amt2Col), XLWS.Cells(XLRow, Amt2Col)).NumberFormat = "###,###.00"
        End If

        If StatementFormat = 2 Then
            XLWS.Range(XLWS.Cells(XLRow, AmtCol), XLWS.Cells(XLRow, AmtCol)).NumberFormat = "###,###.00"
            XLWS.Range(XLWS.Cells(XLRow, Amt2Col), XLWS.Cells(XLRow, Amt2Col)).NumberFormat = "###,###.00"
        End If

        If StatementFormat = 3 Then
            XLWS.Range(XLWS.Cells(XLRow, AmtCol), XLWS.Cells(XLRow, TotalCol)).NumberFormat = "###,###.00"
            XLWS.Range(XLWS.Cells(XLRow, Amt2Col), XLWS.Cells(XLRow, Amt2Col)).NumberFormat = "###,###.00"
        End If

        If StatementFormat = 4 Then XLWS.Range(XLWS.Cells(XLRow, DebitCol), XLWS.Cells(XLRow, BalanceCol)).NumberFormat = "###,###.00"
        If StatementFormat = 5 Then XLWS.Range(XLWS.Cells(XLRow, AmtCol), XLWS.Cells(XLRow, TotalCol)).NumberFormat = "###,###.00"

    End Sub

    ''' <summary>
    ''' Writes the boxed format 4 heading row from date to balance and leaves a blank row under it.
    ''' LinesThisPage is set to 1 so callers that test for zero do not repeat it, and TotLines
    ''' advances by the two rows used.
    ''' </summary>
    Private Sub PrintFormat4Headings()
        XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow, BalanceCol)).BorderAround2(LineStyle:=xlContinuous,
                                                                                            Weight:=xlThin)

        XLWS.Cells(XLRow, DateCol).Value = "DATE"
        XLWS.Cells(XLRow, RefCol).Value = "REF"
        XLWS.Cells(XLRow, DescrCol).Value = "DESCRIPTION"
        XLWS.Cells(XLRow, DebitCol).Value = "CHARGES"
        XLWS.Cells(XLRow, CreditCol).Value = "CREDITS"
        XLWS.Cells(XLRow, BalanceCol).Value = "BALANCE"
        XLRow += 2
        LinesThisPage = 1
        TotLines += 2
    End Sub

    ''' <summary>
    ''' The format 5 counterpart: a boxed heading from date to total, a blank row after it, and the
    ''' same counter updates.
    ''' </summary>
    Private Sub PrintFormat5Headings()
        XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow, TotalCol)).BorderAround2(LineStyle:=xlContinuous,
                                                                                            Weight:=xlThin)

        XLWS.Cells(XLRow, DateCol).Value = "DATE"
        XLWS.Cells(XLRow, RefCol).Value = "REF"
        XLWS.Cells(XLRow, AmtCol).Value = "AMOUNT"
        XLWS.Cells(XLRow, TotalCol).Value = "TOTAL"
        XLRow += 2
        LinesThisPage = 1
        TotLines += 2
    End Sub

    ''' <summary>
    ''' Writes "Customer:" with the name, plus the card ID when PrintCardID is set. It adds the
    ''' page's format headings first if nothing is on the page yet. On any error, it shows a message
    ''' and lets the run continue.
    ''' </summary>
    Private Sub PrintCustHdg()
        If StatementFormat = 4 And LinesThisPage = 0 Then PrintFormat4Headings()
        If StatementFormat = 5 And LinesThisPage = 0 Then PrintFormat5Headings()
        Try
            sX = "Customer:  " & sCrtCustomer

            If PrintCardID Then sX &= " " & AryCustIdent(CrtCustSub)

            XLWS.Cells(XLRow, "A").Value = sX

            XLRow += 1
            TotLines += 1

            If PrintCardAddress Then
                N = PrintAddressNbr
                If N < 1 Or N > 2 Then N = 1

                sX = ""
                If AryCustAddr1(N, CrtCustSub) <> "" Then sX = AryCustAddr1(N, CrtCustSub)
                If AryCustAddr2(N, CrtCustSub) <> "" Then sX = sX & ", " & AryCustAddr2(N, CrtCustSub)
                If AryCustAddr3(N, CrtCustSub) <> "" Then sX = sX & ", " & AryCustAddr3(N, CrtCustSub)
                If AryCustAddr4(N, CrtCustSub) <> "" Then sX = sX & ", " & AryCustAddr4(N, CrtCustSub)
                If AryCustAddr5(N, CrtCustSub) <> "" Then sX = sX & ", " & AryCustAddr5(N, CrtCustSub)
                If sX <> "" Then
                    XLWS.Cells(XLRow, "A").Value = sX
                    XLRow += 1
                    TotLines += 1
                End If
            End If
        Catch ex As Exception
            sTxt = "Unable to print the Customer Heading" & vbNewLine
            N = MsgBox(sTxt, vbOKOnly, "Print Problem")
        End Try
    End Sub

    ''' <summary>
    ''' Underlines the cell above in the total column, writes the customer's signed total
    ''' TotCustVal, and leaves a blank row after it. Both rows count toward TotLines.
    ''' </summary>
    Private Sub PrintCustTotal()
        XLWS.Cells(XLRow - 1, TotalCol).Borders.Item(xlEdgeBottom).LineStyle = xlContinuous

        SetColumns()

        FmtStr = TotCustVal
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)

        sCrtAmount = FmtStr

        XLWS.Cells(XLRow, TotalCol).Value = sCrtAmount
        XLRow += 2
        TotLines += 2
    End Sub

    ''' <summary>
    ''' Fewer than 5 free lines starts a new page first (skipped when QuateLorsFlag is set). The
    ''' label column is the letter just left of the total column, so total D puts labels in C.
    ''' </summary>
    Private Sub PrintGroupTotal()
        If PtrtLines - TotLines < 5 Then
            If Not QuateLorsFlag Then
                NewPage = -1
                NeedHdg = -1
                DoNewPage()
            End If
        End If

        BalHdgCol = Chr(Asc(TotalCol) - 1)

        ' With a discount, the discount is the negative of the rounded group total times
        ' DiscountPC. For example, a total of 1000 at 0.05 gives -50 and a balance of 950. The -50
        ' is also taken off box 1 of the ageing totals.
        If DiscountPC > 0 Then
            TotV = 0 - CDbl(GroupTotalV) * DiscountPC
            Roundup(TotV, 2)
            Dim XAmtV = GroupTotalV + TotV
            TotBox1 = TotBox1 + TotV

            XLWS.Cells(XLRow, BalHdgCol).Value = "Group Sub-Total"

            FmtStr = GroupTotalV

            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)

            sCrtAmount = FmtStr

            sX = sCrtAmount
            If GroupTotalV < 0 Then sX &= " Cr"
            XLWS.Cells(XLRow, TotalCol).Value = sX

            XLRow += 1
            TotLines += 1
            XLWS.Cells(XLRow, BalHdgCol).Value = "Group Discount"

            If TotV <> 0 Then
                FmtStr = Math.Abs(TotV)

                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)

                sCrtAmount = FmtStr

                sX = sCrtAmount
                If TotV < 0 Then sX &= " Cr"
                XLWS.Cells(XLRow, TotalCol).Value = sX
                XLRow += 1
                TotLines += 1
            End If
            XLWS.Cells(XLRow, TotalCol).Borders.Item(xlEdgeBottom).LineStyle = xlContinuous

            TotLines += 1
            XLWS.Cells(XLRow, BalHdgCol).Value = "Balance"

            If XAmtV <> 0 Then
                FmtStr = Math.Abs(XAmtV)

                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)

                sCrtAmount = FmtStr

                sX = sCrtAmount
                If XAmtV < 0 Then sX &= " Cr"
                XLWS.Cells(XLRow, TotalCol).Value = sX
                XLRow += 1
                TotLines += 1
            End If
        End If

        ' Without a discount, a bold "Total Balance" row is written. And binds tighter than Or
        ' here, so the row is skipped only for formats 4 and 5 when ageing is printed. The row is
        ' underlined above, filled with the RGBC colour and double-underlined.
        Dim AmtV = GroupTotalV
        If DiscountPC = 0 Then
            If StatementFormat <> 4 And StatementFormat <> 5 Or Not PrintAgeing Then
                FmtStr = AmtV

                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)

                sCrtAmount = FmtStr

                sX = sCrtAmount
                If AmtV < 0 Then sX &= " Cr"

                XLWS.Range(XLWS.Cells(XLRow, BalHdgCol), XLWS.Cells(XLRow, TotalCol)).Font.Bold = True
                XLWS.Cells(XLRow, BalHdgCol).Value = "Total Balance"
                XLWS.Cells(XLRow, TotalCol).Value = sX
                XLRow += 1
                TotLines += 1
                XLWS.Range(XLWS.Cells(XLRow, BalHdgCol), XLWS.Cells(XLRow, TotalCol)).Font.Bold = False
                XLWS.Cells(XLRow - 2, TotalCol).Borders.Item(xlEdgeBottom).LineStyle = xlContinuous

                XLWS.Cells(XLRow - 1, TotalCol).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                XLWS.Cells(XLRow - 1, TotalCol).Borders.Item(xlEdgeBottom).LineStyle = xlDouble
            End If
        End If

        If PrintAgeing And StatementChoice = "Formatted_Statements" Then

            ' Places the ageing block at row PtrtLines - 5 of the page when the page has room.
            ' Otherwise it starts a new page and uses row 10 of that page.
            If TotLines < PtrtLines - 5 Then
                ' For example, with PtrtLines 45 and TotLines 30, the row advances by 10 lines.
                ' After a new page, the offset counts from the TotLines left by the page heading.
                XLRow = XLRow + PtrtLines - 5 - TotLines
            Else
                NewPage = -1
                NeedHdg = -1
                DoNewPage()
                XLRow = XLRow + 10 - TotLines
            End If

            ' The four ageing columns are the four letters just left of BalanceCol, oldest first.
            ' Balance G (format 4) gives C, D, E, F. Balance E gives A, B, C, D.
            sX = "ABCDEFG"
            N = InStr(sX, BalanceCol)
            BalHdgCol = Mid$(sX, N, 1)
            Box4Col = Mid$(sX, N - 4, 1)
            Box3Col = Mid$(sX, N - 3, 1)
            Box2Col = Mid$(sX, N - 2, 1)
            Box1Col = Mid$(sX, N - 1, 1)
            XLWS.Range(XLWS.Cells(XLRow, Box4Col), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = Excel.Constants.xlRight

            FmtStr = TotBox1
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sBox1 = FmtStr

            FmtStr = TotBox2
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sBox2 = FmtStr

            FmtStr = TotBox3
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sBox3 = FmtStr

            FmtStr = TotBox4
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sBox4 = FmtStr

            ' The balance cell shows the group total AmtV rather than this sum of the boxes.
            Total = TotBox1 + TotBox2 + TotBox3 + TotBox4

            FmtStr = AmtV
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sTotal = FmtStr

            If NoHeadingsRqd = 0 Then
                If StatementFormat = 4 Or StatementFormat = 5 Then
                    XLWS.Range(XLWS.Cells(XLRow, Box4Col), XLWS.Cells(XLRow, BalanceCol)).BorderAround2(LineStyle:=
                        xlContinuous, Weight:=xlThin)
                End If
                ' Headings run oldest to newest from left to right, matching the order DoAgeing
                ' fills the boxes. The months before LstMthPd wrap from January back to December.
                sBox4Hdg = "Pre-" & Mths((LstMthPd + 9) Mod 12 + 1)
                ' With LstMthPd 3, the headings read Pre-1, 1, 2, 3 by month number. With LstMthPd
                ' 1, box 2 becomes month 12 and box 3 month 11.
                sBox3Hdg = Mths((LstMthPd + 9) Mod 12 + 1)
                sBox2Hdg = Mths((LstMthPd + 10) Mod 12 + 1)
                sBox1Hdg = Mths(LstMthPd)

                ' RJustSpace right-justifies each heading to the figure width so it sits over the
                ' amounts.
                sBox4Hdg = RJustSpace(sBox4Hdg, NbrWdth)
                sBox3Hdg = RJustSpace(sBox3Hdg, NbrWdth)
                sBox2Hdg = RJustSpace(sBox2Hdg, NbrWdth)
                sBox1Hdg = RJustSpace(sBox1Hdg, NbrWdth)

                XLWS.Range(XLWS.Cells(XLRow, Box4Col), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Range(XLWS.Cells(XLRow, Box4Col), XLWS.Cells(XLRow, BalanceCol)).Font.Bold = True
                XLWS.Cells(XLRow, Box4Col).Value = sBox4Hdg
                XLWS.Cells(XLRow, Box3Col).Value = sBox3Hdg
                XLWS.Cells(XLRow, Box2Col).Value = sBox2Hdg
                XLWS.Cells(XLRow, Box1Col).Value = sBox1Hdg
                XLWS.Cells(XLRow, BalanceCol).Value = "BALANCE"
                XLRow += 1
                TotLines += 1
                XLWS.Range(XLWS.Cells(XLRow, Box4Col), XLWS.Cells(XLRow, BalanceCol)).Font.Bold = False
            End If

            XLWS.Cells(XLRow, Box4Col).Value = sBox4
            XLWS.Cells(XLRow, Box3Col).Value = sBox3
            XLWS.Cells(XLRow, Box2Col).Value = sBox2
            XLWS.Cells(XLRow, Box1Col).Value = sBox1
            XLWS.Cells(XLRow, BalanceCol).Value = sTotal
            XLRow += 1
            TotLines += 1
            ' Optional footer text from BottomText goes in column C under the ageing figures.
            If PrintText Then
                XLWS.Cells(XLRow, "C").Value = BottomText

                XLRow += 1
                TotLines += 1
            End If

            If StatementFormat = 4 Then
                ' Format 4 pads blank rows until TotLines reaches LowerRACompanyLine - 1, so the
                ' remittance advice starts at a fixed line. For example, with 40 and 33, six rows
                ' are added.
                If TotLines <= LowerRACompanyLine Then
                    For I = 1 To LowerRACompanyLine - 1 - TotLines
                        TotLines += 1
                        XLRow += 1
                    Next
                End If

                XLWS.Cells(XLRow, TotalCol).Borders.Item(xlEdgeBottom).LineStyle = xlContinuous
                XLWS.Cells(XLRow, "C").Font.Bold = True
                XLWS.Cells(XLRow, "C").Value = "Remittance Advice"

                XLRow += 1
                TotLines += 1
                XLWS.Cells(XLRow, "C").Font.Bold = False


                sX = ReportCompany
                XLWS.Cells(XLRow, "A").Value = sX
                XLRow += 1
                TotLines += 1

                ' Writes five client address lines, putting the report date after the second and
                ' the balance owing after the fourth.
                For N = 1 To 5
                    sTxt = "Client" & Address(N)
                    XLWS.Cells(XLRow, "A").Value = sTxt
                    XLRow += 1
                    TotLines += 1

                    If N = 2 Then
                        sTxt = " Date " & ReportDate
                        XLWS.Cells(XLRow, "A").Value = sTxt
                        XLRow += 1
                        TotLines += 1
                    ElseIf N = 4 Then
                        sTotal = LTrim(sTotal)
                        sX = "Balance owing $" & sTotal
                        XLWS.Cells(XLRow, "A").Value = sX
                        XLRow += 1
                        TotLines += 1
                    End If


                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a page and resets TotLines. Formatted statements use StatementHeader. The summary
    ''' writes a report heading, optional file name, page setup, column widths and the Date, Inv No
    ''' and Total Amount header, then clears NeedHdg so the caller does not repeat it.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        If StatementChoice = "Formatted_Statements" Then
            sHdgText = "Statement"
            StatementHeader()
        Else
            MergeCols = "AG"
            ' A report company matching this prefix, or QuateLorsFlag being set, forces file
            ' output with no address or phone in the heading.
            If Left(UCase(ReportCompany), 8) = "QUATELOR" Or QuateLorsFlag = True Then
                ' Replaces ReportCompany with a fixed name and turns off printer output.
                ReportCompany = "Quatelors Butchery Ltd"
                PrintToPrinter = 0
                NoAddressOrPhone = -1
            End If
            sHdgText = ""
            ReportHeading(ShowPrtDialog, NeedHdg, NewPage, sHdgText, HdgTabs, XLWS, MergeCols, NoDateStamp, TotLines,
                          XLRow, PrnCopies, PrtCancelled)

            If Not XMLOutputFileName = "" Then
                sX = "File name:  " & XMLOutputFileName

                MergeCells(XLWS, "BF", sLeftCol, sRightCol)


                XLWS.Cells(XLRow, "C").Font.Bold = True
                XLWS.Cells(XLRow, "C").Value = sX
                XLRow += 2
                XLWS.Cells(XLRow, "C").Font.Bold = False
            End If
            XLWS.ResetAllPageBreaks()
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
            ' The right edge becomes H for the summary layout, which SetColumns and MergeCells
            ' use.
            sRightCol = "H"
            XLWS.Columns("A:A").ColumnWidth = 12
            XLWS.Columns("B:B").ColumnWidth = 12
            XLWS.Columns("C:C").ColumnWidth = 12
            ' Alignment is applied down to row 300, so summary rows below that keep the default
            ' alignment.
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(300, "B")).HorizontalAlignment = Excel.Constants.xlLeft
            XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(300, "C")).HorizontalAlignment = Excel.Constants.xlRight

            XLWS.Cells(XLRow, "A").Value = "Date"
            XLWS.Cells(XLRow, "B").Value = "Inv No"
            XLWS.Cells(XLRow, "C").Value = "Total Amount"
            XLRow += 1
            XLWS.Cells(XLRow, "C").NumberFormat = "#,###,###.##"
            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, "C")).Borders.Item(xlEdgeBottom).LineStyle = xlContinuous

            NeedHdg = 0
        End If
    End Sub
    Public Sub PrintBox(ByRef LHTXPos, ByRef LHTYPos, ByRef BoxWidth, ByRef BoxDepth)

    End Sub


    ''' <summary>
    ''' Returns the text after the first "=". For example, "Rate=5" gives "5". With no "=", InStr
    ''' returns 0, so the whole string comes back.
    ''' </summary>
    Private Function GetValue(ByRef sX As Object) As String
        N = InStr(sX, "=")
        GetValue = Mid$(sX, N + 1)
    End Function
    ''' <summary>
    ''' Reads a percentage written after "Group discount" in the notes. It walks backward from the
    ''' first "%" and collects digits and dots, skipping spaces before any digit and stopping at the
    ''' first space after digits or at any other character. For example, "Group discount 7.5% off"
    ''' gives 0.075. Values outside 1 to 100 give 0, and the result is rounded to 3 places.
    ''' </summary>
    Private Sub GetDiscount(ByRef sNotes As Object, ByRef DiscountPC As Object)
        Dim M As Short
        Dim N As Short
        Dim sX As String
        Dim XChar As String

        sX = ""

        N = InStr(UCase(sNotes), "GROUP DISCOUNT")
        If N = 0 Then Exit Sub
        N = InStr(sNotes, "%")
        If N = 0 Then Exit Sub

        Do
            N -= 1
            If N = 0 Then Exit Do
            XChar = Mid$(sNotes, N, 1)
            If InStr("0123456789.", XChar) Then
                sX = XChar & sX
                M = True
            ElseIf XChar = " " And M Then
                Exit Do
            ElseIf XChar <> " " Then
                Exit Do
            End If
        Loop

        If sX <> "" Then DiscountPC = Val(sX)
        If DiscountPC < 1 Or DiscountPC > 100 Then DiscountPC = 0
        DiscountPC = DiscountPC / 100
        Roundup(DiscountPC, 3)
    End Sub

    ''' <summary>
    ''' Reads item sale invoices dated within the range from the MYOB API. It keeps only those of
    ''' listed customers that pass the invoice status rule, appending them to the parallel Ary*
    ''' arrays and ageing each one.
    ''' </summary>
    Public Sub ReadOutStandingItemSales()

        RecCount = 0
        TotInvceSub = 0
        MaxInvceSub = 0
        TimeOutError = 0

        MaxArySub = 0
        TotArySub = 0
        ' The parallel arrays restart at size zero; index 0 is never used, and entries begin at 1.
        ReDim AryCustSub(MaxArySub)
        ReDim AryInvNo(MaxArySub)
        ReDim AryOrder(MaxArySub)
        ReDim AryDate(MaxArySub)
        ReDim AryDescr(MaxArySub)
        ReDim AryTotal(MaxArySub)

        Dim ItemInvceSrvc As New ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim AllInvceLines As Collection = New Collection
        Dim ThisInvce As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice
        Dim MyInvces As PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice)

        ReadingDBase.Msg.Text = "Requesting Item Sales Invoices ..."
        ReadingDBase.Show()
        Try
            ' The from date is inclusive and the day after the to-date is exclusive, so invoices
            ' on the to-date itself are included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            MyInvces = ItemInvceSrvc.GetRange(APIDataFile, sX, APICredentials)

            For Each ThisInvce In MyInvces.Items
                AllInvceLines.Add(ThisInvce)
            Next

            ' Follows NextPageLink until the service returns no further page, collecting every
            ' invoice before processing begins.
            Do While Not MyInvces.NextPageLink Is Nothing
                MyInvces =
                    ItemInvceSrvc.GetRange(APIDataFile, MyInvces.NextPageLink.Query, APICredentials)

                For Each ThisInvce In MyInvces.Items
                    AllInvceLines.Add(ThisInvce)
                Next
            Loop

        Catch ex As Exception
            ReadingDBase.Close()

            sX = "Error when reading Item Sales: " & vbNewLine
            sX &= SelreliaExceptionInterpreter.InterpretMYOBException(ex) & vbNewLine

            ' A timeout lets the user choose to continue; any other error sets EscapeKeyPressed,
            ' which Statements checks only when reading cards.
            If TimeOutError Then
                sX &= "  Do you wish to continue? "
                iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                If iMsgR = vbNo Then EscapeKeyPressed = True
            Else
                MessageBox.Show(Text:=sX,
                                Caption:="An Error has occured ")
                EscapeKeyPressed = True
            End If
            Okay = False
            Exit Sub
        End Try

        ReadingDBase.Close()

        For Each ThisInvce In AllInvceLines
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = AllInvceLines.Count + 1
                Progress.Text = "Reading Item Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
                EventInterval = Int(MyInvces.Count / EventItems)
                If EventInterval < 1 Then EventInterval = 1
            End If

            N = Progress.PBar.Maximum
            Okay = True

            XBalance = ThisInvce.BalanceDueAmount

            ' The empty branches skip an invoice: status 1 skips fully paid invoices, status 3
            ' skips invoices still owing, and any other status keeps everything.
            If InvoiceStatus = 1 And XBalance = 0 Then
            ElseIf InvoiceStatus = 3 And XBalance <> 0 Then
            Else
                sCardUID = ThisInvce.Customer.UID.ToString()

                CustSub = 0
                ' Looks the customer UID up in AryCustRecUID with a binary search, so that array
                ' must be sorted. A result below 1 means the card is not listed, and the invoice
                ' is dropped.
                CustSub = BinarySearch(AryCustRecUID, sCardUID, TotCustSub)
                If CustSub >= 1 Then

                    sInvoiceType = "I"

                    XSaleUID = ThisInvce.UID.ToString()
                    sXDate = ThisInvce.Date

                    sXPONbr = ThisInvce.CustomerPurchaseOrderNumber
                    sXRef = ThisInvce.Number
                    sXComment = ThisInvce.Comment
                    sXMemo = ThisInvce.JournalMemo

                    sXInvNbr = ThisInvce.Number

                    sXSupplInv = ""
                    Try
                        sXPrmDate = ThisInvce.PromisedDate
                    Catch ex As Exception
                        sXPrmDate = ""
                    End Try

                    XExchRate = 1
                    If XExchRate = 0 Then XExchRate = 1

                    ' The entry value is the invoice's total amount rounded to 2 places, not its
                    ' balance due.
                    TotV = ThisInvce.TotalAmount
                    Roundup(TotV, 2)
                    XTotalLines = ThisInvce.TotalAmount - ThisInvce.TotalTax
                    XTotalTax = ThisInvce.TotalTax

                    TotArySub = TotArySub + 1
                    ' The arrays grow in steps of 200 with ReDim Preserve, so existing entries are
                    ' kept.
                    If TotArySub > MaxArySub Then
                        MaxArySub += 200
                        ReDim Preserve AryCustSub(MaxArySub)
                        ReDim Preserve AryInvNo(MaxArySub)
                        ReDim Preserve AryOrder(MaxArySub)
                        ReDim Preserve AryDate(MaxArySub)
                        ReDim Preserve AryDescr(MaxArySub)
                        ReDim Preserve AryTotal(MaxArySub)
                    End If

                    AryCustSub(TotArySub) = CustSub
                    AryInvNo(TotArySub) = sXInvNbr
                    AryOrder(TotArySub) = sXPONbr
                    AryDate(TotArySub) = sXDate
                    AryDescr(TotArySub) = sXMemo
                    AryTotal(TotArySub) = TotV

                    ' DoAgeing reads the module-wide CustSub and TotV, so both must already hold
                    ' this invoice's values.
                    DoAgeing(sXDate)
                End If
            End If

            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()

            If EscapeKeyPressed Then Exit For
        Next

        ReadingDBase.Close()

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
    End Sub

    ''' <summary>
    ''' Adds TotV to one of the customer's four ageing boxes. The box is chosen by how many months
    ''' the invoice's year and month lie before the to-date month. The invoice date is read as year
    ''' in the last four characters and month in characters 4 and 5.
    ''' </summary>
    Private Sub DoAgeing(ByVal sXDate As Object)

        sTxt = Mid$(sODBCToDate, 1, 4) & Mid$(sODBCToDate, 6, 2)
        sXDate = Right(sXDate, 4) & Mid(sXDate, 4, 2)

        ' M counts steps back from the to-date month, up to three, rolling the year back when the
        ' month passes January. For example, to-date month 01 of year Y and an invoice in month 12
        ' of year Y-1 give M = 2. Any month not matched in three steps lands in box 4.
        M = 1
        For I = 1 To 3
            If sXDate = sTxt Then Exit For
            N = Val(Mid$(sTxt, 5, 2))
            N -= 1
            If N = 0 Then
                N = 12
                sTxt = CStr(Val(Left$(sTxt, 4)) - 1) & Mid$(sTxt, 5, 2)
            End If
            sX = N
            If Len(sX) = 1 Then sX = "0" & sX
            sTxt = Left$(sTxt, 4) & sX
            M += 1
        Next

        If M = 1 Then
            AryBox1(CustSub) = AryBox1(CustSub) + TotV
        ElseIf M = 2 Then
            AryBox2(CustSub) = AryBox2(CustSub) + TotV
        ElseIf M = 3 Then
            AryBox3(CustSub) = AryBox3(CustSub) + TotV
        ElseIf M >= 4 Then
            AryBox4(CustSub) = AryBox4(CustSub) + TotV
        End If
    End Sub

End Module
