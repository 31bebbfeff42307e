' Stand-in for the Windows API functions the program calls (hhctrl.ocx HtmlHelp; kernel32 GetVolumeInformation,
' GetSystemDefaultLCID, GetLocaleInfo, SetLocaleInfo; user32 PostMessage). There are no Windows DLLs here.
Imports System.Globalization
Imports System.IO
Imports System.Threading

Public Module WindowsApi

    ' No help viewer and no .CHM here: a small non-modal window names the file and the topic.
    Public Function HtmlHelp(ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer
        Dim frm As New Form With {.Text = "Help", .Width = 420, .Height = 120, .ShowInTaskbar = False}
        frm.Controls.Add(New Label With {.Dock = DockStyle.Fill, .Text = "Help file: " & pszFile & vbCrLf & "Topic: " & dwData})
        frm.Show()
        Return 0
    End Function

    ' The volume serial stays the same on this machine: it comes from the machine id.
    Public Function GetVolumeInformation(ByVal lpRootPathName As String, ByRef lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByRef lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer
        Dim id As String = "0"
        If File.Exists("/etc/machine-id") Then id = File.ReadAllText("/etc/machine-id").Trim()
        lpVolumeSerialNumber = CInt(Long.Parse(Strings.Left(id.PadLeft(8, "0"c), 8), NumberStyles.HexNumber) And &H7FFFFFFF)
        lpVolumeNameBuffer = Chr(0)
        lpFileSystemNameBuffer = Chr(0)
        Return 1
    End Function

    Public Function GetSystemDefaultLCID() As Integer
        Return CultureInfo.CurrentCulture.LCID
    End Function

    ' Only the short date pattern (LOCALE_SSHORTDATE) is asked for.
    Public Function GetLocaleInfo(ByVal Locale As Integer, ByVal LCType As Integer, ByRef lpLCData As String, ByVal cchData As Integer) As Integer
        Dim pattern As String = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        lpLCData = pattern & Chr(0)
        Return pattern.Length + 1
    End Function

    Public Function SetLocaleInfo(ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String) As Integer
        Dim culture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        culture.DateTimeFormat.ShortDatePattern = lpLCData
        Thread.CurrentThread.CurrentCulture = culture
        Return 1
    End Function

    Public Function PostMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Object) As Integer
        Return 1
    End Function

End Module
