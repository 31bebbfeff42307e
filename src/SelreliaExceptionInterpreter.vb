''' <summary>
''' Turns an exception from the accounting SDK into a message for the user, with the text chosen by
''' exception type. Communication and validation errors start with the exception message, then list
''' each entry of Errors on its own line as details, code and message. A communication error without
''' an Errors list is instead mapped to a fixed explanation by searching the inner exception's
''' message for an HTTP status number. Any other exception becomes "General Error" plus its message.
''' </summary>
Public Class SelreliaExceptionInterpreter
    Public Shared Function InterpretMYOBException(ex As Exception) As String
        If TypeOf ex Is MYOB.AccountRight.SDK.ApiCommunicationException Then
            Dim apicomex = DirectCast(ex, MYOB.AccountRight.SDK.ApiCommunicationException)
            ' The result is built in the function's implicit return variable, so each later
            ' assignment either appends to it or replaces it.
            InterpretMYOBException = "API Communication error:  " + ex.Message + vbNewLine + vbNewLine
            If apicomex.Errors IsNot Nothing Then
                For i = 0 To apicomex.Errors.Count - 1
                    ' The first entry follows the blank line directly and later entries get a
                    ' newline in front. For example, two errors give exactly two lines with no
                    ' trailing newline.
                    If i = 0 Then
                        InterpretMYOBException = InterpretMYOBException + apicomex.Errors(i).AdditionalDetails + " Error Code " + CStr(apicomex.Errors(i).ErrorCode) + ": " + apicomex.Errors(i).Message
                    Else
                        InterpretMYOBException = InterpretMYOBException + vbNewLine + apicomex.Errors(i).AdditionalDetails + " Error Code " + CStr(apicomex.Errors(i).ErrorCode) + ": " + apicomex.Errors(i).Message
                    End If
                Next
            Else
                ' The checks run in order and use Contains on the whole message, so the first
                ' number found wins. For example, a message holding both "404" and "500" gets the
                ' 404 text. If no listed number appears, the header set above is returned
                ' unchanged.
                If ex.InnerException.Message.Contains("400") Then
                    InterpretMYOBException = "Error 400: A mismatch indicates that a Nuget update is required."
                ElseIf ex.InnerException.Message.Contains("401") Then
                    InterpretMYOBException = "Error 401: The Username or password appears to be incorrect."
                ElseIf ex.InnerException.Message.Contains("403") Then
                    InterpretMYOBException = "Error 403: The API key is not able to process this feature."
                ElseIf ex.InnerException.Message.Contains("404") Then
                    InterpretMYOBException = "Error 404: The API Connector version does not match your MYOB version."
                ElseIf ex.InnerException.Message.Contains("409") Then
                    InterpretMYOBException = "Error 409: There appears to be a conflict within MYOB."
                ElseIf ex.InnerException.Message.Contains("410") Then
                    InterpretMYOBException = "Error 410: An error indicates that a previous item no longer exists."
                ElseIf ex.InnerException.Message.Contains("500") Then
                    InterpretMYOBException = "Error 500: This is a time out error in MYOB.  Please exit Sidekick and try again after a short break."
                ElseIf ex.InnerException.Message.Contains("501") Then
                    InterpretMYOBException = "Error 501: The data file may be a previous MYOB version."
                End If


            End If
        ElseIf TypeOf ex Is MYOB.AccountRight.SDK.ApiOperationException Then
            ' Operation errors use only the exception message, with no list of entries.
            InterpretMYOBException = "API Operation error:  " + ex.Message
        ElseIf TypeOf ex Is MYOB.AccountRight.SDK.ApiValidationException Then
            Dim apiva = DirectCast(ex, MYOB.AccountRight.SDK.ApiValidationException)
            InterpretMYOBException = "API Validation error:  " + ex.Message + vbNewLine + vbNewLine
            ' Without Errors, a validation error returns just the header and its two trailing
            ' newlines.
            If apiva.Errors IsNot Nothing Then
                For i = 0 To apiva.Errors.Count - 1
                    If i = 0 Then
                        InterpretMYOBException = InterpretMYOBException + apiva.Errors(i).AdditionalDetails + " Error Code " + CStr(apiva.Errors(i).ErrorCode) + ": " + apiva.Errors(i).Message
                    Else
                        InterpretMYOBException = InterpretMYOBException + vbNewLine + apiva.Errors(i).AdditionalDetails + " Error Code " + CStr(apiva.Errors(i).ErrorCode) + ": " + apiva.Errors(i).Message
                    End If
                Next
            End If
        Else
            InterpretMYOBException = "General Error:  " + ex.Message

        End If
    End Function
End Class
