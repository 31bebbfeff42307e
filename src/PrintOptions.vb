Public Class PrintOptions

End Class
