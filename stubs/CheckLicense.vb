' Stand-in for the licence server's client (CheckLicense.GetStatusAsync). The licence server can't be had:
' every lock is answered as not paid, and the call never throws.
Public Class CheckLicense
    Public Shared Function GetStatusAsync(ByVal lockNumber As String) As Task(Of LicenseSummary)
        Return Task.FromResult(New LicenseSummary With {.State = LicenseState.NotPaid, .Owning = 0D})
    End Function
End Class
