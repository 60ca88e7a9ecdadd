' Compares a source directory tree with a destination tree on a background worker and, unless
' preview only is set, brings the destination in line by renaming, copying, creating,
' time-stamping or deleting folders and files, while building a text report and totals. The folder
' stage merges both trees' relative paths, each tagged with its origin, into one sorted array. It
' then runs neighbour-comparison passes in a fixed order (same name, similar name, then whatever
' is left), and each pass blanks the entries it pairs so that later passes see only the rest. The
' file stage pairs up matching relative folders, runs up to seven file passes for each pair, and
' marks claimed files with origin -1. Counts go back to the caller in the parameter object through
' e.Result, and report lines gather in one list, written to the report file once at the start and
' appended once at the end.
Imports System.ComponentModel
Imports System.IO

Partial Friend Class Form1
    Inherits Form

    ''' <summary>
    ''' Runs as the BackgroundWorker DoWork handler: e.Argument must be a parsMatchPaths, and in
    ''' every path that reaches the end or the early exit the same object is returned through
    ''' e.Result for the completion handler. Folder processing, when enabled, finishes before file
    ''' processing begins, so folders created, copied or renamed by the folder stage already exist
    ''' when the file stage lists folders again. A report write failure at the start ends the method
    ''' at once; a failure at the end only clears pars.reportFile.
    ''' </summary>
    Private Sub bkwMatchPaths_DoWork(sender As Object, e As DoWorkEventArgs)
        ' CType throws if the argument is any other type, and nothing in this method catches that.
        Dim pars As parsMatchPaths = CType(e.Argument, parsMatchPaths)

        ' -- setup procedure
        Dim procFiles As Boolean = (pars.ProcFiles(0) = "1")
        ' Every option arrives as text and is on only when its item at index 0 equals "1"; any
        ' other value there, such as "0", leaves the option off.
        Dim procFolders As Boolean = (pars.ProcFolders(0) = "1")
        Dim includeSubFolders As Boolean = (pars.IncludeSubFolders(0) = "1")
        Dim allFilesTypes As Boolean = (pars.AllFilesTypes(0) = "1")
        Dim doReport As Boolean = (pars.DoReport(0) = "1")
        Dim previewOnly As Boolean = (pars.PreviewOnly(0) = "1")

        ' Folder switches, judged by their use below: whether each of the three folder passes
        ' counts and acts, whether time stamps are copied after each pass, whether source-only
        ' folders are created empty through createFolders rather than copied through copyFolders,
        ' and whether destination-only folders are deleted.
        Dim procFoldSameName As Boolean = (pars.procFoldSameName(0) = "1")
        Dim procFoldSimiName As Boolean = (pars.procFoldSimiName(0) = "1")
        Dim procFoldDiffName As Boolean = (pars.procFoldDiffName(0) = "1")
        Dim procFoldCopyTime As Boolean = (pars.procFoldCopyTime(0) = "1")
        Dim procFoldOnlyStruct As Boolean = (pars.procFoldOnlyStruct(0) = "1")
        Dim procFoldDelDiffOut As Boolean = (pars.procFoldDelDiffOut(0) = "1")

        ' File pass switches. The passes run in this order: identical, same size and time with
        ' similar name, same size and time, same size and name, same size with similar name, same
        ' name only, and the remainder. procSameSizeNameCopyTime is not a pass: it picks
        ' time-stamp copying over file copying in the two same-size, different-time passes.
        Dim procMatchAll As Boolean = (pars.procMatchAll(0) = "1")
        Dim procSameSizeTimeSimiName As Boolean = (pars.procSameSizeTimeSimiName(0) = "1")
        Dim procSameSizeTime As Boolean = (pars.procSameSizeTime(0) = "1")
        Dim procSameSizeName As Boolean = (pars.procSameSizeName(0) = "1")
        Dim procSameSizeSimiName As Boolean = (pars.procSameSizeSimiName(0) = "1")
        Dim procSameSizeNameCopyTime As Boolean = (pars.procSameSizeNameCopyTime(0) = "1")
        Dim procSameNameOnly As Boolean = (pars.procSameNameOnly(0) = "1")
        Dim procDiffSizeTimeName As Boolean = (pars.procDiffSizeTimeName(0) = "1")

        ' procTryMoveFromParent sends source-only files to moveFilesFromParent instead of
        ' copyFiles; procDelDiffOut makes the remainder pass delete destination-only files instead
        ' of just listing them.
        Dim procTryMoveFromParent As Boolean = (pars.procTryMoveFromParent(0) = "1")
        Dim procDelDiffOut As Boolean = (pars.procDelDiffOut(0) = "1")

        ' reportNote collects every report line until the final append; summaryRepNote holds the
        ' folder summary separately so it can be placed after the folder section and again inside
        ' the global statistics.
        Dim reportNote As New List(Of String)
        Dim summaryRepNote As New List(Of String)

        ' -- writing initial report data
        If doReport Then
            ' This header goes out through WriteAllLines, so any existing report file is replaced
            ' and starts with these lines; everything else is appended in a single AppendAllLines
            ' call at the very end.
            reportNote.Add("")
            reportNote.Add(mainFormCaptionMini)
            reportNote.Add(reportSubBreakLine)
            reportNote.Add("")
            reportNote.Add(" " & ttUcSynchronizePaths)
            Try
                File.WriteAllLines(pars.reportFile, reportNote)
                ' Cleared so that the final append does not write the header a second time.
                reportNote.Clear()
            Catch ex As Exception
                ' If the report file cannot be written, nothing else runs: the message is shown,
                ' reportFile is emptied, and pars is returned with none of this run's counts
                ' added.
                Dim msg As String = ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message
                Dim capt As String = mainFormCaption
                MsgBox(msg, MsgBoxStyle.Critical, capt)
                pars.reportFile = ""
                e.Result = pars
                Exit Sub
            End Try
        End If

        ' -- CHECKING FOLDERS

        Dim foldersCount As Integer() = New Integer(1) {}
        ' Index 0 holds the source figure and index 1 the destination figure, in this and every
        ' two-item counter that follows.
        Dim filesCount As Integer() = New Integer(1) {}
        ' Starts at 1 for the root pair; only the file stage recomputes it.
        Dim matchPathsCount As Integer = 1

        ' -- showing path sections
        Dim dirSectionCaptions As New List(Of String)
        dirSectionCaptions.Add(ttUcFoldersOnlyInSourcFolder)
        dirSectionCaptions.Add(ttUcFoldersOnlyInDestiFolder)
        ' Builds a left-aligned composite format whose width is what maxStrLen returns for the two
        ' captions, so both caption rows line up. For a width of 30, "{0, -30}" pads each caption
        ' with trailing spaces to 30 characters before the colon is appended.
        Dim dirSectionStrFormat As String = "{0, -" & maxStrLen(dirSectionCaptions) & "}"

        Dim filesSectionCaptions As New List(Of String)
        filesSectionCaptions.Add(ttUcFilesOnlyInSourcFolder)
        filesSectionCaptions.Add(ttUcFilesOnlyInDestiFolder)
        ' Same alignment scheme for the two file captions, used in the per-pair summaries and
        ' again in the global statistics.
        Dim filesSectionStrFormat As String = "{0, -" & maxStrLen(filesSectionCaptions) & "}"

        If procFolders Then

            ' -- declaring variables
            Dim foldSameNameCount As Integer = 0
            ' Result counters. In preview only they are copied from the matching Found counters.
            ' In a live run they are the variables handed to renFolders, copyFolders,
            ' createFolders, copyFoldersTimeStamp or delFolders, and those calls are the only
            ' place here that can change the TS and fail counters.
            Dim foldSameNameTSCount As Integer = 0
            Dim foldSimiNameCount As Integer = 0
            Dim foldSimiNameTSCount As Integer = 0
            ' Index 0 counts source-only folders and index 1 destination-only folders.
            Dim foldDiffNameCount As Integer() = New Integer(1) {}
            Dim foldDiffNameTSCount As Integer = 0
            Dim failFoldRenCount As Integer = 0
            Dim failFoldCopyCount As Integer = 0
            Dim failFoldCreateOutCount As Integer = 0
            Dim failFoldCopyTimeCount As Integer = 0
            Dim failFoldDelDiffOutCount As Integer = 0
            ' Found counters record what each scan detected, independent of whether any operation
            ' was carried out afterwards.
            Dim foldSameNameFound As Integer = 0
            Dim foldSimiNameFound As Integer = 0
            Dim foldDiffNameFound As Integer() = New Integer(1) {}

            Dim headerNote As String = "  -- " & ttLcSameName & " : "
            Dim headerNote2 As String = "  -- " & ttLcSimilarNameOrCaseDifferent & " : "
            Dim headerNote3 As String = "  -- " & ttLcNoMatch & " : "
            ' The (!) headers are handed to the operation calls together with the section list
            ' those calls report into: headerNote4 to renFolders, headerNote5 to copyFolders,
            ' headerNote6 to every copyFoldersTimeStamp call, headerNote7 to delFolders and
            ' headerNote8 to createFolders.
            Dim headerNote4 As String = "  -- (!) " & ttLcNotRenamFoldeAccesError & " : "
            Dim headerNote5 As String = "  -- (!) " & ttLcNotCopieFoldeAccesError & " : "
            Dim headerNote6 As String = "  -- (!) " & ttLcTimeStampNotCopieFoldeAccesError & " : "
            Dim headerNote7 As String = "  -- (!) " & ttLcNotDeletFoldeAccesError & " : "
            Dim headerNote8 As String = "  -- (!) " & ttLcNotCreatFoldeAccesError & " : "


            ' -- getting folder lists
            Dim fromFolders As List(Of String) = getAllSubFoldersSync(pars.fromDirectory)
            ' The code treats item 0 of each list as the root folder itself, so a count of 1 means
            ' that side has no subfolders, and every loop over these lists starts at 1.
            Dim toFolders As List(Of String) = getAllSubFoldersSync(pars.toDirectory)
            foldersCount(0) = fromFolders.Count
            foldersCount(1) = toFolders.Count

            ' -- processing folders if more than one folder, i.e. at least one subfolder
            If doReport Then
                reportNote.Add("")
                reportNote.Add(reportTitleLine(ttUcFolders))
                Dim dirSectionCaptions2 As New List(Of String)
                dirSectionCaptions2.Add(ttUcPathIn)
                dirSectionCaptions2.Add(ttUcFolders)
                dirSectionCaptions2.Add(ttUcPathOut)
                Dim dirSectionStrFormat2 As String = "{0, -" & maxStrLen(dirSectionCaptions2) & "}"
                reportNote.Add("")
                reportNote.Add(String.Format(dirSectionStrFormat2, ttUcPathIn) & " : " & pars.fromDirectory)
                ' The root is left out of the shown figure: a list of 5 entries reports 4 folders.
                reportNote.Add(String.Format(dirSectionStrFormat2, ttUcFolders) & " : " & (foldersCount(0) - 1))
                reportNote.Add("")
                reportNote.Add(String.Format(dirSectionStrFormat2, ttUcPathOut) & " : " & pars.toDirectory)
                reportNote.Add(String.Format(dirSectionStrFormat2, ttUcFolders) & " : " & (foldersCount(1) - 1))
                ' The preview note or the nothing-to-match note depends on whether at least one
                ' side has a subfolder; two bare roots leave nothing to pair in this stage.
                If foldersCount(0) > 1 OrElse foldersCount(1) > 1 Then
                    If previewOnly Then
                        reportNote.Add("")
                        reportNote.Add("- " & ttUcPreviewOnly & " -")
                    End If
                Else
                    reportNote.Add("")
                    reportNote.Add(" - " & ttUcNoFoldeToMatch & " -")
                End If
            End If


            ' ...... PROCESSING FOLDERS

            If foldersCount(0) > 1 OrElse foldersCount(1) > 1 Then

                ' -- setting origin info for every path
                Dim fromFoldersWthOrig As New List(Of sPathWithOrigin)
                ' FoldArr2 is reused as scratch space each time consumed entries are filtered out
                ' of FoldArr.
                Dim FoldArr2 As New List(Of sPathWithOrigin)

                ' -- eliminating root paths info
                Dim fromRootPath As String = fromFolders(0)
                ' Replace strips every occurrence of the root text, leaving paths relative to
                ' their own root so that source and destination entries become directly
                ' comparable. For root C:\Src, C:\Src\Docs\Old becomes \Docs\Old. Source entries
                ' get origin 0.
                For i = 1 To foldersCount(0) - 1
                    Dim pthOrig As New sPathWithOrigin With {
                            .path = fromFolders(i).Replace(fromRootPath, ""),
                            .origin = 0}
                    fromFoldersWthOrig.Add(pthOrig)
                Next
                Dim toRootPath As String = toFolders(0)
                ' Destination entries, tagged origin 1, go into the same list, so that one sort
                ' interleaves both trees.
                For i = 1 To foldersCount(1) - 1
                    Dim pthOrig As New sPathWithOrigin With {
                            .path = toFolders(i).Replace(toRootPath, ""),
                            .origin = 1}
                    fromFoldersWthOrig.Add(pthOrig)
                Next

                ' -- comparing from and to

                ' -- sorting folders
                fromFoldersWthOrig.Sort(New icompPathWOriByPathByOrigin)

                ' -- converting list to array
                Dim FoldArr() As sPathWithOrigin = fromFoldersWthOrig.ToArray

                ' -- declaring variables for folder actions
                Dim sameNameFolderPathIn As New List(Of String)
                ' The paired lists are used index by index: item k of a PathIn list and item k of
                ' its PathOut list describe one operation, so both must always be added together
                ' and in the same order.
                Dim sameNameFolderPathOut As New List(Of String)
                Dim simiNameFolderPathIn As New List(Of String)
                Dim simiNameFolderPathOut As New List(Of String)
                Dim simiNameTSFolderPathIn As New List(Of String)
                Dim simiNameTSFolderPathOut As New List(Of String)
                Dim onlyInFolderPathIn As New List(Of String)
                Dim onlyInFolderPathOut As New List(Of String)
                ' onlyOutFolderPath holds absolute paths of destination-only folders for deletion
                ' and has no partner list.
                Dim onlyOutFolderPath As New List(Of String)

                ' -- comparing & processing
                Dim onlyMove As Boolean = True
                ' The same-name section is collected in its own list and joins reportNote only
                ' when foldSameNameCount is above zero, so an empty section leaves no header
                ' behind.
                Dim foldSameNameList As New List(Of String)
                If doReport AndAlso procFoldSameName Then
                    foldSameNameList.Add("")
                    foldSameNameList.Add(" = " & ttUcName)
                    foldSameNameList.Add("")
                End If

                ' Neighbour scan: each entry is compared only with the next one, so a pair is
                ' found only when the sort by icompPathWOriByPathByOrigin leaves a source entry
                ' directly before its destination twin. FoldArr is never empty here, because at
                ' least one side had a subfolder.
                Dim folder As sPathWithOrigin = FoldArr(0)
                Dim follow As sPathWithOrigin
                For i = 1 To FoldArr.Count - 1

                    ' --- setting current and following folders
                    follow = FoldArr(i)
                    Dim cmpSame As Boolean = False

                    ' --- excluding comparison with empty 
                    If folder.path <> "" Then

                        ' --- getting parent paths and names
                        Dim fromF As String = FileIO.FileSystem.GetParentPath(folder.path).ToLower
                        ' Parent paths are compared ignoring case, but the folder names just below
                        ' are compared exactly. Folders whose names differ only in case are
                        ' therefore not paired here; they are left for the similar-name pass.
                        Dim toF As String = FileIO.FileSystem.GetParentPath(follow.path).ToLower
                        cmpSame = (fromF = toF)
                        cmpSame = cmpSame AndAlso FileIO.FileSystem.GetName(folder.path) =
                            FileIO.FileSystem.GetName(follow.path)
                        ' Only a source entry followed by a destination entry counts, so two
                        ' destination entries in a row, or the reverse order, never pair.
                        cmpSame = cmpSame AndAlso folder.origin = 0 AndAlso follow.origin = 1

                    End If

                    ' --- collecting folder from -> to 
                    If cmpSame Then

                        ' The pairing and removal below run whether or not procFoldSameName is
                        ' set, so identical folders never reach the similar-name or different-name
                        ' passes; the option only controls counting, reporting and the time-stamp
                        ' copy.
                        foldSameNameFound += 1
                        If doReport AndAlso procFoldSameName Then
                            foldSameNameList.Add(folder.path)
                        End If

                        ' Root paths are put back in front to give absolute paths for the
                        ' time-stamp copy: source folders go into PathIn and their destination
                        ' twins into PathOut.
                        sameNameFolderPathIn.Add(fromRootPath & folder.path)
                        sameNameFolderPathOut.Add(toRootPath & follow.path)

                        ' --- clearing compared folders
                        FoldArr(i).path = ""
                        ' Both array entries are blanked to mark them consumed. follow is blanked
                        ' too, so that once it becomes folder the empty-path test skips it and the
                        ' destination entry cannot pair again with the next one.
                        FoldArr(i - 1).path = ""
                        follow.path = ""

                    End If

                    ' --- increasing cycle
                    folder = follow

                Next

                ' -- clearing empty
                FoldArr2.Clear()
                ' Compacts the array to the unmatched entries. Their order is kept, so the next
                ' scan can start without sorting again.
                For Each fold In FoldArr
                    If fold.path <> "" Then
                        FoldArr2.Add(fold)
                    End If
                Next
                FoldArr = FoldArr2.ToArray

                If procFoldSameName Then
                    ' Both branches take the count from the pairs found; only a live run also
                    ' copies time stamps, and only when that option is on.
                    If previewOnly Then
                        foldSameNameCount = foldSameNameFound
                    Else
                        foldSameNameCount = foldSameNameFound
                        If procFoldCopyTime Then
                            ' Copies time stamps from each source folder to its same-name
                            ' destination folder. foldSameNameTSCount and failFoldCopyTimeCount
                            ' change here only through this call.
                            copyFoldersTimeStamp(doReport, foldSameNameList, foldSameNameTSCount, failFoldCopyTimeCount,
                                                 headerNote6, sameNameFolderPathIn, sameNameFolderPathOut)
                        End If
                    End If
                End If

                ' -- WRITING REPORT
                If doReport AndAlso procFoldSameName Then
                    ' The section is added only if something was found; the time-stamp note is
                    ' added only outside preview and only when the copy reported at least one
                    ' folder.
                    If foldSameNameCount > 0 Then
                        foldSameNameList.Add("")
                        foldSameNameList.Add(" = " & ttUcName & " : " & foldSameNameCount)
                        If Not previewOnly Then
                            If foldSameNameTSCount > 0 Then
                                foldSameNameList.Add("")
                                foldSameNameList.Add(msgMatchCopiedFoldersTS)
                            End If
                        End If
                        foldSameNameList.Add("")
                        foldSameNameList.Add(reportSubBreakLine)
                        reportNote.AddRange(foldSameNameList)
                    End If
                End If


                ' ***** sim names *****

                If procFoldSimiName Then

                    ' -- header for num file op messages
                    Dim startNote6 As New List(Of String)
                    ' startNote6 gathers the whole similar-name section: the pairs from both
                    ' scans, any lines added by the operation calls, and the closing totals.
                    If doReport Then
                        startNote6.Add("")
                        startNote6.Add(" ~ " & ttUcName)
                        startNote6.Add("")
                    End If

                    ' -- find similar names
                    If FoldArr.Count > 0 Then

                        ' First similar-name scan over the remaining entries in sorted order.
                        ' Parents must match ignoring case, origins must differ, and
                        ' areSimilarTexts decides on the two folder names, with its third argument
                        ' True.
                        folder = FoldArr(0)
                        For i = 1 To FoldArr.Count - 1

                            ' --- setting current and following folders
                            follow = FoldArr(i)
                            Dim cmpDiff As Boolean = False

                            ' --- excluding comparison with empty 
                            If folder.path <> "" Then

                                ' --- getting parent paths
                                Dim fromF As String = FileIO.FileSystem.GetParentPath(folder.path).ToLower
                                Dim toF As String = FileIO.FileSystem.GetParentPath(follow.path).ToLower
                                cmpDiff = (fromF = toF)
                                ' Either order of origins is accepted: with differing names,
                                ' nothing fixes which member of a pair sorts first.
                                cmpDiff = cmpDiff AndAlso (folder.origin = 0 AndAlso follow.origin = 1 OrElse
                                                   folder.origin = 1 AndAlso follow.origin = 0)

                                ' --- getting folder names
                                Dim dir1 As String = FileIO.FileSystem.GetName(folder.path)
                                Dim dir2 As String = FileIO.FileSystem.GetName(follow.path)
                                cmpDiff = cmpDiff AndAlso areSimilarTexts(dir2, dir1, True)

                            End If

                            ' --- collecting folder from -> to 
                            If cmpDiff Then

                                foldSimiNameFound += 1

                                If doReport Then

                                    Dim startNote7 As New List(Of String)
                                    ' The report always lists the source folder as Orig and the
                                    ' destination folder as Dest, whichever of the two came first
                                    ' in the array.
                                    If folder.origin = 0 Then
                                        startNote7.Add(ttUcOrig & ": " & folder.path)
                                        startNote7.Add(ttUcDest & ": " & follow.path)
                                    Else
                                        startNote7.Add(ttUcOrig & ": " & follow.path)
                                        startNote7.Add(ttUcDest & ": " & folder.path)
                                    End If
                                    startNote6.AddRange(startNote7)
                                    startNote6.Add("")

                                End If

                                ' Rename lists stay inside the destination root: PathIn is the
                                ' destination folder's current path, and PathOut is the same
                                ' location under the source folder's name. If source \Photos and
                                ' destination \photo were paired, the rename would go from
                                ' toRoot\photo to toRoot\Photos.
                                If folder.origin = 0 Then
                                    simiNameFolderPathIn.Add(toRootPath & follow.path)
                                    simiNameFolderPathOut.Add(toRootPath & folder.path)
                                Else
                                    simiNameFolderPathIn.Add(toRootPath & folder.path)
                                    simiNameFolderPathOut.Add(toRootPath & follow.path)
                                End If

                                ' The time-stamp lists point from the source folder to the
                                ' destination path under the source name. That path exists only
                                ' after renFolders has run, so the rename must come before
                                ' copyFoldersTimeStamp.
                                If folder.origin = 0 Then
                                    simiNameTSFolderPathIn.Add(fromRootPath & folder.path)
                                    simiNameTSFolderPathOut.Add(toRootPath & folder.path)
                                Else
                                    simiNameTSFolderPathIn.Add(fromRootPath & follow.path)
                                    simiNameTSFolderPathOut.Add(toRootPath & follow.path)
                                End If

                                ' --- clearing compared folders
                                FoldArr(i).path = ""
                                ' Blanking works as in the same-name scan, so each folder joins at
                                ' most one similar pair.
                                FoldArr(i - 1).path = ""
                                follow.path = ""

                            End If

                            ' --- increasing cycle
                            folder = follow

                        Next

                        ' -- clearing empty
                        FoldArr2.Clear()
                        ' The leftovers are passed through reverseDirectoryName and sorted again,
                        ' so the second scan can meet neighbours that were not adjacent before.
                        For Each fold In FoldArr
                            If fold.path <> "" Then
                                fold.path = reverseDirectoryName(fold.path)
                                FoldArr2.Add(fold)
                            End If
                        Next
                        ' -- sorting folders
                        FoldArr2.Sort(New icompPathWOriByPathByOrigin)
                        ' -- converting list to array
                        FoldArr = FoldArr2.ToArray

                        ' -- find similar names on reversed paths

                        If FoldArr.Count > 0 Then

                            ' Second scan: the same tests as the first, but on the transformed
                            ' paths and with areSimilarTexts' third argument False.
                            folder = FoldArr(0)
                            For i = 1 To FoldArr.Count - 1

                                ' --- setting current and following folders
                                follow = FoldArr(i)
                                Dim cmpDiff As Boolean = False

                                ' --- excluding comparison with empty 
                                If folder.path <> "" Then

                                    ' --- getting parent paths
                                    Dim fromF As String = FileIO.FileSystem.GetParentPath(folder.path).ToLower
                                    Dim toF As String = FileIO.FileSystem.GetParentPath(follow.path).ToLower
                                    cmpDiff = (fromF = toF)
                                    cmpDiff = cmpDiff AndAlso (folder.origin = 0 AndAlso follow.origin = 1 OrElse
                                            folder.origin = 1 AndAlso follow.origin = 0)

                                    ' --- getting folder names
                                    Dim naked1 As String = FileIO.FileSystem.GetName(folder.path)
                                    Dim naked2 As String = FileIO.FileSystem.GetName(follow.path)
                                    cmpDiff = cmpDiff AndAlso areSimilarTexts(naked2, naked1, False)

                                End If

                                ' --- collecting folder from -> to 
                                If cmpDiff Then

                                    foldSimiNameFound += 1
                                    ' Paths go through reverseDirectoryName a second time before
                                    ' they are used for the report and the real operations, so the
                                    ' code relies on a second application giving back the
                                    ' untransformed relative path.
                                    Dim path1 As String = reverseDirectoryName(folder.path)
                                    Dim path2 As String = reverseDirectoryName(follow.path)

                                    If doReport Then

                                        Dim startNote7 As New List(Of String)
                                        If folder.origin = 0 Then
                                            startNote7.Add(ttUcOrig & ": " & path1)
                                            startNote7.Add(ttUcDest & ": " & path2)
                                        Else
                                            startNote7.Add(ttUcOrig & ": " & path2)
                                            startNote7.Add(ttUcDest & ": " & path1)
                                        End If
                                        startNote6.AddRange(startNote7)
                                        startNote6.Add("")

                                    End If

                                    ' Same list layout as in the first scan, built from path1 and
                                    ' path2: rename within the destination root to the source
                                    ' name, then copy the time stamp from the source folder to
                                    ' that new name.
                                    If folder.origin = 0 Then
                                        simiNameFolderPathIn.Add(toRootPath & path2)
                                        simiNameFolderPathOut.Add(toRootPath & path1)
                                    Else
                                        simiNameFolderPathIn.Add(toRootPath & path1)
                                        simiNameFolderPathOut.Add(toRootPath & path2)
                                    End If

                                    If folder.origin = 0 Then
                                        simiNameTSFolderPathIn.Add(fromRootPath & path1)
                                        simiNameTSFolderPathOut.Add(toRootPath & path1)
                                    Else
                                        simiNameTSFolderPathIn.Add(fromRootPath & path2)
                                        simiNameTSFolderPathOut.Add(toRootPath & path2)
                                    End If

                                    ' --- clearing compared folders
                                    FoldArr(i).path = ""
                                    FoldArr(i - 1).path = ""
                                    follow.path = ""

                                End If

                                ' --- increasing cycle
                                folder = follow

                            Next

                            ' -- clearing empty
                            FoldArr2.Clear()
                            ' The leftovers get reverseDirectoryName once more and are sorted
                            ' again. The different-name pass depends on this, because it builds
                            ' real paths straight from these entries.
                            For Each fold In FoldArr
                                If fold.path <> "" Then
                                    fold.path = reverseDirectoryName(fold.path)
                                    FoldArr2.Add(fold)
                                End If
                            Next
                            ' -- sorting folders
                            FoldArr2.Sort(New icompPathWOriByPathByOrigin)
                            ' -- converting list to array
                            FoldArr = FoldArr2.ToArray
                        End If

                        ' -- renaming folders and copying time stamps
                        If previewOnly Then
                            ' In preview only, nothing is renamed, and the count is the number of
                            ' pairs found across both scans.
                            foldSimiNameCount = foldSimiNameFound
                        Else
                            ' renFolders runs on both scans' lists at once; its results reach
                            ' foldSimiNameCount and failFoldRenCount only through this call.
                            renFolders(doReport, startNote6, foldSimiNameCount, failFoldRenCount,
                                       headerNote4, simiNameFolderPathIn, simiNameFolderPathOut)
                            If procFoldCopyTime Then
                                copyFoldersTimeStamp(doReport, startNote6, foldSimiNameTSCount, failFoldCopyTimeCount,
                                                     headerNote6, simiNameTSFolderPathIn, simiNameTSFolderPathOut)
                            End If
                        End If

                    End If

                    ' --> OPERATIONS REPORT ON FOLDERS SIMILAR NAME
                    If doReport Then
                        ' The section joins the report only when the count is above zero. When
                        ' nothing was left to scan, the count stays 0 and the section is dropped
                        ' entirely.
                        If foldSimiNameCount > 0 Then
                            startNote6.Add(" ~ " & ttUcName & " : " & foldSimiNameCount & "   " & ttLcToRenamInDestiFolder)
                            If Not previewOnly Then
                                startNote6.Add("")
                                startNote6.Add(msgMatchCopiedFoldersNames)
                                If foldSimiNameTSCount > 0 Then
                                    startNote6.Add("")
                                    startNote6.Add(msgCopiedAlsoTimeStampsFolders)
                                End If
                            End If
                            startNote6.Add("")
                            startNote6.Add(reportSubBreakLine)
                            reportNote.AddRange(startNote6)
                        End If
                    End If

                End If


                ' ***** diff names *****

                If procFoldDiffName Then

                    ' -- header for num file op messages
                    Dim headerNote9 As New List(Of String)
                    ' headerNote9 collects the different-name section: the two listings, lines
                    ' from the operation calls, and the closing totals.
                    If doReport Then
                        headerNote9.Add("")
                        headerNote9.Add(" x " & ttUcName)
                        headerNote9.Add("")
                    End If

                    ' -- COPYING ALL THE EXCLUSIVE SOURCE FOLDERS TO THE TRGT DIRECTORY
                    If FoldArr.Count > 0 Then

                        ' -- HEADER FOR FOLDERS ONLY IN SOURCE
                        Dim onlyInSourceNote As New List(Of String)
                        ' The caption plus a blank line make two items, so a count above 2 further
                        ' down means at least one source-only folder was listed.
                        onlyInSourceNote.Add(ttUcFoldersOnlyInSourcFolder & ":")
                        onlyInSourceNote.Add("")
                        ' Everything still in FoldArr is unpaired. When the similar-name pass is
                        ' off, similar pairs also remain here and show up as one source-only and
                        ' one destination-only folder.
                        For i = 0 To FoldArr.Count - 1
                            follow = FoldArr(i)
                            If follow.origin = 0 Then foldDiffNameFound(0) += 1
                            If doReport Then
                                If follow.origin = 0 Then
                                    onlyInSourceNote.Add(follow.path)
                                End If
                            End If
                            ' --- selecting folders only in source folder
                            If follow.origin = 0 Then
                                ' Each source-only folder maps to the same relative path under the
                                ' destination root: \Docs\New gives fromRoot\Docs\New as the
                                ' source and toRoot\Docs\New as the target.
                                onlyInFolderPathIn.Add(fromRootPath & follow.path)
                                onlyInFolderPathOut.Add(toRootPath & follow.path)
                            End If
                        Next

                        ' -- adding section to main operation folders only in source
                        If onlyInSourceNote.Count > 2 Then
                            headerNote9.AddRange(onlyInSourceNote)
                            headerNote9.Add("")
                        End If

                        ' -- HEADER FOR FOLDERS ONLY IN DESTINATION
                        Dim onlyInDestNote As New List(Of String)
                        onlyInDestNote.Add(ttUcFoldersOnlyInDestiFolder & ":")
                        onlyInDestNote.Add("")
                        For i = 0 To FoldArr.Count - 1
                            follow = FoldArr(i)
                            If follow.origin = 1 Then foldDiffNameFound(1) += 1
                            If doReport Then
                                If follow.origin = 1 Then
                                    onlyInDestNote.Add(follow.path)
                                End If
                            End If
                            ' --- selecting folders only in destination folder
                            If follow.origin = 1 Then
                                ' Destination-only folders need only their absolute destination
                                ' path, because the only possible operation on them is deletion.
                                onlyOutFolderPath.Add(toRootPath & follow.path)
                            End If
                        Next

                        ' -- adding section only in destination
                        If onlyInDestNote.Count > 2 Then
                            headerNote9.AddRange(onlyInDestNote)
                            headerNote9.Add("")
                        End If

                        If previewOnly Then
                            ' Array assignment: both names now refer to the same two-item array,
                            ' which nothing changes afterwards.
                            foldDiffNameCount = foldDiffNameFound
                        Else
                            ' procFoldOnlyStruct picks createFolders, which receives only
                            ' destination paths, over copyFolders, which receives source and
                            ' destination pairs; in both cases the count passed is
                            ' foldDiffNameCount(0).
                            If procFoldOnlyStruct Then
                                createFolders(doReport, headerNote9, foldDiffNameCount(0), failFoldCreateOutCount,
                                              headerNote8, onlyInFolderPathOut)
                            Else
                                copyFolders(doReport, headerNote9, foldDiffNameCount(0), failFoldCopyCount,
                                            headerNote5, onlyInFolderPathIn, onlyInFolderPathOut)
                            End If
                            ' Time stamps are copied after the folders exist in the destination,
                            ' from each source-only folder to its new counterpart.
                            If procFoldCopyTime Then
                                copyFoldersTimeStamp(doReport, headerNote9, foldDiffNameTSCount, failFoldCopyTimeCount,
                                                     headerNote6, onlyInFolderPathIn, onlyInFolderPathOut)
                            End If
                            ' Without deletion, the destination-only figure is simply how many
                            ' were found, so the report still shows them.
                            If procFoldDelDiffOut Then
                                delFolders(doReport, headerNote9, foldDiffNameCount(1), failFoldDelDiffOutCount,
                                           headerNote7, onlyOutFolderPath)
                            Else
                                foldDiffNameCount(1) = foldDiffNameFound(1)
                            End If
                        End If

                    End If


                    ' --> OPERATIONS REPORT DIFFERENT NAME
                    If doReport Then
                        ' The total is source-only plus destination-only; when both are zero the
                        ' whole section, listings included, is dropped.
                        Dim numOpDN As Integer = foldDiffNameCount(0) + foldDiffNameCount(1)
                        If numOpDN > 0 Then
                            headerNote9.Add("")
                            headerNote9.Add(" x " & ttUcName & " : " & numOpDN)
                            headerNote9.Add("")
                            ' The text after the source-only count follows procFoldOnlyStruct,
                            ' matching whichever of createFolders or copyFolders was chosen.
                            headerNote9.Add("   " & String.Format(dirSectionStrFormat, ttUcFoldersOnlyInSourcFolder) _
                                            & " : " & foldDiffNameCount(0) & If(procFoldOnlyStruct,
                                                        "   " & ttLcToCopyFoldeStrucOnlyToDestination,
                                                        "   " & ttLcToCopyFoldeAndItsFilesTo))
                            ' The delete text appears only when deletion is switched on; otherwise
                            ' the count stands alone.
                            headerNote9.Add("   " & String.Format(dirSectionStrFormat, ttUcFoldersOnlyInDestiFolder) _
                                            & " : " & foldDiffNameCount(1) & If(procFoldDelDiffOut,
                                                        "   " & ttLcToDeletInDestiFolder, ""))
                            ' Notes about work done appear only outside preview and only for a
                            ' side whose count is above zero.
                            If Not previewOnly Then
                                If foldDiffNameCount(0) > 0 Then
                                    headerNote9.Add("")
                                    headerNote9.Add(msgCopiedOnlyInFolders)
                                    If foldDiffNameTSCount > 0 Then
                                        headerNote9.Add("")
                                        headerNote9.Add(msgCopiedAlsoTimeStampsFolders)
                                    End If
                                End If
                                If foldDiffNameCount(1) > 0 Then
                                    If procFoldDelDiffOut Then
                                        headerNote9.Add("")
                                        headerNote9.Add(msgDelOnlyOutFolders)
                                    End If
                                End If
                            End If
                            headerNote9.Add("")
                            headerNote9.Add(reportSubBreakLine)
                            reportNote.AddRange(headerNote9)
                        End If
                    End If

                End If
            End If

            ' RECAP FOLD

            If doReport Then
                ' The folder summary lists only the enabled passes, followed by one line for each
                ' error kind whose counter is non-zero.
                With summaryRepNote
                    ' RECAP TOTAL FOLD
                    .Add("")
                    .Add(" " & ttUcSummaryOfFoldeMatches & ":")
                    If previewOnly Then
                        .Add("")
                        .Add("- " & ttUcPreviewOnly & " -")
                    End If
                    .Add("")
                    If procFoldSameName Then .Add(" = " & ttUcName & " : " & foldSameNameCount)
                    If procFoldSimiName Then .Add(" ~ " & ttUcName & " : " & foldSimiNameCount)
                    If procFoldDiffName Then
                        .Add(" x " & ttUcName & " : " &
                             (foldDiffNameCount(0) + foldDiffNameCount(1)))
                        .Add("")
                        .Add("   " & String.Format(dirSectionStrFormat, ttUcFoldersOnlyInSourcFolder) _
                                        & " : " & foldDiffNameCount(0))
                        .Add("   " & String.Format(dirSectionStrFormat, ttUcFoldersOnlyInDestiFolder) _
                                        & " : " & foldDiffNameCount(1))
                    End If


                    Dim RecapsFailureText As New List(Of String)
                    RecapsFailureText.Add(ttUcFoldersRenamErrors)
                    RecapsFailureText.Add(ttUcFoldersCopyErrors)
                    RecapsFailureText.Add(ttUcFoldersCreatErrors)
                    RecapsFailureText.Add(ttUcFoldersTimeStampCopyErrors)
                    RecapsFailureText.Add(ttUcFoldersDeletErrors)
                    ' Error captions are aligned to the longest of the five, using the same
                    ' format-width scheme as the section captions.
                    Dim RecapsFailureFormat As String = "{0, -" & maxStrLen(RecapsFailureText) & "}"

                    ' A blank separator line is added only when at least one failure counter is
                    ' non-zero.
                    If failFoldRenCount + failFoldCopyCount + failFoldCreateOutCount + failFoldCopyTimeCount +
                       failFoldDelDiffOutCount > 0 Then .Add("")
                    If failFoldRenCount > 0 Then _
                        .Add(String.Format(RecapsFailureFormat, ttUcFoldersRenamErrors) & " : " & failFoldRenCount)
                    If failFoldCopyCount > 0 Then _
                        .Add(String.Format(RecapsFailureFormat, ttUcFoldersCopyErrors) & " : " & failFoldCopyCount)
                    If failFoldCreateOutCount > 0 Then _
                        .Add(String.Format(RecapsFailureFormat, ttUcFoldersCreatErrors) &
                             " : " & failFoldCreateOutCount)
                    If failFoldCopyTimeCount > 0 Then _
                        .Add(String.Format(RecapsFailureFormat, ttUcFoldersTimeStampCopyErrors) &
                            " : " & failFoldCopyTimeCount)
                    If failFoldDelDiffOutCount > 0 Then _
                        .Add(String.Format(RecapsFailureFormat, ttUcFoldersDeletErrors) &
                             " : " & failFoldDelDiffOutCount)

                End With
                ' The summary is always built when reporting, but joins the report here only when
                ' there were subfolders; the global statistics block may add it once more.
                If foldersCount(0) > 1 OrElse foldersCount(1) > 1 Then
                    reportNote.AddRange(summaryRepNote)
                End If
            End If

            ' Folder results go back to the caller, and pars.foldDiffNameCount receives the local
            ' array itself. The file stage, when it runs, overwrites pars.foldersCount.
            pars.foldersCount(0) = foldersCount(0)
            pars.foldersCount(1) = foldersCount(1)
            pars.foldSameNameCount = foldSameNameCount
            pars.foldSimiNameCount = foldSimiNameCount
            pars.foldDiffNameCount = foldDiffNameCount
            pars.failFoldRenCount = failFoldRenCount
            pars.failFoldCopyCount = failFoldCopyCount
            pars.failFoldCreateOutCount = failFoldCreateOutCount
            pars.failFoldCopyTimeCount = failFoldCopyTimeCount
            pars.failFoldDelDiffOutCount = failFoldDelDiffOutCount
        End If


        ' -- CHECKING FILES

        If procFiles Then

            ' -- declaring variables
            Dim matchAllCount As Integer = 0
            ' Per-pair counters: reset at the start of each folder pair and added onto the pars
            ' totals at its end.
            Dim matchSameSizeTimeSimiNameCount As Integer = 0
            Dim matchSameSizeTimeCount As Integer = 0
            Dim matchSameSizeNameCount As Integer = 0
            Dim matchSameSizeNameTSCount As Integer = 0
            Dim matchSameSizeSimiNameCount As Integer = 0
            Dim matchSameSizeSimiNameTSCount As Integer = 0
            Dim matchSameNameOnlyCount As Integer = 0
            ' Index 0 counts source-only files and index 1 destination-only files, here and in
            ' foundNoneCount.
            Dim matchNoneCount As Integer() = New Integer(1) {}
            Dim failFileRenCount As Integer = 0
            Dim failFileCopyCount As Integer = 0
            Dim failFileNotInParentCount As Integer = 0
            Dim failFileCopyTimeCount As Integer = 0
            Dim failFileDelCount As Integer = 0
            ' found counters record what a pass detected. match counters are what gets reported:
            ' equal to found in preview only, and otherwise the variables handed to the operation
            ' calls.
            Dim foundAllCount As Integer = 0
            Dim foundSameSizeTimeSimiNameCount As Integer = 0
            Dim foundSameSizeTimeCount As Integer = 0
            Dim foundSameSizeNameCount As Integer = 0
            Dim foundSameSizeSimiNameCount As Integer = 0
            Dim foundSameNameOnlyCount As Integer = 0
            Dim foundNoneCount As Integer() = New Integer(1) {}

            If doReport Then
                reportNote.Add("")
                reportNote.Add(reportTitleLine(ttUcFiles))
            End If

            Dim noteDuplicate As String = "  -- " & ttLcDuplicateFile & " : "
            Dim notePossibleDuplicate As String = "  -- " & ttLcPossibleDupliFileSameSizeAndModified & " : "
            Dim noteOlderNewer As String = "  -- " & ttLcOlderAndNewerFile & " : "
            Dim noteOlderNewerSameSize As String = "  -- " & ttLcOlderAndNewerFileSameSize & " : "
            ' The (!) notes go to the operation calls: noteNotRenamed to renFiles, noteNotCopied
            ' to copyFiles, noteTSNotCopied to copyFilesTimeStamp, noteNotDeleted to delFiles and
            ' noteNotInParent to moveFilesFromParent.
            Dim noteNotRenamed As String = "  -- (!) " & ttLcNotRenamFileAccesError & " : "
            Dim noteNotCopied As String = "  -- (!) " & ttLcNotCopieFileAccesError & " : "
            Dim noteTSNotCopied As String = "  -- (!) " & ttLcTimeStampNotCopieFileAccesError & " : "
            Dim noteNotDeleted As String = "  -- (!) " & ttLcNotDeletFileAccesError & " : "
            Dim noteNotInParent As String = "  -- (!) " & ttLcNotFoundInParenFolder & " : "

            ' -- getting folder lists
            Dim fromFolders As New List(Of String)
            Dim toFolders As New List(Of String)
            ' Without subfolders, each list holds just its root, so only the root pair is
            ' compared.
            If includeSubFolders Then
                fromFolders = getAllSubFoldersSync(pars.fromDirectory)
                toFolders = getAllSubFoldersSync(pars.toDirectory)
            Else
                fromFolders.Add(pars.fromDirectory)
                toFolders.Add(pars.toDirectory)
            End If
            ' These counts include the root, and they later replace the folder stage's values in
            ' pars.
            foldersCount(0) = fromFolders.Count
            foldersCount(1) = toFolders.Count

            ' -- starting to process file pair folders

            Dim fromDirStrLists As New List(Of String)
            Dim toDirStrLists As New List(Of String)

            ' Item 0 is taken as the root in both modes, as in the folder stage.
            Dim fromRootPath As String = fromFolders(0)
            Dim toRootPath As String = toFolders(0)

            ' The empty relative path stands for the root pair, since appending it to a root path
            ' leaves the root, so pair 0 always compares the two roots.
            fromDirStrLists.Add("")
            toDirStrLists.Add("")

            ' Subfolders are paired only when at least one side has any.
            If foldersCount(0) > 1 OrElse foldersCount(1) > 1 Then

                ' -- setting origin info for every path
                Dim fromFoldersWthOrig As New List(Of sPathWithOrigin)

                ' -- eliminating root paths info
                For i = 1 To foldersCount(0) - 1
                    ' The root text is stripped with Replace exactly as in the folder stage,
                    ' giving relative paths tagged 0 for source and 1 for destination.
                    Dim pthOrig As New sPathWithOrigin With {
                            .path = fromFolders(i).Replace(fromRootPath, ""),
                            .origin = 0}
                    fromFoldersWthOrig.Add(pthOrig)
                Next
                For i = 1 To foldersCount(1) - 1
                    Dim pthOrig As New sPathWithOrigin With {
                            .path = toFolders(i).Replace(toRootPath, ""),
                            .origin = 1}
                    fromFoldersWthOrig.Add(pthOrig)
                Next

                ' -- sorting folders
                fromFoldersWthOrig.Sort(New icompPathWOriByPathByOrigin)

                ' -- converting list to array
                Dim FoldArr() As sPathWithOrigin = fromFoldersWthOrig.ToArray

                ' -- comparing & collecting matched paths
                Dim folder As sPathWithOrigin = FoldArr(0)
                Dim follow As sPathWithOrigin
                For i = 1 To FoldArr.Count - 1

                    ' --- setting current and following folders
                    follow = FoldArr(i)

                    ' Unlike the folder stage, whole relative paths are compared ignoring case, so
                    ' \Docs and \docs form a matching pair.
                    Dim fromF As String = folder.path.ToLower
                    Dim toF As String = follow.path.ToLower
                    Dim cmpSame As Boolean = (fromF = toF)
                    ' Only a source entry directly followed by its destination twin counts.
                    ' Folders that exist on one side only get no pair, and their files are not
                    ' compared anywhere in this stage.
                    cmpSame = cmpSame AndAlso folder.origin = 0 AndAlso follow.origin = 1

                    If cmpSame Then
                        ' The two lists grow together, so index k in both names one matched pair,
                        ' with index 0 being the roots.
                        fromDirStrLists.Add(folder.path)
                        toDirStrLists.Add(follow.path)
                    End If

                    ' --- increasing cycle
                    folder = follow

                Next

            End If
            ' Includes the root pair: two matched subfolders give 3.
            matchPathsCount = fromDirStrLists.Count

            ' -- writing report common header

            If doReport Then

                ' Header labels are aligned to the longest of the five captions.
                Dim headerNote As New List(Of String)
                headerNote.Add(ttUcPathIn)
                headerNote.Add(ttUcPathOut)
                headerNote.Add(ttUcPathsIn)
                headerNote.Add(ttUcPathsOut)
                headerNote.Add(ttUcPathsMatched)
                Dim headerFormat As String = "{0, -" & maxStrLen(headerNote) & "}"
                reportNote.Add("")
                reportNote.Add(String.Format(headerFormat, ttUcPathIn) & " : " & fromRootPath)
                reportNote.Add(String.Format(headerFormat, ttUcPathOut) & " : " & toRootPath)
                reportNote.Add("")
                ' These path counts include the root, unlike the folder section, which subtracts
                ' it.
                reportNote.Add(String.Format(headerFormat, ttUcPathsIn) & " : " & foldersCount(0))
                reportNote.Add(String.Format(headerFormat, ttUcPathsOut) & " : " & foldersCount(1))
                reportNote.Add("")
                reportNote.Add(String.Format(headerFormat, ttUcPathsMatched) & " : " & matchPathsCount)

                reportNote.Add("")
                ' Entry 1 is the root pair, shown as pDSc in place of its empty relative path, and
                ' later entries are numbered from 2. "{0, 9}" right-aligns the number in nine
                ' characters, so 12 becomes seven spaces followed by 12.
                reportNote.Add(String.Format("{0, 9}", 1) & " : " & pDSc)
                For i = 1 To matchPathsCount - 1
                    reportNote.Add(String.Format("{0, 9}", i + 1) & " : " & fromDirStrLists(i))
                Next

            End If

            ' Reused for every pair and cleared before each use.
            Dim pairHeaderNote As New List(Of String)

            ' ...... PROCEDURE FOR FILES

            For cutno As Integer = 0 To matchPathsCount - 1

                ' . INITIALIZING

                Dim reportFilesNote As New List(Of String)

                ' . declaring variables

                matchAllCount = 0
                ' Resetting is needed because every counter is added onto pars at the end of its
                ' pair; without it, a pair's figures would be added again with every later pair.
                matchSameSizeTimeSimiNameCount = 0
                matchSameSizeTimeCount = 0
                matchSameSizeNameCount = 0
                matchSameSizeNameTSCount = 0
                matchSameSizeSimiNameCount = 0
                matchSameSizeSimiNameTSCount = 0
                matchSameNameOnlyCount = 0
                ' Fresh arrays also break the link created when, in preview only, matchNoneCount
                ' is set to foundNoneCount.
                matchNoneCount = New Integer(1) {}
                failFileRenCount = 0
                failFileCopyCount = 0
                failFileNotInParentCount = 0
                failFileCopyTimeCount = 0
                failFileDelCount = 0
                foundAllCount = 0
                foundSameSizeTimeSimiNameCount = 0
                foundSameSizeTimeCount = 0
                foundSameSizeNameCount = 0
                foundSameSizeSimiNameCount = 0
                foundSameNameOnlyCount = 0
                foundNoneCount = New Integer(1) {}

                ' .. getting folder files

                Dim fromDirectory As New DirectoryInfo(fromRootPath & fromDirStrLists(cutno))
                ' TopDirectoryOnly keeps each pair to its own level. Files in deeper folders are
                ' handled only by those folders' own pairs, if they matched.
                Dim fromFiles As FileInfo() = fromDirectory.GetFiles("*", SearchOption.TopDirectoryOnly)

                Dim toDirectory As New DirectoryInfo(toRootPath & toDirStrLists(cutno))
                Dim toFiles As FileInfo() = toDirectory.GetFiles("*", SearchOption.TopDirectoryOnly)

                ' .. selecting files with extensions

                If allFilesTypes Then
                Else
                    ' Without the all-types option, both lists keep only the files that
                    ' check4Extension accepts; the identity Select leaves the items unchanged.
                    Dim patternSet As String = File1.Pattern
                    fromFiles = fromFiles.
                        Select(Function(f) f).
                        Where(AddressOf check4Extension).
                        ToArray
                    toFiles = toFiles.
                        Select(Function(f) f).
                        Where(AddressOf check4Extension).
                        ToArray
                End If

                ' .. counting files in matching folders
                filesCount(0) = fromFiles.Count
                filesCount(1) = toFiles.Count

                ' .. writing report for files

                If doReport Then

                    ' The pair header is rebuilt for each pair and copied into reportFilesNote,
                    ' which reaches reportNote only if this pair produced at least one counted
                    ' result.
                    pairHeaderNote.Clear()
                    pairHeaderNote.Add(reportSubBreakLine)
                    pairHeaderNote.Add("")

                    Dim headerNote As New List(Of String)
                    headerNote.Add(ttUcMatch & " #")
                    headerNote.Add(ttUcFiles)
                    headerNote.Add(ttUcMedia)
                    headerNote.Add(ttUcPathIn)
                    headerNote.Add(ttUcPathOut)
                    Dim headerFormat As String = "{0, -" & maxStrLen(headerNote) & "}"
                    pairHeaderNote.Add(String.Format(headerFormat, ttUcMatch & " #") & " : " & (cutno + 1))
                    If allFilesTypes Then
                        pairHeaderNote.Add(String.Format(headerFormat, ttUcFiles) & " : " & ttUcAllFiles)
                    Else
                        pairHeaderNote.Add(String.Format(headerFormat, ttUcMedia) & " : " & getCurTypeWord(True, True))
                    End If
                    pairHeaderNote.Add(String.Format(headerFormat, ttUcPathIn) & " : " & fromRootPath & fromDirStrLists(cutno))
                    pairHeaderNote.Add(String.Format(headerFormat, ttUcFiles) & " : " & filesCount(0))
                    pairHeaderNote.Add(String.Format(headerFormat, ttUcPathOut) & " : " & toRootPath & toDirStrLists(cutno))
                    pairHeaderNote.Add(String.Format(headerFormat, ttUcFiles) & " : " & filesCount(1))

                    reportFilesNote.Add("")
                    reportFilesNote.AddRange(pairHeaderNote)

                End If


                ' . PROCESSING FILES

                If filesCount(0) > 0 OrElse filesCount(1) > 0 Then

                    ' .. add preview only note if enabled 
                    If doReport AndAlso previewOnly Then
                        ' The preview note is added only when this pair has files on at least one
                        ' side.
                        reportFilesNote.Add("")
                        reportFilesNote.Add("- " & ttUcPreviewOnly & " -")
                    End If


                    ' .. setting origin info for every path
                    Dim FilesWOriArr As New List(Of sFileInfoWithOrigin)
                    ' Source files get origin 0 and destination files origin 1 in one list; later,
                    ' -1 marks a file already claimed by a pass. A file whose entry cannot be
                    ' built is skipped without a note.
                    For Each pth In fromFiles
                        Try
                            Dim pthOrig As New sFileInfoWithOrigin With {
                                .fileInfo = pth,
                                .origin = 0}
                            FilesWOriArr.Add(pthOrig)
                        Catch
                        End Try
                    Next
                    For Each pth In toFiles
                        Try
                            Dim pthOrig As New sFileInfoWithOrigin With {
                                .fileInfo = pth,
                                .origin = 1}
                            FilesWOriArr.Add(pthOrig)
                        Catch
                        End Try
                    Next

                    ' .. CREATING FILE PATH LISTS

                    ' same size and time, similar name: renaming
                    Dim simiTimeRenPathOld As New List(Of String)
                    ' Each operation is kept as four parallel lists: old or in path, new or out
                    ' path, and the two names. Item k of all four belongs to one file, so they are
                    ' always added together.
                    Dim simiTimeRenPathNew As New List(Of String)
                    Dim simiTimeRenNameOld As New List(Of String)
                    Dim simiTimeRenNameNew As New List(Of String)

                    ' same size and time, different name: renaming
                    Dim diffNameRenPathOld As New List(Of String)
                    Dim diffNameRenPathNew As New List(Of String)
                    Dim diffNameRenNameOld As New List(Of String)
                    Dim diffNameRenNameNew As New List(Of String)

                    ' same size and name, different time: copying
                    Dim sameNameCopyPathIn As New List(Of String)
                    Dim sameNameCopyPathOut As New List(Of String)
                    Dim sameNameCopyNameIn As New List(Of String)
                    Dim sameNameCopyNameOut As New List(Of String)

                    ' same size, similar name, different time: renaming
                    Dim simiNameRenPathOld As New List(Of String)
                    Dim simiNameRenPathNew As New List(Of String)
                    Dim simiNameRenNameOld As New List(Of String)
                    Dim simiNameRenNameNew As New List(Of String)

                    ' same size, similar name, different time: copying
                    Dim simiNameCopyPathIn As New List(Of String)
                    Dim simiNameCopyPathOut As New List(Of String)
                    Dim simiNameCopyNameIn As New List(Of String)
                    Dim simiNameCopyNameOut As New List(Of String)

                    ' same name only: copying
                    Dim nameOnlyCopyPathIn As New List(Of String)
                    Dim nameOnlyCopyPathOut As New List(Of String)
                    Dim nameOnlyCopyNameIn As New List(Of String)
                    Dim nameOnlyCopyNameOut As New List(Of String)

                    ' only in source: copying or moving
                    Dim onlyInCopyPathIn As New List(Of String)
                    Dim onlyInCopyPathOut As New List(Of String)
                    Dim onlyInCopyNameIn As New List(Of String)
                    Dim onlyInCopyNameOut As New List(Of String)

                    ' only in destination: deleting
                    Dim onlyOutDelPath As New List(Of String)
                    Dim onlyOutDelName As New List(Of String)

                    ' .. sorting files
                    Dim FilesArr(-1) As sFileInfoWithOrigin
                    ' FilesArr2 is the scratch list used each time claimed files are filtered out.
                    Dim FilesArr2 As New List(Of sFileInfoWithOrigin)

                    ' .... ***** same name, size and time stamp *****

                    Dim cleanResult As Boolean = True

                    ' Identical pairs are found and removed on every run; procMatchAll only
                    ' decides whether they are counted and reported. No file operation is ever
                    ' done for them.
                    Dim matchAllFNote As New List(Of String)
                    If doReport AndAlso procMatchAll Then
                        matchAllFNote.Add("")
                        matchAllFNote.Add(" = " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc)
                        matchAllFNote.Add("")
                    End If

                    ' . sorting files
                    Dim allFilesList As List(Of sFileInfoWithOrigin) = FilesWOriArr.ToList
                    ' The neighbour scan needs identical files adjacent with the source first; the
                    ' ordering by icompFileInfoWOriByLenByTimeByNameByOrig is what must provide
                    ' that. FilesArr(0) exists because at least one side had files.
                    allFilesList.Sort(New icompFileInfoWOriByLenByTimeByNameByOrig)
                    FilesArr = allFilesList.ToArray

                    ' . populating lists for processing files
                    Dim curFile As sFileInfoWithOrigin = FilesArr(0)
                    Dim follow As sFileInfoWithOrigin
                    ' tmplist keeps the source member of each identical pair for the report only,
                    ' where the pairs are re-sorted by name.
                    Dim tmplist As New List(Of sFileInfoWithOrigin)
                    For i = 1 To FilesArr.Count - 1

                        ' .. setting current and following files

                        follow = FilesArr(i)
                        Dim cmpAll As Boolean = False

                        ' .. excluding comparison with empty 
                        If Not curFile.origin = -1 Then

                            Dim flen As Long = curFile.fileInfo.Length
                            ' Times are compared as strings formatted with dateTimeFormat, so two
                            ' times that format to the same text count as equal even if they
                            ' differ below the format's resolution.
                            Dim fstamp As String = curFile.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
                            Dim flen2 As Long = follow.fileInfo.Length
                            Dim fstamp2 As String = follow.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)

                            ' .. first compare same length and time stamp
                            cmpAll = (flen = flen2 AndAlso fstamp = fstamp2)

                            ' .. then same name
                            cmpAll = cmpAll AndAlso curFile.fileInfo.Name = follow.fileInfo.Name

                            ' .. only if file and follow have different origin evaluate
                            cmpAll = cmpAll AndAlso curFile.origin = 0 AndAlso follow.origin = 1

                            If cmpAll Then

                                foundAllCount += 1

                                If doReport AndAlso procMatchAll Then
                                    tmplist.Add(curFile)
                                End If

                                ' Both files are marked -1 so that later passes skip them. follow
                                ' is marked too, so that once it becomes curFile the -1 test stops
                                ' it from pairing with the next file.
                                FilesArr(i).origin = -1
                                FilesArr(i - 1).origin = -1
                                follow.origin = -1

                            End If

                        End If

                        ' .. increasing cycle
                        curFile = follow

                    Next

                    ' . sorting ascending with names like in FOLDERS
                    tmplist.Sort(New icompFileInfoWOriByNameByOrig)
                    ' Report lines are listed in name order rather than in the length-and-time
                    ' order used for matching.
                    For Each sFInfo In tmplist
                        matchAllFNote.Add(showFileAdj(sFInfo.fileInfo))
                    Next

                    ' . clearing negative origin
                    FilesArr2.Clear()
                    For Each fileWOri In FilesArr
                        If fileWOri.origin <> -1 Then
                            FilesArr2.Add(fileWOri)
                        End If
                    Next
                    FilesArr = FilesArr2.ToArray

                    ' . writing report for same name, size and time stamp
                    If procMatchAll Then
                        ' With this option off, the pairs are still removed, but matchAllCount
                        ' stays 0 and the summary line is omitted.
                        matchAllCount = foundAllCount
                    End If
                    If doReport AndAlso procMatchAll Then
                        If matchAllCount > 0 Then
                            matchAllFNote.Add("")
                            matchAllFNote.Add(" = " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc _
                                                 & " : " & matchAllCount)
                            matchAllFNote.Add("")
                            matchAllFNote.Add(reportSubBreakLine)
                            reportFilesNote.AddRange(matchAllFNote)
                        End If
                    End If


                    ' ***** same size and time, similar name *****

                    If procSameSizeTimeSimiName Then

                        ' The section list for this pass joins the pair's report only when the
                        ' count is above zero.
                        Dim sameSizeTimeSimiNameC As New List(Of String)
                        If doReport Then
                            sameSizeTimeSimiNameC.Add("")
                            sameSizeTimeSimiNameC.Add(" ~ " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc)
                            sameSizeTimeSimiNameC.Add("")
                        End If

                        If FilesArr.Count > 0 Then
                            ' . sorting files
                            Dim sortList As List(Of sFileInfoWithOrigin) = FilesArr.ToList
                            ' Every pass sorts the remaining files with the comparer its neighbour
                            ' test needs; here, files of equal size and time from both sides must
                            ' end up next to each other.
                            sortList.Sort(New icompFileInfoWOriByLenByTimeByNameByOrig)
                            FilesArr = sortList.ToArray
                            curFile = FilesArr(0)
                            For i = 1 To FilesArr.Count - 1

                                ' .. setting current and following files

                                follow = FilesArr(i)
                                Dim cmpSame As Boolean = False

                                ' .. excluding comparison with empty

                                If Not curFile.origin = -1 Then

                                    ' .. first compare same length and time stamp
                                    Dim flen As Long = curFile.fileInfo.Length
                                    Dim fstamp As String = curFile.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
                                    Dim flen2 As Long = follow.fileInfo.Length
                                    Dim fstamp2 As String = follow.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)

                                    ' Size and formatted time must agree, and origins must differ
                                    ' in either order. areSimilarTexts then sees only the names
                                    ' without extensions, so report.doc and Report.docx are
                                    ' compared as report and Report.
                                    cmpSame = (flen = flen2 AndAlso fstamp = fstamp2)

                                    ' .. only if file and follow have different origin evaluate
                                    cmpSame = cmpSame AndAlso (
                                       curFile.origin = 0 AndAlso follow.origin = 1 OrElse
                                       curFile.origin = 1 AndAlso follow.origin = 0)

                                    ' .. then compare similar names without extension
                                    Dim naked1 As String = Path.GetFileNameWithoutExtension(curFile.fileInfo.Name)
                                    Dim naked2 As String = Path.GetFileNameWithoutExtension(follow.fileInfo.Name)
                                    cmpSame = cmpSame AndAlso areSimilarTexts(naked2, naked1, False)

                                    If cmpSame Then

                                        foundSameSizeTimeSimiNameCount += 1
                                        If doReport Then
                                            ' Report lines always put the source file first,
                                            ' whichever of the two came first in the array.
                                            If curFile.origin = 0 Then
                                                sameSizeTimeSimiNameC.Add(showFileAdj(curFile.fileInfo))
                                                sameSizeTimeSimiNameC.Add(showFileAdj(follow.fileInfo))
                                            Else
                                                sameSizeTimeSimiNameC.Add(showFileAdj(follow.fileInfo))
                                                sameSizeTimeSimiNameC.Add(showFileAdj(curFile.fileInfo))
                                            End If
                                            sameSizeTimeSimiNameC.Add("")
                                        End If

                                        ' ---- creating lists for performing operations
                                        If curFile.origin = 0 Then
                                            simiTimeRenPathOld.Add(follow.fileInfo.DirectoryName)
                                            simiTimeRenNameOld.Add(follow.fileInfo.Name)
                                            simiTimeRenPathNew.Add(follow.fileInfo.DirectoryName)
                                            simiTimeRenNameNew.Add(curFile.fileInfo.Name)
                                        Else
                                            simiTimeRenNameOld.Add(curFile.fileInfo.Name)
                                            simiTimeRenPathOld.Add(curFile.fileInfo.DirectoryName)
                                            simiTimeRenNameNew.Add(follow.fileInfo.Name)
                                            simiTimeRenPathNew.Add(curFile.fileInfo.DirectoryName)
                                        End If

                                        ' Claiming works as in the identical pass, so each file
                                        ' belongs to at most one pair.
                                        FilesArr(i).origin = -1
                                        FilesArr(i - 1).origin = -1
                                        follow.origin = -1

                                    End If

                                End If

                                ' .. increasing cycle
                                curFile = follow

                            Next

                            FilesArr2.Clear()
                            For Each fileWOri In FilesArr
                                If fileWOri.origin <> -1 Then
                                    FilesArr2.Add(fileWOri)
                                End If
                            Next
                            FilesArr = FilesArr2.ToArray

                            ' renFiles' count and failures reach matchSameSizeTimeSimiNameCount
                            ' and failFileRenCount; the failure counter is shared with the next
                            ' rename pass.
                            If previewOnly Then
                                matchSameSizeTimeSimiNameCount = foundSameSizeTimeSimiNameCount
                            Else
                                renFiles(doReport, sameSizeTimeSimiNameC, matchSameSizeTimeSimiNameCount, failFileRenCount,
                                         noteNotRenamed, simiTimeRenPathOld, simiTimeRenPathNew,
                                         simiTimeRenNameOld, simiTimeRenNameNew)
                            End If

                        End If

                        ' ----> OPERATIONS REPORT SAME SIZE TIME SIMILAR NAMES
                        If doReport Then
                            ' The section is added only for a non-zero count, and the done note
                            ' only outside preview.
                            If matchSameSizeTimeSimiNameCount > 0 Then
                                sameSizeTimeSimiNameC.Add(" ~ " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc _
                                             & " : " & matchSameSizeTimeSimiNameCount & "   " & ttLcToCopyFileNamesToDestiFolder)
                                If Not previewOnly Then
                                    sameSizeTimeSimiNameC.Add("")
                                    sameSizeTimeSimiNameC.Add(msgMatchCopiedFileNames)
                                End If
                                sameSizeTimeSimiNameC.Add("")
                                sameSizeTimeSimiNameC.Add(reportSubBreakLine)
                                reportFilesNote.AddRange(sameSizeTimeSimiNameC)
                            End If
                        End If

                    End If

                    ' ***** same size and time, different name *****

                    If procSameSizeTime Then

                        Dim sameSizeTimeC As New List(Of String)
                        If doReport Then
                            sameSizeTimeC.Add("")
                            sameSizeTimeC.Add(" x " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc)
                            sameSizeTimeC.Add("")
                        End If

                        If FilesArr.Count > 0 Then
                            ' . sorting files
                            Dim sortList As List(Of sFileInfoWithOrigin) = FilesArr.ToList
                            sortList.Sort(New icompFileInfoWOriByLenByTimeByNameByOrig)
                            FilesArr = sortList.ToArray
                            curFile = FilesArr(0)
                            For i = 1 To FilesArr.Count - 1

                                ' .. setting current and following files

                                follow = FilesArr(i)
                                Dim cmpSame As Boolean = False

                                ' .. excluding comparison with empty

                                If Not curFile.origin = -1 Then

                                    ' .. first compare same length and time stamp
                                    Dim flen As Long = curFile.fileInfo.Length
                                    Dim fstamp As String = curFile.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
                                    Dim flen2 As Long = follow.fileInfo.Length
                                    Dim fstamp2 As String = follow.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)

                                    cmpSame = (flen = flen2 AndAlso fstamp = fstamp2)

                                    ' .. only if file and follow have different origin evaluate
                                    cmpSame = cmpSame AndAlso (
                                       curFile.origin = 0 AndAlso follow.origin = 1 OrElse
                                       curFile.origin = 1 AndAlso follow.origin = 0)

                                    ' .. then compare not similar names without extension
                                    Dim naked1 As String = Path.GetFileNameWithoutExtension(curFile.fileInfo.Name)
                                    Dim naked2 As String = Path.GetFileNameWithoutExtension(follow.fileInfo.Name)
                                    ' The negated test takes pairs of equal size and time whose
                                    ' names are not similar, leaving similar pairs to the previous
                                    ' pass. When that pass is off, similar pairs stay unclaimed
                                    ' here.
                                    cmpSame = cmpSame AndAlso Not areSimilarTexts(naked2, naked1, False)

                                    If cmpSame Then

                                        foundSameSizeTimeCount += 1
                                        If doReport Then
                                            If curFile.origin = 0 Then
                                                sameSizeTimeC.Add(showFileAdj(curFile.fileInfo))
                                                sameSizeTimeC.Add(showFileAdj(follow.fileInfo))
                                            Else
                                                sameSizeTimeC.Add(showFileAdj(follow.fileInfo))
                                                sameSizeTimeC.Add(showFileAdj(curFile.fileInfo))
                                            End If
                                            sameSizeTimeC.Add("")
                                        End If

                                        ' ---- creating lists for performing operations
                                        If curFile.origin = 0 Then
                                            diffNameRenPathOld.Add(follow.fileInfo.DirectoryName)
                                            diffNameRenNameOld.Add(follow.fileInfo.Name)
                                            diffNameRenPathNew.Add(follow.fileInfo.DirectoryName)
                                            diffNameRenNameNew.Add(curFile.fileInfo.Name)
                                        Else
                                            diffNameRenPathOld.Add(curFile.fileInfo.DirectoryName)
                                            diffNameRenNameOld.Add(curFile.fileInfo.Name)
                                            diffNameRenPathNew.Add(curFile.fileInfo.DirectoryName)
                                            diffNameRenNameNew.Add(follow.fileInfo.Name)
                                        End If

                                        FilesArr(i).origin = -1
                                        FilesArr(i - 1).origin = -1
                                        follow.origin = -1

                                    End If

                                End If

                                ' .. increasing cycle
                                curFile = follow

                            Next

                            FilesArr2.Clear()
                            For Each fileWOri In FilesArr
                                If fileWOri.origin <> -1 Then
                                    FilesArr2.Add(fileWOri)
                                End If
                            Next
                            FilesArr = FilesArr2.ToArray

                            If previewOnly Then
                                matchSameSizeTimeCount = foundSameSizeTimeCount
                            Else
                                ' Shares failFileRenCount with the previous pass, so the pair's
                                ' rename error total covers both passes.
                                renFiles(doReport, sameSizeTimeC, matchSameSizeTimeCount, failFileRenCount,
                                         noteNotRenamed, diffNameRenPathOld, diffNameRenPathNew,
                                         diffNameRenNameOld, diffNameRenNameNew)
                            End If

                        End If

                        ' ----> OPERATIONS REPORT SAME SIZE TIME DIFFERENT NAMES
                        If doReport Then
                            If matchSameSizeTimeCount > 0 Then
                                sameSizeTimeC.Add(" x " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc _
                                             & " : " & matchSameSizeTimeCount & "   " & ttLcToCopyFileNamesToDestiFolder)
                                If Not previewOnly Then
                                    sameSizeTimeC.Add("")
                                    sameSizeTimeC.Add(msgMatchCopiedFileNames)
                                End If
                                sameSizeTimeC.Add("")
                                sameSizeTimeC.Add(reportSubBreakLine)
                                reportFilesNote.AddRange(sameSizeTimeC)
                            End If
                        End If

                    End If


                    ' ***** same size and name, different time stamp *****

                    If procSameSizeName Then

                        Dim sameSizeNameC As New List(Of String)
                        If doReport Then
                            sameSizeNameC.Add("")
                            sameSizeNameC.Add(" = " & ttUcName & " | = " & ttUcSize & " | +- " & ttUcDatetimeutc)
                            sameSizeNameC.Add("")
                        End If

                        If FilesArr.Count > 0 Then
                            ' . sorting files
                            Dim sortList As List(Of sFileInfoWithOrigin) = FilesArr.ToList
                            ' The scan needs files with the same name and size from both sides
                            ' adjacent, source first, whatever their times; the ordering by
                            ' icompFileInfoWOriByLenByNameByOrigByTime must provide that.
                            sortList.Sort(New icompFileInfoWOriByLenByNameByOrigByTime)
                            FilesArr = sortList.ToArray
                            curFile = FilesArr(0)
                            For i = 1 To FilesArr.Count - 1

                                ' .. setting current and following files

                                follow = FilesArr(i)
                                ' Length and exact name must match with the source first. Pairs
                                ' with equal times never get here, because the identical pass
                                ' already claimed them.
                                Dim cmpSame As Boolean = False

                                ' .. excluding comparison with empty 

                                If Not curFile.origin = -1 Then

                                    ' .. first compare same length
                                    cmpSame = curFile.fileInfo.Length = follow.fileInfo.Length

                                    ' .. then compare same name
                                    cmpSame = cmpSame AndAlso curFile.fileInfo.Name = follow.fileInfo.Name

                                    ' .. only if file in source and follow in destination evaluate
                                    cmpSame = cmpSame AndAlso curFile.origin = 0 AndAlso follow.origin = 1

                                    ' .. navigating time stamps and assigning older and newer file
                                    If cmpSame Then
                                        ' The newer file is decided by comparing the formatted
                                        ' time strings, so this relies on dateTimeFormat producing
                                        ' text that sorts in time order. fstampfi becomes the
                                        ' older file and fstampollori the newer one. If the
                                        ' strings are equal, neither branch runs, fstampsmall
                                        ' keeps its initial value, and the pair is left unclaimed.
                                        Dim fstamp As String = curFile.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
                                        Dim fstamp2 As String = follow.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
                                        Dim fstampfi As New sFileInfoWithOrigin
                                        Dim fstampollori As New sFileInfoWithOrigin
                                        Dim fstampsmall As String = ""
                                        Dim fstamplarge As String = ""
                                        If fstamp < fstamp2 Then
                                            fstampfi = curFile
                                            fstampollori = follow
                                            fstampsmall = fstamp
                                            fstamplarge = fstamp2
                                        ElseIf fstamp > fstamp2 Then
                                            fstampfi = follow
                                            fstampollori = curFile
                                            fstampsmall = fstamp2
                                            fstamplarge = fstamp
                                        End If
                                        If fstampsmall <> "" Then

                                            ' Every pair with differing times is counted and
                                            ' claimed, even when the destination copy is the newer
                                            ' one.
                                            foundSameSizeNameCount += 1
                                            If doReport Then
                                                sameSizeNameC.Add(showFileAdj(curFile.fileInfo))
                                                sameSizeNameC.Add(showFileAdj(follow.fileInfo))
                                                sameSizeNameC.Add("")
                                            End If

                                            ' ---- creating lists for performing operations
                                            If fstampollori.origin = 0 Then
                                                sameNameCopyPathIn.Add(fstampollori.fileInfo.DirectoryName)
                                                sameNameCopyNameIn.Add(fstampollori.fileInfo.Name)
                                                sameNameCopyPathOut.Add(fstampfi.fileInfo.DirectoryName)
                                                sameNameCopyNameOut.Add(fstampollori.fileInfo.Name)
                                            End If

                                            FilesArr(i).origin = -1
                                            FilesArr(i - 1).origin = -1
                                            follow.origin = -1

                                        End If
                                    End If

                                End If

                                ' .. increasing cycle
                                curFile = follow

                            Next

                            FilesArr2.Clear()
                            For Each fileWOri In FilesArr
                                If fileWOri.origin <> -1 Then
                                    FilesArr2.Add(fileWOri)
                                End If
                            Next
                            FilesArr = FilesArr2.ToArray

                            If previewOnly Then
                                matchSameSizeNameCount = foundSameSizeNameCount
                            Else
                                ' With procSameSizeNameCopyTime set, the count is the number of
                                ' pairs found, and only time stamps are applied from the newer
                                ' source files; otherwise copyFiles sets the count and the
                                ' failures.
                                If procSameSizeNameCopyTime Then
                                    matchSameSizeNameCount = foundSameSizeNameCount
                                    copyFilesTimeStamp(doReport, sameSizeNameC, matchSameSizeNameTSCount, failFileCopyTimeCount,
                                                       noteTSNotCopied, sameNameCopyPathIn, sameNameCopyPathOut,
                                                       sameNameCopyNameIn, sameNameCopyNameOut)
                                Else
                                    copyFiles(doReport, sameSizeNameC, matchSameSizeNameCount, failFileCopyCount,
                                              noteNotCopied, sameNameCopyPathIn, sameNameCopyPathOut,
                                              sameNameCopyNameIn, sameNameCopyNameOut)
                                End If
                            End If

                        End If

                        ' --- OPERATIONS REPORT SAME SIZE NAME DIFFERENT TIME
                        If doReport Then
                            If matchSameSizeNameCount > 0 Then
                                ' The action text follows procSameSizeNameCopyTime, matching the
                                ' operation that was chosen.
                                sameSizeNameC.Add(" = " & ttUcName & " | = " & ttUcSize & " | +- " & ttUcDatetimeutc _
                                                         & " : " & matchSameSizeNameCount _
                                                         & If(procSameSizeNameCopyTime, "   " & ttLcToCopyNewerFilesTimeStampTo,
                                                              "   " & ttLcToCopyNewerFilesToDestiFolder))
                                If Not previewOnly Then
                                    If procSameSizeNameCopyTime Then
                                        sameSizeNameC.Add("")
                                        sameSizeNameC.Add(msgMatchCopiedNewerTS)
                                    Else
                                        sameSizeNameC.Add("")
                                        sameSizeNameC.Add(msgMatchCopiedNewerFiles)
                                    End If
                                End If
                                sameSizeNameC.Add("")
                                sameSizeNameC.Add(reportSubBreakLine)
                                reportFilesNote.AddRange(sameSizeNameC)
                            End If
                        End If

                    End If

                    ' ***** same size, similar name, different time stamp *****

                    If procSameSizeSimiName Then

                        Dim sameSizeNameCSim As New List(Of String)
                        If doReport Then
                            sameSizeNameCSim.Add("")
                            sameSizeNameCSim.Add(" ~ " & ttUcName & " | = " & ttUcSize & " | +- " & ttUcDatetimeutc)
                            sameSizeNameCSim.Add("")
                        End If

                        If FilesArr.Count > 0 Then
                            ' . sorting files
                            Dim sortList As List(Of sFileInfoWithOrigin) = FilesArr.ToList
                            ' Same ordering as the previous pass; the name test below differs.
                            sortList.Sort(New icompFileInfoWOriByLenByNameByOrigByTime)
                            FilesArr = sortList.ToArray

                            curFile = FilesArr(0)
                            For i = 1 To FilesArr.Count - 1
                                ' .. setting current and following files

                                follow = FilesArr(i)
                                Dim cmpSame As Boolean = False

                                ' .. excluding comparison with empty 

                                If Not curFile.origin = -1 Then

                                    ' .. first compare same length
                                    cmpSame = curFile.fileInfo.Length = follow.fileInfo.Length

                                    ' .. then compare different names
                                    cmpSame = cmpSame AndAlso Not curFile.fileInfo.Name = follow.fileInfo.Name

                                    ' .. only if file and follow have different origin evaluate
                                    cmpSame = cmpSame AndAlso (
                                       curFile.origin = 0 AndAlso follow.origin = 1 OrElse
                                       curFile.origin = 1 AndAlso follow.origin = 0)

                                    ' .. then accept similar names without extension
                                    Dim fnaked As String = Path.GetFileNameWithoutExtension(curFile.fileInfo.Name)
                                    Dim fnaked2 As String = Path.GetFileNameWithoutExtension(follow.fileInfo.Name)
                                    ' Times are compared only after these tests pass; equal
                                    ' formatted times leave the pair unclaimed, as in the previous
                                    ' pass.
                                    cmpSame = cmpSame AndAlso areSimilarTexts(fnaked2, fnaked, False)

                                    ' .. navigating time stamps and assigning older and newer file
                                    If cmpSame Then
                                        Dim fstamp As String = curFile.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
                                        Dim fstamp2 As String = follow.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
                                        Dim fstampfi As New sFileInfoWithOrigin
                                        Dim fstampollori As New sFileInfoWithOrigin
                                        Dim fstampsmall As String = ""
                                        Dim fstamplarge As String = ""
                                        If fstamp < fstamp2 Then
                                            fstampfi = curFile
                                            fstampollori = follow
                                            fstampsmall = fstamp
                                            fstamplarge = fstamp2
                                        ElseIf fstamp > fstamp2 Then
                                            fstampfi = follow
                                            fstampollori = curFile
                                            fstampsmall = fstamp2
                                            fstamplarge = fstamp
                                        End If
                                        If fstampsmall <> "" Then

                                            foundSameSizeSimiNameCount += 1
                                            If doReport Then
                                                If curFile.origin = 0 Then
                                                    sameSizeNameCSim.Add(showFileAdj(curFile.fileInfo))
                                                    sameSizeNameCSim.Add(showFileAdj(follow.fileInfo))
                                                Else
                                                    sameSizeNameCSim.Add(showFileAdj(follow.fileInfo))
                                                    sameSizeNameCSim.Add(showFileAdj(curFile.fileInfo))
                                                End If
                                                sameSizeNameCSim.Add("")
                                            End If

                                            ' ---- creating lists for performing operations
                                            If fstampollori.origin = 0 Then
                                                simiNameRenPathOld.Add(fstampfi.fileInfo.DirectoryName)
                                                simiNameRenNameOld.Add(fstampfi.fileInfo.Name)
                                                simiNameRenPathNew.Add(fstampfi.fileInfo.DirectoryName)
                                                simiNameRenNameNew.Add(fstampollori.fileInfo.Name)
                                                simiNameCopyPathIn.Add(fstampollori.fileInfo.DirectoryName)
                                                simiNameCopyNameIn.Add(fstampollori.fileInfo.Name)
                                                simiNameCopyPathOut.Add(fstampfi.fileInfo.DirectoryName)
                                                simiNameCopyNameOut.Add(fstampollori.fileInfo.Name)
                                            End If

                                            FilesArr(i).origin = -1
                                            FilesArr(i - 1).origin = -1
                                            follow.origin = -1

                                        End If
                                    End If

                                End If

                                ' .. increasing cycle
                                curFile = follow

                            Next

                            FilesArr2.Clear()
                            For Each fileWOri In FilesArr
                                If fileWOri.origin <> -1 Then
                                    FilesArr2.Add(fileWOri)
                                End If
                            Next
                            FilesArr = FilesArr2.ToArray

                            If previewOnly Then
                                matchSameSizeSimiNameCount = foundSameSizeSimiNameCount
                            Else
                                ' The rename's own tallies go to local variables, so this
                                ' section's count and failures come from the copy or time-stamp
                                ' step that follows.
                                Dim renCount As Integer = 0
                                Dim renFailCount As Integer = 0
                                renFiles(doReport, sameSizeNameCSim, renCount, renFailCount,
                                         noteNotRenamed, simiNameRenPathOld, simiNameRenPathNew,
                                         simiNameRenNameOld, simiNameRenNameNew)
                                If procSameSizeNameCopyTime Then
                                    matchSameSizeSimiNameCount = foundSameSizeSimiNameCount
                                    copyFilesTimeStamp(doReport, sameSizeNameCSim, matchSameSizeSimiNameTSCount, failFileCopyTimeCount,
                                                       noteTSNotCopied, simiNameCopyPathIn, simiNameCopyPathOut,
                                                       simiNameCopyNameIn, simiNameCopyNameOut)
                                Else
                                    copyFiles(doReport, sameSizeNameCSim, matchSameSizeSimiNameCount, failFileCopyCount,
                                              noteNotCopied, simiNameCopyPathIn, simiNameCopyPathOut,
                                              simiNameCopyNameIn, simiNameCopyNameOut)
                                End If
                            End If

                        End If

                        ' --- OPERATIONS REPORT SAME SIZE SIMILAR NAME DIFFERENT TIME
                        If doReport Then
                            If matchSameSizeSimiNameCount > 0 Then
                                sameSizeNameCSim.Add(" ~ " & ttUcName & " | = " & ttUcSize & " | +- " & ttUcDatetimeutc _
                                                         & " : " & matchSameSizeSimiNameCount _
                                                         & If(procSameSizeNameCopyTime, "   " & ttLcToCopyNewerFilesTimeStampTo,
                                                              "   " & ttLcToCopyNewerFilesToDestiFolder))
                                If Not previewOnly Then
                                    If procSameSizeNameCopyTime Then
                                        sameSizeNameCSim.Add("")
                                        sameSizeNameCSim.Add(msgMatchCopiedNewerTS)
                                    Else
                                        sameSizeNameCSim.Add("")
                                        sameSizeNameCSim.Add(msgMatchCopiedNewerFiles)
                                    End If
                                End If
                                sameSizeNameCSim.Add("")
                                sameSizeNameCSim.Add(reportSubBreakLine)
                                reportFilesNote.AddRange(sameSizeNameCSim)
                            End If
                        End If

                    End If

                    ' ***** same name only, different size *****

                    If procSameNameOnly Then

                        Dim sameNameOnlyC As New List(Of String)
                        If doReport Then
                            sameNameOnlyC.Add("")
                            sameNameOnlyC.Add(" = " & ttUcName & " | x " & ttUcSize & " | +- " & ttUcDatetimeutc)
                            sameNameOnlyC.Add("")
                        End If

                        If FilesArr.Count > 0 Then
                            ' . sorting files
                            Dim sortList As List(Of sFileInfoWithOrigin) = FilesArr.ToList
                            ' The scan needs a file and its destination twin with the same name
                            ' adjacent, source first, whatever their sizes; the ordering by
                            ' icompFileInfoWOriByNameByOrig must provide that.
                            sortList.Sort(New icompFileInfoWOriByNameByOrig)
                            FilesArr = sortList.ToArray
                            curFile = FilesArr(0)
                            For i = 1 To FilesArr.Count - 1
                                ' .. setting current and following files

                                follow = FilesArr(i)
                                Dim cmpSame As Boolean = False

                                ' .. excluding comparison with empty 
                                If Not curFile.origin = -1 Then

                                    ' .. compare same name ignoring case
                                    Dim pre1 As String = curFile.fileInfo.Name.ToLower
                                    Dim pre2 As String = follow.fileInfo.Name.ToLower
                                    ' Names match ignoring case, sizes must differ, and only
                                    ' source-then-destination order counts. The newer file is then
                                    ' chosen from the formatted times, as in the same-size passes.
                                    cmpSame = pre1 = pre2

                                    ' .. and then fail with same length
                                    cmpSame = cmpSame AndAlso Not curFile.fileInfo.Length = follow.fileInfo.Length

                                    ' .. only if file in source and follow in destination evaluate
                                    cmpSame = cmpSame AndAlso (
                                    curFile.origin = 0 AndAlso follow.origin = 1)

                                    ' .. navigating time stamps and assigning older and newer file
                                    If cmpSame Then
                                        Dim fstamp As String = curFile.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
                                        Dim fstamp2 As String = follow.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
                                        Dim fstampfi As New sFileInfoWithOrigin
                                        Dim fstampollori As New sFileInfoWithOrigin
                                        Dim fstampsmall As String = ""
                                        Dim fstamplarge As String = ""
                                        If fstamp < fstamp2 Then
                                            fstampfi = curFile
                                            fstampollori = follow
                                            fstampsmall = fstamp
                                            fstamplarge = fstamp2
                                        ElseIf fstamp > fstamp2 Then
                                            fstampfi = follow
                                            fstampollori = curFile
                                            fstampsmall = fstamp2
                                            fstamplarge = fstamp
                                        End If
                                        If fstampsmall <> "" Then

                                            foundSameNameOnlyCount += 1
                                            If doReport Then
                                                sameNameOnlyC.Add(showFileAdj(curFile.fileInfo))
                                                sameNameOnlyC.Add(showFileAdj(follow.fileInfo))
                                                sameNameOnlyC.Add("")
                                            End If

                                            ' ---- creating lists for performing operations
                                            If fstampollori.origin = 0 Then
                                                nameOnlyCopyPathIn.Add(fstampollori.fileInfo.DirectoryName)
                                                nameOnlyCopyNameIn.Add(fstampollori.fileInfo.Name)
                                                nameOnlyCopyPathOut.Add(fstampfi.fileInfo.DirectoryName)
                                                nameOnlyCopyNameOut.Add(fstampollori.fileInfo.Name)
                                            End If

                                            FilesArr(i).origin = -1
                                            FilesArr(i - 1).origin = -1
                                            follow.origin = -1

                                        End If
                                    End If

                                End If

                                ' .. increasing cycle
                                curFile = follow

                            Next

                            FilesArr2.Clear()
                            For Each fileWOri In FilesArr
                                If fileWOri.origin <> -1 Then
                                    FilesArr2.Add(fileWOri)
                                End If
                            Next
                            FilesArr = FilesArr2.ToArray

                            If previewOnly Then
                                matchSameNameOnlyCount = foundSameNameOnlyCount
                            Else
                                ' This pass has no time-stamp option: a live run always copies
                                ' files.
                                copyFiles(doReport, sameNameOnlyC, matchSameNameOnlyCount, failFileCopyCount,
                                          noteNotCopied, nameOnlyCopyPathIn, nameOnlyCopyPathOut,
                                          nameOnlyCopyNameIn, nameOnlyCopyNameOut)
                            End If

                        End If

                        ' --- OPERATIONS REPORT SAME NAME ONLY
                        If doReport Then
                            If matchSameNameOnlyCount > 0 Then
                                sameNameOnlyC.Add(" = " & ttUcName & " | x " & ttUcSize & " | +- " & ttUcDatetimeutc _
                                                         & " : " & matchSameNameOnlyCount _
                                                         & "   " & ttLcToCopyNewerFilesToDestiFolder)
                                If Not previewOnly Then
                                    sameNameOnlyC.Add("")
                                    sameNameOnlyC.Add(msgMatchCopiedNewerFiles)
                                End If
                                sameNameOnlyC.Add("")
                                sameNameOnlyC.Add(reportSubBreakLine)
                                reportFilesNote.AddRange(sameNameOnlyC)
                            End If
                        End If

                    End If

                    ' .. SELECTION OF REMAINING FILES ONLY IN SOURCE OR ONLY IN DESTINATION

                    If procDiffSizeTimeName Then

                        Dim diffSizeTimeNameC As New List(Of String)
                        If doReport Then
                            diffSizeTimeNameC.Add("")
                            diffSizeTimeNameC.Add(" x " & ttUcName & " | x " & ttUcSize & " | .  " & ttUcDatetimeutc)
                            diffSizeTimeNameC.Add("")
                        End If

                        If FilesArr.Count > 0 Then
                            ' . sorting files
                            Dim sortList As List(Of sFileInfoWithOrigin) = FilesArr.ToList
                            ' Remainder pass. Same-name pairs (ignoring case) that are still
                            ' unclaimed, for instance because their pass was off, are claimed
                            ' without any operation, so they never count as source-only or
                            ' destination-only.
                            sortList.Sort(New icompFileInfoWOriByNameByOrig)
                            FilesArr = sortList.ToArray
                            curFile = FilesArr(0)
                            For i = 1 To FilesArr.Count - 1
                                ' .. setting current and following files

                                follow = FilesArr(i)
                                Dim cmpSame As Boolean = False

                                ' .. excluding comparison with empty 
                                If Not curFile.origin = -1 Then

                                    ' .. compare same name ignoring case
                                    Dim pre1 As String = curFile.fileInfo.Name.ToLower
                                    Dim pre2 As String = follow.fileInfo.Name.ToLower
                                    cmpSame = pre1 = pre2

                                    ' .. only if file in source and follow in destination evaluate
                                    cmpSame = cmpSame AndAlso (
                                    curFile.origin = 0 AndAlso follow.origin = 1)

                                    If cmpSame Then
                                        FilesArr(i).origin = -1
                                        FilesArr(i - 1).origin = -1
                                        follow.origin = -1
                                    End If

                                End If

                                ' .. increasing cycle
                                curFile = follow

                            Next

                            FilesArr2.Clear()
                            For Each fileWOri In FilesArr
                                If fileWOri.origin <> -1 Then
                                    FilesArr2.Add(fileWOri)
                                End If
                            Next
                            FilesArr = FilesArr2.ToArray

                            ' --- SECTION ONLY IN SOURCE
                            Dim onlyInSourceNote As New List(Of String)
                            ' The caption plus a blank line make two items, so a count above 2
                            ' means at least one file was listed.
                            onlyInSourceNote.Add(ttUcFilesOnlyInSourcFolder & ":")
                            onlyInSourceNote.Add("")
                            For i = 0 To FilesArr.Count - 1
                                follow = FilesArr(i)
                                ' Each remaining source file is queued for the matching folder
                                ' under the destination root: its folder path, with the source
                                ' root text removed, is appended to toRootPath. For root C:\Src
                                ' and folder C:\Src\Sub, the target folder is toRootPath followed
                                ' by \Sub.
                                If follow.origin = 0 Then
                                    foundNoneCount(0) += 1
                                    If doReport Then onlyInSourceNote.Add(showFileAdj(follow.fileInfo))
                                    onlyInCopyPathIn.Add(follow.fileInfo.DirectoryName)
                                    onlyInCopyNameIn.Add(follow.fileInfo.Name)
                                    onlyInCopyPathOut.Add(toRootPath & follow.fileInfo.DirectoryName.Replace(fromRootPath, ""))
                                    onlyInCopyNameOut.Add(follow.fileInfo.Name)
                                End If
                            Next

                            ' -- adding section to main operation files only in source
                            If onlyInSourceNote.Count > 2 Then
                                diffSizeTimeNameC.AddRange(onlyInSourceNote)
                                diffSizeTimeNameC.Add("")
                            End If

                            ' ... SECTION ONLY IN DESTINATION

                            Dim onlyInDestNote As New List(Of String)
                            onlyInDestNote.Add(ttUcFilesOnlyInDestiFolder & ":")
                            onlyInDestNote.Add("")
                            For i = 0 To FilesArr.Count - 1
                                follow = FilesArr(i)
                                ' Remaining destination files are listed and queued for deletion;
                                ' they are deleted only when procDelDiffOut is set.
                                If follow.origin = 1 Then
                                    foundNoneCount(1) += 1
                                    If doReport Then onlyInDestNote.Add(showFileAdj(follow.fileInfo))
                                    onlyOutDelPath.Add(follow.fileInfo.DirectoryName)
                                    onlyOutDelName.Add(follow.fileInfo.Name)
                                End If
                            Next

                            ' -- adding section only in destination
                            If onlyInDestNote.Count > 2 Then
                                diffSizeTimeNameC.AddRange(onlyInDestNote)
                                diffSizeTimeNameC.Add("")
                            End If

                            If previewOnly Then
                                ' Array assignment makes matchNoneCount refer to foundNoneCount,
                                ' which is why each pair starts with fresh arrays.
                                matchNoneCount = foundNoneCount
                            Else
                                If procTryMoveFromParent Then
                                    ' procTryMoveFromParent hands the same four lists to
                                    ' moveFilesFromParent instead of copyFiles, and its failures
                                    ' are kept separately in failFileNotInParentCount.
                                    moveFilesFromParent(doReport, diffSizeTimeNameC, matchNoneCount(0), failFileNotInParentCount,
                                                        noteNotInParent, onlyInCopyPathIn, onlyInCopyPathOut,
                                                        onlyInCopyNameIn, onlyInCopyNameOut)
                                Else
                                    copyFiles(doReport, diffSizeTimeNameC, matchNoneCount(0), failFileCopyCount,
                                              noteNotCopied, onlyInCopyPathIn, onlyInCopyPathOut,
                                              onlyInCopyNameIn, onlyInCopyNameOut)
                                End If

                                If procDelDiffOut Then
                                    delFiles(doReport, diffSizeTimeNameC, matchNoneCount(1), failFileDelCount,
                                             noteNotDeleted, onlyOutDelPath, onlyOutDelName)
                                Else
                                    ' Without deletion, the destination-only figure is simply how
                                    ' many were found.
                                    matchNoneCount(1) = foundNoneCount(1)
                                End If
                            End If

                        End If

                        ' -- OPERATIONS REPORT different
                        If doReport Then
                            ' The total is source-only plus destination-only; when both are zero
                            ' the whole section, listings included, is dropped.
                            Dim numOpDN As Integer = matchNoneCount(0) + matchNoneCount(1)
                            If numOpDN > 0 Then
                                diffSizeTimeNameC.Add(" x " & ttUcName & " | x " & ttUcSize & " | .  " & ttUcDatetimeutc _
                                                 & " : " & numOpDN)
                                diffSizeTimeNameC.Add("")
                                ' The action text follows procTryMoveFromParent, matching
                                ' whichever of moveFilesFromParent or copyFiles was chosen.
                                diffSizeTimeNameC.Add("   " & String.Format(filesSectionStrFormat, ttUcFilesOnlyInSourcFolder) _
                                                      & " : " & matchNoneCount(0) _
                                                      & If(procTryMoveFromParent,
                                                           "   " & ttLcToTryToMoveFromParenFolder,
                                                           "   " & ttLcToCopyToDestiFolder))
                                diffSizeTimeNameC.Add("   " & String.Format(filesSectionStrFormat, ttUcFilesOnlyInDestiFolder) _
                                                      & " : " & matchNoneCount(1) _
                                                      & If(procDelDiffOut,
                                                           "   " & ttLcToDeletInDestiFolder, ""))
                                If Not previewOnly Then
                                    If matchNoneCount(0) > 0 Then
                                        diffSizeTimeNameC.Add("")
                                        If procTryMoveFromParent Then
                                            diffSizeTimeNameC.Add(msgSearchedInParentFiles)
                                        Else
                                            diffSizeTimeNameC.Add(msgMatchCopiedMissingFiles)
                                        End If
                                    End If
                                    If matchNoneCount(1) > 0 Then
                                        If procDelDiffOut Then
                                            diffSizeTimeNameC.Add("")
                                            diffSizeTimeNameC.Add(msgDelOnlyOutFiles)
                                        End If
                                    End If
                                End If
                                diffSizeTimeNameC.Add("")
                                diffSizeTimeNameC.Add(reportSubBreakLine)
                                reportFilesNote.AddRange(diffSizeTimeNameC)
                            End If
                        End If

                    End If

                End If

                ' RECAP FILE
                If doReport Then
                    If filesCount(0) > 0 OrElse filesCount(1) > 0 Then
                        ' The per-pair report, header included, is kept only when at least one
                        ' counted result exists; pairs with nothing counted leave no lines at all.
                        Dim recNumOp As Integer = matchAllCount + matchSameSizeTimeSimiNameCount + matchSameSizeTimeCount +
                                                  matchSameSizeNameCount + matchSameSizeSimiNameCount +
                                                  matchSameNameOnlyCount + matchNoneCount(0) + matchNoneCount(1)
                        If recNumOp > 0 Then
                            reportFilesNote.Add("")
                            reportFilesNote.Add(" " & ttUcSummaryOfFilesMatches & ":")
                            reportFilesNote.Add("")
                            If previewOnly Then
                                reportFilesNote.Add("- " & ttUcPreviewOnly & " -")
                                reportFilesNote.Add("")
                            End If
                            ' Only the enabled passes get a summary line, each showing this pair's
                            ' figure.
                            If procMatchAll Then reportFilesNote.Add(" = " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc _
                                                     & " : " & matchAllCount)
                            If procSameSizeTimeSimiName Then reportFilesNote.Add(" ~ " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc _
                                                     & " : " & matchSameSizeTimeSimiNameCount)
                            If procSameSizeTime Then reportFilesNote.Add(" x " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc _
                                                     & " : " & matchSameSizeTimeCount)
                            If procSameSizeName Then reportFilesNote.Add(" = " & ttUcName & " | = " & ttUcSize & " | +- " & ttUcDatetimeutc _
                                                     & " : " & matchSameSizeNameCount)
                            If procSameSizeSimiName Then reportFilesNote.Add(" ~ " & ttUcName & " | = " & ttUcSize & " | +- " & ttUcDatetimeutc _
                                                     & " : " & matchSameSizeSimiNameCount)
                            If procSameNameOnly Then reportFilesNote.Add(" = " & ttUcName & " | x " & ttUcSize & " | +- " & ttUcDatetimeutc _
                                                     & " : " & matchSameNameOnlyCount)
                            If procDiffSizeTimeName Then
                                reportFilesNote.Add("")
                                reportFilesNote.Add(" x " & ttUcName & " | x " & ttUcSize & " | .  " & ttUcDatetimeutc _
                                                    & " : " & (matchNoneCount(0) + matchNoneCount(1)))
                                reportFilesNote.Add("")

                                reportFilesNote.Add("   " & String.Format(filesSectionStrFormat, ttUcFilesOnlyInSourcFolder) _
                                                    & " : " & matchNoneCount(0))
                                reportFilesNote.Add("   " & String.Format(filesSectionStrFormat, ttUcFilesOnlyInDestiFolder) _
                                                    & " : " & matchNoneCount(1))
                            End If

                            Dim RecapsFailureText As New List(Of String)
                            RecapsFailureText.Add(ttUcFilesRenamErrors)
                            RecapsFailureText.Add(ttUcFilesCopyErrors)
                            RecapsFailureText.Add(ttUcFilesNotInParent)
                            RecapsFailureText.Add(ttUcFilesTimeStampCopyErrors)
                            RecapsFailureText.Add(ttUcFilesDeletErrors)
                            Dim RecapsFailureFormat As String = "{0, -" & maxStrLen(RecapsFailureText) & "}"

                            ' A blank separator line is added only when some failure counter is
                            ' non-zero, followed by one aligned line for each non-zero counter.
                            If failFileRenCount + failFileCopyCount + failFileNotInParentCount + failFileCopyTimeCount +
                               failFileDelCount > 0 Then reportFilesNote.Add("")
                            If failFileRenCount > 0 Then
                                reportFilesNote.Add("   " & String.Format(RecapsFailureFormat, ttUcFilesRenamErrors) &
                                                    " : " & failFileRenCount)
                            End If
                            If failFileCopyCount > 0 Then
                                reportFilesNote.Add("   " & String.Format(RecapsFailureFormat, ttUcFilesCopyErrors) &
                                                    " : " & failFileCopyCount)
                            End If
                            If failFileNotInParentCount > 0 Then
                                reportFilesNote.Add("   " & String.Format(RecapsFailureFormat, ttUcFilesNotInParent) &
                                                    " : " & failFileNotInParentCount)
                            End If
                            If failFileCopyTimeCount > 0 Then
                                reportFilesNote.Add("   " & String.Format(RecapsFailureFormat, ttUcFilesTimeStampCopyErrors) &
                                                    " : " & failFileCopyTimeCount)
                            End If
                            If failFileDelCount > 0 Then
                                reportFilesNote.Add("   " & String.Format(RecapsFailureFormat, ttUcFilesDeletErrors) &
                                                    " : " & failFileDelCount)
                            End If
                            reportNote.AddRange(reportFilesNote)
                        End If
                    End If
                End If
                ' Pair figures are added onto pars, which starts from whatever values the caller
                ' supplied; this method never zeroes them.
                pars.filesCount(0) += filesCount(0)
                pars.filesCount(1) += filesCount(1)

                ' FINAL GLOBAL RECAPS

                pars.matchAllCount += matchAllCount
                ' Totals grow by each pair's reported figures, so in a live run they reflect what
                ' the operation calls returned rather than what was found.
                pars.matchSameSizeTimeSimiNameCount += matchSameSizeTimeSimiNameCount
                pars.matchSameSizeTimeCount += matchSameSizeTimeCount
                pars.matchSameSizeNameCount += matchSameSizeNameCount
                pars.matchSameSizeSimiNameCount += matchSameSizeSimiNameCount
                pars.matchSameNameOnlyCount += matchSameNameOnlyCount
                pars.matchNoneCount(0) += matchNoneCount(0)
                pars.matchNoneCount(1) += matchNoneCount(1)
                pars.failFileRenCount += failFileRenCount
                pars.failFileCopyCount += failFileCopyCount
                pars.failFileNotInParentCount += failFileNotInParentCount
                pars.failFileCopyTimeCount += failFileCopyTimeCount
                pars.failFileDelCount += failFileDelCount

            Next

            ' These overwrite the folder stage's values; with subfolders excluded, both counts are
            ' 1.
            pars.foldersCount(0) = foldersCount(0)
            pars.foldersCount(1) = foldersCount(1)
            ' Includes the root pair.
            pars.matchedPaths = matchPathsCount

            If doReport Then
                ' Summed over all pairs; when nothing was counted anywhere, a single
                ' no-files-matched line is added.
                Dim recNumOp As Integer = pars.matchAllCount + pars.matchSameSizeTimeSimiNameCount + pars.matchSameSizeTimeCount +
                                              pars.matchSameSizeNameCount + pars.matchSameSizeSimiNameCount +
                                              pars.matchSameNameOnlyCount + pars.matchNoneCount(0) + pars.matchNoneCount(1)
                If recNumOp = 0 Then
                    reportNote.Add("")
                    reportNote.Add(" - " & ttUcNoFilesMatched & " -")
                End If
            End If

        End If

        ' REPORT -- GLOBAL STATISTICS

        If doReport Then

            ' --> recap paths and files in procedure
            If procFiles AndAlso includeSubFolders Then
                ' Global statistics appear only when files were processed with subfolders
                ' included.
                reportNote.Add("")
                reportNote.Add(reportTitleLine(ttUcGlobalStatistics))
                ' .. paths results and messages
                Dim dirGlobFolderRe As New List(Of String)
                dirGlobFolderRe.Add(ttUcPathsIn)
                dirGlobFolderRe.Add(ttUcPathsOut)
                dirGlobFolderRe.Add(ttUcPathsMatched)
                dirGlobFolderRe.Add(ttUcFilesIn)
                dirGlobFolderRe.Add(ttUcFilesOut)
                Dim dirGlobFolderStrFormat As String = "{0, -" & maxStrLen(dirGlobFolderRe) & "}"
                reportNote.Add("")
                reportNote.Add(String.Format(dirGlobFolderStrFormat, ttUcPathsIn) & " : " & pars.foldersCount(0))
                reportNote.Add(String.Format(dirGlobFolderStrFormat, ttUcPathsOut) & " : " & pars.foldersCount(1))
                reportNote.Add("")
                reportNote.Add(String.Format(dirGlobFolderStrFormat, ttUcPathsMatched) & " : " & pars.matchedPaths)
                ' .. files results and messages
                reportNote.Add("")
                reportNote.Add(String.Format(dirGlobFolderStrFormat, ttUcFilesIn) & " : " & pars.filesCount(0))
                reportNote.Add(String.Format(dirGlobFolderStrFormat, ttUcFilesOut) & " : " & pars.filesCount(1))

                ' . folder global tot number of folders procedure
                If procFolders Then
                    ' The folder summary built earlier is repeated here, after the path and file
                    ' totals.
                    reportNote.Add("")
                    reportNote.Add(reportSubBreakLine)
                    reportNote.AddRange(summaryRepNote)
                End If

                ' ** total number of files procedures
                reportNote.Add("")
                reportNote.Add(reportSubBreakLine)
                reportNote.Add("")
                reportNote.Add(" " & ttUcSummaryOfFilesMatches & ":")
                reportNote.Add("")
                If previewOnly Then
                    reportNote.Add("- " & ttUcPreviewOnly & " -")
                    reportNote.Add("")
                End If
                ' Same lines as the per-pair summary, but taken from the pars totals summed over
                ' every pair.
                If procMatchAll Then reportNote.Add(" = " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc _
                                                    & " : " & pars.matchAllCount)
                If procSameSizeTimeSimiName Then reportNote.Add(" ~ " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc _
                                                    & " : " & pars.matchSameSizeTimeSimiNameCount)
                If procSameSizeTime Then reportNote.Add(" x " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc _
                                                    & " : " & pars.matchSameSizeTimeCount)
                If procSameSizeName Then reportNote.Add(" = " & ttUcName & " | = " & ttUcSize & " | +- " & ttUcDatetimeutc _
                                                    & " : " & pars.matchSameSizeNameCount)
                If procSameSizeSimiName Then reportNote.Add(" ~ " & ttUcName & " | = " & ttUcSize & " | +- " & ttUcDatetimeutc _
                                                    & " : " & pars.matchSameSizeSimiNameCount)
                If procSameNameOnly Then reportNote.Add(" = " & ttUcName & " | x " & ttUcSize & " | +- " & ttUcDatetimeutc _
                                                    & " : " & pars.matchSameNameOnlyCount)
                If procDiffSizeTimeName Then
                    reportNote.Add("")
                    reportNote.Add(" x " & ttUcName & " | x " & ttUcSize & " | .  " & ttUcDatetimeutc _
                                        & " : " & (pars.matchNoneCount(0) + pars.matchNoneCount(1)))
                    reportNote.Add("")

                    reportNote.Add("   " & String.Format(filesSectionStrFormat, ttUcFilesOnlyInSourcFolder) _
                                        & " : " & pars.matchNoneCount(0))
                    reportNote.Add("   " & String.Format(filesSectionStrFormat, ttUcFilesOnlyInDestiFolder) _
                                        & " : " & pars.matchNoneCount(1))
                End If

                Dim RecapsFailureText As New List(Of String)
                RecapsFailureText.Add(ttUcFilesRenamErrors)
                RecapsFailureText.Add(ttUcFilesCopyErrors)
                RecapsFailureText.Add(ttUcFilesNotInParent)
                RecapsFailureText.Add(ttUcFilesTimeStampCopyErrors)
                RecapsFailureText.Add(ttUcFilesDeletErrors)
                Dim RecapsFailureFormat As String = "{0, -" & maxStrLen(RecapsFailureText) & "}"

                ' Error lines here come straight after the summary, with no separating blank line,
                ' each only when its total is non-zero.
                If pars.failFileRenCount > 0 Then
                    reportNote.Add("   " & String.Format(RecapsFailureFormat, ttUcFilesRenamErrors) _
                                        & " : " & pars.failFileRenCount)
                End If
                If pars.failFileCopyCount > 0 Then
                    reportNote.Add("   " & String.Format(RecapsFailureFormat, ttUcFilesCopyErrors) _
                                        & " : " & pars.failFileCopyCount)
                End If
                If pars.failFileNotInParentCount > 0 Then
                    reportNote.Add("   " & String.Format(RecapsFailureFormat, ttUcFilesNotInParent) _
                                        & " : " & pars.failFileNotInParentCount)
                End If
                If pars.failFileCopyTimeCount > 0 Then
                    reportNote.Add("   " & String.Format(RecapsFailureFormat, ttUcFilesTimeStampCopyErrors) _
                                        & " : " & pars.failFileCopyTimeCount)
                End If
                If pars.failFileDelCount > 0 Then
                    reportNote.Add("   " & String.Format(RecapsFailureFormat, ttUcFilesDeletErrors) _
                                        & " : " & pars.failFileDelCount)
                End If
            End If

            ' The footer closes the report with the current local time, formatted with the
            ' invariant culture so the text does not depend on regional settings.
            reportNote.Add("")
            reportNote.Add(reportMainBreakLine)
            reportNote.Add(" " & Now.ToString(dateTimeFormat, System.Globalization.CultureInfo.InvariantCulture))
            reportNote.Add(reportMainBreakLine)

            Try

                ' Appends to the file started at the beginning; this is the only point where the
                ' collected lines reach the disk.
                File.AppendAllLines(pars.reportFile, reportNote)

            Catch ex As Exception
                ' On failure the message is shown and reportFile is emptied, while the counts in
                ' pars stay as computed.
                Dim msg As String = ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message
                Dim capt As String = mainFormCaption
                MsgBox(msg, MsgBoxStyle.Critical, capt)
                pars.reportFile = ""
            End Try

        End If

        ' Handed to the worker's completion handler through e.Result, carrying all totals and,
        ' after a report failure, an emptied reportFile.
        e.Result = pars

    End Sub

End Class
