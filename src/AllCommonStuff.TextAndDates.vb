Partial Module AllCommonStuff

    ''' <summary>
    ''' Keeps the last FmtLen characters and left-pads with zeros. "12345" with 3 gives "345", and
    ''' "7" with 3 gives "007".
    ''' </summary>
    Public Function RJustZero(ByRef Nbr As String, ByRef FmtLen As Object) As String
        Dim Zero As String
        RJustZero = ""
        N = 0
        K = Len(Nbr) + 1
        Do
            K = K - 1
            If K = 0 Then Exit Do
            RJustZero = Mid(Nbr, K, 1) & RJustZero
            N = N + 1
            If N = FmtLen Then Exit Do
        Loop
        If Len(RJustZero) < FmtLen Then
            Zero = New String("0"c, CInt(FmtLen - Len(RJustZero)))
            RJustZero = Zero & RJustZero
        End If
    End Function

    ''' <summary>
    ''' Truncates or space-pads to exactly iNbr characters and also writes the result back into
    ''' FmtStr. "ABC" with 5 gives "ABC  ".
    ''' </summary>
    Public Function RightSpace(ByRef FmtStr As String, ByRef iNbr As Short) As String
        FmtStr = Left(FmtStr, iNbr)
        If Len(FmtStr) < iNbr Then FmtStr = FmtStr & Space(iNbr - Len(FmtStr))
        RightSpace = FmtStr
    End Function

    ''' <summary>
    ''' Rounds half away from zero, and the result is written back through X. With N = 2, 2.345
    ''' becomes 2.35 and -2.345 becomes -2.35.
    ''' </summary>
    Public Function Roundit(ByRef X As Decimal, ByRef N As Integer) As Decimal
        X = Math.Sign(X) * Int(Math.Abs(X * 10 ^ N) + 0.5) / 10 ^ N
        Return Nothing
    End Function

    Public Function RTrimChar(ByRef FmtStr As String, ByRef sX As Object) As String
        RTrimChar = ""
        Do While Right(FmtStr, 1) = sX
            FmtStr = Left(FmtStr, Len(FmtStr) - 1)
        Loop
    End Function

    ''' <summary>
    ''' FmtStr becomes the text before the first tab. When there is no tab it becomes empty.
    ''' </summary>
    Public Function LeftofTab(ByRef FmtStr As String) As String
        LeftofTab = ""
        N = InStr(FmtStr, vbTab)
        If N > 0 Then
            FmtStr = Left(FmtStr, N - 1)
        Else
            FmtStr = ""
        End If
    End Function

    ''' <summary>
    ''' An empty sNewChar turns matches into spaces and then trims trailing spaces. "A,B," with ","
    ''' and "" gives "A B".
    ''' </summary>
    Public Function ReplaceChar(ByRef FmtStr As String, ByRef sOldChar As String, ByRef sNewChar As String) As String
        Dim i As Short

        For i = 1 To Len(FmtStr)
            If Mid(FmtStr, i, 1) = sOldChar Then
                If sNewChar = "" Then
                    Mid(FmtStr, i, 1) = " "
                Else
                    Mid(FmtStr, i, 1) = sNewChar
                End If
            End If
        Next i
        If sNewChar = "" Then FmtStr = RTrim(FmtStr)
        ReplaceChar = FmtStr
    End Function

    ''' <summary>
    ''' Rounds half away from zero in place. If the calculation raises an error, Resume Next skips
    ''' the assignment and Z is left unchanged.
    ''' </summary>
    Public Sub Roundup(ByRef Z As Decimal, ByRef N As Short)
        On Error GoTo L0
        Z = Math.Sign(Z) * Int(Math.Abs(Z * 10 ^ N) + 0.5) / 10 ^ N
        Exit Sub
L0:
        Resume Next
    End Sub

    ''' <summary>
    ''' Removes only "$" and ",". "$1,234.50" gives "1234.50", and every other character is kept.
    ''' </summary>
    Public Function MakeNumeric(ByRef FmtStr As String) As String
        MakeNumeric = ""
        For I = 1 To Len(FmtStr)
            If Mid(FmtStr, I, 1) <> "$" And Mid(FmtStr, I, 1) <> "," Then MakeNumeric = MakeNumeric & Mid(FmtStr, I, 1)
        Next I
    End Function

    ''' <summary>
    ''' Returns -1 (True) when every character is a digit. An empty string also returns -1.
    ''' </summary>
    Public Function AllNumbers(ByRef sX As String) As Short
        AllNumbers = -1
        For I = 1 To Len(sX)
            If InStr("0123456789", Mid(sX, I, 1)) = 0 Then
                AllNumbers = 0
                Exit For
            End If
        Next I
    End Function

    ''' <summary>
    ''' An empty string gives 0. Only the characters are checked, not their order, so "1-2" and
    ''' "(5)" both give -1.
    ''' </summary>
    Public Function IsNumeric_Renamed(ByRef FmtStr As String) As Short
        Dim i As Short

        If FmtStr <> "" Then
            IsNumeric_Renamed = -1
        Else
            IsNumeric_Renamed = 0
        End If

        For i = 1 To Len(FmtStr)
            If InStr("0123456789()-.,$", Mid(FmtStr, i, 1)) = 0 Then IsNumeric_Renamed = 0 : Exit For
        Next i
    End Function

    ''' <summary>
    ''' Collapses any run of trailing backslashes to exactly one. An empty path is returned
    ''' unchanged.
    ''' </summary>
    Public Function FixPath(ByRef FmtStr As String) As String
        If FmtStr <> "" Then
            'if string doesn't terminate with "\" - append it with "\"
            Do While Right(FmtStr, 1) = "\"
                FmtStr = Left(FmtStr, Len(FmtStr) - 1)
            Loop
            FixPath = FmtStr & "\"
        Else
            FixPath = FmtStr
        End If
    End Function

    ''' <summary>
    ''' Keeps letters, digits, space and the listed symbols. "%" is kept only when PercentSignOkay
    ''' is set before the call.
    ''' </summary>
    Public Sub StripSpecial(ByRef sChr As Object)
        sTemp = sChr
        sChr = ""

        For I = 1 To Len(sTemp)
            Okay = False
            If Asc(Mid(sTemp, I, 1)) = 46 Then Okay = True 'period (.)
            If Asc(Mid(sTemp, I, 1)) >= 48 And Asc(Mid(sTemp, I, 1)) <= 57 Then Okay = True 'numbers 0-9
            If Asc(Mid(sTemp, I, 1)) >= 65 And Asc(Mid(sTemp, I, 1)) <= 90 Then Okay = True 'letters A-Z
            If Asc(Mid(sTemp, I, 1)) >= 97 And Asc(Mid(sTemp, I, 1)) <= 122 Then Okay = True 'letters a-z
            If Mid(sTemp, I, 1) = "$" Then Okay = True 'dollar ($)
            If Mid(sTemp, I, 1) = ":" Then Okay = True 'colon (:)
            If Mid(sTemp, I, 1) = "-" Then Okay = True 'hyphen (-)
            If Mid(sTemp, I, 1) = "_" Then Okay = True 'underscore (_)
            If Mid(sTemp, I, 1) = "=" Then Okay = True 'equals (=)
            If Mid(sTemp, I, 1) = " " Then Okay = True 'space ( )
            If Mid(sTemp, I, 1) = """" Then Okay = True 'double quote (")
            If Mid(sTemp, I, 1) = "%" And PercentSignOkay Then Okay = True 'percent sign (%)

            If Okay Then sChr = sChr & Mid(sTemp, I, 1)
        Next I
    End Sub

    Public Sub Closedown()

        WriteSystemFile()

    End Sub

    ''' <summary>
    ''' sEndFY is dd/mm/yyyy or mm/dd/yyyy, depending on WinDateFormat. The result is yyyymm
    ''' followed by the month's length in that year, so an end month of 02 in 2024 gives 20240229.
    ''' </summary>
    Public Sub ResetENDDates(ByRef sEndFY As String, ByRef sEndYMD As String)
        Dim iTemp As Short

        If WinDateFormat = "DMY" Then 'Are current company dates in ddmmyyyy format?
            iMth = Val(Mid(sEndFY, 4, 2))
            iTemp = Date.DaysInMonth(Val(Mid(sEndFY, 7)), iMth)
            sEndYMD = Mid(sEndFY, 7) & Mid(sEndFY, 4, 2) & iTemp
        Else 'If mmddyyyy format then convert
            iMth = Val(Mid(sEndFY, 1, 2))
            iTemp = Date.DaysInMonth(Val(Mid(sEndFY, 7)), iMth)
            sEndYMD = Mid(sEndFY, 7) & Mid(sEndFY, 1, 2) & iTemp
        End If
    End Sub

    ''' <summary>
    ''' Only the leading four-digit year is changed. 2024-07-01 becomes 2023-07-01, and the month
    ''' and day text is kept as is.
    ''' </summary>
    Public Sub SetLastYearDates(ByRef sODBCFromDate As String, ByRef sODBCToDate As String)
        sX = Left(sODBCFromDate, 4)
        N = Val(sX)
        N = N - 1
        sODBCFromDate = N & Mid(sODBCFromDate, 5)
        sX = Left(sODBCToDate, 4)
        N = Val(sX)
        N = N - 1
        sODBCToDate = N & Mid(sODBCToDate, 5)
    End Sub

    ''' <summary>
    ''' Accepts "." or "/" as separators and needs exactly two of them. Day and month are padded to
    ''' two digits, so 5.7.2024 in DMY becomes 05/07/2024. On failure sOutDate stays empty and a
    ''' message is shown.
    ''' </summary>
    Public Sub CheckTheDate(ByRef sInDate As String, ByRef sOutDate As String)
        Dim sDD, sMM, sYYYY As String
        Dim iSlash, iX As Short
        Dim i As Short

        sOutDate = ""
        sX = sInDate

        If sInDate = "" Then
            GoTo X0
        End If

        'If sX contains "." replace with "/", count number of "/"s
        For i = 1 To Len(sX)
            If Mid(sX, i, 1) = "." Then Mid(sX, i, 1) = "/"
            ' Dots are converted before counting, so a mix such as 5.7/2024 also counts as two
            ' slashes.
            If Mid(sX, i, 1) = "/" Then iSlash = iSlash + 1
        Next i
        If iSlash <> 2 Then
            GoTo X0
        End If

        If WinDateFormat = "DMY" Then 'dd/mm/yyyy
            iX = InStr(sX, "/")

            sDD = Left(sX, iX - 1)
            sX = Mid(sX, iX + 1)
            If Len(sDD) = 1 Then sDD = "0" & sDD

            iX = InStr(sX, "/")

            sMM = Left(sX, iX - 1)
            sX = Mid(sX, iX + 1)
            If Len(sMM) = 1 Then sMM = "0" & sMM

            sYYYY = sX
            If Len(sYYYY) = 1 Then sYYYY = "0" & sYYYY
            sOutDate = sDD & "/" & sMM & "/" & sYYYY
        Else 'mm/dd/yyyy
            iX = InStr(sX, "/")

            sMM = Left(sX, iX - 1)
            sX = Mid(sX, iX + 1)
            If Len(sMM) = 1 Then sMM = "0" & sMM

            iX = InStr(sX, "/")

            sDD = Left(sX, iX - 1)
            sX = Mid(sX, iX + 1)
            If Len(sDD) = 1 Then sDD = "0" & sDD

            sYYYY = sX
            If Len(sYYYY) = 1 Then sYYYY = "0" & sYYYY
            sOutDate = sMM & "/" & sDD & "/" & sYYYY
        End If
X0:
        If sOutDate = "" Then
            iRslt = MsgBox("The date is not valid", MsgBoxStyle.Critical, "Bad Date")
        End If
    End Sub

    ''' <summary>
    ''' With FirstMonth 7 and CurrentYear 2024, the start is 20230701 and the end is 20240630.
    ''' With FirstMonth 1, both dates fall in CurrentYear.
    ''' </summary>
    Public Sub SetDatesForCurrentFile(ByRef sStartMYOBYearYMD As String, ByRef sEndMYOBYearYMD As String)
        Dim iYear As Short
        'SET DATES FOR CURRENT FILE
        '--------------------------------------
        sMM = CStr(FirstMonth)
        If Len(sMM) = 1 Then sMM = "0" & sMM

        If FirstMonth = 1 Then
            iYear = CurrentYear
        Else
            iYear = CurrentYear - 1
        End If
        sStartMYOBYearYMD = CStr(iYear) & sMM & "01"

        'Find month before start date for end date
        M = FirstMonth - 1
        ' A year starting in January ends in December, so month 0 wraps to 12.
        If M = 0 Then M = 12
        sMM = CStr(M)
        If Len(sMM) = 1 Then sMM = "0" & sMM
        DDV = Date.DaysInMonth(CurrentYear, M)
        sDD = CStr(DDV)
        sEndMYOBYearYMD = CStr(CurrentYear) + sMM + sDD
    End Sub

    Public Sub SetDatesForODBC(ByRef sFromDate As String, ByRef sToDate As String,
                               ByRef sODBCStartDate As String, ByRef sODBCFromDate As String, ByRef sODBCToDate As String,
                               ByRef sFromYMD As String, ByRef sToYMD As String, ByRef sStartFY As String, ByRef sEndFY As String,
                               ByRef sStartYMD As String, ByRef sEndYMD As String, ByRef ReportDate As String)
        Dim iTemp As Short
        Dim sTemp, sDaysMthsYrs As String

        'SET DATES FOR ODBC
        '------------------
        'Create ODBC format date
        If WinDateFormat = "DMY" Then 'dd/mm/yyyy
            sX = sFromDate
            sODBCFromDate = Right(sX, 4) & "-" & Mid(sX, 4, 2) & "-" & Left(sX, 2)
            sX = sToDate
            sODBCToDate = Right(sX, 4) & "-" & Mid(sX, 4, 2) & "-" & Left(sX, 2)
            ' DateString is always MM-dd-yyyy, so it is rearranged to day-month order before
            ' formatting.
            sTemp = Mid(DateString, 4, 2) & "-" & Left(DateString, 2) & "-" & Right(DateString, 4)
            sDaysMthsYrs = Format(sTemp, "dd mmmm yyyy")
            If Left(sDaysMthsYrs, 1) = "0" Then sDaysMthsYrs = Mid(sDaysMthsYrs, 2)
        Else 'mm/dd/yyyy
            sX = sFromDate
            sODBCFromDate = Right(sX, 4) & "-" & Mid(sX, 1, 2) & "-" & Mid(sX, 4, 2)
            sX = sToDate
            sODBCToDate = Right(sX, 4) & "-" & Mid(sX, 1, 2) & "-" & Mid(sX, 4, 2)
            sTemp = Mid(DateString, 1, 2) & "-" & Mid(DateString, 4, 2) & "-" & Right(DateString, 4)
            sDaysMthsYrs = Format(sTemp, "mmmm dd yyyy")
        End If

        'Get the number of months in period
        FstMthPd = Val(Mid(sODBCFromDate, 6, 2))
        LstMthPd = Val(Mid(sODBCToDate, 6, 2))
        If LstMthPd >= FstMthPd Then
            NbrMthsPd = LstMthPd - FstMthPd + 1
        Else
            NbrMthsPd = 12 - FstMthPd + 1 + LstMthPd
        End If

        NbrMthsYtd = NbrMthsPd

        'CREATE VIP DATES
        '-----------------
        'Change dates to YYYYMMDD format
        If WinDateFormat = "DMY" Then 'dd/mm/yyyy
            sFromYMD = Mid(sFromDate, 7) & Mid(sFromDate, 4, 2) & Left(sFromDate, 2)
            sToYMD = Mid(sToDate, 7) & Mid(sToDate, 4, 2) & Left(sToDate, 2)
            sStartYMD = Mid(sStartFY, 7) & Mid(sStartFY, 4, 2) & "01"
            iMth = Val(Mid(sEndFY, 4, 2))
            iTemp = Date.DaysInMonth(Val(Mid(sEndFY, 7)), iMth)
            sEndYMD = Mid(sEndFY, 7) & Mid(sEndFY, 4, 2) & iTemp
        Else 'If mmddyyyy format then convert
            sFromYMD = Mid(sFromDate, 7) & Mid(sFromDate, 1, 2) & Mid(sFromDate, 4, 2)
            sToYMD = Mid(sToDate, 7) & Mid(sToDate, 1, 2) & Mid(sToDate, 4, 2)
            sStartYMD = Mid(sStartFY, 7) & Mid(sStartFY, 1, 2) & "01"
            iMth = Val(Mid(sEndFY, 1, 2))
            iTemp = Date.DaysInMonth(Val(Mid(sEndFY, 7)), iMth)
            sEndYMD = Mid(sEndFY, 7) & Mid(sEndFY, 1, 2) & iTemp
        End If

        'Verify start month in year comes before 'from month' and get number of start month
        sX = Left(sStartYMD, 6)
        sTxt = Left(sFromYMD, 6)
        FstMthNbr = 0
        ' FstMthNbr is the 1-based position of the from month within the financial year. A start
        ' of 202307 and a from month of 202309 give 3. If the from month is not reached, the count
        ' stops at 12.
        For I = 1 To 12 'go thru all months in year - number only months before StartMonth
            FstMthNbr = FstMthNbr + 1
            If sX = sTxt Then Exit For
            M = Val(Left(sX, 4))
            N = Val(Mid(sX, 5, 2))
            N = N + 1
            If N > 12 Then
                N = 1
                M = M + 1
            End If
            sX = CStr(N)
            If Len(sX) = 1 Then sX = "0" & sX
            sX = CStr(M) & sX
        Next I

        ' And is bitwise on these Short flags, so the month-name heading is used only when both
        ' flags share a set bit, such as both being -1 (True).
        If (MultiPeriodReport And PrintMonthName) Then
            ReportDate = Months(LstMthPd) + " " + Mid(sToDate, 7)
        Else ' Not PrintMonthName
            ReportDate = sFromDate & " to " & sToDate

SPECIALS:
            'Special One - start the "from date" in the month of the "to date"
            If RptNo = "PLTRD" Then
                If CompanySerialNumber = "COMPANY_SERIAL_NUMBER" Or ReportCompany = "RVSC" Or (InStr(UCase(ReportCompany), "RIVERVALE SOCIAL") > 0) Then
                    sX = Left((sFromDate), 3) + Mid((sToDate), 4)
                    ReportDate = sX & " to " & sToDate
                End If
            End If
        End If

        'Create ODBC format Start Date
        sODBCStartDate = Left(sStartYMD, 4) & "-" & Mid(sStartYMD, 5, 2) & "-" & Mid(sStartYMD, 7, 2)

        'Handle leap year
        If Mid(sODBCToDate, 6, 2) = "02" Then ' its Feb
            N = Val(Left(sODBCToDate, 4))
            K = Val(Mid(sODBCToDate, 9, 2))
            sX = Mid(sODBCToDate, 9, 2)
            If DateTypedIn Then ' typed in date is from typed in value by windows - right date format?
                If N Mod 4 <> 0 And K = 29 Then sX = "28"
            Else ' assume date format of the machine rather than correct type in date
                If N Mod 4 = 0 Then
                    sX = "29" ' its a leap year
                Else
                    sX = "28" ' its not a leap year
                End If
            End If
            Mid(sODBCToDate, 9, 2) = sX
        End If

        ' The same February adjustment as above, but for the YYYYMMDD to date, and it is governed
        ' by DatefromKeys rather than DateTypedIn.
        If Mid(sToYMD, 5, 2) = "02" Then ' its Feb
            N = Val(Left(sToYMD, 4))
            K = Val(Mid(sToYMD, 7, 2))
            sX = Mid(sToYMD, 7, 2)
            If DatefromKeys Then ' dates entered from keyboard 
                If N Mod 4 <> 0 And K = 29 Then sX = "28"
            Else
                If N Mod 4 = 0 Then
                    sX = "29" ' its a leap year
                Else
                    sX = "28" ' its not a leap year
                End If
            End If
            Mid(sToYMD, 7, 2) = sX
        End If

        'Put in stuff for API filtering
        'sAPIFromDateLessOne and sAPIToDatePlusOne
        FindAPI_Dates(sODBCFromDate, sODBCToDate, sAPIFromDateLessOne, sAPIToDatePlusOne)

        If DebugMode = "ON" Then
            sX = "sODBCFromDate = " & sODBCFromDate & " sODBCToDate = " & sODBCToDate & vbCrLf
            iMsgR = MsgBox(sX)
        End If
    End Sub
    ''' <summary>
    ''' Builds exclusive bounds one day outside the range. For example, 2024-07-01 gives 2024-06-30,
    ''' and 2024-01-01 gives 2023-12-31. A to date of 2024-12-31 gives 2025-01-01. Month ends,
    ''' including February, are those of the date's own year.
    ''' </summary>
    Public Sub FindAPI_Dates(ByRef sODBCFromDate As String, ByRef sODBCToDate As String, ByRef sAPIFromDateLessOne As String, ByRef sAPIToDatePlusOne As String)

        '"sODBCStartDate", "sODBCFromDate", "sODBCToDate" are module variables and should be set each time a date filter from control form
        '"sAPIFromDateLessOne" and "sAPIToDatePlusOne" must also be module variables but are calculated each time for the API date filters
        'they are also ODBC FORMAT YYYY-MM-DD

        YY = Val(Left(sODBCFromDate, 4))
        MM = Val(Mid(sODBCFromDate, 6, 2))
        DD = Val(Mid(sODBCFromDate, 9, 2))
        DD = DD - 1
        If DD = 0 Then
            MM = MM - 1
            If MM = 0 Then YY = YY - 1 : MM = 12
            DD = Date.DaysInMonth(YY, MM)
        End If
        sDD = CStr(DD)
        If Len(sDD) = 1 Then sDD = "0" & sDD
        sMM = CStr(MM)
        If Len(sMM) = 1 Then sMM = "0" & sMM
        sAPIFromDateLessOne = CStr(YY) & "-" & sMM & "-" & sDD

        YY = Val(Left(sODBCToDate, 4))
        MM = Val(Mid(sODBCToDate, 6, 2))
        DD = Val(Mid(sODBCToDate, 9, 2))
        If DD = Date.DaysInMonth(YY, MM) Then
            MM = MM + 1
            If MM > 12 Then
                YY = YY + 1
                MM = 1
            End If
            sMM = CStr(MM)
            If Len(sMM) = 1 Then sMM = "0" & sMM
            sDD = "01"
        Else
            DD = DD + 1
            If DD > Date.DaysInMonth(YY, MM) Then
                MM = MM + 1
                If MM > 12 Then
                    YY = YY + 1
                    MM = 1
                End If
                sMM = CStr(MM)
                If Len(sMM) = 1 Then sMM = "0" & sMM
                sDD = "01"
            Else
                sDD = CStr(DD)
                If Len(sDD) = 1 Then sDD = "0" & sDD
                sMM = CStr(MM)
                If Len(sMM) = 1 Then sMM = "0" & sMM
            End If
        End If
        sAPIToDatePlusOne = CStr(YY) & "-" & sMM & "-" & sDD

    End Sub

End Module
