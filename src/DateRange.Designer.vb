<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateRange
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
	Public WithEvents TxtTo As System.Windows.Forms.TextBox
	Public WithEvents TxtFrom As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents LblFrom As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Frame2 = New System.Windows.Forms.GroupBox()
        Cancel = New System.Windows.Forms.Button()
        CmdOkay = New System.Windows.Forms.Button()
        Frame1 = New System.Windows.Forms.GroupBox()
        TxtTo = New System.Windows.Forms.TextBox()
        TxtFrom = New System.Windows.Forms.TextBox()
        Label1 = New System.Windows.Forms.Label()
        LblFrom = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        Frame2.SuspendLayout()
        Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Frame2.Controls.Add(Cancel)
        Frame2.Controls.Add(CmdOkay)
        Frame2.Location = New System.Drawing.Point(36, 150)
        Frame2.Name = "Frame2"
        Frame2.Size = New System.Drawing.Size(452, 72)
        Frame2.TabIndex = 3
        Frame2.TabStop = False
        '
        'Cancel
        '
        Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Cancel.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Cancel.Location = New System.Drawing.Point(62, 23)
        Cancel.Name = "Cancel"
        Cancel.Size = New System.Drawing.Size(81, 34)
        Cancel.TabIndex = 5
        Cancel.Text = "C&ancel"
        '
        'CmdOkay
        '
        CmdOkay.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CmdOkay.Location = New System.Drawing.Point(301, 23)
        CmdOkay.Name = "CmdOkay"
        CmdOkay.Size = New System.Drawing.Size(81, 34)
        CmdOkay.TabIndex = 4
        CmdOkay.Text = "&OK"
        '
        'Frame1
        '
        Frame1.Controls.Add(TxtTo)
        Frame1.Controls.Add(TxtFrom)
        Frame1.Controls.Add(Label1)
        Frame1.Controls.Add(LblFrom)
        Frame1.Location = New System.Drawing.Point(36, 53)
        Frame1.Name = "Frame1"
        Frame1.Size = New System.Drawing.Size(452, 80)
        Frame1.TabIndex = 0
        Frame1.TabStop = False
        '
        'TxtTo
        '
        TxtTo.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TxtTo.Location = New System.Drawing.Point(301, 33)
        TxtTo.MaxLength = 10
        TxtTo.Name = "TxtTo"
        TxtTo.Size = New System.Drawing.Size(116, 22)
        TxtTo.TabIndex = 8
        '
        'TxtFrom
        '
        TxtFrom.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TxtFrom.Location = New System.Drawing.Point(115, 33)
        TxtFrom.MaxLength = 10
        TxtFrom.Name = "TxtFrom"
        TxtFrom.Size = New System.Drawing.Size(116, 22)
        TxtFrom.TabIndex = 7
        '
        'Label1
        '
        Label1.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label1.Location = New System.Drawing.Point(248, 36)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(30, 19)
        Label1.TabIndex = 2
        Label1.Text = "To"
        '
        'LblFrom
        '
        LblFrom.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LblFrom.Location = New System.Drawing.Point(62, 36)
        LblFrom.Name = "LblFrom"
        LblFrom.Size = New System.Drawing.Size(46, 19)
        LblFrom.TabIndex = 1
        LblFrom.Text = "From"
        '
        'Label2
        '
        Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Label2.Location = New System.Drawing.Point(133, 18)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(275, 19)
        Label2.TabIndex = 6
        Label2.Text = "Enter the dates you require"
        Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DateRange
        '
        Me.AcceptButton = CmdOkay
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Cancel
        Me.ClientSize = New System.Drawing.Size(528, 248)
        Me.ControlBox = False
        Me.Controls.Add(Frame2)
        Me.Controls.Add(Frame1)
        Me.Controls.Add(Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DateRange"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Date Range"
        Frame2.ResumeLayout(False)
        Frame1.ResumeLayout(False)
        Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
