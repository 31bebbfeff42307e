Public Class RegOpts

End Class
