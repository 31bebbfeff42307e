' A tick-box filter dialog: the user ticks entries in LstGroup, and LblSel shows how many are
' ticked. OK writes each entry's state, -1 for ticked and 0 for not, into the TBCustSelected or
' TBInvoiceSelected array by the item's ItemID, as chosen by CurrentArray. It then sets
' NewPageFlag and ExitOkay for the caller and closes. Cancel closes with ExitOkay False.
' CurrentArray must be set before OK is pressed.
Imports System.Windows.Forms
Friend Class FilterTickBoxes
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Only "CUST" or "INV" update an array; any other value leaves both arrays unchanged.
    ''' </summary>
    Public CurrentArray As String
    Private Sub CmdAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAll.Click
        'set all the options to true
        For iNbr = 0 To LstGroup.Items.Count - 1
            LstGroup.SetItemChecked(iNbr, True)
        Next
        LblSel.Text = LstGroup.Items.Count & " entries selected"
    End Sub
    Private Sub CmdNone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdNone.Click
        'reset all the options back to false
        For iNbr = 0 To LstGroup.Items.Count - 1
            LstGroup.SetItemChecked(iNbr, False)
        Next
        LblSel.Text = "No entries selected"
    End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        'Cancel
        ExitOkay = False
        Me.Close()
    End Sub
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        'This includes code for various possibilities
        NbrSelected = 0
        For I = 0 To LstGroup.Items.Count - 1
            sItem = LstGroup.Items(I)
            ' Items must expose ItemID, which is late-bound here and indexes the target array.
            TBItemSub = sItem.ItemID
            If LstGroup.GetItemChecked(I) Then
                N = -1
                NbrSelected += 1
            Else
                N = 0
            End If

            ' Every item is written, unticked ones included, so earlier selections are
            ' overwritten.
            If CurrentArray = "CUST" Then TBCustSelected(TBItemSub) = N
            If CurrentArray = "INV" Then TBInvoiceSelected(TBItemSub) = N
        Next
        ' With nothing ticked the form stays open, but both arrays have already been written with
        ' zeros.
        If NbrSelected = 0 Then : iMsgR = MsgBox("Please select an entry or Cancel", vbInformation)
        Else
            NewPageFlag = 0 'set = 0 (false) 
            'for a checked box need to set NewPageFlag = true or NewPageFlag = -1
            If ChkNewPage.CheckState = CheckState.Checked Then
                NewPageFlag = True
            End If
            ExitOkay = True
            Me.Close()
        End If
    End Sub
    Public Sub FilterTickBoxes_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The new-page option resets on each load, so it never carries over from an earlier use.
        ChkNewPage.CheckState = System.Windows.Forms.CheckState.Unchecked
        N = 0
        For I = 0 To LstGroup.Items.Count - 1
            If LstGroup.GetItemChecked(I) Then N += 1
        Next
        If N = 0 Then LblSel.Text = "No entries selected" Else LblSel.Text = N & " entries selected"
    End Sub
    Private Sub LstGroup_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles LstGroup.SelectedIndexChanged
        N = 0
        For I = 0 To LstGroup.Items.Count - 1
            If LstGroup.GetItemChecked(I) Then N += 1
        Next
        If N = 0 Then LblSel.Text = "No entries selected" Else LblSel.Text = N & " entries selected"
    End Sub
    Private Sub LstGroup_MouseUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LstGroup.MouseUp
        ' This gives 1 only when Shift is the sole modifier held.
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ Keys.Shift
        ' With Shift alone, ModifierKeys is 65536, which divides to 1; Shift plus Ctrl gives
        ' 196608, which divides to 3, so nothing happens.
        If Shift = 1 Then
            FirstCheck = -1
            LastCheck = LstGroup.SelectedIndex
            For iSub = 0 To LstGroup.Items.Count - 1
                If LstGroup.GetItemChecked(iSub) And FirstCheck = -1 Then FirstCheck = iSub
                ' Example: the first ticked item is 2 and the clicked item is 5, so items 3, 4 and
                ' 5 are ticked. If the click is above the first ticked item, nothing changes.
                If FirstCheck > -1 And (iSub > FirstCheck And iSub <= LastCheck) Then LstGroup.SetItemChecked(iSub, True)
            Next iSub
        End If
    End Sub
End Class
