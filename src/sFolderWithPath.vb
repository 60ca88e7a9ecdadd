''' <summary>
''' A folder by full name, name and parent path; found marks it as already paired.
''' </summary>
Friend Structure sFolderWithPath
    Dim fullname As String
    Dim name As String
    Dim path As String
    Dim found As Boolean
End Structure
