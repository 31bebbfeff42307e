<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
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
        Me.LblProduct = New System.Windows.Forms.Label
        Me.LblVersion = New System.Windows.Forms.Label
        Me.LblReg = New System.Windows.Forms.Label
        Me.CmdOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LblProduct
        '
        Me.LblProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblProduct.Location = New System.Drawing.Point(12, 20)
        Me.LblProduct.Name = "LblProduct"
        Me.LblProduct.Size = New System.Drawing.Size(356, 28)
        Me.LblProduct.TabIndex = 1
        Me.LblProduct.Text = "Group Statements"
        '
        'LblVersion
        '
        Me.LblVersion.Location = New System.Drawing.Point(12, 58)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(356, 20)
        Me.LblVersion.TabIndex = 2
        '
        'LblReg
        '
        Me.LblReg.Location = New System.Drawing.Point(12, 84)
        Me.LblReg.Name = "LblReg"
        Me.LblReg.Size = New System.Drawing.Size(356, 20)
        Me.LblReg.TabIndex = 3
        '
        'CmdOK
        '
        Me.CmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdOK.Location = New System.Drawing.Point(279, 118)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(89, 28)
        Me.CmdOK.TabIndex = 0
        Me.CmdOK.Text = "&OK"
        '
        'AboutForm
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdOK
        Me.ClientSize = New System.Drawing.Size(380, 158)
        Me.Controls.Add(Me.LblProduct)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.LblReg)
        Me.Controls.Add(Me.CmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About Group Statements"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents LblProduct As System.Windows.Forms.Label
    Public WithEvents LblVersion As System.Windows.Forms.Label
    Public WithEvents LblReg As System.Windows.Forms.Label
    Public WithEvents CmdOK As System.Windows.Forms.Button
End Class
