''' <summary>
''' Form that sets EscapeKeyPressed to True when Escape is pressed; nothing here resets it, and
''' loading does nothing.
''' </summary>
Friend Class Progress
	Inherits System.Windows.Forms.Form

    Private Sub Progress_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Progress_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then EscapeKeyPressed = True
    End Sub

End Class
