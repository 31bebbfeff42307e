''' <summary>
''' Shows a read-only two-column list of the current connection, company file, licence and format
''' settings. Load clears the list and refills it from globals each time the form opens, and OK only
''' closes it.
''' </summary>
Public Class Diagnostics

    Private Sub Diagnostics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any APILocation other than L or N is shown as an online file. For example, "N" gives "N
        ' Network file".
        Dim sLocation As String = "Online file"
        If APILocation = "L" Then sLocation = "Local file"
        If APILocation = "N" Then sLocation = "Network file"
        ' The lock number is made from the disk as RegNbr does; nothing else sets it before RegNbr is shown.
        If Not RegNbr.LockTest Then RegNbr.CreateLock(UserLockNbr)
        LstDetails.Items.Clear()
        AddLine("Settings file", FixPath(ProgramDataFolder) & "GSSettings.Ini")
        AddLine("Location", APILocation & "  " & sLocation)
        AddLine("Server", APIServerName)
        AddLine("Port", PortNumber)
        AddLine("Company file UID", APIFileUID)
        AddLine("Company file name", CompanyFileName)
        AddLine("Company file version", CompanyFileVersion)
        AddLine("Serial number", CompanySerialNumber)
        AddLine("Lock number", UserLockNbr)
        AddLine("Run mode", RunMode)
        AddLine("Date format", WinDateFormat)
        AddLine("Excel version", IIf(Excel2003, "Excel 2003 or earlier (.xls)", "Excel 2007 or later (.xlsx)"))
    End Sub

    Private Sub AddLine(ByVal sName As String, ByVal sValue As String)
        ' Appending "" turns a Nothing value into an empty second column.
        LstDetails.Items.Add(sName).SubItems.Add(sValue & "")
    End Sub

    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        Me.Close()
    End Sub
End Class
