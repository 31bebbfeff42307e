Public Class Diagnostics

End Class
