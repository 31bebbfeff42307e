' Declares the module-level state shared by every routine in this partial module: one
' DataTransfer.CLstItem instance, String buffers, Short and Integer counters, Decimal and Double
' totals, Boolean flags, and unsized arrays. Each field exists once, so its value lasts between
' calls until code resets it.
Partial Module XMLInvoices
    ''' <summary>
    ''' Created with New when the module is first used, so the single shared instance is not Nothing
    ''' unless reassigned.
    ''' </summary>
    Dim cLstItem As New DataTransfer.CLstItem
    ''' <summary>
    ''' This is the only Public field here, because a Dim at module level is private to the module.
    ''' </summary>
    Public sZeroQty As String
    ''' <summary>
    ''' In a VB declaration list every name before As String takes String, so each of these starts
    ''' as Nothing.
    ''' </summary>
    Dim sBox1, sBox2, sBox3, sBox4, sBox1Hdg, sBox2Hdg, sBox3Hdg, sBox4Hdg As String
    Dim sCrtAddress, sCrtAmount, sCrtBalance, sCrtBarcode, sCrtCustomer, sCrtDate, sCrtDiscount, sCrtGroup As String
    Dim sCrtInvDateXML, sCrtInvNo, sCrtOrderNo, sCrtPartner, sCrtRef, sCrtSellUnit, sCrtTotalWeight As String
    Dim sDQ, sHdgText, sHdgType, sLastCustomer, sLastGroup, sLastDate, sLastInvNo, sLastComment, sLastOrderNo, sListType As String
    Dim sSequenceNbr, sTitle, sTitle2, sTotal, sTotalType, sNotes, sXSub As String

    ''' <summary>
    ''' All are Short, limited to -32768 through 32767, so assigning a larger count throws an
    ''' OverflowException under VB's default overflow checking.
    ''' </summary>
    Dim AddressIndent, AcSub, AddrSub, CrtCustSub, CrtSub, DatePosn, DiscSub, GotName, GroupSub, HeadOfficeSub, InvceSub, LongestItemCode, LongestItemName, MaxAddedSub, MaxDiscSub, MerchantSub, NbrCustomers, NbrLines, N1, N2, N3, N4, N5, IntV As Short
    Dim XListID As Integer
    Dim TotCustLines, TotGroupSub, TotDiscSub, TotSaleSub, TotAddedSub, TotInvChkSub, MaxInvChkSub, TotSortLen, SortSub, TotSortSub, XTab, XMDateTab, XMRefTab, XMItemCodeTab, XMItemNameTab, XMQtyTab, XMUnitTab, XMSaleTab, XMGSTTab, XMInclTab As Short
    Dim XMLCustomerSub As Short

    Dim SupplierEANPrefix, XMLCustomerIdent, XMLCustomerEANPrefix, XMLDetailsEmail, XMLDetailsSupplierID, XMLDetailsSupplierCode As String
    Dim InvDate, InvNbr, SendingFiles As String
    ''' <summary>
    ''' All are Decimal and start at zero.
    ''' </summary>
    Dim AmtV, GroupTotalV, GrandTotExclVal, GrandTotInclVal, InvWeightTot, InvLineExclTot, InvLineGSTTot, InvLineInclTot, InvoiceWeightTot, InvoiceExclTot, InvoiceGSTTot, InvoiceInclTot, InvTotAfterDiscV, InvTotBeforeDiscV, InvTotDiscV, CustQty, CustExclTot, CustGSTTot, CustInclTot, BasePrice, DeliveredQty As Decimal
    ''' <summary>
    ''' GrandTotQty is Decimal, but QtyV, WeightV, DiscountPC and ConvertFactor are Double.
    ''' Arithmetic that mixes them with the Decimal fields yields Double, so those results lose
    ''' Decimal's exact rounding.
    ''' </summary>
    Dim GrandTotQty As Decimal, QtyV, WeightV, DiscountPC As Double, PriceBeforeDiscV, PriceAfterDiscV As Decimal, ConvertFactor As Double
    Dim LinePriceV As Decimal
    ''' <summary>
    ''' Each flag starts False.
    ''' </summary>
    Dim BalPrinted, HeadingBegin, HeadingEnd, ItemDiscount, PrintingBFwd, ReportConfirmed, ReportNotWanted, ThisIsCredit, ProcessingCustomer As Boolean
    ''' <summary>
    ''' The types change partway through this list: TotalInvoices and LinesThisInvoice are Short,
    ''' and the others are Decimal.
    ''' </summary>
    Dim OpeningBal, Total, TotBox1, TotBox2, TotBox3, TotBox4, TotCustVal As Decimal, TotalInvoices As Short, TotalLinesV As Decimal, LinesThisInvoice As Short
    Dim TotalBeforeDiscount, TotalAfterDiscount, TotalDiscount As Decimal
    ''' <summary>
    ''' These arrays are declared without bounds, so they stay Nothing until a ReDim sizes them, and
    ''' indexing them before that throws.
    ''' </summary>
    Dim InvoiceAddedTotal(), InvoiceAfterDisc(), InvoiceDiscAmt(), InvoiceMYOBTotal(), InvoicediscPC(), InvoiceTotBeforeDisc() As Decimal
    Dim InvoiceLastSub(), InvoiceChecked() As Short
    Dim InvoiceNumber(), InvoiceUID() As String
    Dim ItemChecked() As Boolean
    Dim InvoiceChkUID() As String
    Dim InvAddedUID() As String

End Module
