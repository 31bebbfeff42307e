' Stand-in for the Visual Basic PowerPacks VB6 Printer: a module field is created at start and never used.
Namespace Global.Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
    Public Class Printer
    End Class
End Namespace
