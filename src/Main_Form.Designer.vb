<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main_Form
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDiag = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.CdlPrint = New System.Windows.Forms.PrintDialog()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.LblUser = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CmdInvoices = New System.Windows.Forms.Button()
        Me.CmdStatements = New System.Windows.Forms.Button()
        Me.Setup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCompInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFormatSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMyobFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPrefs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPrintSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.MnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel4 = New System.Windows.Forms.StatusBarPanel()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MnuHelp
        '
        Me.MnuHelp.Name = "MnuHelp"
        Me.MnuHelp.Size = New System.Drawing.Size(205, 22)
        Me.MnuHelp.Text = "Contents"
        '
        'Help
        '
        Me.Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuHelp, Me.MnuDiag, Me.MnuAbout})
        Me.Help.Name = "Help"
        Me.Help.Size = New System.Drawing.Size(44, 20)
        Me.Help.Text = "Help"
        '
        'MnuDiag
        '
        Me.MnuDiag.Name = "MnuDiag"
        Me.MnuDiag.Size = New System.Drawing.Size(205, 22)
        Me.MnuDiag.Text = "Diagnostics"
        '
        'MnuAbout
        '
        Me.MnuAbout.Name = "MnuAbout"
        Me.MnuAbout.Size = New System.Drawing.Size(205, 22)
        Me.MnuAbout.Text = "About Group Statements"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.CmdExit)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(53, 380)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(645, 108)
        Me.Frame3.TabIndex = 11
        Me.Frame3.TabStop = False
        '
        'CmdExit
        '
        Me.CmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExit.ForeColor = System.Drawing.Color.Purple
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(276, 26)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(99, 65)
        Me.CmdExit.TabIndex = 6
        Me.CmdExit.Text = "&Exit"
        Me.CmdExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.LblUser)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(53, 35)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(645, 55)
        Me.Frame2.TabIndex = 9
        Me.Frame2.TabStop = False
        '
        'LblUser
        '
        Me.LblUser.BackColor = System.Drawing.SystemColors.Control
        Me.LblUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.22642!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUser.ForeColor = System.Drawing.Color.DarkOrchid
        Me.LblUser.Location = New System.Drawing.Point(18, 15)
        Me.LblUser.Name = "LblUser"
        Me.LblUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblUser.Size = New System.Drawing.Size(604, 28)
        Me.LblUser.TabIndex = 1
        Me.LblUser.Text = "getting ready ..."
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CmdInvoices)
        Me.Frame1.Controls.Add(Me.CmdStatements)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(53, 106)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(645, 255)
        Me.Frame1.TabIndex = 10
        Me.Frame1.TabStop = False
        '
        'CmdInvoices
        '
        Me.CmdInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.CmdInvoices.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdInvoices.Font = New System.Drawing.Font("Verdana", 9.51!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdInvoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdInvoices.Image = CType(resources.GetObject("CmdInvoices.Image"), System.Drawing.Image)
        Me.CmdInvoices.Location = New System.Drawing.Point(366, 79)
        Me.CmdInvoices.Name = "CmdInvoices"
        Me.CmdInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdInvoices.Size = New System.Drawing.Size(121, 97)
        Me.CmdInvoices.TabIndex = 9
        Me.CmdInvoices.Text = "Invoices"
        Me.CmdInvoices.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdInvoices.UseVisualStyleBackColor = False
        '
        'CmdStatements
        '
        Me.CmdStatements.BackColor = System.Drawing.SystemColors.Control
        Me.CmdStatements.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdStatements.Font = New System.Drawing.Font("Verdana", 9.51!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdStatements.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdStatements.Image = CType(resources.GetObject("CmdStatements.Image"), System.Drawing.Image)
        Me.CmdStatements.Location = New System.Drawing.Point(158, 79)
        Me.CmdStatements.Name = "CmdStatements"
        Me.CmdStatements.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdStatements.Size = New System.Drawing.Size(129, 97)
        Me.CmdStatements.TabIndex = 8
        Me.CmdStatements.Text = "Statements"
        Me.CmdStatements.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdStatements.UseVisualStyleBackColor = False
        '
        'Setup
        '
        Me.Setup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuCompInfo, Me.MnuMyobFile, Me.MnuPrefs, Me.MnuReg, Me.MnuFormatSelection})
        Me.Setup.Name = "Setup"
        Me.Setup.Size = New System.Drawing.Size(49, 20)
        Me.Setup.Text = "Setup"
        '
        'MnuCompInfo
        '
        Me.MnuCompInfo.Name = "MnuCompInfo"
        Me.MnuCompInfo.Size = New System.Drawing.Size(192, 22)
        Me.MnuCompInfo.Text = "Company Information"
        '
        'MnuFormatSelection
        '
        Me.MnuFormatSelection.Name = "MnuFormatSelection"
        Me.MnuFormatSelection.Size = New System.Drawing.Size(192, 22)
        Me.MnuFormatSelection.Text = "Statement Format"
        '
        'MnuMyobFile
        '
        Me.MnuMyobFile.Name = "MnuMyobFile"
        Me.MnuMyobFile.Size = New System.Drawing.Size(192, 22)
        Me.MnuMyobFile.Text = "MYOB Connection"
        '
        'MnuPrefs
        '
        Me.MnuPrefs.Name = "MnuPrefs"
        Me.MnuPrefs.Size = New System.Drawing.Size(192, 22)
        Me.MnuPrefs.Text = "Preferences"
        '
        'MnuReg
        '
        Me.MnuReg.Name = "MnuReg"
        Me.MnuReg.Size = New System.Drawing.Size(192, 22)
        Me.MnuReg.Text = "Registration"
        '
        'MnuExit
        '
        Me.MnuExit.Name = "MnuExit"
        Me.MnuExit.Size = New System.Drawing.Size(132, 22)
        Me.MnuExit.Text = "Exit"
        '
        'MnuPrintSetup
        '
        Me.MnuPrintSetup.Name = "MnuPrintSetup"
        Me.MnuPrintSetup.Size = New System.Drawing.Size(132, 22)
        Me.MnuPrintSetup.Text = "Print Setup"
        '
        'MainMenu1
        '
        Me.MainMenu1.ImageScalingSize = New System.Drawing.Size(18, 18)
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFile, Me.Setup, Me.Help})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(760, 24)
        Me.MainMenu1.TabIndex = 13
        '
        'MnuFile
        '
        Me.MnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFileOpen, Me.MnuPrintSetup, Me.MnuExit})
        Me.MnuFile.Name = "MnuFile"
        Me.MnuFile.Size = New System.Drawing.Size(37, 20)
        Me.MnuFile.Text = "File"
        '
        'MnuFileOpen
        '
        Me.MnuFileOpen.Name = "MnuFileOpen"
        Me.MnuFileOpen.Size = New System.Drawing.Size(132, 22)
        Me.MnuFileOpen.Text = "Open"
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 566)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3, Me.StatusBarPanel4})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(760, 25)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 33
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Text = "Group Statements"
        Me.StatusBarPanel1.Width = 250
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        Me.StatusBarPanel2.Width = 300
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.Name = "StatusBarPanel3"
        Me.StatusBarPanel3.Text = "Date"
        Me.StatusBarPanel3.Width = 120
        '
        'StatusBarPanel4
        '
        Me.StatusBarPanel4.Name = "StatusBarPanel4"
        Me.StatusBarPanel4.Text = "Time"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "E:\VB-MyProgsVBNet\Sidekick Two\bin\SHReports.chm"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 591)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.MainMenu1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Group Statements"
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents MnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Help As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuDiag As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents CdlPrint As System.Windows.Forms.PrintDialog
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents CmdExit As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents LblUser As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Setup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuCompInfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuMyobFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPrefs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuReg As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPrintSetup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents MnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents CmdInvoices As System.Windows.Forms.Button
    Public WithEvents CmdStatements As System.Windows.Forms.Button
    Friend WithEvents MnuFormatSelection As System.Windows.Forms.ToolStripMenuItem

End Class
