''' <summary>
''' A dialog that lists the company's details in a two-column list and lets the user choose whether
''' phone and fax go on report headings. Load fills the list from shared values and ticks the boxes
''' from ContactDetails. OK rebuilds ContactDetails from the boxes and closes, while Cancel closes
''' and leaves it as it was.
''' </summary>
Public Class CompanyInfo
    ' "P" and/or "F": which of phone and fax go on the contact line of report headings (ReportHeading).
    Public ContactDetails As String = ""
    ' Filled by ReadLinkedAccounts when a company file is opened.
    Public LinkedReceivablesAcCode, LinkedPayablesAcCode, LinkedReceivablesDepositsAcCode,
           LinkedReceivablesDiscountsAcCode, LinkedReceivablesFreightAcCode, LinkedPayablesFreightAcCode,
           LinkedPayablesDepositsAcCode, LinkedPayablesDiscountsAcCode, LinkedCurrentEarningsAcCode,
           LinkedRetainedEarningsAcCode As String

    Private Sub CompanyInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim n As Short
        LstDetails.Items.Clear()
        AddLine("Company name", ReportCompany)
        For n = 1 To 6
            ' Blank address lines are skipped, so only filled ones get a row.
            If Address(n) <> "" Then AddLine("Address", Address(n))
        Next n
        ' Unlike addresses, the remaining rows are added even when their value is empty.
        AddLine("Phone", DBasePhone)
        AddLine("Fax", DBaseFax)
        AddLine("E-mail", DBaseEmail)
        AddLine("GST number", GSTRegistrationNumber)
        AddLine("Serial number", CompanySerialNumber)
        AddLine("Company file", CompanyFileName)
        AddLine("Product", CompanyFileProduct)
        AddLine("Version", CompanyFileVersion)
        AddLine("Receivables account", LinkedReceivablesAcCode)
        AddLine("Payables account", LinkedPayablesAcCode)
        AddLine("Customer receipts account", LinkedReceivablesDepositsAcCode)
        AddLine("Sales discounts account", LinkedReceivablesDiscountsAcCode)
        AddLine("Freight income account", LinkedReceivablesFreightAcCode)
        AddLine("Freight expense account", LinkedPayablesFreightAcCode)
        AddLine("Paying bills account", LinkedPayablesDepositsAcCode)
        AddLine("Purchase discounts account", LinkedPayablesDiscountsAcCode)
        AddLine("Current earnings account", LinkedCurrentEarningsAcCode)
        AddLine("Retained earnings account", LinkedRetainedEarningsAcCode)
        ' A box is ticked when its letter appears anywhere in ContactDetails, so "PF" and "FP"
        ' both tick both.
        ChkPhone.Checked = InStr(ContactDetails, "P") <> 0
        ChkFax.Checked = InStr(ContactDetails, "F") <> 0
    End Sub

    Private Sub AddLine(ByVal sName As String, ByVal sValue As String)
        ' Add returns the new row, whose subitem holds the value; appending "" turns Nothing into
        ' empty text.
        LstDetails.Items.Add(sName).SubItems.Add(sValue & "")
    End Sub

    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        ' "P" always comes first, so ticking both gives "PF" and ticking neither gives "".
        ContactDetails = IIf(ChkPhone.Checked, "P", "") & IIf(ChkFax.Checked, "F", "")
        Me.Close()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
End Class
