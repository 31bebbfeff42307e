''' <summary>
''' Outcomes of a licence check, each mapped to an explicit integer value.
''' </summary>
Public Enum LicenseState
    LicenseError = -1
    NotPaid = 0
    Paid = 1
    LockNotFound = 9
End Enum
