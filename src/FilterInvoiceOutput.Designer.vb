<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterInvoiceOutput
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents ChkXML As System.Windows.Forms.CheckBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents CmdExit As System.Windows.Forms.Button
	Public WithEvents Cancel As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.CmdRpt = New System.Windows.Forms.ComboBox
        Me.ChkReport = New System.Windows.Forms.CheckBox
        Me.ChkXML = New System.Windows.Forms.CheckBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.CmdExit = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.CmdRpt)
        Me.Frame3.Controls.Add(Me.ChkReport)
        Me.Frame3.Controls.Add(Me.ChkXML)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(32, 16)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(428, 124)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Select Output"
        '
        'CmdRpt
        '
        Me.CmdRpt.BackColor = System.Drawing.SystemColors.Window
        Me.CmdRpt.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdRpt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdRpt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmdRpt.Location = New System.Drawing.Point(248, 31)
        Me.CmdRpt.Name = "CmdRpt"
        Me.CmdRpt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdRpt.Size = New System.Drawing.Size(155, 24)
        Me.CmdRpt.TabIndex = 20
        '
        'ChkReport
        '
        Me.ChkReport.BackColor = System.Drawing.SystemColors.Control
        Me.ChkReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkReport.Location = New System.Drawing.Point(71, 31)
        Me.ChkReport.Name = "ChkReport"
        Me.ChkReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkReport.Size = New System.Drawing.Size(157, 21)
        Me.ChkReport.TabIndex = 19
        Me.ChkReport.Text = "Write an Invoice Report"
        Me.ChkReport.UseVisualStyleBackColor = False
        '
        'ChkXML
        '
        Me.ChkXML.BackColor = System.Drawing.SystemColors.Control
        Me.ChkXML.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkXML.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkXML.Location = New System.Drawing.Point(71, 75)
        Me.ChkXML.Name = "ChkXML"
        Me.ChkXML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkXML.Size = New System.Drawing.Size(209, 22)
        Me.ChkXML.TabIndex = 5
        Me.ChkXML.Text = "Create an XML File"
        Me.ChkXML.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.CmdExit)
        Me.Frame2.Controls.Add(Me.Cancel)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(32, 160)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(428, 65)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        '
        'CmdExit
        '
        Me.CmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExit.Location = New System.Drawing.Point(264, 20)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(74, 30)
        Me.CmdExit.TabIndex = 1
        Me.CmdExit.Text = "&OK"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'Cancel
        '
        Me.Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cancel.Location = New System.Drawing.Point(56, 20)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cancel.Size = New System.Drawing.Size(74, 30)
        Me.Cancel.TabIndex = 2
        Me.Cancel.Text = "C&ancel"
        Me.Cancel.UseVisualStyleBackColor = False
        '
        'FilterInvoiceOutput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(489, 249)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterInvoiceOutput"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invoice Options"
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkReport As System.Windows.Forms.CheckBox
    Public WithEvents CmdRpt As System.Windows.Forms.ComboBox
End Class
