''' <summary>
''' Shows the registration state and lock number, and opens RegNbr to register. ShowState runs again
''' after RegNbr closes, so a new registration shows at once.
''' </summary>
Public Class RegOpts

    ' The registration state in the words of MainFormPanelUpdate; AboutForm shows it too.
    Public Shared Function RegState() As String
        ' Only RunMode "Reg" counts as registered, and any other mode gives the not-registered
        ' text.
        If RunMode = "Reg" Then Return "Group Statements is Registered to " & UserName
        Return "Group Statements is not Registered"
    End Function

    Private Sub RegOpts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not RegNbr.LockTest Then RegNbr.CreateLock(UserLockNbr)
        ShowState()
    End Sub

    Private Sub ShowState()
        LblState.Text = RegState()
        LblLock.Text = "Lock Number  " & UserLockNbr
    End Sub

    Private Sub CmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRegister.Click
        RegNbr.CallingFrom = "REGOPTS"
        RegNbr.ShowDialog()
        ShowState()
    End Sub

    Private Sub CmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub
End Class
