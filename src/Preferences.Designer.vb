<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Preferences
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents BottomBox As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.BottomBox = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.FrameStmt1 = New System.Windows.Forms.GroupBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.OptAddr1 = New System.Windows.Forms.RadioButton()
        Me.OptAddr2 = New System.Windows.Forms.RadioButton()
        Me.ChkInvNbr = New System.Windows.Forms.CheckBox()
        Me.ChkBoth = New System.Windows.Forms.CheckBox()
        Me.ChkCustAddr = New System.Windows.Forms.CheckBox()
        Me.ChkBFwd = New System.Windows.Forms.CheckBox()
        Me.ChKGSTNo = New System.Windows.Forms.CheckBox()
        Me.ChkHeader = New System.Windows.Forms.CheckBox()
        Me.ChkOrderNbr = New System.Windows.Forms.CheckBox()
        Me.ChkNames = New System.Windows.Forms.CheckBox()
        Me.ChkCardID = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.FrameStmt2 = New System.Windows.Forms.GroupBox()
        Me.ChkDisc = New System.Windows.Forms.CheckBox()
        Me.TxtUOM = New System.Windows.Forms.TextBox()
        Me.ChkAgeing = New System.Windows.Forms.CheckBox()
        Me.ChkText = New System.Windows.Forms.CheckBox()
        Me.CmdText = New System.Windows.Forms.Button()
        Me.ChkNoHdgs = New System.Windows.Forms.CheckBox()
        Me.ChkStmtOnly = New System.Windows.Forms.CheckBox()
        Me.ChkDate = New System.Windows.Forms.CheckBox()
        Me.TxtHeadOffIdent = New System.Windows.Forms.TextBox()
        Me.ChkExcludeHO = New System.Windows.Forms.CheckBox()
        Me.ChkHeadIdent = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.FrameStmt3 = New System.Windows.Forms.GroupBox()
        Me.CmbOutput = New System.Windows.Forms.ComboBox()
        Me.CmbInvType = New System.Windows.Forms.ComboBox()
        Me.CmbStatus = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.FrameInvoice = New System.Windows.Forms.GroupBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.OptLive = New System.Windows.Forms.RadioButton()
        Me.OptTest = New System.Windows.Forms.RadioButton()
        Me.ChkBlankPO = New System.Windows.Forms.CheckBox()
        Me.CmbPrefix = New System.Windows.Forms.ComboBox()
        Me.ChkEmail = New System.Windows.Forms.CheckBox()
        Me.CmbConvFld = New System.Windows.Forms.ComboBox()
        Me.CmbBarCode = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.FrameGroups = New System.Windows.Forms.GroupBox()
        Me.CmbBranch = New System.Windows.Forms.ComboBox()
        Me.CmbGroup = New System.Windows.Forms.ComboBox()
        Me.TxtHOTerm = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.FrameLines = New System.Windows.Forms.GroupBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.OptSingle = New System.Windows.Forms.RadioButton()
        Me.OptDouble = New System.Windows.Forms.RadioButton()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.OptWide = New System.Windows.Forms.RadioButton()
        Me.OptNarrow = New System.Windows.Forms.RadioButton()
        Me.TxtUT = New System.Windows.Forms.TextBox()
        Me.TxtQD = New System.Windows.Forms.TextBox()
        Me.TxtBF = New System.Windows.Forms.TextBox()
        Me.TxtLS = New System.Windows.Forms.TextBox()
        Me.TxtPT = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptBatch = New System.Windows.Forms.RadioButton()
        Me.OptIndividual = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.BottomBox.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.FrameStmt1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.FrameStmt2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.FrameStmt3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.FrameInvoice.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.FrameGroups.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.FrameLines.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BottomBox
        '
        Me.BottomBox.BackColor = System.Drawing.SystemColors.Control
        Me.BottomBox.Controls.Add(Me.Command1)
        Me.BottomBox.Controls.Add(Me.Exit_Renamed)
        Me.BottomBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BottomBox.Location = New System.Drawing.Point(35, 435)
        Me.BottomBox.Name = "BottomBox"
        Me.BottomBox.Padding = New System.Windows.Forms.Padding(0)
        Me.BottomBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BottomBox.Size = New System.Drawing.Size(605, 65)
        Me.BottomBox.TabIndex = 1
        Me.BottomBox.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(72, 24)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(74, 25)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(441, 25)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(74, 25)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(35, 26)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(609, 392)
        Me.TabControl1.TabIndex = 41
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.FrameStmt1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(601, 364)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Statement Options 1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'FrameStmt1
        '
        Me.FrameStmt1.BackColor = System.Drawing.SystemColors.Control
        Me.FrameStmt1.Controls.Add(Me.Frame5)
        Me.FrameStmt1.Controls.Add(Me.ChkInvNbr)
        Me.FrameStmt1.Controls.Add(Me.ChkBoth)
        Me.FrameStmt1.Controls.Add(Me.ChkCustAddr)
        Me.FrameStmt1.Controls.Add(Me.ChkBFwd)
        Me.FrameStmt1.Controls.Add(Me.ChKGSTNo)
        Me.FrameStmt1.Controls.Add(Me.ChkHeader)
        Me.FrameStmt1.Controls.Add(Me.ChkOrderNbr)
        Me.FrameStmt1.Controls.Add(Me.ChkNames)
        Me.FrameStmt1.Controls.Add(Me.ChkCardID)
        Me.FrameStmt1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameStmt1.Location = New System.Drawing.Point(27, 18)
        Me.FrameStmt1.Name = "FrameStmt1"
        Me.FrameStmt1.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameStmt1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameStmt1.Size = New System.Drawing.Size(534, 321)
        Me.FrameStmt1.TabIndex = 11
        Me.FrameStmt1.TabStop = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptAddr1)
        Me.Frame5.Controls.Add(Me.OptAddr2)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(320, 147)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(201, 45)
        Me.Frame5.TabIndex = 82
        Me.Frame5.TabStop = False
        '
        'OptAddr1
        '
        Me.OptAddr1.BackColor = System.Drawing.SystemColors.Control
        Me.OptAddr1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAddr1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAddr1.Location = New System.Drawing.Point(24, 16)
        Me.OptAddr1.Name = "OptAddr1"
        Me.OptAddr1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAddr1.Size = New System.Drawing.Size(82, 22)
        Me.OptAddr1.TabIndex = 84
        Me.OptAddr1.TabStop = True
        Me.OptAddr1.Text = "Address 1"
        Me.OptAddr1.UseVisualStyleBackColor = False
        '
        'OptAddr2
        '
        Me.OptAddr2.BackColor = System.Drawing.SystemColors.Control
        Me.OptAddr2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAddr2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAddr2.Location = New System.Drawing.Point(112, 16)
        Me.OptAddr2.Name = "OptAddr2"
        Me.OptAddr2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAddr2.Size = New System.Drawing.Size(86, 22)
        Me.OptAddr2.TabIndex = 83
        Me.OptAddr2.TabStop = True
        Me.OptAddr2.Text = "Address 2"
        Me.OptAddr2.UseVisualStyleBackColor = False
        '
        'ChkInvNbr
        '
        Me.ChkInvNbr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInvNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInvNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInvNbr.Location = New System.Drawing.Point(72, 224)
        Me.ChkInvNbr.Name = "ChkInvNbr"
        Me.ChkInvNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInvNbr.Size = New System.Drawing.Size(177, 26)
        Me.ChkInvNbr.TabIndex = 72
        Me.ChkInvNbr.Text = "Print Invoice Number"
        Me.ChkInvNbr.UseVisualStyleBackColor = False
        '
        'ChkBoth
        '
        Me.ChkBoth.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBoth.Location = New System.Drawing.Point(72, 288)
        Me.ChkBoth.Name = "ChkBoth"
        Me.ChkBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBoth.Size = New System.Drawing.Size(313, 30)
        Me.ChkBoth.TabIndex = 71
        Me.ChkBoth.Text = "Print Invoice and  Order Number (Format 5)"
        Me.ChkBoth.UseVisualStyleBackColor = False
        '
        'ChkCustAddr
        '
        Me.ChkCustAddr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCustAddr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCustAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCustAddr.Location = New System.Drawing.Point(72, 160)
        Me.ChkCustAddr.Name = "ChkCustAddr"
        Me.ChkCustAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCustAddr.Size = New System.Drawing.Size(185, 26)
        Me.ChkCustAddr.TabIndex = 36
        Me.ChkCustAddr.Text = "Print Customer Address"
        Me.ChkCustAddr.UseVisualStyleBackColor = False
        '
        'ChkBFwd
        '
        Me.ChkBFwd.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBFwd.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBFwd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBFwd.Location = New System.Drawing.Point(72, 128)
        Me.ChkBFwd.Name = "ChkBFwd"
        Me.ChkBFwd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBFwd.Size = New System.Drawing.Size(289, 26)
        Me.ChkBFwd.TabIndex = 35
        Me.ChkBFwd.Text = "Print Customer Balance brought forward"
        Me.ChkBFwd.UseVisualStyleBackColor = False
        '
        'ChKGSTNo
        '
        Me.ChKGSTNo.BackColor = System.Drawing.SystemColors.Control
        Me.ChKGSTNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChKGSTNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChKGSTNo.Location = New System.Drawing.Point(72, 64)
        Me.ChKGSTNo.Name = "ChKGSTNo"
        Me.ChKGSTNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChKGSTNo.Size = New System.Drawing.Size(209, 26)
        Me.ChKGSTNo.TabIndex = 24
        Me.ChKGSTNo.Text = "Print GST number"
        Me.ChKGSTNo.UseVisualStyleBackColor = False
        '
        'ChkHeader
        '
        Me.ChkHeader.BackColor = System.Drawing.SystemColors.Control
        Me.ChkHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkHeader.Location = New System.Drawing.Point(72, 32)
        Me.ChkHeader.Name = "ChkHeader"
        Me.ChkHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkHeader.Size = New System.Drawing.Size(217, 26)
        Me.ChkHeader.TabIndex = 23
        Me.ChkHeader.Text = "Print Company Header details"
        Me.ChkHeader.UseVisualStyleBackColor = False
        '
        'ChkOrderNbr
        '
        Me.ChkOrderNbr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkOrderNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkOrderNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkOrderNbr.Location = New System.Drawing.Point(72, 256)
        Me.ChkOrderNbr.Name = "ChkOrderNbr"
        Me.ChkOrderNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkOrderNbr.Size = New System.Drawing.Size(209, 26)
        Me.ChkOrderNbr.TabIndex = 21
        Me.ChkOrderNbr.Text = "Print Order Number"
        Me.ChkOrderNbr.UseVisualStyleBackColor = False
        '
        'ChkNames
        '
        Me.ChkNames.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNames.Location = New System.Drawing.Point(72, 96)
        Me.ChkNames.Name = "ChkNames"
        Me.ChkNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNames.Size = New System.Drawing.Size(233, 26)
        Me.ChkNames.TabIndex = 17
        Me.ChkNames.Text = "Print Customer Names and Totals "
        Me.ChkNames.UseVisualStyleBackColor = False
        '
        'ChkCardID
        '
        Me.ChkCardID.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCardID.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCardID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCardID.Location = New System.Drawing.Point(72, 192)
        Me.ChkCardID.Name = "ChkCardID"
        Me.ChkCardID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCardID.Size = New System.Drawing.Size(185, 26)
        Me.ChkCardID.TabIndex = 16
        Me.ChkCardID.Text = "Print Customer Card ID"
        Me.ChkCardID.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.FrameStmt2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(601, 364)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Statement Options 2"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'FrameStmt2
        '
        Me.FrameStmt2.BackColor = System.Drawing.SystemColors.Control
        Me.FrameStmt2.Controls.Add(Me.ChkDisc)
        Me.FrameStmt2.Controls.Add(Me.TxtUOM)
        Me.FrameStmt2.Controls.Add(Me.ChkAgeing)
        Me.FrameStmt2.Controls.Add(Me.ChkText)
        Me.FrameStmt2.Controls.Add(Me.CmdText)
        Me.FrameStmt2.Controls.Add(Me.ChkNoHdgs)
        Me.FrameStmt2.Controls.Add(Me.ChkStmtOnly)
        Me.FrameStmt2.Controls.Add(Me.ChkDate)
        Me.FrameStmt2.Controls.Add(Me.TxtHeadOffIdent)
        Me.FrameStmt2.Controls.Add(Me.ChkExcludeHO)
        Me.FrameStmt2.Controls.Add(Me.ChkHeadIdent)
        Me.FrameStmt2.Controls.Add(Me.Label9)
        Me.FrameStmt2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameStmt2.Location = New System.Drawing.Point(28, 20)
        Me.FrameStmt2.Name = "FrameStmt2"
        Me.FrameStmt2.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameStmt2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameStmt2.Size = New System.Drawing.Size(534, 321)
        Me.FrameStmt2.TabIndex = 26
        Me.FrameStmt2.TabStop = False
        '
        'ChkDisc
        '
        Me.ChkDisc.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDisc.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDisc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDisc.Location = New System.Drawing.Point(72, 96)
        Me.ChkDisc.Name = "ChkDisc"
        Me.ChkDisc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDisc.Size = New System.Drawing.Size(209, 26)
        Me.ChkDisc.TabIndex = 70
        Me.ChkDisc.Text = "Print Group Discount"
        Me.ChkDisc.UseVisualStyleBackColor = False
        '
        'TxtUOM
        '
        Me.TxtUOM.AcceptsReturn = True
        Me.TxtUOM.BackColor = System.Drawing.SystemColors.Window
        Me.TxtUOM.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtUOM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtUOM.Location = New System.Drawing.Point(240, 256)
        Me.TxtUOM.MaxLength = 0
        Me.TxtUOM.Name = "TxtUOM"
        Me.TxtUOM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtUOM.Size = New System.Drawing.Size(137, 21)
        Me.TxtUOM.TabIndex = 53
        '
        'ChkAgeing
        '
        Me.ChkAgeing.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAgeing.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAgeing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAgeing.Location = New System.Drawing.Point(72, 128)
        Me.ChkAgeing.Name = "ChkAgeing"
        Me.ChkAgeing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAgeing.Size = New System.Drawing.Size(137, 26)
        Me.ChkAgeing.TabIndex = 34
        Me.ChkAgeing.Text = "Print Ageing details"
        Me.ChkAgeing.UseVisualStyleBackColor = False
        '
        'ChkText
        '
        Me.ChkText.BackColor = System.Drawing.SystemColors.Control
        Me.ChkText.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkText.Location = New System.Drawing.Point(72, 160)
        Me.ChkText.Name = "ChkText"
        Me.ChkText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkText.Size = New System.Drawing.Size(153, 23)
        Me.ChkText.TabIndex = 33
        Me.ChkText.Text = "Print Text with Ageing "
        Me.ChkText.UseVisualStyleBackColor = False
        '
        'CmdText
        '
        Me.CmdText.BackColor = System.Drawing.SystemColors.Control
        Me.CmdText.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdText.Location = New System.Drawing.Point(240, 157)
        Me.CmdText.Name = "CmdText"
        Me.CmdText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdText.Size = New System.Drawing.Size(89, 26)
        Me.CmdText.TabIndex = 32
        Me.CmdText.Text = "Text"
        Me.CmdText.UseVisualStyleBackColor = False
        '
        'ChkNoHdgs
        '
        Me.ChkNoHdgs.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNoHdgs.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNoHdgs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNoHdgs.Location = New System.Drawing.Point(240, 128)
        Me.ChkNoHdgs.Name = "ChkNoHdgs"
        Me.ChkNoHdgs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNoHdgs.Size = New System.Drawing.Size(105, 26)
        Me.ChkNoHdgs.TabIndex = 31
        Me.ChkNoHdgs.Text = "No Headings"
        Me.ChkNoHdgs.UseVisualStyleBackColor = False
        '
        'ChkStmtOnly
        '
        Me.ChkStmtOnly.BackColor = System.Drawing.SystemColors.Control
        Me.ChkStmtOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkStmtOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkStmtOnly.Location = New System.Drawing.Point(72, 64)
        Me.ChkStmtOnly.Name = "ChkStmtOnly"
        Me.ChkStmtOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkStmtOnly.Size = New System.Drawing.Size(193, 26)
        Me.ChkStmtOnly.TabIndex = 30
        Me.ChkStmtOnly.Text = "Enter Statement date only"
        Me.ChkStmtOnly.UseVisualStyleBackColor = False
        '
        'ChkDate
        '
        Me.ChkDate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDate.Location = New System.Drawing.Point(72, 32)
        Me.ChkDate.Name = "ChkDate"
        Me.ChkDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDate.Size = New System.Drawing.Size(193, 26)
        Me.ChkDate.TabIndex = 29
        Me.ChkDate.Text = "Enter dates from keyboard"
        Me.ChkDate.UseVisualStyleBackColor = False
        '
        'TxtHeadOffIdent
        '
        Me.TxtHeadOffIdent.AcceptsReturn = True
        Me.TxtHeadOffIdent.BackColor = System.Drawing.SystemColors.Window
        Me.TxtHeadOffIdent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtHeadOffIdent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtHeadOffIdent.Location = New System.Drawing.Point(240, 224)
        Me.TxtHeadOffIdent.MaxLength = 0
        Me.TxtHeadOffIdent.Name = "TxtHeadOffIdent"
        Me.TxtHeadOffIdent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtHeadOffIdent.Size = New System.Drawing.Size(137, 21)
        Me.TxtHeadOffIdent.TabIndex = 28
        '
        'ChkExcludeHO
        '
        Me.ChkExcludeHO.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExcludeHO.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExcludeHO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExcludeHO.Location = New System.Drawing.Point(72, 192)
        Me.ChkExcludeHO.Name = "ChkExcludeHO"
        Me.ChkExcludeHO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExcludeHO.Size = New System.Drawing.Size(281, 26)
        Me.ChkExcludeHO.TabIndex = 27
        Me.ChkExcludeHO.Text = "Exclude Head Office from Statement body"
        Me.ChkExcludeHO.UseVisualStyleBackColor = False
        '
        'ChkHeadIdent
        '
        Me.ChkHeadIdent.BackColor = System.Drawing.SystemColors.Control
        Me.ChkHeadIdent.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkHeadIdent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkHeadIdent.Location = New System.Drawing.Point(72, 224)
        Me.ChkHeadIdent.Name = "ChkHeadIdent"
        Me.ChkHeadIdent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkHeadIdent.Size = New System.Drawing.Size(161, 21)
        Me.ChkHeadIdent.TabIndex = 26
        Me.ChkHeadIdent.Text = "Print Head Office ID as "
        Me.ChkHeadIdent.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(88, 256)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(137, 25)
        Me.Label9.TabIndex = 52
        Me.Label9.Text = "Default Selling Unit"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.FrameStmt3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(601, 364)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Statement Options 3"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'FrameStmt3
        '
        Me.FrameStmt3.BackColor = System.Drawing.SystemColors.Control
        Me.FrameStmt3.Controls.Add(Me.CmbOutput)
        Me.FrameStmt3.Controls.Add(Me.CmbInvType)
        Me.FrameStmt3.Controls.Add(Me.CmbStatus)
        Me.FrameStmt3.Controls.Add(Me.Label25)
        Me.FrameStmt3.Controls.Add(Me.Label24)
        Me.FrameStmt3.Controls.Add(Me.Label6)
        Me.FrameStmt3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameStmt3.Location = New System.Drawing.Point(27, 21)
        Me.FrameStmt3.Name = "FrameStmt3"
        Me.FrameStmt3.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameStmt3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameStmt3.Size = New System.Drawing.Size(534, 321)
        Me.FrameStmt3.TabIndex = 78
        Me.FrameStmt3.TabStop = False
        '
        'CmbOutput
        '
        Me.CmbOutput.BackColor = System.Drawing.SystemColors.Window
        Me.CmbOutput.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbOutput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbOutput.Location = New System.Drawing.Point(304, 112)
        Me.CmbOutput.Name = "CmbOutput"
        Me.CmbOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbOutput.Size = New System.Drawing.Size(185, 23)
        Me.CmbOutput.TabIndex = 86
        '
        'CmbInvType
        '
        Me.CmbInvType.BackColor = System.Drawing.SystemColors.Window
        Me.CmbInvType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbInvType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbInvType.Location = New System.Drawing.Point(304, 32)
        Me.CmbInvType.Name = "CmbInvType"
        Me.CmbInvType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbInvType.Size = New System.Drawing.Size(185, 23)
        Me.CmbInvType.TabIndex = 80
        '
        'CmbStatus
        '
        Me.CmbStatus.BackColor = System.Drawing.SystemColors.Window
        Me.CmbStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbStatus.Location = New System.Drawing.Point(304, 72)
        Me.CmbStatus.Name = "CmbStatus"
        Me.CmbStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbStatus.Size = New System.Drawing.Size(185, 23)
        Me.CmbStatus.TabIndex = 78
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(40, 112)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(201, 25)
        Me.Label25.TabIndex = 85
        Me.Label25.Text = "Statement Output Format"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(40, 34)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(201, 25)
        Me.Label24.TabIndex = 81
        Me.Label24.Text = "Invoice Type to include"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(40, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(201, 25)
        Me.Label6.TabIndex = 79
        Me.Label6.Text = "Invoice Status to include"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.FrameInvoice)
        Me.TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(601, 364)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Invoice Options"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'FrameInvoice
        '
        Me.FrameInvoice.BackColor = System.Drawing.SystemColors.Control
        Me.FrameInvoice.Controls.Add(Me.GroupBox1)
        Me.FrameInvoice.Controls.Add(Me.Label15)
        Me.FrameInvoice.Controls.Add(Me.Frame4)
        Me.FrameInvoice.Controls.Add(Me.ChkBlankPO)
        Me.FrameInvoice.Controls.Add(Me.CmbPrefix)
        Me.FrameInvoice.Controls.Add(Me.ChkEmail)
        Me.FrameInvoice.Controls.Add(Me.CmbConvFld)
        Me.FrameInvoice.Controls.Add(Me.CmbBarCode)
        Me.FrameInvoice.Controls.Add(Me.Label22)
        Me.FrameInvoice.Controls.Add(Me.Label21)
        Me.FrameInvoice.Controls.Add(Me.Label20)
        Me.FrameInvoice.Controls.Add(Me.Label19)
        Me.FrameInvoice.Controls.Add(Me.Label12)
        Me.FrameInvoice.Controls.Add(Me.Label14)
        Me.FrameInvoice.Controls.Add(Me.Label13)
        Me.FrameInvoice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameInvoice.Location = New System.Drawing.Point(27, 20)
        Me.FrameInvoice.Name = "FrameInvoice"
        Me.FrameInvoice.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameInvoice.Size = New System.Drawing.Size(534, 321)
        Me.FrameInvoice.TabIndex = 46
        Me.FrameInvoice.TabStop = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptLive)
        Me.Frame4.Controls.Add(Me.OptTest)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(244, 52)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(183, 42)
        Me.Frame4.TabIndex = 62
        Me.Frame4.TabStop = False
        '
        'OptLive
        '
        Me.OptLive.BackColor = System.Drawing.SystemColors.Control
        Me.OptLive.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLive.Location = New System.Drawing.Point(16, 12)
        Me.OptLive.Name = "OptLive"
        Me.OptLive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLive.Size = New System.Drawing.Size(55, 23)
        Me.OptLive.TabIndex = 64
        Me.OptLive.TabStop = True
        Me.OptLive.Text = "Live"
        Me.OptLive.UseVisualStyleBackColor = False
        '
        'OptTest
        '
        Me.OptTest.BackColor = System.Drawing.SystemColors.Control
        Me.OptTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTest.Location = New System.Drawing.Point(94, 12)
        Me.OptTest.Name = "OptTest"
        Me.OptTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptTest.Size = New System.Drawing.Size(52, 23)
        Me.OptTest.TabIndex = 63
        Me.OptTest.TabStop = True
        Me.OptTest.Text = "Test"
        Me.OptTest.UseVisualStyleBackColor = False
        '
        'ChkBlankPO
        '
        Me.ChkBlankPO.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBlankPO.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBlankPO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBlankPO.Location = New System.Drawing.Point(72, 277)
        Me.ChkBlankPO.Name = "ChkBlankPO"
        Me.ChkBlankPO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBlankPO.Size = New System.Drawing.Size(257, 28)
        Me.ChkBlankPO.TabIndex = 57
        Me.ChkBlankPO.Text = "Allow blank Purchase Order numbers"
        Me.ChkBlankPO.UseVisualStyleBackColor = False
        '
        'CmbPrefix
        '
        Me.CmbPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.CmbPrefix.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbPrefix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbPrefix.Location = New System.Drawing.Point(244, 219)
        Me.CmbPrefix.Name = "CmbPrefix"
        Me.CmbPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbPrefix.Size = New System.Drawing.Size(137, 23)
        Me.CmbPrefix.TabIndex = 55
        '
        'ChkEmail
        '
        Me.ChkEmail.BackColor = System.Drawing.SystemColors.Control
        Me.ChkEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkEmail.Location = New System.Drawing.Point(72, 27)
        Me.ChkEmail.Name = "ChkEmail"
        Me.ChkEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkEmail.Size = New System.Drawing.Size(257, 28)
        Me.ChkEmail.TabIndex = 54
        Me.ChkEmail.Text = "Send XML file to Head Office by email"
        Me.ChkEmail.UseVisualStyleBackColor = False
        '
        'CmbConvFld
        '
        Me.CmbConvFld.BackColor = System.Drawing.SystemColors.Window
        Me.CmbConvFld.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbConvFld.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbConvFld.Location = New System.Drawing.Point(244, 187)
        Me.CmbConvFld.Name = "CmbConvFld"
        Me.CmbConvFld.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbConvFld.Size = New System.Drawing.Size(137, 23)
        Me.CmbConvFld.TabIndex = 47
        '
        'CmbBarCode
        '
        Me.CmbBarCode.BackColor = System.Drawing.SystemColors.Window
        Me.CmbBarCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbBarCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbBarCode.Location = New System.Drawing.Point(244, 155)
        Me.CmbBarCode.Name = "CmbBarCode"
        Me.CmbBarCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbBarCode.Size = New System.Drawing.Size(137, 23)
        Me.CmbBarCode.TabIndex = 46
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(396, 191)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(49, 17)
        Me.Label22.TabIndex = 69
        Me.Label22.Text = "(Item)"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(71, 68)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(97, 26)
        Me.Label21.TabIndex = 68
        Me.Label21.Text = "XML File Mode"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(396, 223)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(57, 17)
        Me.Label20.TabIndex = 67
        Me.Label20.Text = "(Customer)"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(396, 159)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(49, 17)
        Me.Label19.TabIndex = 66
        Me.Label19.Text = "(Item)"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(68, 219)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(121, 17)
        Me.Label12.TabIndex = 56
        Me.Label12.Text = "EAN Office Prefix"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(68, 187)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(145, 17)
        Me.Label14.TabIndex = 49
        Me.Label14.Text = "Weight Conversion field"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(68, 155)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(121, 17)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "Item Barcode"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.FrameGroups)
        Me.TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(601, 364)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Groups"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'FrameGroups
        '
        Me.FrameGroups.BackColor = System.Drawing.SystemColors.Control
        Me.FrameGroups.Controls.Add(Me.CmbBranch)
        Me.FrameGroups.Controls.Add(Me.CmbGroup)
        Me.FrameGroups.Controls.Add(Me.TxtHOTerm)
        Me.FrameGroups.Controls.Add(Me.Label23)
        Me.FrameGroups.Controls.Add(Me.Label16)
        Me.FrameGroups.Controls.Add(Me.Label3)
        Me.FrameGroups.Controls.Add(Me.Label7)
        Me.FrameGroups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameGroups.Location = New System.Drawing.Point(33, 21)
        Me.FrameGroups.Name = "FrameGroups"
        Me.FrameGroups.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameGroups.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameGroups.Size = New System.Drawing.Size(534, 321)
        Me.FrameGroups.TabIndex = 19
        Me.FrameGroups.TabStop = False
        '
        'CmbBranch
        '
        Me.CmbBranch.BackColor = System.Drawing.SystemColors.Window
        Me.CmbBranch.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbBranch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbBranch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbBranch.Location = New System.Drawing.Point(304, 70)
        Me.CmbBranch.Name = "CmbBranch"
        Me.CmbBranch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbBranch.Size = New System.Drawing.Size(137, 23)
        Me.CmbBranch.TabIndex = 76
        '
        'CmbGroup
        '
        Me.CmbGroup.BackColor = System.Drawing.SystemColors.Window
        Me.CmbGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbGroup.Location = New System.Drawing.Point(304, 30)
        Me.CmbGroup.Name = "CmbGroup"
        Me.CmbGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbGroup.Size = New System.Drawing.Size(137, 23)
        Me.CmbGroup.TabIndex = 75
        '
        'TxtHOTerm
        '
        Me.TxtHOTerm.AcceptsReturn = True
        Me.TxtHOTerm.BackColor = System.Drawing.SystemColors.Window
        Me.TxtHOTerm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtHOTerm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtHOTerm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtHOTerm.Location = New System.Drawing.Point(304, 128)
        Me.TxtHOTerm.MaxLength = 0
        Me.TxtHOTerm.Name = "TxtHOTerm"
        Me.TxtHOTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtHOTerm.Size = New System.Drawing.Size(137, 21)
        Me.TxtHOTerm.TabIndex = 19
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(40, 72)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(241, 25)
        Me.Label23.TabIndex = 74
        Me.Label23.Text = "Select the Custom List for Business type"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(40, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(201, 25)
        Me.Label16.TabIndex = 73
        Me.Label16.Text = "Select the Custom List for Groups"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(32, 280)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(361, 17)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "These are in the 'Customer' section of your MYOB Card file"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(40, 131)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(201, 25)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "The term for the 'Head Office' is"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.FrameLines)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(601, 364)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Lines / Sizes"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'FrameLines
        '
        Me.FrameLines.BackColor = System.Drawing.SystemColors.Control
        Me.FrameLines.Controls.Add(Me.Frame2)
        Me.FrameLines.Controls.Add(Me.Frame1)
        Me.FrameLines.Controls.Add(Me.TxtUT)
        Me.FrameLines.Controls.Add(Me.TxtQD)
        Me.FrameLines.Controls.Add(Me.TxtBF)
        Me.FrameLines.Controls.Add(Me.TxtLS)
        Me.FrameLines.Controls.Add(Me.TxtPT)
        Me.FrameLines.Controls.Add(Me.Label11)
        Me.FrameLines.Controls.Add(Me.Label10)
        Me.FrameLines.Controls.Add(Me.Label1)
        Me.FrameLines.Controls.Add(Me.Label2)
        Me.FrameLines.Controls.Add(Me.Label4)
        Me.FrameLines.Controls.Add(Me.Label5)
        Me.FrameLines.Controls.Add(Me.Label8)
        Me.FrameLines.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameLines.Location = New System.Drawing.Point(33, 22)
        Me.FrameLines.Name = "FrameLines"
        Me.FrameLines.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameLines.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameLines.Size = New System.Drawing.Size(534, 321)
        Me.FrameLines.TabIndex = 5
        Me.FrameLines.TabStop = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.OptSingle)
        Me.Frame2.Controls.Add(Me.OptDouble)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(224, 256)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(161, 41)
        Me.Frame2.TabIndex = 42
        Me.Frame2.TabStop = False
        '
        'OptSingle
        '
        Me.OptSingle.BackColor = System.Drawing.SystemColors.Control
        Me.OptSingle.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSingle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSingle.Location = New System.Drawing.Point(16, 11)
        Me.OptSingle.Name = "OptSingle"
        Me.OptSingle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSingle.Size = New System.Drawing.Size(65, 25)
        Me.OptSingle.TabIndex = 44
        Me.OptSingle.TabStop = True
        Me.OptSingle.Text = "Single"
        Me.OptSingle.UseVisualStyleBackColor = False
        '
        'OptDouble
        '
        Me.OptDouble.BackColor = System.Drawing.SystemColors.Control
        Me.OptDouble.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDouble.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDouble.Location = New System.Drawing.Point(88, 11)
        Me.OptDouble.Name = "OptDouble"
        Me.OptDouble.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDouble.Size = New System.Drawing.Size(65, 25)
        Me.OptDouble.TabIndex = 43
        Me.OptDouble.TabStop = True
        Me.OptDouble.Text = "Double"
        Me.OptDouble.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.OptWide)
        Me.Frame1.Controls.Add(Me.OptNarrow)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(224, 211)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(161, 41)
        Me.Frame1.TabIndex = 39
        Me.Frame1.TabStop = False
        '
        'OptWide
        '
        Me.OptWide.BackColor = System.Drawing.SystemColors.Control
        Me.OptWide.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptWide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptWide.Location = New System.Drawing.Point(88, 11)
        Me.OptWide.Name = "OptWide"
        Me.OptWide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptWide.Size = New System.Drawing.Size(65, 25)
        Me.OptWide.TabIndex = 41
        Me.OptWide.TabStop = True
        Me.OptWide.Text = "Wide"
        Me.OptWide.UseVisualStyleBackColor = False
        '
        'OptNarrow
        '
        Me.OptNarrow.BackColor = System.Drawing.SystemColors.Control
        Me.OptNarrow.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptNarrow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNarrow.Location = New System.Drawing.Point(16, 11)
        Me.OptNarrow.Name = "OptNarrow"
        Me.OptNarrow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptNarrow.Size = New System.Drawing.Size(65, 25)
        Me.OptNarrow.TabIndex = 40
        Me.OptNarrow.TabStop = True
        Me.OptNarrow.Text = "Narrow"
        Me.OptNarrow.UseVisualStyleBackColor = False
        '
        'TxtUT
        '
        Me.TxtUT.AcceptsReturn = True
        Me.TxtUT.BackColor = System.Drawing.SystemColors.Window
        Me.TxtUT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtUT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtUT.Location = New System.Drawing.Point(264, 157)
        Me.TxtUT.MaxLength = 0
        Me.TxtUT.Name = "TxtUT"
        Me.TxtUT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtUT.Size = New System.Drawing.Size(25, 21)
        Me.TxtUT.TabIndex = 15
        '
        'TxtQD
        '
        Me.TxtQD.AcceptsReturn = True
        Me.TxtQD.BackColor = System.Drawing.SystemColors.Window
        Me.TxtQD.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtQD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtQD.Location = New System.Drawing.Point(264, 124)
        Me.TxtQD.MaxLength = 0
        Me.TxtQD.Name = "TxtQD"
        Me.TxtQD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtQD.Size = New System.Drawing.Size(25, 21)
        Me.TxtQD.TabIndex = 14
        '
        'TxtBF
        '
        Me.TxtBF.AcceptsReturn = True
        Me.TxtBF.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBF.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtBF.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtBF.Location = New System.Drawing.Point(264, 90)
        Me.TxtBF.MaxLength = 0
        Me.TxtBF.Name = "TxtBF"
        Me.TxtBF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBF.Size = New System.Drawing.Size(25, 21)
        Me.TxtBF.TabIndex = 13
        '
        'TxtLS
        '
        Me.TxtLS.AcceptsReturn = True
        Me.TxtLS.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLS.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtLS.Location = New System.Drawing.Point(264, 57)
        Me.TxtLS.MaxLength = 0
        Me.TxtLS.Name = "TxtLS"
        Me.TxtLS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLS.Size = New System.Drawing.Size(25, 21)
        Me.TxtLS.TabIndex = 12
        '
        'TxtPT
        '
        Me.TxtPT.AcceptsReturn = True
        Me.TxtPT.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPT.Location = New System.Drawing.Point(264, 24)
        Me.TxtPT.MaxLength = 0
        Me.TxtPT.Name = "TxtPT"
        Me.TxtPT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPT.Size = New System.Drawing.Size(25, 21)
        Me.TxtPT.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(56, 270)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(129, 17)
        Me.Label11.TabIndex = 38
        Me.Label11.Text = "Underline style"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(56, 224)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(137, 17)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "Underline length"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(56, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(177, 25)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Lines per page (Portrait)"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(56, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(177, 17)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Lines per page (Landscape)"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(56, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(177, 17)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Report Font"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(56, 123)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(177, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Decimals for Quantities"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(56, 157)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(177, 17)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Underline thickness"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptBatch)
        Me.GroupBox1.Controls.Add(Me.OptIndividual)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(244, 98)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(183, 42)
        Me.GroupBox1.TabIndex = 70
        Me.GroupBox1.TabStop = False
        '
        'OptBatch
        '
        Me.OptBatch.BackColor = System.Drawing.SystemColors.Control
        Me.OptBatch.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBatch.Location = New System.Drawing.Point(16, 13)
        Me.OptBatch.Name = "OptBatch"
        Me.OptBatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBatch.Size = New System.Drawing.Size(69, 23)
        Me.OptBatch.TabIndex = 64
        Me.OptBatch.TabStop = True
        Me.OptBatch.Text = "Batch"
        Me.OptBatch.UseVisualStyleBackColor = False
        '
        'OptIndividual
        '
        Me.OptIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.OptIndividual.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptIndividual.Location = New System.Drawing.Point(94, 12)
        Me.OptIndividual.Name = "OptIndividual"
        Me.OptIndividual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptIndividual.Size = New System.Drawing.Size(86, 23)
        Me.OptIndividual.TabIndex = 63
        Me.OptIndividual.TabStop = True
        Me.OptIndividual.Text = "Individual"
        Me.OptIndividual.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(71, 114)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(142, 26)
        Me.Label15.TabIndex = 71
        Me.Label15.Text = "XML Invoices per file"
        '
        'Preferences
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(680, 522)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.BottomBox)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Preferences"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferences"
        Me.BottomBox.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.FrameStmt1.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.FrameStmt2.ResumeLayout(False)
        Me.FrameStmt2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.FrameStmt3.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.FrameInvoice.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.FrameGroups.ResumeLayout(False)
        Me.FrameGroups.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.FrameLines.ResumeLayout(False)
        Me.FrameLines.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents FrameStmt1 As System.Windows.Forms.GroupBox
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents OptAddr1 As System.Windows.Forms.RadioButton
	Public WithEvents OptAddr2 As System.Windows.Forms.RadioButton
	Public WithEvents ChkInvNbr As System.Windows.Forms.CheckBox
	Public WithEvents ChkBoth As System.Windows.Forms.CheckBox
	Public WithEvents ChkCustAddr As System.Windows.Forms.CheckBox
	Public WithEvents ChkBFwd As System.Windows.Forms.CheckBox
	Public WithEvents ChKGSTNo As System.Windows.Forms.CheckBox
	Public WithEvents ChkHeader As System.Windows.Forms.CheckBox
	Public WithEvents ChkOrderNbr As System.Windows.Forms.CheckBox
	Public WithEvents ChkNames As System.Windows.Forms.CheckBox
	Public WithEvents ChkCardID As System.Windows.Forms.CheckBox
	Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents FrameStmt2 As System.Windows.Forms.GroupBox
	Public WithEvents ChkDisc As System.Windows.Forms.CheckBox
	Public WithEvents TxtUOM As System.Windows.Forms.TextBox
	Public WithEvents ChkAgeing As System.Windows.Forms.CheckBox
	Public WithEvents ChkText As System.Windows.Forms.CheckBox
	Public WithEvents CmdText As System.Windows.Forms.Button
	Public WithEvents ChkNoHdgs As System.Windows.Forms.CheckBox
	Public WithEvents ChkStmtOnly As System.Windows.Forms.CheckBox
	Public WithEvents ChkDate As System.Windows.Forms.CheckBox
	Public WithEvents TxtHeadOffIdent As System.Windows.Forms.TextBox
	Public WithEvents ChkExcludeHO As System.Windows.Forms.CheckBox
	Public WithEvents ChkHeadIdent As System.Windows.Forms.CheckBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
	Public WithEvents FrameStmt3 As System.Windows.Forms.GroupBox
	Public WithEvents CmbOutput As System.Windows.Forms.ComboBox
	Public WithEvents CmbInvType As System.Windows.Forms.ComboBox
	Public WithEvents CmbStatus As System.Windows.Forms.ComboBox
	Public WithEvents Label25 As System.Windows.Forms.Label
	Public WithEvents Label24 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents FrameInvoice As System.Windows.Forms.GroupBox
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents ChkBlankPO As System.Windows.Forms.CheckBox
	Public WithEvents CmbPrefix As System.Windows.Forms.ComboBox
	Public WithEvents ChkEmail As System.Windows.Forms.CheckBox
	Public WithEvents CmbConvFld As System.Windows.Forms.ComboBox
	Public WithEvents CmbBarCode As System.Windows.Forms.ComboBox
	Public WithEvents Label22 As System.Windows.Forms.Label
	Public WithEvents Label21 As System.Windows.Forms.Label
	Public WithEvents Label20 As System.Windows.Forms.Label
	Public WithEvents Label19 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents FrameGroups As System.Windows.Forms.GroupBox
	Public WithEvents CmbBranch As System.Windows.Forms.ComboBox
	Public WithEvents CmbGroup As System.Windows.Forms.ComboBox
	Public WithEvents TxtHOTerm As System.Windows.Forms.TextBox
	Public WithEvents Label23 As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents FrameLines As System.Windows.Forms.GroupBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents OptSingle As System.Windows.Forms.RadioButton
	Public WithEvents OptDouble As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents OptWide As System.Windows.Forms.RadioButton
	Public WithEvents OptNarrow As System.Windows.Forms.RadioButton
	Public WithEvents TxtUT As System.Windows.Forms.TextBox
	Public WithEvents TxtQD As System.Windows.Forms.TextBox
	Public WithEvents TxtBF As System.Windows.Forms.TextBox
	Public WithEvents TxtLS As System.Windows.Forms.TextBox
	Public WithEvents TxtPT As System.Windows.Forms.TextBox
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents OptLive As System.Windows.Forms.RadioButton
    Public WithEvents OptTest As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptBatch As System.Windows.Forms.RadioButton
    Public WithEvents OptIndividual As System.Windows.Forms.RadioButton
    Public WithEvents Label15 As System.Windows.Forms.Label
#End Region
End Class
