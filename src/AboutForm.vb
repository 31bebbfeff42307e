Public Class AboutForm

End Class
