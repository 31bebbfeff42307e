' Hosts a WebView2 browser for the sign-in page and captures the authorization code from the
' address it finally lands on. The caller calls Navigate, shows the form as a dialog and reads
' Code after the form closes itself.
Imports System.Text.RegularExpressions

Public Class MYOBAuthWebPageForm
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

    End Sub
    Private _code As String
    Public Property Code As String
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property

    Public Sub Navigate(path As String)
        Me.objWeb.Source = New Uri(path)
    End Sub

    Private Sub objWeb_NavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles objWeb.NavigationCompleted
        If Me.objWeb.Source.ToString.Contains("code=") Then
            ' This takes the text between "code=" and "&scope". If "&scope" is absent, the match
            ' fails and Code becomes an empty string, yet the form still closes.
            _code = ExtractSubString(Me.objWeb.Source.ToString, "code=", "&scope")
            Me.Close()
        End If
    End Sub

    Private Function ExtractSubString(input As String, startsWith As String, endsWith As String) As String
        ' Both arguments are used as regex patterns. The greedy group runs up to the last
        ' occurrence of endsWith.
        Dim match As Match = Regex.Match(input, startsWith & "(.*)" & endsWith)
        Return match.Groups(1).Value
    End Function
End Class
