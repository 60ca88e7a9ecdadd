''' <summary>
''' Parameters and counters of the find-duplicates worker. Each flag is a string array whose
''' element 0 is "1" when on; procDateBounds also carries the From and Until texts in 1 and 2.
''' </summary>
Friend Structure parsFindDups
    Dim fromDirectory As String
    Dim toDirectory As String
    Dim reportFile As String
    ''' <summary>
    ''' Unlike parsMatchPaths, where each flag is a single string, each flag here is an array so it
    ''' can carry its texts. Each array is Nothing in a new structure until it is assigned.
    ''' </summary>
    Dim ProcFiles As String()
    Dim ProcFolders As String()
    Dim IncludeSubFolders As String()
    Dim AllFilesTypes As String()
    Dim DoReport As String()
    Dim PreviewOnly As String()
    Dim NoMessage As String()
    Dim OverwriteRep As String()
    Dim procFoldSameName As String()
    Dim procFoldSimiName As String()
    Dim procFoldMergeByUser As String()
    Dim procFoldRemoveSuffix As String()
    Dim procDups As String()
    Dim procSameSizeTime As String()
    Dim procSameSizeName As String()
    Dim procSameNameOnly As String()
    Dim procDateBounds As String()
    Dim procFoldIgnore As String()
    Dim procIgnoreNamesWith As String()
    ''' <summary>
    ''' As a Structure, this is copied on assignment and on any ByVal pass, so counts set by a
    ''' worker reach the caller only through a ByRef pass or a returned copy. The counters start at
    ''' 0.
    ''' </summary>
    Dim foldersCount As Integer
    Dim filesCount As Integer
    Dim dupsCount As Integer
    Dim dupsSameSizeTimeCount As Integer
    Dim dupsSameSizeNameCount As Integer
    Dim dupsSameNameOnlyCount As Integer
    Dim failCount As Integer
    Dim foldSameNameCount As Integer
    Dim foldSimiNameCount As Integer
    Dim foldRemoveSuffixCount As Integer
    Dim foldRestoreDupsCount As Integer
    Dim failFoldRenCount As Integer
    Dim failRestoreDupsCount As Integer
    ''' <summary>
    ''' This is the only array counter. It is Nothing in a new structure and must be created before
    ''' it is indexed, and every copy of the structure shares the same array.
    ''' </summary>
    Dim failMergeFolderCount As Integer()
    Dim dupsFolder As String
    Dim sameSizeTimeFolder As String
    Dim sameSizeNameFolder As String
    Dim sameNameOnlyFolder As String
End Structure
