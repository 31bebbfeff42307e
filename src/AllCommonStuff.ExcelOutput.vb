Option Explicit On

Imports Excel = Microsoft.Office.Interop.Excel
Partial Module AllCommonStuff

    Public Sub MergeCells(ByRef XLWS As Object, ByRef MergeCols As String, ByRef sMergeLeftCol As String, ByRef sMergeRightCol As String)

        ' Only the first and last characters of MergeCols are used. For example, "BD" merges B to
        ' D on XLRow, and "C" merges C alone. An empty value merges F to H.
        sMergeLeftCol = Microsoft.VisualBasic.Left(MergeCols, 1)
        If sMergeLeftCol = "" Then sMergeLeftCol = "F"
        sMergeRightCol = Microsoft.VisualBasic.Right(MergeCols, 1)
        If sMergeRightCol = "" Then sMergeRightCol = "H"
        XLWS.Range(XLWS.Cells(XLRow, sMergeLeftCol), XLWS.Cells(XLRow, sMergeRightCol)).Mergecells = True
        XLWS.Cells(XLRow, sMergeLeftCol).HorizontalAlignment = Excel.Constants.xlCenter


    End Sub
    Public Sub FindAccountFromID(ByRef AcID() As Integer, ByRef CrtAccountID As Integer, ByRef sCrtAcCode As String, ByRef sCrtAcName As String)
        '===============================================================================================
        ' Declare subroutine
        '===============================================================================================
        '   Find_account_from_id                Matches account code to Account Name
        '
        '===============================================================================================
        ' Find account master for this account code
        '===============================================================================================
        AcSub = 0
        ' Under APIDriver accounts are matched by code; otherwise they are matched by numeric ID.
        If APIDriver Then
            ' The binary search is only valid while the searched array is sorted.
            ' AccountsLoadedByID selects that path; otherwise a linear scan is used, which returns
            ' the first match when there are duplicates.
            If AccountsLoadedByID Then
                AcSub = BinarySearch(DataTransfer.AcCode, sCrtAcCode, TotAcSub)
            Else
                For I = 1 To TotAcSub
                    If DataTransfer.AcCode(I) = sCrtAcCode Then
                        AcSub = I
                        Exit For
                    End If
                Next
            End If
        Else
            If AccountsLoadedByID Then
                AcSub = BinarySearch(AcID, CrtAccountID, TotAcSub)
            Else
                For I = 1 To TotAcSub
                    If AcID(I) = CrtAccountID Then
                        AcSub = I
                        Exit For
                    End If
                Next
            End If
        End If
        ' When no account is found, the code and name are both cleared, so callers can test for an
        ' empty sCrtAcCode.
        If AcSub > 0 Then
            sCrtAcCode = DataTransfer.AcCode(AcSub)
            sCrtAcName = DataTransfer.AcName(AcSub)
        Else
            sCrtAcCode = ""
            sCrtAcName = ""
        End If

    End Sub
    ''' <summary>
    ''' Unlike FindAccountFromID, a miss leaves sCrtAcCode and sCrtAcName unchanged, and AcSub is
    ''' left at or below 0.
    ''' </summary>
    Public Sub FindAccountSub_FromCodeBinary(ByRef sCrtAcCode As String, ByRef sCrtAcName As String)
        AcSub = BinarySearch(DataTransfer.AcCode, sCrtAcCode, TotAcSub)
        If AcSub > 0 Then
            sCrtAcCode = DataTransfer.AcCode(AcSub)
            sCrtAcName = DataTransfer.AcName(AcSub)
        End If
    End Sub
    Public Sub FindAccountSub_FromCodeLoop(ByRef sCrtAcCode As String, ByRef sCrtAcName As String)
        '===============================================================================================
        ' Declare subroutine
        '===============================================================================================
        '   Find_account_from_id                Matches account code to Account Name
        '
        '===============================================================================================
        ' Find account master for this account code
        '===============================================================================================
        AcSub = 0
        ' Account slots run from 1 to TotAcSub. The first matching code wins.
        For I = 1 To TotAcSub
            If DataTransfer.AcCode(I) = sCrtAcCode Then
                AcSub = I
                Exit For
            End If
        Next
        If AcSub > 0 Then
            sCrtAcCode = DataTransfer.AcCode(AcSub)
            sCrtAcName = DataTransfer.AcName(AcSub)
        End If
    End Sub
    ''' <summary>
    ''' Explicit-stack quicksort over SortArray(StartElement) to SortArray(StartElement +
    ''' NumOfElements - 1). sSortOrder "" or "A" sorts ascending; any other value sorts descending.
    ''' All indexes are Int16, so the range must end at or below 32767.
    ''' </summary>
    Public Sub QSort(ByRef SortArray() As String, ByRef StartElement As Int16, ByRef NumOfElements As Int16, ByRef sSortOrder As String)
        Dim Low As Int16
        Dim High As Int16
        Dim Forward As Int16
        Dim Pivot As String
        Dim Stack() As Object
        Dim Reverse As Int16
        Dim StackPtr As Int16
        ' An empty range has nothing to sort, and its first element may lie past the array.
        If NumOfElements < 1 Then Exit Sub
        '       Integer can cater for 32k elements
        ReDim Stack(NumOfElements)
        '       Setup pointers For top of stack
        StackPtr = 1
        '       initialise low and high
        Low = StartElement
        ' For example, StartElement 1 and NumOfElements 5 give High 5, and the first pivot is
        ' element (5 + 1) \ 2 = 3.
        High = StartElement + NumOfElements - 1
StartSort:
        ' The pivot is copied by value, so swaps during the scan do not move it.
        Pivot = SortArray(Low + (High - Low) \ 2)
        '       Start Quicksort algorithm
        '       Initialise Forward scan
        '       To start at low of array
        Forward = Low
        '       Initialise Reverse scan
        '       To start at High of array
        Reverse = High
LookForSwap:
        ' Both scans stop at elements equal to the pivot. The pivot therefore acts as a sentinel
        ' and keeps Forward and Reverse inside Low to High.
        If sSortOrder = "" Or sSortOrder = "A" Then
            Do While SortArray(Forward) < Pivot
                Forward = Forward + 1
            Loop
            Do While SortArray(Reverse) > Pivot
                Reverse = Reverse - 1
            Loop
        Else
            Do While SortArray(Forward) > Pivot
                Forward = Forward + 1
            Loop
            Do While SortArray(Reverse) < Pivot
                Reverse = Reverse - 1
            Loop
        End If
        '       Is Forward scan
        '       Less than or equal to Reverse
        If Forward <= Reverse Then
            '       Yes, then swap array elements
            '       Pointed to by Forward and Reverse
            '       But only if they are not the same
            If Forward < Reverse Then
                sX = SortArray(Forward)
                SortArray(Forward) = SortArray(Reverse)
                SortArray(Reverse) = sX
            End If
            '       Then we can bump both pointers
            '       (Do not move this line from here or
            '       You will get caught in an infinite loop).
            Forward = Forward + 1
            ' Both scans stop at pivot-equal values. Without this step, two such elements would be
            ' swapped forever.
            Reverse = Reverse - 1
            '       Is Forward still less than or equal to Reverse
            '       then repeat comparison scans until the above
            '       comparison test fails
            If Forward <= Reverse Then GoTo LookForSwap
        End If
        '       No, then sort the stuff pointed to by the Forward
        '       and Reverse scans into lists of all above and all
        '       below the value of the pivot selected in Pivot var.
        '       Is Forward scan lower than High
        If Forward < High Then
            '       Yes, then put the forward scan pointer and high
            '       Into the stack
            Stack(StackPtr) = Forward
            ' Bottom of List
            Stack(StackPtr + 1) = High
            ' Top of List
            '       And bump the stack pointer by 2
            StackPtr = StackPtr + 2
        End If
        '       Now set the new High limit of current list
        '       at the pointer where the forward and reverse scans
        '       either crossed, or where they detected an element
        '       Equal to the value that is in the Pivot var.
        High = Reverse
        ' The left part is sorted straight away. Right parts are held as (Low, High) pairs at odd
        ' stack slots, so Stack needs at least NumOfElements + 1 slots.
        If Low < High Then GoTo StartSort
        '       Are there values in the stack yet
        '       StackPtr will not be equal to 1 if there are
        If StackPtr = 1 Then
            '       No, then we can quit here
            '       All the elements will now be in
            '       ascending or descending order
            '       depending on the comparison operator
            '       used (> or < ).
            GoTo EndSort
        End If
        '       Yes, then retrieve values from stack and sort again
        '       Get highest value Limit of next section of list to
        '       be sorted
        StackPtr = StackPtr - 2
        ' Return stack pointer by 2
        Low = Stack(StackPtr)
        ' Get lower or forward value
        High = Stack(StackPtr + 1)
        '       Get highest value
        '       And keep going until all elements sorted
        GoTo StartSort
        '       Thats all folks, release stack memory
EndSort:
        ' Only clears the slot values. The array stays allocated until the procedure returns.
        Array.Clear(Stack, 0, Stack.Length)
    End Sub
    ''' <summary>
    ''' Searches arr(LBound) to arr(LastEl), which must be sorted in one direction. Descending order
    ''' is detected by comparing the first and last elements.
    ''' </summary>
    Public Function BinarySearch(ByRef arr As Object, ByRef search As Object, ByRef LastEl As Int16) As Int16
        If IsNothing(LastEl) Then LastEl = UBound(arr)

        Dim reverse As Boolean
        Dim lower As Integer
        Dim upper As Integer
        Dim middle As Integer
        lower = LBound(arr)
        upper = LastEl '  UBound(arr)
        reverse = arr(lower) > arr(upper)
        ' The not-found value is set before the loop moves lower. For a zero-based array it is -1.
        ' Callers test for a result > 0, so slot 0 is never treated as a match.
        BinarySearch = lower - 1
        Do
            ' For example, lower 1 and upper 10 give middle 5.
            middle = (lower + upper) \ 2
            If (arr(middle) = search) Then
                BinarySearch = middle
                Exit Function
            ElseIf (arr(middle) < search) Xor reverse Then
                lower = middle + 1
            Else
                upper = middle - 1
            End If
        Loop While (lower <= upper)
    End Function
    Public Sub PrintBox(ByRef LHTXPos, ByRef LHTYPos, ByRef BoxWidth, ByRef BoxDepth, ByRef sX)


    End Sub
    Public Function WinVer() As String
        On Error GoTo err_WinVer

        ' If you want a method to find out what version of Windows
        ' your application is running on, you could read it from the
        ' Local Machine registry:

        Dim WinVerA As Object

        ' Reads ProductName from the registry through WScript.Shell. Any failure returns the fixed
        ' message instead.
        WinVerA = CreateObject("WScript.Shell")
        WinVer = WinVerA.regread _
                   ("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft" & _
                   "\Windows NT\CurrentVersion\ProductName")

        Exit Function


err_WinVer: 'Back to the caller

        WinVer = "Windows OS function not available"

    End Function
    Public Sub OpenExcelFile(ByRef XLAPP, ByRef XLWB, ByRef XLWS, ByRef sX)
        Dim SetupFailed As Boolean
        On Error GoTo err_OpenExcelFile
        ' Stays 0 until the workbook and sheet have been set up.
        ExcelFileOpen = 0
        XLAPP = CreateObject("Excel.Application")
        XLWB = XLAPP.Workbooks.Add
        XLAPP.Visible = True
        XLWS = XLWB.Worksheets(1)
        If sX = "L" Then
            XLWS.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape
        End If
        XLWS.Range("A1", "Z200").Font.Size = 10
        If CompanySerialNumber = "617957909600" Then
            XLWS.Range("A1", "Z200").Font.Size = 12
        End If
        If Not SetupFailed Then ExcelFileOpen = -1
        Exit Sub
        '   Errors are returned to here
err_OpenExcelFile:
        Select Case Err.Number
            Case 1004 : sTxt = "Excel file is already open"
            Case Else : sTxt = "An error has occurred - " & Err.Description
        End Select
        sHdg = "Opening Excel file"
        iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sHdg)
        SetupFailed = True
        ' Execution continues after the failed step, so later lines still run against whatever
        ' objects exist.
        Resume Next

    End Sub
    Public Sub CloseOutputFile(ByRef XLAPP As Object, ByRef XLWB As Object, ByRef XLWS As Object, ByRef OutputFilePath As String, ByRef OutputFileName As String, ByRef iRslt As Int16)
        Dim SaveFailed As Boolean
        On Error GoTo err_CloseOutputFile
        Dim OutputFile As Excel.Workbook
        OutputFile = XLWB
        iRslt = 0
        ' The name is cut at the first dot, so "Report.v2.xlsx" becomes "Report" before the
        ' extension is added.
        N = InStr(OutputFileName, ".")
        If N > 0 Then OutputFileName = Left(OutputFileName, N - 1)
        XLWS.Cells(1, 1).Select()
        ' Save the sheet
        If Excel2003 Then
            OutputFileExtension = ".XLS"
            ExcelExtension = ".XLS"
            sX = ".XLS"
        Else
            OutputFileExtension = ".XLSX"
            ExcelExtension = ".XLSX"
            sX = ".XLSX"
        End If
        ' The existing file is deleted first so that SaveAs does not raise an overwrite prompt.
        If My.Computer.FileSystem.FileExists(OutputFilePath & OutputFileName & OutputFileExtension) Then
            Kill(OutputFilePath & OutputFileName & OutputFileExtension)
        End If
        XLWB.SaveAs(OutputFilePath & OutputFileName & OutputFileExtension)
        ' Any unrecognised action is treated as EXCEL. MainWrapup relies on this to pick its
        ' message and to reopen the file.
        If OutputFileAction <> "PDF" And OutputFileAction <> "PRINTER" And OutputFileAction <> "PREVIEW" Then
            OutputFileAction = "EXCEL"
        End If
        If OutputFileAction = "PDF" Then
            ' ExcelExtension keeps the workbook extension, so the intermediate workbook can still
            ' be deleted below.
            OutputFileExtension = ".PDF"
            OutputFile.ExportAsFixedFormat( _
                            Type:=Excel.XlFixedFormatType.xlTypePDF, _
                            Filename:=OutputFilePath & OutputFileName & OutputFileExtension, _
                            Quality:=Excel.XlFixedFormatQuality.xlQualityStandard, _
                            IncludeDocProperties:=True, _
                            IgnorePrintAreas:=False, _
                            OpenAfterPublish:=False)
        End If
        If OutputFileAction = "PRINTER" Then       ' print it
            OutputFile.PrintOut()
        End If
        If OutputFileAction = "PREVIEW" Then
            OutputFile.PrintPreview()
        End If
        ' Close output file before reset pagebreaks or autofit
        XLWB.Close(SaveChanges:=True)
        ' Each COM reference is released and Excel is quit so no Excel process is left running.
        Runtime.InteropServices.Marshal.ReleaseComObject(XLWS)
        Runtime.InteropServices.Marshal.ReleaseComObject(XLWB)
        XLWS = Nothing : XLWB = Nothing
        XLAPP.Quit()
        Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
        XLAPP = Nothing

        ExcelFileOpen = 0
        If Not SaveFailed Then iRslt = -1
        ' For PDF, PRINTER and PREVIEW the saved workbook was only an intermediate file, so it is
        ' removed.
        If OutputFileAction <> "EXCEL" Then
            If My.Computer.FileSystem.FileExists(OutputFilePath & OutputFileName & ExcelExtension) Then
                Kill(OutputFilePath & OutputFileName & ExcelExtension)
            End If
        End If
        ' The extension is added to the name. MainWrapup shows this name and opens the file with
        ' it.
        OutputFileName = OutputFileName & OutputFileExtension
        Exit Sub
        '   Errors are returned to here
err_CloseOutputFile:
        Select Case Err.Number
            Case 1004 : sTxt = "Excel file Save has been cancelled"
            Case Else : sTxt = "An error has occurred - " & Err.Description
        End Select
        sHdg = "Saving Excel file"
        iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sHdg)
        ExcelFile = 0
        SaveFailed = True
        Resume Next

    End Sub
    Public Sub MainWrapup()
        Dim ReportFilePath As String = ""
        BodyFont = 9
        If ProgressShowing = True Then
            Progress.Hide() : Progress.Close()
            ProgressShowing = False
        End If
        ' Without both a path and a name, nothing is saved or reported.
        If OutputFilePath = "" Or OutputFileName = "" Then OutputFileType = ""
        ' These Int16 flags hold -1 for true. And is bitwise here, so other nonzero values could
        ' combine to 0.
        If PrintToFile And (OutputFileType = "EXCEL" Or OutputFileType = "TAB") Then
            If OutputFileType = "EXCEL" Then
                XLRow = XLRow + 1
                CloseOutputFile(XLAPP, XLWB, XLWS, OutputFilePath, OutputFileName, iRslt)
            Else ' (sign_off_file_type = "TAB") Then
                ' FileClose with no arguments closes every file opened with FileOpen.
                FileClose()
                iRslt = -1
            End If
            ' The workbook has already been deleted for these actions, so there is no file to
            ' report.
            If OutputFileAction = "PRINTER" Or OutputFileAction = "PREVIEW" Then
                Exit Sub
            End If
            If OutputFileAction = "EXCEL" Then sX1 = "An Excel"
            If OutputFileAction = "PDF" Then sX1 = "A PDF"
            If iRslt And SomethingPrinted Then
                sX = sX1 & " file has been created as follows:" & vbCrLf & vbCrLf
                sX = sX & "File Name   " & OutputFileName & vbCrLf & vbCrLf
                sX = sX & "Folder         " & OutputFilePath & vbCrLf & vbCrLf
                iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly, "Data File Created")
            End If
            If (OutputFileAction = "EXCEL") And iRslt And SomethingPrinted Then
                ' The earlier Excel instance was quit, so a new one is started to show the saved
                ' file.
                XLAPP = New Excel.Application
                XLWB = XLAPP.Workbooks.Open(OutputFilePath & OutputFileName)
                XLWS = XLWB.Worksheets(1)
                XLAPP.Visible = True
            End If
            ' Opens the PDF with whatever program Windows has associated with that file type.
            If (OutputFileAction = "PDF") And iRslt And SomethingPrinted Then Process.Start(OutputFilePath & OutputFileName)
        End If

    End Sub
End Module
