' Declares program-wide shared state: one constant plus Public fields of Boolean, Short, Int32,
' Long, Decimal, Double, Single and String type. It also declares unbounded one- and
' two-dimensional arrays, Excel interop object references, and AccountRight SDK configuration and
' company-file objects. Every member of a Module is implicitly Shared and, being Public, can be
' read or written by bare name from any routine in the project, so routines hand values to one
' another by storing them here rather than passing parameters. Scalars start at their language
' defaults of 0, False or Nothing, and keep whatever the last writer stored until something resets
' them. Arrays are declared without bounds and stay Nothing until a ReDim sizes them, so whatever
' fills an array has to run before anything indexes it.
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.IO
Imports System.Web.UI.WebControls
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports ClosedXML.Excel
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Net.Http
Imports System.Web.Script
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel.XlHAlign
Imports Microsoft.Office.Interop.Excel.XlPrintErrors
Imports System.Windows.Forms.DataVisualization.Charting
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Partial Module AllCommonStuff

    ''' <summary>
    ''' &amp;HF is the hexadecimal literal for 15. Being a Const, its value is fixed when the
    ''' program is compiled and cannot be assigned at run time, unlike every other member of this
    ''' module.
    ''' </summary>
    Public Const HH_HELP_CONTEXT As Integer = &HF



    ''' <summary>
    ''' Only names followed by () in this statement are arrays. The three HO_Addr fields are
    ''' unbounded String arrays that stay Nothing until a ReDim sizes them, so indexing them or
    ''' calling UBound on them before then throws. HO_City and HO_PostCode are single strings.
    ''' </summary>
    Public HO_AddrGroup() As String,
        HO_AddrName() As String,
           HO_AddrLine() As String,
           HO_City As String,
           HO_PostCode As String
    ''' <summary>
    ''' These customer arrays are separate objects with no shared length. Code that uses one index
    ''' across all of them has to ReDim each to the same upper bound, and any slot left unassigned
    ''' reads as Nothing rather than as a string value.
    ''' </summary>
    Public AryCustRecUID() As String,
           AryCustIdent() As String,
           AryCustName() As String,
           AryCustFstName() As String,
           AryCustLstName() As String,
           AryCustIndividual() As String
    ''' <summary>
    ''' Each of these address arrays is two-dimensional, with both bounds set by ReDim. ReDim
    ''' Preserve may change only the last dimension: an array sized (9, 1) can grow to (9, 4) and
    ''' keep its data, but growing it to (19, 1) with Preserve throws. Enlarging the first dimension
    ''' needs a new array and a copy.
    ''' </summary>
    Public AryCustAddr1(,) As String,
           AryCustAddr2(,) As String,
           AryCustAddr3(,) As String,
           AryCustAddr4(,) As String,
           AryCustAddr5(,) As String,
           AryCustCity(,) As String,
           AryCustState(,) As String,
           AryCustPostCode(,) As String,
           AryCustCountry(,) As String,
           AryCustPhone1(,) As String,
           AryCustEmail(,) As String

    ''' <summary>
    ''' Long is 64-bit in VB.NET, whereas the single List1ID to List3ID fields are Int32. Storing
    ''' one of these array values in them is therefore a narrowing conversion that raises
    ''' OverflowException above 2,147,483,647.
    ''' </summary>
    Public AryCustList1ID() As Long           ' x, y tabs
    Public AryCustList2ID() As Long
    Public AryCustList3ID() As Long
    Public AryCustField1() As String
    Public AryCustField2() As String
    Public AryCustField3() As String

    Public AryCustStatus() As String
    Public AryCustNotes() As String
    ''' <summary>
    ''' Decimal keeps base-10 fractions exactly, so adding 0.10 to 0.20 in these balance and box
    ''' arrays gives exactly 0.30. The Double fields elsewhere in this module cannot guarantee that.
    ''' </summary>
    Public AryBalFwd() As Decimal         ' banking
    Public AryBox1() As Decimal
    Public AryBox2() As Decimal
    Public AryBox3() As Decimal
    Public AryBox4() As Decimal

    Public AryCustGroup() As String
    Public AryCustOfficeType() As String

    Public AryNoStoreID() As Int32

    ''' <summary>
    ''' Int16 and Short name the same 16-bit type, so the mixed spelling across these fields changes
    ''' nothing. Any value outside -32,768 to 32,767 raises OverflowException when assigned, which
    ''' caps the line, row and page counters declared this way.
    ''' </summary>
    Public AgeDetailLine As Int16
    Public AgeHdgLine As Int16
    Public AnyTwelveMonths As Int16
    Public AutoReport As Boolean
    Public BalanceLine As Short
    Public BarcodeField As String
    Public BasePriceLevel As String
    ''' <summary>
    ''' Many option flags in this module are Short rather than Boolean. When a Boolean is stored in
    ''' a Short, VB converts True to -1, so such a flag reads -1, not 1. A test written as &lt;&gt;
    ''' 0 sees it, while one written as = 1 does not.
    ''' </summary>
    Public LorviDorFlag As Int16
    Public QuateLorsFlag As Short
    Public ConversionField As Int32
    Public DefaultUOM As String
    Public EANPrefixField As String
    Public EmailSubjectText As String
    Public ExcelOutputPathName As String
    Public ExcelOutputFileName As String
    Public ExcludeHeadOff As Int16
    Public GroupBoxType As String
    Public GroupBoxNbr As Int32
    Public GroupBoxText As String
    Public GSTRegistrationNumber As String
    Public HeadOffExchID As String
    Public HeadOffAccountID As String
    Public HeadOffIDText As String
    Public HeadOffStoreID As String
    Public HeadOfficeText As String
    Public BrivodexDriver As Boolean
    Public HuxleyDriver As Boolean
    Public InvoiceStatus As Int16                 ' Paid or Unpaid
    Public InvoiceType As Int16                 ' Sales or Purchases
    ''' <summary>
    ''' The Boolean load-state fields here start False when the program starts, so the first check
    ''' of any of them reports that nothing is loaded. Once set True they stay True for the rest of
    ''' the run unless code sets them back.
    ''' </summary>
    Public ItemsPriceMatrixHasBeenRead As Boolean
    Public LicenceType As String
    Public LocalCurrencyCode As String              ' was CurrencyCode 
    Public LocationsHaveBeenRead As Boolean
    Public LowerRACompanyLine As Short
    Public NoHeadingsRqd As Short
    Public OldPrintCardName As Short
    Public OldXMPrintToPrinter As Short
    Public PrintAgeing As Short
    Public PrintRHRemittance As Short
    Public PrintText As Short
    Public PrintAddressNbr As Short
    Public PrintBalForward As Short
    Public PrintCompanyHdr As Short
    Public PrintCardAddress As Short
    Public PrintCardName As Short
    Public PrintCardID As Short
    Public PrintGroupDisc As Short
    Public PrintGSTNbr As Int32
    Public PrintGSTNo As Short
    Public PrintHeadOffID As Short
    Public PrintInvNbr As Short
    Public PrintOrder As Short
    Public PrintOrderandInvoice As Short  ' for printing either Order or Invoice
    Public SelectionBasis As String
    Public SelectedGroup As String
    Public SendEmail As Short
    Public StatementChoice As String    ' Outstanding items or all items
    Public StatementFormat As Short     ' Self Explanatory
    Public StatementDateOnly As Short
    Public StoreBoxType As String
    Public StoreBoxNbr As Int32
    Public StoreBoxText As String
    Public SupplierCode As String
    Public SupplierGSTNo As String
    Public SuppressHeadings As Int32
    Public UnderLineLength As String
    Public UnderLineStyle As String
    Public XMLCreateFile As Short
    Public XMLCreateReport As Short
    Public XMLOutputPathName As String
    Public XMLOutputFileName As String
    Public XMLInvoicePerFile As Short
    Public XMLRunMode As String
    Public XMLValid As Short

    ''' <summary>
    ''' These counters and flags are not local to any routine; they keep their values between calls.
    ''' A second run of a routine that uses them therefore starts from the values its first run
    ''' left, unless they are reset beforehand.
    ''' </summary>
    Public AddrLines As Short
    Public AddrLineNbr As Short
    Public Company1Printed As Short
    Public Company2Printed As Short
    Public CompAddrPrinted As Short
    Public CompHdgLine As Short
    Public ExitForAddr As Short
    Public ExitForMth As Short
    Public FirstPageDone As Short
    Public MonthPrinted As Boolean
    Public PagePrinted As Boolean
    Public PhonePrinted As Boolean
    Public PrintCompany1 As Short
    Public PrintCompany2 As Short
    Public StatementRow As Short
    Public TextPrinted As Short
    Public sLeftCol As String

    Public AnnualExpiryDate As String
    Public AnnualSub As Short
    Public AnyDateRange As Short
    ''' <summary>
    ''' Unlike the built-in vbCrLf constant, CrLf is an ordinary field that holds Nothing until
    ''' assigned. The &amp; operator treats Nothing as no text, so line breaks built from this field
    ''' only appear once it has been set.
    ''' </summary>
    Public CrLf As String
    Public AbortHits As Short
    Public AccountsLoadedByCode As Boolean
    Public AccountsLoadedByID As Boolean
    Public AccumulateInvoice As Short
    Public AllowBlankOrders As Short
    Public AppDrive As String
    Public AppHelpFile As String
    Public AutoLogin As Boolean
    Public BodyFont As Short
    Public CalculatePCSales As Short
    Public CanPreSelect As Boolean
    Public CardType As String
    Public CashBasis As Short
    Public CheckSaleDates As Short
    Public Lorlaro As Short
    Public ClosedSalesOnly As Boolean
    Public CLST_CustomersRead As Short        ' checks if new API methods must be used instead of OLEDB
    Public CompanyAddress As String
    Public CompanyName As String
    Public CompanyAbbrev As String                ' description
    Public CompanyFileName As String
    Public CompanyFileNumber As String
    Public CompanyFileVersion As String
    Public CompanyFileProduct As String
    Public CompanySerialNumber As String
    Public ConsGroupName As String
    Public ConsReportName As String
    Public ConvertToLocal As Short
    Public CategoryDefinition As String
    Public COSInclOpBal As Short            ' Open balance must be set to False in MYOB card
    Public COSGroup1Ac As String
    Public COSGroup2Ac As String
    Public COSGroup3Ac As String
    Public COSGroup1Name As String
    Public COSGroup2Name As String
    Public COSGroup3Name As String
    Public COSGroup3Max As String
    Public CurrentYear As Short
    Public CustomersHaveBeenReadByID As Boolean
    Public CustomListsLoaded As Boolean
    Public CustomListsCustomerLoaded As Boolean      ' for API
    Public CustomListsItemLoaded As Boolean          ' for API
    Public CustomListsSupplierLoaded As Boolean      ' for API
    Public CustBudgetFileRead As Short
    ''' <summary>
    ''' If this array is filled with String.Split on a comma, Split sizes it itself and no ReDim is
    ''' needed. Empty fields are kept, so splitting "A,,C" gives three items with an empty middle
    ''' one, and the item count is always the comma count plus one.
    ''' </summary>
    Public DataItems() As String                 ' an array of values from a data file delimited by a comma
    Public DataSetFileName As String
    Public DatefromKeys As Short
    Public DateTypedIn As Short
    Public DBaseCountry As String
    Public DBaseVersion As String
    Public DBaseFax As String
    Public DBaseEmail As String
    Public DBasePhone As String
    Public DBaseContact As String
    Public DefaultPrinter As String
    Public DefaultSourceAc As String
    Public DontOpenExcel As Boolean
    Public DoubleSpacing As Short
    Public EscapeKeyPressed As Boolean
    Public EventInterval As Int32
    Public EventItems As Int32
    Public Excel2003 As Boolean
    Public ExcelExtension As String
    Public ExcelFileOpen As Short
    Public ExcelFile As Short
    Public ExcelInputFile As Boolean                 ' instead of reading a MYOB file read an Input file
    Public ExcelOutputFile As Boolean
    Public ExcludeCustomers As Short                  ' don't include sales for customers linked to suppliers
    Public ExitOkay As Boolean
    Public File1Path As String, File1File As String
    Public File2Path As String, File2File As String
    Public File3Path As String, File3File As String
    Public FileType As String                        ' Assume .mjf
    Public Finished As Short
    Public FirstMonth As Short
    Public FirstTime As Short
    Public FixedPath As String
    Public FstMthNbr As Short                         ' labour templates can have decreasing
    Public FstMthPd As Short
    Public LstMthPd As Short                        ' Month limits for reporting
    Public FstMthYtd As Short
    Public LstMthYtd As Short                        ' Month limits for reporting
    Public FstYear As Short
    Public LstYear As Short
    Public FirstCheck As Short
    Public FoundAddr2 As Short
    Public FoundAddr3 As Short
    Public FoundAddr4 As Short
    Public FoundAddr5 As Short
    Public FranchiseesOnly As Boolean            ' want to report on GST only for franchises
    Public FullCustCodeLen As Short
    Public FullCustNameLen As Short
    Public FullItemCodeLen As Short
    Public FullItemNameLen As Short
    Public FullItemsHaveBeenRead As Boolean
    Public GotCompanyInfo As Boolean
    Public GotLocations As Boolean
    Public GroupByIdent As Short                 ' False means use account codes. True use Tax Ident field
    Public GroupByList As Short
    Public GroupDefinitionCustomer As String
    Public GroupDefinitionItem As String
    Public GroupDefinitionSupplier As String
    Public GroupType As String
    Public GSTName As String
    Public GotError As Short
    Public HeadingFont As Short
    Public HelpFileName As String
    Public HourlyRate As Double
    Public HelpContextID As Short                ' for Sampling
    Public IncludeBalances As Short
    Public IncludeBudgets As Short
    Public IncludeCardDetails As Short            ' option
    Public IncludeDate As Short
    Public IncludeDebtor As Short
    Public IncludeDescription As Short
    Public IncludeFeeSummary As Short
    Public IncludeInvNo As Short                ' option
    Public IncludeGrandTots As Short
    Public IncludeGSTCol As Short
    Public IncludeJournals As Int32
    Public IncludeNoSP As Short
    Public IncludeODBC As Boolean
    Public IncludePaidOnly As Boolean
    Public IncludeVarPercent As Short
    Public IncludeGJ As Short
    Public IncludeItemOnly As Boolean
    Public IncludeMthCols As Short
    Public IncludeNoSales As Short
    Public IncludeOpBal As Short                ' Open balance against debtor
    Public IncludeOrders As Short
    Public IncludePercentCols As Boolean
    Public IncludeQty As Short
    Public IncludePrice As Short
    Public IncludeSales As Short
    Public IncludeUnitSales As Short
    Public IncomeAccounts As String
    Public IniFileLinesAssigned As Short
    Public InventoryItemsHaveBeenRead As Boolean
    Public InventoryOnly As Boolean
    Public ItemCustomListsLoaded As Boolean          ' for API
    Public ItemCustomList1Name As String
    Public ItemCustomList2Name As String
    Public ItemCustomList3Name As String
    Public ItemList1 As String
    Public ItemList2 As String
    Public ItemList3 As String
    ''' <summary>
    ''' Unlike the Boolean load flags around them, these read markers are Short, so they can hold
    ''' values other than 0 and -1; all of them start at 0.
    ''' </summary>
    Public INVAB_ItemsRead As Short
    Public INVCS_ItemsRead As Short
    Public INVS_ItemsRead As Short
    Public GLD_TransactionsRead As Short
    Public JobBgtFileExists As Short
    Public JobLyrFileExists As Short
    Public JobDefinition As String
    Public JobsRead As Boolean
    Public LastCheck As Short
    Public LicenceExpired As Short
    Public LinkedAccountsRead As Boolean
    Public List1ID As Int32
    Public List2ID As Int32
    Public List3ID As Int32
    Public ListSub As Short
    Public LongestItemCode As Short
    Public LongestItemName As Short
    Public LowestAcLD As String
    Public LSLines As Short
    Public MainCardsHaveBeenRead As Boolean
    Public MainItemsHaveBeenRead As Boolean
    Public MakeNewLogin As Boolean
    Public MaxSimpleSub As Short
    Public MonthlySub As Short
    Public MultiPeriodReport As Short
    Public MYOBInterface As String
    Public MyobPath As String
    Public MyobFile As String
    Public MYOBReport1 As String
    Public MYOBReport2 As String
    Public MYOBReport3 As String
    Public NbrDelimiters As Short
    Public NbrMthsPd As Short
    Public NbrMthsYtd As Short
    Public NbrSelected As Short
    Public NeedInclusiveSales As Boolean
    Public NeedCustomLists As Boolean
    Public NeedNewAPIToken As Boolean
    Public NewPageFlag As Short
    Public NextCol As Short
    Public NoDisplayLoading As Short             ' Don't display the loading form text on screen
    Public NoIniFile As Short
    Public NoPageNbr As Short
    Public NoProgressBar As Boolean
    Public NoTotalPercent As Short
    Public ODBCConnected As Short
    Public ODBCDSName As String
    Public OldFormat As Short                    ' config file in Ini directory
    Public Oncloud As Boolean
    Public OnlyToNeeded As Short
    Public OriginalFileName As String
    Public OutputFilePath As String
    Public OutputFileName As String
    Public OutputFileType As String
    Public OutputFileAction As String
    Public OutputFileExtension As String
    Public OutputPathName As String
    Public PageBreakAcs As String
    Public PageBreakFlag As Short
    Public PageNbr As Short
    Public PartialSelection As Boolean
    Public PercentAbove100 As Short
    Public PercentSignOkay As Boolean            ' User wants to display percent sign in the Summary report
    Public PortNumber As String
    Public PreLoadCust As Short
    Public ProgramDataFolder As String                ' Instead of App Data folder, use C:\ProgramData\ instead
    Public PrintAcNbrs As Short
    Public PrintBalance As Short
    Public PrintMonthName As Short
    Public PrintLevel As Short                   ' (for reports that allow selection of # of levels to print)
    Public PrintToFile As Short                  ' Generate a test file
    Public PrintToPrinter As Short               ' Generate a printed copy
    Public PrnCancelled As Short
    Public PrnCopies As Short
    Public PrnOrient As Short
    Public PrnSpacing As Short
    Public ProdCatName As String                     ' 'Profit Center name
    Public ProgressShowing As Boolean
    Public PTLines As Short                      ' Total # of lines on portrait page
    Public PurchaseDateValid As Boolean          ' to validate a selected Purchase Date
    Public QtyDecimals As Short
    Public RecCount As Int32
    Public RegisteredToName As String            ' Name of registered Company
    ''' <summary>
    ''' RptNames and RptSub are unbounded arrays whose lengths are set independently by ReDim.
    ''' TotalReports is a separate Short field that the declarations do not tie to either bound.
    ''' </summary>
    Public RptNames() As String                      ' Name of each report in ini file
    Public RptSub() As Short
    Public RegOkay As Short                          ' Registration is current
    Public RepeatHeadings As Short               ' If card records etc have multipage sub-totals
    Public ReportbyCustomer As Short
    Public ReportIsValid As Boolean              ' for credit card data collection (a debug aid)
    Public ReportZone As Short
    Public RetainAPIToken As Boolean
    Public RetainCurrency As Short               ' Don't remove currencies from filters
    Public RoyaltyOnly As Boolean                ' want to report on royalty only
    Public RptNbr As Short
    Public RptODBC As Short
    Public RptNbrPos As Short                       ' Also ini line nbrs
    Public RptODBCPos As Short
    Public RptFavPos As Short
    Public RptHuxPos As Short
    Public RptNamePos As Short
    Public SeparateLocations As Boolean          ' Separate Location reports
    Public SKReport1 As Short
    Public SKReport2 As Short
    ''' <summary>
    ''' Single keeps about seven significant digits. A version stored here as 12.34 widens to about
    ''' 12.3400001525879 when compared with a Double, so SKVersionNbr = 12.34, where 12.34 is a
    ''' Double literal, evaluates to False.
    ''' </summary>
    Public SKVersionNbr As Single
    Public SampleContextID As Short
    Public SearchNames() As String              ' array holding searchable names (from flags)
    Public SearchRptNbrPos As Short
    Public SearchRptHuxPos As Short
    Public SearchRptNamePos As Short                        ' Also ini line nbrs
    Public SelectDebtor As Int32
    Public SelectedGroupNbr As Short
    Public SelectedCardID As Int32
    Public SelectedCardUID As String
    Public SelectedList As Short
    Public SelectedListID As Int32
    Public SelectedYear As Short                  ' selected for budget purposes
    Public SelectedMonth As Short
    Public SelectedWeek As Short
    Public SellPrice As Decimal
    Public ShowList As Short
    Public ShowListID As Int32
    Public SortList As Short
    Public SortListID As Int32
    Public SortListName As String
    Public SideKickMode As Short
    Public SingleJobDefinition As String                  ' is job purely numeric
    Public SortArray() As String
    ''' <summary>
    ''' The Sortby flags are independent Booleans, not one enumerated value, so more than one can be
    ''' True at once. SortOption is a separate Short that the declarations do not link to them.
    ''' </summary>
    Public SortbyAvailable As Boolean
    Public SortbyAverage As Boolean
    Public SortByCurrency As Boolean
    Public SortbyCustomer As Boolean
    Public SortbyCustID As Boolean
    Public SortbyCustItem As Boolean
    Public SortbyDate As Boolean                   ' Sort by ascending date
    Public SortbyDecrease As Boolean               ' Sort by descending sales value
    Public SortbyDueDate As Boolean
    Public SortbyPrmDate As Boolean
    Public SortByProfit As Boolean
    Public SortByGroup As Boolean
    Public SortbyIncrease As Boolean               ' Sort by ascending sales value
    Public SortByInvoice As Boolean
    Public SortbyItem As Boolean
    Public SortbyJob As Boolean
    Public SortByLocation As Boolean
    Public SortByMargin As Boolean
    Public SortbyName As Boolean
    Public SortbyReference As Boolean
    Public SortbySales As Boolean
    Public SortBySalesPerson As Boolean
    Public SortByState As Boolean
    Public SortBySupplier As Boolean
    Public SortByTurnover As Boolean
    Public SortOption As Short
    Public SpacesforZeros As Short
    Public SPSN_ItemsRead As Short                     ' flags for transaction read with different options
    Public StartingUp As Boolean
    Public SubTotalsOnly As Short
    Public SummariseByFranchisee As Boolean      ' combine franchisee & Hdg in summary report
    Public SupplierCustomListsLoaded As Boolean      ' for API
    Public SupplierTerm As String
    Public TabComma As String
    Public TableError As Boolean
    Public TargetPath As String                  ' for ODBC linked files
    Public TargetFile As String
    Public TargetType As String
    Public TargetTable As String
    Public TaxCodesRead As Boolean
    Public Testing As Boolean
    Public TickBoxID() As Int32
    Public TickBoxUID() As String
    Public TimeOutError As Short
    Public ToolAction As String
    Public ToolRptNbrPos As Short                       ' Also ini line nbrs
    Public ToolRptHuxPos As Short
    Public ToolRptNamePos As Short
    Public ToolNames() As String
  
    Public TotalGroups As Short                      ' if grou selected
    Public TotalLines As Short                  ' summary report line counter
    Public TotalTaxV As Decimal
    Public TotalReports As Short
    Public TotalSearchs As Short
    Public TotalTools As Short
    Public TotAmtV As Decimal
    Public TotFormatSub As Short
    Public TotLines As Short
    Public TotListSub As Short
    Public TotSortSub As Int32
    Public TotSimpleSub As Short
    Public TMLines As Short
    Public Underline As Short
    Public UniqueFileID As String
    Public UseAddress As Short
    Public UseExcelColour As Boolean             ' use the background cell colours in Excel
    Public UseJobBalance As Short
    Public UseJobDetail As Short
    Public UseJobHeader As Short
    Public UseJobLevel As Short
    Public UseItmNbr As Short 'varibles to hold the value when choosing the option to print itmes by code or name
    Public UseItmDescr As Short 'varibles to hold the value when choosing the option to print itmes by code or name
    Public UseItmBoth As Short 'varibles to hold the value when choosing the option to print itmes by code or name
    Public UseInvDescr As Short
    Public UseLastCost As Short
    Public UseLoadFactor As Boolean              ' want to include the wage load factor
    Public UseMTHValues As Short
    Public UseYTDValues As Short
    Public UsingCustGroup As Short
    Public UsingItemGroup As Short
    Public UseCalendarYear As Short
    Public UseOnlyFromDate As Short
    Public UseOnlyToDate As Short
    Public UserAccessActive As Boolean
    Public UserCountry As String
    Public UserLockNbr As String
    Public UserKey As String
    Public UserName As String
    Public UserSub As Short
    Public UseShippingAddress As Short
    Public UsingForeignCurrency As Short
    Public UsingProgramDataFolder As Boolean
    Public AccountGroup() As String                  ' Account Group array
    Public WinDateFormat As String                   ' Windows Regional format (AU, US, UK)
    Public WindowsVersion As String
    Public YearStarts As String
    Public I As Int32, J As Int32, K As Int32, L As Int32, M As Int32, N As Int32, O As Int32
    Public DD As Short, MM As Short, YY As Short
    Public BudgetPath As String, BudgetFile As String, BGTFileOkay As Short
    Public CPSPDPath As String, CPSPDFile As String, CPSFileOkay As Short
    Public Decimals As Int32
    Public PCDecimals As Int32
    Public PercentDecimals As Int32
    Public CrtMthPeriod As Int32
    Public CrtYtdPeriod As Int32
    Public ListNbr As Short
    Public NeedItemDetails As Short
    Public RptPeriod As Int32
    Public Percentage As Double
    Public PeriodNbr As Int32
    Public PeriodRange As String
    Public PreviousYear As Int32
    Public ReportFormat As String
    Public RunMode As String
    Public SalesFrom As String
    Public SalesTo As String
    Public SavedFormat As String
    Public SavedRange As String
    Public SavedYear As String
    Public SheetNbr As Short
    Public ThisID As Int32
    Public ValidJob As Short
    Public V1 As Int32
    Public V2 As Int32
    Public WagesFrom As String
    Public WagesTo As String

    ''' <summary>
    ''' The five CustomList arrays are declared separately, and each needs its own ReDim before use.
    ''' CustomListID and CustomListNbr are Short, so an ID above 32,767 cannot be stored in them
    ''' without an OverflowException.
    ''' </summary>
    Public CustomListID() As Short                   ' Custom list info
    Public CustomListText() As String
    Public CustomListNbr() As Short
    Public CustomListName() As String
    Public CustomListType() As String
    Public TotLinkedTaxSub As Short
    Public MaxLinkedTaxSub As Short
    Public LinkedGSTCodes As Short
    ''' <summary>
    ''' The linked-tax arrays carry no count of their own. TotLinkedTaxSub and MaxLinkedTaxSub are
    ''' separate Short fields, so the number of filled entries and each array's ReDim bound stay in
    ''' step only through whatever code assigns them.
    ''' </summary>
    Public LinkedGSTCodeID() As Int32                ' Array of GST Codes 
    Public LinkedGSTCodeUID() As String
    Public LinkedGSTCode() As String
    Public LinkedGSTCollectedID() As Int32
    Public LinkedGSTCollectedAcCode() As String
    Public LinkedGSTPaidID() As Int32
    Public LinkedGSTPaidAcCode() As String
    Public LinkedGSTRate() As Double
    Public LinkedCurrCodes As Short
    Public iFound As Short                               ' general variables
    Public iMsgR As Short
    Public iMth As Short
    Public iNbr As Short
    Public DDV As Short, MMV As Short, YYV As Short                ' first and last month numbers
    Public AcExchID As Int32
    Public AcNameLen As Short
    Public AcNbr As Short
    Public AcSub As Short
    Public ActivitiesRead As Boolean
    Public ActiveOnly As Short
    Public AmtV As Decimal
    Public ArySub As Int32
    Public AryTBoxName() As String
    Public BadDate As Short
    Public BPFlag As String
    Public BSAcsLoaded As Boolean
    Public DebitEntry As Short
    Public CreditEntry As Short
    Public CardSub As Short
    Public CatgySub As Int32
    Public ColNbr As Short
    Public ColumnsWeekly As Short            ' want to group columns by week vice month
    Public CompanyFileType As String
    Public Coms As Short
    Public Consolidate As Short
    Public CreditV As Decimal
    Public CrtAmt As Decimal
    Public CrtSub As Int32
    Public CrtAccountID As Int32
    Public CrtAcLevel As Short
    Public CrtJobID As Int32
    Public Currsn As String
    Public CustListItems As Short
    Public CustSub As Short
    Public cX As Decimal                      ' temp variable
    Public DebitV As Decimal
    Public DontNeedSP As Short
    Public EmplSub As Short
    Public EmployeeCardsRead As Boolean
    Public FilterByCustGroup As Short
    Public FilterByItemGroup As Short
    Public FirstMonthForReporting As Short
    Public FirstMonthFromFile As Short
    Public FmtBrktFound As Short
    Public FmtDecimals As Short
    Public FmtDlsn As Short
    Public FmtLen As Short
    Public FullItemsRead As Boolean
    Public GetActualsforLastYear As Int32
    Public GroupSub As Short
    Public HdgTabs As Short
    Public HdgText As String
    Public HdgText2 As String
    Public IsCreditValue As Boolean
    Public isEnterprise As Boolean
    Public iSub As Int32
    Public InventoryReqd As Short
    Public InvTypeNbr As Short
    Public IssuingAcID As Int32
    Public IssuingAcCode As String
    Public ItemSub As Int32
    Public JobSub As Int32
    Public JnlRecNbr As Short
    Public LastCol As Short
    Public LastRow As Short
    Public LastArySub As Short
    Public LastSourceID As Int32
    Public LastSourceUID As String
    Public LeftXLCol As Short
    Public Level As Short
    Public LineNbr As Short
    Public LinkedTaxSub As Int32
    Public LHS As Short
    Public LHS1 As Short
    Public LHS2 As Short
    Public RHS As Short
    Public RHS1 As Short
    Public RHS2 As Short
    Public LocnSub As Short
    Public LongestCustName As Short
    Public LongestJobCode As Short
    Public LscpLines As Short                     ' Total lines/view on a landscape page
    Public MainAccountsRead As Boolean           ' main reading process
    Public MainActivitysRead As Boolean
    Public MainCardsRead As Boolean
    Public MainItemsRead As Boolean
    Public MainJobsRead As Boolean
    Public MaxDispenserSub As Short
    Public MaxLocnSub As Short
    Public MaxMainAcSub As Short
    Public MaxMainActSub As Short
    Public MaxMainCrdSub As Short
    ''' <summary>
    ''' MaxMainItemSub and MaxUserSub are Int32, while most of the Max…Sub counters around them are
    ''' Short. Only these two can exceed 32,767, and copying such a value into a Short subscript
    ''' such as PriceSub raises OverflowException.
    ''' </summary>
    Public MaxMainItemSub As Int32
    Public MaxMainJobSub As Short
    Public MaxPriceSub As Short
    Public MaxPurchSub As Short
    Public MaxShipSub As Short
    Public MaxSPSub As Short
    Public MaxSupplSub As Short
    Public MaxTaxSub As Short
    Public MaxTBItems As Short
    Public MaxUserSub As Int32
    Public MergeCols As String
    Public MthAmt As Decimal
    Public MthNbr As Short
    Public MultipleLocations As Boolean
    Public N1 As Short
    Public N2 As Short
    Public NbrWdth As Short
    Public NeedHdg As Short
    Public NewDataSource As Boolean
    Public NewPage As Short
    Public NoAddressOrPhone As Short
    Public NoDateStamp As Short
    Public NoMore As Short                        ' to avoid exit for and exit while statements
    Public NShort As Short
    Public Okay As Boolean
    Public PercentV As Decimal
    Public PriceLevel As Short
    Public PriceSub As Short
    Public ProfitV As Decimal
    Public PrtCancelled As Short
    Public PtrtLines As Short
    Public Purchsub As Short
    ''' <summary>
    ''' QtyV is Single, while XQty and TotQtySold are Double. Storing a Double quantity here keeps
    ''' only about seven significant digits, so 1234.5678 is held as roughly 1234.56775.
    ''' </summary>
    Public QtyV As Single
    Public RecNbr As Short
    Public RecipientAcID As Int32
    Public RecipientAcCode As String
    Public ReportByCustGroup As Short
    Public ReportByCategory As Short
    Public ReportByDate As Short
    Public ReportByItem As Short
    Public ReportByItemGroup As Short
    Public ReportByJob As Short
    Public ReqdPriceLevel As Short
    Public RGBC1 As Short
    Public RGBC2 As Short
    Public RGBC3 As Short
    Public RightXLCol As Short
    Public RowNbr As Short
    Public RowFields As Short           ' total columns per row
    Public RptCustNameLen As Short
    Public RptItemCodeLen As Short
    Public RptItemNameLen As Short
    Public RptLines As Short
    Public SalesByDate As Boolean                 ' Search by date
    Public SalesBySource As Boolean               ' Search by source
    Public SalesV As Decimal
    Public SelectedPriceLevel As Short
    Public Started As Short                      ' to avoid repetitive initial procedures
    Public SheetName As String
    Public SheetStarted As Short
    Public ShowFiles As Short
    Public ShowLastYearAsBGT As Short       ' Replace column name with BGT Last Year
    Public ShowLastYearCol As Short         ' may combine BGT and Last YTD
    Public ShowLastYearVar As Short         ' and show variance following
    Public ShowLastYearBoth As Short
    Public ShowLastYearMth As Short
    Public ShowLastYearYTD As Short
    Public ShowVarLastYear As Short
    Public ShowOnRight As Short
    Public ShowSelectedYTD As Short
    Public ShowPrtDialog As Short
    Public SomethingPrinted As Short
    Public SortLen As Short
    Public SortListNbr As Short
    Public SortSub As Short
    Public SPSub As Short
    Public SPMaxSub As Short
    Public SuppliersHaveBeenReadByID As Boolean
    Public Tabs As Short
    Public TBItemSub As Int32
    Public TempTot As Decimal
    Public TempV As Decimal
    Public TotAcSub As Short
    Public TotDispenserSub As Short
    Public TotPercent As Decimal
    Public TotProfit As Decimal
    Public TotQtySold As Double
    Public TotGST As Decimal
    Public TotSales As Decimal
    Public TotSalesPersons As Short
    Public TotSPSub As Short
    Public TotSupplSub As Short
    Public TotTaxSub As Short
    Public TotTBItems As Short
    Public TotUnits As Decimal
    Public TotUserSub As Int32
    Public TotV As Decimal
    Public TrnTaxCode As String
    Public TrnExclAmt As Decimal
    Public TrnInclAmt As Decimal
    Public TrnTotal As Decimal

    ''' <summary>
    ''' These two IDs are Int64, whereas LinkedGSTCollectedID and LinkedGSTPaidID are Int32 arrays.
    ''' Moving a value from here into those arrays is a narrowing conversion that overflows above
    ''' 2,147,483,647.
    ''' </summary>
    Public GSTCollectedID As Int64
    Public GSTPaidID As Int64
    Public sCollUID As String
    Public sPaidUID As String
    Public sTaxCode As String
    Public sCollectedCode As String
    Public sPaidCode As String

    Public AnnOkay As Short                                   ' Date range okay
    Public PdOkay As Short
    Public YtdOkay As Short
    Public XAmt As Decimal
    Public XQty As Double
    Public XFinYr As Short
    Public XPeriod As Short
    Public sMM As String
    Public sDD As String
    Public sYY As String
    Public sAcInDent As String
    Public sCardUID As String
    Public sCrc As String
    Public sCrtAcUID As String
    Public sCrtAcCode As String
    Public sCrtAcNbr As String
    Public sCrtAcName As String
    Public sCrtAcType As String                    ' D=detail, B=bank, H=heading
    Public sCrtAddress As String
    Public sCrtAddr11 As String
    Public sCrtAddr12 As String
    Public sCrtAddr13 As String
    Public sCrtAddr14 As String
    Public sCrtAddr15 As String
    Public sCrtAddr21 As String
    Public sCrtAddr22 As String
    Public sCrtAddr23 As String
    Public sCrtAddr24 As String
    Public sCrtAddr25 As String
    Public sCrtActivityUID As String
    Public sCrtActivityDescr As String
    Public sCrtActivityName As String
    Public sCrtAcLevel As Short
    ''' <summary>
    ''' sCrtAmount, sCrtCost and sCrtQty are strings. Turning one into a number with CDec or
    ''' Decimal.Parse follows the current culture, so "1,234.50" reads as 1234.5 where the comma is
    ''' the group separator, but fails or misreads where the comma is the decimal separator.
    ''' </summary>
    Public sCrtAmount As String
    Public sCategoryCode As String
    Public sCrtBalfwd As String
    Public sCrtContact As String
    Public sCrtCost As String
    Public sCrtCustName As String
    Public sCrtDate As String
    Public sCrtDescr As String
    Public sCrtDisplayID As String
    Public sCrtField1 As String
    Public sCrtField2 As String
    Public sCrtField3 As String
    Public sCrtIdent As String
    Public sCrtIdentifiers As String
    Public sCrtItemCode As String
    Public sCrtItemName As String
    Public sCrtItemDescr As String
    Public sCrtJobName As String
    Public sCrtJobDescr As String
    Public sCrtJobUID As String
    Public sCrtLD As String
    Public sCrtList1 As String
    Public sCrtList2 As String
    Public sCrtList3 As String
    Public sCrtLastName As String
    Public sCrtFirstName As String
    Public sCrtLineMemo As String
    Public sCrtName As String
    Public sCrtNotes As String
    Public sCrtCity As String
    Public sCrtState As String
    Public sCrtCountry As String
    Public sCrtPostCode As String
    Public sCrtPhone1 As String
    Public sCrtPhone2 As String
    Public sCrtPhone3 As String
    Public sCrtEmail As String
    Public sCrtCity1 As String
    Public sCrtState1 As String
    Public sCrtCountry1 As String
    Public sCrtPostCode1 As String
    Public sCrtPhone11 As String
    Public sCrtEmail1 As String
    Public sCrtCity2 As String
    Public sCrtState2 As String
    Public sCrtCountry2 As String
    Public sCrtPostCode2 As String
    Public sCrtPhone12 As String
    Public sCrtEmail2 As String
    Public sCrtRegion As String
    Public sCrtSalutation As String
    Public sCrtStreet1 As String
    Public sCrtStreet2 As String
    Public sCrtSupplUID As String
    Public sCrtSuburb As String
    Public sCrtSupplName As String
    Public sCurrencyUID As String
    Public sCrtRef As String
    Public sCrtQty As String
    Public sCrtSalesPersonUID As String
    Public sCrtStatus As String
    Public sCrtTaxCodeUID As String
    Public sCrtTBName As String
    Public sCrtUID As String
    Public sCrtID As String
    Public sCeasePrinting As String
    Public sChr As String
    Public sEndFY As String
    Public sEndMYOBYearYMD As String
    Public sEndYMD As String
    Public sEntryType As String
    Public sFirstDigit As String
    ''' <summary>
    ''' Dates in these fields are strings, not Date values, so comparing two with &lt; compares
    ''' characters. Year-first, fixed-width text orders correctly, but day-first text would put the
    ''' 2nd of a later month before the 30th of an earlier one.
    ''' </summary>
    Public sFromDate As String
    Public sFromYMD As String
    Public sFlippedFromDate As String
    Public sFlippedToDate As String
    Public sFlippedStartFinYear As String
    Public sFlippedEndFinYear As String
    Public sFileType As String
    Public sHdg As String
    Public sIndividual As String
    Public sIncomeAcCode As String
    Public sExpenseAcCode As String
    Public sInclusive As String
    Public sInventoryAcCode As String
    Public sInvoiceStatus As String
    Public sInvoiceType As String
    Public sJournalType As String
    Public sLastDigit As String
    Public sLastCol As String
    Public sLastAcCode As String
    Public sLastGSTCode As String
    Public sLastJobCode As String
    Public sLastLD As String
    Public sLastMemo As String
    Public sLastLineMemo As String
    Public sLastCardName As String
    Public sLastRef As String
    Public sLastSplit As String
    Public sLastSrce As String
    Public sList1Text As String
    Public sList2Text As String
    Public sList3Text As String
    Public sListType As String
    Public sMergeLeftCol As String
    Public sMergeRightCol As String
    Public sPriceLevelID As String
    Public sPurchaseUID As String
    Public sODBCStartDate As String
    Public sODBCFromDate As String
    Public sODBCToDate As String
    Public sParameter As String
    Public sPeriodType As String
    Public sAPIFromDateLessOne As String
    Public sAPIToDatePlusOne As String
    Public sPercent As String
    Public sQtrFromYMD As String
    Public sQtrLYFromYMD As String
    Public sQtrLYToYMD As String
    Public sRightCol As String
    Public sSaleUID As String
    Public sShipCust As String
    Public sSplitAddr() As String
    Public sStatus As String
    Public sXSupplInv As String
    Public sTaxDescr As String
    Public sTemp As String
    Public sValue As String
    Public sXFile As String
    Public SelectedList1Text As String
    Public SelectedList2Text As String
    Public SelectedList3Text As String
    Public ShowListText As String
    Public SortListText As String
    ''' <summary>
    ''' sSQL is one shared string, so each assignment replaces the query text for every routine that
    ''' reads it. A routine that builds a query and then calls another routine that also sets sSQL
    ''' sees the other routine's text afterwards.
    ''' </summary>
    Public sSQL As String
    Public sStartFY As String
    Public sSortOrder As String
    Public sSupplierUID As String
    Public sToDate As String
    Public sToYMD As String
    Public sTrnCardName As String
    Public sTrnDate As String
    Public sTrnJob As String
    Public sTrnMemo As String
    Public sTrnLineMemo As String
    Public sTrnRef As String
    Public sTrnSrce As String
    Public sTxt As String
    Public sTransType As String
    Public sStartMYOBYearYMD As String
    Public sStartYMD As String
    Public sXDatePaid As String
    Public sXDateYMD As String
    Public sXDescr As String
    Public sXGroup As String
    Public sXInvDate As String
    Public sXInvNbr As String            ' invoice number
    Public sXInvTypeID As String
    Public sXItemNbr As String
    Public sXItemCode As String
    Public sXItemName As String
    Public sXItemGroup As String
    Public sXJob As String
    Public sXLineMemo As String
    Public sXMemo As String
    Public sXMonth As String
    Public sXName As String
    Public sXPONbr As String
    Public sXPrmDate As String
    ''' <summary>
    ''' Although they sit among the string fields, sXQty is a Double and sXRate a Decimal. Joining
    ''' either into text with &amp; formats it with the current culture, so 2.5 may appear as "2,5".
    ''' </summary>
    Public sXQty As Double
    Public sXRate As Decimal
    Public sXRef As String
    Public sXSrc As String
    Public sXTypeID As String
    Public sXSalesPerson As String
    Public sXSub As String
    Public sXThisDate As String
    Public sXFromDate As String
    Public sXToDate As String
    Public sXYear As String
    Public sLastUID As String
    Public sXBought As String
    Public sXInventory As String
    Public sXSold As String
    Public XAcID As Int32
    Public XAcParentID As Int32
    Public XAmount As Decimal
    Public XAmtApplied As Decimal
    Public XAcLevel As Short
    Public XBalance As Decimal
    Public XCardSub As Int32                 ' pointer to Customer def
    Public XLCol As Short
    ''' <summary>
    ''' XLRow is Int32, so it can address Excel rows past 32,767, unlike Short row fields such as
    ''' RowNbr, LastRow and StatementRow. Copying a larger XLRow into one of those raises
    ''' OverflowException.
    ''' </summary>
    Public XLRow As Int32
    ''' <summary>
    ''' These hold COM references into a running Excel instance and start as Nothing, so any member
    ''' call made before assignment raises NullReferenceException. While they refer to live objects
    ''' the Excel process behind them stays alive; Marshal.ReleaseComObject, from the imported
    ''' InteropServices namespace, drops such a reference explicitly.
    ''' </summary>
    Public XLAPP As Microsoft.Office.Interop.Excel.Application
    Public XLWB As Microsoft.Office.Interop.Excel.Workbook
    Public XLWS As Microsoft.Office.Interop.Excel.Worksheet
    Public XExpenseAcCode As String
    Public XCostofSalesAcID As Int32
    Public XCostofSalesAcCode As String
    Public XIncomeAcCode As String
    Public XIncomeAcID As Int32
    Public XExpenseAcID As Int32
    Public XInventoryAcCode As String
    Public XInventoryAcID As Int32
    Public XAccountID As Int32
    Public XAccountUID As String
    Public XCardUID As String
    Public XCatgyID As Int32
    Public XCOS As Decimal
    Public XGST As Decimal
    Public XCrtGuid As System.Guid
    Public XCustID As Int32
    Public XCustUID As String
    Public XDouble As Double                 ' generic Double value
    Public XExchRate As Double
    Public XGroupID As Int32
    Public XGSTAmt As Decimal
    Public XExclAmt As Decimal
    Public XInclAmt As Decimal
    Public XInclTot As Decimal
    Public XItemUID As String
    Public XJobID As Int32                   ' general Job ID
    Public XJobUID As String
    Public XJobLevel As Short
    Public XJobParentID As Int32
    Public XLDescr As String
    Public XLFile As String
    Public XLPath As String
    Public XListID As Int32
    Public XList1ID As Int32
    Public XList2ID As Int32
    Public XList3ID As Int32
    Public XLong As Int32           ' to hold lomg integer values
    Public XMth As Short
    Public XPercent As Double
    Public XRoyalty As Decimal
    Public XSaleUID As String
    Public XSalespersonID As Int32
    Public XSalespersonUID As String
    Public XSourceID As Int32
    Public XSourceUID As String
    Public XSub As Int32      ' sub routine for arrays
    Public XSupplierID As Int32
    Public XSupplierUID As String
    Public XTaxCodeID As Int32
    Public XTaxRate As Double
    Public XTotalLines As Decimal
    Public XTotalTax As Decimal
    ''' <summary>
    ''' XUnitPrice and XTaxRate are Double, while the amounts beside them are Decimal. In VB a
    ''' Decimal multiplied by a Double produces a Double, so a total built from them loses Decimal
    ''' exactness until converted back with CDec: 3 times 0.1 gives 0.30000000000000004 before
    ''' conversion.
    ''' </summary>
    Public XUnitPrice As Double
    Public XYear As Short
    Public XDiscount As Decimal
    Public XCurrRate As Double              ' to convert to Australian dollars

    Public UserIDName() As String
    Public UserIDReport() As String

    Public MaxShipCustSub As Int32
    Public MaxSCItemSub As Int32
    Public AryShipCustSelected() As Int32    ' holds selected ship card UIDs in array sub rotine
    Public ArySCItemSelected() As Int32      ' holds selected ship item UIDs in array sub routine

    Public AllowAPI As Boolean
    Public APIDriver As Boolean
    Public APISub As Int32
    ''' <summary>
    ''' The key, secret, password and token fields are ordinary strings that live for the whole run.
    ''' As Public module members, any routine can read or overwrite them, and each starts as Nothing
    ''' until loaded.
    ''' </summary>
    Public APIKey As String
    Public APISecret As String
    Public APIUsername As String
    Public APIUserID As String
    Public APIPassword As String
    Public APIRemote As String
    Public APIConfigText As String             ' URL for file metadata 
    Public APILocation As String
    Public APIAccessToken As String
    Public APICloud As Boolean
    Public APIClientID As String
    Public APICLientSecret As String
    Public APIRefreshToken As String
    Public APIScope As String
    Public APIServerName As String
    Public APITokenURL As String
    Public APIUserURL As String
    Public APIWebAddress As String
    ''' <summary>
    ''' Both SDK-typed fields start as Nothing, so a call through APIConfig or APIDataFile before
    ''' assignment raises NullReferenceException. APIDataFile and APIFile are separate references of
    ''' the same CompanyFile type, and setting one leaves the other unchanged.
    ''' </summary>
    Public APIConfig As MYOB.AccountRight.SDK.ApiConfiguration                                       ' new API Provider
    Public APIDataFile As MYOB.AccountRight.SDK.Contracts.CompanyFile
    Public APIFile As MYOB.AccountRight.SDK.Contracts.CompanyFile
    Public APIFileUID As String
    ''' <summary>
    ''' These are five independent Short markers, each starting at 0 and changing only when code
    ''' sets it, so marking one leaves the other four as they were.
    ''' </summary>
    Public API_Item_Sales_Read As Short
    Public API_Service_Sales_Read As Short
    Public API_Prof_Sales_Read As Short
    Public API_TimeBilling_Sales_Read As Short
    Public API_Misc_Sales_Read As Short
    Public APITableTransRead As Boolean

    '  GROUP STATEMENT vars

    Public BoxWidth As Double
    Public BoxDepth As Double
    ''' <summary>
    ''' The box size fields are Double, while these corner positions are Short. A computed position
    ''' stored here is rounded with banker's rounding, so 12.5 becomes 12 and 13.5 becomes 14, which
    ''' can move a position by one unit.
    ''' </summary>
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

    ' for summaries from Sidekick Consolidated reports

    Public ConsPATH As String                 ' to hold a Consolidated summary file information
    ''' <summary>
    ''' Each path and its file name are kept in separate fields. Joining them with Path.Combine from
    ''' System.IO inserts a directory separator only when the path lacks a trailing one, whereas
    ''' plain &amp; concatenation adds none.
    ''' </summary>
    Public ConsFile As String
    Public JBGTBPath As String                ' to hold job budget Trial Balance information
    Public JBGTBFile As String
    Public TRDACPath As String                ' to hold job budget Trading Account information
    Public TRDACFile As String

    ' LIST SUMMRY REPORT VARIABLES (added on 160717)

    Public InvcShowValues As Short

    ' LABELS PARMETERS (added on 160804)

    Public LblsPerRow As Short
    ''' <summary>
    ''' Label counts, gaps and font sizes are Short, while margins, height and width are Single. A
    ''' fractional font size stored in LblFontSize is rounded under banker's rounding, so 10.5
    ''' becomes 10 and 11.5 becomes 12.
    ''' </summary>
    Public LblsPerCol As Short
    Public LblFontSize As Short
    Public LblFontBold As Short
    Public LblNameTab As Short
    Public LblCodeGap As Short
    Public LblNameGap As Short
    Public LblTopMargin As Single
    Public LblLeftMargin As Single
    Public LblHeight As Single
    Public LblWidth As Single
    Public LblAlignment As String
    Public LblHeadingWidth As Single                  ' a temp var to hold a Lable Heading width
    Public LblLineFontSizes As String
    Public LblLineFontHeights As String
    Public LblConvertPrice As Short
    Public LblEject As String
    Public LblLineSpaces As Short
    Public LabelsToSkip As Short
    Public LabelsToPrint As Short

    ' Excel HEADER/FOOTER parms

    Public ItemGroupName As String   ' add 20190614 used for heading
    Public CustGroupName As String   '  20200512 used for Layby heading
    Public CompanyLine As Short
    Public CompanyLeft As Short
    Public Company2Line As Short
    Public Company2Left As Short
    Public AddressLeft As Short
    Public AddressLine As Short
    Public MonthLeft As Short
    Public MonthLine As Short
    Public PageNbrLeft As Short
    Public PageNbrLine As Short
    Public BodyTopLine As Short
    Public BottomText As String
    Public BottomTextLine As Short
    Public BottomTextJustify As String

    ' EXCEL COLUMN LABELS

    Public DateCol As String
    Public RefCol As String
    Public Ref2Col As String
    Public DescrCol As String
    Public AmtCol As String
    Public Amt2Col As String
    Public DebitCol As String
    Public CreditCol As String
    Public BalanceCol As String
    Public BalHdgCol As String
    Public TotalCol As String
    Public GSTCol As String
    Public MonthCol As String
    Public PageCol As String
    Public Box1Col As String
    Public Box2Col As String
    Public Box3Col As String
    Public Box4Col As String

End Module
