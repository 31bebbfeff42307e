''' <summary>
''' Picks one customer group. The caller fills CmdGroups with CLstItem entries and sets its Text
''' before ShowDialog, so Load leaves the list alone. OK puts the group's name in the global
''' SelectedGroup, which is compared with each customer's group name; ExitOkay, this form's own
''' field, is 0 when cancelled. FilterGroupSimple is the same dialog under the name Statements uses.
''' </summary>
Public Class FilterGroup
    Public ExitOkay As Short
    Private Sub FilterGroup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Stays 0 unless OK is pressed, so any other close reads as cancelled.
        ExitOkay = 0
    End Sub
    Private Sub CmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOkay.Click
        ' The list is drop-down only and the caller preselects an entry, so Text is a group name.
        SelectedGroup = CmdGroups.Text
        ExitOkay = -1
        Me.Close()
    End Sub
    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
        ExitOkay = 0
        Me.Close()
    End Sub
End Class
