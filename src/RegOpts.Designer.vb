<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegOpts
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
        Me.LblState = New System.Windows.Forms.Label
        Me.LblLock = New System.Windows.Forms.Label
        Me.CmdRegister = New System.Windows.Forms.Button
        Me.CmdClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LblState
        '
        Me.LblState.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblState.Location = New System.Drawing.Point(12, 20)
        Me.LblState.Name = "LblState"
        Me.LblState.Size = New System.Drawing.Size(396, 22)
        Me.LblState.TabIndex = 2
        '
        'LblLock
        '
        Me.LblLock.Location = New System.Drawing.Point(12, 52)
        Me.LblLock.Name = "LblLock"
        Me.LblLock.Size = New System.Drawing.Size(396, 20)
        Me.LblLock.TabIndex = 3
        '
        'CmdRegister
        '
        Me.CmdRegister.Location = New System.Drawing.Point(12, 90)
        Me.CmdRegister.Name = "CmdRegister"
        Me.CmdRegister.Size = New System.Drawing.Size(150, 28)
        Me.CmdRegister.TabIndex = 0
        Me.CmdRegister.Text = "&Enter Registration Key"
        '
        'CmdClose
        '
        Me.CmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdClose.Location = New System.Drawing.Point(319, 90)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(89, 28)
        Me.CmdClose.TabIndex = 1
        Me.CmdClose.Text = "&Close"
        '
        'RegOpts
        '
        Me.AcceptButton = Me.CmdRegister
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdClose
        Me.ClientSize = New System.Drawing.Size(420, 130)
        Me.Controls.Add(Me.LblState)
        Me.Controls.Add(Me.LblLock)
        Me.Controls.Add(Me.CmdRegister)
        Me.Controls.Add(Me.CmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegOpts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents LblState As System.Windows.Forms.Label
    Public WithEvents LblLock As System.Windows.Forms.Label
    Public WithEvents CmdRegister As System.Windows.Forms.Button
    Public WithEvents CmdClose As System.Windows.Forms.Button
End Class
