Imports GroupStatements2

Public Class RegistrationTests
    <Fact>
    Public Sub AKeyNotMadeForTheLockIsRefusedAndTheProgramStaysInDemo()
        ' Loads the settings, including the lock number the key is checked against.
        AMod1_Startup()
        Dim lockShown As String = ""
        ' The first answer opens the key form from inside its own click, and that form is handled
        ' by the second answer, since answers are posted.
        Using d As New Dialogs(Sub(f)
                                   CType(f, RegOpts).CmdRegister.PerformClick()
                                   f.Close()
                               End Sub,
                               Sub(f)
                                   Dim reg As RegNbr = CType(f, RegNbr)
                                   lockShown = reg.Label2.Text
                                   ' A key that does not match this machine's lock number, so
                                   ' validation must refuse it.
                                   reg.TxtKeyBox.Text = "GS2-111111-P"
                                   reg.cmdValidate.PerformClick()
                                   reg.Close()
                               End Sub)
            GroupStatements2.My.MyProject.Forms.RegOpts.ShowDialog()
            Assert.Contains(d.Seen, Function(s) s.Contains("not valid for the Lock number"))
        End Using
        ' The lock shown on the form must be the program's own, and it must not be blank.
        Assert.Equal(UserLockNbr, lockShown)
        Assert.NotEqual("", UserLockNbr)
        ' A refused key must leave the run mode and the stored key unchanged.
        Assert.Equal("Demo", RunMode)
        Assert.Equal("", UserKey)
    End Sub
End Class
