' Stand-in for Outlook (Microsoft.Office.Interop.Outlook) and the mail server behind it: Send composes the real
' message and delivers it as an .eml file into the Outbox folder beside the program (a pickup directory).
Imports System.IO
Imports System.Net.Mail

Namespace Global.Microsoft.Office.Interop.Outlook
    Public Enum OlItemType
        olMailItem = 0
    End Enum

    <Global.System.Runtime.InteropServices.ProgId("Outlook.Application")>
    Public Class Application
        Public Function GetNamespace(Type As String) As [NameSpace]
            Return New [NameSpace]
        End Function

        Public Function CreateItem(ItemType As OlItemType) As Object
            Return New MailItem
        End Function
    End Class

    Public Class [NameSpace]
    End Class

    Public Class Attachments
        Friend Files As New List(Of String)

        Public Sub Add(Source As Object)
            Files.Add(Replace(CStr(Source), "\", "/"))
        End Sub
    End Class

    Public Class MailItem
        Public [To] As String
        Public Subject As String
        Public Body As String
        Public Attachments As New Attachments

        Public Sub Send()
            Dim outbox As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Outbox")
            Directory.CreateDirectory(outbox)
            Using message As New MailMessage(Environment.UserName & "@localhost", [To], Subject, Body)
                For Each f As String In Attachments.Files
                    message.Attachments.Add(New Attachment(f))
                Next
                Using client As New SmtpClient With {.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory, .PickupDirectoryLocation = outbox}
                    client.Send(message)
                End Using
                ' Mono's MailMessage does not dispose its attachments, which would keep the files open.
                message.Attachments.Dispose()
            End Using
        End Sub
    End Class
End Namespace
