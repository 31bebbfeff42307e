''' <summary>
''' Asks where a report goes: an Excel workbook, a PDF, the printer or a print preview. The choice
''' goes back through the globals OutputFileAction, which CloseOutputFile and MainWrapup read, and
''' ExitOkay.
''' </summary>
Public Class PrintOptions
    Private Sub PrintOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Stays False unless OK is pressed, so any other close reads as cancelled.
        ExitOkay = False
        ' The previous choice is shown again; any other value means EXCEL, as in CloseOutputFile.
        Select Case OutputFileAction
            Case "PDF" : OptPDF.Checked = True
            Case "PRINTER" : OptPrinter.Checked = True
            Case "PREVIEW" : OptPreview.Checked = True
            Case Else : OptExcel.Checked = True
        End Select
    End Sub
    Private Sub CmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOkay.Click
        If OptPDF.Checked Then
            OutputFileAction = "PDF"
        ElseIf OptPrinter.Checked Then
            OutputFileAction = "PRINTER"
        ElseIf OptPreview.Checked Then
            OutputFileAction = "PREVIEW"
        Else
            OutputFileAction = "EXCEL"
        End If
        ExitOkay = True
        Me.Close()
    End Sub
    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
        ExitOkay = False
        Me.Close()
    End Sub
End Class
