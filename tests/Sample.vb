Imports System.Windows.Forms
Imports GroupStatements2
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services

''' <summary>
''' Starts the program's modules and connects to the sample company file the way DataSource does.
''' </summary>
Friend Module Sample
    Public Const CompanyName As String = "Kauri Coast Foods Ltd"

    ''' <summary>
    ''' The optional answer handles a dialog the connection may show, such as a password prompt.
    ''' </summary>
    Public Function Connect(Optional password As String = "", Optional answer As Action(Of Form) = Nothing) As Boolean
        AMod1_Startup()
        APILocation = "L"
        APIConfig = New ApiConfiguration("http://localhost" & PortNumber & "/accountright")
        APICompanyFileService = New CompanyFileService(APIConfig, Nothing, Nothing)
        ' Takes the first company file the local service lists, and throws if it lists none.
        APIDataFile = APICompanyFileService.GetRange()(0)
        APIUserID = "Administrator"
        APIPassword = password
        APICredentials = New CompanyFileCredentials(APIUserID, APIPassword)
        ' Without an answer, any dialog shown while connecting is closed.
        Using If(answer Is Nothing, New Dialogs(), New Dialogs(answer))
            GroupStatements2.My.MyProject.Forms.DataSource.MakeAPIConnection(GotCompanyInfo)
        End Using
        ' MakeAPIConnection sets GotCompanyInfo through its argument.
        Return GotCompanyInfo
    End Function
End Module
