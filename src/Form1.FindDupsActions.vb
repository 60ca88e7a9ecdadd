' Carries out and reports the file and folder operations of a duplicate search: counting
' duplicates per folder, moving duplicate files into side folders, renaming, restoring and merging
' duplicate folders, and summarizing the outcome when the background worker finishes.
' makePathsHist turns a list of folder paths into counts. writePathsList prints those counts, and
' moveDups uses them to choose which copy of each pair to move. The folder routines sort their
' work deepest-first and retry failed moves after tryMoveDelay pauses, adding to caller-owned
' success and failure counters and, when reporting is on, to a shared list of report lines.
' processOrgNames starts a rename job on a BackgroundWorker after pausing the file watchers, and
' the find-duplicates completion handler re-enables the watchers and shows a summary box.
Imports Microsoft.WindowsAPICodePack.Shell
Imports AxWMPLib
Imports WMPLib
Imports System.Web
Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports Microsoft.Win32
Imports Microsoft.Web.WebView2.Core

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends a table of folders to reportLines, ordered by duplicate count from highest to
    ''' lowest. Each row gives the number of files in the folder (all files, or only those
    ''' IsSearchPatternMatch accepts), the duplicates counted there, and the folder path. Nothing is
    ''' written when the histogram is empty.
    ''' </summary>
    Private Sub writePathsList(ByVal reportLines As List(Of String),
                                ByVal dupsPathsHist As Dictionary(Of String, Integer),
                                ByVal AllFilesTypes As Boolean,
                                Optional ByVal labelSufix As String = "")
        If dupsPathsHist.Count > 0 Then
            ' Column width is the longer of the two header labels, so headers and numbers line up
            ' right-aligned; e.g. labels of 5 and 10 characters give the format "{0, 10}" for
            ' every column.
            Dim digitMax As Integer = strFiles.Length
            If digitMax < strDuplicates.Length Then digitMax = strDuplicates.Length
            Dim formStr As String = "{0, " & digitMax & "}"
            reportLines.Add(strPaths & labelSufix & ": ")
            reportLines.Add("")
            reportLines.Add(String.Format(formStr, strFiles) & " : " & String.Format(formStr, strDuplicates) & " : ")
            For Each oneset As KeyValuePair(Of String, Integer) In dupsPathsHist.OrderByDescending(Function(x) x.Value)
                Dim filesInFolder As Integer = 0
                ' A folder that can't be listed (deleted, no access) leaves filesInFolder at 0,
                ' and its row is still written.
                Try
                    Dim paths() = Directory.GetFiles(oneset.Key)
                    If AllFilesTypes Then
                        filesInFolder = paths.Count()
                    Else
                        Dim SearchPattern As String = File1.Pattern
                        Dim allFiles = From f As String In paths.Select(Function(x) x) Where IsSearchPatternMatch(f)
                        filesInFolder = allFiles.Count
                    End If
                Catch : End Try
                reportLines.Add(String.Format("{0, " & digitMax & "}", filesInFolder) & " : " _
                                & String.Format("{0, " & digitMax & "}", oneset.Value) & " : " _
                                & oneset.Key)
            Next
            reportLines.Add("")
        End If
    End Sub

    ''' <summary>
    ''' Counts how many times each folder appears in dupsPaths and adds one entry per distinct
    ''' folder to dupsPathsHist. Sorting in place reorders the caller's list and groups equal paths
    ''' so a single pass can count runs; e.g. {"B","A","B"} sorts to {"A","B","B"} and yields A=1,
    ''' B=2. dupsPathsHist must not already hold any of these folders, since Add throws on an
    ''' existing key.
    ''' </summary>
    Private Shared Sub makePathsHist(ByVal dupsPaths As List(Of String), ByVal dupsPathsHist As Dictionary(Of String, Integer))
        If dupsPaths.Count > 0 Then
            dupsPaths.Sort()
            Dim pathcur As String = ""
            Dim pathhist As Integer = 0
            For Each foldername As String In dupsPaths
                If pathcur <> foldername Then
                    ' The empty starting value marks that no run has begun yet, so the first path
                    ' opens a run without adding an entry.
                    If pathcur <> "" Then
                        dupsPathsHist.Add(pathcur, pathhist)
                    End If
                    pathcur = foldername
                    pathhist = 1
                Else
                    pathhist += 1
                End If
            Next
            ' The last run is never closed inside the loop, so it is added here.
            dupsPathsHist.Add(pathcur, pathhist)
        End If
    End Sub

    ''' <summary>
    ''' Moves one file of each duplicate pair (the entries at the same index in the four lists) into
    ''' a side folder next to it, adding to dupsCount or failCount. Every path in dupPath1 and
    ''' dupPath2 must be a key in dupsPathsHist, or Item throws. The file is taken from the folder
    ''' holding more duplicates, so copies collect in the folder with fewer; on a tie, the path that
    ''' compares lower is moved.
    ''' </summary>
    Private Sub moveDups(ByVal DoReport As Boolean,
                         ByVal reportLines As List(Of String),
                         ByRef dupsCount As Integer,
                         ByVal dupsFolder As String,
                         ByRef failCount As Integer,
                         ByVal moveFailLabel As String,
                         ByVal dupPath1 As List(Of String),
                         ByVal dupPath2 As List(Of String),
                         ByVal dupFile1 As List(Of String),
                         ByVal dupFile2 As List(Of String),
                         ByVal dupsPathsHist As Dictionary(Of String, Integer),
                         Optional classifyByDate As Boolean = False)
        For In0 As Integer = 0 To dupPath1.Count - 1
            Dim dupPath As String
            Dim dupFile As String
            Dim keepPathName As String
            Dim ReplaceNewer As Boolean = False
            ' Example: if folder X holds 7 duplicates and Y holds 2, a pair from X and Y moves the
            ' copy in X, keeps the one in Y, and names the side folder after Y.
            Dim histCount1 As Integer = dupsPathsHist.Item(dupPath1.Item(In0))
            Dim histCount2 As Integer = dupsPathsHist.Item(dupPath2.Item(In0))
            If histCount2 = histCount1 Then
                If dupPath2.Item(In0) < dupPath1.Item(In0) Then
                    dupPath = dupPath2.Item(In0)
                    dupFile = dupFile2.Item(In0)
                    keepPathName = Microsoft.VisualBasic.FileIO.FileSystem.GetName(dupPath1.Item(In0))
                    ' ReplaceNewer is set whenever the second file of the pair is the one moved.
                    ' With classifyByDate it selects the newer label for the side folder;
                    ' otherwise it has no effect.
                    ReplaceNewer = True
                Else
                    dupPath = dupPath1.Item(In0)
                    dupFile = dupFile1.Item(In0)
                    keepPathName = Microsoft.VisualBasic.FileIO.FileSystem.GetName(dupPath2.Item(In0))
                End If
            ElseIf histCount2 > histCount1 Then
                dupPath = dupPath2.Item(In0)
                dupFile = dupFile2.Item(In0)
                keepPathName = Microsoft.VisualBasic.FileIO.FileSystem.GetName(dupPath1.Item(In0))
                ReplaceNewer = True
            Else
                dupPath = dupPath1.Item(In0)
                dupFile = dupFile1.Item(In0)
                keepPathName = Microsoft.VisualBasic.FileIO.FileSystem.GetName(dupPath2.Item(In0))
            End If
            ' A pair whose file is already gone, for instance because it was moved while handling
            ' an earlier pair, is skipped without being counted.
            If IO.File.Exists(dupPath.TrimEnd(pDSc) & pDSc & dupFile) Then
                ' The side folder sits inside the moved file's folder and is named from the first
                ' character of dupsFolder, then the kept folder's name, then dupsFolder; e.g.
                ' "_dups" and "Photos" give "_Photos_dups". dupsFolder must not be empty, or
                ' Substring throws.
                Dim moveFolder As String = dupPath.TrimEnd(pDSc) & pDSc & dupsFolder.Substring(0, 1) & keepPathName & dupsFolder
                If classifyByDate Then moveFolder &= "-" & If(ReplaceNewer, ttUcNewer, ttUcOlder)
                Try
                    ' A failure to create the folder is ignored here; the moves below then fail
                    ' and are counted as failures.
                    If Not Directory.Exists(moveFolder) Then Directory.CreateDirectory(moveFolder)
                Catch : End Try
                Dim moveDone As Boolean = False
                ' A file with the same name as the selected media is closed first through Invoke,
                ' which runs closeMedia on the form's thread. The comparison uses names only and
                ' ignores case.
                If LCase(dupFile) = LCase(selectedFile) Then Invoke(New delegSub0par(AddressOf closeMedia))
                ' Up to 20 attempts, sleeping tryMoveDelay after each failure, ride out files that
                ' are briefly locked; a successful move leaves the loop through Exit For.
                For trinCnt = 1 To 20
                    Try
                        System.IO.File.Move(dupPath.TrimEnd(pDSc) & pDSc & dupFile, moveFolder.TrimEnd(pDSc) & pDSc & dupFile)
                        moveDone = True
                    Catch
                        Thread.Sleep(tryMoveDelay)
                        Continue For
                    End Try
                    Exit For
                Next
                If moveDone Then
                    dupsCount += 1
                Else
                    failCount += 1
                    If DoReport Then
                        reportLines.Add(dupPath.TrimEnd(pDSc) & pDSc & dupFile)
                        reportLines.Add(moveFailLabel & failCount)
                        reportLines.Add("")
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Renames one folder of each pair by appending a space and the suffix. The folder renamed is
    ''' the deeper of the two, measured by separator count, with Path0 chosen on a tie; e.g.
    ''' "C:\a\b\c" has depth 3 and beats "C:\a\d" with depth 2. Path0 and Path1 must be the same
    ''' length.
    ''' </summary>
    Private Sub suffixFoldersByDepth(ByVal DoReport As Boolean,
                                ByVal reportLines As List(Of String),
                                ByRef successCount As Integer,
                                ByRef failCount As Integer,
                                ByVal failLabel As String,
                                ByVal Path0 As List(Of String),
                                ByVal Path1 As List(Of String),
                                ByVal suffix As String)
        If Path0.Count = 0 Then Exit Sub
        Dim sortlist As New List(Of sPathsWithDepth)
        For In0 = 0 To Path0.Count - 1
            Dim oneEntry As New sPathsWithDepth
            Dim depth0 As Integer = Path0.Item(In0).Length - Path0.Item(In0).Replace(pDSc, "").Length
            Dim depth1 As Integer = Path1.Item(In0).Length - Path1.Item(In0).Replace(pDSc, "").Length
            If depth1 > depth0 Then
                oneEntry.path0 = Path1.Item(In0)
                oneEntry.path1 = Path1.Item(In0) & " " & suffix
                oneEntry.depth = depth1
            Else
                oneEntry.path0 = Path0.Item(In0)
                oneEntry.path1 = Path0.Item(In0) & " " & suffix
                oneEntry.depth = depth0
            End If
            sortlist.Add(oneEntry)
        Next
        ' Sorting deepest first renames children before their parents; renaming a parent first
        ' would leave the stored paths of folders beneath it pointing nowhere.
        sortlist.Sort(New icompFoldersByDepthDescByPath)
        For In0 = 0 To sortlist.Count - 1
            Dim movedone As Boolean = False
            For trinCnt = 1 To 20
                ' MoveFile returns whether the rename worked; failures are retried up to 20 times
                ' with tryMoveDelay pauses.
                movedone = MoveFile(sortlist.Item(In0).path0, sortlist.Item(In0).path1)
                If movedone Then Exit For
                Thread.Sleep(tryMoveDelay)
            Next
            If movedone Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    reportLines.Add(sortlist.Item(In0).path0)
                    reportLines.Add(failLabel & failCount)
                    reportLines.Add("")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Renames each Path0 entry to the Path1 entry at the same index, handling the deepest paths
    ''' first so a parent's rename doesn't invalidate the paths below it. Unlike
    ''' suffixFoldersByDepth, the new name is taken as given and depth comes from Path0 only.
    ''' </summary>
    Private Sub suffixFoldersRemoveByDepth(ByVal DoReport As Boolean,
                                ByVal reportLines As List(Of String),
                                ByRef successCount As Integer,
                                ByRef failCount As Integer,
                                ByVal failLabel As String,
                                ByVal Path0 As List(Of String),
                                ByVal Path1 As List(Of String))
        If Path0.Count = 0 Then Exit Sub
        Dim sortlist As New List(Of sPathsWithDepth)
        For In0 = 0 To Path0.Count - 1
            Dim oneEntry As New sPathsWithDepth
            oneEntry.path0 = Path0.Item(In0)
            oneEntry.path1 = Path1.Item(In0)
            oneEntry.depth = Path0.Item(In0).Length - Path0.Item(In0).Replace(pDSc, "").Length
            sortlist.Add(oneEntry)
        Next
        sortlist.Sort(New icompFoldersByDepthDescByPath)
        For In0 = 0 To sortlist.Count - 1
            Dim movedone As Boolean = False
            For trinCnt = 1 To 20
                movedone = MoveFile(sortlist.Item(In0).path0, sortlist.Item(In0).path1)
                If movedone Then Exit For
                Thread.Sleep(tryMoveDelay)
            Next
            If movedone Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    reportLines.Add(sortlist.Item(In0).path0)
                    reportLines.Add(failLabel & failCount)
                    reportLines.Add("")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves each folder in Path0 into its parent folder, deepest folders first, with the shell's
    ''' progress and conflict dialogs shown.
    ''' </summary>
    Private Sub mergeFoldersInParentsByDepth(ByVal DoReport As Boolean,
                                ByVal reportLines As List(Of String),
                                ByRef successCount As Integer,
                                ByRef failCount As Integer,
                                ByVal failLabel As String,
                                ByVal Path0 As List(Of String))
        If Path0.Count = 0 Then Exit Sub
        Dim sortlist As New List(Of sPathsWithDepth)
        For In0 = 0 To Path0.Count - 1
            Dim oneEntry As New sPathsWithDepth
            oneEntry.path0 = Path0.Item(In0)
            ' The target is the folder's parent; e.g. "C:\a\b" merges into "C:\a".
            oneEntry.path1 = Path.GetDirectoryName((Path0.Item(In0)))
            oneEntry.depth = Path0.Item(In0).Length - Path0.Item(In0).Replace(pDSc, "").Length
            sortlist.Add(oneEntry)
        Next
        sortlist.Sort(New icompFoldersByDepthDescByPath)
        For In0 = 0 To sortlist.Count - 1
            Dim movedone As Boolean = False
            For trinCnt = 1 To 20
                Try
                    ' With ThrowException, a user cancel in the shell dialog raises an exception,
                    ' ends the attempts and counts as a failure.
                    Microsoft.VisualBasic.FileIO.FileSystem.MoveDirectory(sortlist.Item(In0).path0, sortlist.Item(In0).path1, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                    movedone = True
                Catch excancel As OperationCanceledException
                    Exit For
                Catch
                    Thread.Sleep(tryMoveDelay)
                    Continue For
                End Try
                Exit For
            Next
            If movedone Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    reportLines.Add(sortlist.Item(In0).path0)
                    reportLines.Add(failLabel & failCount)
                    reportLines.Add("")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Merges paired folders interactively, moving the deeper folder of each pair into the other,
    ''' or Path0 into Path1 on a tie. Successes go to successCount. Failures are tallied in
    ''' failCount by code, which needs at least three slots, and failLabel supplies the matching
    ''' texts. procOption must be 0 or 1, since it indexes confirmSubjs.
    ''' </summary>
    Private Sub mergeFoldersByDepth(ByVal DoReport As Boolean,
                                ByVal reportLines As List(Of String),
                                ByRef successCount As Integer,
                                ByRef failCount() As Integer,
                                ByVal failLabel() As String,
                                ByVal Path0 As List(Of String),
                                ByVal Path1 As List(Of String),
                                ByVal procOption As Integer)
        '  procOption: if 0 => SameName, if 1 => SimilName
        '  failRetCode: 0 : user Cancel, 1 : folderNotExisting, 2 : generic fail
        If Path0.Count = 0 Then Exit Sub
        Dim confirmSubjs() As String = {ttUcInteractivelyMergeSameNameFolders, ttUcInteractivelyMergeSimilNameFolders}
        Dim confirmQuestion As String = ""
        confirmQuestion = confirmSubjs(procOption) & " :  " & Path0.Count & vbCrLf & vbCrLf _
                        & ttUcDoYouWantToInterConfiAll & vbCrLf & vbCrLf _
                        & ttUcYes & " :  " & ttUcFoldersMergeAndFilesReplacement & vbCrLf _
                        & ttUcNo & " :  " & ttUcOnlyFilesReplacement
        Dim confirmCaption As String = mainFormCaption & "- " & ttUcMergeDupliFolders
        ' vbOKCancel Or vbAbortRetryIgnore equals vbYesNoCancel, so the box offers Yes, No and
        ' Cancel. Yes asks again before every merge, No merges all pairs without further
        ' questions, and Cancel returns before anything is counted.
        Dim ButtonPressed As MsgBoxResult = MsgBox(confirmQuestion,
                                                  vbOKCancel Or
                                                  vbInformation Or
                                                  vbAbortRetryIgnore Or
                                                  vbSystemModal,
                                                  confirmCaption)
        If ButtonPressed = MsgBoxResult.Cancel Then Exit Sub
        Dim ConfirmOneByOne As Boolean = ButtonPressed = MsgBoxResult.Yes
        Dim sortlist As New List(Of sPathsWithDepth)
        For In0 = 0 To Path0.Count - 1
            Dim oneEntry As New sPathsWithDepth
            Dim depth0 As Integer = Path0.Item(In0).Length - Path0.Item(In0).Replace(pDSc, "").Length
            Dim depth1 As Integer = Path1.Item(In0).Length - Path1.Item(In0).Replace(pDSc, "").Length
            If depth1 > depth0 Then
                oneEntry.path0 = Path1.Item(In0)
                oneEntry.path1 = Path0.Item(In0)
                oneEntry.depth = depth1
            Else
                oneEntry.path0 = Path0.Item(In0)
                oneEntry.path1 = Path1.Item(In0)
                oneEntry.depth = depth0
            End If
            sortlist.Add(oneEntry)
        Next
        sortlist.Sort(New icompFoldersByDepthDescByPath)
        Dim allCount As Integer = sortlist.Count
        For In0 = 0 To allCount - 1
            Dim curPath0 As String = sortlist.Item(In0).path0
            Dim curPath1 As String = sortlist.Item(In0).path1
            Dim ConfirmMerge As Boolean = True
            Dim movedone As Boolean = False
            Dim failRetCode As Integer = 2
            If ConfirmOneByOne Then
                Dim confirmQuestion1 As String = ttUcConfirmMergeFolder & "  # " & (In0 + 1) & " / " & allCount & " : " & vbCrLf & vbCrLf _
                                & ">  " & IO.Path.GetFileName(curPath0) & " " & vbCrLf _
                                & IO.Path.GetDirectoryName(curPath0) & vbCrLf & vbCrLf _
                                & ttLcWithExistFolder & " : " & vbCrLf & vbCrLf _
                                & ">  " & IO.Path.GetFileName(curPath1) & " " & vbCrLf _
                                & IO.Path.GetDirectoryName(curPath1)
                Dim confirmCaption1 As String = mainFormCaption & "- " & ttUcMergeFolder & " "
                ' Here vbCritical Or vbQuestion equals the exclamation icon value, and the buttons
                ' are again Yes, No and Cancel.
                Dim ButtonPressed1 As MsgBoxResult = MsgBox(confirmQuestion1,
                                                vbOKCancel Or
                                                vbCritical Or
                                                vbQuestion Or
                                                vbAbortRetryIgnore Or
                                                vbSystemModal,
                                                confirmCaption1)
                Select Case ButtonPressed1
                    Case MsgBoxResult.Yes
                        ConfirmMerge = True
                    Case MsgBoxResult.No
                        ' Declining one merge counts it under code 0, the same bucket as a cancel
                        ' in the shell dialog, and it appears in the report.
                        ConfirmMerge = False
                        movedone = False
                        failRetCode = 0
                    Case MsgBoxResult.Cancel
                        ' Cancel stops the whole run: merges already done stay counted, and the
                        ' remaining pairs are neither attempted nor counted.
                        Exit Sub
                End Select
            End If
            If ConfirmMerge Then
                Try
                    ' Unlike the other folder routines, each merge gets a single attempt with no
                    ' retry, and the exception type chooses the failure code.
                    Microsoft.VisualBasic.FileIO.FileSystem.MoveDirectory(curPath0, curPath1, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                    movedone = True
                Catch excancel As OperationCanceledException
                    movedone = False
                    failRetCode = 0
                Catch ex1 As IO.DirectoryNotFoundException
                    movedone = False
                    failRetCode = 1
                Catch ex As Exception
                    movedone = False
                    failRetCode = 2
                End Try
            End If
            If movedone Then
                successCount += 1
            Else
                failCount(failRetCode) += 1
                If DoReport Then
                    reportLines.Add(curPath0)
                    reportLines.Add(curPath1)
                    reportLines.Add(failLabel(failRetCode) & failCount(failRetCode))
                    reportLines.Add("")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs when the find-duplicates worker finishes; e.Result must hold the worker's parsFindDups.
    ''' Its flags are strings read as true when their first character is "1". The handler clears the
    ''' busy state and refreshes the list.
    ''' </summary>
    Private Sub bkwFindDups_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim Params As parsFindDups = CType(e.Result, parsFindDups)
        Dim PreviewOnly As Boolean = Params.PreviewOnly(0) = "1"
        processingFile = False
        refreshList()
        ' Only a real run re-enables the watchers and reloads related folders; a preview leaves
        ' them as they are.
        If Not PreviewOnly Then
            checkFilesChangesFSW.EnableRaisingEvents = True
            relatedFolders()
            checkFoldersChangesFSW.EnableRaisingEvents = True
            txtFolderOutBackup = ""
            ' The output folder field is processed again through its Leave handler, after its
            ' backup value has been cleared.
            txtFolderOut_Leave(Nothing, New System.EventArgs)
            checkFolderOutChangesFSW.EnableRaisingEvents = True
        End If

        ' Without a report file name, or with NoMessage set, no summary is shown.
        If Params.reportFile = "" Then Exit Sub
        Dim NoMessage As Boolean = Params.NoMessage(0) = "1"
        If NoMessage Then Exit Sub
        Dim ProcFiles As Boolean = Params.ProcFiles(0) = "1"
        Dim ProcFolders As Boolean = Params.ProcFolders(0) = "1"
        Dim DoReport As Boolean = Params.DoReport(0) = "1"
        Dim ProcMergeFoldSameName As Boolean = Params.procFoldSameName(0) = "1"
        Dim ProcMergeFoldSimiName As Boolean = Params.procFoldSimiName(0) = "1"
        Dim ProcMergeFoldByUser As Boolean = Params.procFoldMergeByUser(0) = "1"
        Dim ProcRemoveFoldSuffix As Boolean = Params.procFoldRemoveSuffix(0) = "1"
        Dim ProcDups As Boolean = Params.procDups(0) = "1"
        Dim ProcSameSizeTime As Boolean = Params.procSameSizeTime(0) = "1"
        Dim ProcSameSizeName As Boolean = Params.procSameSizeName(0) = "1"
        Dim ProcSameNameOnly As Boolean = Params.procSameNameOnly(0) = "1"
        Dim allFilesWord As String = If(Params.AllFilesTypes(0) = "1",
                            ttUcFiles,
                            getCurTypeWord(True, True))
        ' message1 holds the folder and file totals; the file line uses the singular wording when
        ' exactly one folder was scanned.
        Dim message1 As String = ttUcTotalFolders & " :  " & Params.foldersCount & vbCrLf
        If ProcFiles Then
            If Params.foldersCount = 1 Then
                message1 &= allFilesWord & " " & ttLcInFolder & " :  " & Params.filesCount & vbCrLf
            Else
                message1 &= allFilesWord & " " & ttLcInFolders & " :  " & Params.filesCount & vbCrLf
            End If
        End If
        Dim message2 As String = ""
        If PreviewOnly Then message2 &= vbCrLf & "- " & ttUcPreviewOnly & " -" & vbCrLf
        If ProcFolders Then
            message2 &= vbCrLf
            If ProcRemoveFoldSuffix Then
                message2 &= ttUcSuffixesDuplicate & " :  " & Params.foldRemoveSuffixCount & vbCrLf
                ' The nested single-line Ifs add the outcome line only when the count is positive
                ' and the run was not a preview.
                If Params.foldRemoveSuffixCount > 0 Then If Not PreviewOnly Then message2 &= ttUcRemoved & vbCrLf & vbCrLf
                message2 &= ttUcDuplicateFilesFolders & " :  " & Params.foldRestoreDupsCount & vbCrLf
                If Params.foldRestoreDupsCount > 0 Then If Not PreviewOnly Then message2 &= ttUcRestored & vbCrLf & vbCrLf
            Else
                If ProcMergeFoldSameName Then
                    message2 &= ttUcSameNameFolders & " :  " & Params.foldSameNameCount & vbCrLf
                    ' In a single-line If chain the Else belongs to the innermost If. So with a
                    ' positive count outside preview this reports either interactive merging or
                    ' the added suffix, and otherwise adds nothing.
                    If Params.foldSameNameCount > 0 Then If Not PreviewOnly Then If ProcMergeFoldByUser Then message2 &= ttUcMergedInteractively & vbCrLf & vbCrLf Else message2 &= ttUcAddedSuffix & " '" & foldSameNameSuffix & "'" & vbCrLf & vbCrLf
                End If
                If ProcMergeFoldSimiName Then
                    message2 &= ttUcSimilarNameFolders & " :  " & Params.foldSimiNameCount & vbCrLf
                    If Params.foldSimiNameCount > 0 Then If Not PreviewOnly Then If ProcMergeFoldByUser Then message2 &= ttUcMergedInteractively & vbCrLf & vbCrLf Else message2 &= ttUcAddedSuffix & " '" & foldSimiNameSuffix & "'" & vbCrLf & vbCrLf
                End If
            End If
            If Params.failFoldRenCount > 0 Then message2 &= ttUcFoldersSuffiErrors & " :  " & Params.failFoldRenCount & vbCrLf & vbCrLf
            If Params.failRestoreDupsCount > 0 Then message2 &= ttUcDuplicateFilesRestoErrors & " :  " & Params.failRestoreDupsCount & vbCrLf & vbCrLf
            ' Codes 1 and 2 from mergeFoldersByDepth (folder missing, other error) are reported
            ' together as merge errors. Code 0 (declined or cancelled) is shown separately as
            ' cancelled.
            Dim totFailMerSim As Integer = Params.failMergeFolderCount(1) + Params.failMergeFolderCount(2)
            If totFailMerSim > 0 Then message2 &= ttUcFoldersMergeErrors & " :  " & totFailMerSim & vbCrLf & vbCrLf
            If Params.failMergeFolderCount(0) > 0 Then message2 &= ttUcCanceled & " :  " & Params.failMergeFolderCount(0) & vbCrLf & vbCrLf
        End If
        If ProcFiles Then
            message2 &= vbCrLf
            If ProcDups Then
                message2 &= ttUcDuplicateFiles & " :  " & Params.dupsCount & vbCrLf
                If Params.dupsCount > 0 Then If Not PreviewOnly Then message2 &= ttUcMovedToFolders & " :  .\..." & Params.dupsFolder & vbCrLf & vbCrLf
            End If
            If ProcSameSizeTime Then
                message2 &= ttUcSameSizeAndModifDate & " :  " & Params.dupsSameSizeTimeCount & vbCrLf
                If Params.dupsSameSizeTimeCount > 0 Then If Not PreviewOnly Then message2 &= ttUcMovedToFolders & " :  .\..." & Params.sameSizeTimeFolder & vbCrLf & vbCrLf
            End If
            If ProcSameSizeName Then
                message2 &= ttUcSameSizeSameOrSimilName & " :  " & Params.dupsSameSizeNameCount & vbCrLf
                If Params.dupsSameSizeNameCount > 0 Then If Not PreviewOnly Then message2 &= ttUcMovedToFolders & " :  .\..." & Params.sameSizeNameFolder & vbCrLf & vbCrLf
            End If
            If ProcSameNameOnly Then
                message2 &= ttUcSameNameOnly & " :  " & Params.dupsSameNameOnlyCount & vbCrLf
                If Params.dupsSameNameOnlyCount > 0 Then If Not PreviewOnly Then message2 &= ttUcMovedToFolders & " :  .\..." & Params.sameNameOnlyFolder & vbCrLf & vbCrLf
            End If
            If Params.failCount > 0 Then message2 &= ttUcFilesAccesErrors & " :  " & Params.failCount & vbCrLf & vbCrLf
        End If
        ' Trailing line breaks are trimmed so exactly one blank line comes before the report
        ' location note.
        If DoReport Then message2 = message2.TrimEnd(vbCrLf.ToCharArray) & vbCrLf & vbCrLf & ttUcReportSavedInDocuments & pDSc & reportsDocsFolder & "'"
        Dim resultCaption As String = mainFormCaption & "- " & ttUcDuplicates & " "
        MsgBox(message1 & message2, MsgBoxStyle.Information, resultCaption)
    End Sub

    ''' <summary>
    ''' Starts a background rename job on the current input folder unless another operation is
    ''' running. The report goes into the user's documents folder, named "#" plus the folder name,
    ''' the type word and the rename report label, with a .txt extension.
    ''' </summary>
    Friend Sub processOrgNames(ByRef procPars As parsOrgNames)
        If processingFile Then Exit Sub
        procPars.fromDirectory = folderInPath
        procPars.toDirectory = folderInPath
        procPars.reportFile = getUserDocsFolderPath().TrimEnd(pDSc) & pDSc _
                            & "#" & IO.Path.GetFileName(folderInPath) & "-" & getCurTypeWord(True, True) _
                            & "-" & ttUcRenameReport & ".txt"
        Dim OverwriteReport As Boolean = procPars.OverwriteRep(0) = "1"
        If Not OverwriteReport Then getNoCollisionFilename(procPars.reportFile, 0)

        Dim bkw As New BackgroundWorker()
        AddHandler bkw.DoWork, AddressOf bkwOrgMedia_DoWork
        AddHandler bkw.RunWorkerCompleted, AddressOf bkwOrgMedia_RunWorkerCompleted
        ' The file watcher is turned off for the job so the job's own renames don't fire change
        ' events. The folder watcher is turned off only when folders are really processed, not in
        ' preview.
        checkFilesChangesFSW.EnableRaisingEvents = False
        Dim Doing As Boolean = procPars.ProcFolders(0) = "1"
        Dim PreviewOnly As Boolean = procPars.PreviewOnly(0) = "1"
        If Doing And Not PreviewOnly Then checkFoldersChangesFSW.EnableRaisingEvents = False
        ' processingFile is set before the worker starts, so a second call returns at the first
        ' line until the flag is cleared again.
        processingFile = True
        updateListFrame()

        bkw.RunWorkerAsync(procPars)
    End Sub

End Class
