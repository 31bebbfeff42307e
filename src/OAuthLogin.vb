Imports System.Text.RegularExpressions
Imports MYOB.AccountRight.SDK

Module OAuthLogin

    Private Const csOAuthServer As String = "https://secure.myob.com/oauth2/account/authorize/"
    Private Const csOAuthScope As String = "CompanyFile"


    ''' <summary>
    ''' Shows the sign-in page modally and returns the captured code. If the window is closed before
    ''' a code arrives, it returns Nothing.
    ''' </summary>
    Function GetAuthorizationCode(config As IApiConfiguration, Optional ClearSavedCredentials As Boolean = False) As String
        'This loads an HTML page in a web browser.
        'The page redirects the authorization request to the MYOB OAuth server (https://secure.myob.com/oauth2/account/authorize).
        'The redirect URL returned from the OAuth server contains an authorization code that is used to get an access and refresh tokens.

        Dim sAddress As String = String.Format("{0}?client_id={1}&redirect_uri={2}&scope={3}&response_type=code",
                            csOAuthServer, config.ClientId, config.RedirectUrl, csOAuthScope)
        ' The address ends with scope=CompanyFile&response_type=code, after the client id and
        ' redirect URL from config.
        Dim frm As New MYOBAuthWebPageForm
        If ClearSavedCredentials Then
            ' Both addresses are set before the dialog opens. Only the code from the final
            ' redirect is captured.
            frm.Navigate("https://secure.myob.com/oauth2/Account/LogOff")
            frm.Navigate(sAddress)
        Else
            frm.Navigate(sAddress)
        End If
        frm.ShowDialog()
        Return frm.Code
    End Function

    Private Sub webB_DocumentTitleChanged(sender As Object, e As EventArgs)
        Dim w = TryCast(sender, WebBrowser)
        Dim form = TryCast(w.Parent, Form)

        If w.DocumentText.Contains("code=") Then
            form.Close()
        End If

    End Sub

    Private Function ExtractSubstring(input As String, startsWith As String, endsWith As String) As String
        Dim match As Match = Regex.Match(input, startsWith & "(.*)" & endsWith)
        Return match.Groups(1).Value
    End Function

End Module
