' Lets the user choose up to three input text files for one report and then start that report.
' Each file button loads the stored path and file for its slot into the shared TargetPath and
' TargetFile, sets the caption in FilePath.Text and calls FilePath.ChgFile_Click. It then copies
' TargetPath and TargetFile back into that slot and its label. The selection travels only through
' these shared variables, so they must be set before that call and read after it. RptNo decides
' which paths file 1 uses, what CmdRpt checks, and the help and sample IDs.
Option Strict Off
Option Explicit On
Friend Class OneReport
	Inherits System.Windows.Forms.Form
	
	'========================================================================================
	' Class:			OneReport.frm
	' Description:	Loads when only 1 report is required.  Command buttons are displayed
	'   for 3 files.
	' Calls:			CompanyInfo_Frm.Frm
	'					AboutForm_Frm.Frm
	'					Preferences_Frm.Frm
	'========================================================================================
	
	Dim Ex As Short
	Dim CrLf As String
	Public AnnualFileRqd As Short
	Public OneReportActive As Short
	Public StopPrinting As Short
	Public TrdLyrFileRqd As Short
	' File Dialog box
	Private Sub CmdFile1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdFile1.Click

		TargetPath = ReportPath : TargetFile = ReportFile : TargetType = "TXT" 
		' InStr returns a nonzero position when RptNo occurs anywhere in this comma list, for
		' example 13 for "CONBS". For these codes, file 1 starts from the File1 slot instead of
		' ReportPath.
		If InStr("BGTFC,BFTRD,CONBS,CONPL,CPSPD,CPSPM,CSDMC,CSDMI,CSTOF,CUSTL,GLDT,INVCH,INVCS,INVPL,INVPU,ITSCS,ITSCSP,ITSITM,ITSSPC,ITSSPD,ITSSPS,INVST,JBCST,JBIQC,JBSMX,JBSPC,JBSPM,JBGT,JBPCI,PLBGT,PLBYA,PLWLY,PLTRD", RptNo) <> 0 Then
			TargetPath = File1Path : TargetFile = File1File
			LblFile1.Text = File1File
		End If

		' A non-empty MYOBReport1 replaces the button's own caption as the text passed to
		' FilePath.
		If MYOBReport1 <> "" Then
            sX = MYOBReport1
        Else
            sX = CmdFile1.Text
        End If

        ' A caption that ends in a space gets "Report" added, so "Balance Sheet " becomes "Balance
        ' Sheet Report".
        If Strings.Right(sX, 1) = " " Then
            sX = sX + "Report"
        End If
		FilePath.Text = sX
		' The values read back below are whatever TargetPath and TargetFile hold once this call
		' returns.
		FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        ReportPath = TargetPath
        ReportFile = TargetFile
        LblFile1.Text = ReportFile
		' For consolidated reports the label shows a wildcard pattern under ReportPath rather than
		' one file name.
		If RptNo = "CONBS" Then
            LblFile1.Text = ReportPath & "BS*.txt"
		End If
		If RptNo = "CONPL" Then
            LblFile1.Text = ReportPath & "PL*.txt"
		End If
		' The File1 slot is also updated, so the next click on this button starts from the same
		' choice.
		File1Path = TargetPath
		File1File = TargetFile
    End Sub
	
    Private Sub CmdFile2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdFile2.Click
        ' Works like file 1, but with no report-specific branch, and only the File2 slot and label
        ' are written.
        TargetPath = File2Path : TargetFile = File2File : TargetType = "TXT" 
		If MYOBReport2 <> "" Then
            sX = MYOBReport2
        Else
            sX = CmdFile2.Text
        End If

        If Strings.Right(sX, 1) = " " Then
            sX = sX + "Report"
        End If
		FilePath.Text = sX
		FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        File2Path = TargetPath
        File2File = TargetFile
        LblFile2.Text = File2File
	End Sub
	
    Private Sub CmdFile3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdFile3.Click
        ' Works like file 2, using the File3 slot, MYOBReport3 and LblFile3.
        TargetPath = File3Path : TargetFile = File3File : TargetType = "TXT" 
		If MYOBReport3 <> "" Then
            sX = MYOBReport3
        Else
            sX = CmdFile3.Text
        End If

        If Strings.Right(sX, 1) = " " Then
            sX = sX + "Report"
        End If
		FilePath.Text = sX
		FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        File3Path = TargetPath
        File3File = TargetFile
        LblFile3.Text = File3File
	End Sub
	
    Private Sub CmdRpt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdRpt.Click
		
        ' Output goes to the printer unless printing to file is already selected.
        If Not PrintToFile Then PrintToPrinter = True

		' Standard Reports
        If RptNo = "CONBS" Then
            ' Both ReportPath and ReportFile must be set, otherwise a message is shown and the
            ' handler exits before ConsPATH is assigned.
            If ReportPath = "" Or ReportFile = "" Then iMsgR = MsgBox("Please indicate where your Balance Sheet files are") : Exit Sub
            ConsPATH = ReportPath
        End If
        If RptNo = "CONPL" Then
            If ReportPath = "" Or ReportFile = "" Then iMsgR = MsgBox("Please indicate where your P&L files are") : Exit Sub
            ConsPATH = ReportPath
        End If
    End Sub
	
	Public Sub CmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdHelp.Click
		
		' HelpContextID is passed ByRef, so it is overwritten with the value chosen for the
		' current RptNo.
		AssignHelpID(HelpContextID)
		
	End Sub
	
    Private Sub Sample_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Sample.Click

        Dim sFile As String

        AssignSampleID(SampleContextID)

        ' Any report other than "SCHEDULE" gets 0 from AssignSampleID and so gets this message.
        If SampleContextID = 0 Then
            iMsgR = MsgBox("A sample is not available for this report")
        Else
            On Error GoTo ErrHandle
            sFile = FixPath(My.Application.Info.DirectoryPath) & "SHReports.CHM"
        End If

        Exit Sub

ErrHandle:

    End Sub
	
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        OneReportActive = 0
        Me.Close()
    End Sub

    Private Sub OneReport_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the form by any means goes through the Exit handler, so OneReportActive is
        ' cleared to 0.
        Exit_Renamed_Click(Exit_Renamed, New System.EventArgs())
    End Sub

    Private Sub OneReport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ' The form takes the main form's height and top edge.
        Me.Height = Main_Form.Height
        Me.Top = Main_Form.Top
    End Sub

    Public Sub AssignHelpID(ByRef HelpContextID As Short)
        Dim TempContextID As Short

        ' The ID starts at 0, so every RptNo other than "SCHEDULE" leaves the caller's variable at
        ' 0.
        TempContextID = 0
        If RptNo = "SCHEDULE" Then
            TempContextID = 1220
        End If

        HelpContextID = TempContextID
    End Sub

    Public Sub AssignSampleID(ByRef SampleContextID As Short)
        SampleContextID = 0
        If RptNo = "SCHEDULE" Then SampleContextID = 1100
    End Sub

    Public Sub MnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuAbout.Click
        ' The About, company and preferences forms all open modally, so this form waits until they
        ' close.
        AboutForm.ShowDialog()
    End Sub

    Public Sub MnuCompany_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuCompany.Click
        CompanyInfo.ShowDialog()
    End Sub

    Public Sub MnuContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuContents.Click

        ' With an empty AppHelpFile the message uses this form's caption as its title.
        If Len(AppHelpFile) = 0 Then
            MsgBox("Unable to display Help Contents. There is no Help associated with this project.", MsgBoxStyle.Information, Me.Text)
        Else
            On Error Resume Next
            If Err.Number Then MsgBox(Err.Description)
        End If

    End Sub

    Public Sub MnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuExit.Click
        ' Unlike the Exit button, this menu item calls Closedown instead of closing only this
        ' form.
        Closedown()
    End Sub

    Private Sub MnuLblDetails_Click()
    End Sub

    Public Sub MnuPrefs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPrefs.Click
        Preferences.ShowDialog()
    End Sub

End Class
