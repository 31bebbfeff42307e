Imports System.Threading
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Sale
Imports System.Net.Http
Imports MYOB.AccountRight.SDK.Services.CompanyFile
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts
Imports Microsoft.Web.WebView2.Core



''' <summary>
''' Form that checks a registration key by rebuilding the expected key from this machine's lock
''' number and comparing the two strings. Results go into shared values such as RegOkay, RunMode,
''' UserKey and UserName, which are not fields of this class, and into the form's labels and
''' colours.
''' </summary>
Public Class RegNbr

    Public Shared MakeBrivodexKey As Boolean
    ''' <summary>
    ''' When nonzero, LoadDetails and Register skip CreateLock, so UserLockNbr keeps whatever value
    ''' was set before and a key can be tested against any lock number.
    ''' </summary>
    Public Shared LockTest As Short
    Public Shared PreVersion264 As Short
    Public Shared TestKey As String
    Public Shared UpdatingOldKey As Short

	Private AmountPayable As Decimal
	Private GettingKeyFor As String
	Private IncludeDateInLicence As Short
	Private iVal As Short
	Private iNbr3 As Short
	Private KeyVal As Long
	Private KeyError As Short
	''' <summary>
	''' One-based index into the key of the character after the last hyphen and after any licence
	''' letter; zero means the key has no hyphen.
	''' </summary>
	Private LastGroupPosn As Short
	''' <summary>
	''' Payment state read by Register. 0 shows an unpaid message and drops to demo mode, while 1
	''' and 9 are accepted. ValidateKey sets it before Register runs.
	''' </summary>
	Private LicenceStatus As Short
    Private LicenceType As String
	''' <summary>
	''' Number of hyphens anywhere in the key; Register accepts only 2 or 3.
	''' </summary>
	Private NbrHyphens As Short
	Private Posn As Short
	''' <summary>
	''' Six-digit yyyyMM string, such as 202403, decoded from an annual key by ExtractPurchaseDate;
	''' empty when the key carries no valid date.
	''' </summary>
	Private PurchaseDate As String
	Private sCheckLock As String
	Private sKeyNbr As String
	Private sNbr1 As String
	Private sNbr2 As String
	Private sNbr3 As String
	Private sExpiryMonth As String
	Private sGreeting As String
	Private sHexKey As String
	Private sHexDate As String
	Public CallingFrom As String
	Private sSeries As String
	Private RptPosn As Short


    Private Sub CmdCheckReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdValidate.Click

        ' Keys are compared as exact strings, so case and trailing spaces are normalised here;
        ' leading spaces are kept.
        TestKey = RTrim(UCase(TxtKeyBox.Text))
        ValidateKey()

        If RegOkay Then
            ' OLE colours are stored as BGR, so &HFF00 is green for an accepted key, &H8080FF is
            ' light red, and &H80000005 is the system window background.
            TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
            TxtOwner.Enabled = True
            TxtOwner.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            TxtOwner.Text = UserName
        Else
            KeyNotValid()
        End If

    End Sub

    Private Sub CmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOkay.Click

        ' The owner name is stored before validating because KeyNotValid, reached on a bad key,
        ' overwrites UserName with Unregistered.
        UserName = TxtOwner.Text
        RegisteredToName = UserName
        ' PerformClick runs CmdCheckReg_Click, so the form closes only when that validation leaves
        ' RegOkay set.
        cmdValidate.PerformClick()
        If RegOkay Then Me.Close()

    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Puts the program back into demo state: clears the stored key, resets the owner name and
    ''' marks the key box light red.
    ''' </summary>
    Private Sub KeyNotValid()

        RunMode = "Demo"
        LblValid.Text = "The key is not valid"
        TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&H8080FF)
        LblReg.Text = "UNREGISTERED !"
        TxtOwner.Text = "Unregistered"
        UserName = TxtOwner.Text
        UserKey = ""
        RegOkay = False

    End Sub

    Private Sub RegNbr_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

        LoadDetails()

    End Sub

    Public Sub LoadDetails()

        'test routine to create a valid key for any lock number
        If Not LockTest Then
            ' The lock number is rebuilt from the disk serial each time the form loads, so a key
            ' made for another machine fails the comparison in Register.
            CreateLock(UserLockNbr)
        End If

        Label5.Text = SKVersionNbr
        Label2.Text = UserLockNbr
        SKVersionType = ""
        PreVersion264 = False
        UpdatingOldKey = False
        LblValid.Text = ""
        TxtOwner.Text = UserName

        ' A six-character stored key is the older format without hyphens; longer keys carry a
        ' two-character prefix such as GS, which is kept in SKVersionType.
        If Len(UserKey) = 6 Then
            SKVersionType = ""
            PreVersion264 = True
        Else
            SKVersionType = Strings.Left(UserKey, 2)
        End If

        If UserKey <> "" Then

            If Len(UserKey) = 6 Then
                PreVersion264 = True
                TestKey = UserKey
                Register()
                If (SKVersionNbr >= 1) And RegOkay Then
                End If
            End If

            ' Register reads TestKey and the current lock number; LicenceStatus is not set on this
            ' path, so it keeps whatever ValidateKey or the field default left.
            TestKey = UserKey
            Register()
            If RegOkay Then

                If RunMode = "PreReg" Then
                    CmdOkay.Enabled = True
                    cmdValidate.Enabled = False
                    Label3.Enabled = False
                    TxtKeyBox.Enabled = False
                    TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
                    LblReg.Text = "Pre-Registered to"
                    TxtOwner.Enabled = True
                    TxtOwner.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                    TxtOwner.Text = UserName
                Else
                    ' An accepted key is written back so the text box shows the stored key.
                    UserKey = TestKey
                    TxtKeyBox.Text = UserKey
                    TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                    TxtOwner.Enabled = True
                    TxtOwner.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                    TxtOwner.Text = UserName
                    LblReg.Text = "Registered to"

                    ' A placeholder name prompts for a company; TxtOwner_GotFocus clears it when
                    ' the user enters the box.
                    If TxtOwner.Text = "" Or TxtOwner.Text = "Unregistered" Then
                        TxtOwner.Text = "Enter your Company name here"
                        UserName = TxtOwner.Text
                    End If
                End If

            Else
                KeyNotValid()
            End If

        End If

    End Sub

    Private Sub KeyBox_KeyPress(ByRef KeyAscii As Short)
        Dim i As Short

        i = 0
        Dim lockBitNumber, IsLetKeyVersion, IsCompKeyVersion As Boolean

    End Sub

    ''' <summary>
    ''' Appends the last decimal digit of iVal to the key, so iVal 108 gives 8. Str adds a leading
    ''' space for positive numbers, which LTrim removes.
    ''' </summary>
    Private Sub AddCharToKey(ByRef sKeyNbr As String)

        sX = LTrim(Str(iVal))
        L = Len(sX)
        If Len(sX) > 1 Then
            sX = Mid(sX, L, 1)
        Else
            sX = sX
        End If
        sKeyNbr = sKeyNbr & sX

    End Sub

    ''' <summary>
    ''' Builds the expected key in stages. Six digits come from pairs of lock digits, that number
    ''' times 285 is scrambled into six new digits, and an optional licence suffix is added.
    ''' Register compares the result with the typed key.
    ''' </summary>
    Private Sub MakeGSKey(ByRef sLockNbr As String, ByRef sKeyNbr As String)
        'create a key from the lock number

        sKeyNbr = ""
        ' Worked example for lock 123456: 4*3*9=108, 5+2*3=11, 2*6*7=84, 1*5*8=40, 3*4*6=72 and
        ' 6+1*4=10 keep their last digits, giving 814020. Non-digit lock characters count as zero
        ' through Val.
        sNbr1 = Mid(sLockNbr, 4, 1)
        sNbr2 = Mid(sLockNbr, 3, 1)
        iNbr3 = 0
        iVal = Val(sNbr1) * Val(sNbr2) * 9
        Call AddCharToKey(sKeyNbr)
        sNbr1 = Mid(sLockNbr, 5, 1)
        sNbr2 = Mid(sLockNbr, 2, 1)
        iVal = Val(sNbr1) + Val(sNbr2) * 3
        Call AddCharToKey(sKeyNbr)
        sNbr1 = Mid(sLockNbr, 2, 1)
        sNbr2 = Mid(sLockNbr, 6, 1)
        iVal = Val(sNbr1) * Val(sNbr2) * 7
        Call AddCharToKey(sKeyNbr)
        sNbr1 = Mid(sLockNbr, 1, 1)
        sNbr2 = Mid(sLockNbr, 5, 1)
        iVal = Val(sNbr1) * Val(sNbr2) * 8
        Call AddCharToKey(sKeyNbr)
        sNbr1 = Mid(sLockNbr, 3, 1)
        sNbr2 = Mid(sLockNbr, 4, 1)
        iVal = Val(sNbr1) * Val(sNbr2) * 6
        Call AddCharToKey(sKeyNbr)
        sNbr1 = Mid(sLockNbr, 6, 1)
        sNbr2 = Mid(sLockNbr, 1, 1)
        iVal = Val(sNbr1) + Val(sNbr2) * 4
        Call AddCharToKey(sKeyNbr)

        ' For annual keys this encodes PurchaseDate and the first-stage digits into
        ' AnnualExpiryDate; with GettingKeyFor set to GS it leaves sKeyNbr unchanged.
        If IncludeDateInLicence Then
            'add the purchase date
            GettingKeyFor = "GS"
            AddExpiryDate()
        End If

        'create a second key based on the first one
        KeyVal = Val(sKeyNbr)
        N = 285
        ' Continuing the example, 814020 times 285 is 231995700. Shorter products get fixed digits
        ' appended so the scramble below has at least nine characters to index.
        sTxt = LTrim(Str(KeyVal * N))
        If Len(sTxt) < 9 Then
            sTxt = sTxt & "658723"
        End If

        sKeyNbr = ""
        Posn = 0
        ' Each digit of sTxt is used as a one-based position into sTxt itself, and zeros are
        ' skipped. For 231995700 the digits 2,3,1,9,9,5 pick 3,1,2,0,0,9, giving 312009. The loop
        ' ends only once six characters are collected.
        Do
            Posn = Posn + 1
            N = Val(Mid(sTxt, Posn, 1))
            If N > 0 Then
                sKeyNbr = sKeyNbr & Mid(sTxt, N, 1)
            End If
        Loop While Len(sKeyNbr) < 6

        ' The last group starts with the licence letter; FindLastGroupPosn reads it back in
        ' Register to choose the validation rule.
        If IncludeDateInLicence Then
            sX = "A"
            sCrc = AnnualExpiryDate
        Else
            ' The monthly suffix is 2200 minus the year followed by the month plus 24, assuming
            ' Today's text is in dd/MM/yyyy order; March 2024 gives 17627. Because it uses today's
            ' date, a monthly key matches only during the month it was made.
            If LicenceType = "M" Then
                sX = "M"
                sX1 = Strings.Left(Today, 10)
                YY = Val(Mid(sX1, 7, 4))
                N = 2200 - YY
                MM = Val(Mid(sX1, 4, 2))
                MM = MM + 24
                sCrc = N & MM
            Else
                ' Perpetual keys reuse AnnualExpiryDate, which holds whatever AddExpiryDate last
                ' stored there.
                sX = "P"
                sCrc = ""

                sCrc = AnnualExpiryDate
            End If
        End If

        ' Only when BrivodexDriver is set does the key gain its GS2- prefix and hyphenated licence
        ' suffix; otherwise the bare six digits are returned.
        If BrivodexDriver Then
            sKeyNbr = "GS2-" & sKeyNbr & "-" & sX & sCrc
        End If

    End Sub

    ''' <summary>
    ''' Appends the last character of the number's text, so 47 gives 7; a value with a fractional
    ''' part contributes its last decimal digit.
    ''' </summary>
    Private Sub AddChar(ByRef DVal As Double, ByRef sRegKey As String)

        sX = LTrim(Str(DVal))
        If Len(sX) > 1 Then sX = Strings.Right(sX, 1)
        sRegKey = sRegKey & sX

    End Sub

    ''' <summary>
    ''' Shows the registration month and an expiry on the last day of the same month one year later,
    ''' using the Mths, Months and MthDays tables indexed by month. For 202403 the expiry reads
    ''' MthDays(3), Months(3) and 2025.
    ''' </summary>
    Private Sub DisplayExpiryDate()
        Dim sTxt As String

        If PurchaseDate = "" Then
            LblRegistered.Text = ""
            LblExpires.Text = ""
            Exit Sub
        End If

        MM = Val(Mid(PurchaseDate, 5, 2))
        YY = Val(Mid(PurchaseDate, 1, 4))

        sTxt = "Registered: " & Mths(MM) & " " & YY & "  "
        DD = MthDays(MM)
        YY = YY + 1

        sX = DD & " " & Months(MM) & " " & YY
        LblRegistered.Text = sTxt
        LblExpires.Text = "Valid to: " & sX

    End Sub

    ''' <summary>
    ''' Packs PurchaseDate and the key into one hex string stored in AnnualExpiryDate. The layout
    ''' puts the date in characters 1-2 and 5-7 so ExtractPurchaseDate can recover it.
    ''' </summary>
    Private Sub AddExpiryDate()
        'the key number will be rebuilt based on the date

        If GettingKeyFor = "SK" Then
            ' SK keys first mix the purchase date into the digits, then scramble them with the
            ' same self-indexing loop as MakeGSKey.
            KeyVal = Val(sKeyNbr) + Val(PurchaseDate)
            sTxt = KeyVal
            If Len(sTxt) < 9 Then
                sTxt = sTxt & "872394"
            End If

            sKeyNbr = ""
            Posn = 0
            Do
                Posn = Posn + 1
                N = Val(Mid(sTxt, Posn, 1))
                If N > 0 Then
                    sKeyNbr = sKeyNbr & Mid(sTxt, N, 1)
                End If
            Loop While Len(sKeyNbr) < 6
        End If

        'convert to into a hex nbr and add chars to make it up to 4 long
        sHexKey = Hex(CInt(Strings.Left(sKeyNbr, 3)))
        ' Example: key 814020 gives Hex(814) = 32E, which is padded with the key's first digit to
        ' 32E8. The CInt above needs the key to start with three digits.
        N = 0

        Do While Len(sHexKey) < 4
            N = N + 1

            sHexKey = sHexKey & Mid(sKeyNbr, N, 1)
        Loop

        sXDate = PurchaseDate
        If sXDate = "" Then
            N = MsgBox("Please enter a date", 0 + 0, "")
            KeyError = True
            Exit Sub
        End If

        'because the date is only 5 long we need to add a char to the end
        sHexDate = Hex(CInt(sXDate))
        ' Date 202403 is hex 316A3, already five characters; every yyyyMM from 2000 to 2099 falls
        ' between 0x10000 and 0xFFFFF. The interleave below then gives 31 + 32 + 6A3 + E8 =
        ' 31326A3E8.
        N = 0
        Do While Len(sHexDate) < 5
            N = N + 1
            sHexDate = sHexDate & Mid(sKeyNbr, N, 1)
        Loop

        'now carve up the date and key
        sX1 = Mid(sHexDate, 1, 2) & Mid(sHexKey, 1, 2) & Mid(sHexDate, 3) & Mid(sHexKey, 3)

        'put in the AnnualExpiry Date
        AnnualExpiryDate = sX1

        sX = Strings.Left(sX1, 2) & Mid(sX1, 5, 3)
        L = Val("&H" & sX)

    End Sub

    ''' <summary>
    ''' Decodes the licence type from the typed key, checks its format, rebuilds the expected key
    ''' with MakeGSKey and compares the two. On a match it applies the LicenceStatus rules for that
    ''' type.
    ''' </summary>
    Sub Register()
        Dim sCheckingKey As String

        ' Any time text containing AM counts as morning. Otherwise hour and minutes are joined:
        ' 7:30 PM becomes 0730 PM, and Val stops at the space to give 730. Values 700 to 1199
        ' count as evening, and 12:xx or 1:00 to 6:59 count as afternoon.
        sX = UCase(Now.ToShortTimeString())
        If (sX.Contains("AM")) Then
            sGreeting = "Good Morning"
        Else
            N = InStr((sX), ":")
            sX1 = Strings.Left((sX), N - 1)
            If (Len(sX1) = 1) Then
                sX1 = "0" & sX1
            End If
            sX2 = Mid$((sX), N + 1)
            sX3 = sX1 & sX2
            N = Val(sX3)
            If ((N >= 700 And N < 1200)) Then
                sGreeting = "Good evening"
            Else
                sGreeting = "Good afternoon"
            End If
        End If

        GettingKeyFor = "GS"
        sCheckingKey = TestKey
        ' RegOkay starts false, so every path that does not reach a matching key leaves the
        ' program unregistered.
        RegOkay = False

        If Not LockTest Then
            CreateLock(UserLockNbr)
        End If
        PurchaseDateValid = False

        'get the Licence type  ( A-nnual  M-onthly  P-erpetual ) 

        FindLastGroupPosn(TestKey)

        ' A key passes the format check only with a final group and two or three hyphens;
        ' GS2-312009-A31326A3E8 has two.
        Okay = True
        If LastGroupPosn = 0 Then Okay = False
        If NbrHyphens <> 2 And NbrHyphens <> 3 Then Okay = False


        If Okay Then

            ' ExtractPurchaseDate gets a copy in sX because it overwrites its ByRef argument.
            If LicenceType = "A" Then
                sX = TestKey
                ExtractPurchaseDate(sX, PurchaseDate)
            End If

            If LicenceType = "A" And Not PurchaseDateValid Then
                Okay = False
            End If

            If LicenceType = "P" Then
                Okay = True
            End If

            ' Monthly keys must end in the month plus 24, that is 25 through 36. A key whose last
            ' group has no A, M or P gets type X and passes on the hyphen check alone.
            If LicenceType = "M" Then
                sTxt = Mid(TestKey, LastGroupPosn)
                MM = Val(Strings.Right(sTxt, 2)) - 24
                If (MM >= 1 And MM <= 12) Then
                    Okay = True
                Else
                    Okay = False
                End If
            End If

        End If

        If Not Okay Then
            N = MsgBox("Invalid key entered, please try again")
        Else

            ' IncludeDateInLicence decides whether MakeGSKey adds the date suffix, so only annual
            ' keys with a decodable date take that path.
            If PurchaseDateValid Then
                IncludeDateInLicence = True
            Else
                IncludeDateInLicence = False
            End If

            MakeGSKey(UserLockNbr, sKeyNbr)
            sRegKey = LTrim(sKeyNbr)
            ' Exact string match: the typed key, suffix included, must equal the one rebuilt for
            ' this lock.
            If sCheckingKey = sRegKey Then
                RegOkay = True
                UserKey = sRegKey
                RunMode = "Reg"

                If LicenceType = "A" Then
                    ' For annual keys, status 0 falls back to demo even though the key matched,
                    ' while 1 and 9 go on to the expiry check and leave Register early.
                    If LicenceStatus = 0 Then
                        sTxt = sGreeting & vbCrLf & vbCrLf
                        sTxt = sTxt & "It appears that your Annual Subscription of $" & AmountPayable & " has not been paid." & vbCrLf & vbCrLf
                        sTxt = sTxt & "  - Please contact 'admin@vendor.example' once payment has been made." & vbCrLf & vbCrLf
                        sTxt = sTxt & "  - Please quote your Membership Manager Lock Number " & UserLockNbr & vbCrLf & vbCrLf
                        sTxt = sTxt & "Until payment is made report content will be limited."

                        N = MsgBox(sTxt, vbOKCancel, "Monthly Subscription")
                        RegOkay = False
                        RunMode = "Demo"
                        Exit Sub

                    ElseIf LicenceStatus = 1 Or LicenceStatus = 9 Then
                        TestExpiry()
                        If Not LicenceExpired Then
                            UserKey = TestKey
                            RegOkay = True
                            If My.Forms.DataSource.TryAgain = 0 Then
                                RunMode = "Reg"
                            End If
                            LblValid.Text = "You have a valid Annual key. "
                            TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)

                            DisplayExpiryDate()
                        Else
                            UserKey = TestKey
                            LblRegistered.Text = "Your licence has expired"
                        End If
                        Exit Sub
                    End If
                End If

                ' For monthly keys, status 9 accepts the key but keeps RunMode at Demo, status 1
                ' gives full registration, and status 0 is refused.
                If LicenceType = "M" Then
                    If LicenceStatus = 0 Then
                        sTxt = sGreeting & vbCrLf & vbCrLf
                        sTxt = sTxt & "It appears that your Monthly Subscription of $" & AmountPayable & "has not been paid." & vbCrLf & vbCrLf
                        sTxt = sTxt & "  - Please contact 'admin@vendor.example' once payment has been made." & vbCrLf & vbCrLf
                        sTxt = sTxt & "  - Please quote your Membership Manager Lock Number " & UserLockNbr & vbCrLf & vbCrLf
                        sTxt = sTxt & "Until payment is made report content will be limited."

                        N = MsgBox(sTxt, vbOKCancel, "Monthly Subscription")
                        RegOkay = False
                        RunMode = "Demo"
                    ElseIf LicenceStatus = 9 Then
                        sTxt = sGreeting & vbCrLf & vbCrLf
                        sTxt = sTxt & "We are waiting for your Monthly Subscription to be set up and paid." & vbCrLf & vbCrLf
                        sTxt = sTxt & "  - Please contact 'admin@vendor.example' once payment has been made." & vbCrLf & vbCrLf
                        sTxt = sTxt & "  - Please quote your Membership Manager Lock Number " & UserLockNbr & vbCrLf & vbCrLf
                        sTxt = sTxt & "Until payment is made report content will be limited."

                        N = MsgBox(sTxt, vbOKCancel, "Monthly Subscription")
                        LblValid.Text = "You have a valid Monthly Key."
                        TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                        RegOkay = True
                        RunMode = "Demo"
                    ElseIf LicenceStatus = 1 Then
                        LblValid.Text = "You have a valid Monthly subscription."
                        TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                        RegOkay = True
                        RunMode = "Reg"
                    End If

                Else

                    ' Reached for perpetual and untyped keys, and for annual keys whose status is
                    ' not 0, 1 or 9.
                    LblReg.Text = "Registered to"
                    If TxtOwner.Text = "" Or TxtOwner.Text = "Unregistered" Then
                        TxtOwner.Text = "Enter your Company name here"
                        TxtOwner.Text = UserName
                    End If

                    LblRegistered.Text = ""
                    LblExpires.Text = ""
                    If LicenceType = "A" Then
                        DisplayExpiryDate()
                    End If

                End If
            Else
                N = MsgBox("This Registration Key is not valid for the Lock number", , "Invalid Key")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Callback for the licence service: copies the summary's state and amount owed into the fields
    ''' Register reads.
    ''' </summary>
    Private Sub GotResultsOfLicenseCheck(ByVal summary As LicenseSummary)
            LicenceStatus = summary.State
            AmountPayable = summary.Owning
    End Sub

    ''' <summary>
    ''' Sets LastGroupPosn, LicenceType and NbrHyphens for the key in sX. For GS2-312009-A31326A3E8
    ''' the last hyphen is at 11, so LastGroupPosn becomes 12, and 13 after skipping the A.
    ''' </summary>
    Private Sub FindLastGroupPosn(ByRef sX As String)
        Dim i2 As Short

        LastGroupPosn = 0
        i2 = Len(sX)
        For I = i2 To 1 Step -1
            If Mid((sX), I, 1) = "-" Then
                LastGroupPosn = I + 1
                Exit For
            End If
        Next I

        ' The three letter tests run in sequence on the advanced position, so a group starting AM
        ' ends as type M. When no hyphen is found, LicenceType keeps its previous value.
        If LastGroupPosn > 0 Then
            LicenceType = ""
            'see if it has a licence type (A,M,P)
            If Mid(sX, LastGroupPosn, 1) = "A" Then
                LastGroupPosn = LastGroupPosn + 1
                LicenceType = "A"
            End If
            If Mid(sX, LastGroupPosn, 1) = "M" Then
                LastGroupPosn = LastGroupPosn + 1
                LicenceType = "M"
            End If
            If Mid(sX, LastGroupPosn, 1) = "P" Then
                LastGroupPosn = LastGroupPosn + 1
                LicenceType = "P"
            End If
            If LicenceType = "" Then LicenceType = "X"
        Else
        End If

        'count the hyphens
        NbrHyphens = 0
        For I = 1 To Len((sX))
            If (Mid((sX), I, 1)) = "-" Then NbrHyphens = NbrHyphens + 1
        Next I

    End Sub

    ''' <summary>
    ''' Reads characters 1-2 and 5-7 of the last group as hex, so 31326A3E8 gives 316A3, which is
    ''' 202403. A valid date must start with 20 and have month digits from 1 to 12; otherwise
    ''' PurchaseDate is cleared.
    ''' </summary>
    Private Sub ExtractPurchaseDate(ByRef sX As String, ByRef PurchaseDate As String)

        FindLastGroupPosn((sX))

        sX1 = Mid((sX), LastGroupPosn)
        sX = Mid(sX1, 1, 2) & Mid(sX1, 5, 3)
        L = Val("&H" & sX)
        PurchaseDate = L

        sX1 = Mid((PurchaseDate), 1, 2)
        sX2 = Mid((PurchaseDate), 5)

        If Val(sX1) <> 20 Or Val(sX2) < 1 Or Val(sX2) > 12 Then
            PurchaseDate = ""
            PurchaseDateValid = False
        Else
            PurchaseDateValid = True
            MM = Val(Mid((PurchaseDate), 5, 2))
            sExpiryMonth = Months(MM) & " " & Strings.Left(PurchaseDate, 4)
        End If

    End Sub

    ''' <summary>
    ''' Treats the licence as running to the purchase month one year later and compares yyyyMM
    ''' strings, which sort like numbers because both are six digits. Now is read as dd/MM/yyyy
    ''' text.
    ''' </summary>
    Public Sub TestExpiry()
        Dim YY2 As Short
        Dim MM2 As Short
        Dim sX1 As String
        Dim sX2 As String
        Dim sYYMM As String
        Dim sBaseDate As String
        Dim sDateNow As String

        YY = Val(Mid(PurchaseDate, 1, 4))
        MM = Val(Mid(PurchaseDate, 5, 2))

        YY = YY + 1
        sMM = MM
        If Len(sMM) = 1 Then sMM = "0" & sMM
        sYYMM = YY & sMM
        YY = Val(Mid(Now, 7, 4))

        MM = Val(Mid(Now, 4, 2))
        sMM = MM
        If Len(sMM) = 1 Then sMM = "0" & sMM
        sBaseDate = YY & sMM
        N = 0
        sX = ""

        ' Example: purchase 202403 expires at 202503. In April 2025 the base is 202504, so the
        ' licence is expired and the message names Months(3) 2025.
        If sBaseDate > sYYMM Then

            sX = "EXPIRED"
            MM = Val(Mid(sYYMM, 5, 2))
            sExpiryMonth = Months(MM) & " " & Strings.Left(sYYMM, 4)
        End If

        If sBaseDate = sYYMM Then
            sX = "EQUAL"
        End If

        ' Counts months from the purchase towards today, stopping at today, past the expiry, or
        ' after 11 steps.
        If sX = "" Then

            YY2 = Val(Mid(PurchaseDate, 1, 4))
            MM2 = Val(Mid(PurchaseDate, 5, 2))

            sMM = MM2
            If Len(sMM) = 1 Then sMM = "0" & sMM

            sX = YY2 & sMM
            Do
                If sX = sBaseDate Then
                    Exit Do
                End If

                MM2 = MM2 + 1
                If MM2 > 12 Then
                    MM2 = 1
                    YY2 = YY2 + 1
                End If
                sMM = MM2

                If Len(sMM) = 1 Then sMM = "0" & sMM

                sX = YY2 & sMM

                If sX > sYYMM Then
                    Exit Do
                End If
                N = N + 1
                If N = 11 Or N = 12 Or N >= 13 Then
                    Exit Do
                End If
            Loop
        End If

        ' Only EXPIRED sets LicenceExpired and drops to demo; EQUAL shows the renewal message but
        ' keeps the licence active.
        LicenceExpired = False

        sTxt = sGreeting + vbCrLf
        If sX = "EXPIRED" Then
            sTxt = sTxt & "    Unfortunately your Membership Licence expired in " + sExpiryMonth + vbCrLf
        End If
        If sX = "EQUAL" Then sTxt = sTxt & "    Your Licence will expire at the end of this month." + vbCrLf + vbCrLf

        If sX = "EXPIRED" Or sX = "EQUAL" Then

            sTxt = sTxt & "    Please contact 'admin@vendor.example' " & vbCrLf & vbCrLf
            sTxt = sTxt & "  - Please quote your Membership Lock Number " & UserLockNbr & vbCrLf & vbCrLf
            sTxt = sTxt & "  - An Annual Maintenance fee is required. " & vbCrLf
            sTxt = sTxt & "  - The fee covers new reports and features since your last purchase." & vbCrLf & vbCrLf
            sTxt = sTxt & "  - A new Licence key will be provided once payment is made." & vbCrLf & vbCrLf
            sTxt = sTxt & "While the software is not registered report content will be limited."

            N = MsgBox(sTxt, vbOKCancel, "Licence Renewal")
        End If

        If sX = "EXPIRED" Then
            RunMode = "Demo"
            UserName = "Unregistered"
            LicenceExpired = True
        End If

    End Sub

    ''' <summary>
    ''' Derives the six-digit lock number from the volume serial of drive C. Its absolute value is
    ''' repeated to nine digits, doubled and cut back to nine, and then six digits are picked in a
    ''' fixed order.
    ''' </summary>
    Public Sub CreateLock(ByRef UserLockNbr As Object)
        Dim Disk As String
        Dim GBLock As Integer
        Dim BLock As Integer
        Dim xMaxLen As Integer
        Dim DriveLetter As String
        Dim VolumeNameBuffer As String
        Dim VolumeSerialNumber As Integer
        Dim MaximumComponentLength As Integer
        Dim FileSystemFlags As Integer
        Dim FileSystemNameSize As Integer
        Dim Count As Integer
        Dim hv0 As Short

        Disk = New String(Chr(0), 255)
        VolumeNameBuffer = New String(Chr(0), 255)
        DriveLetter = "C:\\"

        xMaxLen = 255
        VolumeSerialNumber = Nothing
        MaximumComponentLength = 0
        FileSystemFlags = 0
        FileSystemNameSize = 255


        GetVolumeInformation(DriveLetter, Disk, xMaxLen, VolumeSerialNumber, MaximumComponentLength, FileSystemFlags, VolumeNameBuffer, FileSystemNameSize)
        Disk = Strings.Left(Disk, InStr(1, Disk, Chr(0)) - 1)
        VolumeNameBuffer = Strings.Left(VolumeNameBuffer, InStr(1, VolumeNameBuffer, Chr(0)) - 1)
        If VolumeSerialNumber < 0 Then
            VolumeSerialNumber = 0 - VolumeSerialNumber
        End If
        ' Example: serial 123456789 stays 123456789 and doubles to 246913578. That is over
        ' 100000000, so hv0 shifts each pick by one, and positions 8,4,9,7,6,3 give 798536.
        sTxt = VolumeSerialNumber

        Do While Len(sTxt) < 9
            sTxt = sTxt & sTxt
        Loop

        If Len(sTxt) > 9 Then sTxt = Strings.Left(sTxt, 9)
        BLock = Val(sTxt)
        GBLock = BLock * 2

        sTxt = LTrim(GBLock)
        If Len(sTxt) > 9 Then sTxt = Strings.Left(sTxt, 9)

        If Val(sTxt) > 100000000 Then hv0 = 1 Else hv0 = 0
        sX = ""

        sX = sX & Mid(sTxt, 7 + hv0, 1)
        sX = sX & Mid(sTxt, 3 + hv0, 1)
        sX = sX & Mid(sTxt, 8 + hv0, 1)
        sX = sX & Mid(sTxt, 6 + hv0, 1)
        sX = sX & Mid(sTxt, 5 + hv0, 1)
        sX = sX & Mid(sTxt, 2 + hv0, 1)

        UserLockNbr = sX

    End Sub

    ''' <summary>
    ''' Processes one byte least-significant bit first with the reflected polynomial 0x8408. And
    ''' binds tighter than Xor, so x is the low CRC bit xored with the data bit.
    ''' </summary>
    Private Function CRC16(ByVal crc As Integer, ByVal d As Byte) As Integer
        Dim x As Integer, i As Byte

        For i = 0 To 7
            x = crc And 1 Xor IIf((d And 2 ^ i) <> 0, 1, 0)
            crc = (crc And &HFFFF&) \ 2
            If x Then crc = crc Xor &H8408
        Next
        CRC16 = crc
    End Function

    Function CalcCrc16(ByVal buf As String) As String
        Dim crc As Integer
        Dim I As Integer

        crc = &H8408
        For I = 1 To Len(buf)
            crc = CRC16(crc, Asc((Mid((buf), I, 1))))
        Next I
        ' Turns the final CRC into four letters from its first four decimal digits, each digit d
        ' becoming Chr(64+d). So 12345 gives ABCD, a 0 becomes @, and missing digits also give @.
        CalcCrc16 = Chr(64 + Val(Mid(crc, 1, 1))) & Chr(64 + Val(Mid(crc, 2, 1))) & Chr(64 + Val(Mid(crc, 3, 1))) & Chr(64 + Val(Mid(crc, 4, 1)))
    End Function

    ''' <summary>
    ''' Characters pass through unchanged; only a NUL character is marked handled and so dropped.
    ''' </summary>
    Private Sub TxtKeyBox_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtKeyBox.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then

        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Returns bits 8-14 of w with bit 15 moved to bit 7, so &amp;H8123 gives &amp;H81; the masks
    ''' keep the result within a byte.
    ''' </summary>
    Public Function HiByte(ByVal w As Integer) As Byte
        Dim elbis As Integer
        Dim elbil As Integer

        If (w And &H8000) <> 0 Then
            elbil = &H4000
        End If

        HiByte = (w And &H7FFE) \ &H100
        HiByte = HiByte Or elbil \ &H80

    End Function

    ''' <summary>
    ''' Low eight bits of w, so &amp;H1234 gives &amp;H34.
    ''' </summary>
    Function LoByte(ByVal w As Integer) As Byte

        LoByte = w And &HFF
    End Function

    ''' <summary>
    ''' Clears the placeholder when the box is entered; LostFocus puts it back if the box is left
    ''' blank, so both handlers share one prompt text.
    ''' </summary>
    Private Sub TxtOwner_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TxtOwner.GotFocus
        If TxtOwner.Text = "Enter your Company name here" Then
            TxtOwner.Text = ""
        End If
    End Sub

    Private Sub TxtOwner_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TxtOwner.LostFocus
        If TxtOwner.Text.Trim() = "" Then
            TxtOwner.Text = "Enter your Company name here"
        End If
    End Sub

    ''' <summary>
    ''' Sets LicenceStatus for Register: monthly keys query the licence service for GS- plus the
    ''' lock number, and other types get 9. As an Async Sub it returns to its caller at the Await
    ''' and runs Register once the check finishes.
    ''' </summary>
    Public Async Sub ValidateKey()
        If LicenceType = "M" Then
            CreateLock(UserLockNbr)
            ' True stored in a Short is -1, a value Register's status tests do not match, until
            ' the callback overwrites it.
            LicenceStatus = True

            sCheckLock = "GS-" & UserLockNbr
            Try
                ' t.Result rethrows a service failure inside the continuation, which faults the
                ' awaited task and lands in the Catch, so a failed check counts as status 1.
                Await CheckLicense.GetStatusAsync(sCheckLock).ContinueWith(Sub(t) GotResultsOfLicenseCheck(t.Result))

                N = LicenceStatus
            Catch ex As Exception
                LicenceStatus = 1
            End Try
        Else
            LicenceStatus = 9
        End If

        Register()

        ' Unlike Register, success here also labels the owner box Registered Copy.
        If RegOkay Then
            UserKey = TestKey
            TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
            TxtOwner.Enabled = True
            TxtOwner.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            TxtOwner.Text = UserName
            LblReg.Text = "Registered Copy"
        Else
            KeyNotValid()
        End If
    End Sub
End Class
