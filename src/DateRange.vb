Public Class DateRange
    Public AnyDateRange As Short, OnlyFromNeeded As Short, OnlyToNeeded As Short
    Public FromDateX As String, ToDateX As String, StartFinancialYear As String, EndFinancialYear As String
End Class
