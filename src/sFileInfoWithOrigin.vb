''' <summary>
''' A file with the side it comes from: 0 source, 1 destination, -1 already paired. A Nothing
''' fileInfo stands for an empty row.
''' </summary>
Friend Structure sFileInfoWithOrigin
    Dim fileInfo As IO.FileInfo
    Dim origin As Integer
End Structure
