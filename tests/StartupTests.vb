Imports GroupStatements2

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartupTests
    <Fact>
    Public Sub FirstStartWritesDefaultSettingsAndClosedownWritesWhatTheNextStartReads()
        Dim ini As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GSSettings.Ini")
        ' Deleting the settings file forces the first-start path that writes the defaults.
        File.Delete(ini)
        AMod1_Startup()
        ' A nonzero flag means startup found no settings file.
        Assert.NotEqual(0S, NoIniFile)
        Assert.Contains("BarcodeField=Fld1", File.ReadAllText(ini))
        Assert.Equal(11, HeadingFont)

        HeadingFont = 14
        StatementFormat = 3
        APIUserID = "Clerk"
        ' Keeps the password so that Closedown stores it.
        GroupStatements2.My.MyProject.Forms.Preferences.RetainPW = -1
        GroupStatements2.My.MyProject.Forms.DataSource.ODBCPassword = "secret"
        Closedown()
        ' The stored password must not appear as plain text in the file.
        Assert.DoesNotContain("secret", File.ReadAllText(ini))
        ' The values are cleared, so the asserts after the restart can only pass if they were read
        ' back from the file.
        HeadingFont = 0 : StatementFormat = 0 : APIUserID = ""
        AMod1_Startup()
        Assert.Equal("secret", GroupStatements2.My.MyProject.Forms.DataSource.ODBCPassword)
        ' The second start finds the file written by Closedown.
        Assert.Equal(0S, NoIniFile)
        Assert.Equal(14, HeadingFont)
        Assert.Equal(3, StatementFormat)
        Assert.Equal("Clerk", APIUserID)
    End Sub
End Class
