' Writes the current settings to GSSettings.Ini in the program data folder, one key=value line per
' setting, replacing any earlier file. The API and ODBC passwords are encrypted with
' MYOBODBC.Encrypt only when RetainPW is set. Otherwise the in-memory passwords are blanked and
' their lines are written empty. The RetainPW flag itself is stored as encrypted YES or NO text. A
' block of print positions and column settings follows the main settings, after lines that start
' with an apostrophe. A separate module holds one shared Excel interop Global instance.
Option Explicit On
Imports ADODB
Partial Module AllCommonStuff

    Public Sub WriteSystemFile()
        ' Writes a new Preference data file to the Program Data Folder.
        Dim SensitiveData As String
        Dim NewPassword As String
        Dim AccPassword As String
        SensitiveData = ""
        NewPassword = ""
        AccPassword = ""
        ' FileClose with no argument closes every file opened through FileOpen, so file number 1
        ' is free before it is reused below.
        FileClose()
        ' When RetainPW is false, both passwords are also cleared in memory, not just left out of
        ' the file, so later code in the session sees them empty.
        If Not Preferences.RetainPW Then
            APIPassword = ""
            DataSource.ODBCPassword = ""
        Else
            NewPassword = MYOBODBC.Encrypt(DataSource.ODBCPassword)
            SensitiveData = MYOBODBC.Encrypt(APIPassword)
        End If
        ' The flag is compared with -1, the numeric value of True in Visual Basic, and saved as
        ' encrypted YES or NO text rather than as its raw value; sX is not declared in this
        ' method, so whatever it held before is overwritten.
        If Preferences.RetainPW = -1 Then
            sX = "YES"
        Else
            sX = "NO"
        End If
        AccPassword = MYOBODBC.Encrypt(sX)
        ' Output mode creates the file or truncates an existing one, so every call rewrites the
        ' full set of keys.
        FileOpen(1, ProgramDataFolder & "\GSSettings.Ini", OpenMode.Output)

        ' ToString is only called when APIDataFile is set; otherwise the key is still written,
        ' with an empty value.
        If Not APIDataFile Is Nothing Then
            PrintLine(1, "APIDataFile=" & APIDataFile.ToString)
        Else
            PrintLine(1, "APIDataFile=")
        End If
        PrintLine(1, "APILocation=" & APILocation)
        PrintLine(1, "APIFileUID=" & APIFileUID)
        PrintLine(1, "APIUserName=" & APIUsername)
        PrintLine(1, "APIUserID=" & APIUserID)
        ' This holds the encrypted text only when RetainPW is set and is empty otherwise; the same
        ' applies to ODBCPassword below.
        PrintLine(1, "APIPassword=" & SensitiveData)
        PrintLine(1, "APIRemote=" & APIRemote)
        PrintLine(1, "APIServerName=" & APIServerName)

        PrintLine(1, "CompanyName=" & CompanyName)
        PrintLine(1, "FirstMonth=" & FirstMonth)
        PrintLine(1, "HeadingFont=" & HeadingFont)
        PrintLine(1, "AllowBlankOrders=" & AllowBlankOrders)
        PrintLine(1, "BarcodeField=" & BarcodeField)
        PrintLine(1, "BasePriceLevel=" & BasePriceLevel)
        PrintLine(1, "BodyFont=" & BodyFont)
        PrintLine(1, "DateFromKeys=" & DatefromKeys)
        PrintLine(1, "DebugMode=" & DebugMode)
        PrintLine(1, "DefaultUOM=" & DefaultUOM)
        PrintLine(1, "LSLines=" & LSLines)
        PrintLine(1, "PTLines=" & PTLines)
        PrintLine(1, "EANPrefixField=" & EANPrefixField)
        PrintLine(1, "ConversionField=" & ConversionField)
        PrintLine(1, "ExcludeHeadOff=" & ExcludeHeadOff)
        PrintLine(1, "GroupBoxType=" & GroupBoxType)
        PrintLine(1, "GroupBoxNbr=" & GroupBoxNbr)
        PrintLine(1, "GroupBoxText=" & GroupBoxText)
        PrintLine(1, "HeadOffIDText=" & HeadOffIDText)
        PrintLine(1, "HeadOfficeText=" & HeadOfficeText)
        PrintLine(1, "InvoiceType=" & InvoiceType)
        PrintLine(1, "InvoiceStatus=" & InvoiceStatus)
        PrintLine(1, "NewPageFlag=" & NewPageFlag)
        PrintLine(1, "NoHeadingsRqd=" & NoHeadingsRqd)
        ' The ODBC connection values come from DataSource; only the password is swapped for its
        ' encrypted form.
        PrintLine(1, "ODBCMode=" & DataSource.ODBCMode)
        PrintLine(1, "ODBCUserID=" & DataSource.ODBCUserID)
        PrintLine(1, "ODBCPassword=" & NewPassword)
        PrintLine(1, "ODBCDataFile=" & DataSource.ODBCDataFile)
        PrintLine(1, "ODBCProduct=" & DataSource.ODBCProduct)
        PrintLine(1, "ODBCDriver=" & DataSource.ODBCDriver)
        PrintLine(1, "PrintAddressNbr=" & PrintAddressNbr)
        PrintLine(1, "PrintBalForward=" & PrintBalForward)
        PrintLine(1, "PrintCompanyHdr=" & PrintCompanyHdr)
        PrintLine(1, "PrintCardAddress=" & PrintCardAddress)
        PrintLine(1, "PrintCardName=" & PrintCardName)
        PrintLine(1, "PrintCardID=" & PrintCardID)
        PrintLine(1, "PrintGroupDisc=" & PrintGroupDisc)
        PrintLine(1, "PrintGSTNo=" & PrintGSTNo)
        PrintLine(1, "PrintHeadOffID=" & PrintHeadOffID)
        PrintLine(1, "PrintInvNbr=" & PrintInvNbr)
        PrintLine(1, "PrintOrder=" & PrintOrder)
        PrintLine(1, "PrintOrderandInvoice=" & PrintOrderandInvoice)
        PrintLine(1, "PrintAgeing=" & PrintAgeing)
        PrintLine(1, "PrintText=" & PrintText)
        PrintLine(1, "PrintToPrinter=" & PrintToPrinter)
        PrintLine(1, "QtyDecimals=" & QtyDecimals)
        PrintLine(1, "ReportFormat=" & ReportFormat)
        PrintLine(1, "RetainPW=" & AccPassword)
        PrintLine(1, "SelectionBasis=" & SelectionBasis)
        PrintLine(1, "SendEmail=" & SendEmail)
        PrintLine(1, "StatementDateOnly=" & StatementDateOnly)
        PrintLine(1, "StatementFormat=" & StatementFormat)
        PrintLine(1, "StatementChoice=" & StatementChoice)
        PrintLine(1, "StoreBoxType=" & StoreBoxType)
        PrintLine(1, "StoreBoxNbr=" & StoreBoxNbr)
        PrintLine(1, "StoreBoxText=" & StoreBoxText)
        PrintLine(1, "Underline=" & Underline)
        PrintLine(1, "UnderLineLength=" & UnderLineLength)
        PrintLine(1, "UnderLineStyle=" & UnderLineStyle)
        PrintLine(1, "UserKey=" & UserKey)
        PrintLine(1, "UserName=" & UserName)
        PrintLine(1, "XMLCreateReport=" & XMLCreateReport)
        PrintLine(1, "XMLCreateFile=" & XMLCreateFile)
        PrintLine(1, "XMLInvoicePerFile=" & XMLInvoicePerFile)
        PrintLine(1, "XMLRunMode=" & XMLRunMode)
        ' These lines start with an apostrophe and separate the settings above from the print
        ' positions and column settings written below.
        PrintLine(1, "' ")
        PrintLine(1, "'  Users can change the following items ")
        PrintLine(1, "'  Adjust horizontal positions approx 10 units per cm")
        PrintLine(1, "' ")
        PrintLine(1, "CompanyLine=" & CompanyLine)
        PrintLine(1, "CompanyLeft=" & CompanyLeft)
        PrintLine(1, "Company2Line=" & Company2Line)
        PrintLine(1, "Company2Left=" & Company2Left)
        PrintLine(1, "AddressLeft=" & AddressLeft)
        PrintLine(1, "AddressLine=" & AddressLine)
        PrintLine(1, "LowerRACompanyLine=" & LowerRACompanyLine)
        PrintLine(1, "MonthLeft=" & MonthLeft)
        PrintLine(1, "MonthLine=" & MonthLine)
        PrintLine(1, "PageNbrLeft=" & PageNbrLeft)
        PrintLine(1, "PageNbrLine=" & PageNbrLine)
        PrintLine(1, "BodyTopLine=" & BodyTopLine)
        PrintLine(1, "BalanceLine=" & BalanceLine)
        PrintLine(1, "AgeHdgLine=" & AgeHdgLine)
        PrintLine(1, "AgeDetailLine=" & AgeDetailLine)
        PrintLine(1, "BottomText=" & BottomText)
        PrintLine(1, "BottomTextLine=" & BottomTextLine)
        PrintLine(1, "BottomTextJustify=" & BottomTextJustify)
        PrintLine(1, "DateCol=" & DateCol)
        PrintLine(1, "RefCol=" & RefCol)
        PrintLine(1, "Ref2Col=" & Ref2Col)
        PrintLine(1, "DescrCol=" & DescrCol)
        PrintLine(1, "DebitCol=" & DebitCol)
        PrintLine(1, "CreditCol=" & CreditCol)
        PrintLine(1, "BalanceCol=" & BalanceCol)
        PrintLine(1, "Box1Col=" & Box1Col)
        PrintLine(1, "Box2Col=" & Box2Col)
        PrintLine(1, "Box3Col=" & Box3Col)
        PrintLine(1, "Box4Col=" & Box4Col)

        ' Closing file number 1 flushes the written lines to disk and releases the number for the
        ' next FileOpen.
        FileClose(1)

    End Sub
End Module
''' <summary>
''' Holds one Excel interop Global instance, created by its New initializer and reachable anywhere
''' in the assembly through the Friend field.
''' </summary>
Module UpgradeSupport
    Friend ExcelGlobal_definst As New Microsoft.Office.Interop.Excel.Global

End Module
