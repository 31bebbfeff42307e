<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RegNbr
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents CmdOkay As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents TxtKeyBox As System.Windows.Forms.TextBox
	Public WithEvents TxtOwner As System.Windows.Forms.TextBox
	Public WithEvents LblValid As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents LblReg As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New ComponentModel.Container
		Me.ToolTip1 = New ToolTip(Me.components)
		Me.Frame2 = New GroupBox
		Me.Command1 = New Button
		Me.CmdOkay = New Button
		Me.Frame1 = New GroupBox
		Me.cmdValidate = New Button
		Me.TxtKeyBox = New TextBox
		Me.TxtOwner = New TextBox
		Me.LblValid = New Label
		Me.Label5 = New Label
		Me.Label4 = New Label
		Me.Label2 = New Label
		Me.Label1 = New Label
		Me.Label3 = New Label
		Me.LblReg = New Label
		Me.LblExpires = New Label
		Me.LblRegistered = New Label
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Controls.Add(Me.CmdOkay)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(53, 437)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(514, 90)
		Me.Frame2.TabIndex = 0
		Me.Frame2.TabStop = False
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command1.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(62, 27)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(81, 37)
		Me.Command1.TabIndex = 0
		Me.Command1.Text = "Cancel"
		Me.Command1.UseVisualStyleBackColor = False
		Me.CmdOkay.BackColor = System.Drawing.SystemColors.Control
		Me.CmdOkay.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdOkay.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdOkay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdOkay.Location = New System.Drawing.Point(327, 27)
		Me.CmdOkay.Name = "CmdOkay"
		Me.CmdOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdOkay.Size = New System.Drawing.Size(81, 37)
		Me.CmdOkay.TabIndex = 1
		Me.CmdOkay.Text = "OK"
		Me.CmdOkay.UseVisualStyleBackColor = False
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.LblExpires)
		Me.Frame1.Controls.Add(Me.LblRegistered)
		Me.Frame1.Controls.Add(Me.cmdValidate)
		Me.Frame1.Controls.Add(Me.TxtKeyBox)
		Me.Frame1.Controls.Add(Me.TxtOwner)
		Me.Frame1.Controls.Add(Me.LblValid)
		Me.Frame1.Controls.Add(Me.Label5)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.Controls.Add(Me.LblReg)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(53, 18)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(514, 394)
		Me.Frame1.TabIndex = 1
		Me.Frame1.TabStop = False
		Me.cmdValidate.Location = New System.Drawing.Point(92, 155)
		Me.cmdValidate.Name = "cmdValidate"
		Me.cmdValidate.Size = New System.Drawing.Size(96, 35)
		Me.cmdValidate.TabIndex = 6
		Me.cmdValidate.Text = "Validate Key"
		Me.cmdValidate.UseVisualStyleBackColor = True
		Me.TxtKeyBox.AcceptsReturn = True
		Me.TxtKeyBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.TxtKeyBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.TxtKeyBox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtKeyBox.Font = New System.Drawing.Font("Arial", 11.55!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtKeyBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtKeyBox.Location = New System.Drawing.Point(239, 120)
		Me.TxtKeyBox.MaxLength = 0
		Me.TxtKeyBox.Name = "TxtKeyBox"
		Me.TxtKeyBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtKeyBox.Size = New System.Drawing.Size(212, 25)
		Me.TxtKeyBox.TabIndex = 5
		Me.TxtOwner.AcceptsReturn = True
		Me.TxtOwner.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.TxtOwner.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtOwner.Enabled = False
		Me.TxtOwner.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtOwner.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtOwner.Location = New System.Drawing.Point(71, 275)
		Me.TxtOwner.MaxLength = 0
		Me.TxtOwner.Name = "TxtOwner"
		Me.TxtOwner.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtOwner.Size = New System.Drawing.Size(355, 21)
		Me.TxtOwner.TabIndex = 11
		Me.TxtOwner.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.LblValid.BackColor = System.Drawing.SystemColors.Control
		Me.LblValid.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblValid.Font = New System.Drawing.Font("Arial", 11.55!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblValid.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblValid.Location = New System.Drawing.Point(236, 164)
		Me.LblValid.Name = "LblValid"
		Me.LblValid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblValid.Size = New System.Drawing.Size(222, 28)
		Me.LblValid.TabIndex = 7
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 11.55!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(239, 36)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(90, 28)
		Me.Label5.TabIndex = 1
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(89, 36)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(125, 28)
		Me.Label4.TabIndex = 0
		Me.Label4.Text = "Statements Version"
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 11.55!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(239, 80)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(90, 28)
		Me.Label2.TabIndex = 3
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(89, 80)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(99, 28)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Lock Number"
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(89, 124)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(99, 28)
		Me.Label3.TabIndex = 4
		Me.Label3.Text = "Key Number"
		Me.LblReg.BackColor = System.Drawing.SystemColors.Control
		Me.LblReg.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblReg.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblReg.ForeColor = System.Drawing.Color.Black
		Me.LblReg.Location = New System.Drawing.Point(106, 240)
		Me.LblReg.Name = "LblReg"
		Me.LblReg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblReg.Size = New System.Drawing.Size(275, 28)
		Me.LblReg.TabIndex = 10
		Me.LblReg.Text = "UNREGISTERED !"
		Me.LblReg.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.LblExpires.BackColor = System.Drawing.SystemColors.Control
		Me.LblExpires.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblExpires.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblExpires.ForeColor = System.Drawing.Color.Purple
		Me.LblExpires.Location = New System.Drawing.Point(250, 315)
		Me.LblExpires.Name = "LblExpires"
		Me.LblExpires.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblExpires.Size = New System.Drawing.Size(182, 30)
		Me.LblExpires.TabIndex = 21
		Me.LblRegistered.BackColor = System.Drawing.SystemColors.Control
		Me.LblRegistered.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblRegistered.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblRegistered.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblRegistered.Location = New System.Drawing.Point(89, 315)
		Me.LblRegistered.Name = "LblRegistered"
		Me.LblRegistered.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblRegistered.Size = New System.Drawing.Size(155, 30)
		Me.LblRegistered.TabIndex = 20
		Me.AcceptButton = Me.CmdOkay
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(622, 548)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(3, 30)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "RegNbr"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "RegistrationAll reports"
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents cmdValidate As System.Windows.Forms.Button
	Public WithEvents LblExpires As System.Windows.Forms.Label
	Public WithEvents LblRegistered As System.Windows.Forms.Label
#End Region
End Class
