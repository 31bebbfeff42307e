<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Diagnostics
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
        Me.LstDetails = New System.Windows.Forms.ListView
        Me.ColName = New System.Windows.Forms.ColumnHeader
        Me.ColValue = New System.Windows.Forms.ColumnHeader
        Me.CmdOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LstDetails
        '
        Me.LstDetails.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColName, Me.ColValue})
        Me.LstDetails.FullRowSelect = True
        Me.LstDetails.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstDetails.Location = New System.Drawing.Point(12, 12)
        Me.LstDetails.Name = "LstDetails"
        Me.LstDetails.Size = New System.Drawing.Size(536, 215)
        Me.LstDetails.TabIndex = 0
        Me.LstDetails.View = System.Windows.Forms.View.Details
        '
        'ColName
        '
        Me.ColName.Text = "Item"
        Me.ColName.Width = 150
        '
        'ColValue
        '
        Me.ColValue.Text = "Value"
        Me.ColValue.Width = 360
        '
        'CmdOK
        '
        Me.CmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdOK.Location = New System.Drawing.Point(459, 237)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(89, 28)
        Me.CmdOK.TabIndex = 1
        Me.CmdOK.Text = "&OK"
        '
        'Diagnostics
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdOK
        Me.ClientSize = New System.Drawing.Size(560, 277)
        Me.Controls.Add(Me.LstDetails)
        Me.Controls.Add(Me.CmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Diagnostics"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Diagnostics"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents LstDetails As System.Windows.Forms.ListView
    Public WithEvents ColName As System.Windows.Forms.ColumnHeader
    Public WithEvents ColValue As System.Windows.Forms.ColumnHeader
    Public WithEvents CmdOK As System.Windows.Forms.Button
End Class
