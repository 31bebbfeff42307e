Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports GroupStatements2

Public Class InvoiceTests
    ''' <summary>
    ''' Ends in a slash because paths are later built by plain string concatenation with file names.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "gs2-invoice-tests") & "/"
    ''' <summary>
    ''' Cleared by the mail test before its run, so any message file found there afterwards came
    ''' from that run.
    ''' </summary>
    Private Shared ReadOnly Outbox As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Outbox")

    ' Connects to the sample file with the Preferences the invoice job needs and reads its cards and
    ' items, so that a test may change them before the run.
    Private Shared Sub Prefer()
        ' Every test starts here, so any later failure is not a connection failure.
        Assert.True(Connect())
        GroupBoxNbr = 1 : StoreBoxNbr = 2 : HeadOfficeText = "Head Office" : EANPrefixField = "Fld1" : BarcodeField = "Fld1"
        ConversionField = 2 : SendEmail = -1 : XMLInvoicePerFile = 0 : SelectionBasis = "" : AllowBlankOrders = 0
        DatefromKeys = -1 : StatementDateOnly = 0
        GetCustomLists()
        ' Loaded into the module-level card arrays, so a test can change a card after this call
        ' and before the run reads it.
        ReadMainCards(TotMainCrdSub)
        ReadItemsByID(MaxItemSub, TotItemSub, ActiveOnly)
    End Sub

    ' The Invoices button for the first group, Harbour Grocers, July to December 2026.
    Private Shared Function Run(ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim dates As Action(Of Form) = Sub(f)
                                           Dim r As DateRange = CType(f, DateRange)
                                           r.TxtFrom.Text = "01/07/2026" : r.TxtTo.Text = "31/12/2026"
                                           r.CmdOkay.PerformClick()
                                       End Sub
        ' Answers are used in order: the date range first, then an OK, then the caller's answers;
        ' any dialog left after that is closed.
        Dim d As New Dialogs({dates, Dialogs.Click("OK")}.Concat(answers).ToArray())
        Using d
            RptNo = "INVOICE"
            Invoices(RptNo)
        End Using
        ' Disposing only stops the timer, so the list of seen dialogs can still be read after the
        ' Using block.
        Return d.Seen
    End Function

    Private Shared Function Card(name As String) As Integer
        ' Returns -1 for a name not in the array, so indexing with that result throws and fails
        ' the test.
        Return Array.IndexOf(MainCrdName, name)
    End Function

    <Fact>
    Public Sub InvoicesWriteTheGroupsXmlFileAndMailItToTheHeadOffice()
        Prefer()
        ' The ampersand and angle brackets check that the XML writer strips them from the customer
        ' name.
        MainCrdName(Card("Harbour Grocers Head Office")) = "Harbour Grocers Head Office & Co <HQ>"
        ' Single() below fails on zero or several matches, so both folders are emptied first.
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        If Directory.Exists(Outbox) Then Directory.Delete(Outbox, True)
        Directory.CreateDirectory(Folder)
        Dim xmlOnly As Action(Of Form) = Sub(f)
                                             Dim o As FilterInvoiceOutput = CType(f, FilterInvoiceOutput)
                                             o.ChkReport.Checked = False : o.ChkXML.Checked = True
                                             o.CmdExit.PerformClick()
                                         End Sub
        ' The folder browser is a form of its FolderBrowserDialog.
        Dim chooseFolder As Action(Of Form) = Sub(f)
                                                  ' The browser dialog is reached through a private
                                                  ' field by reflection, so the path can be set
                                                  ' without typing into the browser.
                                                  Dim owner = f.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic)
                                                  CType(owner.GetValue(f), FolderBrowserDialog).SelectedPath = Folder
                                                  Dialogs.Click("OK")(f)
                                              End Sub
        ' After the date and group answers come an OK, the output choice, the folder, an OK and a
        ' Yes.
        Dim seen = Run(Dialogs.Click("OK"), xmlOnly, chooseFolder, Dialogs.Click("OK"), Dialogs.Click("Yes"))
        Assert.Contains(seen, Function(s) s.StartsWith("Demo version limit"))

        Dim xml As String = Directory.GetFiles(Folder, "INV_TEST_*.XML").Single()
        Dim doc As XDocument = XDocument.Load(xml)
        Dim customer = doc.Root.Element("CUSTOMER").Element("COMPANY")
        ' The ampersand is dropped and the spaces on both sides of it stay, which leaves the
        ' double space, and the angle brackets are removed.
        Assert.Equal("Harbour Grocers Head Office  Co HQ", customer.Element("NAME").Value)
        Assert.Equal("9421000", customer.Element("ORG_ID").Value)
        Dim supplier = doc.Root.Element("SUPPLIER")
        Assert.Equal(CompanyName, supplier.Element("COMPANY").Element("NAME").Value)
        Assert.Equal("5502", supplier.Element("FOODSTUFFS_SUPPLIER_CODE").Value)

        Dim eml As String = File.ReadAllText(Directory.GetFiles(Outbox).Single())
        Assert.Contains("To: invoices@harbourgrocers.co.nz", eml)
        Assert.Contains("Subject: Harbour Grocers supplier invoices", eml)
        Assert.Contains("attachment; filename=" & Path.GetFileName(xml), eml)
        ' Base64 bodies in mail are wrapped at 76 characters, so only the first encoded line of
        ' the attachment is sure to appear unbroken in the message.
        Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(xml)).Substring(0, 76), eml)
    End Sub

    <Fact>
    Public Sub LineTotalsAreRoundedToTheInvoiceTotal()
        Prefer()
        ' The third dialog is cancelled, and the checks below rely on the invoice arrays being
        ' filled before that point.
        Run(Dialogs.Click("Cancel"))
        ' The invoice arrays are 1-based, so the indices run from 1 up to TotInvceSub.
        Dim lines = Enumerable.Range(1, TotInvceSub)
        ' 00004152: its lines with GST come to 747.76, the invoice to 747.75.
        Assert.Contains(lines, Function(i) InvceInvNo(i) = "00004152")
        For Each invoice In lines.GroupBy(Function(i) InvceSaleUID(i))
            ' Header figures are read from the first line of each sale, since every line of a sale
            ' carries the same header totals.
            Assert.Equal(InvceTotalLines(invoice.First()) + InvceTotalTax(invoice.First()), invoice.Sum(Function(i) InvceInclSales(i)))
        Next
    End Sub

    <Fact>
    Public Sub TheGroupsCardsAndBarcodesAreCheckedBeforeAnythingIsWritten()
        ' Each key is part of the message a check must show, and each value makes the one card or
        ' item change that should trigger it.
        Dim faults As New Dictionary(Of String, Action) From {
            {"No Customer EAN found", Sub() MainCrdField1(Card("Harbour Grocers Head Office")) = ""},
            {"ExchangeID and Supplier Code", Sub() MainCrdDisplayID(Card("Harbour Grocers Head Office")) = "94215502"},
            {"No Email Subject text found", Sub() MainCrdNotes(Card("Harbour Grocers Head Office")) = "Send weekly"},
            {"Invalid Barcode for Item KC160", Sub() ItemField1(Array.IndexOf(ItemCode, "KC160")) = "9429012160007"}}
        For Each fault In faults
            ' Reloading for each fault restores the earlier change, so only one fault is present
            ' per run.
            Prefer()
            EmailSubjectText = "Southern Pantry e-invoices"
            fault.Value.Invoke()
            ' With no extra answers, dialogs after the date and group steps are only closed, so
            ' the message is checked through Seen alone.
            Assert.Contains(Run(), Function(s) s.Contains(fault.Key))
        Next
    End Sub

    <Fact>
    Public Sub CancellingARunKeepsTheReportOfTheRunBefore()
        Prefer()
        Directory.CreateDirectory(Folder)
        ' File.Delete does not throw for a missing file, so this works on a first run too.
        File.Delete(Folder & "invoices.XLSX")
        OutputFilePath = Folder : OutputFileName = "invoices"
        Dim reportOnly As Action(Of Form) = Sub(f)
                                                Dim o As FilterInvoiceOutput = CType(f, FilterInvoiceOutput)
                                                o.ChkReport.Checked = True : o.ChkXML.Checked = False
                                                o.CmdExit.PerformClick()
                                            End Sub
        ' After the date and group answers come an OK, the report-only choice, two OKs and the
        ' Save of the workbook.
        Run(Dialogs.Click("OK"), reportOnly, Dialogs.Click("OK"), Dialogs.Click("OK"), Dialogs.Click("Save"))
        Assert.True(File.Exists(Folder & "invoices.XLSX"))
        ' RptNo still holds the value Run set, and the first dialog of this second run is
        ' cancelled.
        Using New Dialogs(Dialogs.Click("Cancel"))
            Invoices(RptNo)
        End Using
        ' The file from the first run must survive a run that is stopped before any output.
        Assert.True(File.Exists(Folder & "invoices.XLSX"))
    End Sub

    <Fact>
    Public Sub AnXmlFileNameIsNeverOneAlreadyInTheFolder()
        Directory.CreateDirectory(Folder)
        ' The test mode puts the run mode into the file name, which the files below copy.
        XMLOutputPathName = Folder : XMLRunMode = "Test"
        ' The names of this second and the next are taken.
        For Each t As Date In {Now, Now.AddSeconds(1)}
            ' Uses the same stamp format the names are built from, so the current second and the
            ' next one are both already taken.
            File.WriteAllText(Folder & "INV_TEST_" & t.ToString("yyyyMMdd'T'HHmmss") & ".XML", "")
        Next
        ' Declared as Object because GetXMFileName returns the name through this argument.
        Dim name As Object = ""
        GetXMFileName(name)
        ' Whatever name comes back, the file with that name must not exist yet.
        Assert.False(File.Exists(Folder & name & ".XML"))
    End Sub
End Class
