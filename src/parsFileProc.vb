''' <summary>
''' Parameters of a one-file worker; selectedFileInSuccess may also return a count as text.
''' </summary>
Friend Structure parsFileProc
    Dim actionType As Integer
    Dim fromFullName As String
    Dim toFullName As String
    Dim selectedFileInFail As String
    Dim selectedFileInSuccess As String
    Dim removeStrForReg As String
End Structure
