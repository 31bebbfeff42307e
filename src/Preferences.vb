' Lets the user view and edit print, statement, invoice, barcode and export settings held in
' variables such as PrintCompanyHdr, InvoiceType and GroupBoxNbr. On Load, each value is copied
' into its check box, option button, text box or combo; combos are refilled each time and empty
' values get defaults. The OK handler copies the controls back in a fixed order, checking as it
' goes. A failed check returns with the form still open, but settings assigned before that point
' keep their new values. Cancel, Escape and OK all close the form, and only a completed OK leaves
' ExitOkay True.
Option Strict Off
Option Explicit On
Partial Public Class Preferences
    Inherits System.Windows.Forms.Form

  Public LabelOrientation As String
  Public MyDot As Short
  Public MyDotChoice As String
  Public NoAccountIndents As Short
  Public NoCompanyAddress As Short
  Public ShowLogin As Short
  Public RetainPW As Short
  Public AskForBackup As Boolean
  Public DefaultJob As String
  Public IncludeSamples As Short
  Public LogoFile As String
  Public LogoHPercent As Single
  Public LogoWPercent As Single
  Public LogoPosn As String
  Public PreferenceTab As Short
  Public PrintLogo As Short

    ''' <summary>
    ''' Cancel path: marks the dialog as not accepted and closes without reading any control.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK path: each Exit Sub below leaves the form open and ExitOkay unchanged, while settings
    ''' already assigned above it stay changed.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' Flags use -1 for on and 0 for off, matching VB True.
        If ChkHeader.CheckState = CheckState.Checked Then
            PrintCompanyHdr = -1
        Else
            PrintCompanyHdr = 0
        End If
        If ChKGSTNo.CheckState = CheckState.Checked Then
            PrintGSTNo = -1
        Else
            PrintGSTNo = 0
        End If
        If ChkNames.CheckState = CheckState.Checked Then
            PrintCardName = -1
        Else
            PrintCardName = 0
        End If
        If ChkBFwd.CheckState = CheckState.Checked Then
            PrintBalForward = -1
        Else
            PrintBalForward = 0
        End If
        If ChkCustAddr.CheckState = CheckState.Checked Then
            PrintCardAddress = -1
        Else
            PrintCardAddress = 0
        End If
        If OptAddr2.Checked Then
            PrintAddressNbr = 2
        Else
            PrintAddressNbr = 1
        End If
        If ChkCardID.CheckState = CheckState.Checked Then
            PrintCardID = -1
        Else
            PrintCardID = 0
        End If
        ' This box is read through Checked rather than CheckState, which gives the same result for
        ' a two-state box.
        If ChkInvNbr.Checked Then
            PrintInvNbr = -1
        Else
            PrintInvNbr = 0
        End If
        If ChkOrderNbr.CheckState = CheckState.Checked Then
            PrintOrder = -1
        Else
            PrintOrder = 0
        End If
        If ChkBoth.CheckState = CheckState.Checked Then
            PrintOrderandInvoice = -1
        Else
            PrintOrderandInvoice = 0
        End If
        If ChkAgeing.CheckState = CheckState.Checked Then
            PrintAgeing = -1
        Else
            PrintAgeing = 0
        End If
        If ChkNoHdgs.CheckState = CheckState.Checked Then
            NoHeadingsRqd = -1
        Else
            NoHeadingsRqd = 0
        End If
        If ChkText.CheckState = CheckState.Checked Then
            PrintText = -1
        Else
            PrintText = 0
        End If
        If ChkDate.CheckState = CheckState.Checked Then
            DatefromKeys = -1
        Else
            DatefromKeys = 0
        End If
        If ChkDisc.CheckState = CheckState.Checked Then
            PrintGroupDisc = -1
        Else
            PrintGroupDisc = 0
        End If
        ' Statement-date-only also forces DatefromKeys on, overriding the ChkDate result above
        ' even when that box is unchecked.
        If ChkStmtOnly.CheckState = CheckState.Checked Then
            StatementDateOnly = -1
            DatefromKeys = -1
        Else
            StatementDateOnly = 0
        End If
        If ChkExcludeHO.Checked Then
            ExcludeHeadOff = -1
        Else
            ExcludeHeadOff = 0
        End If
        ' A ticked head office ID with blank text returns silently, with no message, so the user
        ' sees OK do nothing.
        If ChkHeadIdent.CheckState = CheckState.Checked Then
            If TxtHeadOffIdent.Text = "" Then
                Exit Sub
            End If
            PrintHeadOffID = -1
            HeadOffIDText = TxtHeadOffIdent.Text
        Else
            PrintHeadOffID = 0
            HeadOffIDText = ""
        End If
        If ChkExcludeHO.CheckState = CheckState.Checked Then
            ExcludeHeadOff = -1
        Else
            ExcludeHeadOff = 0
        End If
        ' A blank unit of measure falls back to "Ea".
        DefaultUOM = TxtUOM.Text
        If DefaultUOM = "" Then
            DefaultUOM = "Ea"
        End If

        ' Combo indexes are zero-based but the stored values are one-based, so "Open and Closed
        ' Invoices" (index 1) gives InvoiceStatus 2; with no selection the previous value is kept.
        If CmbInvType.SelectedIndex >= 0 Then InvoiceType = CmbInvType.SelectedIndex + 1
        If CmbStatus.SelectedIndex >= 0 Then InvoiceStatus = CmbStatus.SelectedIndex + 1

        If (CmbOutput.SelectedIndex >= 0) Then
            If CmbOutput.SelectedIndex = 0 Then StatementChoice = "Formatted_Statements"
            If CmbOutput.SelectedIndex = 1 Then StatementChoice = "Invoice_Summary"
        End If
        ' Guarantees StatementChoice is never left empty, even when nothing was selected and no
        ' earlier value existed.
        If StatementChoice = "" Then StatementChoice = "Formatted_Statements"

        If (ChkEmail.CheckState = CheckState.Checked) Then
            SendEmail = -1
        Else
            SendEmail = 0
        End If

        ' Any state other than OptLive checked, including neither option checked, gives "Test".
        If OptLive.Checked Then XMLRunMode = "Live" Else XMLRunMode = "Test"

        XMLInvoicePerFile = 0
        If OptIndividual.Checked Then XMLInvoicePerFile = -1

        ' "Item number" is matched by text; indexes 1 to 3 map to Fld1 to Fld3. If there is no
        ' selection and the text doesn't match, BarcodeField keeps its old value.
        If (CmbBarCode.Text = "Item number") Then
            BarcodeField = "Nbr"
        Else
            If CmbBarCode.SelectedIndex = 1 Then BarcodeField = "Fld1"
            If CmbBarCode.SelectedIndex = 2 Then BarcodeField = "Fld2"
            If CmbBarCode.SelectedIndex = 3 Then BarcodeField = "Fld3"
        End If

        ' When nothing is selected, the typed text is searched instead: "Custom Field 2" contains
        ' "d 2", so ConversionField becomes 2.
        If CmbConvFld.SelectedIndex >= 0 Then
            ConversionField = CmbConvFld.SelectedIndex + 1
        Else
            If InStr(CmbConvFld.Text, "d 1") > 0 Then ConversionField = 1
            If InStr(CmbConvFld.Text, "d 2") > 0 Then ConversionField = 2
            If InStr(CmbConvFld.Text, "d 3") > 0 Then ConversionField = 3
        End If

        ' The barcode and conversion fields may not use the same custom field: BarcodeField "Fld2"
        ' with ConversionField 2 is refused. Both values have already been stored when the message
        ' appears.
        Okay = True
        If BarcodeField = "Fld1" And ConversionField = 1 Then Okay = False
        If BarcodeField = "Fld2" And ConversionField = 2 Then Okay = False
        If BarcodeField = "Fld3" And ConversionField = 3 Then Okay = False
        If Not Okay Then
            sTxt = "Invoice Options:" & vbCrLf
            sTxt &= "The Barcode and Conversion fields may not be the same" & vbCrLf
            N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Same Fields")
            Exit Sub
        End If

        If ChkBlankPO.Checked Then
            AllowBlankOrders = -1
        Else
            AllowBlankOrders = 0
        End If

        ' SelectedIndex -1 gives N = 0, which is only accepted when a GroupBoxNbr was already set.
        N = CmbGroup.SelectedIndex + 1
        If N = 0 And GroupBoxNbr = 0 Then
            N = MsgBox("Please use down arrow and select a Custom List for Groups", MsgBoxStyle.OkOnly, "Custom List")
            Exit Sub
        End If

        If N > 0 Then GroupBoxNbr = N
        ' Takes the name of the first custom list with type "C" and a matching number; if none
        ' matches, GroupBoxText is left as it was.
        If GroupBoxNbr >= 1 And GroupBoxNbr <= 3 Then
            For I = 1 To TotListSub
                If CustomListType(I) = "C" And CustomListNbr(I) = GroupBoxNbr Then
                    GroupBoxText = CustomListName(I)
                    Exit For
                End If
            Next
        End If

        ' This combo has a fourth item, "Notes", so index 3 gives StoreBoxNbr 4. That fails the 1
        ' to 3 test and sets StoreBoxText to "NotesBox".
        N = CmbBranch.SelectedIndex + 1
        If N = 0 And StoreBoxNbr = 0 Then
            N = MsgBox("Please use down arrow and select a Custom List for 'Business Type'", MsgBoxStyle.OkOnly, "Custom List")
            Exit Sub
        End If
        If N > 0 Then StoreBoxNbr = N
        If StoreBoxNbr >= 1 And StoreBoxNbr <= 3 Then
            For I = 1 To TotListSub
                If CustomListType(I) = "C" And CustomListNbr(I) = StoreBoxNbr Then
                    StoreBoxText = CustomListName(I)
                    Exit For
                End If
            Next
        Else
            StoreBoxText = "NotesBox"
        End If

        ' Compared after both numbers are final. Because the Group combo only reaches 3, choosing
        ' "Notes" for the business type can never trip this check.
        If GroupBoxNbr = StoreBoxNbr Then
            sTxt = "Group Options:" & vbCrLf
            sTxt &= "The 'Business Type' box must be different to the 'Group' box" & vbCrLf
            N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Incorrect Group or Business details")
            Exit Sub
        End If

        HeadOfficeText = TxtHOTerm.Text
        If HeadOfficeText = "" Then HeadOfficeText = "HEAD OFFICE"
        ' Each numeric box is applied only inside its range, and otherwise the old value stays:
        ' for example "40" sets PTLines, while "35" or "120" are ignored.
        L = Val(TxtPT.Text)
        If L > 35 And L < 120 Then PTLines = L
        L = Val(TxtLS.Text)
        If L > 25 And L < 80 Then LSLines = L
        L = Val(TxtBF.Text)
        If L > 6 And L < 13 Then BodyFont = L
        ' Val of blank or non-numeric text is 0, so such text sets QtyDecimals to 0; values 1 to 4
        ' are taken as entered.
        L = Val(TxtQD.Text)
        If L > 0 And L <= 4 Then QtyDecimals = L
        If L = 0 Then QtyDecimals = 0
        L = Val(TxtUT.Text)
        If L > 0 And L < 10 Then Underline = L
        If OptWide.Checked Then
            UnderLineLength = "W"
        Else
            UnderLineLength = "N"
        End If
        If OptDouble.Checked Then
            UnderLineStyle = "D"
        Else
            UnderLineStyle = "S"
        End If

        ' With no selection none of these match, and EANPrefixField keeps its previous value.
        If CmbPrefix.SelectedIndex = 0 Then EANPrefixField = "Fld1"
        If CmbPrefix.SelectedIndex = 1 Then EANPrefixField = "Fld2"
        If CmbPrefix.SelectedIndex = 2 Then EANPrefixField = "Fld3"

        'User has clicked the OK button to exit 
        ExitOkay = True
        Me.Close()
    End Sub

  ''' <summary>
  ''' Fills the controls from the stored settings. Custom lists are fetched only while
  ''' CustomListsLoaded is false, and the OK handler's name lookups read CustomListType,
  ''' CustomListNbr and CustomListName.
  ''' </summary>
  Private Sub Preferences_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    If Not CustomListsLoaded Then GetCustomLists

        If PrintCompanyHdr <> 0 Then
            ChkHeader.CheckState = CheckState.Checked
        Else
            ChkHeader.CheckState = CheckState.Unchecked
        End If

        If PrintGSTNo <> 0 Then
            ChKGSTNo.CheckState = CheckState.Checked
        Else
            ChKGSTNo.CheckState = CheckState.Unchecked
        End If
        If PrintCardName <> 0 Then
            ChkNames.CheckState = CheckState.Checked
        Else
            ChkNames.CheckState = CheckState.Unchecked
        End If
        If PrintBalForward <> 0 Then
            ChkBFwd.CheckState = CheckState.Checked
        Else
            ChkBFwd.CheckState = CheckState.Unchecked
        End If
        If PrintCardAddress <> 0 Then
            ChkCustAddr.CheckState = CheckState.Checked
        Else
            ChkCustAddr.CheckState = CheckState.Unchecked
        End If
        If PrintAddressNbr = 2 Then
            OptAddr2.Checked = True
        Else
            OptAddr1.Checked = True
        End If
        If PrintCardID <> 0 Then
            ChkCardID.CheckState = CheckState.Checked
        Else
            ChkCardID.CheckState = CheckState.Unchecked
        End If

        ' The two CheckedChanged handlers below clear each other's box. If PrintOrder and
        ' PrintInvNbr are both nonzero, ticking ChkInvNbr next unticks ChkOrderNbr, so only the
        ' invoice-number box shows as checked.
        If PrintOrder <> 0 Then
            ChkOrderNbr.CheckState = CheckState.Checked
        Else
            ChkOrderNbr.Checked = False
        End If

    If PrintInvNbr <> 0 Then
      ChkInvNbr.CheckState = CheckState.Checked
    Else
      ChkInvNbr.Checked = False
        End If
        If PrintOrderandInvoice <> 0 Then
            ChkBoth.CheckState = CheckState.Checked
        Else
            ChkBoth.CheckState = CheckState.Unchecked
        End If
        If PrintAgeing <> 0 Then
            ChkAgeing.CheckState = CheckState.Checked
        Else
            ChkAgeing.CheckState = CheckState.Unchecked
        End If
        If NoHeadingsRqd <> 0 Then
            ChkNoHdgs.CheckState = CheckState.Checked
        Else
            ChkNoHdgs.CheckState = CheckState.Unchecked
        End If
        If PrintText <> 0 Then
            ChkText.CheckState = CheckState.Checked
        Else
            ChkText.CheckState = CheckState.Unchecked
        End If
        If DatefromKeys <> 0 Then
            ChkDate.CheckState = CheckState.Checked
        Else
            ChkDate.CheckState = CheckState.Unchecked
        End If
        If StatementDateOnly <> 0 Then
            ChkStmtOnly.CheckState = CheckState.Checked
        Else
            ChkStmtOnly.CheckState = CheckState.Unchecked
        End If
        If PrintGroupDisc <> 0 Then
            ChkDisc.CheckState = CheckState.Checked
        Else
            ChkDisc.CheckState = CheckState.Unchecked
        End If
        If ExcludeHeadOff <> 0 Then
            ChkExcludeHO.CheckState = CheckState.Checked
        Else
            ChkExcludeHO.CheckState = CheckState.Unchecked
        End If
        ' When ID printing is on but no text is stored, "Store ID" is written back into
        ' HeadOffIDText as well as shown.
        If PrintHeadOffID <> 0 Then
            ChkHeadIdent.CheckState = CheckState.Checked
            If HeadOffIDText = "" Then HeadOffIDText = "Store ID"
            TxtHeadOffIdent.Text = HeadOffIDText
        Else
            ChkHeadIdent.CheckState = CheckState.Unchecked
        End If
        TxtUOM.Text = DefaultUOM

        CmbInvType.Items.Clear()
        CmbInvType.Items.Add("Item only")
        ' The first item is shown by default; the stored one-based InvoiceType picks item
        ' InvoiceType - 1.
        CmbInvType.Text = CmbInvType.Items.Item(0)
        If InvoiceType > 0 Then CmbInvType.Text = CmbInvType.Items.Item(InvoiceType - 1)
        CmbStatus.Items.Clear()
        CmbStatus.Items.Add("Open Invoices only")
        CmbStatus.Items.Add("Open and Closed Invoices")
        CmbStatus.Items.Add("Closed Invoices only")
        CmbStatus.Text = CmbStatus.Items.Item(0)
        ' For example, InvoiceStatus 3 shows "Closed Invoices only".
        If InvoiceStatus > 0 Then CmbStatus.Text = CmbStatus.Items.Item(InvoiceStatus - 1)

        CmbOutput.Items.Clear()
        CmbOutput.Items.Add("Formatted Statements")
        CmbOutput.Items.Add("Invoice Summary")
        CmbOutput.Text = "Formatted Statements"
        If StatementChoice = "Invoice_Summary" Then CmbOutput.Text = "Invoice Summary"

        CmbGroup.Items.Clear()
        CmbGroup.Items.Add("Custom List 1")
        CmbGroup.Items.Add("Custom List 2")
        CmbGroup.Items.Add("Custom List 3")
        CmbGroup.Text = CmbGroup.Items.Item(0)
        ' Only values above 1 change the display, so 0 and 1 both show "Custom List 1".
        If GroupBoxNbr > 1 Then CmbGroup.Text = CmbGroup.Items.Item(GroupBoxNbr - 1)

        CmbBranch.Items.Clear()
        CmbBranch.Items.Add("Custom List 1")
        CmbBranch.Items.Add("Custom List 2")
        CmbBranch.Items.Add("Custom List 3")
        CmbBranch.Items.Add("Notes")
        CmbBranch.Text = CmbBranch.Items.Item(0)
        ' StoreBoxNbr 4 shows "Notes", matching the OK handler's NotesBox branch.
        If StoreBoxNbr > 1 Then CmbBranch.Text = CmbBranch.Items.Item(StoreBoxNbr - 1)
        TxtHOTerm.Text = HeadOfficeText

        ' Numbers are assigned to Text through the implicit conversion that Option Strict Off
        ' allows.
        TxtPT.Text = PTLines
        TxtLS.Text = LSLines
        ' A zero BodyFont shows "10" in the box but leaves the variable unchanged until OK reads
        ' the box back.
        If BodyFont > 0 Then TxtBF.Text = BodyFont Else TxtBF.Text = "10"
        TxtQD.Text = QtyDecimals
        ' Out-of-range Underline values leave the box as it is.
        If Underline > 0 And Underline < 10 Then TxtUT.Text = Underline
        If UnderLineLength = "W" Then OptWide.Checked = True Else OptNarrow.Checked = True
        If UnderLineStyle = "D" Then OptDouble.Checked = True Else OptSingle.Checked = True

        If SendEmail <> 0 Then

            ChkEmail.CheckState = CheckState.Checked
        Else
            ChkEmail.CheckState = CheckState.Unchecked
        End If

        If XMLRunMode = "" Then XMLRunMode = "Test"
        If XMLRunMode = "Live" Then OptLive.Checked = True Else OptTest.Checked = True
        ' OptBatch is set first as the default; a nonzero XMLInvoicePerFile then checks
        ' OptIndividual.
        OptBatch.Checked = True
        If XMLInvoicePerFile Then
            OptIndividual.Checked = True
        Else
            OptIndividual.Checked = False
        End If

        If BarcodeField = "" Then BarcodeField = "Nbr"
        CmbBarCode.Items.Clear()
        CmbBarCode.Items.Add("Item number")
        CmbBarCode.Items.Add("Custom Field 1")
        CmbBarCode.Items.Add("Custom Field 2")
        CmbBarCode.Items.Add("Custom Field 3")

        If BarcodeField = "Nbr" Then
            CmbBarCode.Text = CmbBarCode.Items.Item(0)
        Else
            ' The digit after "Fld" is used directly as the item index because item 0 is "Item
            ' number": "Fld2" gives N = 2, "Custom Field 2". Without a digit, item 1 is shown.
            N = Val(Mid(BarcodeField, 4, 1))
            If N > 0 Then
                CmbBarCode.Text = CmbBarCode.Items.Item(N)
            Else
                CmbBarCode.Text = CmbBarCode.Items.Item(1)
            End If
        End If

        ' Defaulting 0 to 1 means the Else branch below is reached only for negative values.
        If ConversionField = 0 Then ConversionField = 1
        CmbConvFld.Items.Clear()
        CmbConvFld.Items.Add("Custom Field 1")
        CmbConvFld.Items.Add("Custom Field 2")
        CmbConvFld.Items.Add("Custom Field 3")
        If ConversionField > 0 Then
            CmbConvFld.Text = CmbConvFld.Items.Item(ConversionField - 1)
        Else
            CmbConvFld.Text = CmbConvFld.Items.Item(1)
        End If

        If EANPrefixField = "" Then EANPrefixField = "Fld1"
        CmbPrefix.Items.Clear()
        CmbPrefix.Items.Add("Custom Field 1")
        CmbPrefix.Items.Add("Custom Field 2")
        CmbPrefix.Items.Add("Custom Field 3")
        ' Unlike the barcode combo, this one has no "Item number" entry, so "Fld3" maps to item
        ' index 2.
        N = Val(Mid(EANPrefixField, 4, 1))
        If N > 0 Then
            CmbPrefix.Text = CmbPrefix.Items.Item(N - 1)
        Else
            CmbPrefix.Text = CmbPrefix.Items.Item(1)
        End If
        If AllowBlankOrders <> 0 Then
            ChkBlankPO.Checked = True
        Else
            ChkBlankPO.Checked = False
        End If

  End Sub
  ''' <summary>
  ''' Also handles Command1.Click, so a click runs this as well as Command1_Click; each only clears
  ''' ExitOkay and closes.
  ''' </summary>
  Private Sub Command1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command1.Click
    ExitOkay = False
    Me.Close()
  End Sub
  ''' <summary>
  ''' Opens TextEntry modally; its outcome isn't read here.
  ''' </summary>
  Private Sub CmdText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdText.Click
    TextEntry.ShowDialog()
  End Sub
  ''' <summary>
  ''' Invoice-number and order-number printing exclude each other: ticking one unticks the other.
  ''' </summary>
  Private Sub ChkInvNbr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkInvNbr.CheckedChanged
    If ChkInvNbr.Checked Then ChkOrderNbr.Checked = False
  End Sub
  Private Sub ChkOrderNbr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkOrderNbr.CheckedChanged
    If ChkOrderNbr.Checked Then ChkInvNbr.Checked = False
  End Sub
  ''' <summary>
  ''' Escape behaves like Cancel. F1 passes HelpContextID to OneReport.AssignHelpID and then opens
  ''' that help context in HelpFileName through HtmlHelp.
  ''' </summary>
  Private Sub Preferences_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    If e.KeyCode = Keys.Escape Then
      ExitOkay = False
      Me.Close()
    End If
    If e.KeyCode = Keys.F1 Then
      OneReport.AssignHelpID(HelpContextID)
      HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
    End If
  End Sub

End Class
