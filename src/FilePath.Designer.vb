<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilePath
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents TxtRptFile As System.Windows.Forms.TextBox
	Public WithEvents TxtPath As System.Windows.Forms.TextBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents CmdExit As System.Windows.Forms.Button
	Public WithEvents ChgFile As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FilePath))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.TxtRptFile = New System.Windows.Forms.TextBox()
        Me.TxtPath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.ChgFile = New System.Windows.Forms.Button()
        Me.CdlOpen = New System.Windows.Forms.OpenFileDialog()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'FilePath
        '
        Me.Text = "File Details"
        Me.ClientSize = New System.Drawing.Size(599, 286)
        Me.Location = New System.Drawing.Point(5, 26)
        Me.ControlBox = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = True
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "FilePath"
        '
        'Frame2
        '
        Me.Frame2.Size = New System.Drawing.Size(496, 134)
        Me.Frame2.Location = New System.Drawing.Point(53, 18)
        Me.Frame2.TabIndex = 3
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Enabled = True
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Visible = True
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.Name = "Frame2"
        '
        'TxtRptFile
        '
        Me.TxtRptFile.AutoSize = False
        Me.TxtRptFile.Enabled = False
        Me.TxtRptFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRptFile.Size = New System.Drawing.Size(293, 28)
        Me.TxtRptFile.Location = New System.Drawing.Point(168, 71)
        Me.TxtRptFile.TabIndex = 6
        Me.TxtRptFile.AcceptsReturn = True
        Me.TxtRptFile.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.TxtRptFile.BackColor = System.Drawing.SystemColors.Window
        Me.TxtRptFile.CausesValidation = True
        Me.TxtRptFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtRptFile.HideSelection = True
        Me.TxtRptFile.ReadOnly = False
        Me.TxtRptFile.MaxLength = 0
        Me.TxtRptFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtRptFile.Multiline = False
        Me.TxtRptFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtRptFile.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TxtRptFile.TabStop = True
        Me.TxtRptFile.Visible = True
        Me.TxtRptFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtRptFile.Name = "TxtRptFile"
        '
        'TxtPath
        '
        Me.TxtPath.AutoSize = False
        Me.TxtPath.Enabled = False
        Me.TxtPath.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPath.Size = New System.Drawing.Size(293, 28)
        Me.TxtPath.Location = New System.Drawing.Point(168, 27)
        Me.TxtPath.TabIndex = 4
        Me.TxtPath.AcceptsReturn = True
        Me.TxtPath.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.TxtPath.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPath.CausesValidation = True
        Me.TxtPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPath.HideSelection = True
        Me.TxtPath.ReadOnly = False
        Me.TxtPath.MaxLength = 0
        Me.TxtPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPath.Multiline = False
        Me.TxtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPath.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TxtPath.TabStop = True
        Me.TxtPath.Visible = True
        Me.TxtPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtPath.Name = "TxtPath"
        '
        'Label2
        '
        Me.Label2.Text = "File name"
        Me.Label2.Size = New System.Drawing.Size(72, 19)
        Me.Label2.Location = New System.Drawing.Point(53, 76)
        Me.Label2.TabIndex = 7
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Enabled = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.UseMnemonic = True
        Me.Label2.Visible = True
        Me.Label2.AutoSize = False
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        Me.Label1.Text = "File location"
        Me.Label1.Size = New System.Drawing.Size(90, 19)
        Me.Label1.Location = New System.Drawing.Point(53, 31)
        Me.Label1.TabIndex = 5
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Enabled = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.UseMnemonic = True
        Me.Label1.Visible = True
        Me.Label1.AutoSize = False
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label1.Name = "Label1"
        '
        'Frame1
        '
        Me.Frame1.Size = New System.Drawing.Size(496, 81)
        Me.Frame1.Location = New System.Drawing.Point(53, 168)
        Me.Frame1.TabIndex = 0
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Enabled = True
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Visible = True
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Name = "Frame1"
        '
        'CmdExit
        '
        Me.CmdExit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.CmdExit
        Me.CmdExit.Text = "&OK"
        Me.CmdExit.Size = New System.Drawing.Size(99, 34)
        Me.CmdExit.Location = New System.Drawing.Point(318, 27)
        Me.CmdExit.TabIndex = 2
        Me.CmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.CmdExit.CausesValidation = True
        Me.CmdExit.Enabled = True
        Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.TabStop = True
        Me.CmdExit.Name = "CmdExit"
        '
        'ChgFile
        '
        Me.ChgFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChgFile.Text = "Change"
        Me.ChgFile.Size = New System.Drawing.Size(81, 34)
        Me.ChgFile.Location = New System.Drawing.Point(71, 27)
        Me.ChgFile.TabIndex = 1
        Me.ChgFile.BackColor = System.Drawing.SystemColors.Control
        Me.ChgFile.CausesValidation = True
        Me.ChgFile.Enabled = True
        Me.ChgFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChgFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChgFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChgFile.TabStop = True
        Me.ChgFile.Name = "ChgFile"
        '
        'FilePath
        '
        Me.Controls.Add(Frame2)
        Me.Controls.Add(Frame1)
        Frame2.Controls.Add(TxtRptFile)
        Frame2.Controls.Add(TxtPath)
        Frame2.Controls.Add(Label2)
        Frame2.Controls.Add(Label1)
        Frame1.Controls.Add(CmdExit)
        Frame1.Controls.Add(ChgFile)
        Frame2.ResumeLayout(False)
        Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public CdlOpen As System.Windows.Forms.OpenFileDialog
#End Region 
End Class
