''' <summary>
''' A relative folder path with the side it comes from: 0 source, 1 destination.
''' </summary>
Friend Structure sPathWithOrigin
    Dim path As String
    Dim origin As Integer
End Structure
