''' <summary>
''' Parameters of the HTML snapshot worker, as folderImageToFile takes them.
''' </summary>
Friend Structure parsSnapshot
    Dim FolderPath As String
    Dim AllFiles As Boolean
    Dim ShowDateLen As Boolean
    Dim OnlyFoldsWithFiles As Boolean
    Dim OpenOnViewer As Boolean
    Dim Overwrite As Boolean
    Dim WriteInDocsFolder As Boolean
End Structure
