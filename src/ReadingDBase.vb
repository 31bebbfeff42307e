''' <summary>
''' Form whose only code sets its start position to CenterScreen during load.
''' </summary>
Friend Class ReadingDBase
	Inherits System.Windows.Forms.Form

    Private Sub ReadingDBase_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub
End Class
