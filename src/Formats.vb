''' <summary>
''' Lets the user pick one of five numbered statement formats, kept in the shared StatementFormat
''' value. Exit stores the selection and sets ExitOkay True, while Cancel sets it False. Samples and
''' F1 open help at a context id.
''' </summary>
Public Class Formats


    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click

        ' SelectedIndex is -1 when nothing is selected, and then the format held at load is kept.
        N = CmbFormat.SelectedIndex

        If N < 0 Then
            StatementFormat = OldFormat
        Else
            ' Items follow format order, so index 2 gives format 3.
            StatementFormat = N + 1
        End If

        ExitOkay = True

        Me.Close()
    End Sub


    Private Sub Formats_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Zero means no format has been chosen yet, so format 1 becomes the default.
        If StatementFormat = 0 Then
            FirstTime = True
            StatementFormat = 1

        End If

        OldFormat = StatementFormat

        TotFormatSub = 5

        CmbFormat.Items.Clear()
        For I = 1 To TotFormatSub

            CmbFormat.Items.Add(New DataTransfer.CLstItem("Statement Format No " & I, I))


        Next I

        ' StatementFormat must be 1 to TotFormatSub, since it becomes a zero-based item index.
        CmbFormat.Text = CmbFormat.Items(StatementFormat - 1).ToString()


    End Sub

    Private Sub Samples_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Samples.Click
        sX = CmbFormat.Text
        If InStr(sX, "No 1") > 0 Then
            ' Format N gives context 200 plus 10 times (N-1), so No 3 gives 220.
            HelpContextId = 200
        End If

        If InStr(sX, "No 2") > 0 Then
            HelpContextId = 210
        End If

        If InStr(sX, "No 3") > 0 Then
            HelpContextId = 220
        End If

        If InStr(sX, "No 4") > 0 Then
            HelpContextId = 230
        End If

        If InStr(sX, "No 5") > 0 Then
            HelpContextId = 240
        End If


        HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextId)
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        ExitOkay = False
        Me.Close()
    End Sub


    Private Sub Formats_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            ' Escape closes without changing ExitOkay.
            Me.Close()

        End If

        If e.KeyCode = Keys.F1 Then
            ' pressed F1
            OneReport.AssignHelpID(HelpContextId)

            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextId)

        End If

    End Sub

End Class
