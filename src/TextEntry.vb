Public Class TextEntry

End Class
