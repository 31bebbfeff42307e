Option Strict Off
Option Explicit On

Imports Microsoft.Win32.Registry
Imports System.IO

Partial Module AllCommonStuff

    ' loop counter
    ' array subscript
    ''' <summary>
    ''' Reads one line and splits it on tabs into DataItems(1..iNbrItems). iRslt ends as -1 only for
    ''' a record worth using. It stays 0 at end of file and for every skipped line, so callers tell
    ''' the two apart with EOF. On entry iNbrItems is the most fields to keep, and it is lowered to
    ''' the count found. DataItems(1) is read even for an empty line.
    ''' </summary>
    Public Sub GetTABData(ByRef iFileNbr As Short, ByRef sFileAbbr As String, ByRef DataItems() As String, ByRef iNbrItems As Short, ByRef GotGap As Short, ByRef iRslt As Short, ByRef FmtBrktFound As Object, ByRef iRecordLen As Short)

        Dim sRecord As String

        sRecord = ""

        iRslt = 0

        If EOF(iFileNbr) Then
            Return
            ' no error flag set if eof
        End If

        sRecord = LineInput(iFileNbr)

        iRecordLen = Len(sRecord)

        ParseTabs(sRecord, DataItems, iNbrItems)

        'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        sX = DataItems(1)


        If sFileAbbr = GSTName Then
            ' For GST files, only lines whose first field has "-" or "/" at positions 3 and 6, as
            ' in "25/03/2024", go on. Other lines return here with iRslt 0.
            If Mid(sX, 3, 1) <> "-" And Mid(sX, 3, 1) <> "/" Then Return
            If Mid(sX, 6, 1) <> "-" And Mid(sX, 6, 1) <> "/" Then Return
        End If

        For iNbr = 1 To iNbrItems
            'UPGRADE_WARNING: Lower bound of array DataItems was changed from 0 to 1. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="0F1C9BE5-1A87-4FDF-D1DC-15D4AFC63B4E"'
            FmtStr = DataItems(iNbr)
            ZapDollar(FmtStr)
            ZapComma(FmtStr)
            If _
                RptNo <> "JBGT" _
                    And RptNo <> "PLBGT" _
                    And RptNo <> "PLWLY" Then 'ignore pl budget by jobs
                If IsNumeric_Renamed(FmtStr) Then
                    CheckBrackets(FmtStr, FmtBrktFound)
                End If
            End If
            'UPGRADE_WARNING: Lower bound of array DataItems was changed from 0 to 1. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="0F1C9BE5-1A87-4FDF-D1DC-15D4AFC63B4E"'
            DataItems(iNbr) = FmtStr
        Next iNbr
        'UPGRADE_WARNING: Lower bound of array DataItems was changed from 0 to 1. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="0F1C9BE5-1A87-4FDF-D1DC-15D4AFC63B4E"'
        If DataItems(1) = "" Then
            ' A GL or ITS line with an empty first field is skipped unless GotGap is set.
            If (sFileAbbr = "GL" Or sFileAbbr = "ITS") And GotGap = 0 Then
                Return
            End If
        End If
        'UPGRADE_WARNING: Lower bound of array DataItems was changed from 0 to 1. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="0F1C9BE5-1A87-4FDF-D1DC-15D4AFC63B4E"'
        'can have 0 inc tax & 0 tax
        If DataItems(2) = "" Then
            ' An INV line with an empty second field is skipped unless GotGap is set.
            If sFileAbbr = "INV" And GotGap = 0 Then
                Return
            End If
        End If
        'if no amount then skip record, but not if expanding gap
        iRslt = -1
        Exit Sub


    End Sub
    ''' <summary>
    ''' Splits one comma-separated line into DataItems(1..iNbrItems). Fields past iNbrItems are
    ''' dropped, quote characters and commas never reach the field text, and leading spaces are
    ''' trimmed.
    ''' </summary>
    Public Sub ParseCommas(ByRef sDataRec As String, ByRef DataItems() As String, ByRef iNbrItems As Short)
        Dim sDelimit As String, Quote As Short
        Dim iLen As Integer
        Dim bNumeric As Short,        Dollar As Short, bBrktNumber As Short
        Dim sD As String, sDD As String
        N = 0
        Dollar = 0
        'UPGRADE_WARNING: Couldn't resolve default property of object Quote. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Quote = 0
        'UPGRADE_WARNING: Couldn't resolve default property of object bBrktNumber. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        bBrktNumber = 0
        sX = ""
        sDelimit = ","
        iLen = Len(sDataRec)
        For J = 1 To iLen
            sD = Mid(sDataRec, J, 1)
            'UPGRADE_WARNING: Couldn't resolve default property of object Dollar. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If sD = sDelimit And Not Dollar And Not bBrktNumber Then
                If N < iNbrItems Then
                    N = N + 1
                    'UPGRADE_WARNING: Lower bound of array DataItems was changed from 0 to 1. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="0F1C9BE5-1A87-4FDF-D1DC-15D4AFC63B4E"'
                    DataItems(N) = sX
                    Quote = Quote + 1
                    'UPGRADE_WARNING: Couldn't resolve default property of object Quote. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    sX = ""
                End If
            Else
                ' A quote at the start of a field opens a text field unless the next character is
                ' "$" or "-". The next quote, once text has been gathered, closes it.
                If sD = ControlChars.Quote Then
                    If sX = "" Then
                        If J < Len(sDataRec) Then
                            sDD = Mid(sDataRec, J + 1, 1)
                            If sDD <> "$" And sDD <> "-" And sDD <> Chr(32) Then bBrktNumber = True
                            If sDD = Chr(32) Then bBrktNumber = True
                        End If
                    Else
                        If sX <> "" And bBrktNumber Then bBrktNumber = False
                    End If
                End If
                If sD = "$" Then Dollar = True
                If sD = "." And Dollar Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object Dollar. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Dollar = 0
                End If
                ' A space while a "$" amount is open is dropped and closes the amount. Spaces
                ' before any text in a field are dropped.
                If sD = Chr(32) Then
                    If Dollar Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object Dollar. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        Dollar = 0
                        sD = ""
                    End If
                    If sX = "" Then sD = ""
                End If
                'UPGRADE_WARNING: Couldn't resolve default property of object bBrktNumber. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If sD = sDelimit And bBrktNumber Then
                    'can have CHR(32) between " & "
                    'UPGRADE_WARNING: Couldn't resolve default property of object bBrktNumber. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If bNumeric Then sX = sX & ";"
                End If
                If sD <> ControlChars.Quote And sD <> sDelimit Then sX = sX & sD
            End If
        Next J
        ' The text after the last comma is stored only if there is still room. Otherwise it is
        ' lost and iNbrItems is left as passed.
        If N < iNbrItems Then
            'store last one
            N = N + 1
            'UPGRADE_WARNING: Lower bound of array DataItems was changed from 0 to 1. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="0F1C9BE5-1A87-4FDF-D1DC-15D4AFC63B4E"'
            DataItems(N) = sX
            iNbrItems = N
        End If
        Exit Sub


    End Sub
    ''' <summary>
    ''' Same splitting as ParseCommas but on tab characters. Here a comma never ends a field and is
    ''' always removed, and the "$" flag is cleared at each tab.
    ''' </summary>
    Public Sub ParseTabs(ByRef sDataRec As String, ByRef DataItems() As String, ByRef iNbrItems As Short)
        Dim Quote As Short
        Dim iLen As Integer
        Dim bNumeric As Short, bBrktNumber As Short, Dollar As Short
        Dim sD As String, sDD As String
        N = 0
        Dollar = 0
        'UPGRADE_WARNING: Couldn't resolve default property of object Quote. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Quote = 0
        'UPGRADE_WARNING: Couldn't resolve default property of object bBrktNumber. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        bBrktNumber = 0

        sX = ""
        iLen = Len(sDataRec)
        For J = 1 To iLen
            sD = Mid(sDataRec, J, 1)
            If sD = vbTab Then
                If N < iNbrItems Then
                    N = N + 1
                    'UPGRADE_WARNING: Lower bound of array DataItems was changed from 0 to 1. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="0F1C9BE5-1A87-4FDF-D1DC-15D4AFC63B4E"'
                    DataItems(N) = sX
                    Quote = Quote + 1
                    'UPGRADE_WARNING: Couldn't resolve default property of object Dollar. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                    Dollar = 0
                    sX = ""
                End If
            Else
                If sD = ControlChars.Quote Then
                    If sX = "" Then
                        If J < Len(sDataRec) Then
                            sDD = Mid(sDataRec, J + 1, 1)
                            If sDD <> "$" And sDD <> "-" And sDD <> Chr(32) Then bBrktNumber = True
                            If sDD = Chr(32) Then bBrktNumber = True
                        End If
                    Else
                        If sX <> "" And bBrktNumber Then bBrktNumber = False
                    End If
                End If
                If sD = "$" Then Dollar = True
                If sD = "." And Dollar Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object Dollar. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Dollar = 0
                End If
                If sD = Chr(32) Then
                    If Dollar Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object Dollar. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        Dollar = 0
                        sD = ""
                    End If
                    If sX = "" Then sD = ""
                End If
                'UPGRADE_WARNING: Couldn't resolve default property of object bBrktNumber. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If sD = Chr(44) And bBrktNumber Then
                    'can have CHR(32) between " & "
                    'UPGRADE_WARNING: Couldn't resolve default property of object bBrktNumber. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If bNumeric Then sX = sX & ";"
                End If
                If sD <> ControlChars.Quote And sD <> Chr(44) Then sX = sX & sD
            End If
        Next J
        ' Example: "a<tab>b<tab>c" with iNbrItems = 5 gives a, b, c and iNbrItems = 3. With
        ' iNbrItems = 2 it gives a, b, and c is lost. An empty line gives DataItems(1) = "" and
        ' iNbrItems = 1.
        If N < iNbrItems Then
            'store last one
            N = N + 1
            'UPGRADE_WARNING: Lower bound of array DataItems was changed from 0 to 1. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="0F1C9BE5-1A87-4FDF-D1DC-15D4AFC63B4E"'
            DataItems(N) = sX
            iNbrItems = N
        End If
        Exit Sub


    End Sub
    ''' <summary>
    ''' Renames sOldFile into MyobPath as &lt;MyobFile before its first
    ''' "."&gt;-&lt;month&gt;&lt;day&gt;-&lt;time&gt; plus sExtn. The stamp comes from the file's
    ''' own modified time. sNewFile is left "" when MyobFile has no ".".
    ''' </summary>
    Public Sub RenameFile(ByRef sOldFile As String, ByRef sNewFile As String, ByRef sExtn As String)

        Dim sDataName As String

        sNewFile = ""

        N = InStr(MyobFile, ".")
        If N > 0 Then
            sDataName = Left(MyobFile, N - 1)
        Else
            iRslt = MsgBox("INVALID DATA FILE NAME")
            Exit Sub
        End If

        Call AddFileDateTime(sOldFile, sNewFile, sDataName)

        sNewFile = sNewFile & sExtn


        If UCase(DebugMode) = "ON" Then
            sX = CStr(MsgBox("Naming " & sOldFile & " As " & sNewFile))
        End If

        ' Rename raises an error if sNewFile already exists, e.g. for two files whose modified
        ' times share month, day, hour and minute.
        Rename(sOldFile, sNewFile)

        Exit Sub


    End Sub
    ''' <summary>
    ''' The modified time is turned into text in the current Windows format. WinDateFormat decides
    ''' whether the month is read at positions 4-5 (DMY) or 1-2, so two-digit day and month are
    ''' assumed. Mths is indexed by month number 1-12.
    ''' </summary>
    Public Sub AddFileDateTime(ByRef sOldFile As String, ByRef sNewFile As String, ByRef sDataName As String)
        Dim sD As String, sM As String, sT As String
        Dim cX As String, SpacePos As String, ColonPos As String

        Dim iX As String

        cX = FileDateTime(sOldFile)


        If WinDateFormat = "DMY" Then
            M = CShort(Mid(cX, 4, 2))
        Else
            M = CShort(Mid(cX, 1, 2))
        End If
        sM = Mths(M)

        sD = Mid(cX, 1, 2)
        If WinDateFormat <> "DMY" Then sD = Mid(cX, 4, 2)

        ' The hour has two digits when the first ":" is three places after the space, otherwise
        ' one. Example "25/03/2024 9:05:00": the space is at 11 and the colon at 13, so sT = "9" &
        ' "05" = "905". With "10:05:00" it is "1005". Without a ":", the two characters after the
        ' space are used.
        SpacePos = InStr(cX, " ")
        ColonPos = InStr(cX, ":")
        If (ColonPos - SpacePos) = 3 Then iX = 2 Else iX = 1

        If ColonPos = 0 Or iX = 0 Then
            sT = Mid(cX, SpacePos + 1, 2)
        Else 'get hh
            sT = Mid(cX, ColonPos - iX, iX) & Mid(cX, ColonPos + 1, 2)
        End If

        'now get actual file date time
        sNewFile = MyobPath & sDataName & "-" & sM & sD & "-" & sT
        'REMOVE : from file name
        Do
            ' Colons are replaced with "X" from the left. The loop stops when none are left, or at
            ' a colon in position 1 or 2, so a drive colon such as "C:" is kept.
            N = InStr(sNewFile, ":")
            If N > 2 Then
                Mid(sNewFile, N, 1) = "X"
            End If
        Loop Until N < 3

        Exit Sub


    End Sub

    ''' <summary>
    ''' Asks for an output file, starting from the last path and name used. Only when the user
    ''' confirms and the name passes CheckFName (not run for XML) are OutputFilePath and
    ''' OutputFileName updated and output switched from printer to file.
    ''' </summary>
    Public Sub GetOutputFileName(ByRef ExitOkay As Boolean, ByRef OutputFileType As String)

        Dim sOutPath As String, sOutName As String, sOldOutName As String

        sOutPath = ""
        sOutName = ""
        sOldOutName = ""

        If OutputFilePath <> "" Then
            sOutPath = OutputFilePath
        End If
        If OutputFileName <> "" Then
            sOutName = OutputFileName
        End If

        Call GetOutFileName(sOutPath, sOutName, OutputFileType, iRslt)
        'this sub returns sOutPath,sOutName

        If iRslt = 0 Then
            ExitOkay = False
        Else
            'file path & name & type OK
            sOldOutName = sOutName

            ' For XML only the folder is kept, and OutputFileName becomes "".
            If OutputFileType = "XML" Then
                sOutName = ""
                Okay = True 'we can't check the xml file names
                'just the type
            Else
                CheckFName(sOldOutName, Okay)
            End If
            If Okay Then
                OutputFilePath = sOutPath
                OutputFileName = sOutName
                PrintToFile = True
                PrintToPrinter = False
                ExitOkay = True
            Else
                ExitOkay = False
            End If
        End If


        Exit Sub


    End Sub
    ''' <summary>
    ''' Shows the save dialog. NewOutPath and NewOutName seed the dialog and come back as the chosen
    ''' folder (ending in "\") and the chosen name. iRslt is -1 on success and 0 on cancel or any
    ''' runtime error.
    ''' </summary>
    Public Sub GetOutFileName(ByRef NewOutPath As String, ByRef NewOutName As String, ByRef OutputFileType As String, ByRef iRslt As Short)


        Dim I As Short,
            sOutPath As String,
            sOldOutPath As String, sOldFileName As String

        On Error GoTo L0

        iRslt = 0

        sX = "Please ensure that the file you select is not open at present" & vbCrLf
        sX = sX & vbCrLf & Space(40) & "Click OK to continue"


        iMsgR = MsgBox(sX, _
                MsgBoxStyle.OkCancel, "Output File")
        ' Anything but OK ends with iRslt 0.
        If iMsgR <> MsgBoxResult.Ok Then
            iRslt = 0
            Exit Sub
        End If

        sOutPath = ""
        sOldOutPath = ""
        sOldFileName = ""


        If NewOutPath <> "" Then
            sOldOutPath = NewOutPath
            ' The previous folder and name are offered only if that folder still exists.
            If PathExist(sOldOutPath, GotError) Then
                sOutPath = NewOutPath
                OneReport.CDLSave.InitialDirectory = NewOutPath
            Else
                sOutPath = ""
            End If
        End If


        If NewOutName <> "" Then
            sOldFileName = NewOutPath & NewOutName
            If sOutPath <> "" Then
                sOutPath = sOutPath & NewOutName
                OneReport.CDLSave.FileName = NewOutName
            Else
                OneReport.CDLSave.FileName = ""
            End If
        End If

        sX = ""

        If OutputFileType = "EXCEL" Then
            ExcelFile = True
            TabComma = ""
            sX = "Excel files (*.XLSX)|*.XLSX"
            OneReport.CDLSave.DefaultExt = "XLSX"
        End If
        If OutputFileType = "XML" Then
            ExcelFile = 0
            TabComma = ""
            sX = "XML files (*.XML)|*.XML"
            OneReport.CDLSave.DefaultExt = "XML"
            OneReport.CDLSave.FileName = "Select the folder and click 'Save'"
            'don't populate path name as the cdl path does not like / in path names
        End If

        sX = sX & "|" & "All files (*.*)|*.*"
        OneReport.CDLSave.Filter = sX
        OneReport.CDLSave.FilterIndex = 1
        ' A previous name containing "CSV" opens the dialog on the "All files" filter.
        If InStr(UCase(NewOutName), "CSV") Then
            OneReport.CDLSave.FilterIndex = 2
        End If
        If OneReport.CDLSave.ShowDialog() = DialogResult.Cancel Then GoTo L0

        sOldOutPath = OneReport.CDLSave.FileName

        I = Len(sOldOutPath)


        While I >= 1
            sX = Mid(sOldOutPath, I, 1)
            If sX = "\" Or sX = "/" Then
                Exit While
            End If
            I = I - 1
        End While

        'updated output file name


        If I Then 'path & file name
            NewOutPath = Left(sOldOutPath, I)
            NewOutName = Mid(sOldOutPath, I + 1)
        Else
            NewOutName = sOldOutPath
        End If
        ' Everything from the first "." on is dropped, so any extension added below follows
        ' OutputFileType. Other types come back with no extension.
        N = InStr(NewOutName, ".")
        If N > 0 Then 'strip off extension
            NewOutName = Left(NewOutName, N - 1)
        End If

        If OutputFileType = "EXCEL" Then
            If Excel2003 And UCase(Right(NewOutName, 4)) <> ".XLS" Then
                NewOutName = NewOutName & ".XLS"
            End If
            If Not Excel2003 And UCase(Right(NewOutName, 5)) <> ".XLSX" Then
                NewOutName = NewOutName & ".XLSX"
            End If
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object OutputFileType. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If OutputFileType = "TXT" And UCase(Right(NewOutName, 4)) <> ".TXT" Then
            NewOutName = NewOutName & ".TXT"
        End If

        iRslt = True

        Exit Sub
L0:
        iRslt = 0
        If Err().Number = 2 Then
            'cancel pressed
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Reads a report heading and sets sFromDate/sToDate, FstYear/LstYear and the period and
    ''' year-to-date month ranges. Headings are read either by month name ("Jan through September
    ''' 1996") or as two numeric dates. XNbrMthsPd and XNbrMthsYtd receive whatever counts are
    ''' worked out. ReportDate and the module-level month fields change only when DontSetDates is
    ''' zero.
    ''' </summary>
    Public Sub GetReportDate(ByRef ReportDate As String, ByRef sDataRec As String, ByRef RptNo As String, ByRef DontSetDates As Object, ByRef XNbrMthsPd As Object, ByRef XNbrMthsYtd As Object)

        Dim iNbrSlash As Short
        Dim LenSlash As Short, LenDash As Short
        Dim sDatChar As String

        Dim iMAT As Short, iMUT As Short, iDAT As Short, iDUT As Short
        Dim iMF As Short, iMTo As Short

        Dim iX1 As Short, iX3 As Short, iX4 As Short


        Dim slXDate As String
        Dim slX As String

        If DontSetDates = 0 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object DontSetDates. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ReportDate = ReplaceChar(sDataRec, vbTab, "")
        End If

        FmtStr = sDataRec

        CountChar(FmtStr, "/", iNbrSlash)
        LenSlash = iNbrSlash
        CountChar(FmtStr, "-", iNbrSlash)
        LenDash = iNbrSlash

        ' Exactly four "/" means two slash dates; otherwise "-" is taken as the separator.
        If LenSlash = 4 Then
            sDatChar = "/"
        Else
            sDatChar = "-"
        End If

        iX1 = 0 'write dates

        If RptNo = "BFTRD" Or RptNo = "BGTFC" Or RptNo = "PLBGT" Or RptNo = "PLWLY" Then
            'budget forecast statement - Jan-Dec etc
            iX1 = -1
        End If

        ' Month-name parsing is used for these budget reports, for "through" headings with no
        ' separators, and whenever any entry of Months appears.
        If InStr(sDataRec, "through") > 0 And LenSlash = 0 And LenDash = 0 Then
            'can't have a "-" or a"\"
            iX1 = -1   '[Jan through September 1996]

        End If

        For iNbr = 1 To 12
            If InStr(sDataRec, Months(iNbr)) > 0 Then
                'can have a "-" or a"\"
                iX1 = -1   '[Jan through September 1996]
            End If
        Next iNbr

        If iX1 Then
            'jan through dec etc
            N = InStr(sDataRec, "through")
            If N > 0 Then
                ' N - 2 drops the space before "through" and N + 7 skips its seven letters. So
                ' "Jan 1996 through September 1996" splits into "Jan 1996" and " September 1996".
                sX = Left(sDataRec, N - 2)
                slX = Mid(sDataRec, N + 7)
            Else
                sX = sDataRec
                slX = ""
            End If

            slXDate = sX

            ' sFromDate and sToDate are module-level and are not cleared here. If no month is
            ' found, they keep the values from an earlier call. When there is no "through", the
            ' from-month is also used as the to-month.
            RDFindMonth(slXDate, iMF)
            If iMF > 0 Then
                sFromDate = LTrim(Str(iMF))
            End If

            If slX <> "" Then
                slXDate = slX
                RDFindMonth(slXDate, iMF)
                If iMF > 0 Then
                    sToDate = LTrim(Str(iMF))
                End If
            Else
                sToDate = sFromDate
            End If

            ' Each year is the last four characters of its part. LstYear becomes 0 when there is
            ' no "through" part.
            FstYear = Val(Right(sX, 4))
            LstYear = Val(Right(slX, 4))
            '(return from RDFindMonth iMF=0 if invalid)

        Else

            '12 characters

            For N = 1 To 10
                ' Within the first 10 characters, the first separator marks the month start and
                ' the last one the year start. Example "01/04/2023": iMAT = 4, iDAT = 7, sFromDate
                ' = "04", FstYear = 2023. The second date is looked for in characters 11 to 30.
                sX = Mid(sDataRec, N, 1)
                If sX = sDatChar Then
                    If iMAT = 0 Then
                        iMAT = N + 1
                        'start of month
                    Else
                        iDAT = N + 1
                        'start of year
                    End If
                End If
            Next N

            If iMAT > 0 And iDAT > 0 Then
                'get zero if no dates
                L = iDAT - iMAT - 1
                'UPGRADE_WARNING: Couldn't resolve default property of object sFromDate. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                sFromDate = Mid(sDataRec, iMAT, L)
                FstYear = Val(Mid(sDataRec, iDAT, 4))
            End If

            For N = 11 To 30
                sX = Mid(sDataRec, N, 1)
                If sX = sDatChar Then
                    If iMUT = 0 Then
                        iMUT = N + 1
                        'start of month
                    Else
                        iDUT = N + 1
                        'start of year
                    End If
                End If
            Next N
            If iMUT > 0 And iDUT > 0 Then
                L = iDUT - iMUT - 1
                'UPGRADE_WARNING: Couldn't resolve default property of object sToDate. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                sToDate = Mid(sDataRec, iMUT, L)
                LstYear = Val(Mid(sDataRec, iDUT, 4))
            End If
        End If

        iX3 = 0
        iX4 = 0

        If sFromDate = "" Or sToDate = "" Then
            'no dates to work with
        Else

            'date format


            If _
                RptNo <> "BFTRD" And RptNo <> "BGTFC" And RptNo <> "PLBGT" _
                    And RptNo <> "PLWLY" Then 'not budget statement (11 chars)
                ' For ordinary statements the period runs from the heading's from-month to its
                ' to-month, and year to date runs from FirstMonth to the to-month.
                iMAT = Val(sFromDate)
                iMUT = Val(sToDate)

                iMF = FirstMonth
                iMTo = iMUT

                'non minus
                iX3 = -1
                iX4 = -1
            End If

            'for budget file types

            'select
            If RptNo = "BFTRD" Or RptNo = "BGTFC" Or RptNo = "PLBGT" Then
                ' Budget reports set only one range, chosen by FileType. BGT and YTD set year to
                ' date from FirstMonth, ACT and MTH set the period, and LYR sets year to date from
                ' the heading months. Other file types set neither.
                If FileType = "BGT" Or FileType = "YTD" Then
                    'budget last year
                    'pd. budget  Aug95-Apr96 - YTD budget May95-Apr96
                    iMF = FirstMonth
                    iMTo = Val(sToDate)

                    'bgt forecast
                    'can be start with m.6
                    iX4 = -1
                ElseIf FileType = "ACT" Or FileType = "MTH" Then
                    'budget this year
                    'pd. budget  Aug95-Apr96 - YTD budget May95-Apr96
                    iMAT = Val(sFromDate)
                    iMUT = Val(sToDate)

                    iX3 = -1 ' mtd
                ElseIf FileType = "LYR" Then
                    'budget last year
                    'pd. budget  Aug95-Apr96 - YTD budget May95-Apr96
                    iMF = Val(sFromDate)
                    iMTo = Val(sToDate)

                    iX4 = -1
                End If
            End If

            If RptNo = "PLWLY" Then
                'budget last year
                'pd. budget  Aug95-Apr96 - YTD budget May95-Apr96
                iMAT = Val(sFromDate)
                iMUT = Val(sToDate)

                iMF = FirstMonth
                iMTo = Val(sToDate)

                iX3 = -1 ' mtd
                iX4 = -1
            End If

            If iX3 <> 0 Then
                If iMUT >= iMAT Then
                    XNbrMthsPd = iMUT - iMAT + 1
                Else
                    ' Ranges that pass December wrap round. Aug (8) to Apr (4) gives 12 - 8 + 1 +
                    ' 4 = 9 months.
                    XNbrMthsPd = 12 - iMAT + 1 + iMUT
                End If
            End If

            If iX4 <> 0 Then
                If iMTo >= iMF Then
                    XNbrMthsYtd = iMTo - iMF + 1
                Else
                    ' Example: FirstMonth May (5) to Apr (4) gives 12 - 5 + 1 + 4 = 12 months.
                    XNbrMthsYtd = 12 - iMF + 1 + iMTo
                End If
            End If
        End If

        If DontSetDates Then
            'DONT set file type dates if set in the beginning
        Else

            If iX3 <> 0 Then
                FstMthPd = iMAT
                LstMthPd = iMUT
                NbrMthsPd = XNbrMthsPd
            End If

            If iX4 <> 0 Then
                FstMthYtd = iMF
                LstMthYtd = iMTo
                NbrMthsYtd = XNbrMthsYtd
            End If
        End If

        Exit Sub


    End Sub
    ''' <summary>
    ''' Returns in Mth the number (1-12) of the first month found in sXZ, or 0. All of Mths is tried
    ''' before Months, each in month order, so the earliest month whose text appears wins.
    ''' </summary>
    Private Sub RDFindMonth(ByRef sXZ As Object, ByRef Mth As Object)

        Mth = 0

        For I = 1 To 12
            'UPGRADE_WARNING: Couldn't resolve default property of object sXZ. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If InStr(sXZ, Mths(I)) > 0 Then
                'UPGRADE_WARNING: Couldn't resolve default property of object Mth. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Mth = I
                Exit For
                'lookup month by name - Oct YTD/Operational/Last Year etc
                'mp stores Sept instead of Sep... Sep Ytd
            End If
        Next I

        'UPGRADE_WARNING: Couldn't resolve default property of object Mth. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Mth = 0 Then
            For I = 1 To 12
                'UPGRADE_WARNING: Couldn't resolve default property of object sXZ. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If InStr(sXZ, Months(I)) > 0 Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object Mth. Click for more: 'ms-help://MS.VSCC/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Mth = I
                    Exit For
                    'lookup month by name - Oct YTD/Operational/Last Year etc
                End If
            Next I
        End If

        Exit Sub


    End Sub
    ''' <summary>
    ''' Splits at the last "\" into folder (including the "\") and file name. With no "\", both
    ''' outputs are left unchanged.
    ''' </summary>
    Public Sub ExtractPathAndFile(ByRef sXData As String, ByRef sXPath As String, ByRef sXFile As String)

        Dim Lx As Integer
        Dim sXDat As String

        Lx = Len(sXData)
        For I = Lx To 1 Step -1
            sXDat = Mid(sXData, I, 1)
            If sXDat = "\" Then
                sXPath = Left(sXData, I)
                sXFile = Mid(sXData, I + 1)
                Exit For
            End If
        Next

        Exit Sub

    End Sub

End Module
