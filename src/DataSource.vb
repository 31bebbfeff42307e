Public Class DataSource
    Public ODBCMode As String = "", ODBCUserID As String = "", ODBCPassword As String = ""
    Public ODBCDataFile As String = "", ODBCProduct As String = "", ODBCDriver As String = ""
    Public TryAgain As Short
    Public Sub DS_SetupCloudAPIConfig()
    End Sub
    Public Sub MakeAPIConnection(ByRef GotCompanyInfo As Boolean)
    End Sub
End Class
