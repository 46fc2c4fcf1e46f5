' Buffers error messages into one newline-separated string that GetErrors returns and clears;
' SetErrors can also show each message in a message box.
Namespace MedirLibrary
    Class ErrorsManager
        Property debug As Boolean = False
        Public useMessageBox As Boolean = False
        Dim _errors As String

        Public Function GetErrors() As String
            ' Returns Nothing if SetErrors was never called.
            GetErrors = _errors
            _errors = ""
        End Function

        Public Sub SetErrors(ByVal newError As String)
            If (_errors Is Nothing) Then
                _errors = ""
            End If
            ' Adding "a" then "b" gives "a", newline, "b".
            If (_errors.Length <> 0) Then
                _errors = _errors + vbNewLine
            End If
            _errors = _errors + newError
            If useMessageBox Then
                MsgBox(newError)
            End If
        End Sub
    End Class
End Namespace
