''' <summary>
''' Parameters and counters of the synchronize-paths worker. Each flag is a string whose first
''' character "1" means on. The Integer() counters hold [0] source and [1] destination and must
''' be allocated by the creator.
''' </summary>
Friend Structure parsMatchPaths
    Dim fromDirectory As String
    Dim toDirectory As String
    Dim reportFile As String
    ''' <summary>
    ''' Each flag is a plain String here, unlike the array flags of parsFindDups, so a flag cannot
    ''' carry extra texts. Only its first character is examined.
    ''' </summary>
    Dim ProcFiles As String
    Dim ProcFolders As String
    Dim IncludeSubFolders As String
    Dim AllFilesTypes As String
    Dim DoReport As String
    Dim PreviewOnly As String
    Dim NoMessage As String
    Dim OverwriteRep As String
    Dim procFoldSameName As String
    Dim procFoldSimiName As String
    Dim procFoldDiffName As String
    Dim procFoldCopyTime As String
    Dim procFoldOnlyStruct As String
    Dim procFoldDelDiffOut As String
    Dim procMatchAll As String
    Dim procSameSizeTimeSimiName As String
    Dim procSameSizeTime As String
    Dim procSameSizeName As String
    Dim procSameSizeSimiName As String
    Dim procSameSizeNameCopyTime As String
    Dim procSameNameOnly As String
    Dim procDiffSizeTimeName As String
    Dim procTryMoveFromParent As String
    Dim procDelDiffOut As String
    ''' <summary>
    ''' Because arrays are references, every copy of this structure shares these four counters,
    ''' while the plain Integer counters below are copied separately with each copy.
    ''' </summary>
    Dim foldersCount As Integer()
    Dim filesCount As Integer()
    Dim foldDiffNameCount As Integer()
    Dim matchNoneCount As Integer()
    ''' <summary>
    ''' The plain counters start at 0 and change in the caller's copy only when the structure is
    ''' passed ByRef or handed back. Each match...Count field goes with the proc flag of the same
    ''' stem, e.g. procSameSizeTime with matchSameSizeTimeCount.
    ''' </summary>
    Dim foldSameNameCount As Integer
    Dim foldSimiNameCount As Integer
    Dim failFoldRenCount As Integer
    Dim failFoldCopyCount As Integer
    Dim failFoldCreateOutCount As Integer
    Dim failFoldCopyTimeCount As Integer
    Dim failFoldDelDiffOutCount As Integer
    Dim matchAllCount As Integer
    Dim matchSameSizeTimeSimiNameCount As Integer
    Dim matchSameSizeTimeCount As Integer
    Dim matchSameSizeNameCount As Integer
    Dim matchSameSizeSimiNameCount As Integer
    Dim matchSameNameOnlyCount As Integer
    ''' <summary>
    ''' The failure counters for files, kept apart from the folder failures above, so a report can
    ''' show folder errors and file errors separately.
    ''' </summary>
    Dim failFileRenCount As Integer
    Dim failFileCopyCount As Integer
    Dim failFileNotInParentCount As Integer
    Dim failFileCopyTimeCount As Integer
    Dim failFileDelCount As Integer
    Dim matchedPaths As Integer
End Structure
