' Stands in for System.Runtime.InteropServices.Marshal.ReleaseComObject as the program writes it
' (Runtime.InteropServices.Marshal, inside the root namespace): there is no COM here, so there is nothing to release.
Namespace Runtime.InteropServices
    Friend NotInheritable Class Marshal
        Public Shared Function ReleaseComObject(o As Object) As Integer
            Return 0
        End Function
    End Class
End Namespace
