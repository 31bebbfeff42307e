' Stand-in for the ADODB library: the program declares one Recordset field and never uses it.
Namespace Global.ADODB
    Public Class Recordset
    End Class
End Namespace
