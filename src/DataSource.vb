Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services

''' <summary>
''' MYOB Connection: picks the location and company file, logs in and reads the company details.
''' The ODBC fields are only stored in the settings file, so they are plain fields.
''' </summary>
Public Class DataSource
    Public ODBCMode As String = "", ODBCUserID As String = "", ODBCPassword As String = ""
    Public ODBCDataFile As String = "", ODBCProduct As String = "", ODBCDriver As String = ""
    ' Not 0 while a failed login is being retried.
    Public TryAgain As Short
    Private Config As ApiConfiguration
    Private FileService As CompanyFileService
    Private Files() As CompanyFile

    Private Sub DataSource_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TryAgain = 0
        OptNetwork.Checked = (APILocation = "N")
        OptOnline.Checked = (APILocation = "C")
        OptLocal.Checked = Not (OptNetwork.Checked Or OptOnline.Checked)
        TxtServer.Text = APIServerName
        TxtPort.Text = PortNumber
        TxtUserID.Text = IIf(APIUserID = "", "Administrator", APIUserID)
        TxtPassword.Text = APIPassword
        ChkRetainPW.Checked = (Preferences.RetainPW <> 0)
        ListFiles()
    End Sub

    Private Function LocationCode() As String
        If OptNetwork.Checked Then Return "N"
        If OptOnline.Checked Then Return "C"
        Return "L"
    End Function

    ''' <summary>
    ''' Lists the company files of the chosen location and selects the one last used.
    ''' </summary>
    Private Sub ListFiles()
        LstFiles.Items.Clear()
        Files = Nothing
        TxtServer.Enabled = OptNetwork.Checked
        ' A network location is listed once its server name is given.
        If OptNetwork.Checked And TxtServer.Text = "" Then Exit Sub
        Try
            Select Case LocationCode()
                Case "L"
                    Config = New ApiConfiguration("http://localhost" & TxtPort.Text & "/accountright")
                Case "N"
                    Config = New ApiConfiguration("http://" & TxtServer.Text & TxtPort.Text & "/accountright")
                Case Else
                    DS_SetupCloudAPIConfig()
                    If APITokens Is Nothing Then Exit Sub
                    Config = APIConfig
            End Select
            FileService = New CompanyFileService(Config, Nothing, APITokens)
            Files = FileService.GetRange()
            For Each APIFile As CompanyFile In Files
                LstFiles.Items.Add(APIFile.Name)
                If APIFile.Id.ToString = APIFileUID Then LstFiles.SelectedIndex = LstFiles.Items.Count - 1
            Next
        Catch ex As Exception
            MsgBox(SelreliaExceptionInterpreter.InterpretMYOBException(ex), MsgBoxStyle.Critical, "MYOB Connection")
        End Try
    End Sub

    Private Sub Location_Click(sender As Object, e As EventArgs) Handles OptLocal.Click, OptNetwork.Click, OptOnline.Click, CmdList.Click
        ListFiles()
    End Sub

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles CmdOK.Click
        If LstFiles.SelectedIndex < 0 Then
            MsgBox("Please select a company file", MsgBoxStyle.Information, "MYOB Connection")
            Exit Sub
        End If
        APILocation = LocationCode()
        APIServerName = TxtServer.Text
        PortNumber = TxtPort.Text
        If APILocation = "N" Then APIConfigText = "http://" & APIServerName & PortNumber & "/accountright"
        APIConfig = Config
        APICompanyFileService = FileService
        APIDataFile = Files(LstFiles.SelectedIndex)
        If APILocation = "N" Then
            APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace("localhost", APIServerName).Replace(":8080", PortNumber))
        End If
        APIUserID = TxtUserID.Text
        APIPassword = TxtPassword.Text
        Preferences.RetainPW = IIf(ChkRetainPW.Checked, -1, 0)
        APICredentials = New CompanyFileCredentials(APIUserID, APIPassword)
        NewDataSource = True
        MakeAPIConnection(GotCompanyInfo)
        NewDataSource = False
        If GotCompanyInfo Then
            TryAgain = 0
            Me.Close()
        Else
            TryAgain = 1
        End If
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        TryAgain = 0
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the company details of APIDataFile with APICredentials.
    ''' </summary>
    Public Sub MakeAPIConnection(ByRef GotCompanyInfo As Boolean)
        GetCompanyInformation(GotCompanyInfo)
    End Sub

    ''' <summary>
    ''' Online files: the configuration with the program's API key, and tokens from the sign-in
    ''' (APITokens stays Nothing when it fails).
    ''' </summary>
    Public Sub DS_SetupCloudAPIConfig()
        APIConfig = New ApiConfiguration(APIKey, APISecret, "http://desktop")
        APITokens = MYOBCloudTokens.CheckAndGetToken()
    End Sub
End Class
