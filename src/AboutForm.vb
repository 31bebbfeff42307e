''' <summary>
''' Shows the version and registration text when the form loads, and closes the form on OK.
''' </summary>
Public Class AboutForm

    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The version as the status bar shows it (MainFormPanelUpdate).
        LblVersion.Text = "Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor &
                          My.Application.Info.Version.Build & My.Application.Info.Version.Revision
        LblReg.Text = RegOpts.RegState()
    End Sub

    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        Me.Close()
    End Sub
End Class
