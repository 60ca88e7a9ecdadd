''' <summary>
''' A rename from path0 to path1; depth is the separator count of path0.
''' </summary>
Friend Structure sPathsWithDepth
    Dim path0 As String
    Dim path1 As String
    Dim depth As Integer
End Structure
