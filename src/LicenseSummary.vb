''' <summary>
''' The licence server's answer for one lock: its state and the amount owing.
''' </summary>
Public Class LicenseSummary
    Public Property State As LicenseState
    Public Property Owning As Decimal
End Class
