' Lets the user pick invoice output: a printed report in one of three formats, an XML file, or
' both. Choices travel through shared globals rather than return values. Load fills the controls
' from ReportFormat, XMLCreateReport and XMLCreateFile, and CmdExit_Click writes them back.
' CmdExit_Click also gets an XML folder through GetFolder and opens PrintOptions for reports.
' ExitOkay is set True and the form closed only when CmdExit_Click runs to its end.
Option Strict Off
Option Explicit On

Imports System.IO
Friend Class FilterInvoiceOutput
    Inherits System.Windows.Forms.Form

    Public AllGroups As Short
    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
        ExitOkay = False ' why was this report selected - to avoid failure on print and return
        Me.Close()
    End Sub

    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click
        ' Starting False means leaving at the missing-option prompt gives the caller a negative
        ' result while the form stays open.
        ExitOkay = False
        If ChkReport.Checked = False And ChkXML.Checked = False Then
            sTxt = "Please select an output option" & vbCrLf
            N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Output option required")
            Exit Sub
        End If
        If ChkReport.Checked = True Then
            ' "Order" is tested before "Item", and any other text falls to SUMMARY. For example,
            ' "Include Item Details" gives ITEM and "Summary Format" gives SUMMARY.
            If CmdRpt.Text.Contains("Order") Then
                ReportFormat = "ORDER"
            ElseIf CmdRpt.Text.Contains("Item") Then
                ReportFormat = "ITEM"
            Else
                ReportFormat = "SUMMARY"
            End If
            ' -1 and 0 serve as True and False, and the flags are read back with <> 0.
            XMLCreateReport = -1
        Else
            XMLCreateReport = 0
        End If

        If ChkXML.Checked = True Then XMLCreateFile = -1 Else XMLCreateFile = 0
        If XMLCreateFile <> 0 Then
            OutputFileType = "XML"
            TargetPath = ""
            ' GetFolder reports through ExitOkay, which is why the next test reads it.
            GetFolder()
            If ExitOkay = True Then
                XMLCreateFile = -1
            Else
                OutputFileType = ""
                XMLCreateFile = Not ExitOkay
                Exit Sub
            End If
            XMLOutputPathName = FixPath(OutputFilePath)
            XMLOutputFileName = OutputFileName
            If FileExists(XMLOutputPathName & XMLOutputFileName, GotError) <> 0 Then
                sTxt = "This file already exists, do you want to replace it?" & vbCrLf
                N = MsgBox(sTxt, MsgBoxStyle.YesNo, "File exists")
                If N = vbNo Then
                    Exit Sub
                End If
            End If
        End If
        If XMLCreateReport <> 0 Then
            ' The result of PrintOptions is read from ExitOkay, not from ShowDialog's return
            ' value.
            PrintOptions.ShowDialog()
            If ExitOkay = False Then Exit Sub
        End If

        ExitOkay = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens at the last TargetPath or the C:\ root. OK stores the folder in TargetPath and
    ''' OutputFilePath and blanks OutputFileName, while cancel clears TargetPath and TargetFile.
    ''' </summary>
    Private Sub GetFolder()
        Dim fbdialog As New FolderBrowserDialog
        If TargetPath <> "" Then
            fbdialog.SelectedPath = TargetPath & "\"
        Else
            fbdialog.SelectedPath = "C:\"
        End If
        fbdialog.Description = "Select a folder for the XML file"
        If fbdialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            TargetPath = fbdialog.SelectedPath
            OutputFilePath = TargetPath
            OutputFileName = ""
            ExitOkay = True
        Else
            TargetPath = ""
            TargetFile = ""
            ExitOkay = False
        End If

    End Sub

    Private Sub FilterInvoiceOutput_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If ReportFormat = "" Then ReportFormat = "ORDER"
        CmdRpt.Items.Clear()

        ' The item order 0 Summary, 1 Order, 2 Item must stay in line with the index choice below
        ' and the Contains checks in CmdExit_Click.
        CmdRpt.Items.Add("Summary Format")
        CmdRpt.Items.Add("Include Order details")
        CmdRpt.Items.Add("Include Item Details")

        If ReportFormat = "ITEM" Then
            CmdRpt.Text = CmdRpt.Items(2)
        ElseIf ReportFormat = "ORDER" Then
            CmdRpt.Text = CmdRpt.Items(1)
        Else
            CmdRpt.Text = CmdRpt.Items(0)
        End If

        If XMLCreateReport <> 0 Then
            ChkReport.Checked = True
        Else
            ChkReport.Checked = False
        End If
        If XMLCreateFile <> 0 Then
            ChkXML.Checked = True
        Else
            ChkXML.Checked = False
        End If
        HelpContextID = 120
    End Sub

    Private Sub FilterInvoiceOutput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape goes through Cancel, so it clears ExitOkay the same way a click does.
        If e.KeyCode = Keys.Escape Then Cancel.PerformClick()
        If e.KeyCode = Keys.F1 Then
            OneReport.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
