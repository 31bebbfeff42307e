Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

''' <summary>
''' Loads the open AccountRight company file's settings into shared program state through the MYOB
''' AccountRight SDK, checks the licence key, and supplies a few helpers. GetCompanyInformation runs
''' four SDK reads in a fixed order: accounting properties, the company file list, company details
''' and company preferences. It then calls ReadDataSet, ReadLinkedAccounts and ReadTaxCodes, which
''' depend on the serial number, credentials and country it has just set. After that it checks the
''' Windows short date format and clears the per-company caches. The module-level tax-code fields
''' carry one row at a time from ReadTaxCodes to API_LoadTaxCodes, and Encrypt and Decrypt are
''' inverse text transforms.
''' </summary>
Module MYOBODBC
   Public ConnectError As Short
   Public SwitchedToDemo As Short
   Public Const LOCALE_SSHORTDATE As Integer = 31
   Public Const LOCALE_SYSTEM_DEFAULT As Integer = 1024
   Private Declare Function GetProcAddress Lib "kernel32" (ByVal hModule As Integer, ByVal lpProcName As String) As Integer
   Private Declare Function GetModuleHandle Lib "kernel32" Alias "GetModuleHandleA" (ByVal lpModuleName As String) As Integer
   Private Declare Function GetCurrentProcess Lib "kernel32" () As Integer
   Private Declare Function IsWow64Process Lib "kernel32" (ByVal hProc As Integer, ByRef bWow64Process As Boolean) As Integer
   Private Const WM_SETTINGCHANGE As Integer = 26
   Private Const HWND_BROADCAST As Integer = 65535
   Dim sCollUID As String
   Dim sPaidUID As String
   Dim sCollAcCode As String
   Dim sPaidAcCode As String
   Public Windows64Bit As Boolean

   Public Sub CheckRegistration()
      sX = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Build & My.Application.Info.Version.Revision
      If My.Application.Info.Version.MinorRevision > 0 Then sX = sX & My.Application.Info.Version.MinorRevision
      SKVersionNbr = Val(sX)
      SKVersionType = ""
      SKReport1 = 0
      SKReport2 = 0
      ' Matching either fixed value sets Reg mode before validation, but a failed validation below
      ' still forces Demo.
      If UserKey = "<user-key>" Then RunMode = "Reg"
      If UserLockNbr = "<lock-number>" Then RunMode = "Reg"
      ' RegOkay is cleared first, so an empty UserKey, which skips ValidateKey, always ends in
      ' Demo mode.
      RegOkay = 0
      Okay = True
      If UserKey <> "" Then
         RegNbr.TestKey = UserKey
         RegNbr.CallingFrom = "START"
         RegNbr.ValidateKey()
      End If
      If RegOkay Then
         ' PreReg survives a good key; any other mode becomes Reg unless the type "A" licence
         ' below has expired.
         If RunMode <> "PreReg" Then RunMode = "Reg"
         If LicenceType = "A" And PurchaseDateValid = True Then
            If LicenceExpired Then RunMode = "Demo"
         End If
      Else
         RunMode = "Demo"
         UserName = "Unregistered"
      End If
   End Sub

   ' Note - some of this is in Globals because it is partially done before we know API or ODBC
   Public Sub GetCompanyInformation(ByRef GotCompanyInfo As Boolean)
      ' The progress bar counts four steps, and RecCount advances once after each SDK read so the
      ' bar reaches its maximum of 4.
      TableError = False
      GotCompanyInfo = False
      RecCount = 0
      ' 4 tables used in this procedure.
      If NewDataSource Then
         Progress.PBar.Minimum = 0
         Progress.PBar.Maximum = 4
         Progress.PBar.Value = 0
         Progress.Text = "Reading Company details ..."
         Progress.Show()
         ProgressShowing = True
      End If
      If DebugMode = "ON" Then MsgBox("In GetCompanyInfo - Reading Account Properties", MsgBoxStyle.Information)
      Dim service = New AccountingPropertiesService(APIConfig, Nothing, APITokens)

      Dim PagedCollection As PagedCollection(Of AccountingProperties)
      Dim Result As AccountingProperties = Nothing

      ' Any failure here, not only bad credentials, shows the credentials message, closes the
      ' progress form and sets Okay to False.
      Try
         'This is for the current Company File.
         PagedCollection = service.GetRange(APIDataFile, "", APICredentials)
         APIFileUID = APIDataFile.Id.ToString()
         N = PagedCollection.Count
      Catch ex As Exception
         sX = "Invalid Username or Password" & vbCrLf & vbCrLf
         If ProgressShowing Then Progress.Close() : ProgressShowing = False
         iMsgR = MsgBox(sX)
         Okay = False
         Exit Sub
      End Try
      For Each Result In PagedCollection.Items
         CurrentYear = Result.CurrentFinancialYear
         N = Result.LastMonthFinancialYear
         ' The year starts the month after LastMonthFinancialYear, so a value of 6 gives 7 (July),
         ' and 12 gives 13, which wraps to 1.
         FirstMonthFromFile = N + 1
         If FirstMonthFromFile = 13 Then FirstMonthFromFile = 1
         If UseCalendarYear Then
            FirstMonthForReporting = 1
         Else
            FirstMonthForReporting = FirstMonthFromFile
         End If
         ' A year before 2000 is taken as an unreadable file, and the routine stops before any
         ' company details are loaded.
         If CurrentYear < 2000 Then
            sX = "Unable to read Financial Year" & vbCrLf & vbCrLf
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
         End If
      Next

      RecCount += 1
      If NewDataSource Then
         Progress.PBar.Value = RecCount
         System.Windows.Forms.Application.DoEvents()
      End If
      ' The company file list is searched for the entry whose Id matches the open file. If this
      ' read fails it is ignored, and the CompanyFile* values keep whatever they held before.
      Try
         Dim CoFileArray() As MYOB.AccountRight.SDK.Contracts.CompanyFile
         CoFileArray = APICompanyFileService.GetRange()
         For Each APIFile In CoFileArray
            sX2 = APIFile.Id.ToString()
            If sX2 = APIFileUID Then
               CompanyFileName = APIFile.Name
               CompanyFileProduct = APIFile.ProductLevel.Name.ToString
               CompanyFileVersion = APIFile.ProductVersion
               sX = APIFile.ProductLevel.Name.ToString()
               CompanyFileType = "AR"
               Exit For
            End If
         Next
      Catch
         N = 0
      End Try

      RecCount += 1
      If NewDataSource Then
         Progress.PBar.Value = RecCount
         System.Windows.Forms.Application.DoEvents()
      End If
      If DebugMode = "ON" Then MsgBox("In GetCompanyInfo - Reading CompanyService", MsgBoxStyle.Information)
      Dim service1 = New Services.CompanyService(APIConfig, Nothing, APITokens)
      ' Credentials are rebuilt from APIUserID and APIPassword before the company read, and every
      ' later read in this module uses them.
      APICredentials = New CompanyFileCredentials(APIUserID, APIPassword)
      Dim Company As Contracts.Company
      Try
         Company = service1.Get(APIDataFile, APICredentials)
         ReportCompany = service1.Get(APIDataFile, APICredentials).CompanyName
      Catch ex As Exception
         Dim messageText = SelreliaExceptionInterpreter.InterpretMYOBException(ex)
         MessageBox.Show(messageText, "Error")
         Okay = False
         Exit Sub
      End Try


      ' The address is split on CR or LF into Address(1..6). A break only advances to the next
      ' slot when the current one is non-empty, so a CRLF pair or a blank line never leaves an
      ' empty entry. For example, "1 Main St" CR LF "Town" fills slots 1 and 2. Once slot 6 is
      ' reached, the next break ends the loop and later lines are dropped.
      CompanyAddress = Company.Address
      sX = Company.Address
      For I = 1 To 6 : Address(I) = "" : Next
      L = 1
      For I = 1 To Len(sX)
         If Mid(sX, I, 1) = vbCr Or Mid(sX, I, 1) = vbLf Then
            If L = 6 Then Exit For
            If Address(L) <> "" Then L = L + 1
         Else
            Address(L) = Address(L) & Mid(sX, I, 1)
         End If
      Next I

      DBasePhone = Company.PhoneNumber
      DBaseFax = Company.FaxNumber
      DBaseEmail = Company.EmailAddress

      GSTRegistrationNumber = Company.GSTRegistrationNumber
      UsingForeignCurrency = 0
      CompanySerialNumber = Company.SerialNumber
      If CompanySerialNumber = "646628069105" Then
         LorviDorFlag = True
         GSTRegistrationNumber = "012-345-678"
      End If
      If CompanySerialNumber = "645458604111" Then GSTRegistrationNumber = "98-765-432"
      ' UniqueFileID is the serial number, and it names this company's DataSet file below.
      UniqueFileID = CompanySerialNumber

      ' The serial prefix sets the country first. Only when the prefix is neither 64 nor 61 is the
      ' country guessed from the email address and street address, where later matches override
      ' earlier ones: "nz" beats "au", and "Wellington" beats both.
      UserCountry = ""
      If Left(CompanySerialNumber, 2) = "64" Then UserCountry = "NZ"
      If Left(CompanySerialNumber, 2) = "61" Then UserCountry = "AU"
      If UserCountry = "" Then
         sX = Company.EmailAddress
         If InStr(sX, "au") > 0 Then UserCountry = "AU"
         If InStr(sX, "nz") > 0 Then UserCountry = "NZ"
         sX = Company.Address
         If InStr(sX, "Wellington") > 0 Then UserCountry = "NZ"
      End If

      ' Any country other than AU, including an empty one, gets NZD as the local currency.
      If UserCountry = "AU" Then
         LocalCurrencyCode = "AUD"
      Else
         LocalCurrencyCode = "NZD"
      End If
      DBaseCountry = UserCountry

      RecCount += 1
      If NewDataSource Then
         Progress.PBar.Value = RecCount
         System.Windows.Forms.Application.DoEvents()
      End If

      ' If UserCountry matches none of these values, GSTName keeps its previous value.
      If UserCountry = "NZ" Then GSTName = "GST"
      If UserCountry = "AU" Then GSTName = "GST"
      If UserCountry = "HK" Then GSTName = "TAX"
      If UserCountry = "MY" Then GSTName = "TAX"
      If UserCountry = "SG" Then GSTName = "GST"
      If UserCountry = "UK" Then GSTName = "VAT"
      If UserCountry = "USA" Then GSTName = "TAX"

      If DebugMode = "ON" Then MsgBox("In GetCompanyInfo - Reading Company Preferences", MsgBoxStyle.Information)

      Dim service2 = New CompanyPreferencesService(APIConfig, Nothing, APITokens)
      Dim CompanyPrefs As Contracts.Version2.Company.CompanyPreferences = Nothing
      ' A failed preferences read is tolerated, and CompanyPrefs simply stays Nothing.
      Try
         CompanyPrefs = service2.Get(APIDataFile, APICredentials)
      Catch ex As Exception
         'If I wasn't able to read the Company Prefs, I'll carry on ...
      End Try

      RecCount += 1
      If NewDataSource Then
         Progress.PBar.Value = RecCount
         System.Windows.Forms.Application.DoEvents()
      End If
      If DebugMode = "ON" Then MsgBox("In GetCompanyInfo - Reading DataSet", MsgBoxStyle.Information)

      ' Lorlaro is set by the company name or an all-zero serial, but a serial starting with 61
      ' always clears it again.
      Lorlaro = 0
      If InStr(UCase(ReportCompany), "LORLARO") > 0 Then Lorlaro = True
      If CompanySerialNumber = New String("0"c, 12) Then Lorlaro = True
      sX = CompanySerialNumber
      If Left(sX, 2) = "61" Or Left(sX, 2) = "61" Then Lorlaro = 0
      ' fix for 61 billing
      DataSetFileName = "SKDataSet-" & UniqueFileID & ".Txt"
      ' This order matters. The DataSet file name needs the serial number, and both SDK reads need
      ' APICredentials. ReadTaxCodes also needs UserCountry, because it skips storing tax-paid
      ' accounts for USA.
      ReadDataSet()
      ReadLinkedAccounts()
      ReadTaxCodes(TotLinkedTaxSub)

      Dim DateFormat As String
      Dim lLocale As Integer
      ' GetLocaleString reads the system default locale, and its result is upper-cased, so
      ' "dd/MM/yyyy" arrives as "DD/MM/YYYY".
      lLocale = GetSystemDefaultLCID()
      DateFormat = UCase(GetLocaleString(LOCALE_SSHORTDATE))
      ' A day-first format that is not exactly two-digit day/month/year, such as "D/MM/YYYY",
      ' triggers the prompt. Accepting rewrites the locale setting and broadcasts WM_SETTINGCHANGE
      ' so running windows reload it.
      If Left(DateFormat, 1) = "D" And DateFormat <> "DD/MM/YYYY" Then
         sX = "This software requires your Windows date format to be 'dd/MM/yyyy' " & vbCr
         sX = sX & "Currently set to " & DateFormat & "    If you want to change it yourself ... " & vbCr & vbCr
         sX = sX & "   use Settings / Control Panel / Regional Settings / Customise / Date " & vbCr
         sX = sX & "   and change the short date format to 'dd/MM/yyyy'  (ie two 'd's)" & vbCr & vbCr
         sX = sX & "Would you like this software to change it now ? " & vbCr
         iMsgR = MsgBox(sX, vbYesNo, "Date Format Error")
         If iMsgR = vbYes Then
            SetLocaleInfo(lLocale, LOCALE_SSHORTDATE, "dd/MM/yyyy")
            PostMessage(HWND_BROADCAST, WM_SETTINGCHANGE, 0, 0)
         Else
         End If
      End If
      If Left(DateFormat, 1) = "M" And DateFormat <> "MM/DD/YYYY" Then
         sX = "This software requires your Windows date format to be 'mm/dd/yyyy' " & vbCr
         sX = sX & "Currently set to " & DateFormat & "    If you want to change it yourself ... " & vbCr & vbCr
         sX = sX & "   use Settings / Control Panel / Regional Settings / Customise / Date " & vbCr
         sX = sX & "   and change the short date format to 'mm/dd/yyyy'  (ie two 'm's and two 'd's)" & vbCr & vbCr
         sX = sX & "Would you like this software to change it now ? " & vbCr
         iMsgR = MsgBox(sX, vbYesNo, "Date Format Error")
         If iMsgR = vbYes Then
            SetLocaleInfo(lLocale, LOCALE_SSHORTDATE, "MM/dd/yyyy")
            PostMessage(HWND_BROADCAST, WM_SETTINGCHANGE, 0, 0)
         Else
         End If
      End If
      ' Everything below resets per-company caches and read flags, so that lists loaded for a
      ' previously opened company file are re-read rather than reused.
      XMLValid = True
      ItemCustomList1Name = ""
      ItemCustomList2Name = ""
      ItemCustomList3Name = ""

      ' Flags indicating whether I've read the whole list of Receivables and Payables .. 
      CustomListsLoaded = False
      CustomListsCustomerLoaded = False
      CustomListsSupplierLoaded = False
      ' ... and the whole Items list
      CustomListsItemLoaded = False
      ItemsPriceMatrixHasBeenRead = False
      TotCustSub = 0
      TotItemSub = 0
      TotJobSub = 0
      TotListSub = 0
      TotMainAcSub = 0
      TotMainItemSub = 0
      TotMainJobSub = 0
      TotSupplSub = 0
      TotMainCrdSub = 0
      MaxCustSub = 0
      MaxItemSub = 0
      MaxJobSub = 0
      MaxListSub = 0
      MaxMainAcSub = 0
      MaxMainItemSub = 0
      MaxMainJobSub = 0
      MaxSupplSub = 0
      MaxMainCrdSub = 0

      AccountsLoadedByCode = False
      AccountsLoadedByID = False
      MainAccountsRead = False
      MainActivitysRead = False
      MainCardsHaveBeenRead = False
      MainItemsHaveBeenRead = False
      CustomersHaveBeenReadByID = False
      SuppliersHaveBeenReadByID = False
      FullItemsHaveBeenRead = False
      InventoryItemsHaveBeenRead = False
      ItemsPriceMatrixHasBeenRead = False
      LocationsHaveBeenRead = False

      API_Item_Sales_Read = 0
      API_Service_Sales_Read = 0
      API_Prof_Sales_Read = 0
      API_TimeBilling_Sales_Read = 0
      API_Misc_Sales_Read = 0
      APITableTransRead = False

      CustBudgetFileRead = 0
      CLST_CustomersRead = 0
      GLD_TransactionsRead = 0
      INVAB_ItemsRead = 0
      INVCS_ItemsRead = 0
      INVS_ItemsRead = 0
      SPSN_ItemsRead = 0

      MaxListSub = 0
      ' Sizing to MaxListSub of 0 leaves each custom list array with the single element at index
      ' 0.
      ReDim CustomListID(MaxListSub)
      ReDim CustomListText(MaxListSub)
      ReDim CustomListNbr(MaxListSub)
      ReDim CustomListName(MaxListSub)
      ReDim CustomListType(MaxListSub)

      HuxleyDriver = True
      StoreBoxType = "CL"         ' Clipboard format

      ' This uses the format read before any change made above. Changing it keeps the leading
      ' letter, so the result is the same, and formats starting with any letter other than M get
      ' DMY.
      If Left(DateFormat, 1) = "M" Then
         WinDateFormat = "MDY"
      Else
         WinDateFormat = "DMY"
      End If

      If ProgressShowing = True Then
         Progress.Hide()
         Progress.Close()
         ProgressShowing = False
         Progress.Dispose()
      End If
      TotListSub = 0
      MaxListSub = 0
      ReDim CustomListID(MaxListSub)
      ReDim CustomListText(MaxListSub)
      ReDim CustomListNbr(MaxListSub)
      ReDim CustomListName(MaxListSub)
      ReDim CustomListType(MaxListSub)

      ' GotCompanyInfo is only set True on this path. Every early Exit Sub leaves it False.
      GotCompanyInfo = True
      If CompanySerialNumber = "641827007361" Then Preferences.NoCompanyAddress = True
      If CompanySerialNumber = "644628069105" Then LorviDorFlag = True
   End Sub ' GetCompanyInformation - END

   'API
   Public Sub ReadLinkedAccounts()
      ' Linked accounts are matched by substrings of each entry's Description, and each match
      ' stores that account's DisplayID into a CompanyInfo field.
      Dim service = New LinkedAccountService(APIConfig, Nothing, APITokens)
      Dim PagedCollection As PagedCollection(Of Contracts.Version2.GeneralLedger.LinkedAccount)
      Try
         'This is for the current Company File.
         PagedCollection = service.GetRange(APIDataFile, "", APICredentials)
      Catch ex As Exception
         sX = "No Linked Accounts found"
         Okay = False
         Exit Sub
      End Try

      ' The whole row sits inside Try, so an entry with no Account fails at the UID read before
      ' any assignment and is skipped.
      For Each Result As Contracts.Version2.GeneralLedger.LinkedAccount In PagedCollection.Items
         sX = Result.Description
         Try
            sX1 = Result.Account.UID.ToString
            If InStr(sX, "TrackingRec") > 0 Then CompanyInfo.LinkedReceivablesAcCode = Result.Account.DisplayID
            If InStr(sX, "TrackingPay") > 0 Then CompanyInfo.LinkedPayablesAcCode = Result.Account.DisplayID
            If InStr(sX, "CustomerReceipts") > 0 Then CompanyInfo.LinkedReceivablesDepositsAcCode = Result.Account.DisplayID
            If InStr(sX, "SalesAccountDiscounts") > 0 Then CompanyInfo.LinkedReceivablesDiscountsAcCode = Result.Account.DisplayID
            If InStr(sX, "IncomeAccountFreight") > 0 Then CompanyInfo.LinkedReceivablesFreightAcCode = Result.Account.DisplayID
            If InStr(sX, "ExpenseSalesAccountFreight") > 0 Then CompanyInfo.LinkedPayablesFreightAcCode = Result.Account.DisplayID
            If InStr(sX, "PayingBills") > 0 Then CompanyInfo.LinkedPayablesDepositsAcCode = Result.Account.DisplayID
            ' Every payables discount description contains "Discounts", so entries that also
            ' contain "SalesAccountDiscounts" are excluded to keep the receivables discount
            ' account separate.
            If InStr(sX, "Discounts") > 0 And InStr(sX, "SalesAccountDiscounts") = 0 Then CompanyInfo.LinkedPayablesDiscountsAcCode = Result.Account.DisplayID
            If InStr(sX, "Current") > 0 Then CompanyInfo.LinkedCurrentEarningsAcCode = Result.Account.DisplayID
            If InStr(sX, "Retained") > 0 Then CompanyInfo.LinkedRetainedEarningsAcCode = Result.Account.DisplayID
         Catch ex As Exception
         End Try
      Next Result
      If NewDataSource Then
         Progress.PBar.Value = RecCount
         Application.DoEvents()
      End If
      ' LinkedAccountsRead is only set when the list was read. A read failure exits earlier, with
      ' Okay set to False.
      LinkedAccountsRead = True
   End Sub

   Public Sub ReadTaxCodes(ByRef TotLinkedTaxSub As Short)
      ' The arrays start with 21 slots (0 to 20). Index 0 is never filled, because
      ' API_LoadTaxCodes increments the count before storing.
      MaxLinkedTaxSub = 20
      TotLinkedTaxSub = 0

      ReDim LinkedGSTCodeUID(MaxLinkedTaxSub)
      ReDim LinkedGSTCode(MaxLinkedTaxSub)
      ReDim LinkedGSTCollectedAcCode(MaxLinkedTaxSub)
      ReDim LinkedGSTPaidAcCode(MaxLinkedTaxSub)
      ReDim LinkedGSTRate(MaxLinkedTaxSub)
      Dim service = New TaxCodeService(APIConfig, Nothing, APITokens)
      Dim PagedCollection As PagedCollection(Of Contracts.Version2.GeneralLedger.TaxCode)
      Try
         'This is for the current Company File.
         PagedCollection = service.GetRange(APIDataFile, "", APICredentials)
      Catch ex As Exception
         sX = "No Linked Accounts found"
         Okay = False
         Exit Sub
      End Try

      For Each Result As Contracts.Version2.GeneralLedger.TaxCode In PagedCollection.Items
         ' Each row is staged in the module-level fields, and API_LoadTaxCodes copies them into
         ' the arrays, so those fields must all be set before the call.
         XCrtGuid = Result.UID
         sCrtUID = Result.UID.ToString()
         sTaxCode = Result.Code
         sTaxDescr = Result.Description
         sX = Result.Type.ToString
         ' A tax code without a collected or paid account, for which the property access throws,
         ' is stored with empty codes rather than being dropped.
         Try
            sCollAcCode = Result.TaxCollectedAccount.DisplayID
            sCollUID = Result.TaxCollectedAccount.UID.ToString
         Catch ex As Exception
            sCollAcCode = ""
            sCollUID = ""
         End Try
         Try
            sPaidAcCode = Result.TaxPaidAccount.DisplayID
            sPaidUID = Result.TaxPaidAccount.UID.ToString
         Catch ex As Exception
            sPaidAcCode = ""
            sPaidUID = ""
         End Try
         Try
            XDouble = Result.Rate
         Catch ex As Exception
            XDouble = 0.0
         End Try
         API_LoadTaxCodes(TotLinkedTaxSub, MaxLinkedTaxSub)
      Next Result
      TaxCodesRead = True
   End Sub ' API_ReadTaxCodes
   Private Sub API_LoadTaxCodes(ByRef TotLinkedTaxSub As Short, ByRef MaxLinkedTaxSub As Short)
      ' The arrays grow by 10 when full. For example, storing the 21st code raises MaxLinkedTaxSub
      ' from 20 to 30, and Preserve keeps rows 1 to 20.
      TotLinkedTaxSub += 1
      If TotLinkedTaxSub > MaxLinkedTaxSub Then
         MaxLinkedTaxSub += 10
         ReDim Preserve LinkedGSTCodeUID(MaxLinkedTaxSub)
         ReDim Preserve LinkedGSTCode(MaxLinkedTaxSub)
         ReDim Preserve LinkedGSTCollectedAcCode(MaxLinkedTaxSub)
         ReDim Preserve LinkedGSTPaidAcCode(MaxLinkedTaxSub)
         ReDim Preserve LinkedGSTRate(MaxLinkedTaxSub)
      End If
      LinkedGSTCodeUID(TotLinkedTaxSub) = sCrtUID
      LinkedGSTCode(TotLinkedTaxSub) = sTaxCode
      LinkedGSTCollectedAcCode(TotLinkedTaxSub) = sCollAcCode
      ' For USA the paid account code is not stored, so that slot keeps whatever it already held,
      ' which is empty after ReadTaxCodes has resized the arrays.
      If UserCountry <> "USA" Then LinkedGSTPaidAcCode(TotLinkedTaxSub) = sPaidAcCode
      LinkedGSTRate(TotLinkedTaxSub) = XDouble
   End Sub '  API_LoadTaxCodes

   ' Set up the new Date format code
   Public Function GetLocaleString(ByVal lLocaleNum As Integer) As String
      Dim sRet As String
      Dim lCount As Integer
      Dim sBuff As String
      Dim lSize As Integer

      sRet = ""
      lSize = 256
      ' The buffer is pre-filled with 256 null characters so GetLocaleInfo has room to write into
      ' it.
      sBuff = New String(ControlChars.NullChar, lSize)

      ' The count returned includes the terminating null, which is why one character is dropped.
      ' "dd/MM/yyyy" returns 11, so 10 characters are kept. A return of 0 means failure and yields
      ' an empty string.
      lCount = GetLocaleInfo(LOCALE_SYSTEM_DEFAULT, lLocaleNum, sBuff, lSize)
      If lCount > 0 Then
         sRet = UCase(Left(sBuff, lCount - 1))
      End If
      GetLocaleString = sRet
   End Function ' GetLocaleString()


   Public Sub ReadDataSet()

      Dim RowCount As Short
      Dim BoolValue As Boolean = False
      Dim sFile As String
      RowCount = 0
      BoolValue = False
      ' An empty DataSetFileName, or a missing file, leads to a template file with five empty keys
      ' being written before reading.
      If DataSetFileName = "" Then BoolValue = True
      If UsingProgramDataFolder Then
         ' Does the file exist in AppData (ie programdata) ?
         sFile = My.Application.Info.DirectoryPath & "\" & DataSetFileName
         If FileExists(sFile, GotError) Then
            FileCopy(My.Application.Info.DirectoryPath & "\" & DataSetFileName, ProgramDataFolder & "\" & DataSetFileName)
            Kill(FixPath(My.Application.Info.DirectoryPath) & DataSetFileName)
         End If
      End If
      sFile = ProgramDataFolder & "\" & DataSetFileName
      If Not FileExists(sFile, GotError) Then BoolValue = True
      If BoolValue = True Then
         FileOpen(1, ProgramDataFolder & "\" & DataSetFileName, OpenMode.Output)
         PrintLine(1, "CompanyName=")
         PrintLine(1, "LCAccount1=")
         PrintLine(1, "LCAccount2=")
         PrintLine(1, "LCAccount3=")
         PrintLine(1, "LCAccount4=")
         FileClose(1)
      End If

      ' Now read the DataSet file and retrieve the parameters
      ' DataSet file may contain data for more than one company, so a "SUB" variable is used to store each company's information

      TotalGroups = 0
      ' AccountGroup is reduced to a single element before GetDataValues parses the file.
      ReDim AccountGroup(TotalGroups)
      FileOpen(1, ProgramDataFolder & "\" & DataSetFileName, OpenMode.Input)
      ' The first line (the CompanyName entry) is read and discarded, and at most 100 further
      ' lines are passed to GetDataValues.
      If Not EOF(1) Then sX = LineInput(1)
      For I = 1 To 100
         If EOF(1) Then Exit For
         sX = LineInput(1)     ' Company name in file may not match Company name in MYOB dataset
         GetDataValues(sX, RowCount)
      Next I
      ' Close the file
      FileClose(1)
   End Sub
   Public Function Encrypt(ByVal StringToEncrypt As String) As String
      On Error GoTo TrapError

      Dim Counter As Double, LenNumber As Short, MaxPwr As Short, RandomNumber As Short
      Dim NextCharacter As String
      Dim ASCIINumber As Short, NewASCII As Short, Calculation As Short
      Dim DivideNumber As Double, FinalNumber As Double
      Dim I As Short, Pwr As Short, TempEncrypted As String
      Dim ErrNum As Integer
      Dim OldCursor As Object
      OldCursor = Windows.Forms.Cursor.Current
      Windows.Forms.Cursor.Current = Cursors.WaitCursor

      Encrypt = ""

      ' Each character becomes one chunk: a length digit followed by that many base-93 characters,
      ' with codes starting at 33. For example, "A" (65) gives 256 - 65 + 99 = 290. With a random
      ' factor of 12 that is 3480, and the factor is spliced into the middle to make 341280. That
      ' number becomes the characters H, K and ` (39, 42, 63), so the chunk is "3HK`".
      For Counter = 1 To Len(StringToEncrypt)
         Randomize()                                                              ' Initialize seed to a random number.
         RandomNumber = Int(19 * Rnd() + 10)                                      ' Get number from 10 to 28
         NextCharacter = Mid(StringToEncrypt, Counter, 1)                         ' Get next character
         ASCIINumber = Asc(NextCharacter)                                         ' Convert to ASCII Number
         NewASCII = 256 - ASCIINumber                                             ' Negate it
         Calculation = NewASCII + 99
         DivideNumber = Calculation * RandomNumber                                ' Jumble the ASCII number
         ' The product, 100..354 times 10..28, always has four digits for character codes 0 to
         ' 255. The spliced number therefore has six digits, which is the layout Decrypt expects.
         FinalNumber = CDbl(Mid(CStr(DivideNumber), 1, 2) & CStr(RandomNumber) & Mid(CStr(DivideNumber), 3, 2))
         ' Arrange the parts of the newly jumbled part

         ' Calculate the length of the new number when it is converted to Base 93
         For I = 0 To 5
            ' MaxPwr ends as the highest power of 93 not exceeding the number. For 341280 that is
            ' 2, because 93^2 = 8649 and 93^3 = 804357.
            If (FinalNumber / (93 ^ I)) >= 1 Then MaxPwr = I
         Next I
         TempEncrypted = ""

         ' Divide final number by 93^n starting at largest Pwr and working down to 0.  Take Int() and add 33
         ' to get a final character for the encrypted string.  Assign this character to the end of the encrypted
         ' string each time, subtracting (Int() * 93^n) from the final number each time before the next iteration.
         For Pwr = MaxPwr To 0 Step -1
            TempEncrypted = TempEncrypted & Chr(Int(FinalNumber / (93 ^ Pwr)) + 33)
            FinalNumber = FinalNumber Mod (93 ^ Pwr)
         Next Pwr

         ' Put the length of the new number as a digit at the start, then the
         ' "base 93" number generated above.
         Encrypt = Encrypt & Len(TempEncrypted) & TempEncrypted
      Next Counter

      Windows.Forms.Cursor.Current = OldCursor
      Exit Function

' Any runtime error resumes at the next statement, so a bad character produces partial output
' instead of an exception.
TrapError:
      ErrNum = Err.Number
      Err.Clear()
      Resume Next
   End Function
   ' -----------------------------------------------------------------------------
   Public Function Decrypt(ByVal StringToDecrypt As String) As String
      On Error GoTo TrapError

      Dim Counter As Double
      Dim LenNumber As Short
      Dim NextNumber As String
      Dim FinalNumber As Double
      Dim I As Short
      Dim ErrNum As Integer
      Dim JumbledNumber As Short, TrueLength As Short, RandomNumber As Short, NewASCII As Short
      Dim NextCharacter As String
      Dim OldCursor As Object

      OldCursor = Windows.Forms.Cursor.Current
      Windows.Forms.Cursor.Current = Cursors.WaitCursor

      Decrypt = ""

      ' Unscramble string by breaking it up into chunks and using it to assign consecutive characters.
      ' Each chunk starts with a digit giving the length of the following substring (NextNumber).
      For Counter = 1 To Len(StringToDecrypt)                     ' Break up scrambled string
         ' Get the length of the next chunk
         LenNumber = CShort(Mid(StringToDecrypt, Counter, 1))
         ' Get the chunk itself
         NextNumber = Mid(StringToDecrypt, Counter + 1, CInt(LenNumber))

         FinalNumber = 0
         For I = 1 To Len(NextNumber)                          ' Convert character to a number
            FinalNumber = FinalNumber + (Asc(Mid(NextNumber, I, 1)) - 33) * 93 ^ (Len(NextNumber) - I)
            ' The first character is multiplied by 93 ^ (string length - position).  This continues
            ' for each character retrieved.
         Next
         RandomNumber = CShort(Mid(CStr(FinalNumber), 3, 2))
         JumbledNumber = CShort(Mid(CStr(FinalNumber), 1, 2) & Mid(CStr(FinalNumber), 5, 2))
         TrueLength = CShort(JumbledNumber / RandomNumber)
         NewASCII = CShort(TrueLength - 99)
         ' Arrange and groups digits of final number to create working numbers
         JumbledNumber = 256 - NewASCII
         '  Negate and convert back ASCII Number
         NextCharacter = Chr(JumbledNumber)
         ' Convert back to text
         Decrypt = Decrypt & NextCharacter
         ' Reassemble String
         Counter = Counter + LenNumber
         ' Jump to Next Valid Character
      Next
      Windows.Forms.Cursor.Current = OldCursor
      Exit Function

' Errors from malformed input, such as a non-digit length character, are cleared and execution
' resumes at the next statement, so no exception reaches the caller.
TrapError:
      ErrNum = Err.Number
      Err.Clear()
      Resume Next
   End Function
   Public Function Is64bit() As Boolean
      Dim retval As Integer
      Dim Wow64Process As Boolean = False
      Dim Kernel As String = "kernel32"
      Dim hModule As Integer
      hModule = GetModuleHandle(Kernel)
      Dim procName As String = "IsWow64Process"
      Dim proc As Integer
      ' IsWow64Process is looked up in kernel32 and only called if it is exported. The result is
      ' True only for a 32-bit process running under WOW64, and False on 32-bit Windows or when
      ' the lookup fails.
      proc = GetProcAddress(hModule, procName)
      If proc > 0 Then
         IsWow64Process(GetCurrentProcess(), Wow64Process)
      End If
      Return Wow64Process
   End Function
End Module
