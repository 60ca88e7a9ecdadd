''' <summary>
''' Parameters of a many-files worker; for a rename filesListOut holds the current paths and
''' filesListIn the new names.
''' </summary>
Friend Structure parsFilesProc
    Dim actionType As Integer
    Dim fromFullName As String
    Dim toFullName As String
    Dim filesListIn As String()
    Dim filesListOut As String()
    Dim noAsk As Boolean
    Dim success As Integer
End Structure
