''' <summary>
''' Parameters of the organize-names worker. Each flag is a string array whose element 0 is "1"
''' when on.
''' </summary>
Friend Structure parsOrgNames
    Dim fromDirectory As String
    Dim toDirectory As String
    Dim reportFile As String
    Dim OverwriteRep As String()
    Dim PreviewOnly As String()
    Dim ProcFolders As String()
End Structure
