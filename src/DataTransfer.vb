''' <summary>
''' Holds the program's in-memory copies of accounting records (accounts, cards, custom lists,
''' items, jobs, locations and transaction lookups) as sets of parallel module-level arrays, where
''' one subscript picks the same record in every array of a set. Each Dt_Update routine appends one
''' record. It increments a caller-owned count, and once the count passes the caller-owned upper
''' bound it grows that set's arrays with ReDim Preserve by a fixed step. It then copies values from
''' a staging structure (Ac, CustList, Jb), from its parameters, or from shared variables the caller
''' must fill before the call. When counting starts from zero, records occupy subscripts 1 through
''' the count. Because count and bound are passed ByRef, a caller must keep the same pair of
''' variables across all calls for one set.
''' </summary>
Module DataTransfer
    Public TBCustSelected() As Short
    Public TBInvoiceSelected() As Short
    ''' <summary>
    ''' Customer card set: CardUID through CardIdents share one subscript and are appended by
    ''' DT_UpdateCustomer, which grows them 200 entries at a time.
    ''' </summary>
    Public CardUID() As String                  ' array of local customer card file
    Public CardID() As String
    Public CardName() As String
    Public CardMembers() As Short
    Public CardList1() As String
    Public CardList2() As String
    Public CardList3() As String
    ''' <summary>
    ''' CardTot is resized with the other card arrays, but DT_UpdateCustomer never assigns it, so
    ''' each new entry keeps the Decimal default of 0.
    ''' </summary>
    Public CardTot() As Decimal
    Public CardIdents() As String
    Public TaxCodeUID() As String                ' array of tax codes
    Public TaxCodeRate() As Double
    Public TaxCodeCode() As String
    Public TaxCodeDescr() As String
    ''' <summary>
    ''' Account set appended by Dt_UpdateAccounts from the Ac staging record; all nine arrays are
    ''' allocated and grown together, so a subscript valid in one is valid in all.
    ''' </summary>
    Public AcUID() As String                     ' array of chart of accounts
    Public AcCode() As String
    Public AcName() As String
    Public AcType() As String
    Public AcSubType() As String
    Public AcLevel() As Short
    Public AcParentID() As Integer
    Public AcParentCode() As String
    Public AcGSTCode() As String
    Public CatgyID() As Integer               ' (Nbr) the original record Nbr for this category
    Public CatgyUID() As String
    Public CatgyCode() As String
    Public CatgyName() As String
    Public CatgyDescr() As String
    Public CatgyIsInactive() As String
    ''' <summary>
    ''' Personal card set appended by Dt_UpdatePersonalCards, grown 100 entries at a time.
    ''' </summary>
    Public PersCardDisplayID() As String                  ' array of local personal card file
    Public PersCardUID() As String
    Public PersFirstName() As String
    Public PersLastName() As String
    Public PersName() As String
    Public PersNotes() As String
    Public AryExchAcID() As Integer
    Public AryGroupID() As Short                       ' customer group value
    Public AryGroupName() As String
    Public AryGroupFound() As Short
    Public AryGroupSales() As Decimal
    ''' <summary>
    ''' The InvItem arrays hold the same kind of item fields as the Item set below, plus committed,
    ''' on-order and available quantities and a supplier UID; Dt_UpdateItemsByID fills the Item set,
    ''' not these.
    ''' </summary>
    Public InvItemUID() As String               ' array of local Item File
    Public InvItemCode() As String
    Public InvItemName() As String
    Public InvItemDescr() As String
    Public InvItemBuy() As String
    Public InvItemSell() As String
    Public InvItemInventory() As String
    Public InvItemSellUnit() As String
    Public InvItemSellPrice() As Decimal
    Public InvItemSellIsIncl() As String
    Public InvItemSellTaxCode() As String
    Public InvItemPriceIncl() As Decimal
    Public InvItemValOH() As Decimal
    Public InvItemQtyOH() As Decimal
    Public InvItemQtyCommitted() As Decimal
    Public InvItemQtyOnOrder() As Decimal
    Public InvItemQtyAvailable() As Decimal
    Public InvItemAvCost() As Decimal
    Public InvItemLastCost() As Decimal
    Public InvItemStdCost() As Decimal
    Public InvItemInvAcCode() As String
    Public InvItemIncAcCode() As String
    Public InvItemCOSAcCode() As String
    Public InvItemExpAcCode() As String
    Public InvItemList1ID() As Integer
    Public InvItemList2ID() As Integer
    Public InvItemList3ID() As Integer
    Public InvItemList1Text() As String
    Public InvItemList2Text() As String
    Public InvItemList3Text() As String
    Public InvItemField1() As String
    Public InvItemField2() As String
    Public InvItemField3() As String
    Public InvItemLocation() As String
    Public InvItemSupplierUID() As String
    Public InvItemMinimumLevel() As Decimal
    Public InvItemFound() As Short
    ''' <summary>
    ''' Item set appended by Dt_UpdateItemsByID, whose bound grows by 500 per step and uses Integer
    ''' counters rather than Short.
    ''' </summary>
    Public ItemUID() As String
    Public ItemCode() As String
    Public ItemName() As String
    Public ItemDescr() As String
    Public ItemBuy() As String
    Public ItemSell() As String
    Public ItemInventory() As String
    Public ItemSellUnit() As String
    Public ItemSellPrice() As Decimal
    Public ItemQtyOH() As Decimal
    Public ItemValOH() As Decimal
    Public ItemLastCost() As Decimal
    Public ItemStdCost() As Decimal
    Public ItemInvAcCode() As String
    Public ItemIncAcCode() As String
    Public ItemCOSAcCode() As String
    Public ItemExpAcCode() As String
    Public ItemList1ID() As Integer
    Public ItemList2ID() As Integer
    Public ItemList3ID() As Integer
    Public ItemList1Text() As String
    Public ItemList2Text() As String
    Public ItemList3Text() As String
    Public ItemField1() As String
    Public ItemField2() As String
    Public ItemField3() As String
    Public ItemLocation() As String
    Public ItemFound() As Short
    Public ItemAvCost() As Double
    Public ItemPriceIncl() As String
    Public ItemSellTaxID() As Integer
    Public ItemSupplUID() As String
    ''' <summary>
    ''' Job set appended by Dt_UpdateJobs from the Jb staging record.
    ''' </summary>
    Public JobUID() As String                 ' array of jobs
    Public JobCode() As String
    Public JobName() As String
    Public JobDescr() As String
    Public JobHeader() As String
    Public JobLevel() As Short
    Public JobStart() As String
    Public JobManager() As String
    Public JobParentUID() As String
    Public JobParentCode() As String
    Public JobCustomerUID() As String
    Public JobOpBal() As Decimal
    Public JobIsInactive() As String
    Public JobFlag() As String
    Public JobStatus() As String
    Public LevelName() As String              'array of names of 9 possible levels
    ''' <summary>
    ''' Account lookup set appended by Dt_UpdateMainAccounts and grown 50 entries at a time.
    ''' </summary>
    Public MainAcID() As Integer              ' array of transmain accounts
    Public MainAcUID() As String
    Public MainAcCode() As String
    Public MainAcName() As String
    ''' <summary>
    ''' Pairs each activity ID with a linked account ID and name at the same subscript; appended by
    ''' Dt_UPdateMainActitities.
    ''' </summary>
    Public MainActID() As Integer             ' array of activaties with account linked to each activity
    Public MainActAccID() As Integer
    Public MainActAccName() As String
    ''' <summary>
    ''' Main card set appended by Dt_UpdateMainCards and allocated afresh by ResetMainCrdArrays
    ''' whenever the count or the bound passed in is zero.
    ''' </summary>
    Public MainCrdUID() As String             ' array of cards from transmain.dbf
    Public MainCrdDisplayID() As String
    Public MainCrdIdentifiers() As String
    Public MainCrdIndividual() As String
    Public MainCrdName() As String
    Public MainCrdLastName() As String
    Public MainCrdFirstName() As String
    Public MainCrdSalutation() As String
    ''' <summary>
    ''' The address arrays are two-dimensional. The first subscript picks address slot 1 or 2, and
    ''' the second is the card subscript. Slot 0 is allocated but never written by the routines
    ''' here.
    ''' </summary>
    Public MainCrdStreet(,) As String
    Public MainCrdAddr1(,) As String     'adr01, adr11, a_dr1
    Public MainCrdAddr2(,) As String     'adr02, adr12, a_dr2
    Public MainCrdAddr3(,) As String     'adr03, adr13, a_dr3
    Public MainCrdAddr4(,) As String     'adr04, adr14, a_dr4
    Public MainCrdAddr5(,) As String     'adr05, adr15, a_dr5
    Public MainCrdCity(,) As String
    Public MainCrdState(,) As String
    Public MainCrdPostCode(,) As String
    Public MainCrdCountry(,) As String
    Public MainCrdPhone1(,) As String
    Public MainCrdEmail(,) As String
    Public MainCrdContact() As String
    Public MainCrdCurrencyUID() As String
    Public MainCrdList1ID() As Short
    Public MainCrdList2ID() As Short
    Public MainCrdList3ID() As Short
    Public MainCrdList1Text() As String
    Public MainCrdList2Text() As String
    Public MainCrdList3Text() As String
    Public MainCrdField1() As String
    Public MainCrdField2() As String
    Public MainCrdField3() As String
    Public MainCrdNotes() As String
    Public MainCrdBalFwd() As Decimal
    Public MainJobID() As Integer
    Public MainJobUID() As String
    Public MainJobCode() As String
    Public MainJobName() As String
    ''' <summary>
    ''' Location set appended by Dt_UpdateLocations, grown 20 entries at a time.
    ''' </summary>
    Public LocnID() As Integer               ' array of inventory locations  
    Public LocnIdent() As String
    Public LocnName() As String
    Public LcnLocnID() As Integer
    Public LcnItemID() As Integer
    Public LcnItemSub() As Integer
    ''' <summary>
    ''' The quantity columns are Single while the sales amount is Decimal, so sums of quantities
    ''' carry binary floating-point rounding that the amounts do not.
    ''' </summary>
    Public LcnQtyOnHand() As Single       ' array of items at locations from LCNMAIN file
    Public LcnSalesQty() As Single
    Public LcnSalesAmt() As Decimal
    Public LcnSellOrders() As Single
    Public LcnBuyOrders() As Single
    Public InvceType() As String               ' array to link the item code to the item names
    Public InvceSaleUID() As String
    Public InvceCustSub() As Integer
    Public InvceItemSub() As Integer
    Public InvceShipCust() As String              'index to Cardfile for Ship to Customer Name
    Public InvceAccountID() As Integer
    Public InvceAccountCode() As String
    Public InvceItemUID() As String
    Public InvceItemCode() As String
    Public InvceItemName() As String
    Public InvceDate() As String
    Public InvceInvNo() As String
    Public InvceQty() As Double
    Public Invceprice() As Decimal
    Public InvceExclSales() As Decimal
    Public InvceInclSales() As Decimal
    Public InvceDiscount() As Decimal
    Public InvceGST() As Decimal
    Public InvceCOS() As Decimal
    Public InvceCustPO() As String
    Public InvceJob() As String
    Public InvcePrmDate() As String
    Public InvceComments() As String
    Public InvceSalesman() As String
    Public InvceBalance() As Decimal              'balancedue for customer/Supplier files
    Public InvceStatus() As String                'line item status
    Public InvceLocnID() As Integer               'LocnID 0 for transaction lines, locations>0 for locations
    Public InvceMemo() As String                  'memo  item text for Invoicing/Qte setup item originially called pteMemoText
    Public InvceDescr() As String                 'descr field for item description if description the same as inventoty item for additional description text
    Public InvceTotalLines() As Decimal           'Invce Total Lines from the Invoice Data file date
    Public InvceTotalTax() As Decimal             'Invce total tax from the Invoice data file
    Public InvcePriceBeforeDisc() As Decimal      'LinePrice  for use in  calculating % discounts to  price after discount and before tax being applied
    Public InvcePriceAfterDisc() As Decimal       'LinePrice for use in Totals to Customer/Supplier File
    Public InvceLinePrice() As Decimal            ' amount of the line price extended amount
    Public PriceLevelName() As String          ' arrays recording and indexing the price selling levels
    Public ItemPriceItemCode() As String
    Public ItemPriceQtyOver(,) As Decimal
    Public ItemPriceLevelA(,) As Decimal
    Public ItemPriceLevelB(,) As Decimal
    Public ItemPriceLevelC(,) As Decimal
    Public ItemPriceLevelD(,) As Decimal
    Public ItemPriceLevelE(,) As Decimal
    Public ItemPriceLevelF(,) As Decimal
    'Purchases Tab
    Public PurchCardID() As Integer
    Public PurchRef() As String
    Public PurchDate() As String
    Public PurchMemo() As String
    Public PurchDr() As Decimal
    Public PurchCr() As Decimal
    Public PurchJobID() As Integer
    Public PurchDescr() As String
    Public AryCustSub() As Integer
    Public AryInvNo() As String
    Public AryOrder() As String
    Public AryDate() As String
    Public AryDescr() As String
    Public AryTotal() As Decimal
    ''' <summary>
    ''' Running counts of custom lists by type, incremented by Dt_Update_ODBC_CustomLists. Nothing
    ''' here sets them back to zero, so reloading lists without clearing them first adds to the
    ''' earlier totals.
    ''' </summary>
    Public CustomListsCustomer As Short
    Public CustomListsSupplier As Short
    Public CustomListsItem As Short
    ''' <summary>
    ''' Starts as Nothing, so a CLstItem must be created and assigned before its members are used.
    ''' </summary>
    Public sItem As CLstItem    'For CustomList.
#Region " Accounts Records "
    ''' <summary>
    ''' Staging record: the caller fills Ac and then calls Dt_UpdateAccounts, which copies it into
    ''' the account arrays. Descr and OpBal are carried in the structure but not copied.
    ''' </summary>
    Public Ac As AccountUserType        'account details as read
    ''' <summary>
    ''' Staging record read by Dt_Update_ODBC_CustomLists; its UID field is not copied into any
    ''' array.
    ''' </summary>
    Public CustList As CustomListDefType
    ''' <summary>
    ''' Staging record read by Dt_UpdateJobs; its Contact field is not copied into any array.
    ''' </summary>
    Public Jb As JobUserType
    Public Trn As TransactionUserType
    Structure AccountUserType
        Public UID As String
        Public Code As String
        Public Descr As String
        Public Name As String
        Public Type As String
        Public SubType As String
        Public Level As Short
        Public ParentID As Integer
        Public ParentCode As String
        Public GSTCode As String
        Public OpBal As Decimal
    End Structure
    ''' <summary>
    ''' Appends Ac as the next account. When MaxAcSub is 0, ResetAccountArrays first allocates the
    ''' arrays with bound 100, and later calls grow them by 100 once TotAcSub passes the bound.
    ''' Example: first call, Max 0 becomes 100, Tot 0 becomes 1, and the record is stored at 1. On
    ''' the 101st call Tot becomes 101 &gt; 100, so the arrays are preserved and extended to 200.
    ''' With Short counters the bound can reach 32700; the next step of 100 would overflow.
    ''' </summary>
    Sub Dt_UpdateAccounts(ByRef TotAcSub As Short, ByRef MaxAcSub As Short)
        ' Only a zero bound triggers allocation. A caller that restarts with TotAcSub at 0 but a
        ' nonzero MaxAcSub keeps the old arrays and overwrites rows from subscript 1 upward.
        If MaxAcSub = 0 Then ResetAccountArrays(TotAcSub, MaxAcSub)
        TotAcSub += 1
        ' All nine arrays are extended in the same step so they always share one upper bound.
        If TotAcSub > MaxAcSub Then
            MaxAcSub += 100
            ReDim Preserve AcUID(MaxAcSub), AcCode(MaxAcSub), AcName(MaxAcSub), AcType(MaxAcSub), AcSubType(MaxAcSub)
            ReDim Preserve AcLevel(MaxAcSub), AcParentID(MaxAcSub), AcParentCode(MaxAcSub), AcGSTCode(MaxAcSub)
        End If
        AcUID(TotAcSub) = Ac.UID
        AcCode(TotAcSub) = Ac.Code
        AcName(TotAcSub) = Ac.Name
        AcType(TotAcSub) = Ac.Type
        AcSubType(TotAcSub) = Ac.SubType
        AcLevel(TotAcSub) = Ac.Level
        AcParentID(TotAcSub) = Ac.ParentID
        AcParentCode(TotAcSub) = Ac.ParentCode
        AcGSTCode(TotAcSub) = Ac.GSTCode
    End Sub
    ''' <summary>
    ''' Adds 100 to MaxAcSub and allocates fresh, empty account arrays at that bound, discarding any
    ''' earlier contents. TotAcSub is passed in but not changed here, so the increment that follows
    ''' in Dt_UpdateAccounts decides where the first record lands.
    ''' </summary>
    Private Sub ResetAccountArrays(ByRef TotAcSub As Short, ByRef MaxAcSub As Short)
        MaxAcSub += 100        'Re/Set  the upper bound 
        ReDim AcUID(MaxAcSub)
        ReDim AcCode(MaxAcSub)
        ReDim AcName(MaxAcSub)
        ReDim AcType(MaxAcSub)
        ReDim AcSubType(MaxAcSub)
        ReDim AcLevel(MaxAcSub)
        ReDim AcParentID(MaxAcSub)
        ReDim AcParentCode(MaxAcSub)
        ReDim AcGSTCode(MaxAcSub)
    End Sub
#End Region
#Region " Cards Records "
    ''' <summary>
    ''' Appends one customer card from shared variables (sCrtUID, sCrtID, sXCustName, sCrtList1 to
    ''' sCrtList3, sCrtIdentifiers) that the caller sets beforehand. There is no separate allocation
    ''' step: ReDim Preserve also creates the arrays when they are still Nothing. So starting from
    ''' MaxCustSub 0, the first call makes Tot 1 &gt; 0, grows the bound to 200 and stores at 1.
    ''' With steps of 200, a Short bound reaches 32600 before the next step would overflow.
    ''' </summary>
    Sub DT_UpdateCustomer(ByRef TotCustSub As Short, ByRef MaxCustSub As Short)
        TotCustSub += 1      ' increment customer sub
        If TotCustSub > MaxCustSub Then
            MaxCustSub += 200            'expand customer array by 200
            ReDim Preserve CardUID(MaxCustSub)
            ReDim Preserve CardID(MaxCustSub), CardName(MaxCustSub)           'so expand arrays by additional 200 entries
            ReDim Preserve CardMembers(MaxCustSub)
            ReDim Preserve CardList1(MaxCustSub)
            ReDim Preserve CardList2(MaxCustSub)
            ReDim Preserve CardList3(MaxCustSub)
            ReDim Preserve CardTot(MaxCustSub)
            ReDim Preserve CardIdents(MaxCustSub)
        End If
        'cards(customerlists.tab) are saved to the local CardFile()
        CardUID(TotCustSub) = sCrtUID                  'save the  UID
        CardID(TotCustSub) = sCrtID                 'save the customer code
        CardName(TotCustSub) = sXCustName            'save the customer name
        CardMembers(TotCustSub) = 0                       ' index to member record
        CardList1(TotCustSub) = sCrtList1           'save the lisT1 field contents from extended page of a card 
        CardList2(TotCustSub) = sCrtList2          'save the lisT2 field contents from extended page of a card 
        CardList3(TotCustSub) = sCrtList3          'save the lisT3 field contents from extended page of a card 
        CardIdents(TotCustSub) = sCrtIdentifiers
    End Sub

#Region "Custom_List Definitions "
    ''' <summary>
    ''' Appends CustList as the next custom-list entry and counts it by type, growing the list
    ''' arrays 50 entries at a time. CShort(CustList.ID) raises OverflowException for an ID outside
    ''' -32768 to 32767.
    ''' </summary>
    Sub Dt_Update_ODBC_CustomLists(ByRef XList1ID As Integer, ByRef iNbr As Short, ByRef sCrtName As String, ByRef TotListSub As Short, ByRef MaxListSub As Short)
        TotListSub += 1 ' increment the Linked List Array subcript
        If TotListSub > MaxListSub Then
            MaxListSub += 50                                        ' add 50 Relationships
            ReDim Preserve CustomListID(MaxListSub), CustomListText(MaxListSub), CustomListNbr(MaxListSub), CustomListName(MaxListSub), CustomListType(MaxListSub)
        End If
        CustomListID(TotListSub) = CShort(CustList.ID)
        CustomListText(TotListSub) = CustList.Text
        CustomListNbr(TotListSub) = CustList.Nbr
        CustomListName(TotListSub) = CustList.Name
        ' Type text must equal "Customer", "Supplier" or "Item" (case-sensitive under Option
        ' Compare Binary). Any other value leaves the type slot at its default and increments no
        ' counter.
        If CustList.Type = "Customer" Then
            CustomListType(TotListSub) = "C"
            CustomListsCustomer += 1S
        ElseIf CustList.Type = "Supplier" Then
            CustomListType(TotListSub) = "S"
            CustomListsSupplier += 1S
        ElseIf CustList.Type = "Item" Then
            CustomListType(TotListSub) = "I"
            CustomListsItem += 1S
        End If
        ' While SelectedList is 0, the list just added becomes the selected one, so normally the
        ' first list loaded wins. If that list's Nbr is itself 0, the next entry gets the same
        ' chance.
        If SelectedList = 0 Then SelectedList = CustomListNbr(TotListSub)

    End Sub
#End Region

#Region "Personal Cards (CarditemSale.dbf)"
    ' Personal records
    Sub Dt_UpdatePersonalCards(ByRef TotPersSub As Short, ByRef MaxPersSub As Short)
        ' Appends one personal card from shared variables (sCrtDisplayID, sCrtUID, sCrtFirstName,
        ' sCrtLastName, sCrtName, sCrtNotes) set by the caller. Growth is 100 per step: from bound
        ' 0, the first call creates arrays 0 to 100 and stores at 1.
        TotPersSub += 1        ' increment customer sub
        If TotPersSub > MaxPersSub Then
            MaxPersSub += 100            'expand customer array 
            ReDim Preserve PersCardDisplayID(MaxPersSub)
            ReDim Preserve PersCardUID(MaxPersSub), PersFirstName(MaxPersSub), PersLastName(MaxPersSub), PersName(MaxPersSub)
            ReDim Preserve PersNotes(MaxPersSub)
        End If
        'cards are saved to the local PersCardFile
        PersCardDisplayID(TotPersSub) = sCrtDisplayID                  'save the display ID
        PersCardUID(TotPersSub) = sCrtUID                  'save the  UID
        PersFirstName(TotPersSub) = sCrtFirstName           'save the personal first Name of the recordc
        PersLastName(TotPersSub) = sCrtLastName              'save the personal last Name of the record 
        PersName(TotPersSub) = sCrtName                'save the company name
        PersNotes(TotPersSub) = sCrtNotes
    End Sub
#End Region

#Region "Item Masterfile"
    ''' <summary>
    ''' Appends one item. Most values arrive as parameters, but the UID, description, the four
    ''' account codes and the three list texts come from shared variables (sCrtUID, sCrtItemDescr,
    ''' XInventoryAcCode, XIncomeAcCode, XCostofSalesAcCode, XExpenseAcCode, sList1Text to
    ''' sList3Text) that the caller must set first.
    ''' </summary>
    Sub Dt_UpdateItemsByID(ByRef sCrtItemCode As String, ByRef sCrtItemName As String, ByRef sCrtBuy As String, ByRef sCrtSell As String,
                           ByRef sCrtInventory As String, ByRef sCrtSellUnit As String, ByRef XQty As Double, ByRef XVal As Decimal,
                           ByRef BasePrice As Decimal, ByRef AvCost As Decimal, ByRef LastCost As Decimal, ByRef StdCost As Decimal,
                           ByRef XList1ID As Integer, ByRef XList2ID As Integer, ByRef XList3ID As Integer, ByRef sCrtField1 As String,
                           ByRef sCrtField2 As String, ByRef sCrtField3 As String, ByRef sCrtLocn As String,
                           ByRef TotItemSub As Integer, ByRef MaxItemSub As Integer)
        ' When either the count or the bound is 0, the item arrays are reallocated empty at the
        ' current bound, so passing TotItemSub = 0 restarts the set and drops earlier rows.
        ' Example: with both at 0 the arrays get bound 0, then Tot 1 > 0 lifts the bound to 500
        ' and the row lands at subscript 1.
        If TotItemSub = 0 Or MaxItemSub = 0 Then ResetInvItemArrays(MaxItemSub)
        TotItemSub += 1
        If TotItemSub > MaxItemSub Then
            MaxItemSub += 500
            ReDim Preserve ItemUID(MaxItemSub), ItemCode(MaxItemSub), ItemName(MaxItemSub), ItemDescr(MaxItemSub),
                           ItemBuy(MaxItemSub), ItemSell(MaxItemSub), ItemInventory(MaxItemSub), ItemSellUnit(MaxItemSub),
                           ItemSellPrice(MaxItemSub), ItemQtyOH(MaxItemSub), ItemValOH(MaxItemSub),
                           ItemLastCost(MaxItemSub), ItemStdCost(MaxItemSub), ItemInvAcCode(MaxItemSub),
                           ItemIncAcCode(MaxItemSub), ItemCOSAcCode(MaxItemSub), ItemExpAcCode(MaxItemSub),
                           ItemList1ID(MaxItemSub), ItemList2ID(MaxItemSub), ItemList3ID(MaxItemSub), ItemList1Text(MaxItemSub), ItemList2Text(MaxItemSub), ItemList3Text(MaxItemSub),
                           ItemField1(MaxItemSub), ItemField2(MaxItemSub), ItemField3(MaxItemSub), ItemLocation(MaxItemSub), ItemFound(MaxItemSub)
        End If
        'items(inventoryy.tab) are saved to the local Item file by their unique ItemID in Myobs files 
        ItemUID(TotItemSub) = sCrtUID
        ItemCode(TotItemSub) = sCrtItemCode
        ItemName(TotItemSub) = sCrtItemName
        ItemDescr(TotItemSub) = sCrtItemDescr
        ItemBuy(TotItemSub) = sCrtBuy
        ItemSell(TotItemSub) = sCrtSell
        ItemInventory(TotItemSub) = sCrtInventory
        ItemSellUnit(TotItemSub) = sCrtSellUnit
        ItemSellPrice(TotItemSub) = BasePrice
        ' CDec raises OverflowException when XQty is beyond Decimal's range or is NaN or infinity.
        ItemQtyOH(TotItemSub) = CDec(XQty)
        ItemValOH(TotItemSub) = XVal
        ItemLastCost(TotItemSub) = LastCost
        ItemStdCost(TotItemSub) = StdCost
        ItemInvAcCode(TotItemSub) = XInventoryAcCode
        ItemIncAcCode(TotItemSub) = XIncomeAcCode
        ItemCOSAcCode(TotItemSub) = XCostofSalesAcCode
        ItemExpAcCode(TotItemSub) = XExpenseAcCode
        ItemList1ID(TotItemSub) = XList1ID
        ItemList2ID(TotItemSub) = XList2ID
        ItemList3ID(TotItemSub) = XList3ID
        ItemList1Text(TotItemSub) = sList1Text
        ItemList2Text(TotItemSub) = sList2Text
        ItemList3Text(TotItemSub) = sList3Text
        ItemField1(TotItemSub) = sCrtField1
        ItemField2(TotItemSub) = sCrtField2
        ItemField3(TotItemSub) = sCrtField3
        ItemLocation(TotItemSub) = sCrtLocn
        ItemFound(TotItemSub) = 0  'clear for use in the Group Statements process
    End Sub
    ''' <summary>
    ''' Allocates new, empty arrays at the given bound for every Item field that Dt_UpdateItemsByID
    ''' writes. Unlike ResetAccountArrays, it does not change the bound itself.
    ''' </summary>
    Private Sub ResetInvItemArrays(ByRef MaxItemSub As Integer)
        ReDim ItemUID(MaxItemSub)
        ReDim ItemCode(MaxItemSub)
        ReDim ItemName(MaxItemSub)
        ReDim ItemDescr(MaxItemSub)
        ReDim ItemBuy(MaxItemSub)
        ReDim ItemSell(MaxItemSub)
        ReDim ItemInventory(MaxItemSub)
        ReDim ItemSellUnit(MaxItemSub)
        ReDim ItemSellPrice(MaxItemSub)
        ReDim ItemQtyOH(MaxItemSub)
        ReDim ItemValOH(MaxItemSub)
        ReDim ItemLastCost(MaxItemSub)
        ReDim ItemStdCost(MaxItemSub)
        ReDim ItemList1ID(MaxItemSub)
        ReDim ItemList2ID(MaxItemSub)
        ReDim ItemList3ID(MaxItemSub)
        ReDim ItemField1(MaxItemSub)
        ReDim ItemField2(MaxItemSub)
        ReDim ItemField3(MaxItemSub)
        ReDim ItemLocation(MaxItemSub)
        ReDim ItemInvAcCode(MaxItemSub), ItemIncAcCode(MaxItemSub), ItemCOSAcCode(MaxItemSub), ItemExpAcCode(MaxItemSub), ItemList1Text(MaxItemSub), ItemList2Text(MaxItemSub), ItemList3Text(MaxItemSub), ItemFound(MaxItemSub)
    End Sub
#End Region

#Region "Initialise Job Structure"

    ''' <summary>
    ''' Appends one job from the Jb staging record plus the shared sCrtStatus. MaxJobSub is typed
    ''' String, so its comparison with TotJobSub and its growth by 100 depend on implicit conversion
    ''' between text and number.
    ''' </summary>
    Sub Dt_UpdateJobs(ByRef XJobID As Integer, ByRef XJobParentID As Integer, ByRef sCrtJobCode As String, ByRef sCrtJobName As String, ByRef sCrtJobDescr As String,
                   ByRef sCrtIsHeader As String, ByRef XJobLevel As Object, ByRef sCrtJobStart As String, ByRef sCrtJobManager As String,
                   ByRef sCrtIsInactive As String, ByRef TotJobSub As Short, ByRef MaxJobSub As String)
        'jobs are saved to the local JobFile 
        TotJobSub += 1
        If TotJobSub > MaxJobSub Then
            MaxJobSub += 100
            ReDim Preserve JobUID(MaxJobSub), JobCode(MaxJobSub), JobName(MaxJobSub), JobDescr(MaxJobSub), JobHeader(MaxJobSub), JobLevel(MaxJobSub), JobStart(MaxJobSub),
                           JobManager(MaxJobSub), JobParentUID(MaxJobSub), JobParentCode(MaxJobSub), JobOpBal(MaxJobSub), JobIsInactive(MaxJobSub), JobFlag(MaxJobSub), JobStatus(MaxJobSub)
        End If
        JobUID(TotJobSub) = Jb.UID
        JobCode(TotJobSub) = Jb.Code
        JobName(TotJobSub) = Jb.Name
        JobDescr(TotJobSub) = Jb.Descr
        JobHeader(TotJobSub) = Jb.isHeader
        JobLevel(TotJobSub) = Jb.Level
        JobStart(TotJobSub) = Jb.StartDate
        JobManager(TotJobSub) = Jb.Manager
        JobParentUID(TotJobSub) = Jb.ParentUID
        JobParentCode(TotJobSub) = Jb.ParentCode
        JobIsInactive(TotJobSub) = Jb.isInactive
        ' JobFlag is cleared for every new job, so a flag left in a reused slot does not carry
        ' over.
        JobFlag(TotJobSub) = ""
        JobStatus(TotJobSub) = sCrtStatus
    End Sub
#End Region

#Region "Locations Masterfile "

    ''' <summary>
    ''' Appends one location, whose identifier and name arrive as Object and are converted to String
    ''' on assignment. With steps of 20, a Short bound reaches 32760 before the next step would
    ''' overflow.
    ''' </summary>
    Sub Dt_UpdateLocations(ByRef XLocnID As Integer, ByRef sLocnIdent As Object, ByRef sLocnName As Object, ByRef TotLocnSub As Short, ByRef MaxLocnSub As Short)
        ' for easy access, locations are saved as an identity file
        TotLocnSub += 1
        If TotLocnSub > MaxLocnSub Then
            MaxLocnSub += 20
            ReDim Preserve LocnID(MaxLocnSub)
            ReDim Preserve LocnIdent(MaxLocnSub), LocnName(MaxLocnSub)
        End If
        LocnID(TotLocnSub) = XLocnID                 ' set true location File ID for saving changes only
        LocnIdent(TotLocnSub) = sLocnIdent        'location identifier
        LocnName(TotLocnSub) = sLocnName          'location name
    End Sub
#End Region


#Region "Main Files for Procedures"

    ''' <summary>
    ''' Appends one account lookup row, growing 50 at a time with Integer counters. The UID
    ''' parameter is an Integer and is stored as its text form in the String array; code and name
    ''' arrive as Object.
    ''' </summary>
    Sub Dt_UpdateMainAccounts(ByRef XMainAcID As Integer, ByRef sMainAcUID As Integer, ByRef sMainAcCode As Object, ByRef sMainAcName As Object, ByRef TotMainAcSub As Integer, ByRef MaxMainAcSub As Integer)
        ' transaction main accounting records 
        TotMainAcSub += 1
        If TotMainAcSub > MaxMainAcSub Then
            MaxMainAcSub += 50
            ReDim Preserve MainAcID(MaxMainAcSub), MainAcUID(MaxMainAcSub)
            ReDim Preserve MainAcCode(MaxMainAcSub), MainAcName(MaxMainAcSub)
        End If
        MainAcID(TotMainAcSub) = XMainAcID                             ' account ID
        MainAcUID(TotMainAcSub) = sMainAcUID                          ' account unique identifier
        MainAcCode(TotMainAcSub) = sMainAcCode                         ' account code
        MainAcName(TotMainAcSub) = sMainAcName                       'for quick access without recourse to a RECNO-based COA read. 
    End Sub

    ''' <summary>
    ''' Stores XActAcID in MainActID and XIncAcID in MainActAccID at the same subscript, so a search
    ''' on MainActID gives the linked account at that index. Growth is 100 per step, and a Short
    ''' bound tops out at 32700.
    ''' </summary>
    Sub Dt_UPdateMainActitities(ByRef XActAcID As Integer, ByRef XIncAcID As Integer, ByRef sActName As Object, ByRef TotMainActSub As Short, ByRef MaxMainActSub As Short)
        TotMainActSub += 1
        If TotMainActSub > MaxMainActSub Then
            MaxMainActSub += 100
            ReDim Preserve MainActID(MaxMainActSub), MainActAccID(MaxMainActSub), MainActAccName(MaxMainActSub)
        End If
        MainActID(TotMainActSub) = XActAcID
        MainActAccID(TotMainActSub) = XIncAcID
        MainActAccName(TotMainActSub) = sActName        'Quick access for account name read from MainAC file
    End Sub
#End Region

#Region "Cards"
    ''' <summary>
    ''' Appends one main card. UID, name, last and first names, identifiers, list IDs and Field1 to
    ''' Field3 come from parameters. Display ID, individual flag, salutation, currency, list texts,
    ''' notes, balance, contact and both address sets come from shared variables that the caller
    ''' sets beforehand.
    ''' </summary>
    Sub Dt_UpdateMainCards(ByRef sCrtIdent As String, ByRef sCrtName As String, ByRef sCrtLastName As String, ByRef sCrtFirstName As String, ByRef sCrtUID As String, ByRef sCrtIdents As String,
                     ByRef XList1ID As Integer, ByRef XList2ID As Integer, ByRef XList3ID As Integer, ByRef sCrtField1 As String, ByRef sCrtField2 As String, ByRef sCrtField3 As String,
                     ByRef TotMainCrdSub As Short, ByRef MaxMainCrdSub As Short, ByRef ContactRecsRead As Short)


        ' A zero count or bound reallocates every card array empty at the current bound. Starting
        ' from 0, the bound stays 0 here, then Tot 1 > 0 lifts it to 100 below.
        If TotMainCrdSub = 0 Or MaxMainCrdSub = 0 Then ResetMainCrdArrays(MaxMainCrdSub)
        TotMainCrdSub += 1      ' increment customer sub
        ' ReDim Preserve on a two-dimensional array may change only the last bound, which is why
        ' the card subscript is the second dimension while the address slot bound stays fixed at
        ' 2.
        If TotMainCrdSub > MaxMainCrdSub Then
            MaxMainCrdSub += 100            'expand customer array 
            ReDim Preserve MainCrdUID(MaxMainCrdSub), MainCrdDisplayID(MaxMainCrdSub), MainCrdIdentifiers(MaxMainCrdSub),
                           MainCrdIndividual(MaxMainCrdSub), MainCrdName(MaxMainCrdSub), MainCrdLastName(MaxMainCrdSub), MainCrdFirstName(MaxMainCrdSub), MainCrdSalutation(MaxMainCrdSub),
                           MainCrdCurrencyUID(MaxMainCrdSub),
                           MainCrdList1ID(MaxMainCrdSub), MainCrdList2ID(MaxMainCrdSub), MainCrdList3ID(MaxMainCrdSub),
                           MainCrdList1Text(MaxMainCrdSub), MainCrdList2Text(MaxMainCrdSub), MainCrdList3Text(MaxMainCrdSub),
                           MainCrdField1(MaxMainCrdSub), MainCrdField2(MaxMainCrdSub), MainCrdField3(MaxMainCrdSub),
                           MainCrdNotes(MaxMainCrdSub), MainCrdBalFwd(MaxMainCrdSub), MainCrdContact(MaxMainCrdSub),
                           MainCrdStreet(2, MaxMainCrdSub), MainCrdAddr1(2, MaxMainCrdSub), MainCrdAddr2(2, MaxMainCrdSub), MainCrdAddr3(2, MaxMainCrdSub), MainCrdAddr4(2, MaxMainCrdSub),
                           MainCrdAddr5(2, MaxMainCrdSub), MainCrdCity(2, MaxMainCrdSub), MainCrdState(2, MaxMainCrdSub), MainCrdPostCode(2, MaxMainCrdSub), MainCrdCountry(2, MaxMainCrdSub),
                           MainCrdPhone1(2, MaxMainCrdSub), MainCrdEmail(2, MaxMainCrdSub)
        End If
        'Cards are saved to the local main cards arrays
        MainCrdUID(TotMainCrdSub) = sCrtUID                  'save the  UID
        MainCrdDisplayID(TotMainCrdSub) = sCrtID
        MainCrdIdentifiers(TotMainCrdSub) = sCrtIdents
        MainCrdIndividual(TotMainCrdSub) = sIndividual
        MainCrdName(TotMainCrdSub) = sCrtName            'save the customer name
        MainCrdLastName(TotMainCrdSub) = sCrtLastName
        MainCrdFirstName(TotMainCrdSub) = sCrtFirstName
        MainCrdSalutation(TotMainCrdSub) = sCrtSalutation
        MainCrdCurrencyUID(TotMainCrdSub) = sCurrencyUID               'currency UID of the card
        ' CShort raises OverflowException for a list ID outside the Short range, even though the
        ' parameters are Integer.
        MainCrdList1ID(TotMainCrdSub) = CShort(XList1ID)           'ID Row in CustomList for Termonology
        MainCrdList2ID(TotMainCrdSub) = CShort(XList2ID)
        MainCrdList3ID(TotMainCrdSub) = CShort(XList3ID)
        MainCrdList1Text(TotMainCrdSub) = sList1Text                       'List1 text as read from CustomList file
        MainCrdList2Text(TotMainCrdSub) = sList2Text
        MainCrdList3Text(TotMainCrdSub) = sList3Text
        MainCrdField1(TotMainCrdSub) = sCrtField1
        MainCrdField2(TotMainCrdSub) = sCrtField2
        MainCrdField3(TotMainCrdSub) = sCrtField3
        MainCrdNotes(TotMainCrdSub) = sCrtNotes
        MainCrdBalFwd(TotMainCrdSub) = sCrtBalfwd
        MainCrdContact(TotMainCrdSub) = sCrtContact
        ' Slot 1 takes the first address set and slot 2 the second; slot 0 of each address array
        ' stays empty.
        MainCrdStreet(1, TotMainCrdSub) = sCrtStreet1           ' fields of Data in the structure for each card
        MainCrdAddr1(1, TotMainCrdSub) = sCrtAddr11
        MainCrdAddr2(1, TotMainCrdSub) = sCrtAddr12
        MainCrdAddr3(1, TotMainCrdSub) = sCrtAddr13
        MainCrdAddr4(1, TotMainCrdSub) = sCrtAddr14
        MainCrdAddr5(1, TotMainCrdSub) = sCrtAddr15
        MainCrdCity(1, TotMainCrdSub) = sCrtCity1
        MainCrdState(1, TotMainCrdSub) = sCrtState1
        MainCrdPostCode(1, TotMainCrdSub) = sCrtPostCode1
        MainCrdCountry(1, TotMainCrdSub) = sCrtCountry1
        MainCrdPhone1(1, TotMainCrdSub) = sCrtPhone11
        MainCrdEmail(1, TotMainCrdSub) = sCrtEmail1
        MainCrdStreet(2, TotMainCrdSub) = sCrtStreet2           ' fields of Data in the structure for each card
        MainCrdAddr1(2, TotMainCrdSub) = sCrtAddr21
        MainCrdAddr2(2, TotMainCrdSub) = sCrtAddr22
        MainCrdAddr3(2, TotMainCrdSub) = sCrtAddr23
        MainCrdAddr4(2, TotMainCrdSub) = sCrtAddr24
        MainCrdAddr5(2, TotMainCrdSub) = sCrtAddr25
        MainCrdCity(2, TotMainCrdSub) = sCrtCity2
        MainCrdState(2, TotMainCrdSub) = sCrtState2
        MainCrdPostCode(2, TotMainCrdSub) = sCrtPostCode2
        MainCrdCountry(2, TotMainCrdSub) = sCrtCountry2
        MainCrdPhone1(2, TotMainCrdSub) = sCrtPhone12
        MainCrdEmail(2, TotMainCrdSub) = sCrtEmail2
    End Sub
    ''' <summary>
    ''' Allocates new, empty arrays for every main card field at the given bound, with each address
    ''' array sized 0 to 2 by 0 to the bound; the bound itself is not changed.
    ''' </summary>
    Private Sub ResetMainCrdArrays(ByRef MaxMainCrdSub As Short)
        ReDim MainCrdUID(MaxMainCrdSub), MainCrdDisplayID(MaxMainCrdSub), MainCrdIndividual(MaxMainCrdSub), MainCrdNotes(MaxMainCrdSub), MainCrdBalFwd(MaxMainCrdSub)
        ReDim MainCrdIdentifiers(MaxMainCrdSub)
        ReDim MainCrdName(MaxMainCrdSub)
        ReDim MainCrdLastName(MaxMainCrdSub)
        ReDim MainCrdFirstName(MaxMainCrdSub)
        ReDim MainCrdSalutation(MaxMainCrdSub)
        ReDim MainCrdContact(MaxMainCrdSub)
        ReDim MainCrdCurrencyUID(MaxMainCrdSub)
        ReDim MainCrdIdentifiers(MaxMainCrdSub)
        ReDim MainCrdList1Text(MaxMainCrdSub)
        ReDim MainCrdList2Text(MaxMainCrdSub)
        ReDim MainCrdList3Text(MaxMainCrdSub)
        ReDim MainCrdList1ID(MaxMainCrdSub)
        ReDim MainCrdList2ID(MaxMainCrdSub)
        ReDim MainCrdList3ID(MaxMainCrdSub)
        ReDim MainCrdField1(MaxMainCrdSub)
        ReDim MainCrdField2(MaxMainCrdSub)
        ReDim MainCrdField3(MaxMainCrdSub)
        ReDim MainCrdContact(MaxMainCrdSub)
        ReDim MainCrdStreet(2, MaxMainCrdSub)
        ReDim MainCrdAddr1(2, MaxMainCrdSub)
        ReDim MainCrdAddr2(2, MaxMainCrdSub)
        ReDim MainCrdAddr3(2, MaxMainCrdSub)
        ReDim MainCrdAddr4(2, MaxMainCrdSub)
        ReDim MainCrdAddr5(2, MaxMainCrdSub)
        ReDim MainCrdStreet(2, MaxMainCrdSub)
        ReDim MainCrdCity(2, MaxMainCrdSub)
        ReDim MainCrdState(2, MaxMainCrdSub)
        ReDim MainCrdPostCode(2, MaxMainCrdSub)
        ReDim MainCrdCountry(2, MaxMainCrdSub)
        ReDim MainCrdPhone1(2, MaxMainCrdSub)
        ReDim MainCrdEmail(2, MaxMainCrdSub)
    End Sub

#End Region

    ''' <summary>
    ''' Appends one job lookup row (ID, UID, code, name), growing 100 at a time. Unlike
    ''' Dt_UpdateJobs, it takes every stored value from its parameters.
    ''' </summary>
    Sub Dt_UpdateMainJobs(ByRef XJobID As Integer, ByRef XJobUID As String, ByRef sCrtJobCode As String, ByRef sCrtJobName As String, ByRef TotMainJobSub As Short, ByRef MaxMainJobSub As Short)
        TotMainJobSub += 1
        If TotMainJobSub > MaxMainJobSub Then
            MaxMainJobSub += 100
            ReDim Preserve MainJobID(MaxMainJobSub), MainJobUID(MaxMainJobSub), MainJobCode(MaxMainJobSub), MainJobName(MaxMainJobSub)
        End If
        MainJobID(TotMainJobSub) = XJobID          ' job ID
        MainJobUID(TotMainJobSub) = XJobUID        ' job unique identifier
        MainJobCode(TotMainJobSub) = sCrtJobCode   ' job code
        MainJobName(TotMainJobSub) = sCrtJobName  ' job name
    End Sub

#End Region

#Region "List Item and Structures"
    ''' <summary>
    ''' Display item that pairs text with an integer ID for list controls, which show each entry
    ''' through ToString. DisplayText and ItemData are property views over the public Text and
    ''' ItemID fields, so writing through either route changes the same value.
    ''' </summary>
    Public Class CLstItem
        Public Text As String
        Public ItemID As Integer

        Public Sub New()
            Text = ""
            ItemID = 0
        End Sub

        ''' <summary>
        ''' Inside this constructor the parameter ItemID hides the field of the same name, so
        ''' assigning through the ItemData property is what stores the value in the field.
        ''' </summary>
        Public Sub New(DisplayText As String, ItemID As Integer)
            Text = DisplayText
            ItemData = ItemID
        End Sub

        Public Property DisplayText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

        Public Property ItemData As Integer
            Get
                Return ItemID
            End Get
            Set(value As Integer)
                ItemID = value
            End Set
        End Property

        ''' <summary>
        ''' List and combo controls display an object's ToString, so each entry shows its Text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>
    ''' One custom-list row as read; Dt_Update_ODBC_CustomLists maps its Type of "Customer",
    ''' "Supplier" or "Item" to a one-letter code.
    ''' </summary>
    Structure CustomListDefType
        Public ID As Integer
        Public UID As String
        Public Text As String
        Public Nbr As Short
        Public Name As String
        Public Type As String
    End Structure

    ''' <summary>
    ''' One job as read; Level is Short, matching the JobLevel array it is copied into.
    ''' </summary>
    Structure JobUserType
        Public UID As String
        Public Code As String
        Public Name As String
        Public Descr As String
        Public Level As Short
        Public StartDate As String
        Public Contact As String
        Public Manager As String
        Public ParentUID As String
        Public ParentCode As String
        Public isHeader As String
        Public isInactive As String
    End Structure

    ''' <summary>
    ''' One transaction's keys, with each card, item, job and salesperson reference held both as a
    ''' Long ID and as a UID string.
    ''' </summary>
    Structure TransactionUserType
        Public TrDate As String
        Public InvNbr As String
        Public Ref As String
        Public CardID As Long
        Public CardUID As String
        Public ItemID As Long
        Public ItemUID As String
        Public JobID As Long
        Public JobUID As String
        Public SalespersonID As Long
        Public SalespersonUID As String
    End Structure
#End Region
End Module
