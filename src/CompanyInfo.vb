Public Class CompanyInfo
    Public ContactDetails As String = ""
    Public LinkedReceivablesAcCode, LinkedPayablesAcCode, LinkedReceivablesDepositsAcCode,
           LinkedReceivablesDiscountsAcCode, LinkedReceivablesFreightAcCode, LinkedPayablesFreightAcCode,
           LinkedPayablesDepositsAcCode, LinkedPayablesDiscountsAcCode, LinkedCurrentEarningsAcCode,
           LinkedRetainedEarningsAcCode As String
End Class
