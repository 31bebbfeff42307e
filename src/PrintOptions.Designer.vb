<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintOptions
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents Cancel As System.Windows.Forms.Button
	Public WithEvents CmdOkay As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents OptExcel As System.Windows.Forms.RadioButton
	Public WithEvents OptPDF As System.Windows.Forms.RadioButton
	Public WithEvents OptPrinter As System.Windows.Forms.RadioButton
	Public WithEvents OptPreview As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Frame1 = New System.Windows.Forms.GroupBox()
        OptExcel = New System.Windows.Forms.RadioButton()
        OptPDF = New System.Windows.Forms.RadioButton()
        OptPrinter = New System.Windows.Forms.RadioButton()
        OptPreview = New System.Windows.Forms.RadioButton()
        Frame2 = New System.Windows.Forms.GroupBox()
        Cancel = New System.Windows.Forms.Button()
        CmdOkay = New System.Windows.Forms.Button()
        Frame1.SuspendLayout()
        Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Frame1.Controls.Add(OptExcel)
        Frame1.Controls.Add(OptPDF)
        Frame1.Controls.Add(OptPrinter)
        Frame1.Controls.Add(OptPreview)
        Frame1.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Frame1.Location = New System.Drawing.Point(24, 16)
        Frame1.Name = "Frame1"
        Frame1.Size = New System.Drawing.Size(300, 150)
        Frame1.TabIndex = 0
        Frame1.TabStop = False
        Frame1.Text = "Send the report to"
        '
        'OptExcel
        '
        OptExcel.Location = New System.Drawing.Point(30, 26)
        OptExcel.Name = "OptExcel"
        OptExcel.Size = New System.Drawing.Size(240, 24)
        OptExcel.TabIndex = 1
        OptExcel.Text = "&Excel workbook"
        '
        'OptPDF
        '
        OptPDF.Location = New System.Drawing.Point(30, 56)
        OptPDF.Name = "OptPDF"
        OptPDF.Size = New System.Drawing.Size(240, 24)
        OptPDF.TabIndex = 2
        OptPDF.Text = "P&DF file"
        '
        'OptPrinter
        '
        OptPrinter.Location = New System.Drawing.Point(30, 86)
        OptPrinter.Name = "OptPrinter"
        OptPrinter.Size = New System.Drawing.Size(240, 24)
        OptPrinter.TabIndex = 3
        OptPrinter.Text = "&Printer"
        '
        'OptPreview
        '
        OptPreview.Location = New System.Drawing.Point(30, 116)
        OptPreview.Name = "OptPreview"
        OptPreview.Size = New System.Drawing.Size(240, 24)
        OptPreview.TabIndex = 4
        OptPreview.Text = "Print pre&view"
        '
        'Frame2
        '
        Frame2.Controls.Add(Cancel)
        Frame2.Controls.Add(CmdOkay)
        Frame2.Location = New System.Drawing.Point(24, 176)
        Frame2.Name = "Frame2"
        Frame2.Size = New System.Drawing.Size(300, 64)
        Frame2.TabIndex = 5
        Frame2.TabStop = False
        '
        'Cancel
        '
        Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Cancel.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Cancel.Location = New System.Drawing.Point(30, 20)
        Cancel.Name = "Cancel"
        Cancel.Size = New System.Drawing.Size(81, 34)
        Cancel.TabIndex = 7
        Cancel.Text = "C&ancel"
        '
        'CmdOkay
        '
        CmdOkay.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CmdOkay.Location = New System.Drawing.Point(189, 20)
        CmdOkay.Name = "CmdOkay"
        CmdOkay.Size = New System.Drawing.Size(81, 34)
        CmdOkay.TabIndex = 6
        CmdOkay.Text = "&OK"
        '
        'PrintOptions
        '
        Me.AcceptButton = CmdOkay
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Cancel
        Me.ClientSize = New System.Drawing.Size(348, 260)
        Me.ControlBox = False
        Me.Controls.Add(Frame2)
        Me.Controls.Add(Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrintOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Output"
        Frame1.ResumeLayout(False)
        Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
