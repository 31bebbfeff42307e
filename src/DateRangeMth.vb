''' <summary>
''' Dialog to pick From and To months and a financial year; results go back through the public
''' fields below and AllCommonStuff.ExitOkay.
''' </summary>
Friend Class DateRangeMth
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' These flags are also tested with Not, which is bitwise on a Short: Not 0 is -1 and Not 1 is
	''' -2, so those tests treat only -1 as set.
	''' </summary>
	Public AnyDateRange As Short
	Public AnyTwelveMonths As Short
	Public OnlyFromNeeded As Short
	Public OnlyToNeeded As Short
	Public FromDateX As String
	Public FirstMthIndex As Short
	Public LastMthIndex As Short
	Public LastMth As Short
	Public ToDateX As String
	Public StartFinancialYear As String
	Public EndFinancialYear As String
	Private Sub CmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOkay.Click
		Dim EndYear, FromMonth As Short
		Dim StartYear, ToMonth, TwelveMonthYear As Short
		Dim X As String = ""
		Dim CheckDate As String = ""
		Dim DayPart As String = ""
		Dim MonthPart As String = ""
		Dim YearPart As String = ""

        ' Starts True and each check can only clear it; the dialog closes only if it is still
        ' True, otherwise it stays open with no message.
        AllCommonStuff.ExitOkay = True
		
		' Index 0 is the year ending in CurrentYear + 1 and index 1 the year ending in
		' CurrentYear, matching the items added in Load.
		If CmbFinYear.SelectedIndex = 0 Then
            EndYear = AllCommonStuff.CurrentYear + 1
        ElseIf CmbFinYear.SelectedIndex = 1 Then 
            EndYear = AllCommonStuff.CurrentYear
        End If

        AllCommonStuff.SelectedYear = EndYear

        If OnlyToNeeded <> 0 Then
            FromMonth = AllCommonStuff.FirstMonth
            StartYear = 2000
        End If

		'Determine the starting period...
		If Not OnlyToNeeded Then
            FirstMthIndex = FromMth.SelectedIndex
            ' List index 0 is FirstMonth. With FirstMonth 7, index 6 gives 13, wrapped to 1.
            AllCommonStuff.iMth = FromMth.SelectedIndex + AllCommonStuff.FirstMonth
            If AllCommonStuff.iMth > 12 Then AllCommonStuff.iMth = AllCommonStuff.iMth - 12
            FromMonth = AllCommonStuff.iMth

			' Months 1 to LastMth fall in the calendar year the financial year ends; later months
			' fall in the year before. With FirstMonth 7 and EndYear 2025, September gives 2024.
			If (AllCommonStuff.iMth >= 1) And (AllCommonStuff.iMth <= LastMth) Then
				StartYear = EndYear
			Else
				StartYear = EndYear - 1
			End If
		End If

		'Determine the ending period...
		If Not OnlyFromNeeded Then
            LastMthIndex = ToMth.SelectedIndex
            If AnyTwelveMonths <> 0 Then
                ' In twelve-month mode ToMth is rebuilt to start at the From month, so its index
                ' counts on from FromMonth rather than FirstMonth.
                AllCommonStuff.iMth = ToMth.SelectedIndex + FromMonth
                If AllCommonStuff.iMth > 12 Then AllCommonStuff.iMth = AllCommonStuff.iMth - 12
                ToMonth = AllCommonStuff.iMth
                TwelveMonthYear = EndYear

                If (ToMonth >= 1) And (ToMonth <= LastMth) Then
                    TwelveMonthYear = EndYear
                    ' A From month in the same part of the year as the To month and later than it
                    ' means the twelve months began the calendar year before.
                    If FromMonth <= LastMth And FromMonth > ToMonth Then
                        StartYear = StartYear - 1
                    End If
                Else
                    ' Reached only when ToMonth is after LastMth, so the period ends in the year
                    ' before EndYear.
                    If ToMonth >= LastMth Then
                        TwelveMonthYear = EndYear - 1
                        If FromMonth > ToMonth Or StartYear > TwelveMonthYear Then
                            StartYear = StartYear - 1
                        End If
                    End If
                End If
            Else
                If OnlyToNeeded <> 0 Then
                    FromMonth = AllCommonStuff.FirstMonth
                End If
                AllCommonStuff.iMth = ToMth.SelectedIndex + AllCommonStuff.FirstMonth
                If AllCommonStuff.iMth > 12 Then AllCommonStuff.iMth = AllCommonStuff.iMth - 12
                ToMonth = AllCommonStuff.iMth

                'Find the end of the possible variable period ...
                TwelveMonthYear = EndYear

                If (ToMonth >= 1) And (ToMonth <= LastMth) Then
                    'OK the current end of year
                    TwelveMonthYear = EndYear
                Else
                    If ToMonth >= FromMonth Then
                        'OK  previous end of year
                        TwelveMonthYear = EndYear - 1
                        If FirstMthIndex > LastMthIndex Then StartYear = StartYear - 1
                    End If
                End If

                If Not AnyDateRange Then
                    'Check ToMonth is reasonable ....

                    If ToMonth < FromMonth And ToMonth > LastMth Then
                        AllCommonStuff.ExitOkay = False
                    End If

                    'The selected period may extend into the following year when the months
                    'after the end month of the year have been used to start the current year

                    If AllCommonStuff.FirstMonth = 1 Then
                        If ToMonth < FromMonth Then
                            AllCommonStuff.ExitOkay = False
                        End If
                    Else
                        ' A From month in 1 to LastMth lies in the later calendar part of the
                        ' year, so a To month before it, or from FirstMonth to 12, would end
                        ' before the start.
                        If FromMonth >= 1 And FromMonth <= LastMth And ToMonth < FromMonth Then
                            AllCommonStuff.ExitOkay = False
                        End If
                        If FromMonth >= 1 And FromMonth <= LastMth And ToMonth >= AllCommonStuff.FirstMonth And ToMonth <= 12 Then
                            AllCommonStuff.ExitOkay = False
                        End If
                    End If
                End If
            End If
        End If

        'OK so if our dates are okay ...
        'put together the starting date ...
        If AllCommonStuff.ExitOkay Then
            ' Every year divisible by 4 counts as leap here. MthDays(2) also feeds the twelve-month
            ' year end day below, and keeps its previous value when ExitOkay is already False.
            If (TwelveMonthYear Mod 4) = 0 Then
                AllCommonStuff.MthDays(2) = 29
            Else
                AllCommonStuff.MthDays(2) = 28
            End If

            If AllCommonStuff.WinDateFormat = "DMY" Then
                X = "01/" & CStr(FromMonth) & "/" & CStr(StartYear)
            Else
                X = CStr(FromMonth) & "/01/" & CStr(StartYear)
            End If
            AllCommonStuff.CheckTheDate(X, CheckDate)

            ' An empty CheckDate leaves FromDateX holding its previous value.
            If CheckDate <> "" Then FromDateX = CheckDate

            If AllCommonStuff.WinDateFormat = "DMY" Then
                X = CStr(AllCommonStuff.MthDays(ToMonth)) & "/" & CStr(ToMonth) & "/" & CStr(TwelveMonthYear)
            Else
                X = CStr(ToMonth) & "/" & CStr(AllCommonStuff.MthDays(ToMonth)) & "/" & CStr(TwelveMonthYear)
            End If
            AllCommonStuff.CheckTheDate(X, CheckDate)

            If CheckDate <> "" Then
                ToDateX = CheckDate
                AllCommonStuff.SelectedMonth = ToMonth
            End If
        End If

        'Put the start and end date for financial year together ..
        If AnyTwelveMonths <> 0 Then
            'Start date .....
            AllCommonStuff.N = TwelveMonthYear
            ' The financial year starts the month after ToMonth, a year earlier unless ToMonth is
            ' 12. ToMonth 6 in 2025 gives month 7 of 2024; ToMonth 12 gives month 1 of 2025.
            AllCommonStuff.M = ToMonth + 1
            If AllCommonStuff.M > 12 Then AllCommonStuff.M = AllCommonStuff.M - 12
            If AllCommonStuff.M > ToMonth Then AllCommonStuff.N = AllCommonStuff.N - 1

            YearPart = CStr(AllCommonStuff.N)
            MonthPart = CStr(AllCommonStuff.M)
            ' Financial year dates pad the month to two digits; the period dates above do not.
            If Len(MonthPart) = 1 Then MonthPart = "0" & MonthPart
            DayPart = "01"
            If AllCommonStuff.WinDateFormat = "DMY" Then
                StartFinancialYear = DayPart & "/" & MonthPart & "/" & YearPart
            Else
                StartFinancialYear = MonthPart & "/" & DayPart & "/" & YearPart
            End If

            'End date .....
            YearPart = CStr(TwelveMonthYear)
            AllCommonStuff.N = ToMonth
            MonthPart = CStr(AllCommonStuff.N)
            If Len(MonthPart) = 1 Then MonthPart = "0" & MonthPart
            DayPart = CStr(AllCommonStuff.MthDays(AllCommonStuff.N))
            If AllCommonStuff.WinDateFormat = "DMY" Then
                EndFinancialYear = DayPart & "/" & MonthPart & "/" & YearPart
            Else
                EndFinancialYear = MonthPart & "/" & DayPart & "/" & YearPart
            End If

        Else
            'Start date .....
            AllCommonStuff.N = EndYear
            ' With FirstMonth above 1 the year starts in the previous calendar year: FirstMonth 7
            ' and EndYear 2025 give 01/07/2024 to 30/06/2025.
            If AllCommonStuff.FirstMonth > 1 Then
                AllCommonStuff.N = AllCommonStuff.N - 1
            End If

            YearPart = CStr(AllCommonStuff.N)
            MonthPart = CStr(AllCommonStuff.FirstMonth)
            If Len(MonthPart) = 1 Then MonthPart = "0" & MonthPart
            DayPart = "01"
            If AllCommonStuff.WinDateFormat = "DMY" Then
                StartFinancialYear = DayPart & "/" & MonthPart & "/" & YearPart
            Else
                StartFinancialYear = MonthPart & "/" & DayPart & "/" & YearPart
            End If

            'End date .....
            YearPart = CStr(EndYear)
            ' FirstMonth + 11, wrapped, is LastMth.
            AllCommonStuff.N = AllCommonStuff.FirstMonth + 11
            If AllCommonStuff.N > 12 Then AllCommonStuff.N = AllCommonStuff.N - 12
            MonthPart = CStr(AllCommonStuff.N)
            If Len(MonthPart) = 1 Then MonthPart = "0" & MonthPart
            DayPart = CStr(Date.DaysInMonth(EndYear, AllCommonStuff.N))
            If AllCommonStuff.WinDateFormat = "DMY" Then
                EndFinancialYear = DayPart & "/" & MonthPart & "/" & YearPart
            Else
                EndFinancialYear = MonthPart & "/" & DayPart & "/" & YearPart
            End If

        End If

        If AllCommonStuff.ExitOkay Then
            ' Runs after the financial year dates are built, so those fields are filled even when
            ' this rejects the choice.
            If Not OnlyToNeeded And TwelveMonthYear <> StartYear Then
                If AnyDateRange = 0 And ToMonth > LastMth Then
                    AllCommonStuff.ExitOkay = False
                End If
            End If
        End If

        AllCommonStuff.DateTypedIn = 0

        If AllCommonStuff.ExitOkay Then
            Me.Close()
        End If

    End Sub

    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
        AllCommonStuff.ExitOkay = False
        Me.Close()
	End Sub
	
	Private Sub DateRangeMth_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.StartPosition = FormStartPosition.CenterScreen
		
		If AllCommonStuff.FirstMonth > 1 Then
			' LastMth is the month before FirstMonth: FirstMonth 7 gives 6, FirstMonth 1 gives 12.
			LastMth = AllCommonStuff.FirstMonth - 1
		Else
			LastMth = AllCommonStuff.FirstMonth + 11
		End If

        AllCommonStuff.L = LastMth

        FromMth.Items.Clear()
        ToMth.Items.Clear()
        CmbFinYear.Items.Clear()
        AllCommonStuff.I = 1

        Do
			'This adds options to the list box
            AllCommonStuff.L = AllCommonStuff.L + 1
            If AllCommonStuff.L = 13 Then AllCommonStuff.L = 1
            FromMth.Items.Add(AllCommonStuff.Months(AllCommonStuff.L))
            If OnlyFromNeeded = 0 Then
                ToMth.Items.Add(AllCommonStuff.Months(AllCommonStuff.L))
            End If
			'Shift to the next entry
            AllCommonStuff.I = AllCommonStuff.I + 1
        Loop While AllCommonStuff.I <= 12


        'If a start date has not been set then choose the first item on the list
        'Otherwise use what has been set previously ....
        AllCommonStuff.sX = CStr(FromMth.Items(1))

        If FirstMthIndex > 0 Then
            FromMth.Text = CStr(FromMth.Items(FirstMthIndex))
        Else
            FromMth.Text = CStr(FromMth.Items(0))
        End If

        'Also if a SelectedMonth has been chosen then make that the choice for the ....
        'end month ...

        If AllCommonStuff.SelectedMonth > 0 Then
            ' Index of SelectedMonth in the list: SelectedMonth 3 with FirstMonth 7 gives -4 + 12
            ' = 8.
            AllCommonStuff.iNbr = AllCommonStuff.SelectedMonth - AllCommonStuff.FirstMonth
            If AllCommonStuff.iNbr < 0 Then AllCommonStuff.iNbr = AllCommonStuff.iNbr + 12
            ' In twelve-month mode the To list now starts at the From month.
            If AnyTwelveMonths <> 0 Then AllCommonStuff.iNbr = (AllCommonStuff.iNbr - FromMth.SelectedIndex + 12) Mod 12
            If OnlyFromNeeded = 0 Then ToMth.Text = CStr(ToMth.Items(AllCommonStuff.iNbr))
        Else
            If OnlyFromNeeded = 0 Then ToMth.Text = CStr(ToMth.Items(0))
        End If

        'And add the reportyear as a choice for the combobox ....
        AllCommonStuff.sX = "Year ending " & AllCommonStuff.Months(LastMth) & " " & CStr(AllCommonStuff.CurrentYear + 1)
        CmbFinYear.Items.Add(AllCommonStuff.sX)
        AllCommonStuff.sX = "Year ending " & AllCommonStuff.Months(LastMth) & " " & CStr(AllCommonStuff.CurrentYear)
        CmbFinYear.Items.Add(AllCommonStuff.sX)
        ' SelectedYear is stored by CmdOkay_Click, so reopening keeps the chosen year.
        If AllCommonStuff.SelectedYear = AllCommonStuff.CurrentYear + 1 Then
            CmbFinYear.Text = CStr(CmbFinYear.Items(0))
        Else
            CmbFinYear.Text = CStr(CmbFinYear.Items(1))
        End If

        ' Stays False unless OK passes, so any other close reads as cancelled.
        AllCommonStuff.ExitOkay = False

        If OnlyFromNeeded <> 0 Then
            FromMth.Enabled = True
            FromMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            ToMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
            ToMth.Enabled = False
        ElseIf OnlyToNeeded <> 0 Then 
            ToMth.Enabled = True
            ToMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            FromMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
            FromMth.Enabled = False
        Else
            FromMth.Enabled = True
            FromMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            ToMth.Enabled = True
            ToMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            Label2.Text = "Select the dates you require"
        End If

	End Sub
	Private Sub FromMth_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FromMth.SelectedIndexChanged

        ' Rebuilds the To list to start at the chosen From month, which the twelve-month branch of
        ' CmdOkay_Click relies on, and resets the To choice to that same month.
        If AnyTwelveMonths <> 0 Then
            AllCommonStuff.iMth = FromMth.SelectedIndex + AllCommonStuff.FirstMonth
            If AllCommonStuff.iMth > 12 Then AllCommonStuff.iMth = AllCommonStuff.iMth - 12
            AllCommonStuff.L = AllCommonStuff.iMth - 1

            ToMth.Items.Clear()

            AllCommonStuff.I = 1
            Do
                AllCommonStuff.L = AllCommonStuff.L + 1
                If AllCommonStuff.L = 13 Then AllCommonStuff.L = 1
                ToMth.Items.Add(AllCommonStuff.Months(AllCommonStuff.L))
                AllCommonStuff.I = AllCommonStuff.I + 1
            Loop While AllCommonStuff.I <= 12
            ToMth.Text = CStr(ToMth.Items(0))
        End If

	End Sub

End Class
