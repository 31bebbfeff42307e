' Stand-in for the WebView2 browser control that shows the online sign-in page. The sign-in service is not
' rebuilt: a navigation to its authorize address is answered with a navigation to the redirect URL carrying a code.
Imports System.ComponentModel

Namespace Global.Microsoft.Web.WebView2.Core
    Public Class CoreWebView2NavigationCompletedEventArgs
        Inherits EventArgs
        Public Property IsSuccess As Boolean = True
    End Class
End Namespace

Namespace Global.Microsoft.Web.WebView2.WinForms
    Public Class CoreWebView2CreationProperties
    End Class

    Public Class WebView2
        Inherits Control
        Implements ISupportInitialize

        Private _source As Uri
        Public Property AllowExternalDrop As Boolean
        Public Property CreationProperties As CoreWebView2CreationProperties
        Public Property DefaultBackgroundColor As Color
        Public Property ZoomFactor As Double
        Public Event NavigationCompleted As EventHandler(Of Core.CoreWebView2NavigationCompletedEventArgs)

        Public Property Source As Uri
            Get
                Return _source
            End Get
            Set(value As Uri)
                _source = value
                ' Unlike the real control, no page is loaded. Once the handle exists, setting
                ' Source only queues the faked navigation result on the UI thread.
                If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf Navigated))
            End Set
        End Property

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If _source IsNot Nothing Then BeginInvoke(New MethodInvoker(AddressOf Navigated))
        End Sub

        Private Sub Navigated()
            Dim redirect As String = Global.System.Web.HttpUtility.ParseQueryString(_source.Query)("redirect_uri")
            If _source.AbsolutePath.TrimEnd("/"c).EndsWith("/authorize") AndAlso redirect <> "" Then
                _source = New Uri(redirect & "?code=" & Guid.NewGuid().ToString("N") & "&scope=CompanyFile")
            End If
            RaiseEvent NavigationCompleted(Me, New Core.CoreWebView2NavigationCompletedEventArgs())
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
