''' <summary>
''' Dialog to type From and To dates: the keyboard sibling of DateRangeMth, with the same public
''' fields. Dates go back as 10 characters, dd/mm/yyyy (mm/dd/yyyy when WinDateFormat is MDY),
''' since SetDatesForODBC slices them by position; results go back through the public fields below
''' and AllCommonStuff.ExitOkay.
''' </summary>
Public Class DateRange
    ' AnyDateRange and OnlyFromNeeded are kept for InitialiseReport, which clears them; no caller
    ' sets them, so any span is accepted and the To date is always asked for.
    Public AnyDateRange As Short
    Public OnlyFromNeeded As Short
    Public OnlyToNeeded As Short
    Public FromDateX As String
    Public ToDateX As String
    Public StartFinancialYear As String
    Public EndFinancialYear As String
    Private Sub DateRange_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sFmt As String = "MM/dd/yyyy"
        If AllCommonStuff.WinDateFormat = "DMY" Then sFmt = "dd/MM/yyyy"
        ' Stays False unless OK passes, so any other close reads as cancelled.
        AllCommonStuff.ExitOkay = False
        ' The previous dates are offered again; the first time, the month so far.
        If ToDateX = "" Then ToDateX = Today.ToString(sFmt, Globalization.CultureInfo.InvariantCulture)
        If FromDateX = "" Then FromDateX = Today.AddDays(1 - Today.Day).ToString(sFmt, Globalization.CultureInfo.InvariantCulture)
        TxtFrom.Text = FromDateX
        TxtTo.Text = ToDateX
        TxtFrom.Enabled = OnlyToNeeded = 0
        Label2.Text = "Enter the dates as " & LCase(sFmt)
    End Sub
    ''' <summary>
    ''' Tidies a typed date in place with FixdateNZ, which pads day and month and makes the year
    ''' four digits ("5.3.24" gives "05/03/2024"). It only places the three parts, so it serves
    ''' month-first dates as well. CheckDate then checks day and month for WinDateFormat.
    ''' </summary>
    Private Function TypedDate(ByRef sX As String) As Boolean
        Dim BadDate As Short
        sX = Trim(sX)
        ' FixdateNZ needs exactly two separators; it shows its own message for other characters.
        If Len(sX) - Len(Replace(Replace(Replace(sX, "/", ""), ".", ""), "-", "")) = 2 Then
            AllCommonStuff.FixdateNZ(sX, BadDate)
            If BadDate Then Return False
            If Len(sX) = 10 AndAlso AllCommonStuff.CheckDate(sX) Then Return True
        End If
        AllCommonStuff.iMsgR = MsgBox("The date is not valid", MsgBoxStyle.Critical, "Bad Date")
        Return False
    End Function
    ''' <summary>
    ''' yyyymmdd of a checked date, for comparing dates and reading their year and month.
    ''' </summary>
    Private Function YMD(ByVal sX As String) As String
        If AllCommonStuff.WinDateFormat = "DMY" Then Return Mid(sX, 7, 4) & Mid(sX, 4, 2) & Strings.Left(sX, 2)
        Return Mid(sX, 7, 4) & Strings.Left(sX, 2) & Mid(sX, 4, 2)
    End Function
    Private Sub CmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOkay.Click
        Dim sFrom As String = TxtFrom.Text
        Dim sTo As String = TxtTo.Text
        Dim LastMth, EndYear, StartYear As Short
        Dim sFirst, sLast, sDay As String

        If OnlyToNeeded = 0 AndAlso Not TypedDate(sFrom) Then TxtFrom.Focus() : Exit Sub
        If Not TypedDate(sTo) Then TxtTo.Focus() : Exit Sub
        If OnlyToNeeded = 0 AndAlso YMD(sFrom) > YMD(sTo) Then
            AllCommonStuff.iMsgR = MsgBox("The From date is after the To date", MsgBoxStyle.Critical, "Bad Date")
            TxtFrom.Focus()
            Exit Sub
        End If
        If OnlyToNeeded = 0 Then FromDateX = sFrom
        ToDateX = sTo

        ' The financial year that holds the To date, in DateRangeMth's form: 01/FirstMonth of the
        ' start year to the last day of the month before FirstMonth in the end year. With
        ' FirstMonth 7, 15/08/2024 gives 01/07/2024 to 30/06/2025.
        LastMth = AllCommonStuff.FirstMonth - 1
        If LastMth = 0 Then LastMth = 12
        EndYear = Val(Strings.Left(YMD(sTo), 4))
        If Val(Mid(YMD(sTo), 5, 2)) > LastMth Then EndYear = EndYear + 1
        StartYear = EndYear
        If AllCommonStuff.FirstMonth > 1 Then StartYear = EndYear - 1
        sFirst = Format(AllCommonStuff.FirstMonth, "00")
        sLast = Format(LastMth, "00")
        sDay = CStr(Date.DaysInMonth(EndYear, LastMth))
        If AllCommonStuff.WinDateFormat = "DMY" Then
            StartFinancialYear = "01/" & sFirst & "/" & StartYear
            EndFinancialYear = sDay & "/" & sLast & "/" & EndYear
        Else
            StartFinancialYear = sFirst & "/01/" & StartYear
            EndFinancialYear = sLast & "/" & sDay & "/" & EndYear
        End If

        ' Tells SetDatesForODBC to keep a typed 29 February.
        AllCommonStuff.DateTypedIn = -1
        AllCommonStuff.ExitOkay = True
        Me.Close()
    End Sub
    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
        AllCommonStuff.ExitOkay = False
        Me.Close()
    End Sub
End Class
