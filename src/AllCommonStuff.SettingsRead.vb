Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts

Partial Module AllCommonStuff

'XX Note one definition only for each column
'.. per version

    ''' <summary>
    ''' Handles one settings line. Unknown keys are ignored, and when a key appears twice the later
    ''' line wins. Within this module a String argument picks this overload over the public Object
    ''' one.
    ''' </summary>
    Private Sub AssignValue(ByVal sX As String) '===============================================
        Dim Key As String
        Dim Value As String
        Value = ""
        'Format of valid lines is KEYWORD = VALUE
        'KEYWORDS must match variable names
        'Ignore blank lines and line starting with '

        If Left(sX, 1) = "'" Or Len(sX) = 0 Then Exit Sub 'blank lines falls in here

        ' A line that reaches this point must contain "=". Without one, InStr gives 0 and Left
        ' with a length of -1 raises an error. The split is at the first "=", so "BottomText=A=B"
        ' gives the value "A=B".
        N = InStr(sX, "=")
        ' Keys are matched exactly, case-sensitively and untrimmed. "CompanyName = X" yields the
        ' key "CompanyName " and is ignored, and a matched value keeps any leading space.
        Key = Left(sX, N - 1)
        Value = Mid(sX, N + 1)

        If Value Is Nothing Then Value = "" 'Nothing actually resets the field - not wanted

        'NOTE: data is delivered as VALUES not ACSII codes
        'APIDataFile and APIFileUID have been converted to CFile and Code / URI

        'Ignore Key to API - datafile

        If Key = "APIDataFile" Then sX = ""
        If Key = "APIFileUID" Then APIFileUID = Value
        If Key = "APILocation" Then APILocation = Value
        If Key = "APIUserName" Then APIUsername = Value '2.1.5.1
        If Key = "APIUserID" Then APIUserID = Value '2.1.5.1
        ' The password is stored encrypted in the file and decrypted as it is loaded.
        If Key = "APIPassword" Then APIPassword = MYOBODBC.Decrypt(Value)
        If Key = "APIRemote" Then APIRemote = Value
        If Key = "APIServerName" Then APIServerName = Value '2.1.5.1

        If Key = "CompanyName" Then CompanyName = Value
        ' Val reads only the leading number and gives 0 when there is none, so "12cm" sets 12 and
        ' "abc" sets 0. For Short fields, a result outside -32768 to 32767 raises an overflow
        ' error.
        If Key = "FirstMonth" Then FirstMonth = Val(Value)
        If Key = "HeadingFont" Then HeadingFont = Val(Value)

        If Key = "AllowBlankOrders" Then AllowBlankOrders = Val(Value)
        If Key = "BarcodeField" Then BarcodeField = Value
        If Key = "BasePriceLevel" Then BasePriceLevel = Value
        If Key = "BodyFont" Then BodyFont = Val(Value)
        If Key = "DateFromKeys" Then DatefromKeys = Val(Value) 'Refers to date of returns screen only
        If Key = "DebugMode" Then DebugMode = Value
        If Key = "DefaultUOM" Then DefaultUOM = Value
        If Key = "LSLines" Then LSLines = Val(Value)
        If Key = "PTLines" Then PTLines = Val(Value)

        'Used in the ArOrderNew (the resized qty form)
        If Key = "EANPrefixField" Then EANPrefixField = Value
        If Key = "ConversionField" Then ConversionField = Val(Value)

        If Key = "ExcludeHeadOff" Then ExcludeHeadOff = Val(Value)
        If Key = "GroupBoxType" Then GroupBoxType = Value
        If Key = "GroupBoxNbr" Then GroupBoxNbr = Val(Value)
        If Key = "GroupBoxText" Then GroupBoxText = Value
        If Key = "HeadOffIDText" Then HeadOffIDText = Value
        If Key = "HeadOfficeText" Then HeadOfficeText = Value
        If Key = "InvoiceType" Then InvoiceType = Val(Value)
        If Key = "InvoiceStatus" Then InvoiceStatus = Val(Value)
        If Key = "NewPageFlag" Then NewPageFlag = Val(Value)
        If Key = "NoHeadingsRqd" Then NoHeadingsRqd = Val(Value)

        'ODBC details
        'Note: uid is usernam in C#
        '      pwd is psssword in c#

        If Key = "ODBCMode" Then DataSource.ODBCMode = Value 'live or demo
        If Key = "ODBCUserID" Then DataSource.ODBCUserID = Value 'usual word (lowercase)
        If Key = "ODBCPassword" Then DataSource.ODBCPassword = MYOBODBC.Decrypt(Value)
        If Key = "ODBCDataFile" Then DataSource.ODBCDataFile = Value
        If Key = "ODBCProduct" Then DataSource.ODBCProduct = Value
        If Key = "ODBCDriver" Then DataSource.ODBCDriver = Value

        If Key = "PrintAddressNbr" Then PrintAddressNbr = Val(Value)
        If Key = "PrintBalForward" Then PrintBalForward = Val(Value)
        'CVeri11248 Modifications of invoice group statement to email
        If Key = "PrintCompanyHdr" Then PrintCompanyHdr = Val(Value)
        If Key = "PrintCardAddress" Then PrintCardAddress = Val(Value) 'Empty Invoice Reports
        If Key = "PrintCardName" Then PrintCardName = Val(Value)
        If Key = "PrintCardID" Then PrintCardID = Val(Value)
        If Key = "PrintGroupDisc" Then PrintGroupDisc = Val(Value)
        If Key = "PrintGSTNo" Then PrintGSTNo = Val(Value)
        If Key = "PrintHeadOffID" Then PrintHeadOffID = Val(Value)
        If Key = "PrintInvNbr" Then PrintInvNbr = Val(Value)
        If Key = "PrintOrder" Then PrintOrder = Val(Value)
        'End of modifications
        If Key = "PrintOrderandInvoice" Then PrintOrderandInvoice = Val(Value)
        If Key = "PrintAgeing" Then PrintAgeing = Val(Value) 'CVeri47102
        If Key = "PrintText" Then PrintText = Val(Value)
        If Key = "PrintToPrinter" Then PrintToPrinter = Val(Value)
        If Key = "QtyDecimals" Then QtyDecimals = Val(Value)
        If Key = "ReportFormat" Then ReportFormat = Value 'can be CS or COS or CO

        If Key = "RetainPW" Then
            ' The decrypted text must be exactly "YES" to set RetainPW to -1 (True). Any other
            ' text, "yes" included, sets 0. Reusing sX changes only this call's ByVal copy.
            sX = MYOBODBC.Decrypt(Value)
            If sX = "YES" Then
                My.Forms.Preferences.RetainPW = -1
            Else
                My.Forms.Preferences.RetainPW = 0
            End If
        End If


        If Key = "SelectionBasis" Then SelectionBasis = Value
        If Key = "SendEmail" Then SendEmail = Val(Value)
        If Key = "StatementDateOnly" Then StatementDateOnly = Val(Value)
        If Key = "StatementFormat" Then StatementFormat = Val(Value)
        If Key = "StatementChoice" Then StatementChoice = Value
        If Key = "StoreBoxType" Then StoreBoxType = Value
        If Key = "StoreBoxNbr" Then StoreBoxNbr = Val(Value)
        If Key = "StoreBoxText" Then StoreBoxText = Value
        If Key = "Underline" Then Underline = Val(Value)
        If Key = "UnderLineLength" Then UnderLineLength = Value
        If Key = "UnderLineStyle" Then UnderLineStyle = Value
        If Key = "UserKey" Then UserKey = Value
        If Key = "UserName" Then UserName = Value
        'THESE HAVE BEEN CHANGED TO CONFORM WITH STATEMENTS
        If Key = "XMLCreateReport" Then XMLCreateReport = Val(Value)
        If Key = "XMLCreateFile" Then XMLCreateFile = Val(Value)
        If Key = "XMLInvoicePerFile" Then XMLInvoicePerFile = Val(Value)
        If Key = "XMLRunMode" Then XMLRunMode = Value 'Normal, Manual, Automatic

        If Key = "CompanyLine" Then CompanyLine = Val(Value)
        If Key = "CompanyLeft" Then CompanyLeft = Val(Value)
        If Key = "Company2Line" Then Company2Line = Val(Value)
        If Key = "Company2Left" Then Company2Left = Val(Value)
        If Key = "AddressLeft" Then AddressLeft = Val(Value)
        If Key = "AddressLine" Then AddressLine = Val(Value)
        'XX This is about 4 lines lower and well below the body sometimes (the duplicate company name line)
        If Key = "LowerRACompanyLine" Then LowerRACompanyLine = Val(Value)
        If Key = "MonthLeft" Then MonthLeft = Val(Value)
        If Key = "MonthLine" Then MonthLine = Val(Value)
        If Key = "PageNbrLeft" Then PageNbrLeft = Val(Value)
        If Key = "PageNbrLine" Then PageNbrLine = Val(Value)
        If Key = "BodyTopLine" Then BodyTopLine = Val(Value)
        If Key = "BalanceLine" Then BalanceLine = Val(Value)
        If Key = "AgeHdgLine" Then AgeHdgLine = Val(Value)
        If Key = "AgeDetailLine" Then AgeDetailLine = Val(Value)

        If Key = "BottomText" Then BottomText = Value
        If Key = "BottomTextLine" Then BottomTextLine = Val(Value)
        If Key = "BottomTextJustify" Then BottomTextJustify = Value
        'Changes to print areas will include changes to decimal points, alignment, font type, bold, italic etc

        If Key = "DateCol" Then DateCol = Value
        If Key = "RefCol" Then RefCol = Value
        If Key = "Ref2Col" Then Ref2Col = Value
        If Key = "AmtCol" Then AmtCol = Value
        If Key = "Amt2Col" Then Amt2Col = Value
        If Key = "DescrCol" Then DescrCol = Value
        If Key = "DebitCol" Then DebitCol = Value
        If Key = "CreditCol" Then CreditCol = Value
        If Key = "BalanceCol" Then BalanceCol = Value
        If Key = "Box1Col" Then Box1Col = Value
        If Key = "Box2Col" Then Box2Col = Value
        If Key = "Box3Col" Then Box3Col = Value
        If Key = "Box4Col" Then Box4Col = Value

    End Sub

    ''' <summary>
    ''' Acts only on MYOBPATH, matched in any case, but every line passed in is counted in
    ''' IniFileLinesAssigned. The same "=" rule applies as in the private overload.
    ''' </summary>
    Public Sub AssignValue(ByRef sX As Object) '===============================================
        Dim Key As String
        Dim Value As String

        N = InStr(sX, "=")
        Key = Left(sX, N - 1)
        Value = Mid(sX, N + 1)

        If UCase(Key) = "MYOBPATH" Then
            MyobPath = Value
            ' Guarantees a trailing backslash, so "C:\MYOB" becomes "C:\MYOB\". An empty value
            ' becomes "\".
            If Right(MyobPath, 1) <> "\" Then MyobPath = MyobPath & "\"
        End If

        IniFileLinesAssigned = IniFileLinesAssigned + 1

    End Sub
    ''' <summary>
    ''' Keys here match in any case. FoundDataSetTrdsAcs is only ever set, never cleared, so its
    ''' starting value is up to the caller.
    ''' </summary>
    Public Sub GetDataValues(ByRef sX As String, ByRef FoundDataSetTrdsAcs As Short) '================
        'will read instruction submitted by integrator
        Dim Key As String
        Dim Value As String

        N = InStr(sX, "=")
        Key = Left(sX, N - 1)
        Value = Mid(sX, N + 1)

        'now which of the fields do we handle?
        If UCase(Key) = "COMPANYNAME" Then ReportCompany = Value

        'Can have more than one account group
        If UCase(Key) = "ACCOUNTGROUP" Then
            ' AccountGroup is filled from index 1 and index 0 stays unused. TotalGroups is not
            ' reset here, so a second read appends to the first, and duplicate groups are kept.
            ' Two ACCOUNTGROUP lines give AccountGroup(1), AccountGroup(2) and TotalGroups 2.
            TotalGroups = TotalGroups + 1
            ReDim Preserve AccountGroup(TotalGroups)
            AccountGroup(TotalGroups) = Value
            ' True stored in a Short is -1.
            FoundDataSetTrdsAcs = True
        End If

    End Sub
End Module
