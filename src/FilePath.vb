''' <summary>
''' Lets the user view and change a target folder and file name held in the shared TargetPath and
''' TargetFile variables. On load, the form copies those values into two text boxes. The change-file
''' button opens a file dialog, seeded from NewPath or else TargetPath, then splits the chosen file
''' at its last backslash back into those variables. The exit button writes the text boxes back and
''' closes the form.
''' </summary>
Friend Class FilePath
	Inherits System.Windows.Forms.Form
	
	Public NewPath As String

    Public Sub ChgFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChgFile.Click
        Dim InitDir As String
        Dim FullFile As String
        Dim i As Short
        Dim sIniDir As String
        Dim sIniFl As String
        On Error GoTo SetUpFileHandler

        ' iRslt starts at -1 and becomes 0 on cancel or on any runtime error.
        iRslt = -1

        If NewPath <> "" Then
            sIniDir = NewPath
            sIniFl = NewPath & TargetFile
        Else
            sIniDir = TargetPath
            sIniFl = TargetPath & TargetFile
        End If

        If PathExist(sIniDir, GotError) = True Then
            InitDir = sIniDir
            CdlOpen.InitialDirectory = sIniDir
        Else
            InitDir = ""
        End If

        If sIniFl <> "" And FileExists(sIniFl, GotError) Then
            InitDir = InitDir & TargetFile
            CdlOpen.FileName = InitDir
        Else
            CdlOpen.FileName = ""
        End If

        CdlOpen.FilterIndex = 1
        CdlOpen.Filter = ""
        If TargetType = "MYOB" Then sX = "MYOB files(*.MYO)|*.MYO"
        If TargetType = "TXT" Or TargetType = "ALL" Then sX = "Report files(*.TXT)|*.TXT"
        ' Excel2003 selects the older .XLS extension, and every filter then gets an all-files
        ' entry appended.
        If TargetType = "EXCEL" Then If Excel2003 = False Then sX = "Excel files(*.XLSX)|*.XLSX" Else sX = "Excel files(*.XLS)|*.XLS"
        sX = sX & "|All files (*.*)|*.*"
        CdlOpen.Filter = sX

        If CdlOpen.ShowDialog() <> DialogResult.OK Then iRslt = 0

        If iRslt = 0 Then Exit Sub

        FullFile = CdlOpen.FileName
        ' Scanning backwards finds the last backslash: "C:\Rpt\a.txt" stops at i=7, giving
        ' TargetPath "C:\Rpt\" and TargetFile "a.txt", while a name without a backslash leaves
        ' i=0.
        For i = Len(FullFile) To 1 Step -1
            sX = Mid(FullFile, i, 1)
            If sX = "\" Then Exit For
        Next i
        If i <> 0 Then
            TargetPath = Strings.Left(FullFile, i)
            TargetFile = Mid(FullFile, i + 1)
        Else
            TargetFile = FullFile
        End If
        TxtPath.Text = TargetPath
        TxtRptFile.Text = TargetFile
        ' The chosen folder is kept so the next click opens the dialog there.
        NewPath = TargetPath
        Exit Sub

SetUpFileHandler:
        iRslt = 0
        ' An error before the iRslt check ends the click with the target unchanged, and a later
        ' error only skips its line.
        Resume Next
    End Sub

    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click
        sX = TxtPath.Text
        ' The trailing backslash lets TargetPath & TargetFile form a full path.
        If Strings.Right(sX, 1) <> "\" Then sX = sX & "\"
        TargetPath = sX
        TargetFile = TxtRptFile.Text
        Me.Close()
    End Sub

    Private Sub FilePath_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen
        TxtPath.Text = TargetPath
        TxtRptFile.Text = TargetFile
    End Sub

End Class
