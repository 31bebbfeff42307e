<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateRangeMth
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
	Public WithEvents Cancel As System.Windows.Forms.Button
	Public WithEvents CmdOkay As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents CmbFinYear As System.Windows.Forms.ComboBox
    Public WithEvents ToMth As System.Windows.Forms.ComboBox
    Public WithEvents FromMth As System.Windows.Forms.ComboBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents LblFrom As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateRangeMth))
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Frame2 = New System.Windows.Forms.GroupBox()
        Cancel = New System.Windows.Forms.Button()
        CmdOkay = New System.Windows.Forms.Button()
        Frame1 = New System.Windows.Forms.GroupBox()
        CmbFinYear = New System.Windows.Forms.ComboBox()
        ToMth = New System.Windows.Forms.ComboBox()
        FromMth = New System.Windows.Forms.ComboBox()
        Label3 = New System.Windows.Forms.Label()
        Label1 = New System.Windows.Forms.Label()
        LblFrom = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        Frame2.SuspendLayout()
        Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Frame2.BackColor = System.Drawing.SystemColors.Control
        Frame2.Controls.Add(Cancel)
        Frame2.Controls.Add(CmdOkay)
        Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Frame2.Location = New System.Drawing.Point(36, 204)
        Frame2.Name = "Frame2"
        Frame2.Padding = New System.Windows.Forms.Padding(0)
        Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Frame2.Size = New System.Drawing.Size(452, 72)
        Frame2.TabIndex = 3
        Frame2.TabStop = False
        '
        'Cancel
        '
        Cancel.BackColor = System.Drawing.SystemColors.Control
        Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Cancel.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Cancel.Location = New System.Drawing.Point(62, 23)
        Cancel.Name = "Cancel"
        Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Cancel.Size = New System.Drawing.Size(81, 34)
        Cancel.TabIndex = 5
        Cancel.Text = "C&ancel"
        Cancel.UseVisualStyleBackColor = False
        '
        'CmdOkay
        '
        CmdOkay.BackColor = System.Drawing.SystemColors.Control
        CmdOkay.Cursor = System.Windows.Forms.Cursors.Default
        CmdOkay.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CmdOkay.ForeColor = System.Drawing.SystemColors.ControlText
        CmdOkay.Location = New System.Drawing.Point(301, 23)
        CmdOkay.Name = "CmdOkay"
        CmdOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
        CmdOkay.Size = New System.Drawing.Size(81, 34)
        CmdOkay.TabIndex = 4
        CmdOkay.Text = "&OK"
        CmdOkay.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Frame1.BackColor = System.Drawing.SystemColors.Control
        Frame1.Controls.Add(CmbFinYear)
        Frame1.Controls.Add(ToMth)
        Frame1.Controls.Add(FromMth)
        Frame1.Controls.Add(Label3)
        Frame1.Controls.Add(Label1)
        Frame1.Controls.Add(LblFrom)
        Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Frame1.Location = New System.Drawing.Point(36, 53)
        Frame1.Name = "Frame1"
        Frame1.Padding = New System.Windows.Forms.Padding(0)
        Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Frame1.Size = New System.Drawing.Size(452, 134)
        Frame1.TabIndex = 0
        Frame1.TabStop = False
        '
        'CmbFinYear
        '
        CmbFinYear.BackColor = System.Drawing.SystemColors.Window
        CmbFinYear.Cursor = System.Windows.Forms.Cursors.Default
        CmbFinYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CmbFinYear.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CmbFinYear.ForeColor = System.Drawing.SystemColors.WindowText
        CmbFinYear.Location = New System.Drawing.Point(177, 84)
        CmbFinYear.Name = "CmbFinYear"
        CmbFinYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        CmbFinYear.Size = New System.Drawing.Size(222, 24)
        CmbFinYear.TabIndex = 10
        '
        'ToMth
        '
        ToMth.BackColor = System.Drawing.SystemColors.Window
        ToMth.Cursor = System.Windows.Forms.Cursors.Default
        ToMth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ToMth.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ToMth.ForeColor = System.Drawing.SystemColors.WindowText
        ToMth.Location = New System.Drawing.Point(301, 33)
        ToMth.Name = "ToMth"
        ToMth.RightToLeft = System.Windows.Forms.RightToLeft.No
        ToMth.Size = New System.Drawing.Size(116, 24)
        ToMth.TabIndex = 8
        '
        'FromMth
        '
        FromMth.BackColor = System.Drawing.SystemColors.Window
        FromMth.Cursor = System.Windows.Forms.Cursors.Default
        FromMth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        FromMth.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FromMth.ForeColor = System.Drawing.SystemColors.WindowText
        FromMth.Location = New System.Drawing.Point(115, 33)
        FromMth.Name = "FromMth"
        FromMth.RightToLeft = System.Windows.Forms.RightToLeft.No
        FromMth.Size = New System.Drawing.Size(116, 24)
        FromMth.TabIndex = 7
        '
        'Label3
        '
        Label3.BackColor = System.Drawing.SystemColors.Control
        Label3.Cursor = System.Windows.Forms.Cursors.Default
        Label3.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Label3.Location = New System.Drawing.Point(62, 89)
        Label3.Name = "Label3"
        Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label3.Size = New System.Drawing.Size(99, 19)
        Label3.TabIndex = 9
        Label3.Text = "Financial Year"
        '
        'Label1
        '
        Label1.BackColor = System.Drawing.SystemColors.Control
        Label1.Cursor = System.Windows.Forms.Cursors.Default
        Label1.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Label1.Location = New System.Drawing.Point(248, 36)
        Label1.Name = "Label1"
        Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label1.Size = New System.Drawing.Size(30, 19)
        Label1.TabIndex = 2
        Label1.Text = "To"
        '
        'LblFrom
        '
        LblFrom.BackColor = System.Drawing.SystemColors.Control
        LblFrom.Cursor = System.Windows.Forms.Cursors.Default
        LblFrom.Font = New System.Drawing.Font("Verdana", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LblFrom.ForeColor = System.Drawing.SystemColors.ControlText
        LblFrom.Location = New System.Drawing.Point(62, 36)
        LblFrom.Name = "LblFrom"
        LblFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        LblFrom.Size = New System.Drawing.Size(46, 19)
        LblFrom.TabIndex = 1
        LblFrom.Text = "From"
        '
        'Label2
        '
        Label2.BackColor = System.Drawing.SystemColors.Control
        Label2.Cursor = System.Windows.Forms.Cursors.Default
        Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Label2.Location = New System.Drawing.Point(133, 18)
        Label2.Name = "Label2"
        Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label2.Size = New System.Drawing.Size(275, 19)
        Label2.TabIndex = 6
        Label2.Text = "Enter the dates you require"
        Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DateRangeMth
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Cancel
        Me.ClientSize = New System.Drawing.Size(528, 308)
        Me.ControlBox = False
        Me.Controls.Add(Frame2)
        Me.Controls.Add(Frame1)
        Me.Controls.Add(Label2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 24)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DateRangeMth"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Date Range"
        Frame2.ResumeLayout(False)
        Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
