''' <summary>
''' Parameters and counters of the organize-names worker. Each flag is a string array whose
''' element 0 is "1" when on; the text options follow in elements 1 and 2.
''' </summary>
Friend Structure parsOrgNames
    Dim fromDirectory As String
    Dim toDirectory As String
    Dim reportFile As String
    Dim ProcFiles As String()
    Dim ProcFolders As String()
    Dim IncludeSubFolders As String()
    Dim MusicOnly As String()
    Dim DoReport As String()
    Dim PreviewOnly As String()
    Dim NoMessage As String()
    Dim OverwriteRep As String()
    Dim procRepText As String()
    Dim procRepWord As String()
    Dim procProperCase As String()
    Dim procLowerCase As String()
    Dim procUpperCase As String()
    Dim procExtension As String()
    Dim procHyphens As String()
    Dim procNumSep As String()
    Dim procTagsNames As String()
    Dim procTagsMove As String()
    Dim procShowTags As String()
    Dim foldersToRename As Integer
    Dim foldersRenamed As Integer
    Dim filesToRename As Integer
    Dim filesRenamed As Integer
    Dim filesMoved As Integer
    Dim notChanged As Integer
    Dim conflictsResolved As Integer
    Dim accessErrors As Integer
    Dim noValidTags As Integer
End Structure
