' Checks whether a requested report may run, and provides small helpers for dates, file names,
' paths and CSV records. InitialiseReport resets the shared report settings held in module-level
' variables. It then finds the report number for the six-character code by scanning the report,
' search and tool name tables in turn. Next it refuses the request when the data connection,
' licence type, readiness mark or user access list does not allow it, and for two licence types it
' ends by calling CheckReportValid. Many routines here write to shared variables such as sX, sTxt,
' N, K and iMsgR, so those values do not survive a call.
Partial Module AllCommonStuff

    ''' <summary>
    ''' Callers must test ReportIsValid after the call. Failed checks show a message and clear it,
    ''' and some also exit early. RptNbr stays set for the code that runs the report.
    ''' </summary>
    Public Sub InitialiseReport(ByRef RptNo As String, ByRef ReportIsValid As Boolean)
        AccountsLoadedByCode = False
        AccountsLoadedByID = False
        AccumulateInvoice = 0
        DateRange.OnlyToNeeded = 0
        DateRange.OnlyFromNeeded = 0
        DateRangeMth.OnlyToNeeded = 0
        DateRangeMth.OnlyFromNeeded = 0
        DateRange.AnyDateRange = 0
        DateRangeMth.AnyDateRange = 0
        NeedInclusiveSales = False 'default to no sales gets, only Credit Memos
        NoProgressBar = False
        UseOnlyToDate = 0
        UseOnlyFromDate = 0
        ReportIsValid = True
        PrintToPrinter = 0
        PrintToFile = -1  'ie TRUE - Break down along lines is preferred
        OutputFileType = "EXCEL"
        BodyFont = 9
        TotArySub = 0
        HdgText2 = ""
        SeparateLocations = False
        ExcelOutputFile = True 'should change by report to CSV, HTML or Excel
        If DebugMode = "ON" Then N = MsgBox("Start Initialise", MsgBoxStyle.Information, "Debug")
        ' RptNbr is cleared first so that each lookup block below runs only while no earlier table
        ' has matched.
        RptNbr = 0
        If RptNbr = 0 Then
            For I = 0 To (TotalReports - 1)
                ' Each table entry holds its code in the first six characters, padded with spaces,
                ' so RTrim lets "GL    " match "GL". The number is read as three characters from
                ' RptNbrPos, and Val gives 0 if they hold no digits.
                If RTrim(Left(RptNames(I), 6)) = RptNo Then
                    RptNbr = Val(Mid(RptNames(I), RptNbrPos, 3))
                    Exit For
                End If
            Next
        End If
        If RptNbr = 0 Then
            For I = 0 To (TotalSearchs - 1)
                If RTrim(Left(SearchNames(I), 6)) = RptNo Then
                    RptNbr = Val(Mid(SearchNames(I), SearchRptNbrPos, 3))
                    Exit For
                End If
            Next
        End If
        If RptNbr = 0 Then
            For I = 0 To (TotalTools - 1)
                If RTrim(Left(ToolNames(I), 6)) = RptNo Then
                    RptNbr = Val(Mid(ToolNames(I), ToolRptNbrPos, 3))
                    Exit For
                End If
            Next
        End If
        ' Zero here means the code was found in none of the three tables, or its number field read
        ' as zero.
        If RptNbr = 0 Then
            iMsgR = MsgBox("Please select a report", MsgBoxStyle.Information, "Report Selection")
            ReportIsValid = False
            Exit Sub
        End If
        ' In direct ODBC mode a data file name and both connection flags are all required. If any
        ' one is missing, the report is refused.
        If (MYOBInterface = "ODBC") And (DataSource.ODBCMode = "Direct") And ((DataSource.ODBCDataFile = "") Or (RptODBC = 0) Or (ODBCConnected = 0)) Then
            sX = "Please use Setup / MYOB Connection to connect your data file" & vbCrLf
            iMsgR = MsgBox(sX, MsgBoxStyle.Information, "Data File")
            ReportIsValid = False
            Exit Sub
        End If
        If (MYOBInterface = "API") And (GotCompanyInfo = False) Then
            sX = "Please use Setup / MYOB Connection to connect your data file" & vbCrLf
            iMsgR = MsgBox(sX, MsgBoxStyle.Information, "Data File")
            ReportIsValid = False
            Exit Sub
        End If
        ' Number ranges used below: under 200 comes from the report table, 200 to 219 from
        ' searches and 220 to 299 from tools. Licence type "SR" refuses anything above 200.
        If SKVersionType = "SR" Then
            If RptNbr > 200 Then
                sTxt = "A trial version of CPReports includes the Reports only" & vbCrLf
                N = MsgBox(sTxt, MsgBoxStyle.Information, "Licence options")
                ReportIsValid = False
                Exit Sub
            End If
        End If
        If SKVersionType = "SK" Or SKVersionType = "PK" Then
            ' Each table is scanned again for the matching code to read its single readiness
            ' character at the Hux position. When APIDriver is set, any mark other than "H" clears
            ' ReportIsValid. These checks do not exit, so later checks still run and may show
            ' further messages.
            If RptNbr < 200 Then
                For I = 0 To (TotalReports - 1)
                    If RTrim(Left(RptNames(I), 6)) = RptNo Then
                        If APIDriver And Mid(RptNames(I), RptHuxPos, 1) <> "H" Then
                            sX = "This report is not ready for use with AccountRight Live" & vbCrLf
                            iMsgR = MsgBox(sX, MsgBoxStyle.Information, "API requirements")
                            ReportIsValid = False
                        End If
                    End If
                Next
            End If
            If RptNbr >= 200 And RptNbr <= 219 Then
                For I = 0 To (TotalSearchs - 1)
                    If RTrim(Left(SearchNames(I), 6)) = RptNo Then
                        If APIDriver And Mid(SearchNames(I), SearchRptHuxPos, 1) <> "H" Then
                            sX = "This Search option is not ready for use with AccountRight Live" & vbCrLf
                            iMsgR = MsgBox(sX, MsgBoxStyle.Information, "API requirements")
                            ReportIsValid = False
                        End If
                    End If
                Next
            End If
            If RptNbr >= 220 And RptNbr <= 299 Then
                For I = 0 To (TotalTools - 1)
                    If RTrim(Left(ToolNames(I), 6)) = RptNo Then
                        sX = Mid(ToolNames(I), ToolRptHuxPos, 1)
                        If APIDriver And Mid(ToolNames(I), ToolRptHuxPos, 1) <> "H" Then
                            sX = "This Tool option is not ready for use with AccountRight Live" & vbCrLf
                            iMsgR = MsgBox(sX, MsgBoxStyle.Information, "API requirements")
                            ReportIsValid = False
                        End If
                    End If
                Next
            End If
        End If
        ' For licence type "ST", numbers below 220 are refused.
        If SKVersionType = "ST" Then
            If RptNbr < 220 Then
                sTxt = "Your CPReports licence includes the Tools options only" & vbCrLf
                N = MsgBox(sTxt, MsgBoxStyle.Information, "Licence options")
                ReportIsValid = False
            End If
            If RptNbr > 220 Then
                For I = 0 To (TotalTools - 1)
                    If RTrim(Left(ToolNames(I), 6)) = RptNo Then
                        If APIDriver And Mid(ToolNames(I), ToolRptHuxPos, 1) <> "H" Then
                            sX = "This feature is not ready for use with AccountRight software" & vbCrLf
                            iMsgR = MsgBox(sX, MsgBoxStyle.Information, "API requirements")
                        End If
                    End If
                Next
            End If
        End If
        ' Each user's UserIDReport string is a run of three-digit report numbers, e.g. "005012201"
        ' holds 5, 12 and 201. The loop compares the first three characters and drops them until
        ' it finds a match or the string is empty. The administrator name skips this check, and a
        ' user name not found in the list is not refused.
        If UserAccessActive Then
            sX = UCase(DataSource.ODBCUserID)
            If sX <> "ADMINISTRATOR" Then
                Okay = False
                ' Names are scanned from index 1 to TotUserSub. The first name that matches
                ' decides the result, and Exit For ends the scan.
                For UserSub = 1 To TotUserSub
                    If UCase(UserIDName(UserSub)) = sX Then
                        sX1 = UserIDReport(UserSub)
                        Do While Len(sX1) > 0
                            N = Val(Left(sX1, 3))
                            If N = RptNbr Then
                                Okay = True
                                Exit Do
                            End If
                            If Len(sX1) > 3 Then
                                sX1 = Mid(sX1, 4)
                            Else
                                sX1 = ""
                            End If
                        Loop
                        If Okay = False Then
                            sTxt = "This report is not included in the report list for User: " & sX & vbCrLf & vbCrLf
                            sTxt = sTxt + "Report access is set up in CPReports by the MYOB Administrator" & vbCrLf
                            iMsgR = MsgBox(sTxt, MsgBoxStyle.Information, "User Access Control")
                            ReportIsValid = False
                        End If
                        Exit For
                    End If
                Next
            End If
        End If
        ' For "SR" and "PR" a last check compares the request with the licensed report numbers.
        ' That check shows its own message when it fails.
        If SKVersionType = "SR" Or SKVersionType = "PR" Then
            If CheckReportValid(RptNo) = False Then ReportIsValid = False
        End If
    End Sub


    ''' <summary>
    ''' Returns True as soon as RptNo is found with a number equal to SKReport1, or to SKReport2
    ''' when that is above zero. SKReport1 below 200 picks the report table, otherwise the tool
    ''' table, so both licensed numbers are looked for in that one table. Without a match, the names
    ''' of the licensed entries gathered during the scan are shown and the result is False.
    ''' </summary>
    Public Function CheckReportValid(ByRef RptNo As String) As Boolean
        Dim iNbr As Short
        Dim iRslt As Short

        CheckReportValid = True
        sTxt = "Your CPReports licence includes the follow reports only:" & vbCrLf
        If SKReport1 < 200 Then
            For iNbr = 0 To TotalReports - 1
                sX = RTrim(Left(RptNames(iNbr), 6))
                iRslt = Val(Mid(RptNames(iNbr), RptNbrPos, 3))
                If sX = RptNo Then
                    If iRslt = SKReport1 Then Exit Function
                    If SKReport2 > 0 And iRslt = SKReport2 Then Exit Function
                End If
                ' Names are added on every pass, but the message is reached only when the loop
                ' finishes without a match.
                If iRslt = SKReport1 Then sTxt = sTxt & vbCrLf & Space(15) & Mid(RptNames(iNbr), RptNamePos)
                If iRslt = SKReport2 Then sTxt = sTxt & vbCrLf & Space(15) & Mid(RptNames(iNbr), RptNamePos)
            Next
        Else
            For iNbr = 0 To TotalTools - 1
                sX = RTrim(Left(ToolNames(iNbr), 6))
                iRslt = Val(Mid(ToolNames(iNbr), ToolRptNbrPos, 3))
                If sX = RptNo Then
                    If iRslt = SKReport1 Then Exit Function
                    If SKReport2 > 0 And iRslt = SKReport2 Then Exit Function
                End If
                If iRslt = SKReport1 Then sTxt = sTxt & vbCrLf & Space(15) & "Tools: " & Mid(ToolNames(iNbr), ToolRptNamePos)
                If iRslt = SKReport2 Then sTxt = sTxt & vbCrLf & Space(15) & "Tools: " & Mid(ToolNames(iNbr), ToolRptNamePos)
            Next
        End If
        iNbr = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Report selection")
        CheckReportValid = False
    End Function

    ''' <summary>
    ''' Checks the day against the month's length, with positions chosen by WinDateFormat. "DMY"
    ''' reads the day from characters 1-2 and the month from 4-5, and any other format swaps them.
    ''' The two-digit year comes from position 9 in a 10-character string, or from position 7
    ''' otherwise, so "29/02/2024" gives 24. Separators and the year itself are not checked.
    ''' </summary>
    Public Function CheckDate(ByRef sXDate As String) As Boolean
        Dim CMth As Short
        Dim CDay As Short
        Dim CYear As Short

        If WinDateFormat = "DMY" Then
            CDay = Val(Left(sXDate, 2))
            CMth = Val(Mid(sXDate, 4, 2))
            If Len(sXDate) = 10 Then
                CYear = Val(Mid(sXDate, 9, 2))
            Else
                CYear = Val(Mid(sXDate, 7, 2))
            End If
        Else
            CDay = Val(Mid(sXDate, 4, 2))
            CMth = Val(Mid(sXDate, 1, 2))
            If Len(sXDate) = 10 Then
                CYear = Val(Mid(sXDate, 9, 2))
            Else
                CYear = Val(Mid(sXDate, 7, 2))
            End If
        End If
        CheckDate = True
        ' A month outside 1 to 12 matches no case below, so this False stands.
        If CMth < 1 Or CMth > 12 Then CheckDate = False
        Select Case CMth
            Case 1, 3, 5, 7, 8, 10, 12
                If CDay < 1 Or CDay > 31 Then CheckDate = False
            Case 2
                If CDay < 1 Or CDay > 29 Then CheckDate = False
                If CDay = 29 Then
                    Dim lYear As Short
                    ' Years above 80 become 19xx and the rest 20xx. So 24 becomes 2024, a leap
                    ' year, and day 29 passes. 81 becomes 1981, not divisible by 4, and is
                    ' refused. 00 becomes 2000, divisible by 400, so it is a leap year.
                    If CYear > 80 Then
                        lYear = 1900 + CYear
                    Else
                        lYear = 2000 + CYear
                    End If
                    If (lYear Mod 4) = 0 Then
                        If (lYear Mod 100) = 0 And (lYear Mod 400) <> 0 Then
                            ' Divisible by 100 but not by 400 so not a leap year
                            CheckDate = False
                        End If
                    Else
                        ' NOT divisible by 4 so by definition not a leap year
                        CheckDate = False
                    End If
                End If
            Case 4, 6, 9, 11
                If CDay < 1 Or CDay > 30 Then CheckDate = False
        End Select
    End Function

    ''' <summary>
    ''' For 70, 71 and 72 it shows a disk message and returns "R". Any other number shows a general
    ''' message, closes all open files and ends the program, so no value comes back. The message
    ''' includes Err.Number and Err.Description, so this must be called while the error is still
    ''' current.
    ''' </summary>
    Public Function GError(ByRef iErrNbr As Short) As String
        Dim s As String
        Dim bSummaryError As Short
        Dim sTstMsg As String

        GError = ""
        s = vbCrLf
        sTstMsg = ""
        sX = ""
        bSummaryError = 0

        'assign the value to be returned depending on the error passed in 
        Select Case iErrNbr
            Case 70, 71, 72
                sTstMsg = "There is a problem accessing your disk." & s
                sTstMsg = sTstMsg & "Please check the disk and try again." & s
                GError = "R"
            Case Else
                ' bSummaryError is a Short and True stores -1, so Not bSummaryError is 0 and the
                ' tests below act as booleans.
                bSummaryError = True
        End Select


        If Not bSummaryError Then
            sX = sTstMsg
        Else
            sX = "An unrecoverable error has ocurred." & s
        End If


        sX = sX & " " & s
        sX = sX & "Error      " & Str(Err.Number) & s
        sX = sX & "Problem  " & Err.Description & s
        sX = sX & " " & s
        sX = sX & "For assistance please contact:" & s
        sX = sX & "    Jordan Smith, Sample Software Ltd" & s
        sX = sX & "    Phone (+00 0) 555 0100" & s
        sX = sX & "    Fax   (+00 0) 555 0101" & s
        sX = sX + vbCrLf
        iMsgR = MsgBox(sX)

        If bSummaryError Then
            FileClose()
            End
        End If
    End Function

    ''' <summary>
    ''' Tests a folder by creating a file named X in it and then deleting it. The handler stores any
    ''' error number except 58 in GotError, shows the description and resumes at the next line. A
    ''' stored error then gives False at the GotError test. With 58, GotError stays 0, so the file
    ''' is deleted and the result is True.
    ''' </summary>
    Public Function PathExist(ByRef sPath As String, ByRef GotError As Short) As Boolean
        'function to check the existence of a path
        On Error GoTo PathExistErr
        Dim iFileNbr As Short


        GotError = 0
        'try to create a file in the path 

        iFileNbr = FreeFile()
        FileOpen(iFileNbr, sPath & "\X", OpenMode.Output)
        FileClose(iFileNbr)


        If GotError <> 0 Then
            PathExist = False
            Exit Function
        End If

        Kill(sPath & "\X")
        PathExist = True
        Exit Function

PathExistErr:
        If Err.Number <> 58 Then
            GotError = Err.Number
        End If
        sTxt = "An error has occurred - " & Err.Description
        iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sHdg)
        Resume Next

    End Function

    ''' <summary>
    ''' Opens the file for input and closes it again. The handler records any error in GotError and
    ''' Resume Next carries on, so the result is 0 on error and True (-1 as a Short) when the open
    ''' succeeded.
    ''' </summary>
    Public Function FileExists(ByRef sFileName As String, ByRef GotError As Short) As Short
        'Function to check the existence of a file
        'Need file open / close to trap all errors
        Dim iFileNbr As Short

        On Error GoTo FileExistsErr

        GotError = 0

        iFileNbr = FreeFile()
        FileOpen(iFileNbr, sFileName, OpenMode.Input)
        FileClose(iFileNbr)


        If GotError <> 0 Then
            FileExists = 0
        Else
            FileExists = True
        End If
        Exit Function

FileExistsErr:
        GotError = Err.Number
        Resume Next
    End Function

    ''' <summary>
    ''' Calls the late-bound Scripting.FileSystemObject COM object. Its Boolean result is stored as
    ''' a Short, so True becomes -1.
    ''' </summary>
    Public Function DirExists(ByRef OrigFile As String) As Short
        'Use FSO to check directory
        Dim oFso As Object

        oFso = CreateObject("Scripting.FileSystemObject")
        DirExists = oFso.folderexists(OrigFile)
    End Function

    Public Sub CheckFName(ByRef sFileName As String, ByRef Okay As Boolean)
        'Okay checks that the file name in string sFileName
        '   - has only one period (".")
        '   - has no invalid characters (valid characters include upper and lower alpha chars,
        '       blank, hyphen, period, 0 to 9)
        '   - overall length checks depend on Excel or CSV and can change with time
        '   - zero length checks not done
        Okay = True
        FmtStr = sFileName
        CountChar(FmtStr, ".", iNbr)
        If iNbr > 1 Then Okay = False
        ' Any character outside the allowed set clears Okay, but the loop carries on. Only one
        ' message is shown at the end.
        For K = 1 To Len(sFileName)
            N = 0
            sX = Mid(sFileName, K, 1)
            If sX = " " Then N = -1
            If UCase(sX) >= "A" And UCase(sX) <= "Z" Then N = -1
            If sX >= "0" And sX <= "9" Then N = -1
            If sX = "." Or sX = "-" Then N = -1
            If N = 0 Then Okay = False
        Next
        ' After the first period, at most 3 characters are allowed, or 4 when the name ends
        ' ".XLSX" and Excel2003 is False. In "Report.xlsx" the period is at 7 of 11, so 4
        ' characters follow and the name passes only in that case. A name with no period skips
        ' this check.
        N = 3
        If UCase(Right(sFileName, 5)) = ".XLSX" And Excel2003 = False Then
            N = 4
        End If
        K = InStr(sFileName, ".")
        If K Then
            If (Len(sFileName) - K) > N Then Okay = False
        End If
        If Okay = False Then iMsgR = MsgBox("Sorry - File name is not valid", , "File name")
    End Sub

    ''' <summary>
    ''' Reads one line from an already open file. iRslt stays 0 at end of file or when the record is
    ''' skipped, and becomes -1 only when the record is accepted. ParseCommas fills DataItems from
    ''' index 1. Each field then goes through ZapDollar and ZapComma, and through CheckBrackets
    ''' except for three report codes.
    ''' </summary>
    Public Sub GetCSVData(ByRef iFileNbr As Short, ByRef sFileAbbr As String, ByRef DataItems() As String, ByRef iNbrItems As Short, ByRef GotGap As Short, ByRef iRslt As Object, ByRef FmtBrktFound As Object, ByRef iRecordLen As Object)
        'Reads and parses one record from a file and does most reformatting
        Dim sRecord As String

        sRecord = ""
        iRslt = 0

        If EOF(iFileNbr) Then Exit Sub
        sRecord = LineInput(iFileNbr)
        iRecordLen = Len(sRecord)
        Call ParseCommas(sRecord, DataItems, iNbrItems)
        sX = DataItems(1)
        ' For the GST file the first field must have "-" or "/" at positions 3 and 6, as in
        ' "01/07/24". Other lines are skipped before any reformatting.
        If sFileAbbr = GSTName Then
            If Mid(sX, 3, 1) <> "-" And Mid(sX, 3, 1) <> "/" Then Exit Sub
            If Mid(sX, 6, 1) <> "-" And Mid(sX, 6, 1) <> "/" Then Exit Sub
        End If
        For iNbr = 1 To iNbrItems
            FmtStr = DataItems(iNbr)
            Call ZapDollar(FmtStr)
            Call ZapComma(FmtStr)
            If RptNo <> "JBGT" And RptNo <> "PLBGT" And RptNo <> "PLWLY" Then
                Call CheckBrackets(FmtStr, FmtBrktFound)
            End If
            DataItems(iNbr) = FmtStr
        Next
        ' A blank first field for GL or ITS, or a blank second field for INV, skips the record
        ' unless GotGap is nonzero. A nonzero GotGap lets such rows through.
        If DataItems(1) = "" Then
            If (sFileAbbr = "GL" Or sFileAbbr = "ITS") And GotGap = 0 Then Exit Sub
        End If
        If DataItems(2) = "" Then
            If sFileAbbr = "INV" And GotGap = 0 Then Exit Sub
        End If
        iRslt = -1
    End Sub


End Module
