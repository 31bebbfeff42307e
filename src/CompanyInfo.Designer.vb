<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompanyInfo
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
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.ChkPhone = New System.Windows.Forms.CheckBox
        Me.ChkFax = New System.Windows.Forms.CheckBox
        Me.CmdOK = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LstDetails
        '
        Me.LstDetails.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColName, Me.ColValue})
        Me.LstDetails.FullRowSelect = True
        Me.LstDetails.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstDetails.Location = New System.Drawing.Point(12, 12)
        Me.LstDetails.Name = "LstDetails"
        Me.LstDetails.Size = New System.Drawing.Size(476, 380)
        Me.LstDetails.TabIndex = 0
        Me.LstDetails.View = System.Windows.Forms.View.Details
        '
        'ColName
        '
        Me.ColName.Text = "Detail"
        Me.ColName.Width = 180
        '
        'ColValue
        '
        Me.ColValue.Text = "Value"
        Me.ColValue.Width = 270
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.ChkPhone)
        Me.Frame1.Controls.Add(Me.ChkFax)
        Me.Frame1.Location = New System.Drawing.Point(12, 400)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(476, 50)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Contact line in report headings"
        '
        'ChkPhone
        '
        Me.ChkPhone.Location = New System.Drawing.Point(20, 20)
        Me.ChkPhone.Name = "ChkPhone"
        Me.ChkPhone.Size = New System.Drawing.Size(120, 22)
        Me.ChkPhone.TabIndex = 0
        Me.ChkPhone.Text = "&Phone"
        '
        'ChkFax
        '
        Me.ChkFax.Location = New System.Drawing.Point(160, 20)
        Me.ChkFax.Name = "ChkFax"
        Me.ChkFax.Size = New System.Drawing.Size(120, 22)
        Me.ChkFax.TabIndex = 1
        Me.ChkFax.Text = "&Fax"
        '
        'CmdOK
        '
        Me.CmdOK.Location = New System.Drawing.Point(306, 460)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(89, 28)
        Me.CmdOK.TabIndex = 2
        Me.CmdOK.Text = "&OK"
        '
        'CmdCancel
        '
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Location = New System.Drawing.Point(399, 460)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(89, 28)
        Me.CmdCancel.TabIndex = 3
        Me.CmdCancel.Text = "Cancel"
        '
        'CompanyInfo
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(500, 500)
        Me.Controls.Add(Me.LstDetails)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.CmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CompanyInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Company Information"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents LstDetails As System.Windows.Forms.ListView
    Public WithEvents ColName As System.Windows.Forms.ColumnHeader
    Public WithEvents ColValue As System.Windows.Forms.ColumnHeader
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents ChkPhone As System.Windows.Forms.CheckBox
    Public WithEvents ChkFax As System.Windows.Forms.CheckBox
    Public WithEvents CmdOK As System.Windows.Forms.Button
    Public WithEvents CmdCancel As System.Windows.Forms.Button
End Class
