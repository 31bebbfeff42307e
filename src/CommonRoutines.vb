' Loads chart-of-accounts entries, custom lists, customer and personal cards, items, item price
' breaks, jobs and item sale lines from an AccountRight company file through the MYOB AccountRight
' SDK, and copies them into shared parallel arrays for the reports. Each reader first gathers
' every page of a GetRange query by following NextPageLink into a Collection, then walks that
' Collection and fills arrays from slot 1 upward, growing them in blocks with ReDim Preserve and
' tracking a Tot count and a Max capacity. The routines share scratch fields such as sX, sX1, I,
' N, Okay and EscapeKeyPressed, plus the Progress and ReadingDBase forms, so a caller must read
' results straight after each call. Custom lists should be loaded before cards and items so their
' list IDs resolve, and items must be loaded before the price matrix or sale lines are matched to
' them. Loaded flags let later calls skip or limit repeated reads.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports System.IO
Imports System.Security.Cryptography
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Company

Module CommonRoutines
    Dim Done3, Done2, Done1 As Short
    Dim CardRecordset As ADODB.Recordset
    Dim FoundSale As Boolean

    ''' <summary>
    ''' Working date strings for ReadSaleType, kept at module level between its steps.
    ''' </summary>
    Dim sDatePaid, sLastPaid As String

    ''' <summary>
    ''' Keeps only accounts whose DisplayID starts at "4" or above and whose level is above zero,
    ''' storing code, name, UID, header or detail type and level in the Ac arrays from slot 1.
    ''' </summary>
    Public Sub GetAccountDetails()
        'READ THE ACCOUNTS FILES BY ID
        TotAcSub = 0 : MaxAcSub = 0 : RecCount = 0   'initialise totals, Max size and Progress Bar
        ' With APIDriver False nothing is read, but the loaded flag below is still set.
        If APIDriver = True Then
            Dim accountService As AccountService = New AccountService(APIConfig, Nothing, APITokens)

            Dim Accounts As New Collection
            Dim Acc As New Account
            Dim AccountList As PagedCollection(Of Account)

            Try
                ' Orders accounts by DisplayID so the Ac arrays come out in account-code order.
                sX = "?$orderby=DisplayID"
                AccountList = accountService.GetRange(APIDataFile, sX, APICredentials)

                For Each Acc In AccountList.Items
                    Accounts.Add(Acc)
                Next

                ' A non-empty NextPageLink means more pages remain; its Query string is passed
                ' back unchanged to get the next page.
                While AccountList.NextPageLink IsNot Nothing
                    AccountList = accountService.GetRange(APIDataFile, AccountList.NextPageLink.Query, APICredentials)

                    For Each Acc In AccountList.Items
                        Accounts.Add(Acc)
                    Next
                End While

            Catch ex As Exception
                ' Any failure while paging, including a partly read list, abandons the load with
                ' Okay False and leaves the Ac arrays as they stood.
                sX = "No Accounts found"
                iMsgR = MsgBox(sX)
                Okay = False
                Exit Sub
            End Try

            ' The progress form is set up on the first pass, when RecCount is still zero, and
            ' shown as it goes.
            For Each Acc In Accounts
                If RecCount = 0 Then    'first time thru
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = AccountList.Count
                    Progress.Text = "Reading Accounts ..."
                    Progress.Show() : ProgressShowing = True
                End If

                Okay = True
                sX1 = Acc.DisplayID
                sX2 = Left(sX1, 1)
                ' Okay goes False when LowestAcLD is non-empty and the code's first character
                ' sorts before it, e.g. "1-1000" against "4"; whether the account is stored is
                ' decided separately by the test on sCrtLD.
                If LowestAcLD <> "" And sX2 < LowestAcLD Then Okay = False
                XAccountID = 0
                sCrtUID = Acc.UID.ToString
                sX = Acc.DisplayID
                sCrtLD = Left(sX, 1)
                CrtAcLevel = Acc.Level
                sCrtAcName = Acc.Name

                ' This is a string comparison on the first character, so "5-1000" passes ("5" >=
                ' "4") and "2-1000" does not; level-zero accounts are skipped whatever their code.
                If sCrtLD >= "4" And CrtAcLevel > 0 Then   'costs or other
                    AcSub = 0
                    ' AcSub was just set to zero, so each qualifying account takes the next slot;
                    ' capacity grows in blocks of 200, e.g. the 201st account raises MaxAcSub from
                    ' 200 to 400.
                    If AcSub = 0 Then
                        TotAcSub = TotAcSub + 1
                        If TotAcSub > MaxAcSub Then
                            MaxAcSub = MaxAcSub + 200
                            ReDim Preserve AcUID(MaxAcSub), AcCode(MaxAcSub), AcName(MaxAcSub), AcType(MaxAcSub), AcLevel(MaxAcSub)
                        End If
                        AcSub = TotAcSub
                    End If
                    AcUID(AcSub) = sCrtUID
                    AcCode(AcSub) = Acc.DisplayID
                    AcName(AcSub) = Acc.Name
                    ' Header accounts are marked "H" and all others "D".
                    sX = "H" : If Acc.IsHeader = False Then sX = "D"
                    AcType(AcSub) = sX
                    AcLevel(AcSub) = Acc.Level
                    AcExchID = 0 : GroupSub = 0
                    ' GroupSub is 1 to 5 only for the header codes 4-0000, 5-0000, 6-0000, 8-0000
                    ' and 9-0000, in that order, and 0 for every other account.
                    If AcCode(AcSub) = "4-0000" Then GroupSub = 1
                    If AcCode(AcSub) = "5-0000" Then GroupSub = 2
                    If AcCode(AcSub) = "6-0000" Then GroupSub = 3
                    If AcCode(AcSub) = "8-0000" Then GroupSub = 4
                    If AcCode(AcSub) = "9-0000" Then GroupSub = 5
                End If

                ' RecCount counts every account read, kept or not, and also marks the first pass
                ' for the progress setup.
                RecCount = RecCount + 1
                Progress.PBar.Value = RecCount
                Application.DoEvents()
            Next
        End If
        ' Set whether or not accounts were read, so callers cannot use this flag to tell that the
        ' Ac arrays hold data.
        AccountsLoadedByID = True

        If ProgressShowing = True Then
            Progress.Hide() : Progress.Close() : ProgressShowing = False
        End If
    End Sub

    ''' <summary>
    ''' Flattens every value of every custom list into the CustomList arrays, one slot per value,
    ''' each slot carrying its list's ID, 1-based list number, list name and a one-letter type code.
    ''' </summary>
    Public Sub GetCustomLists()
        'Read all the Custom Lists
        TotListSub = 0 : MaxListSub = 0

        ' Resetting the arrays to a single slot 0 discards any earlier load, including entries
        ' appended by UpdateCustomerCustomlists or UpdateItemCustomlists.
        ReDim CustomListID(MaxListSub), CustomListText(MaxListSub), CustomListNbr(MaxListSub), CustomListName(MaxListSub), CustomListType(MaxListSub)
        ReadingDBase.Msg.Text = "Requesting Custom Lists ..."
        ReadingDBase.Show()

        Dim customListService As New CustomListService(APIConfig, Nothing, APITokens)
        Dim CustomLists As New Collection
        Dim activeCustomListCollection As PagedCollection(Of CustomList) = Nothing
        Try
            ' Custom lists are requested in UID order.
            sX = "?$orderby=UID"
            activeCustomListCollection = customListService.GetRange(APIDataFile, sX, APICredentials)


            For Each activeCustomList In activeCustomListCollection.Items
                CustomLists.Add(activeCustomList)
            Next

            While activeCustomListCollection.NextPageLink IsNot Nothing
                activeCustomListCollection = customListService.GetRange(APIDataFile, activeCustomListCollection.NextPageLink.Query, APICredentials)

                For Each activeCustomList In activeCustomListCollection.Items
                    CustomLists.Add(activeCustomList)
                Next
            End While

        Catch ex As Exception
            ' On failure the message is shown after the wait form closes, and the loaded flags
            ' below stay unset.
            sX = "No Custom Lists found"
            ReadingDBase.Close()
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try


        ' Example: a list with three values adds three slots, each repeating the list's ID, number
        ' and name with its own value text.
        For Each CustList As CustomList In CustomLists
            ' The capacity grows by 50 when TotListSub passes MaxListSub.
            For I = 0 To CustList.Values.Count - 1     '0 to max item
                TotListSub = TotListSub + 1
                If TotListSub > MaxListSub Then
                    MaxListSub = MaxListSub + 50
                    ReDim Preserve CustomListID(MaxListSub), CustomListText(MaxListSub), CustomListNbr(MaxListSub), CustomListName(MaxListSub), CustomListType(MaxListSub)
                End If
                CustomListID(TotListSub) = CustList.ListId
                ' ListIndex is taken as zero-based, so adding 1 gives list number 1, 2 or 3 as
                ' matched by FindCustomerCustomListID and FindItemCustomListID.
                CustomListNbr(TotListSub) = CustList.ListIndex + 1
                CustomListName(TotListSub) = CustList.ListName
                CustomListText(TotListSub) = CustList.Values(I).Value       'first type is Index, value is .Value()
                ' Only Item, Customer, Employee and Supplier lists get a code (I, C, E or S);
                ' other list types leave the type slot empty, so no lookup here matches them.
                If CustList.ListType.ToString = "Item" Then CustomListType(TotListSub) = "I"
                If CustList.ListType.ToString = "Customer" Then CustomListType(TotListSub) = "C"
                If CustList.ListType.ToString = "Employee" Then CustomListType(TotListSub) = "E"
                If CustList.ListType.ToString = "Supplier" Then CustomListType(TotListSub) = "S"
            Next
        Next

        ' All four loaded flags are set together, which tells ReadMainCards and ReadItemsByID not
        ' to reset or rebuild their list counters.
        CustomListsLoaded = True : CustomListsCustomerLoaded = True : CustomListsSupplierLoaded = True : CustomListsItemLoaded = True
        ReadingDBase.Close()
    End Sub


    ''' <summary>
    ''' Reads every customer card and passes the active ones that carry a group or store custom list
    ''' value to Dt_UpdateMainCards, along with identifier letters, custom list IDs, custom fields
    ''' and split address lines left in shared fields. TotMainCrdSub is reset here and passed on as
    ''' the count being filled.
    ''' </summary>
    Public Sub ReadMainCards(ByRef TotMainCrdSub As Short)
        'DONE ONCE ATTHE START OF CODE - (called by Create Commission Spreadsheet, Create GroupStatement file, Create Royalty schedule, upload GroupStatements Amendments file
        If MainCardsHaveBeenRead = True Then Exit Sub   'done once only in subroutine
        ' Holds the identifier letters of one card, concatenated in identifier order.
        Dim sCrtIdentifiers As String
        Dim List1ID, List2ID As Short

        List1ID = 0 : List2ID = 0

        ' Arrays are reset to slot 0 on each real read; the address arrays have a first dimension
        ' 0 to 2 for the primary and secondary address.
        MaxMainCrdSub = 0 : TotMainCrdSub = 0
        ExitOkay = False
        ReDim MainCrdUID(MaxMainCrdSub), MainCrdDisplayID(MaxMainCrdSub), MainCrdIdentifiers(MaxMainCrdSub), MainCrdIndividual(MaxMainCrdSub)
        ReDim MainCrdName(MaxMainCrdSub), MainCrdLastName(MaxMainCrdSub), MainCrdFirstName(MaxMainCrdSub), MainCrdSalutation(MaxMainCrdSub)
        ReDim MainCrdStreet(2, MaxMainCrdSub), MainCrdAddr1(2, MaxMainCrdSub), MainCrdAddr2(2, MaxMainCrdSub), MainCrdAddr3(2, MaxMainCrdSub), MainCrdAddr4(2, MaxMainCrdSub), MainCrdAddr5(2, MaxMainCrdSub)
        ReDim MainCrdCity(2, MaxMainCrdSub), MainCrdState(2, MaxMainCrdSub), MainCrdPostCode(2, MaxMainCrdSub), MainCrdCountry(2, MaxMainCrdSub)
        ReDim MainCrdPhone1(2, MaxMainCrdSub), MainCrdEmail(2, MaxMainCrdSub)
        ReDim MainCrdContact(MaxMainCrdSub), MainCrdIdentifiers(MaxMainCrdSub), MainCrdList1ID(MaxMainCrdSub), MainCrdList2ID(MaxMainCrdSub), MainCrdList3ID(MaxMainCrdSub), MainCrdList1Text(MaxMainCrdSub), MainCrdList2Text(MaxMainCrdSub), MainCrdList3Text(MaxMainCrdSub), MainCrdField1(MaxMainCrdSub), MainCrdField2(MaxMainCrdSub), MainCrdField3(MaxMainCrdSub), MainCrdNotes(MaxMainCrdSub), MainCrdBalFwd(MaxMainCrdSub)
        RecCount = 0
        ' When the customer lists were not loaded by GetCustomLists but are needed, the per-list
        ' counters restart so UpdateCustomerCustomlists numbers new values from 1.
        If CustomListsCustomerLoaded = False And NeedCustomLists = True Then    'reset customer lists
            MaxCustListSub1 = 0 : MaxCustListSub2 = 0 : MaxCustListSub3 = 0
        End If

        ReadingDBase.Msg.Text = "Requesting Customer details ..."
        ReadingDBase.Show()

        Dim customerService As New CustomerService(APIConfig, Nothing, APITokens)
        Dim Customers As New Collection
        Dim activeCustomerCollection As PagedCollection(Of Customer) = Nothing
        Dim ActiveCust As Customer
        Try
            ' Customers are requested in UID order.
            sX = "?$orderby=UID"
            activeCustomerCollection = customerService.GetRange(APIDataFile, sX, APICredentials)

            For Each activeCustomer In activeCustomerCollection.Items
                Customers.Add(activeCustomer)
            Next

            While activeCustomerCollection.NextPageLink IsNot Nothing
                activeCustomerCollection = customerService.GetRange(APIDataFile, activeCustomerCollection.NextPageLink.Query, APICredentials)

                For Each activeCustomer In activeCustomerCollection.Items
                    Customers.Add(activeCustomer)
                Next
            End While

        Catch ex As Exception
            ' Exiting here leaves MainCardsHaveBeenRead False, so the next call tries the whole
            ' read again.
            sX = "No Customers found"
            iMsgR = MsgBox(sX)
            ReadingDBase.Close()
            ExitOkay = False
            Exit Sub
        End Try


        ' The wait form is replaced by the progress bar on the first customer; inactive cards
        ' still advance the count.
        For Each ActiveCust In Customers     '0 to max item
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = Customers.Count
                Progress.Text = "Reading Customers"
                Progress.Show() : ProgressShowing = True
                ' EventInterval is the card count divided by EventItems, truncated and never below
                ' 1, e.g. 1000 cards with EventItems 300 gives 3.
                EventInterval = Int(Customers.Count / EventItems)
                If EventInterval < 1 Then EventInterval = 1
            End If
            ' Inactive cards are passed over without being stored.
            If ActiveCust.IsActive = False Then
                '
            Else
                sCrtUID = ActiveCust.UID.ToString
                sCrtID = ActiveCust.DisplayID.ToString
                sCrtName = ActiveCust.CompanyName
                sCrtLastName = ActiveCust.LastName : sCrtFirstName = ActiveCust.FirstName
                ' Individuals are named "Last, First", e.g. LastName Smith and FirstName Ann give
                ' "Smith, Ann"; for other cards the company name is copied into the last name as
                ' well.
                If ActiveCust.IsIndividual = True Then sCrtName = sCrtLastName & ", " & sCrtFirstName Else sCrtLastName = sCrtName     'Last name used for others (group, supplier, customer, staff ??
                sIndividual = ActiveCust.IsIndividual
                sCrtIdentifiers = ""

                ' Identifier positions that do not exist throw and are skipped by the empty Catch,
                ' so a card with three identifiers yields three letters.
                For I = 0 To 25     'step thru Identifier Multibox (from A-Z)
                    Try
                        sX1 = ActiveCust.Identifiers(I).Value
                        sX2 = ActiveCust.Identifiers(I).Label
                        If sX2 <> "" Then
                            ' The identifier value is taken as a capital letter: A gives 1 and Z
                            ' gives 26, and that slot of IDFDescr receives the label. An empty
                            ' value makes Asc throw, which skips both this and the concatenation
                            ' below.
                            N = Asc(sX1) - 64
                            IDFDescr(N) = sX2
                        End If
                        sCrtIdentifiers = sCrtIdentifiers & sX1
                    Catch ex As Exception
                        '
                    End Try
                Next

                ' Each custom list and custom field read has its own Try so a missing one leaves
                ' only that text empty.
                Try
                    sList1Text = ""
                    Try : sList1Text = ActiveCust.CustomList1.Value.ToString : Catch ex As Exception : End Try
                    sList2Text = ""
                    Try : sList2Text = ActiveCust.CustomList2.Value.ToString : Catch ex As Exception : End Try
                    sList3Text = ""
                    Try : sList3Text = ActiveCust.CustomList3.Value.ToString : Catch ex As Exception : End Try

                    ' The lookup matches on text among customer ("C") entries regardless of list
                    ' number, and the last matching slot wins; the IDs stay 0 when no entry
                    ' matches.
                    XList1ID = 0 : XList2ID = 0 : XList3ID = 0
                    For ListSub = 1 To TotListSub
                        If CustomListType(ListSub) = "C" And CustomListText(ListSub) = sList1Text Then XList1ID = ListSub
                        If CustomListType(ListSub) = "C" And CustomListText(ListSub) = sList2Text Then XList2ID = ListSub
                        If CustomListType(ListSub) = "C" And CustomListText(ListSub) = sList3Text Then XList3ID = ListSub
                    Next

                    sXA1 = "" : Try : sXA1 = ActiveCust.CustomList1.Label.ToString : Catch ex As Exception : End Try
                    sXA2 = "" : Try : sXA2 = ActiveCust.CustomList2.Label.ToString : Catch ex As Exception : End Try
                    sXA3 = "" : Try : sXA3 = ActiveCust.CustomList3.Label.ToString : Catch ex As Exception : End Try

                    sCrtField1 = "" : Try : sCrtField1 = ActiveCust.CustomField1.Value.ToString : Catch ex As Exception : End Try
                    sCrtField2 = "" : Try : sCrtField2 = ActiveCust.CustomField2.Value.ToString : Catch ex As Exception : End Try
                    sCrtField3 = "" : Try : sCrtField3 = ActiveCust.CustomField3.Value.ToString : Catch ex As Exception : End Try
                Catch ex As Exception
                    '
                End Try

                sX1 = ""        'Can be a Group custom list AND a Store custom List !!!

                ' GroupBoxNbr and StoreBoxNbr pick which of the three custom lists holds the group
                ' and the store value; a value of 0 or above 3 picks none.
                If GroupBoxNbr = 1 And sList1Text <> "" Then sX1 = sList1Text
                If GroupBoxNbr = 2 And sList2Text <> "" Then sX1 = sList2Text
                If GroupBoxNbr = 3 And sList3Text <> "" Then sX1 = sList3Text

                sX2 = ""
                If StoreBoxNbr = 1 And sList1Text <> "" Then sX2 = sList1Text
                If StoreBoxNbr = 2 And sList2Text <> "" Then sX2 = sList2Text
                If StoreBoxNbr = 3 And sList3Text <> "" Then sX2 = sList3Text

                ' A card with neither a group nor a store value is skipped but still counted for
                ' progress.
                If sX1 = "" And sX2 = "" Then GoTo TheNext

                ' UpdateCustomerCustomlists clears XList1ID to XList3ID and sets only those for
                ' values it appends, so this call replaces the IDs found above.
                If NeedCustomLists = True And CustomListsCustomerLoaded = False Then UpdateCustomerCustomlists(sList1Text, sList2Text, sList3Text, sXA1, sXA2, sXA3)

                ' All address parts are cleared first so values from the previous card cannot
                ' carry over when a card has fewer addresses.
                sCrtStreet1 = "" : sCrtStreet2 = "" : sCrtAddr11 = "" : sCrtAddr12 = "" : sCrtAddr13 = "" : sCrtAddr14 = "" : sCrtAddr15 = ""
                sCrtAddr21 = "" : sCrtAddr22 = "" : sCrtAddr23 = "" : sCrtAddr24 = "" : sCrtAddr25 = ""

                sX = sCrtName
                Try
                    ' LocnSub tells GetAddressLines which set of address fields to fill; a card
                    ' without a second address throws at Addresses(1) and keeps only the primary
                    ' parts.
                    LocnSub = 1
                    sCrtStreet1 = ActiveCust.Addresses(0).Street  'primary
                    If sCrtStreet1 <> "" Then GetAddressLines(sCrtStreet1)
                    LocnSub = 2
                    sCrtStreet2 = ActiveCust.Addresses(1).Street  'secondary
                    If sCrtStreet2 <> "" Then GetAddressLines(sCrtStreet2)
                Catch ex As Exception
                    '
                End Try

                ' The salutation and contact are taken from the primary address only.
                sCrtSalutation = "" : Try : sCrtSalutation = ActiveCust.Addresses(0).Salutation : Catch ex As Exception : End Try
                sCrtContact = "" : Try : sCrtContact = ActiveCust.Addresses(0).ContactName : Catch ex As Exception : End Try
                sCrtCity1 = "" : Try : sCrtCity1 = ActiveCust.Addresses(0).City : Catch ex As Exception : End Try
                sCrtState1 = "" : Try : sCrtState1 = ActiveCust.Addresses(0).State : Catch ex As Exception : End Try
                sCrtPostCode1 = "" : Try : sCrtPostCode1 = ActiveCust.Addresses(0).PostCode : Catch ex As Exception : End Try
                sCrtCountry1 = "" : Try : sCrtCountry1 = ActiveCust.Addresses(0).Country : Catch ex As Exception : End Try
                sCrtPhone11 = "" : Try : sCrtPhone11 = ActiveCust.Addresses(0).Phone1 : Catch ex As Exception : End Try
                sCrtEmail1 = "" : Try : sCrtEmail1 = ActiveCust.Addresses(0).Email : Catch ex As Exception : End Try

                sCrtCity2 = "" : Try : sCrtCity2 = ActiveCust.Addresses(1).City : Catch ex As Exception : End Try
                sCrtState2 = "" : Try : sCrtState2 = ActiveCust.Addresses(1).State : Catch ex As Exception : End Try
                sCrtPostCode2 = "" : Try : sCrtPostCode2 = ActiveCust.Addresses(1).PostCode : Catch ex As Exception : End Try
                sCrtCountry2 = "" : Try : sCrtCountry2 = ActiveCust.Addresses(1).Country : Catch ex As Exception : End Try
                sCrtPhone12 = "" : Try : sCrtPhone12 = ActiveCust.Addresses(1).Phone1 : Catch ex As Exception : End Try
                sCrtEmail2 = "" : Try : sCrtEmail2 = ActiveCust.Addresses(1).Email : Catch ex As Exception : End Try

                ' Custom list text and labels are not passed to Dt_UpdateMainCards; only their IDs
                ' and the three custom fields are.
                sCrtNotes = ActiveCust.Notes.ToString
                sCrtBalfwd = 0
                ' The balance brought forward is always zero from this read.
                Dt_UpdateMainCards(sCrtIdent, sCrtName, sCrtLastName, sCrtFirstName, sCrtUID, sCrtIdentifiers, XList1ID, XList2ID, XList3ID, sCrtField1, sCrtField2, sCrtField3, TotMainCrdSub, MaxMainCrdSub, List2ID)
            End If
' Skipped and stored cards both land here, so the progress bar counts every card read.
TheNext:
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed = True Then Exit For
        Next

        If ProgressShowing = True Then
            Progress.Close() : ProgressShowing = False
        End If
        ' An escape leaves MainCardsHaveBeenRead False, so the next call reads the cards again.
        If EscapeKeyPressed = True Then Exit Sub

        ' From here on later calls return at once without reading.
        MainCardsHaveBeenRead = True
        If NeedCustomLists = True Then CustomListsCustomerLoaded = True     ' and just reload Supplier and Item as needed
        ' NeedCustomLists is set True whichever way it started.
        NeedCustomLists = True
        ExitOkay = True
    End Sub


    ''' <summary>
    ''' Splits one address into up to five comma-separated parts, writing them to sCrtAddr11 to 15
    ''' when LocnSub is 1 or sCrtAddr21 to 25 when LocnSub is 2, then rebuilds the passed string
    ''' from the parts with ", " between them.
    ''' </summary>
    Public Sub GetAddressLines(ByRef sCrtAddress As String)
        'separate address lines down into component parts - line 1,2,3,4,5 etc.
        sCrtAddress = Replace(sCrtAddress, vbTab, ",")
        ' Tabs and CR-LF pairs become commas, so a multi-line street splits one line per part.
        sCrtAddress = Replace(sCrtAddress, vbCrLf, ",")

        ' Every ampersand becomes "and", which also changes the caller's string because it is
        ' passed ByRef.
        If sCrtAddress.Contains("&") Then sCrtAddress = Replace(sCrtAddress, "&", "and")

        ' N counts the commas seen and sX1 collects the characters of the current part; both are
        ' shared fields.
        sX1 = "" : N = 0
        If LocnSub = 1 Then
            For I = 1 To Len(sCrtAddress)
                sX = Mid(sCrtAddress, I, 1)
                ' Each comma closes the part collected so far; parts after the fifth are not
                ' stored.
                If sX = "," Then
                    N = N + 1
                    If N = 1 Then sCrtAddr11 = sX1 : sX1 = ""
                    If N = 2 Then sCrtAddr12 = sX1 : sX1 = ""
                    If N = 3 Then sCrtAddr13 = sX1 : sX1 = ""
                    If N = 4 Then sCrtAddr14 = sX1 : sX1 = ""
                    If N = 5 Then sCrtAddr15 = sX1 : sX1 = ""
                Else
                    sX1 = sX1 & sX
                End If
            Next
            ' The text after the last comma is stored as the final part, e.g. "12 High St,Unit 3"
            ' gives part 1 "12 High St" and part 2 "Unit 3".
            N = N + 1
            If N = 1 Then sCrtAddr11 = sX1 : sX1 = ""
            If N = 2 Then sCrtAddr12 = sX1 : sX1 = ""
            If N = 3 Then sCrtAddr13 = sX1 : sX1 = ""
            If N = 4 Then sCrtAddr14 = sX1 : sX1 = ""
            If N = 5 Then sCrtAddr15 = sX1 : sX1 = ""

            ' Only non-empty parts after the first are joined back, and each one sets its
            ' FoundAddr flag to -1; the example above becomes "12 High St, Unit 3" with FoundAddr2
            ' set.
            sCrtAddress = sCrtAddr11
            If sCrtAddr12 <> "" Then sCrtAddress = sCrtAddress & ", " & sCrtAddr12 : FoundAddr2 = -1
            If sCrtAddr13 <> "" Then sCrtAddress = sCrtAddress & ", " & sCrtAddr13 : FoundAddr3 = -1
            If sCrtAddr14 <> "" Then sCrtAddress = sCrtAddress & ", " & sCrtAddr14 : FoundAddr4 = -1
            If sCrtAddr15 <> "" Then sCrtAddress = sCrtAddress & ", " & sCrtAddr15 : FoundAddr5 = -1
        End If
        ' The same split for the secondary address; any LocnSub other than 1 or 2 leaves
        ' everything but the replacements untouched.
        If LocnSub = 2 Then
            For I = 1 To Len(sCrtAddress)
                sX = Mid(sCrtAddress, I, 1)
                If sX = "," Then
                    N = N + 1
                    If N = 1 Then sCrtAddr21 = sX1 : sX1 = ""
                    If N = 2 Then sCrtAddr22 = sX1 : sX1 = ""
                    If N = 3 Then sCrtAddr23 = sX1 : sX1 = ""
                    If N = 4 Then sCrtAddr24 = sX1 : sX1 = ""
                    If N = 5 Then sCrtAddr25 = sX1 : sX1 = ""
                Else
                    sX1 = sX1 & sX
                End If
            Next
            N = N + 1
            If N = 1 Then sCrtAddr21 = sX1 : sX1 = ""
            If N = 2 Then sCrtAddr22 = sX1 : sX1 = ""
            If N = 3 Then sCrtAddr23 = sX1 : sX1 = ""
            If N = 4 Then sCrtAddr24 = sX1 : sX1 = ""
            If N = 5 Then sCrtAddr25 = sX1 : sX1 = ""

            sCrtAddress = sCrtAddr21
            If sCrtAddr22 <> "" Then sCrtAddress = sCrtAddress & ", " & sCrtAddr22 : FoundAddr2 = -1
            If sCrtAddr23 <> "" Then sCrtAddress = sCrtAddress & ", " & sCrtAddr23 : FoundAddr3 = -1
            If sCrtAddr24 <> "" Then sCrtAddress = sCrtAddress & ", " & sCrtAddr24 : FoundAddr4 = -1
            If sCrtAddr25 <> "" Then sCrtAddress = sCrtAddress & ", " & sCrtAddr25 : FoundAddr5 = -1
        End If
    End Sub


    Public Sub FindCustomerCustomListID(ByRef I As Short, ByRef sX As String, ByRef XLong As Integer)
        XLong = 0
        ' The scan runs to MaxListSub, past TotListSub, and keeps the last match it finds.
        For N = 1 To MaxListSub
            If CustomListType(N) = "C" And CustomListNbr(N) = I Then
                If CustomListText(N) = sX Then XLong = CustomListID(N)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends each non-empty customer custom list value that is not already held, numbering new
    ''' values per list with MaxCustListSub1 to 3 and setting XList1ID to XList3ID for the ones it
    ''' adds.
    ''' </summary>
    Public Sub UpdateCustomerCustomlists(ByRef sX1 As String, sX2 As String, sX3 As String, sXA1 As String, sXA2 As String, sXA3 As String)
        ' IDs of values that are already present stay 0 here.
        XList1ID = 0 : XList2ID = 0 : XList3ID = 0
        sX = ""

        For I = 1 To 3
            If I = 1 Then sX = sX1
            If I = 2 Then sX = sX2
            If I = 3 Then sX = sX3

            If sX <> "" Then
                N = 0
                ' Existing values are matched on text among all customer entries, whatever their
                ' list number.
                For J = 1 To TotListSub
                    If CustomListType(J) = "C" And CustomListText(J) = sX Then N = J : Exit For
                Next
                ' Example: if list 2 has had no new values, MaxCustListSub2 is 0, so the text
                ' "North" gets ID 1 and XList2ID becomes 1.
                If N = 0 Then   'not found - so add it
                    ' CustList is a shared record that is filled field by field before being
                    ' copied into the arrays.
                    If I = 1 Then MaxCustListSub1 = MaxCustListSub1 + 1 : CustList.ID = MaxCustListSub1
                    If I = 2 Then MaxCustListSub2 = MaxCustListSub2 + 1 : CustList.ID = MaxCustListSub2
                    If I = 3 Then MaxCustListSub3 = MaxCustListSub3 + 1 : CustList.ID = MaxCustListSub3
                    CustList.Text = sX : CustList.Nbr = I
                    If I = 1 Then CustList.Name = sXA1 : XList1ID = MaxCustListSub1
                    If I = 2 Then CustList.Name = sXA2 : XList2ID = MaxCustListSub2
                    If I = 3 Then CustList.Name = sXA3 : XList3ID = MaxCustListSub3
                    CustList.Type = "Customer"

                    ' New values go after the last slot, growing the arrays by 50 when needed.
                    TotListSub = TotListSub + 1
                    If TotListSub > MaxListSub Then
                        MaxListSub = MaxListSub + 50
                        ReDim Preserve CustomListID(MaxListSub), CustomListText(MaxListSub), CustomListNbr(MaxListSub), CustomListName(MaxListSub), CustomListType(MaxListSub)
                    End If
                    CustomListID(TotListSub) = CustList.ID
                    CustomListText(TotListSub) = CustList.Text
                    CustomListNbr(TotListSub) = CustList.Nbr
                    CustomListName(TotListSub) = CustList.Name
                    CustomListType(TotListSub) = "C"
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Reads every personal card, builds its name, display ID and identifier letters in shared
    ''' fields, and calls Dt_UpdatePersonalCards for each one with TotPersSub and MaxPersSub.
    ''' </summary>
    Public Sub ReadPersonalByID()
        'READ THE Personal FILE BY ID
        Dim PersonalList As PagedCollection(Of Personal)

        Dim personalService As New PersonalService(APIConfig, Nothing, APITokens)

        Dim Pers As New Collection
        Dim activePers As Personal

        Try
            sX = "?$orderby=UID"
            PersonalList = personalService.GetRange(APIDataFile, sX, APICredentials)

            For Each activePers In PersonalList.Items
                Pers.Add(activePers)
            Next

            ' Pages are fetched until NextPageLink is empty, as in the other readers.
            While PersonalList.NextPageLink IsNot Nothing
                PersonalList = personalService.GetRange(APIDataFile, PersonalList.NextPageLink.Query, APICredentials)

                For Each activePers In PersonalList.Items
                    Pers.Add(activePers)
                Next
            End While

        Catch ex As Exception
            ' A failure sets Okay False with no message and stores nothing.
            Okay = False
            Exit Sub
        End Try


        For Each activePers In Pers     '0 to max item
            sCrtUID = activePers.UID.ToString
            sCrtDisplayID = activePers.DisplayID.ToString

            ' Individuals are named "Last First" with a space and no comma, unlike the customer
            ' names above.
            If activePers.IsIndividual = True Then
                sCrtName = activePers.LastName & " " & activePers.FirstName
            Else
                'organisation
                sCrtName = activePers.CompanyName
            End If

            sCrtIdent = activePers.DisplayID
            sCrtIdentifiers = ""

            ' As with customers, identifier positions that do not exist throw and are skipped,
            ' leaving only the letters found.
            For I = 0 To 25     'step thru Identifier Multibox (from A-Z)
                Try
                    sCrtIdentifiers = sCrtIdentifiers & activePers.Identifiers(I).Value
                Catch ex As Exception
                    '
                End Try
            Next

            sCrtNotes = activePers.Notes
            ' Every personal card is passed on, active or not.
            Dt_UpdatePersonalCards(TotPersSub, MaxPersSub)

        Next

        ' No progress form is opened here; this only closes one left showing by an earlier step.
        If ProgressShowing = True Then
            Progress.Hide() : Progress.Close() : ProgressShowing = False
        End If
        If EscapeKeyPressed = True Then Exit Sub
    End Sub

    ''' <summary>
    ''' Reads every item into the Item arrays through Dt_UpdateItemsByID, optionally skipping
    ''' inactive or non-inventoried items, and works out unit prices with and without tax, costs,
    ''' account codes, custom list IDs and the restocking supplier in shared fields first.
    ''' </summary>
    Public Sub ReadItemsByID(ByRef MaxItemSub As Integer, ByRef TotItemSub As Integer, ByRef ActiveOnly As Short)
        'READ THE ITEMS FILE BY ID
        Dim XSellingPrice As Decimal
        Dim OKay5 As Short
        Dim XAvCost, XLastCost, XStdCost As Decimal
        Dim XBuy As String = "", XSell As String = "", XInventoried As String = "", XCMType As String = "", XSellUnit As String = ""

        'done at start of program, so can be called again during analysis or other programs
        TotItemSub = 0 : MaxItemSub = 0 : RecCount = 0 : Okay = True

        ' When the item lists were not loaded by GetCustomLists but are needed, the item list
        ' counters restart.
        If CustomListsItemLoaded = False And NeedCustomLists = True Then
            MaxItemListSub1 = 0 : MaxItemListSub2 = 0 : MaxItemListSub3 = 0
        End If

        ReDim ItemUID(MaxItemSub), ItemCode(MaxItemSub), ItemName(MaxItemSub), ItemDescr(MaxItemSub), ItemBuy(MaxItemSub), ItemSell(MaxItemSub), ItemInventory(MaxItemSub), ItemSellUnit(MaxItemSub), ItemSellPrice(MaxItemSub), ItemQtyOH(MaxItemSub), ItemValOH(MaxItemSub), ItemLastCost(MaxItemSub), ItemStdCost(MaxItemSub), ItemInvAcCode(MaxItemSub), ItemIncAcCode(MaxItemSub), ItemCOSAcCode(MaxItemSub), ItemExpAcCode(MaxItemSub)

        ReDim ItemList1ID(MaxItemSub), ItemList2ID(MaxItemSub), ItemList3ID(MaxItemSub), ItemList1Text(MaxItemSub), ItemList2Text(MaxItemSub), ItemList3Text(MaxItemSub), ItemField1(MaxItemSub), ItemField2(MaxItemSub), ItemField3(MaxItemSub)
        ReDim ItemLocation(MaxItemSub), ItemFound(MaxItemSub)

        ' GotLocations is True only when more than one location is held.
        GotLocations = False : If TotLocnSub > 1 Then GotLocations = True

        ' NoProgressBar suppresses both the wait form and the progress bar, as ReadItemPriceMatrix
        ' does when it calls this.
        If NoProgressBar = False Then
            ReadingDBase.Msg.Text = "Requesting Item details ..."
            ReadingDBase.Show()
        End If

        'item list
        Dim XValOH As Decimal
        Dim itemService As New ItemService(APIConfig, Nothing, APITokens)
        Dim Items As New Collection
        Dim ActiveItem As Item = New Item
        Dim activeItemCollection As PagedCollection(Of Item)
        Try
            sX = "?$orderby=UID"
            activeItemCollection = itemService.GetRange(APIDataFile, sX, APICredentials)


            For Each ActiveItem In activeItemCollection.Items
                Items.Add(ActiveItem)
            Next

            While activeItemCollection.NextPageLink IsNot Nothing
                activeItemCollection = itemService.GetRange(APIDataFile, activeItemCollection.NextPageLink.Query, APICredentials)

                For Each ActiveItem In activeItemCollection.Items
                    Items.Add(ActiveItem)
                Next
            End While

        Catch ex As Exception
            sX = "No Inventory Items found"
            ReadingDBase.Close()
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        ' Escape is checked before and after each item so the loop stops promptly.
        For Each ActiveItem In Items     '0 to max item
            If EscapeKeyPressed = True Then Exit For
            If RecCount = 0 And NoProgressBar = False Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = Items.Count
                Progress.Text = "Reading Item details"
                Progress.Show() : ProgressShowing = True
                ' EventInterval uses the count of the last page fetched, not the full item total.
                EventInterval = Int(activeItemCollection.Count / EventItems)
                If EventInterval < 1 Then EventInterval = 1
            End If
            ' ActiveOnly is a Short combined with a Boolean by bitwise And: False is 0 and True is
            ' -1, so any nonzero ActiveOnly with an inactive item gives a nonzero result and the
            ' item is skipped.
            If ActiveOnly And (ActiveItem.IsActive = False) Then    'skip inactive
                '
            Else
                sCrtUID = ActiveItem.UID.ToString
                sXItemCode = ActiveItem.Number : sXItemName = ActiveItem.Name

                ' Tabs and line breaks are removed so the name cannot break tab-delimited or
                ' line-based output.
                sXItemName = Replace(sXItemName, vbTab, "")         'tab delim
                sXItemName = Replace(sXItemName, vbLf, "")          'vbLf delim (in column memo)
                sXItemName = Replace(sXItemName, vbCr, "")          'vbCr delim (in column memo)

                sCrtDescr = ActiveItem.Description
                XSellingPrice = ActiveItem.BaseSellingPrice

                XBuy = "" : If ActiveItem.IsBought = True Then XBuy = "Y"
                XSell = "" : If ActiveItem.IsSold = True Then XSell = "Y"
                XInventoried = "" : If ActiveItem.IsInventoried = True Then XInventoried = "Y"
                ' With InventoryOnly set, non-inventoried items jump straight to the progress step
                ' and are not stored.
                If InventoryOnly = True And XInventoried <> "Y" Then GoTo TheNext
                ' Left empty when the item has no selling details or no units-per-sale value.
                XSellUnit = "" : Try : XSellUnit = CStr(ActiveItem.SellingDetails.ItemsPerSellingUnit.Value) : Catch ex As Exception : End Try

                XQty = ActiveItem.QuantityOnHand
                XValOH = ActiveItem.CurrentValue
                XSellingPrice = ActiveItem.BaseSellingPrice 'back to unit selling price !! (was Total value of item for FY start)

                Try
                    sInclusive = "" : If ActiveItem.SellingDetails.IsTaxInclusive = True Then sInclusive = "Y"
                Catch ex As Exception
                    sInclusive = ""
                End Try

                ' When the tax code cannot be read the rate falls back to 0, which makes the
                ' inclusive and exclusive amounts equal.
                Try     'get the Tax Rate
                    sTaxCode = ActiveItem.SellingDetails.TaxCode.ToString
                    GetTaxRate(sTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sTaxCode = "" : XTaxRate = 0        'zero rated or tax free ??
                End Try

                TrnTotal = XSellingPrice
                ' Example: a tax-inclusive price of 115 at 15% gives 115 / 115 * 100 = 100
                ' exclusive; a tax-exclusive 100 gives 100 * 115 / 100 = 115 inclusive. These
                ' results are left in TrnInclAmt and TrnExclAmt and not rounded here.
                If sInclusive = "Y" Then    'if tax Inclusive - have to work out the Exclusive amount from the Inclusive amount
                    TrnInclAmt = TrnTotal : TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                Else                        'if tax Exclusive - have to work out the Inclusive amount from the Exclusive amount
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100 : TrnExclAmt = TrnTotal
                End If

                ' Each cost and account-code read has its own Try, so a missing value becomes 0 or
                ' an empty code without affecting the rest.
                Try
                    XAvCost = ActiveItem.AverageCost.Value
                Catch ex As Exception
                    XAvCost = 0
                End Try
                Try
                    XLastCost = ActiveItem.BuyingDetails.LastPurchasePrice
                Catch ex As Exception
                    XLastCost = 0
                End Try
                ' Both the last purchase price and the standard cost are passed through Roundup
                ' with 2 places; the average cost is not.
                Roundup(XLastCost, 2)
                Try
                    XStdCost = ActiveItem.BuyingDetails.StandardCost
                Catch ex As Exception
                    XStdCost = 0
                End Try
                Roundup(XStdCost, 2)

                Try
                    XInventoryAcCode = ActiveItem.AssetAccount.DisplayID
                Catch ex As Exception
                    XInventoryAcCode = ""
                End Try
                Try
                    XIncomeAcCode = ActiveItem.IncomeAccount.DisplayID
                Catch ex As Exception
                    XIncomeAcCode = ""
                End Try
                Try
                    XCostofSalesAcCode = ActiveItem.CostOfSalesAccount.DisplayID
                Catch ex As Exception
                    XCostofSalesAcCode = ""
                End Try
                Try
                    XExpenseAcCode = ActiveItem.ExpenseAccount.DisplayID
                Catch ex As Exception
                    XExpenseAcCode = ""
                End Try

                ' The item custom list labels are read but only the values are looked up below.
                sList1Text = "" : Try : sList1Text = ActiveItem.CustomList1.Value : Catch ex As Exception : End Try
                sList2Text = "" : Try : sList2Text = ActiveItem.CustomList2.Value : Catch ex As Exception : End Try
                sList3Text = "" : Try : sList3Text = ActiveItem.CustomList3.Value : Catch ex As Exception : End Try

                sXA1 = "" : Try : sXA1 = ActiveItem.CustomList1.Label : Catch ex As Exception : End Try
                sXA2 = "" : Try : sXA2 = ActiveItem.CustomList2.Label : Catch ex As Exception : End Try
                sXA3 = "" : Try : sXA3 = ActiveItem.CustomList3.Label : Catch ex As Exception : End Try

                sCrtField1 = "" : Try : sCrtField1 = ActiveItem.CustomField1.Value : Catch ex As Exception : End Try
                sCrtField2 = "" : Try : sCrtField2 = ActiveItem.CustomField2.Value : Catch ex As Exception : End Try
                sCrtField3 = "" : Try : sCrtField3 = ActiveItem.CustomField3.Value : Catch ex As Exception : End Try

                ' Each non-empty list value is looked up within its own list number; an empty
                ' value or a value with no match leaves that ID at 0.
                XList1ID = 0 : XList2ID = 0 : XList3ID = 0
                For I = 1 To 3
                    ' The lookup and the ID assignment both sit inside the inner single-line If,
                    ' so they run only for a non-empty value.
                    If I = 1 Then sX = sList1Text : If sX <> "" Then FindItemCustomListID(I, sX, XLong) : XList1ID = XLong
                    If I = 2 Then sX = sList2Text : If sX <> "" Then FindItemCustomListID(I, sX, XLong) : XList2ID = XLong
                    If I = 3 Then sX = sList3Text : If sX <> "" Then FindItemCustomListID(I, sX, XLong) : XList3ID = XLong
                Next

                ' Items with no restocking supplier get an empty supplier UID.
                Try
                    sCrtSupplUID = ActiveItem.BuyingDetails.RestockingInformation.Supplier.UID.ToString
                Catch ex As Exception
                    sCrtSupplUID = ""       'if no supplier attached
                End Try

                ' OKay5 repeats the InventoryOnly test, so only items that pass it reach
                ' Dt_UpdateItemsByID.
                OKay5 = True
                If InventoryOnly = True And ActiveItem.IsInventoried = False Then OKay5 = False

                sCrtUID = ActiveItem.UID.ToString
                If OKay5 Then
                    ' TotItemSub and MaxItemSub go to Dt_UpdateItemsByID as the count and capacity
                    ' being filled.
                    Dt_UpdateItemsByID(sXItemCode, sXItemName, XBuy, XSell, XInventoried, XSellUnit, XQty, XValOH, XSellingPrice, XAvCost, XLastCost, XStdCost, XList1ID, XList2ID, XList3ID, sCrtField1, sCrtField2, sCrtField3, XCMType, TotItemSub, MaxItemSub)
                End If
            End If

' Skipped and stored items both arrive here; RecCount advances only when the progress bar is in
' use.
TheNext:
            If NoProgressBar = False Then
                RecCount = RecCount + 1
                Progress.PBar.Value = RecCount : Application.DoEvents()
            End If
            If EscapeKeyPressed = True Then Exit For
        Next

        ' An escape returns before the loaded flags are set, so a partial read is not marked as
        ' done.
        If ProgressShowing = True Then
            Progress.Hide() : Progress.Close() : ProgressShowing = False
        End If
        If EscapeKeyPressed = True Then Exit Sub

        ' A full read and an inventory-only read set different flags, so ReadItemPriceMatrix can
        ' tell whether every item is present.
        If InventoryOnly = False Then FullItemsHaveBeenRead = True
        If InventoryOnly = True Then InventoryItemsHaveBeenRead = True

        If NeedCustomLists = True Then CustomListsItemLoaded = True  ' and just reload Supplier and Item as needed
        ' NeedCustomLists is left False after every completed item read.
        NeedCustomLists = False
    End Sub
    ''' <summary>
    ''' Fills PriceLevelName 1 to 6 with "LevelA" to "LevelF": Chr(65) is "A", so I = 1 gives
    ''' "LevelA" and I = 6 gives "LevelF". Slots 0 and 7 to 10 stay empty.
    ''' </summary>
    Public Sub ReadPriceLevelNames()
        ReDim PriceLevelName(10)
        RecCount = 0
        For I = 1 To 6
            PriceLevelName(I) = "Level" & Chr(64 + I)
        Next
    End Sub

    Public Sub ReadItemPriceMatrix()
        'Read for MYOB Assist.
        ExitOkay = False : ReDim ItemPriceItemCode(TotItemSub), ItemPriceQtyOver(5, TotItemSub), ItemPriceLevelA(5, TotItemSub), ItemPriceLevelB(5, TotItemSub), ItemPriceLevelC(5, TotItemSub), ItemPriceLevelD(5, TotItemSub), ItemPriceLevelE(5, TotItemSub), ItemPriceLevelF(5, TotItemSub)

        ' Without a full item read the matrix has nothing to attach to, so all items, not just
        ' inventoried ones, are read first without a progress bar.
        If FullItemsHaveBeenRead = False Then
            NoProgressBar = True : InventoryOnly = False
            If FullItemsHaveBeenRead = False Then
' A read that ends with TimeOutError True is started again from the top, and the loop continues
' for as long as TimeOutError stays True.
TryAgain:
                ReadItemsByID(MaxItemSub, TotItemSub, ActiveOnly)       'reset one more time
                If EscapeKeyPressed = True Or Okay = False Then Exit Sub
                If TimeOutError = True Then
                    GoTo TryAgain
                End If
            End If
        End If
        ' RecCount restarts so the progress form is set up on the first matrix record.
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Item Price Matrix details ..."
        ReadingDBase.Show()

        Dim itemPriceMatrixService As New ItemPriceMatrixService(APIConfig, Nothing, APITokens)
        Dim ItemPriceMatrices As New Collection
        Dim activeItemPriceMatrix As ItemPriceMatrix
        Dim activeItemPriceMatrixCollection As PagedCollection(Of ItemPriceMatrix)
        Try
            ' An empty query string requests the price matrices with no ordering or filter.
            activeItemPriceMatrixCollection = itemPriceMatrixService.GetRange(APIDataFile, "", APICredentials)

            For Each activeItemPriceMatrix In activeItemPriceMatrixCollection.Items
                ItemPriceMatrices.Add(activeItemPriceMatrix)
            Next

            While activeItemPriceMatrixCollection.NextPageLink IsNot Nothing
                activeItemPriceMatrixCollection = itemPriceMatrixService.GetRange(APIDataFile, activeItemPriceMatrixCollection.NextPageLink.Query, APICredentials)

                For Each activeItemPriceMatrix In activeItemPriceMatrixCollection.Items
                    ItemPriceMatrices.Add(activeItemPriceMatrix)
                Next
            End While

        Catch ex As Exception
            ' Unlike the other readers, the error text includes the interpreted exception from
            ' SelreliaExceptionInterpreter.
            sX = "Error while reading Price Matrix: " & vbCrLf
            sX = sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex)
            MessageBox.Show(sX, "An Error has occured ")

            Okay = False
            ReadingDBase.Close()
            Exit Sub
        End Try

        ' One matrix per item; each is attached to its item's slot, so the ItemPrice arrays share
        ' their subscripts with the Item arrays.
        For Each activeItemPriceMatrix In ItemPriceMatrices
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Maximum = ItemPriceMatrices.Count
                Progress.Text = "Reading Item Price Levels ..."
                Progress.Show() : ProgressShowing = True
            End If

            ' Items were requested ordered by UID, so ItemUID is in that order when BinarySearch
            ' looks the UID up.
            sCrtItemUID = activeItemPriceMatrix.Item.UID.ToString
            ' A result of 0 or below is treated as not found and the matrix is skipped.
            ItemSub = BinarySearch(ItemUID, sCrtItemUID, TotItemSub)

            If ItemSub > 0 Then
                '
                For N = 0 To 4
                    ' Price breaks 0 to 4 from the SDK go into slots 1 to 5, e.g. the first break,
                    ' N = 0, goes to slot 1.
                    I = N + 1               '1 to 5
                    ' A missing break throws and is skipped, leaving that slot as it was.
                    Try
                        ItemPriceItemCode(ItemSub) = ItemCode(ItemSub)
                        ItemPriceQtyOver(I, ItemSub) = activeItemPriceMatrix.SellingPrices(N).QuantityOver
                        ItemPriceLevelA(I, ItemSub) = activeItemPriceMatrix.SellingPrices(N).Levels.LevelA
                        ItemPriceLevelB(I, ItemSub) = activeItemPriceMatrix.SellingPrices(N).Levels.LevelB
                        ItemPriceLevelC(I, ItemSub) = activeItemPriceMatrix.SellingPrices(N).Levels.LevelC
                        ItemPriceLevelD(I, ItemSub) = activeItemPriceMatrix.SellingPrices(N).Levels.LevelD
                        ItemPriceLevelE(I, ItemSub) = activeItemPriceMatrix.SellingPrices(N).Levels.LevelE
                        ItemPriceLevelF(I, ItemSub) = activeItemPriceMatrix.SellingPrices(N).Levels.LevelF

                    Catch ex As Exception
                        '
                    End Try
                Next
            End If

            ' On escape the progress form is closed and the routine returns without setting
            ' ItemsPriceMatrixHasBeenRead or ExitOkay.
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed = True Then
                If ProgressShowing = True Then
                    Progress.Hide() : Progress.Close() : ProgressShowing = False
                End If
                Exit Sub
            End If
        Next

        If ProgressShowing = True Then
            Progress.Hide() : Progress.Close() : ProgressShowing = False
        End If
        ' Both flags are set only when every matrix record has been processed.
        ItemsPriceMatrixHasBeenRead = True : ExitOkay = True        'added later
    End Sub

    ''' <summary>
    ''' Appends each non-empty item custom list value that is not already held as an item ("I")
    ''' entry, using its slot number as its ID and keeping the list names in ItemCustomList1Name to
    ''' 3Name.
    ''' </summary>
    Public Sub UpdateItemCustomlists(ByRef sX1 As String, sX2 As String, sX3 As String, sXA1 As String, sXA2 As String, sXA3 As String)
        sX = ""
        For I = 1 To 3
            If I = 1 Then sX = sX1
            If I = 2 Then sX = sX2
            If I = 3 Then sX = sX3

            If sX <> "" Then
                N = 0
                ' Existing values are matched on text among item entries, whatever their list
                ' number.
                For J = 1 To TotListSub
                    If CustomListType(J) = "I" And CustomListText(J) = sX Then N = J : Exit For
                Next
                If N = 0 Then   'not found - so add it
                    ' Here the ID is the new slot number, e.g. the value added as slot 41 gets ID
                    ' 41, unlike the per-list numbering used for customer lists.
                    TotListSub = TotListSub + 1 : CustList.ID = TotListSub : CustList.Text = sX : CustList.Nbr = I
                    If I = 1 Then CustList.Name = sXA1 : ItemCustomList1Name = sXA1
                    If I = 2 Then CustList.Name = sXA2 : ItemCustomList2Name = sXA2
                    If I = 3 Then CustList.Name = sXA3 : ItemCustomList3Name = sXA3
                    CustList.Type = "Item"

                    ' TotListSub is raised before this check, and the arrays grow by 50 when it
                    ' passes their capacity.
                    If TotListSub > MaxListSub Then
                        MaxListSub = MaxListSub + 50
                        ReDim Preserve CustomListID(MaxListSub), CustomListText(MaxListSub), CustomListNbr(MaxListSub), CustomListName(MaxListSub), CustomListType(MaxListSub)
                    End If
                    CustomListID(TotListSub) = CustList.ID
                    CustomListText(TotListSub) = CustList.Text
                    CustomListNbr(TotListSub) = CustList.Nbr
                    CustomListName(TotListSub) = CustList.Name
                    CustomListType(TotListSub) = "I"
                    ' CustomListsItem counts the item list values added here.
                    CustomListsItem = CustomListsItem + 1
                End If
            End If
        Next
    End Sub


    Public Sub FindItemCustomListID(ByRef I As Short, ByRef sX As String, ByRef XLong As Integer)
        XLong = 0
        ' As in the customer lookup, the scan runs to MaxListSub and the last match wins.
        For N = 1 To MaxListSub
            If CustomListType(N) = "I" And CustomListNbr(N) = I Then
                If CustomListText(N) = sX Then XLong = CustomListID(N)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads every job, ordered by number, into the passed Job arrays and the shared
    ''' JobCustomerUID, JobFlag and JobStatus arrays, skipping franchisor jobs when FranchiseesOnly
    ''' is set.
    ''' </summary>
    Public Sub ReadJobs(ByRef JobUID As String(), ByRef JobParentUID As String(), ByRef JobCode As String(), ByRef JobName As String(), ByRef JobDescr As String(), ByRef JobHeader As String(), ByRef JobLevel As Short(), ByRef JobStart As String(), ByRef JobManager As String(), ByRef JobOpBal As Decimal(), ByRef JobIsInactive As String(), ByRef TotJobSub As Integer, ByRef MaxJobSub As Integer, ByRef LongestJobCode As Integer)
        'done at start of program, so can be called again during analysis or other programs
        TotJobSub = 0 : MaxJobSub = 0

        ReDim JobUID(MaxJobSub), JobParentUID(MaxJobSub), JobCustomerUID(MaxJobSub), JobCode(MaxJobSub), JobName(MaxJobSub), JobDescr(MaxJobSub), JobHeader(MaxJobSub), JobLevel(MaxJobSub), JobStart(MaxJobSub), JobManager(MaxJobSub), JobOpBal(MaxJobSub), JobIsInactive(MaxJobSub), JobFlag(MaxJobSub)

        Dim jobService As New JobService(APIConfig, Nothing, APITokens)
        Dim Jobs As New Collection
        Dim activeJobCollection As PagedCollection(Of Job)
        Dim activeJob As Job
        Try
            ' Jobs are requested ordered by Number, so the arrays come out in job-number order.
            sX = "?$orderby=Number"
            activeJobCollection = jobService.GetRange(APIDataFile, sX, APICredentials)

            For Each activeJob In activeJobCollection.Items
                Jobs.Add(activeJob)
            Next

            While activeJobCollection.NextPageLink IsNot Nothing
                activeJobCollection = jobService.GetRange(APIDataFile, activeJobCollection.NextPageLink.Query, APICredentials)

                For Each activeJob In activeJobCollection.Items
                    Jobs.Add(activeJob)
                Next
            End While

        Catch ex As Exception
            sX = "No Jobs found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        ' LongestJobCode is not reset here, so it keeps the widest code seen by this and any
        ' earlier call.
        For Each activeJob In Jobs
            XJobID = 0
            XJobUID = activeJob.UID.ToString
            sTxt = activeJob.Number            'display ID Number (string accounts, long for jobs)
            sX = activeJob.Description
            ' The test is not case-sensitive: "Franchisor Fees" in a description skips the job
            ' when FranchiseesOnly is True.
            If FranchiseesOnly = True And InStr(UCase(sX), "FRANCHISOR") > 0 Then GoTo TheNextAc2 'just pick Franchisees and/or any custom lists

            ' Capacity grows in blocks of 100 jobs.
            TotJobSub = TotJobSub + 1
            If TotJobSub > MaxJobSub Then
                MaxJobSub = MaxJobSub + 100
                ReDim Preserve JobUID(MaxJobSub), JobParentUID(MaxJobSub), JobCustomerUID(MaxJobSub), JobCode(MaxJobSub), JobName(MaxJobSub), JobDescr(MaxJobSub), JobHeader(MaxJobSub), JobLevel(MaxJobSub), JobStart(MaxJobSub), JobManager(MaxJobSub), JobOpBal(MaxJobSub), JobIsInactive(MaxJobSub), JobFlag(MaxJobSub), JobStatus(MaxJobSub)
            End If
            ' The UID, customer UID and parent UID slots are blanked for each new job.
            JobUID(TotJobSub) = ""
            JobCustomerUID(TotJobSub) = ""
            JobParentUID(TotJobSub) = ""
            CustSub = 0 : sCrtStatus = ""

            ' Only the ROYALTY report links a job to its customer card and takes the card's second
            ' custom list value as the job status.
            If RptNo = "ROYALTY" Then
                Try
                    JobCustomerUID(TotJobSub) = activeJob.LinkedCustomer.UID.ToString
                    sCrtUID = JobCustomerUID(TotJobSub)
                    ' CardUID and CardList2 must already hold the cards; a job with no linked
                    ' customer throws and keeps an empty customer UID.
                    CustSub = BinarySearch(CardUID, sCrtUID, TotCardSub)
                    If CustSub > 0 Then
                        sX = CardList2(CustSub)
                        If CardList2(CustSub) = "Franchisee" Then sCrtStatus = "Franchisee"
                        If CardList2(CustSub) = "Franchisor" Then sCrtStatus = "Franchisor"
                    End If
                Catch ex As Exception
                    JobCustomerUID(TotJobSub) = ""
                    CustSub = 0
                End Try
            End If

            ' The job's Number is stored as its code, and GetJobSubFromCode matches on this field.
            JobCode(TotJobSub) = activeJob.Number            'display ID Number (string accounts, long for jobs)
            JobName(TotJobSub) = activeJob.Name                'unique account name for account code
            JobDescr(TotJobSub) = activeJob.Description        'account description
            ' JobHeader and JobIsInactive are only ever set to "Y"; other jobs keep whatever the
            ' ReDim left in the slot.
            If activeJob.IsHeader = True Then JobHeader(TotJobSub) = "Y"
            JobLevel(TotJobSub) = 0
            Try
                ' The date is cut to its first ten characters; a job without a start date throws
                ' at .Value and gets an empty string.
                JobStart(TotJobSub) = Left(CStr(activeJob.StartDate.Value), 10)
            Catch ex As Exception
                JobStart(TotJobSub) = ""
            End Try

            JobManager(TotJobSub) = activeJob.Manager
            JobStatus(TotJobSub) = sCrtStatus

            If activeJob.IsActive = False Then JobIsInactive(TotJobSub) = "Y"
            sX = JobCode(TotJobSub)
            ' Example: codes "12" and "1005" leave LongestJobCode at 4 if it started below that.
            If Len(sX) > LongestJobCode Then LongestJobCode = Len(sX)
' Jobs skipped by the franchisor test jump here and do not take an array slot.
TheNextAc2:
        Next
    End Sub

    ''' <summary>
    ''' Reads item invoices dated within the chosen range and adds one Invce row per stored item
    ''' line, keeping only customers found in AryCustRecUID and, for the INVOICE report, those in
    ''' SelectedGroup.
    ''' </summary>
    Public Sub ReadItemSales()
        'just do for 1 month or so at a time - else run out of memory on a big file
        RecCount = 0 : TotInvceSub = 0 : MaxInvceSub = 0 : TimeOutError = 0

        ' Arrays restart at one slot on each call, so each call replaces the previous run's rows.
        ReDim InvceType(MaxInvceSub), InvceSaleUID(MaxInvceSub), InvceCustSub(MaxInvceSub), InvceItemSub(MaxInvceSub), InvceItemUID(MaxInvceSub), InvceDate(MaxInvceSub), InvceInvNo(MaxInvceSub), InvceDescr(MaxInvceSub), InvceQty(MaxInvceSub), Invceprice(MaxInvceSub), InvceExclSales(MaxInvceSub), InvceInclSales(MaxInvceSub), InvceDiscount(MaxInvceSub), InvceGST(MaxInvceSub), InvceCOS(MaxInvceSub), InvceTotalLines(MaxInvceSub), InvceTotalTax(MaxInvceSub), InvceCustPO(MaxInvceSub), InvcePrmDate(MaxInvceSub), InvceComments(MaxInvceSub), InvceBalance(MaxInvceSub), InvceStatus(MaxInvceSub), InvceLocnID(MaxInvceSub), InvceMemo(MaxInvceSub)

        ReadingDBase.Msg.Text = "Requesting Item Sales Invoices ..."
        ReadingDBase.Show()

        'InvoiceService: accounts receivables with Type=Item see InvoiceLine(). Type=Service see ServiceInvoiceLine
        Dim itemInvoiceService As New ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim ItemInvoices As New Collection
        Dim activeItemInvoice As New ItemInvoice
        Dim activeItemInvoiceCollection As PagedCollection(Of ItemInvoice)
        Try
            ' The filter is half-open: dates from sODBCFromDate up to but not including
            ' sAPIToDatePlusOne, so the whole of the last day is included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            activeItemInvoiceCollection = itemInvoiceService.GetRange(APIDataFile, sX, APICredentials)

            For Each activeItemInvoice In activeItemInvoiceCollection.Items
                ItemInvoices.Add(activeItemInvoice)
            Next

            While activeItemInvoiceCollection.NextPageLink IsNot Nothing
                activeItemInvoiceCollection = itemInvoiceService.GetRange(APIDataFile, activeItemInvoiceCollection.NextPageLink.Query, APICredentials)

                For Each activeItemInvoice In activeItemInvoiceCollection.Items
                    ItemInvoices.Add(activeItemInvoice)
                Next
            End While
        Catch ex As Exception
            ' TimeOutError is cleared at the top, so it is nonzero here only if it was set while
            ' the pages were being fetched.
            ReadingDBase.Close()
            sX = "Error when reading Item Sales: " & vbCrLf
            sX = sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex) & vbCrLf
            ' With TimeOutError set the user may carry on. Answer No stops the run. Any
            ' other error always sets EscapeKeyPressed.
            If TimeOutError <> 0 Then
                sX = sX & "  Do you wish to continue? "
                iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                If iMsgR = vbNo Then EscapeKeyPressed = True
            Else
                MessageBox.Show(sX, "An Error has occured ")
                EscapeKeyPressed = True
            End If

            ' Every error path returns with Okay False and no rows from this call.
            Okay = False
            Exit Sub
        End Try
        ' The wait form is closed before the progress bar takes over.
        ReadingDBase.Close()

        For Each activeItemInvoice In ItemInvoices
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                ' The maximum is one more than the invoice count, so the bar never reaches its end
                ' within the loop.
                Progress.PBar.Maximum = ItemInvoices.Count + 1
                Progress.Text = "Reading Item Sales Invoices ..."
                Progress.Show() : ProgressShowing = True
                EventInterval = Int(activeItemInvoiceCollection.Count / EventItems)
                If EventInterval < 1 Then EventInterval = 1
            End If

            N = Progress.PBar.Maximum
            Okay = True
            ' The invoice's customer is cast to CustomerLink to get its UID.
            sCardUID = CType(activeItemInvoice.Customer, CustomerLink).UID.ToString
            CustSub = 0        'find Customer Record Subscript
            ' The customer must already be held in AryCustRecUID; invoices for customers not found
            ' are skipped, as are those outside SelectedGroup for the INVOICE report.
            CustSub = BinarySearch(AryCustRecUID, sCardUID, TotCustSub)   'find this customer
            If CustSub < 1 Then GoTo TheNextSale

            If RptNo = "INVOICE" Then           '- The Group Invoicing suite - Commission, Royalty, fees, tuesday turnover and Optical.
                If AryCustGroup(CustSub) <> SelectedGroup Then GoTo TheNextSale
            End If

            sInvoiceType = "I"
            XSaleUID = activeItemInvoice.UID.ToString

            ' These invoice-level values are copied onto every row taken from this invoice.
            sXDate = CStr(activeItemInvoice.Date)
            sXPONbr = activeItemInvoice.CustomerPurchaseOrderNumber
            sXRef = activeItemInvoice.Number
            sXComment = activeItemInvoice.Comment
            sXMemo = activeItemInvoice.JournalMemo
            sXInvNbr = activeItemInvoice.Number
            sXSupplInv = ""
            Try
                sXPrmDate = CStr(activeItemInvoice.PromisedDate.Value)
            Catch ex As Exception
                sXPrmDate = ""
            End Try

            ' The exchange rate is always 1 here.
            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1

            ' XTotalLines is the invoice total less its tax, e.g. a total of 115 with 15 tax gives
            ' 100.
            TotV = activeItemInvoice.TotalAmount
            XTotalLines = activeItemInvoice.TotalAmount - activeItemInvoice.TotalTax
            XTotalTax = activeItemInvoice.TotalTax
            XBalance = activeItemInvoice.BalanceDueAmount

            ' Lines are stored only if they have a nonzero total, a type name starting with "T",
            ' and an item found in ItemUID.
            For LineNbr = 0 To activeItemInvoice.Lines.Count - 1
                If activeItemInvoice.Lines(LineNbr).Total = 0 Then GoTo NextLine
                If Left(activeItemInvoice.Lines(LineNbr).Type.ToString, 1) <> "T" Then GoTo NextLine
                Try         'TransItem
                    ' Lines without an item throw here and are skipped.
                    sCrtItemUID = activeItemInvoice.Lines(LineNbr).Item.UID.ToString
                    ItemSub = BinarySearch(ItemUID, sCrtItemUID, TotItemSub)
                    If ItemSub < 1 Then GoTo NextLine
                    sX = ItemCode(ItemSub) : XItemUID = ItemUID(ItemSub)
                Catch ex As Exception
                    GoTo NextLine
                End Try

                ' A quantity that cannot be read becomes 0 rather than skipping the line.
                Try         'qty
                    XQty = CDbl(activeItemInvoice.Lines(LineNbr).ShipQuantity)
                Catch ex As Exception
                    XQty = 0
                End Try

                AcSub = 0
                sCrtJobCode = "" : TrnInclAmt = 0 : TrnExclAmt = 0

                sXDescr = activeItemInvoice.Lines(LineNbr).Description
                ' sXMemo starts as the journal memo, and a line description replaces it for this
                ' row and any later line of the same invoice whose own description is empty.
                If sXDescr <> "" Then sXMemo = sXDescr

                ' An unreadable tax code leaves the rate at 0, so inclusive and exclusive amounts
                ' come out equal.
                Try
                    sCrtTaxCode = activeItemInvoice.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""        'zero rated or tax free ??
                    XTaxRate = 0            '
                End Try

                TrnTotal = activeItemInvoice.Lines(LineNbr).Total   'Total

                ' Example: an inclusive line of 57.50 at 15% gives 50.00 exclusive; an exclusive
                ' 50.00 gives 57.50 inclusive.
                If activeItemInvoice.IsTaxInclusive = True Then    'if tax Inclusive - have to work out the Exclusive amount from the Inclusive amount
                    TrnInclAmt = TrnTotal : TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                Else            'if tax Exclusive - have to work out the Inclusive amount from the Exclusive amount
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100 : TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)          'may be up to 2 cents out on tax incl. or tax excl amount due to rounding errors in converting between them.
                Roundup(TrnExclAmt, 2)

                ' Example: 57.50 less 50.00 gives 7.50 of tax for the line.
                TotalTaxV = TrnInclAmt - TrnExclAmt

                XCOS = activeItemInvoice.Lines(LineNbr).CostOfGoodsSold
                XUnitPrice = CDbl(activeItemInvoice.Lines(LineNbr).UnitPrice)

                XDiscount = activeItemInvoice.Lines(LineNbr).DiscountPercent
                ' Each stored line becomes one new row built from the shared fields set above.
                UpdateInvceArray()
NextLine:
            Next
' Every invoice, stored or skipped, advances the progress bar.
TheNextSale:
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed = True Then Exit For
        Next
        ReadingDBase.Close()

        If ProgressShowing = True Then
            Progress.Hide() : Progress.Close() : ProgressShowing = False
        End If
        If EscapeKeyPressed = True Then Exit Sub
    End Sub


    ''' <summary>
    ''' Appends one Invce row from the shared fields last set by ReadItemSales, growing every Invce
    ''' array by 500 slots when needed.
    ''' </summary>
    Public Sub UpdateInvceArray()
        TotInvceSub = TotInvceSub + 1
        If TotInvceSub > MaxInvceSub Then
            MaxInvceSub = MaxInvceSub + 500
            ReDim Preserve InvceType(MaxInvceSub), InvceSaleUID(MaxInvceSub), InvceCustSub(MaxInvceSub), InvceItemSub(MaxInvceSub), InvceItemUID(MaxInvceSub), InvceDate(MaxInvceSub), InvceInvNo(MaxInvceSub), InvceDescr(MaxInvceSub), InvceQty(MaxInvceSub), Invceprice(MaxInvceSub), InvceExclSales(MaxInvceSub), InvceInclSales(MaxInvceSub), InvceDiscount(MaxInvceSub), InvceGST(MaxInvceSub), InvceCOS(MaxInvceSub), InvceTotalLines(MaxInvceSub), InvceTotalTax(MaxInvceSub), InvceCustPO(MaxInvceSub), InvcePrmDate(MaxInvceSub), InvceComments(MaxInvceSub), InvceBalance(MaxInvceSub), InvceStatus(MaxInvceSub), InvceLocnID(MaxInvceSub), InvceMemo(MaxInvceSub)
        End If

        ' ArySub is always the new last row; rows start at slot 1.
        ArySub = TotInvceSub
        InvceType(ArySub) = sInvoiceType
        InvceSaleUID(ArySub) = XSaleUID
        InvceCustSub(ArySub) = CustSub

        InvceItemSub(ArySub) = ItemSub
        InvceItemUID(ArySub) = XItemUID
        InvceDate(ArySub) = sXDate
        InvceInvNo(ArySub) = sXInvNbr

        InvceDescr(ArySub) = sXDescr
        InvceExclSales(ArySub) = TrnExclAmt
        InvceInclSales(ArySub) = TrnInclAmt
        InvceGST(ArySub) = TotalTaxV

        InvceCustPO(ArySub) = sXPONbr
        InvcePrmDate(ArySub) = sXPrmDate
        InvceComments(ArySub) = sXComment
        InvceMemo(ArySub) = sXMemo

        InvceBalance(ArySub) = XBalance
        InvceStatus(ArySub) = sCrtStatus
        ' Quantity, price, cost, invoice totals and discount are filled only for "I" rows; other
        ' types leave those slots as they were.
        If sInvoiceType = "I" Then          'not gst, total
            ' The new slot holds 0 after the ReDim, so adding gives just this line's quantity and
            ' cost.
            InvceQty(ArySub) = InvceQty(ArySub) + XQty      'total qty
            Invceprice(ArySub) = XUnitPrice
            InvceCOS(ArySub) = InvceCOS(ArySub) + XCOS
            InvceTotalLines(ArySub) = XTotalLines           'total ex tax
            InvceTotalTax(ArySub) = XTotalTax               'total tax
            InvceDiscount(ArySub) = XDiscount
        End If
    End Sub

    ''' <summary>
    ''' Returns in ArySub the first slot of AryAcSub holding AcSub, or appends AcSub after TotArySub
    ''' when absent, e.g. with slots 1 to 3 holding 7, 9, 4, looking up 9 returns 2 and looking up 5
    ''' makes it slot 4.
    ''' </summary>
    Public Sub FindArrayPosition(ByRef AcSub As Short, ByRef AryAcSub() As Integer, ByRef ArySub As Integer, ByRef TotArySub As Integer)
        ArySub = 0
        For I = 1 To TotArySub
            If AryAcSub(I) = AcSub Then ArySub = I : Exit For
        Next
        ' AryAcSub must already have room for the new slot.
        If ArySub = 0 Then
            TotArySub = TotArySub + 1 : ArySub = TotArySub : AryAcSub(ArySub) = AcSub
        End If
    End Sub

    ''' <summary>
    ''' Returns in JobSub the first job whose code matches, or 0 if none does, and sets ValidJob to
    ''' match.
    ''' </summary>
    Public Sub GetJobSubFromCode(ByRef sCrtJobCode As String, ByRef JobSub As Integer)
        ValidJob = 0
        JobSub = 0
        For I = 1 To TotJobSub
            ' Codes are compared exactly, including case and spaces.
            If JobCode(I) = sCrtJobCode Then JobSub = I : ValidJob = True : Exit For
        Next
    End Sub

    ''' <summary>
    ''' Reads the one invoice with UID XSourceUID and works only with it if it is closed with
    ''' nothing due and the payment date in sXDatePaid is not before its last payment date.
    ''' </summary>
    Private Sub ReadSaleType(ByRef XSourceUID As String)

        Dim invoiceSvc As New InvoiceService(APIConfig, Nothing, APITokens)
        Dim Invoices As New Collection
        Dim activeInvoice As New Invoice
        Dim activeInvoiceCollection As PagedCollection(Of Invoice)
        Try
            ' The UID is put into the filter as a guid literal, so at most one invoice is expected
            ' back.
            sX = "?$filter=UID eq guid'" & XSourceUID & "'"
            activeInvoiceCollection = invoiceSvc.GetRange(APIDataFile, sX, APICredentials)

            For Each activeInvoice In activeInvoiceCollection.Items
                Invoices.Add(activeInvoice)
            Next

            While activeInvoiceCollection.NextPageLink IsNot Nothing
                activeInvoiceCollection = invoiceSvc.GetRange(APIDataFile, activeInvoiceCollection.NextPageLink.Query, APICredentials)

                For Each activeInvoice In activeInvoiceCollection.Items
                    Invoices.Add(activeInvoice)
                Next
            End While

        Catch ex As Exception
            sX = "No transactions found"
            Okay = False
            Exit Sub
        End Try

        For Each activeInvoice In Invoices     '0 to max item

            If activeInvoice.Status.ToString <> "Closed" Or activeInvoice.BalanceDueAmount <> 0 Then GoTo TheNextSA    'have to be closed, and getting the FIRST payment for this sale
            ' The last payment date is cut to its first ten characters and both dates go through
            ' FlipDateNZ before they are compared.
            sLastPaid = Left(CStr(activeInvoice.LastPaymentDate.Value), 10) : FlipDateNZ(sLastPaid)
            sDatePaid = sXDatePaid : FlipDateNZ(sDatePaid)
            ' The dates are compared as strings.
            If sDatePaid < sLastPaid Then GoTo TheNextSA        'if this is not the first payment for this sale, skip it.

            If activeInvoice.InvoiceType.ToString = "Service" Then

            End If
            If activeInvoice.InvoiceType.ToString = "Item" Then

            End If
TheNextSA:
        Next
    End Sub


End Module
