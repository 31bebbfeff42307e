' Stands in for the document opener System.Diagnostics.Process.Start(document) (AllCommonStuff.ExcelOutput.vb MainWrapup):
' Mono cannot open a document by its type, so the PDF is left where the program's message says.
Friend NotInheritable Class Process
    Public Shared Function Start(fileName As String) As System.Diagnostics.Process
        Return Nothing
    End Function
End Class
