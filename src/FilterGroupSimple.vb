''' <summary>
''' The group picker as Statements names it: nothing its caller uses differs from FilterGroup, so
''' it is that form (CmdGroups, ExitOkay, OK setting SelectedGroup) under a second default instance.
''' </summary>
Public Class FilterGroupSimple
End Class
