' The main window of Group Statements. On load it runs the startup module, then finds the saved
' company file through the MYOB AccountRight SDK at a local, network or online location and
' connects to it. If that fails it falls back to the data-source dialog. It then shows the company
' name and status panels. Menus and buttons open setup dialogs, set the help context and run the
' statement or invoice reports. All of these share module-level globals such as ReportCompany,
' APILocation, APIFileUID and HelpContextID, so MainFormPanelUpdate is called again whenever a
' dialog may have changed the company or location.
#Region "Imports"
Imports System.ComponentModel
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services

#End Region

Public Class Main_Form
    ''' <summary>
    ''' Counts every company file enumerated in Main_Form_Load up to and including the matching one,
    ''' or all of them when none matches.
    ''' </summary>
    Private NbrARFiles As Int16
    Private Sub Main_Form_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Esc closes the form. The character is written back unchanged, and only a zero
        ' character is marked handled.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = Keys.Escape Then Call Me.Close()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Builds delegates for ThreadMessage, ThreadFinished and ShowCompany, the three UI-updating
    ''' methods below.
    ''' </summary>
    Private Sub ThreadDoLoad()
        Dim ThreadSafeDelegateMsg As New ThreadMessageDelegate(AddressOf ThreadMessage)
        Dim ThreadSafeDelegate As New ThreadFinishedDelegate(AddressOf ThreadFinished)
        Dim ShowCompanyDelegate As New ShowCompanyDelegate(AddressOf ShowCompany)
    End Sub
    Private Delegate Sub ThreadMessageDelegate(ByVal Message As String)
    Private Sub ThreadMessage(ByVal Message As String)
        MsgBox(Message)
    End Sub
    Private Delegate Sub ThreadFinishedDelegate()
    ''' <summary>
    ''' Makes the form visible again and refreshes the company label and status bar through
    ''' MainFormPanelUpdate.
    ''' </summary>
    Private Sub ThreadFinished()
        Me.Visible = True
        Call MainFormPanelUpdate()
    End Sub
    Private Delegate Sub ShowCompanyDelegate(ByVal Name As String)
    ''' <summary>
    ''' Sets the company label's alignment, colour and text; the caller supplies the text already
    ''' escaped for ampersands.
    ''' </summary>
    Private Sub ShowCompany(ByVal Name As String)
        LblUser.TextAlign = System.Drawing.ContentAlignment.TopCenter
        LblUser.ForeColor = System.Drawing.Color.Purple
        LblUser.Text = Name
    End Sub
    Private Sub Main_Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Visible = True
        sX = ReportCompany
        StartingUp = True   'stop values being reset when form loaded for input stage
        ' Startup runs first so that the globals tested below (DebugMode, ShowFiles, APILocation
        ' and the others) are already loaded.
        AMod1_Startup()
        If DebugMode = "ON" Then MsgBox("In Main - finished Start Module")
        Try
            HelpFileName = FixPath(My.Application.Info.DirectoryPath) & "GroupStatements.CHM"
        Catch ex As Exception
            MsgBox("No Help file GroupStatements.Chm found")
        End Try
        HelpContextID = 1100
        ' With no settings file, the help topic for the current context opens straight away.
        If NoIniFile Then
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
        APIDriver = True
        NewDataSource = False
        ' Placeholder caption used until a connection succeeds; it becomes "No data file selected"
        ' if connecting fails.
        ReportCompany = "Select a data file ..."
        ' When file selection is forced, no file UID is stored, or a fresh token is needed, the
        ' data-source dialog is shown and all file enumeration and connection below is skipped.
        If ShowFiles Or APIFileUID = "" Or NeedNewAPIToken Then
            If DebugMode = "ON" Then MsgBox("In Main - About to show DataSource")
            DataSource.ShowDialog()
            GoTo EndStart
        End If
        If DebugMode = "ON" Then MsgBox("In Main - About to Read files")
        NbrARFiles = 0
        APIDataFile = New CompanyFile
        ' APILocation is "L", "N" or "C"; the error text at the end of the loop names these Local,
        ' Network and Online.
        If APILocation = "L" Then
            APIConfig = New ApiConfiguration("http://localhost" & PortNumber & "/accountright")
            APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
        End If
        If APILocation = "N" Then
            ' A network location needs a server name; without one the location drops back to "L"
            ' and loading stops before the status bar is filled.
            If APIServerName <> "" Then
                APIConfigText = "http://" & APIServerName & PortNumber & "/accountright"
                APIConfig = New ApiConfiguration(APIConfigText)
            Else
                sTxt = "Please enter the Server Name in Setup / Preferences"
                N = MsgBox(sTxt, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "Missing Server name")
                APILocation = "L"
                Exit Sub
            End If
            APIConfig = New ApiConfiguration(APIConfigText)
            ' Rewrites the file URI so that localhost becomes the server name and the configured
            ' port replaces ":8080". Any failure here is ignored.
            Try
                APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace("localhost", APIServerName))
                If PortNumber <> ":8080" Then
                    APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace(":8080", PortNumber))
                End If
            Catch ex As Exception
            End Try
            APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
        End If
        If APILocation = "C" Then
            ' The cloud setup must leave APITokens set; if it stays Nothing, loading stops with a
            ' message.
            DataSource.DS_SetupCloudAPIConfig()
            If APITokens Is Nothing Then
                MsgBox("Unable to connect to cloud file", Microsoft.VisualBasic.MsgBoxStyle.Critical, "MYOB Connection")
                Exit Sub
            Else
                APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
            End If
        End If
        ' sX2 stays empty unless the loop finds a file whose Id equals APIFileUID. An enumeration
        ' error also leaves it empty, which leads to the data-source dialog.
        sX2 = ""
        Try
            ' Exits on the first match, so APIDataFile is the matched file. With no match it holds
            ' the last file listed.
            For Each APIFile In APICompanyFileService.GetRange()
                sX = APIFile.Id.ToString
                sX1 = APIFile.Name
                APIDataFile = APIFile
                NbrARFiles = NbrARFiles + 1 'total files found
                If sX = APIFileUID Then
                    sX2 = sX
                    Exit For
                End If
            Next APIFile
        Catch ex As Exception
            sX = "File access error: "
            If APILocation = "L" Then sX1 = "Local"
            If APILocation = "N" Then sX1 = "Network"
            If APILocation = "C" Then sX1 = "Online"
            sTxt = sX & "Unable to read any " & sX1 & " data files."
            If APILocation = "C" Then
                sTxt = sTxt & vbCrLf & "Please check your internet connection and try again later"
            End If
            MsgBox(sTxt, vbCritical, "Error")
        End Try
        If sX2 <> "" Then
            ' Credentials come from the stored user ID and password. For a network file, the
            ' file's own URI gets the same localhost and port rewrite as above before connecting.
            APICredentials = New CompanyFileCredentials(APIUserID, APIPassword)
            If APILocation = "N" Then
                Try
                    APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace("localhost", APIServerName))
                    If PortNumber <> ":8080" Then
                        APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace(":8080", PortNumber))
                    End If
                Catch ex As Exception
                End Try
            End If
            DataSource.MakeAPIConnection(GotCompanyInfo)
            ' GotCompanyInfo is checked after MakeAPIConnection. When False, the stored UID is
            ' cleared so the next start shows the data-source dialog.
            If GotCompanyInfo = False Then
                sX = "Please use Setup / MYOB Connection to connect your data file" & vbCrLf
                iMsgR = MsgBox(sX, Microsoft.VisualBasic.MsgBoxStyle.Information, "Data File")
                ReportCompany = "No data file selected"
                APIFileUID = ""
            End If
        Else
            sX = SKVersionType
            sX1 = APIFileUID
            DataSource.ShowDialog()
        End If
EndStart:
        If DebugMode = "ON" Then MsgBox("In Main - Other stuff")
        sX = ReportCompany
        sX = Replace(sX, "&", "&&")
        ' ConvertToLocal is set only when foreign currency is in use: 0 keeps the original
        ' currency, -1 converts to local.
        If UsingForeignCurrency Then
            If RetainCurrency Then
                ConvertToLocal = 0
            Else
                ConvertToLocal = -1
            End If
        End If
        If RegNbr.LockTest Then
            iNbr = MsgBox("You have the Lock Test active")
        End If
        ' Major, then ".", then Minor, Build and Revision run together. Val of that string is
        ' below 1 only when Major is 0.
        sX = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor &
             My.Application.Info.Version.Build & My.Application.Info.Version.Revision
        SKVersionNbr = Val(sX)
        If SKVersionNbr < 1 Then    'must have run from wrong directory
            sX = "This software has been run from an invalid Program File location" & vbCrLf & vbCrLf
            sX = sX & "      App Path = " & My.Application.Info.DirectoryPath & " " & vbCrLf & vbCrLf
            sX = sX & "      App Ver  = " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor &
                 My.Application.Info.Version.Build & My.Application.Info.Version.Revision & vbCrLf & vbCrLf
            sX = sX & "      SKVersionNbr = " & SKVersionNbr & vbCrLf & vbCrLf
            sX = sX & "      Please use the correct installed location and try again" & vbCrLf & vbCrLf
            iNbr = MsgBox(sX)
            ' FileClose with no arguments closes every file opened with FileOpen before the form
            ' exits.
            FileClose()
            CmdExit_Click(CmdExit, New System.EventArgs())
        End If
        Call MainFormPanelUpdate()
    End Sub
    ''' <summary>
    ''' Panel 0 shows the version, panel 1 the location (anything other than L or N shows as Online)
    ''' and panel 2 today's date. Panel 3 belongs to Timer1.
    ''' </summary>
    Public Sub MainFormPanelUpdate()
        ' Doubling "&" stops WinForms treating it as a mnemonic marker, so "Smith & Co" becomes
        ' "Smith && Co" and displays as "Smith & Co".
        Call ShowCompany(Replace(ReportCompany, "&", "&&"))
        sX = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Build & My.Application.Info.Version.Revision
        StatusBar1.Panels.Item(0).Text = "Group Statements v" & sX
        sX = "Group Statements is "
        If RunMode = "Reg" Then
            sX = sX & "Registered"
        Else                                            'Free or Trial
            sX = "not Registered"
        End If
        If APILocation = "L" Then
            StatusBar1.Panels.Item(1).Text = "Local file"
        ElseIf APILocation = "N" Then
            StatusBar1.Panels.Item(1).Text = "Network file"
        Else
            StatusBar1.Panels.Item(1).Text = "Online file"
        End If
        StatusBar1.Panels.Item(2).Text = Today
    End Sub
    Private Sub Main_Form_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs)
    End Sub
    ''' <summary>
    ''' Closedown runs before Close so the program's shutdown work happens before the form goes
    ''' away.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click
        Call Closedown()
        Call Me.Close()
    End Sub

    Public Sub MnuDiag_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuDiag.Click
        Diagnostics.ShowDialog()
    End Sub
    Public Sub MnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuExit.Click
        Call Closedown()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The company name is re-read after the dialog, because the dialog may have changed
    ''' ReportCompany.
    ''' </summary>
    Public Sub MnuCompInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuCompInfo.Click
        Call CompanyInfo.ShowDialog()
        'Give Company Name to the form
        sX = ReportCompany
        sX = Replace(sX, "&", "&&")
        LblUser.TextAlign = System.Drawing.ContentAlignment.TopCenter
        LblUser.ForeColor = System.Drawing.Color.Purple
        LblUser.Text = sX
    End Sub

    Private Sub MnuFormatSelection_Click(sender As Object, e As EventArgs) Handles MnuFormatSelection.Click
        Formats.ShowDialog()
    End Sub

    Public Sub MnuFileOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuFileOpen.Click
        DataSource.ShowDialog()
        LblUser.TextAlign = System.Drawing.ContentAlignment.TopCenter
        LblUser.ForeColor = System.Drawing.Color.Purple
        LblUser.Text = Replace(ReportCompany, "&", "&&")
    End Sub
    ''' <summary>
    ''' The label text set here is replaced straight away by MainFormPanelUpdate, which also escapes
    ''' ampersands.
    ''' </summary>
    Public Sub MnuMyobFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuMyobFile.Click
        DataSource.ShowDialog()
        LblUser.TextAlign = System.Drawing.ContentAlignment.TopCenter
        LblUser.ForeColor = System.Drawing.Color.Purple
        LblUser.Text = ReportCompany
        Call MainFormPanelUpdate()
    End Sub
    Public Sub MnuPrefs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPrefs.Click
        HelpContextID = 1182
        Preferences.ShowDialog()
    End Sub

    Public Sub MnuPrintSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPrintSetup.Click
        CdlPrint.ShowDialog()
        Exit Sub
    End Sub


    ''' <summary>
    ''' Registration may change RunMode, so the status bar is refreshed after the dialog closes.
    ''' </summary>
    Public Sub MnuReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuReg.Click
        HelpContextID = 5100
        RegOpts.ShowDialog()
        'Give Company Name to the form
        sX = ReportCompany
        sX = Replace(sX, "&", "&&")
        LblUser.TextAlign = System.Drawing.ContentAlignment.TopCenter
        LblUser.ForeColor = System.Drawing.Color.Purple
        LblUser.Text = sX
        Call MainFormPanelUpdate()
    End Sub
    Public Sub MnuHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuHelp.Click
        If Len(HelpFileName) = 0 Then
            MsgBox("Unable to display Help Contents. There is no Help associated with this project.", MsgBoxStyle.Information, Me.Text)
            Exit Sub
        End If
        ' Errors from HtmlHelp do not raise. Err.Number is checked instead, and any error's
        ' description is shown.
        On Error Resume Next
        HelpContextID = 20
        HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        If Err.Number Then
            MsgBox(Err.Description)
            Exit Sub
        End If
    End Sub
    Public Sub MnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuAbout.Click
        AboutForm.ShowDialog()
    End Sub
    Private Sub CmdExit_Click_1(sender As Object, e As EventArgs) Handles CmdExit.Click
    End Sub

    ''' <summary>
    ''' Refreshes panel 3 with the current short time on each tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        StatusBar1.Panels.Item(3).Text = Now.ToShortTimeString
    End Sub
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Tax codes are read only once, guarded by TaxCodesRead. The escape flag is cleared each time.
    ''' </summary>
    Private Sub SetThingsUP()
        'TaxCode stuff
        If Not TaxCodesRead Then
            Call ReadTaxCodes(TotLinkedTaxSub)
        End If
        EscapeKeyPressed = False
    End Sub
    ''' <summary>
    ''' Writes through the ByRef argument rather than the global of the same name: 1030 for the
    ''' SALES report, otherwise 0.
    ''' </summary>
    Public Sub AssignHelpID(ByRef HelpContextID As Short)
        Dim ID As Short = 0
        If RptNo = "SALES" Then ID = 1030
        HelpContextID = ID
    End Sub
    ''' <summary>
    ''' Runs the statement report only when a format is chosen and both group texts are non-blank.
    ''' Otherwise the matching setup form opens modelessly and the report is not run.
    ''' </summary>
    Private Sub CmdStatements_Click(sender As Object, e As EventArgs) Handles CmdStatements.Click
        HelpContextID = 100
        RptNo = "STATEMENT"
        If StatementFormat = 0 Then
            sX = "Please select a Statement Format" & vbCrLf & vbCrLf
            sX = sX & "Use Setup / Statement Formats" & vbCrLf & vbCrLf
            N = MsgBox(sX, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "Select a format")
            Formats.Show()
            Exit Sub
        End If
        If LTrim(GroupBoxText) = "" Or LTrim(StoreBoxText) = "" Then
            sX = "Please set up your Group definitions." & vbCrLf & vbCrLf
            sX = sX & "Use Setup / Preferences / Groups" & vbCrLf & vbCrLf
            N = MsgBox(sX, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "Setting up Preferences")
            Preferences.Show()
            Exit Sub
        End If
        ' Interactive run with PrintToPrinter at 0. After the report, the help context returns to
        ' the general topic also used by the Help menu.
        AutoReport = False
        PrintToPrinter = 0
        Call Statements(RptNo)
        HelpContextID = 20
    End Sub
    ''' <summary>
    ''' Same flow as statements but with no format or group checks before Invoices runs.
    ''' </summary>
    Private Sub CmdInvoices_Click(sender As Object, e As EventArgs) Handles CmdInvoices.Click
        HelpContextID = 120
        RptNo = "INVOICE"
        AutoReport = False
        PrintToPrinter = 0
        Call Invoices(RptNo)
        HelpContextID = 20
    End Sub
End Class
