Imports System.Windows.Forms
Imports GroupStatements2
Imports MYOB.AccountRight.SDK.Services

''' <summary>
''' Each test drives the program's own start-up, connection dialog and readers, then checks the
''' module-level values they leave behind.
''' </summary>
Public Class ConnectionTests
    <Fact>
    Public Sub MyobConnectionDialogConnectsToTheChosenLocalFile()
        AMod1_Startup()
        ' The saved file id and company name are cleared first, so the assertions below pass only
        ' if the dialog fills them in again.
        APIFileUID = ""
        ReportCompany = ""
        ' The callback receives the dialog once it is shown and answers it as a user would, by
        ' choosing the first listed file and pressing OK.
        Using New Dialogs(Sub(f)
                              Dim ds As DataSource = CType(f, DataSource)
                              ds.LstFiles.SelectedIndex = 0
                              ds.TxtUserID.Text = "Administrator"
                              ds.TxtPassword.Text = ""
                              ds.CmdOK.PerformClick()
                          End Sub)
            GroupStatements2.My.MyProject.Forms.DataSource.ShowDialog()
        End Using
        Assert.True(GotCompanyInfo)
        Assert.Equal(CompanyName, ReportCompany)
        ' "L" is the location code this test expects after a file is picked from the dialog's
        ' list.
        Assert.Equal("L", APILocation)
        Assert.Equal(APIDataFile.Id.ToString(), APIFileUID)
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheProgramsMessageAndTheDialogStaysOpen()
        AMod1_Startup()
        Dim stillOpen As Boolean
        ' Visible is read right after OK to see whether the failed sign-in kept the dialog up.
        ' Cancel then closes it so that ShowDialog can return.
        Dim answers As New Dialogs(Sub(f)
                                       Dim ds As DataSource = CType(f, DataSource)
                                       ds.LstFiles.SelectedIndex = 0
                                       ds.TxtPassword.Text = "wrong"
                                       ds.CmdOK.PerformClick()
                                       stillOpen = ds.Visible
                                       ds.CmdCancel.PerformClick()
                                   End Sub)
        Using answers
            GroupStatements2.My.MyProject.Forms.DataSource.ShowDialog()
        End Using
        Assert.False(GotCompanyInfo)
        Assert.True(stillOpen)
        Assert.Contains(answers.Seen, Function(s) s.Contains("Invalid Username or Password"))
        ' Connecting outside the dialog with the same bad password must fail as well.
        Assert.False(Connect("wrong"))
    End Sub

    <Fact>
    Public Sub CompanyInformationIsReadFromTheSampleFile()
        ' Connected twice, as File > Open does again: the tax codes are read anew, not added on.
        Assert.True(Connect())
        Assert.True(Connect())
        ' Two connects still give 4 linked tax codes, which shows the second read replaced the
        ' list; had it added on, the count would be 8.
        Assert.Equal(4S, TotLinkedTaxSub)
        Assert.Equal(CompanyName, ReportCompany)
        Assert.NotEqual("", Address(1))
        Assert.Equal("94-512-306", GSTRegistrationNumber)
        Assert.Contains("GST", LinkedGSTCode)
        Assert.Equal("DMY", WinDateFormat)
        ' The sales discounts account is not taken for the purchase discounts.
        Dim info = GroupStatements2.My.MyProject.Forms.CompanyInfo
        Assert.Equal("4-1900", info.LinkedReceivablesDiscountsAcCode)
        Assert.NotEqual("4-1900", info.LinkedPayablesDiscountsAcCode)
    End Sub

    <Fact>
    Public Sub AMonthFirstDateFormatIsMadeMonthDayYearWhenTheUserAgrees()
        ' The thread culture is switched to a month-first US pattern and restored in Finally, so
        ' later tests keep their own date format.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            ' Answering Yes to the program's question is expected to set the short date pattern to
            ' MM/dd/yyyy and record the format as MDY.
            Assert.True(Connect(answer:=Dialogs.Click("Yes")))
            Assert.Equal("MM/dd/yyyy", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern)
            Assert.Equal("MDY", WinDateFormat)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub PagedReadsLoseNoRecords()
        Assert.True(Connect())
        GroupBoxNbr = 1 : StoreBoxNbr = 2 : StoreBoxType = "CL" : HeadOfficeText = "Head Office" : InvoiceStatus = 0
        sODBCFromDate = "2026-07-01" : sAPIToDatePlusOne = "2026-12-16" : sODBCToDate = "2026-12-15"
        Dim whole = ReadCardsAndInvoices()
        ' A page size of 2 forces many next-page requests, and the counts must match the earlier
        ' read. The final check that both counts exceed 2 proves that more than one page was
        ' actually crossed.
        CompanyFileService.PageSize = 2
        Try
            Assert.Equal(whole, ReadCardsAndInvoices())
        Finally
            ' The page size is put back to 400 even if the comparison fails, so the tests that
            ' follow read with it.
            CompanyFileService.PageSize = 400
        End Try
        Assert.True(whole.Item1 > 2 AndAlso whole.Item2 > 2)
    End Sub

    ''' <summary>
    ''' Runs the custom-list, card, customer-copy and outstanding-sale readers in this order and
    ''' returns the card and invoice counts they leave behind.
    ''' </summary>
    Private Function ReadCardsAndInvoices() As Tuple(Of Integer, Integer)
        GetCustomLists()
        ReadMainCards(TotMainCrdSub)
        CopyCustomerArray()
        ReadOutStandingItemSales()
        Return Tuple.Create(CInt(TotMainCrdSub), CInt(TotArySub))
    End Function
End Class
