' Keeps the API's OAuth tokens as JSON in per-user isolated storage and supplies them to the SDK
' through IOAuthKeyService. Construction loads any saved tokens. Every assignment to OAuthResponse
' rewrites the file, so setting it to Nothing saves "null". CheckAndGetToken chooses between a
' browser login through GetAuthorizationCode, a refresh of expired tokens, or reuse of the saved
' ones, and returns Nothing when no tokens remain.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports System.IO
Imports System.IO.IsolatedStorage
Imports Newtonsoft

Public Class MYOBCloudTokens
    Implements IOAuthKeyService
    Private Const csTokensFile As String = "Tokens.json"
    Private tokens As OAuthTokens = Nothing

    Public Shared Function CheckAndGetToken(Optional ClearSavedCredentials As Boolean = False) As MYOBCloudTokens
        Dim theseTokens As New MYOBCloudTokens
        Dim CloudOauth As New OAuthService(APIConfig)
        ' On the first call at startup, a set NeedNewAPIToken forces a fresh login. This
        ' assignment also overwrites the saved file.
        If NeedNewAPIToken And StartingUp Then theseTokens.OAuthResponse = Nothing

        If theseTokens.OAuthResponse Is Nothing Or ClearSavedCredentials = True Then 'Login
            Try
                Threading.Thread.Sleep(1000)
                theseTokens.OAuthResponse = Nothing
                ' If the login fails, it is retried once with ClearSavedCredentials True, which
                ' logs the browser session off first. If that retry also fails, the application
                ' ends.
                theseTokens.OAuthResponse = CloudOauth.GetTokens(GetAuthorizationCode(APIConfig, ClearSavedCredentials))
            Catch ex As Exception
                Try
                    theseTokens.OAuthResponse = CloudOauth.GetTokens(GetAuthorizationCode(APIConfig, True))

                Catch ex2 As Exception
                    MsgBox("File authorization error: " + If(ex2.InnerException, ex2).Message, MsgBoxStyle.Critical, "Error")
                    End
                End Try

            End Try

        ElseIf Now > theseTokens.OAuthResponse.ReceivedTime.AddSeconds(theseTokens.OAuthResponse.ExpiresIn) Then 'check expired token
            ' Expiry is ReceivedTime plus ExpiresIn seconds. For example, tokens received at
            ' 10:00:00 with ExpiresIn 1200 are renewed after 10:20:00. If the refresh fails, a
            ' message is shown and the old tokens stay in place.
            Try
                Threading.Thread.Sleep(1000)
                theseTokens.OAuthResponse = CloudOauth.RenewTokens(theseTokens.OAuthResponse)
            Catch ex As Exception
                MsgBox("Token refresh error: " + If(ex.InnerException, ex).Message, MsgBoxStyle.Critical, "Error")
            End Try
        End If
        If theseTokens.OAuthResponse Is Nothing Then 'if we got to here, MYOB is having a meltdown
            Return Nothing
        End If

        ' StartingUp is cleared only when tokens are returned, so a failed startup call still
        ' forces a login the next time.
        StartingUp = False
        Return theseTokens
    End Function

    Public Sub New()
        ReadFromFile()
    End Sub


    Public Property OAuthResponse As OAuthTokens Implements IOAuthKeyService.OAuthResponse
        Get
            Return tokens
        End Get
        Set(value As OAuthTokens)
            tokens = value
            SaveToFile()
        End Set
    End Property

    Private Sub ReadFromFile()
        Try
            Dim strIsoStore As IsolatedStorageFile = IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or IsolatedStorageScope.Assembly, Nothing, Nothing)
            Dim strIsoStream As New IsolatedStorageFileStream(csTokensFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim strStreamRead As New StreamReader(strIsoStream)
            tokens = Newtonsoft.Json.JsonConvert.DeserializeObject(Of OAuthTokens)(strStreamRead.ReadToEnd)
            strStreamRead.Close()
            strIsoStore.Dispose()
            strIsoStore.Close()

        Catch ex As FileNotFoundException

            ' Only a missing file counts as having no saved tokens. Other read or JSON errors
            ' propagate out of the constructor.
            tokens = Nothing
        End Try

    End Sub

    Private Sub SaveToFile()
        Dim strIsoStore As IsolatedStorageFile = IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or IsolatedStorageScope.Assembly, Nothing, Nothing)
        Dim strIsoStream As New IsolatedStorageFileStream(csTokensFile, FileMode.OpenOrCreate, FileAccess.Write, strIsoStore)
        ' OpenOrCreate keeps existing content, so the stream is truncated first. Otherwise,
        ' shorter JSON would leave stale trailing bytes.
        strIsoStream.SetLength(0)
        Dim strStreamWrite As New StreamWriter(strIsoStream)
        strStreamWrite.Write(Newtonsoft.Json.JsonConvert.SerializeObject(tokens))
        strStreamWrite.Close()

        strIsoStore.Dispose()
        strIsoStore.Close()
    End Sub
End Class
