Imports System.IO
Imports System.Net.Mail
Imports Microsoft.VisualBasic.ErrObject
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2


Partial Module AllCommonStuff

    'Assign Global Values
    Public AryCustTotal(MaxCustSub) As Decimal
    Public Address(6) As String
    Public ColumnType As String = ""
    Public DebugMode As String = ""
    Public IDFDescr(26) As String
    ''' <summary>
    ''' Months use indexes 1 to 12, and index 0 is never filled.
    ''' </summary>
    Public Mths(12) As String
    Public Months(12) As String
    Public MthDays(12) As Short
    Public Printer As New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
    Public ReportCompany As String = ""
    Public ReportDate As String = ""
    Public ReportMonth As String = ""
    Public ReportFile As String = ""
    Public ReportOrientation As String = ""
    Public ReportPath As String = ""
    Public RptNo As String = ""
    Public RptName As String = ""
    Public SKVersionType As String = ""
    Public SalesPersonJob As String = ""
    Public SelectedListName As String = ""
    Public SelectedListText As String = ""

    'Global LinkedCurr Arrays
    Public LinkedCurrID(20) As Integer
    Public LinkedCurrCode(20) As String
    Public LinkedCurrName(20) As String
    Public LinkedCurrRate(20) As Double
    Public LinkedCurrSymbol(20) As String
    Public LinkedCurrDtrsAcID(20) As Integer
    Public LinkedCurrDtrsAcUID(20) As String
    Public LinkedCurrCtrsAcID(20) As Integer
    Public LinkedCurrCtrsAcUID(20) As String
    Public LinkedCurrDtrsAdjAcID(20) As Integer
    Public LinkedCurrDtrsAdjAcUID(20) As String
    Public LinkedCurrCtrsAdjAcID(20) As Integer
    Public LinkedCurrCtrsAdjAcUID(20) As String

    'Assign Global Literals
    Public iRslt As Short = 0
    Public AccountTypeNbr As Short = 0
    Public ActivitySub As Short = 0
    Public AllEntries As Short = 0
    Public FmtStr As String = ""
    Public FranchiseeSub As Short = 0
    Public MaxAcSub As Short = 0
    Public MaxActivitySub As Short = 0
    Public MaxArySub As Integer = 0
    Public MaxCardSub As Short = 0
    Public MaxCashSub As Short = 0
    Public MaxCatgySub As Short = 0
    ''' <summary>
    ''' MaxCustSub is still 0 when AryCustTotal is sized from it, so that array starts with the
    ''' single element 0.
    ''' </summary>
    Public MaxCustSub As Short = 0
    Public MaxPersSub As Short = 0
    Public MaxExchSub As Short = 0
    Public MaxFranchiseeSub As Short = 0
    Public MaxGroupSub As Short = 0
    Public MaxInvceSub As Short = 0
    Public MaxItemSub As Integer = 0
    Public MaxJobSub As Short = 0
    Public MaxListSub As Short = 0
    Public MaxCustListSub1 As Short = 0
    Public MaxCustListSub2 As Short = 0
    Public MaxCustListSub3 As Short = 0
    Public MaxSupplListSub1 As Short = 0
    Public MaxSupplListSub2 As Short = 0
    Public MaxSupplListSub3 As Short = 0
    Public MaxItemListSub1 As Short = 0
    Public MaxItemListSub2 As Short = 0
    Public MaxItemListSub3 As Short = 0
    Public MaxServiceSub As Short = 0
    Public TotActivitySub As Short = 0
    Public TotArySub As Integer = 0
    Public TotCardSub As Short = 0
    Public TotCashSub As Short = 0
    Public TotCatgySub As Short = 0
    Public TotCustSub As Short = 0
    Public TotPersSub As Short = 0
    Public TotExchSub As Short = 0
    Public TotFranchiseeSub As Short = 0
    Public TotGroupSub As Short = 0
    Public TotInvceSub As Integer = 0
    Public TotInvItems As Short = 0
    Public TotItems As Short = 0
    Public TotItemSub As Integer = 0
    Public TotJobs As Short = 0
    Public TotJobSub As Short = 0
    Public TotLocnSub As Short = 0
    Public TotMainAcSub As Short = 0
    Public TotMainActSub As Short = 0
    Public TotMainCrdSub As Short = 0
    Public TotMainItemSub As Integer = 0
    Public TotMainJobSub As Short = 0
    Public TotPriceSub As Short = 0
    Public TotPurchSub As Short = 0
    Public TotCost As Decimal = 0
    Public TotServiceSub As Short = 0

    'Assign Global Strings
    Public sArrayType As String = ""

    Public sCrtItemUID As String = ""
    Public sCrtJobCode As String = ""
    Public sFlipFrom As String = ""
    Public sFlipTo As String = ""
    Public sFromYM As String = ""
    Public sFromYYMM As String = ""
    Public sToYYMM As String = ""
    Public sInDate As String = ""
    Public sOutDate As String = ""
    Public sReportType As String = ""
    Public sWeekEnded As String = ""
    Public sCrtTaxCode As String = ""
    Public sJobCatFlag As String = ""
    Public sRegKey As String = ""
    Public sX As String = ""
    Public sX1 As String = ""
    Public sX2 As String = ""
    Public sX3 As String = ""
    Public sXA1 As String = ""
    Public sXA2 As String = ""
    Public sXA3 As String = ""
    Public sXAcCode As String = ""
    Public sXCardName As String = ""
    Public sXCatgyCode As String = ""
    Public sXCust As String = ""
    Public sXComment As String = ""
    Public sXCurrCode As String = ""
    Public sXCurrName As String = ""
    Public sXCurrSymbol As String = ""
    Public sXCustName As String = ""
    Public sXDate As String = ""
    Public sXDay As String = ""

    'MYOB Cloud API Objects
    Public APITokens As MYOBCloudTokens = Nothing
    Public APICredentials As New CompanyFileCredentials("", "")
    ''' <summary>
    ''' This is built when the module is first used, before LoadSystemDetails assigns APIConfig. It
    ''' therefore holds the APIConfig value from that moment, and APITokens, declared just above, is
    ''' still Nothing.
    ''' </summary>
    Public APICompanyFileService As New CompanyFileService(APIConfig, Nothing, APITokens)

    Public Sub AMod1_Startup()

        ' Errors are passed to GError. "R" retries the failing statement, so an error that keeps
        ' happening loops here. "RN" skips it. Any other result ends start-up early, with the
        ' settings only partly loaded.
        On Error GoTo ErrorHandler

        WindowsVersion = WinVer()
        ' WinVer text is reduced to XP or Vista first, because the folder choice below tests for
        ' exactly those values.
        If InStr(WindowsVersion, "XP") > 0 Then WindowsVersion = "XP"
        If InStr(WindowsVersion, "Vista") > 0 Then WindowsVersion = "Vista"
        ' Mid from position 10 keeps the space after "Microsoft": "Microsoft Windows 10" becomes "
        ' Windows 10".
        If Left(WindowsVersion, 9) = "Microsoft" Then WindowsVersion = Mid(WindowsVersion, 10)

        'Check for the presence of CPNotes.txt in the App Folder. If found use the AppFolder not ProgramDataFolder
        'That will permit a Control Panel user to manage all files
        sX = ""
        ' If CPNotes.txt is in the program folder, the app folder is used on any Windows version.
        If FileExists(FixPath(My.Application.Info.DirectoryPath) & "CPNotes.txt", GotError) <> 0 Then sX = "Use AppFolder"

        If WindowsVersion = "XP" Or WindowsVersion = "Vista" Or sX = "Use AppFolder" Then
            ProgramDataFolder = My.Application.Info.DirectoryPath 'Stick with the AppFolder for these legacy OS
            UsingProgramDataFolder = False
        Else
            ' The folder is created only on this branch, so that ReadINIFile can write
            ' GSSettings.Ini there.
            ProgramDataFolder = "C:\ProgramData\GroupStatements2"
            UsingProgramDataFolder = True
        End If
        If UsingProgramDataFolder = True Then
            If Not DirExists(ProgramDataFolder) Then
                MkDir(ProgramDataFolder)
            End If
        End If

        ' ReadINIFile must run before LoadSystemDetails, which only fills in defaults for values
        ' the settings file left blank or out of range.
        ReadINIFile()

        LoadSystemDetails()
        CheckRegistration()

        SideKickMode = True 'switch to set up user modifiable print object positions

        Exit Sub

ErrorHandler:
        sTxt = GError(Err.Number)
        If sTxt = "R" Then Resume
        If sTxt = "RN" Then Resume Next

    End Sub

    Public Sub LoadSystemDetails()

        'Setup system constants and path details

        RunMode = "Demo"

        CrLf = vbCrLf
        Mths(1) = "Jan" : Mths(2) = "Feb" : Mths(3) = "Mar"
        Mths(4) = "Apr" : Mths(5) = "May" : Mths(6) = "Jun"
        Mths(7) = "Jul" : Mths(8) = "Aug" : Mths(9) = "Sep"
        Mths(10) = "Oct" : Mths(11) = "Nov" : Mths(12) = "Dec"
        Months(1) = "January" : Months(2) = "February" : Months(3) = "March"
        Months(4) = "April" : Months(5) = "May" : Months(6) = "June"
        Months(7) = "July" : Months(8) = "August" : Months(9) = "September"
        Months(10) = "October" : Months(11) = "November" : Months(12) = "December"

        MthDays(1) = 31 : MthDays(2) = 28 : MthDays(3) = 31 : MthDays(4) = 30
        MthDays(5) = 31 : MthDays(6) = 30 : MthDays(7) = 31 : MthDays(8) = 31
        MthDays(9) = 30 : MthDays(10) = 31 : MthDays(11) = 30 : MthDays(12) = 31
        YY = Date.Now.Year 'YY is current year

        ' February's length here follows the current calendar year. The date routines take a month's
        ' length from the year of the date they read.
        If Date.IsLeapYear(YY) = True Then 'Test year of which month being read
            MthDays(2) = 29
        End If

        RGBC1 = 215 : RGBC2 = 238 : RGBC3 = 238

        'Ensure API options are set to Accounts Right Desktop or Next 
        AllowAPI = True
        ' Blank interface and location settings default to the API on the local desktop.
        If MYOBInterface = "" Then MYOBInterface = "API"
        If APILocation = "" Then APILocation = "L"

        If APILocation = "L" Then
            APIConfig = New ApiConfiguration("http://localhost:8080/accountright")
        ElseIf APILocation = "N" Then 'Next
            APIConfig = New ApiConfiguration(APIConfigText)
            Try
                ' Only a "localhost" host in the data file address is swapped for the server name.
                ' Any failure here is ignored and leaves the address unchanged.
                APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace("localhost", APIServerName))
            Catch ex As Exception
            End Try
        Else 'Must be cloud now
            ' Any value other than L or N is treated as cloud and stored back as C.
            APILocation = "C"
            DataSource.DS_SetupCloudAPIConfig()
        End If
        If APIUserID = "" Then APIUserID = "Administrator"
        APIUserID = APIUserID : APIPassword = APIPassword
        ' The credentials are rebuilt after the user default is applied, so a blank user ID is
        ' sent as Administrator.
        APICredentials = New CompanyFileCredentials(APIUserID, APIPassword)

        APIKey = "YOUR_API_KEY"
        APISecret = "YOUR_API_SECRET" 'API for Group Statements

        If DebugMode = "ON" Then
            MsgBox("Checking settings")
        End If

        sX = ReportCompany : sX1 = UserKey
        sX = MYOBInterface : N = IniFileLinesAssigned : N = ShowFiles

        'Test for missing options from initialisation file
        If FirstMonth < 1 Or FirstMonth > 12 Then FirstMonth = 4 'create financial year end default
        If JobDefinition = "" Then JobDefinition = "Jobs"
        ' A trailing S in either case is dropped for the singular, so "Jobs" gives "Job". Without
        ' a trailing S, SingleJobDefinition is left as it was.
        sX = UCase(Right(JobDefinition, 1))
        If sX = "S" Then SingleJobDefinition = Left(JobDefinition, Len(JobDefinition) - 1)
        If Underline < 1 Then Underline = 2
        If Preferences.LabelOrientation = "" Then Preferences.LabelOrientation = "P" 'Default to portrait
        If LblEject = "" Then LblEject = "ON" 'Default to eject labels after printing
        SubTotalsOnly = 0 'Show detail if SubTotalsOnly = 0
        TaxCodesRead = False

        SupplierTerm = "Supplier "
        ' Countries not listed keep whatever GSTName already held. USA also changes SupplierTerm,
        ' keeping the trailing space.
        If UserCountry = "NZ" Or UserCountry = "AUS" Or UserCountry = "MY" Or UserCountry = "SG" Then GSTName = "GST"
        If UserCountry = "UK" Then GSTName = "VAT"
        If UserCountry = "USA" Then GSTName = "TAX" : SupplierTerm = "Vendor "

        AppHelpFile = FixPath(My.Application.Info.DirectoryPath) & "GroupStatements.CHM"

        sCeasePrinting = "Printing ceased for unregistered version"

        'Items for MYOB EA compatibility
        CustomListsCustomerLoaded = False
        CustomListsSupplierLoaded = False
        CustomListsItemLoaded = False
        ' This overrides any ShowFiles value read from the settings file.
        ShowFiles = False 'No Custom Fields EA does not support them
        TotListSub = 0 : MaxListSub = 0
        MaxCustListSub1 = 0 : MaxCustListSub2 = 0 : MaxCustListSub3 = 0
        MaxSupplListSub1 = 0 : MaxSupplListSub2 = 0 : MaxSupplListSub3 = 0
        MaxItemListSub1 = 0 : MaxItemListSub2 = 0 : MaxItemListSub3 = 0

        BSAcsLoaded = False
        EventItems = 20
        FullItemsRead = False

        isEnterprise = False
        RegNbr.LockTest = 0
        sX = SKVersionType

        If DebugMode = "ON" Then
            MsgBox("Testing Excel")
        End If

        'Set Excel Objects so can reopen one that is closed for test etc.
        Okay = True
        ' When Excel is not to be opened, the later format is assumed and no version check is
        ' made.
        If DontOpenExcel = True Then
            Excel2003 = False
        Else
            Try
                N = 12345
                ' Excel2003 starts True and is cleared only once a version of 12 or higher is
                ' read. For example, "16.0" gives Val("16") = 16, which clears it, while "11.0"
                ' leaves it set. If Excel cannot be started, it stays True and Okay becomes False.
                Excel2003 = True
                XLApp = New Microsoft.Office.Interop.Excel.Application
                sX = XLApp.Version
                If Val(Left(sX, 2)) >= 12 Then Excel2003 = False
                ' Excel is closed straight after the version check, so no copy is left running.
                XLApp.Quit()
                XLApp = Nothing
            Catch ex As Exception
                MsgBox("An error has occurred when testing Excel") : Okay = False
            End Try
        End If

        'Cardname len
        FullCustNameLen = 52 : FullItemCodeLen = 30 : FullItemNameLen = 30

        If DebugMode = "ON" Then
            MsgBox("Going to Main Form")
        End If

    End Sub

    ''' <summary>
    ''' A missing settings file is created with defaults and then read back like any other. An
    ''' existing file is never rewritten, so keys missing from it are not added.
    ''' </summary>
    Private Sub ReadINIFile()

        'Open and read codes from INI File
        'May need setting up by simple text editor.
        NoIniFile = 0 : IniFileLinesAssigned = 0
        If Not FileExists(FixPath(ProgramDataFolder) & "GSSettings.Ini", GotError) Then
            'If no Ini file exists create one with default values
            NoIniFile = True 'Mark as no INI file so new default assigned
            ' File number 1 is fixed, so no other file may be open on channel 1 while this runs.
            FileOpen(1, FixPath(ProgramDataFolder) & "GSSettings.Ini", OpenMode.Output)
            PrintLine(1, "APIDataFile=") 'Code to redirect the desktop backup file address for API
            PrintLine(1, "APIFileUID=") 'Long file UID for file selected
            PrintLine(1, "APILocation=") 'L for local desktop, N for Next or C for Cloud
            PrintLine(1, "APIUserName=") 'User account User Name for API
            PrintLine(1, "APIUserID=") 'User account User ID for API
            PrintLine(1, "APIPassword=") 'User account Password for API
            PrintLine(1, "APIRemote=") 'Y for external server, N for localhost:8080
            PrintLine(1, "APIServerName=") 'Server address, if x.x.x.x
            PrintLine(1, "CompanyName=Sample Company Ltd")
            PrintLine(1, "FirstMonth=4") 'Create reference for Financial Year End
            PrintLine(1, "HeadingFont=11") 'Create reference for font used for headings
            PrintLine(1, "AllowBlankOrders=") 'Combined from next line
            PrintLine(1, "BarcodeField=Fld1") 'Create a reference for barcode based on 1 to 6
            PrintLine(1, "BasePriceLevel=") 'What is selling price based on - eg a1, b2 c3 etc
            PrintLine(1, "BodyFont=9") 'Create reference for font used for body copy
            PrintLine(1, "DateFromKeys=") 'Create an empty reference for NW
            PrintLine(1, "DebugMode=") 'Empty reference to turn DebugMode on "ON" means on
            PrintLine(1, "DefaultOUM=Ea")
            PrintLine(1, "LSLines=58") 'Number of printing lines on a Landscape page
            PrintLine(1, "PTLines=78") 'Number of printing lines on a Portrait page (ie A4)
            PrintLine(1, "EANPrefixField=")
            PrintLine(1, "ConversionField=")
            PrintLine(1, "ExcludeHeadOff=")
            PrintLine(1, "GroupBoxType=")
            PrintLine(1, "GroupBoxNbr=0")
            PrintLine(1, "GroupBoxText=")
            PrintLine(1, "HeadOffIDText=")
            PrintLine(1, "HeadOfficeText=")
            PrintLine(1, "InvoiceStatus=")
            PrintLine(1, "NewPageFlag=")
            PrintLine(1, "NoHeadingsRqd=")
            PrintLine(1, "ODBCMode=")
            PrintLine(1, "ODBCUserID=")
            PrintLine(1, "ODBCPassword=")
            PrintLine(1, "ODBCDataFile=")
            PrintLine(1, "ODBCProduct=")
            PrintLine(1, "ODBCDriver=")
            PrintLine(1, "PrintAddressNbr=-1") 'The following '-1' items are flags to earlier code - ignore
            PrintLine(1, "PrintBalForward=-1")
            PrintLine(1, "PrintCompanyHdr=-1")
            PrintLine(1, "PrintCardAddress=-1")
            PrintLine(1, "PrintCardName=-1")
            PrintLine(1, "PrintCardID=")
            PrintLine(1, "PrintGroupDisc=")
            PrintLine(1, "PrintGSTNo=")
            PrintLine(1, "PrintHeadOffID=-1")
            PrintLine(1, "PrintInvNbr=")
            PrintLine(1, "PrintOrder=")
            PrintLine(1, "PrintOrderandInvoice=")
            PrintLine(1, "PrintAgeing=")
            PrintLine(1, "PrintText=")
            PrintLine(1, "PrintToPrinter=")
            PrintLine(1, "QtyDecimals=0") 'Number of decimals for quantity
            PrintLine(1, "ReportFormat=") 'Leave - Combined into PrintToPrinter
            PrintLine(1, "SelectionBasis=")
            PrintLine(1, "SendEmail=")
            PrintLine(1, "StatementDateOnly=")
            PrintLine(1, "StatementFormat=4") 'Default to new format  
            PrintLine(1, "StatementChoice=")
            PrintLine(1, "StoreBoxType=")
            PrintLine(1, "StoreBoxNbr=")
            PrintLine(1, "StoreBoxText=")
            PrintLine(1, "Underline=3")
            PrintLine(1, "UnderLineLength=N")
            PrintLine(1, "UnderLineStyle=S")
            PrintLine(1, "UserKey=")
            PrintLine(1, "UserName=")
            PrintLine(1, "XMPrintToPrinter=") 'Use app folder if true (is XM formats versions)
            PrintLine(1, "XMPrintToFile=")
            PrintLine(1, "XMLCreateFile=")
            PrintLine(1, "XMLInvoicePerFile=")
            PrintLine(1, "XMLRunMode=")
            ' These ' lines are written into the file and, like every other line, pass through
            ' AssignValue when it is read.
            PrintLine(1, "' ")
            PrintLine(1, "'  Users can change the following items ")
            PrintLine(1, "'  Adjust horizontal positions approx 10 units per cm")
            PrintLine(1, "' ")
            PrintLine(1, "CompanyLine=1")
            PrintLine(1, "CompanyLeft=10")
            PrintLine(1, "Company2Line=1")
            PrintLine(1, "Company2Left=80")
            PrintLine(1, "AddressLine=10")
            PrintLine(1, "AddressLeft=10")
            PrintLine(1, "LowerRACompanyLine=72")
            PrintLine(1, "MonthLeft=80")
            PrintLine(1, "MonthLine=7")
            PrintLine(1, "PageNbrLeft=130")
            PrintLine(1, "PageNbrLine=14")
            PrintLine(1, "BodyTopLine=17")
            PrintLine(1, "BalanceLine=68")
            PrintLine(1, "AgeHdgLine=72")
            PrintLine(1, "AgeDetailLine=74")
            PrintLine(1, "BottomText=")
            PrintLine(1, "BottomTextLine=76")
            PrintLine(1, "BottomTextJustify=Centre")
            PrintLine(1, "DateTab=3")
            PrintLine(1, "RefTab=18")
            PrintLine(1, "DescrTab=25")
            PrintLine(1, "DebitTab=43")
            PrintLine(1, "CreditTab=59")
            PrintLine(1, "BalanceTab=83")
            PrintLine(1, "Ref2Tab=110")
            PrintLine(1, "Debit2Tab=128")
            PrintLine(1, "Box1Tab=63")
            PrintLine(1, "Box2Tab=43")
            PrintLine(1, "Box3Tab=23")
            PrintLine(1, "Box4Tab=3")
            FileClose(1)
        End If

        FileOpen(1, FixPath(ProgramDataFolder) & "GSSettings.Ini", OpenMode.Input)

        ' Each line, including blank and ' lines, is handed to AssignValue in file order.
        While EOF(1) = False
            sX = LineInput(1)
            AssignValue(sX)
        End While
        FileClose(1)

        If DebugMode = "ON" Then
            MsgBox("Read Ini file", MsgBoxStyle.Information)
        End If

        ' The port default is applied here, after the file is read, so it only takes effect when
        ' the file leaves it blank.
        If PortNumber = "" Then PortNumber = ":8080"

    End Sub

End Module
