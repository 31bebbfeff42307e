<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataSource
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
        Me.FraLocation = New System.Windows.Forms.GroupBox
        Me.OptLocal = New System.Windows.Forms.RadioButton
        Me.OptNetwork = New System.Windows.Forms.RadioButton
        Me.OptOnline = New System.Windows.Forms.RadioButton
        Me.LblServer = New System.Windows.Forms.Label
        Me.TxtServer = New System.Windows.Forms.TextBox
        Me.LblPort = New System.Windows.Forms.Label
        Me.TxtPort = New System.Windows.Forms.TextBox
        Me.CmdList = New System.Windows.Forms.Button
        Me.LblFiles = New System.Windows.Forms.Label
        Me.LstFiles = New System.Windows.Forms.ListBox
        Me.LblUserID = New System.Windows.Forms.Label
        Me.TxtUserID = New System.Windows.Forms.TextBox
        Me.LblPassword = New System.Windows.Forms.Label
        Me.TxtPassword = New System.Windows.Forms.TextBox
        Me.ChkRetainPW = New System.Windows.Forms.CheckBox
        Me.CmdOK = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.FraLocation.SuspendLayout()
        Me.SuspendLayout()
        '
        'FraLocation
        '
        Me.FraLocation.Controls.Add(Me.OptLocal)
        Me.FraLocation.Controls.Add(Me.OptNetwork)
        Me.FraLocation.Controls.Add(Me.OptOnline)
        Me.FraLocation.Controls.Add(Me.LblServer)
        Me.FraLocation.Controls.Add(Me.TxtServer)
        Me.FraLocation.Controls.Add(Me.LblPort)
        Me.FraLocation.Controls.Add(Me.TxtPort)
        Me.FraLocation.Controls.Add(Me.CmdList)
        Me.FraLocation.Location = New System.Drawing.Point(12, 8)
        Me.FraLocation.Name = "FraLocation"
        Me.FraLocation.Size = New System.Drawing.Size(456, 78)
        Me.FraLocation.TabIndex = 0
        Me.FraLocation.Text = "Location"
        '
        'OptLocal
        '
        Me.OptLocal.Location = New System.Drawing.Point(14, 20)
        Me.OptLocal.Name = "OptLocal"
        Me.OptLocal.Size = New System.Drawing.Size(70, 20)
        Me.OptLocal.TabIndex = 1
        Me.OptLocal.Text = "&Local"
        '
        'OptNetwork
        '
        Me.OptNetwork.Location = New System.Drawing.Point(90, 20)
        Me.OptNetwork.Name = "OptNetwork"
        Me.OptNetwork.Size = New System.Drawing.Size(80, 20)
        Me.OptNetwork.TabIndex = 2
        Me.OptNetwork.Text = "&Network"
        '
        'OptOnline
        '
        Me.OptOnline.Location = New System.Drawing.Point(176, 20)
        Me.OptOnline.Name = "OptOnline"
        Me.OptOnline.Size = New System.Drawing.Size(70, 20)
        Me.OptOnline.TabIndex = 3
        Me.OptOnline.Text = "O&nline"
        '
        'LblServer
        '
        Me.LblServer.Location = New System.Drawing.Point(14, 48)
        Me.LblServer.Name = "LblServer"
        Me.LblServer.Size = New System.Drawing.Size(44, 18)
        Me.LblServer.TabIndex = 4
        Me.LblServer.Text = "Server"
        '
        'TxtServer
        '
        Me.TxtServer.Location = New System.Drawing.Point(60, 45)
        Me.TxtServer.Name = "TxtServer"
        Me.TxtServer.Size = New System.Drawing.Size(170, 20)
        Me.TxtServer.TabIndex = 5
        '
        'LblPort
        '
        Me.LblPort.Location = New System.Drawing.Point(240, 48)
        Me.LblPort.Name = "LblPort"
        Me.LblPort.Size = New System.Drawing.Size(30, 18)
        Me.LblPort.TabIndex = 6
        Me.LblPort.Text = "Port"
        '
        'TxtPort
        '
        Me.TxtPort.Location = New System.Drawing.Point(272, 45)
        Me.TxtPort.Name = "TxtPort"
        Me.TxtPort.Size = New System.Drawing.Size(60, 20)
        Me.TxtPort.TabIndex = 7
        '
        'CmdList
        '
        Me.CmdList.Location = New System.Drawing.Point(350, 40)
        Me.CmdList.Name = "CmdList"
        Me.CmdList.Size = New System.Drawing.Size(90, 28)
        Me.CmdList.TabIndex = 8
        Me.CmdList.Text = "&List Files"
        '
        'LblFiles
        '
        Me.LblFiles.Location = New System.Drawing.Point(12, 94)
        Me.LblFiles.Name = "LblFiles"
        Me.LblFiles.Size = New System.Drawing.Size(200, 18)
        Me.LblFiles.TabIndex = 9
        Me.LblFiles.Text = "Company files"
        '
        'LstFiles
        '
        Me.LstFiles.Location = New System.Drawing.Point(12, 114)
        Me.LstFiles.Name = "LstFiles"
        Me.LstFiles.Size = New System.Drawing.Size(456, 108)
        Me.LstFiles.TabIndex = 10
        '
        'LblUserID
        '
        Me.LblUserID.Location = New System.Drawing.Point(12, 236)
        Me.LblUserID.Name = "LblUserID"
        Me.LblUserID.Size = New System.Drawing.Size(60, 18)
        Me.LblUserID.TabIndex = 11
        Me.LblUserID.Text = "User ID"
        '
        'TxtUserID
        '
        Me.TxtUserID.Location = New System.Drawing.Point(80, 233)
        Me.TxtUserID.Name = "TxtUserID"
        Me.TxtUserID.Size = New System.Drawing.Size(150, 20)
        Me.TxtUserID.TabIndex = 12
        '
        'LblPassword
        '
        Me.LblPassword.Location = New System.Drawing.Point(240, 236)
        Me.LblPassword.Name = "LblPassword"
        Me.LblPassword.Size = New System.Drawing.Size(60, 18)
        Me.LblPassword.TabIndex = 13
        Me.LblPassword.Text = "Password"
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(306, 233)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.Size = New System.Drawing.Size(162, 20)
        Me.TxtPassword.TabIndex = 14
        Me.TxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'ChkRetainPW
        '
        Me.ChkRetainPW.Location = New System.Drawing.Point(80, 262)
        Me.ChkRetainPW.Name = "ChkRetainPW"
        Me.ChkRetainPW.Size = New System.Drawing.Size(150, 20)
        Me.ChkRetainPW.TabIndex = 15
        Me.ChkRetainPW.Text = "&Keep password"
        '
        'CmdOK
        '
        Me.CmdOK.Location = New System.Drawing.Point(296, 294)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(80, 30)
        Me.CmdOK.TabIndex = 16
        Me.CmdOK.Text = "&OK"
        '
        'CmdCancel
        '
        Me.CmdCancel.Location = New System.Drawing.Point(388, 294)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(80, 30)
        Me.CmdCancel.TabIndex = 17
        Me.CmdCancel.Text = "&Cancel"
        '
        'DataSource
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(480, 336)
        Me.Controls.Add(Me.FraLocation)
        Me.Controls.Add(Me.LblFiles)
        Me.Controls.Add(Me.LstFiles)
        Me.Controls.Add(Me.LblUserID)
        Me.Controls.Add(Me.TxtUserID)
        Me.Controls.Add(Me.LblPassword)
        Me.Controls.Add(Me.TxtPassword)
        Me.Controls.Add(Me.ChkRetainPW)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.CmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataSource"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MYOB Connection"
        Me.FraLocation.ResumeLayout(False)
        Me.FraLocation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FraLocation As System.Windows.Forms.GroupBox
    Friend WithEvents OptLocal As System.Windows.Forms.RadioButton
    Friend WithEvents OptNetwork As System.Windows.Forms.RadioButton
    Friend WithEvents OptOnline As System.Windows.Forms.RadioButton
    Friend WithEvents LblServer As System.Windows.Forms.Label
    Friend WithEvents TxtServer As System.Windows.Forms.TextBox
    Friend WithEvents LblPort As System.Windows.Forms.Label
    Friend WithEvents TxtPort As System.Windows.Forms.TextBox
    Friend WithEvents CmdList As System.Windows.Forms.Button
    Friend WithEvents LblFiles As System.Windows.Forms.Label
    Friend WithEvents LstFiles As System.Windows.Forms.ListBox
    Friend WithEvents LblUserID As System.Windows.Forms.Label
    Friend WithEvents TxtUserID As System.Windows.Forms.TextBox
    Friend WithEvents LblPassword As System.Windows.Forms.Label
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents ChkRetainPW As System.Windows.Forms.CheckBox
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
End Class
