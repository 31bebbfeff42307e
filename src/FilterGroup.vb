Public Class FilterGroup
    Public WithEvents CmdGroups As New System.Windows.Forms.ComboBox
    Public ExitOkay As Short
End Class
