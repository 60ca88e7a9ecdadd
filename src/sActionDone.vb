''' <summary>
''' One undo entry: undo takes filename2 (the result) back to filename1 (the original).
''' </summary>
Friend Structure sActionDone
    Dim actionType As Integer
    Dim filename1 As String
    Dim filename2 As String
    Dim incremPrefixApplied As Boolean
End Structure
