<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterGroup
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
	Public WithEvents CmdGroups As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Frame1 = New System.Windows.Forms.GroupBox()
        Label1 = New System.Windows.Forms.Label()
        CmdGroups = New System.Windows.Forms.ComboBox()
        Frame2 = New System.Windows.Forms.GroupBox()
        Cancel = New System.Windows.Forms.Button()
        CmdOkay = New System.Windows.Forms.Button()
        Frame1.SuspendLayout()
        Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Frame1.Controls.Add(Label1)
        Frame1.Controls.Add(CmdGroups)
        Frame1.Location = New System.Drawing.Point(24, 16)
        Frame1.Name = "Frame1"
        Frame1.Size = New System.Drawing.Size(400, 90)
        Frame1.TabIndex = 0
        Frame1.TabStop = False
        '
        'Label1
        '
        Label1.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label1.Location = New System.Drawing.Point(30, 20)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(340, 19)
        Label1.TabIndex = 1
        Label1.Text = "Select the Group"
        '
        'CmdGroups
        '
        CmdGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CmdGroups.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CmdGroups.Location = New System.Drawing.Point(30, 46)
        CmdGroups.Name = "CmdGroups"
        CmdGroups.Size = New System.Drawing.Size(340, 24)
        CmdGroups.TabIndex = 2
        '
        'Frame2
        '
        Frame2.Controls.Add(Cancel)
        Frame2.Controls.Add(CmdOkay)
        Frame2.Location = New System.Drawing.Point(24, 116)
        Frame2.Name = "Frame2"
        Frame2.Size = New System.Drawing.Size(400, 64)
        Frame2.TabIndex = 3
        Frame2.TabStop = False
        '
        'Cancel
        '
        Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Cancel.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Cancel.Location = New System.Drawing.Point(62, 20)
        Cancel.Name = "Cancel"
        Cancel.Size = New System.Drawing.Size(81, 34)
        Cancel.TabIndex = 5
        Cancel.Text = "C&ancel"
        '
        'CmdOkay
        '
        CmdOkay.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CmdOkay.Location = New System.Drawing.Point(257, 20)
        CmdOkay.Name = "CmdOkay"
        CmdOkay.Size = New System.Drawing.Size(81, 34)
        CmdOkay.TabIndex = 4
        CmdOkay.Text = "&OK"
        '
        'FilterGroup
        '
        Me.AcceptButton = CmdOkay
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Cancel
        Me.ClientSize = New System.Drawing.Size(448, 200)
        Me.ControlBox = False
        Me.Controls.Add(Frame2)
        Me.Controls.Add(Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterGroup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Group"
        Frame1.ResumeLayout(False)
        Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
