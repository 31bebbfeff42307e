Option Strict Off
Option Explicit On

Partial Module AllCommonStuff
    
    Public Sub PrepareFigs(ByRef FmtStr As String, ByRef FmtDecimals As Short, ByRef FmtLen As Short, ByRef NbrWdth As Short, ByRef FmtDlsn As Short, ByRef Currsn As Object, ByRef FmtBrktFound As Object)
        Dim D As Short
        Dim XAmt As Double
        Dim Temp As Decimal
        Dim iNbrCommas As Short
        If FmtLen = 0 Then FmtLen = NbrWdth
        ' 0 means two decimals, -1 means none, and any other value is used as given.
        If FmtDecimals = 0 Then 'MOST COMMON
            D = 2
        ElseIf FmtDecimals = -1 Then
            D = 0
        Else
            D = FmtDecimals
        End If
        XAmt = Val(FmtStr)
        Temp = XAmt
        Roundup(Temp, D)
        XAmt = Temp
        'Using the above RoundUp instead of FORMAT ensures correct roundups of short decimals.  format used bankers rounding which introduced errors.
        'Input: 3.49999 and dp 3: Format returned 3.499 (Bankers Rounding) Instead of 3.500. RoundIt sub returned 3.5 correctly
        '       : 3.9995 and dp 3: Format returned 3.9995 Instead of 4.000.
        FmtStr = LTrim(Str(XAmt))
        ' Str drops the leading zero below one, so 0.5 comes back as ".5" and becomes "0.5".
        If Left(FmtStr, 1) = "." Then
            FmtStr = "0" & FmtStr
        End If
        If (D > 0) Then
            AddZeros(FmtStr, D)
        End If
        AddCommas(FmtStr, iNbrCommas)

        If FmtDlsn = -1 Then
            If Left(FmtStr, 1) = "-" Then
                FmtStr = "-$" & Mid(FmtStr, 2)
            Else
                FmtStr = "$" & FmtStr
            End If
        End If


        ' A negative always ends in brackets: this flag makes AddBrackets turn "-$1,234.50" into
        ' "($1,234.50)". The flag is not cleared below, so it stays set in the caller's variable.
        If Left(FmtStr, 1) = "-" Then FmtBrktFound = -1

        AddBrackets(FmtStr, FmtBrktFound)
        AddSpaces(FmtStr, FmtLen, iNbrCommas)
        FmtStr = RJustSpace(FmtStr, FmtLen)


        If Currsn <> "" Then
            L = Len(Currsn)
            If L = 1 Then
                FmtStr = Replace(FmtStr, "$", Currsn)
            Else
                ' We need to move Currsn to the end of the spaces
                Okay = False
                ' A longer symbol replaces leading spaces only when at least L spaces lead the
                ' string; otherwise the text is left unchanged. A single character replaces every
                ' "$".
                If Left(FmtStr, L) = Space(L) Then Okay = True
                If Okay Then
                    FmtStr = Currsn + Mid(FmtStr, L + 1)
                End If
            End If
        End If
        ' These are cleared so each call must set them again. 0 means the defaults above: 2
        ' decimals, no sign, width NbrWdth.
        FmtDecimals = 0
        FmtDlsn = 0
        FmtLen = 0
        If XAmt = 0 And SpacesforZeros Then FmtStr = ""
    End Sub
    Public Sub PreparePercent(ByRef FmtStr As String)
        Dim XAmt As Double
        Dim Temp As Decimal
        XAmt = Val(FmtStr)
        Temp = XAmt
        Roundup(Temp, 0)
        XAmt = Temp
        FmtStr = LTrim(Str(XAmt))
        AddSpaces(FmtStr, 6, 0)
        ' Zero gets no "%" and stays as a padded "0" unless SpacesforZeros blanks it.
        If XAmt <> 0 Then
            FmtStr = FmtStr & "%"
        Else
            If SpacesforZeros Then FmtStr = ""
        End If

    End Sub
    Public Sub AddZeros(ByRef FmtStr As String, ByRef iPlaces As Short)
        Dim iDecPt As Short
        N = Len(FmtStr)
        iDecPt = InStr(FmtStr, ".")
        If iDecPt = 0 Then
            ' With no point, K becomes 0 and the point plus zeros are appended: "12" with 2 places
            ' gives "12.00". Only 1 to 4 places are padded.
            iDecPt = N 'Must be a whole number without decimal point, so set dp to End of String
        End If
        K = N - iDecPt
        Select Case K
            Case 0
                If iPlaces = 4 Then FmtStr = FmtStr & ".0000"
                If iPlaces = 3 Then FmtStr = FmtStr & ".000"
                If iPlaces = 2 Then FmtStr = FmtStr & ".00"
                If iPlaces = 1 Then FmtStr = FmtStr & ".0"
            Case 1 ' One zero to add, place after decimal point
                If iPlaces = 4 Then FmtStr = FmtStr & "000" ' existing fb(fb is forward bias) 1, not 0
                If iPlaces = 3 Then FmtStr = FmtStr & "00" ' existing fb 1, not 0
                If iPlaces = 2 Then FmtStr = FmtStr & "0" ' existing fb 1, not 0
                ' Default for 1 dp is OK
            ' 2....decimals provided so 2 places exist
            Case 2
                If iPlaces = 4 Then FmtStr = FmtStr & "00" 'existing fb 2, not 0
                If iPlaces = 3 Then FmtStr = FmtStr & "0" 'existing fb 2, not 0
                ' 2 places is Default
            'Three decimals provided always include a zero if only 3 places reqd
            Case 3
                If iPlaces = 4 Then FmtStr = FmtStr & "0" 'existing fb 3, not 0
                ' default is 3

            Case Is > 3
                ' default is as coded


        End Select
    End Sub
    Public Sub AddBrackets(ByRef FmtStr As Object, ByRef FmtBrktFound As Object)

        Dim XAmt As String

        If FmtBrktFound Then
            N = InStr(FmtStr, "-")
            If N > 0 Then
                ' Only the first "-" is replaced, and ")" always goes at the very end.
                sX = Left(FmtStr, N - 1) & "(" & Mid(FmtStr, N + 1) & ")" 'the variable Right is a reserved word
                FmtStr = sX
            End If
        End If
    End Sub
    Public Sub CheckBrackets(ByRef FmtStr As Object, ByRef FmtBrktFound As Object)
        Dim XAmt As String
 
        ' Reverse of AddBrackets: "(" becomes "-", the first ")" is removed and the flag is set.
        N = InStr(FmtStr, "(")
        If N > 0 Then
            Mid(FmtStr, N, 1) = "-"
            FmtBrktFound = -1
        End If
        N = InStr(FmtStr, ")")
        If N > 0 Then
            FmtStr = Left(FmtStr, N - 1) & Mid(FmtStr, N + 1) 'the variable Right is a reserved word
            FmtBrktFound = -1
        End If
    End Sub
    Public Sub AddCommas(ByRef FmtStr As Object, ByRef iNbrCommas As Object)
        Dim iDpt As Short
        Dim iN3 As Short

        iDpt = InStr(FmtStr, ".")
        If iDpt = 0 Then
            iN3 = 3
        Else
            iN3 = iDpt + 2 - Len(FmtStr)
        End If

        If Left(FmtStr, 1) = "-" Then
            sX = Mid(FmtStr, 2)

            FmtStr = "-"
        Else
            sX = FmtStr

            FmtStr = "" 'Get final Result here
        End If
        iNbrCommas = 0
        ' Thresholds count the whole string after the sign as if two digits followed the point.
        ' iN3 shifts them by the difference: three for whole numbers, one less for each decimal
        ' past two. Example: "1234567.89" (10 chars)
        ' takes "1," at the 10 test, leaving "234567.89" (9 chars), which takes "234,", giving
        ' "1,234,567.89". At most two commas are inserted.
        If Len(sX) = 12 - iN3 Then 'Can only deal with ONE comma
            FmtStr = FmtStr + Left(sX, 3) + ","
            sX = Mid(sX, 4)
            iNbrCommas = iNbrCommas + 1
        End If

        If Len(sX) = 11 - iN3 Then 'Can only deal with ONE comma
            FmtStr = FmtStr + Left(sX, 2) + ","
            sX = Mid(sX, 3)
            iNbrCommas = iNbrCommas + 1
        End If
        If Len(sX) = 10 - iN3 Then 'Can only deal with ONE comma
            FmtStr = FmtStr + Left(sX, 1) + ","
            sX = Mid(sX, 2)
            iNbrCommas = iNbrCommas + 1
        End If

        If Len(sX) = 9 - iN3 Then 'Can only deal with ONE comma
            FmtStr = FmtStr + Left(sX, 3) + ","
            sX = Mid(sX, 4)
            iNbrCommas = iNbrCommas + 1
        End If

        If Len(sX) = 8 - iN3 Then 'Can only deal with ONE comma
            FmtStr = FmtStr + Left(sX, 2) + ","
            sX = Mid(sX, 3)
            iNbrCommas = iNbrCommas + 1
        End If

        If Len(sX) = 7 - iN3 Then 'Can only deal with ONE comma
            FmtStr = FmtStr + Left(sX, 1) + ","
            sX = Mid(sX, 2)
            iNbrCommas = iNbrCommas + 1
        End If

        FmtStr = FmtStr + sX

    End Sub
    Public Sub AddDollar(ByRef FmtStr As Object)
        Dim XX, XY As String
        Dim YY As String
        YY = ""

        For I = 1 To Len(FmtStr) - 1
            XX = Mid(FmtStr, I, 1)
            XY = Mid(FmtStr, I + 1, 1)
            ' Each run of two spaces before a non-space becomes one "$", so the string gets
            ' shorter: "  123" gives "$123".
            If XX = " " And XY = " " And Mid(FmtStr, I + 2, 1) <> " " Then '$ only added in a string like @###,###.##. In $###,###.## only one leading blank is present.
                YY = YY & "$" 'Will be added to blank for # following it, thus adding one char
                I = I + 1 ' skip over the added space
            Else
                YY = YY & XX
            End If
        Next I
        FmtStr = YY & Right(FmtStr, 1)
    End Sub
    Public Sub AddSpaces(ByRef FmtStr As String, ByRef FmtLen As Short, ByRef NChrs As String)
        ' Should the format spec be * or @, then we are asking that the result
        ' be @16 or the like
        ' Typically, the number formats will follow format #,###,###,##0.00
        ' The fixed character positions will follow this.  If the actual number
        ' has three comma, then we have the positions used to hold the
        ' three commas as fixed.  Thus, the first three spaces to the left will
        ' be used result is 123,456,789.00.  If there is only one comma, then
        ' we shift everthing to the left by two positions and the result is
        ' padded to the left by two spaces.

        Dim TmpStr As String
        TmpStr = ""
        ' Two spaces are added per missing character, so a short value ends longer than FmtLen.
        ' "1,234.50" with FmtLen 10 gets four spaces, then one more for its comma.
        For K = 1 To FmtLen - Len(FmtStr)
            TmpStr = TmpStr & "  "
        Next K
        FmtStr = TmpStr & FmtStr

        If InStr(FmtStr, "-") > 0 Then FmtStr = " " & FmtStr 'Only use different spacing if minus sign needed to the left of dollar sign, and make it one byte less.
        If InStr(FmtStr, "(") > 0 Then FmtStr = "  " & FmtStr 'add two byte of left space if format includes brackets.
        ' NChrs is the comma count from AddCommas, giving one extra space per comma.
        For I = 1 To NChrs
            FmtStr = " " & FmtStr
        Next

    End Sub
    Public Sub FlipDateNZ(ByRef sX As String)
        Dim sDD As String
        '1 digit  12345678
        '               1 2 34567
        '               !!"###$##
        '2 digit  1234567890
        '                 12 3456
        '                 "#$##%#
        If Len(LTrim(sX)) = 8 Then
            sX1 = Mid(sX, 7, 2)
            sX2 = Mid(sX, 4, 2)
            sDD = Mid(sX, 1, 2)
            sX = sX1 & sX2 & sDD
        ElseIf Len(LTrim(sX)) = 10 Then
            sX1 = Mid(sX, 9, 2)
            sX2 = Mid(sX, 4, 2)
            sDD = Mid(sX, 1, 2)
            sX = sX1 & sX2 & sDD
        Else
            sX = Space(6)
        End If

    End Sub
    Public Sub FlipDateNZ4(ByRef sX As String)
        Dim sDD As String
        '1 digit  12345678
        '                   567 89
        '               !!"$##%##
        '2 digit  1234567890
        '                 12 3456
        '                 "#$##%#
        If Len(LTrim(sX)) = 8 Then
            sX1 = "20" & Mid(sX, 7, 2)
            sX2 = Mid(sX, 4, 2)
            sDD = Mid(sX, 1, 2)
            sX = sX1 & sX2 & sDD
        ElseIf Len(LTrim(sX)) = 10 Then
            sX1 = Mid(sX, 7, 4)
            sX2 = Mid(sX, 4, 2)
            sDD = Mid(sX, 1, 2)
            sX = sX1 & sX2 & sDD
        Else
            sX = Space(8)
        End If

    End Sub
    'will only be called when the format falls in line with the global setting
    Public Sub FlipDateUS(ByRef sX As String)
        Dim sDD As String
        '1 digit  12345678
        '               1 2 34567
        '               !!"###$##
        '2 digit  1234567890
        '                 12 3456
        '                 "#$##%#
        If Len(LTrim(sX)) = 8 Then
            sX1 = Mid(sX, 7, 2)
            sX2 = Mid(sX, 1, 2)
            sDD = Mid(sX, 4, 2)
            sX = sX1 & sX2 & sDD
        ElseIf Len(LTrim(sX)) = 10 Then
            sX1 = Mid(sX, 9, 2)
            sX2 = Mid(sX, 1, 2)
            sDD = Mid(sX, 4, 2)
            sX = sX1 & sX2 & sDD
        Else
            sX = Space(6)
        End If

    End Sub
    Public Sub FixdateNZ(ByRef sX As String, ByRef BadDate As Short)
        Dim CurrentMonthDays As Integer
        Dim Month, NextMonth As Integer
        Dim C As String
        Dim Disc, DDay, iX As Integer
        Dim FirstSlash As Short
        Dim SecondSlash As Short
        Dim Y4 As Boolean
        FirstSlash = 0
        SecondSlash = 0
        BadDate = 0
        For I = 1 To Len(sX)
            If Mid(sX, I, 1) = "/" Or Mid(sX, I, 1) = "." Or Mid(sX, I, 1) = "-" Then
                If FirstSlash = 0 Then
                    FirstSlash = I
                Else
                    SecondSlash = I
                End If
                Mid(sX, I, 1) = "/"
            End If
            C = Mid(sX, I, 1)
            ' Only codes 45 to 57 pass, that is "-", ".", "/" and the digits. Day and month values
            ' are not range checked.
            If Asc(C) < 45 Or Asc(C) > 57 Then BadDate = -1
        Next I
        If SecondSlash = 0 Then BadDate = -1
        If Not BadDate Then
            ' Needs at least two separators; if there are more, the last one is taken as the
            ' second. Example: "5.3.24" becomes "05/03/2024".
            sDD = Mid(sX, 1, FirstSlash - 1)
            If Len(sDD) = 1 Then
                sDD = "0" & sDD
            End If
            sMM = Mid(sX, FirstSlash + 1, SecondSlash - FirstSlash - 1)
            If Len(sMM) = 1 Then
                sMM = "0" & sMM
            End If
            sYY = Mid(sX, SecondSlash + 1)
            'Change so that dates all have four digit year
            If Len(sYY) = 1 Then
                sYY = "0" & sYY
            End If
            If Len(sYY) = 2 Then
                sYY = "20" & sYY
            End If
            sX = sDD & "/" & sMM & "/" & sYY
        Else
            ' On a bad date sX now holds the message text, so callers must test BadDate before
            ' using sX.
            sX = "Error in Date" & vbCr & vbLf
            sX = sX & vbCr & vbLf & "The format should be dd/mm/yyyy" & vbCr & vbLf
            iMsgR = MsgBox(sX, vbInformation, "Problem in Date")
        End If
    End Sub
    Public Sub FixdateUS(ByRef sX As String, ByRef BadDate As Short)
        Dim CurrentMonthDays As Integer
        Dim Month, NextMonth As Integer
        Dim C As String
        Dim Disc, DDay, iX As Integer
        Dim FirstSlash As Short
        Dim SecondSlash As Short
        Dim Y4 As Boolean
        FirstSlash = 0
        SecondSlash = 0
        BadDate = 0
        For I = 1 To Len(sX)
            If Mid(sX, I, 1) = "/" Or Mid(sX, I, 1) = "." Or Mid(sX, I, 1) = "-" Then
                If FirstSlash = 0 Then
                    FirstSlash = I
                Else
                    SecondSlash = I
                End If
                Mid(sX, I, 1) = "/"
            End If
            C = Mid(sX, I, 1)
            If Asc(C) < 45 Or Asc(C) > 57 Then BadDate = -1
        Next I
        If Not BadDate Then
            sX = Format(CDate(sX), "MM/dd/yyyy")
        Else
            sX = "Error in Date" & vbCr & vbLf
            sX = sX & vbCr & vbLf & "The format should be mm/dd/yyyy" & vbCr & vbLf
            iMsgR = MsgBox(sX, vbInformation, "Problem in Date format")
        End If
    End Sub
    Public Sub GetFlippedDates(ByRef sFromDate As String, ByRef sToDate As String, ByRef sFlippedFromDate As String, ByRef sFlippedToDate As String, ByRef sFlippedStartFinYear As String, ByRef sFlippedEndFinYear As String)
        sXDate = sFromDate
        ' Any WinDateFormat other than "DMY" is read as month first. The yymmdd results compare
        ' correctly as strings only within one century.
        If WinDateFormat = "DMY" Then
            FlipDateNZ(sXDate)
        Else
            FlipDateUS(sXDate)
        End If
        sFlippedFromDate = sXDate
        sXDate = sToDate
        If WinDateFormat = "DMY" Then
            FlipDateNZ(sXDate)
        Else
            FlipDateUS(sXDate)
        End If
        sFlippedToDate = sXDate
        ' DatefromKeys picks which one supplies the financial year: DateRangeMth when zero,
        ' DateRange otherwise.
        If Not DatefromKeys Then
            sXDate = DateRangeMth.StartFinancialYear
            If WinDateFormat = "DMY" Then
                FlipDateNZ(sXDate)
            Else
                FlipDateUS(sXDate)
            End If
            sFlippedStartFinYear = sXDate
            sXDate = DateRangeMth.EndFinancialYear
            If WinDateFormat = "DMY" Then
                FlipDateNZ(sXDate)
            Else
                FlipDateUS(sXDate)
            End If
            sFlippedEndFinYear = sXDate
        Else
            sXDate = DateRange.StartFinancialYear
            If WinDateFormat = "DMY" Then
                FlipDateNZ(sXDate)
            Else
                FlipDateUS(sXDate)
            End If
            sFlippedStartFinYear = sXDate
            sXDate = DateRange.EndFinancialYear
            If WinDateFormat = "DMY" Then
                FlipDateNZ(sXDate)
            Else
                FlipDateUS(sXDate)
            End If
            sFlippedEndFinYear = sXDate
        End If
    End Sub
    'Strip Leading 0's from a string 
    ' (eg ACC number 000123 Striped to 123 )
    Public Sub StripLeftZeros(ByRef sX As Object, ByRef sY As Object)
        sY = ""
        Dim i As Short
        For i = 1 To Len(sX)
            ' An empty or all-zero string gives "". "000123" gives "123".
            If Mid(sX, i, 1) <> "0" Then
                sY = Mid(sX, i)
                Exit For
            End If
        Next i
    End Sub
    Public Sub StripNonAlpha(ByRef sX As String, ByRef sRslt As String)
        sRslt = ""
        Dim i As Short
        Dim sUChr As String
        For i = 1 To Len(sX)
            sUChr = UCase(Mid(sX, i, 1))
            ' Letters are tested in upper case but appended as typed, so case is kept. Letters
            ' outside A to Z are dropped.
            If Asc(sUChr) >= Asc("A") And Asc(sUChr) <= Asc("Z") Or sUChr = " " Then
                sRslt = sRslt & Mid(sX, i, 1)
            End If
        Next i
    End Sub
    Public Sub StripUnwantedChars(ByRef sX As String)
        'Acumatica U type accounts have weird characters at the end of the name.  Here, remove anything greater than ~ and continue to return any thing left of that
        sX1 = ""
        For I = 1 To Len(sX)
            sChr = Mid(sX, I, 1)
            ' Stops at the first character outside 32 to 126, dropping it and everything after it,
            ' not just that character. "ABC" & vbTab & "DEF" gives "ABC".
            If Asc(sChr) >= 32 And Asc(sChr) <= 126 Then
                sX1 &= sChr
            Else
                Exit For
            End If
        Next
        sX = sX1
    End Sub
    Public Sub ZapComma(ByRef FmtStr As String)
        ' Removes every comma: "1,234,567" gives "1234567".
        Do While InStr(FmtStr, ",")
            N = InStr(FmtStr, ",")
            If N Then
                FmtStr = Left(FmtStr, N - 1) & Mid(FmtStr, N + 1)
            End If
        Loop
    End Sub
    Public Sub ZapDollar(ByRef FmtStr As String)
        Do While InStr(FmtStr, "$")
            N = InStr(FmtStr, "$")
            If N Then
                FmtStr = Left(FmtStr, N - 1) & Mid(FmtStr, N + 1)
            End If
        Loop
    End Sub
    Public Sub ZapSpace(ByRef FmtStr As String)
        Do While InStr(FmtStr, " ")
            N = InStr(FmtStr, " ")
            If N Then
                FmtStr = Left(FmtStr, N - 1) & Mid(FmtStr, N + 1)
            End If
        Loop
    End Sub
    Public Sub CountChar(ByRef FmtStr As String, ByRef CChr As String, ByRef iNbr As Short)
        iNbr = 0
        For K = 1 To Len(FmtStr)
            If Mid(FmtStr, K, 1) = CChr Then
                iNbr = iNbr + 1
            End If
        Next K
    End Sub

    'This function will validate a string
    ' to make sure it contains only numeric values.'
    Public Function CheckNoAlpha(ByRef FmtStr As String) As Short
        Dim x As Short
        Dim i As Short
        x = -1
        For i = 1 To Len(FmtStr)
            ' Only characters above "9" fail, so "-", ".", "/" and spaces pass, and an empty
            ' string returns -1.
            If Asc(Mid(FmtStr, i, 1)) > Asc("9") Then
                x = 0
            End If
        Next i
        CheckNoAlpha = x
    End Function

    Public Function LJustSpace(ByRef FmtStr As String, ByRef FmtLen As Short) As String
        If Len(FmtStr) < FmtLen Then
            ' Passed ByRef, so the caller's FmtStr is padded in place. Longer text is not cut.
            FmtStr &= New String(" "c, FmtLen - Len(FmtStr))
        End If

        Return FmtStr
    End Function

    Public Sub GetTaxRate(ByRef sCrtTaxCode As String, ByRef XTaxRate As Double, ByRef TrnTaxCode As String)
        Dim K As Short
        J = 0
        ' Index 0 is not searched, and the first exact match wins.
        For I = 1 To MaxLinkedTaxSub
            If LinkedGSTCode(I) = sCrtTaxCode Then
                J = I
                Exit For
            End If
        Next
        If J > 0 Then
            XTaxRate = LinkedGSTRate(I)
            TrnTaxCode = sCrtTaxCode
        Else
            ' An unknown code gives rate 0 and an empty TrnTaxCode.
            XTaxRate = 0
            TrnTaxCode = ""
        End If
    End Sub

    Public Function GetValue(ByRef sX As Object) As String
        N = InStr(sX, "=")
        ' With no "=", N is 0 and the whole string is returned. "KEY=abc" gives "abc".
        Return Mid(sX, N + 1)
    End Function

    Public Function RJustSpace(ByRef FmtStr As Object, ByRef FmtLen As Object) As Object
        Dim i As Short
        Dim sPad As String
        sPad = ""
        ' Also pads two spaces per missing character and never truncates: "12.50" with FmtLen 8
        ' gets six spaces.
        If Len(FmtStr) < FmtLen Then
            For i = 1 To FmtLen - Len(FmtStr)
                sPad = sPad & "  "
            Next i
        End If
        RJustSpace = sPad + FmtStr
    End Function

End Module
