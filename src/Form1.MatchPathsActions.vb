' Carries out batch folder and file actions over index-aligned path lists and turns the results of
' a path-matching background run into a summary message box. Each action helper walks Path0 from
' the first index to the last, reads the matching entries of the other lists at the same index,
' tries one operation, and adds to the caller's ByRef success and failure counters, so several
' helpers can add into the same totals. When reporting is on, every failure appends three lines to
' a shared report list. Rename, move and time-stamp helpers retry up to 20 times, pausing
' tryMoveDelay after each failed try, while copy, delete and create try once. The remaining code
' builds text rows, compares names for likely duplicates, and starts a duplicate search on a
' BackgroundWorker.
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds one display row for a file: its UTC last-write time in dateTimeFormat, its size as a
    ''' padded number and as showBytesAdj text, then " | " and the bare file name.
    ''' </summary>
    Private Function showFileAdj(fi As IO.FileInfo) As String

        Return showTimeLenAdj(fi.LastWriteTimeUtc.ToString(dateTimeFormat), fi.Length) & " | " & fi.Name

    End Function

    ''' <summary>
    ''' Fixed field widths let rows for files of different sizes take the same width. String.Format
    ''' only pads, so a value longer than its field is not cut and pushes the rest of the row to the
    ''' right.
    ''' </summary>
    Private Function showTimeLenAdj(dt As String, fl As Long) As String

        Return dt & "  " & showNumberAdj(fl) & "  " & String.Format("{0, 8}", showBytesAdj(fl))

    End Function

    Private Function showNumberAdj(n As Long) As String

        ' The final 0 placeholder makes a size of zero show as "0" rather than as blank. The
        ' result is right-aligned in 14 characters. A number with more digits than the pattern
        ' still prints in full and makes the field wider.
        Return String.Format("{0, 14}", n.ToString("## ### ### ##0"))

    End Function

    ''' <summary>
    ''' MoveRenFoldAllFS reports success through its Boolean result, so a False result triggers a
    ''' retry. This loop has no Try block, so an exception thrown by that function leaves this
    ''' method and skips the remaining entries. Path1 must have at least as many entries as Path0.
    ''' </summary>
    Private Sub renFolders(
                           DoReport As Boolean,
                           reportLines As List(Of String),
                           ByRef successCount As Integer,
                           ByRef failCount As Integer,
                           failLabel As String,
                           Path0 As List(Of String),
                           Path1 As List(Of String))
        For pI = 0 To Path0.Count - 1
            Dim Suc = False
            Dim pF = New Func(Of String, String, Boolean)(AddressOf MoveRenFoldAllFS)
            For index = 1 To 20
                ' A False result means another try, up to 20, so a folder briefly held open
                ' elsewhere can still be moved once it is released.
                Suc = pF(Path0(pI), Path1(pI))
                If Suc Then
                    Exit For
                Else
                    Threading.Thread.Sleep(tryMoveDelay)
                End If
            Next
            If Suc Then
                successCount += 1
            Else
                ' The number in the label is the running failure total, which may already include
                ' failures from earlier calls. For example, if the caller passes failCount = 3,
                ' the next failure here is reported as failLabel & "4".
                failCount += 1
                If DoReport Then
                    ' Each failure adds three lines to the report: the source path, the numbered
                    ' label, and a blank separator.
                    reportLines.Add(Path0(pI))
                    reportLines.Add(failLabel & CStr(failCount))
                    reportLines.Add("")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Copies each Path0 folder to the Path1 entry at the same index in one try. Any exception
    ''' counts as a failure and is otherwise discarded.
    ''' </summary>
    Private Sub copyFolders(
                            DoReport As Boolean,
                            reportLines As List(Of String),
                            ByRef successCount As Integer,
                            ByRef failCount As Integer,
                            failLabel As String,
                            Path0 As List(Of String),
                            Path1 As List(Of String))
        For pI = 0 To Path0.Count - 1
            Dim Suc = False
            Try
                ' AllDialogs shows the shell's progress and conflict dialogs. If the user cancels,
                ' the call throws, and the empty Catch turns that into a counted failure.
                FileIO.FileSystem.CopyDirectory(Path0(pI), Path1(pI), FileIO.UIOption.AllDialogs)
                Suc = True
            Catch
            End Try
            If Suc Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    reportLines.Add(Path0(pI))
                    reportLines.Add(failLabel & CStr(failCount))
                    reportLines.Add("")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Copies the creation, last-access and last-write times of each source folder onto its
    ''' destination folder. It reads all six values first, then writes them, and retries the whole
    ''' entry on any exception.
    ''' </summary>
    Private Sub copyFoldersTimeStamp(
                                     DoReport As Boolean,
                                     reportLines As List(Of String),
                                     ByRef successCount As Integer,
                                     ByRef failCount As Integer,
                                     failLabel As String,
                                     Path0 As List(Of String),
                                     Path1 As List(Of String))
        For pI = 0 To Path0.Count - 1
            Dim Suc = False
            For index = 1 To 20
                Try
                    Dim srcPath As String = Path0(pI)
                    Dim dstPath As String = Path1(pI)
                    Dim CrTme = IO.Directory.GetCreationTime(srcPath)
                    Dim CrTmeUTC = IO.Directory.GetCreationTimeUtc(srcPath)
                    Dim AccTme = IO.Directory.GetLastAccessTime(srcPath)
                    Dim AccTmeUTC = IO.Directory.GetLastAccessTimeUtc(srcPath)
                    Dim WriTme = IO.Directory.GetLastWriteTime(srcPath)
                    Dim WriTmeUTC = IO.Directory.GetLastWriteTimeUtc(srcPath)

                    ' Every time is set twice, through both the local and the UTC setter. If one
                    ' setter throws partway, the stamps written before it stay in place, and the
                    ' next try reads the source again and rewrites all six.
                    IO.Directory.SetCreationTime(dstPath, CrTme)
                    IO.Directory.SetCreationTimeUtc(dstPath, CrTmeUTC)
                    IO.Directory.SetLastAccessTime(dstPath, AccTme)
                    IO.Directory.SetLastAccessTimeUtc(dstPath, AccTmeUTC)
                    IO.Directory.SetLastWriteTime(dstPath, WriTme)
                    IO.Directory.SetLastWriteTimeUtc(dstPath, WriTmeUTC)

                    Suc = True
                Catch
                    ' Continue For skips the Exit For below, so only a pass with no exception ends
                    ' the retry loop early.
                    Threading.Thread.Sleep(tryMoveDelay)
                    Continue For
                End Try
                Exit For
            Next
            If Suc Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    reportLines.Add(Path0(pI))
                    reportLines.Add(failLabel & CStr(failCount))
                    reportLines.Add("")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sends each folder to the recycle bin in one try. OnlyErrorDialogs means the shell shows
    ''' dialogs only when an error occurs.
    ''' </summary>
    Private Sub delFolders(
                           DoReport As Boolean,
                           reportLines As List(Of String),
                           ByRef successCount As Integer,
                           ByRef failCount As Integer,
                           failLabel As String,
                           Path0 As List(Of String))
        For pI = 0 To Path0.Count - 1
            Dim Suc = False
            Try
                FileIO.FileSystem.DeleteDirectory(Path0(pI), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                Suc = True
            Catch
            End Try
            If Suc Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    ' Only the last segment of the path goes into the report here, while the copy
                    ' and rename helpers record the full path.
                    reportLines.Add(FileIO.FileSystem.GetName(Path0(pI)))
                    reportLines.Add(failLabel & CStr(failCount))
                    reportLines.Add("")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Makes each listed folder, and a folder that already exists counts as a success.
    ''' </summary>
    Private Sub createFolders(
                             DoReport As Boolean,
                             reportLines As List(Of String),
                             ByRef successCount As Integer,
                             ByRef failCount As Integer,
                             failLabel As String,
                             Path0 As List(Of String))
        For pI = 0 To Path0.Count - 1
            Dim Suc = False
            Try
                ' CreateDirectory also makes any missing parent folders, so a single path can
                ' create a whole chain of new folders.
                If Not FileIO.FileSystem.DirectoryExists(Path0(pI)) Then FileIO.FileSystem.CreateDirectory(Path0(pI))
                Suc = True
            Catch
            End Try
            If Suc Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    reportLines.Add(FileIO.FileSystem.GetName(Path0(pI)))
                    reportLines.Add(failLabel & CStr(failCount))
                    reportLines.Add("")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Renames or moves files by joining each folder with its file name. MoveRenFileAllFS returns
    ''' nothing, so only an exception marks a try as failed.
    ''' </summary>
    Private Sub renFiles(
                         DoReport As Boolean,
                         reportLines As List(Of String),
                         ByRef successCount As Integer,
                         ByRef failCount As Integer,
                         failLabel As String,
                         Path0 As List(Of String),
                         Path1 As List(Of String),
                         File0 As List(Of String),
                         File1 As List(Of String))
        Dim pF = New Action(Of String, String)(AddressOf MoveRenFileAllFS)
        For pI = 0 To Path0.Count - 1
            Dim Suc = False
            For index = 1 To 20
                Try
                    ' TrimEnd followed by a single pDSc makes a folder that ends with one or more
                    ' pDSc characters get exactly one separator before the file name.
                    pF(Path0(pI).TrimEnd(pDSc) & pDSc & File0(pI), Path1(pI).TrimEnd(pDSc) & pDSc & File1(pI))
                    Suc = True
                Catch
                    Threading.Thread.Sleep(tryMoveDelay)
                    Continue For
                End Try
                Exit For
            Next
            If Suc Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    reportLines.Add(File0(pI))
                    reportLines.Add(failLabel & CStr(failCount))
                    reportLines.Add("")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Looks for File0 in the parent folder of the Path1 entry and moves it into the Path1 folder
    ''' under the name File1. Path0 is used only for the number of entries.
    ''' </summary>
    Private Sub moveFilesFromParent(
                                    DoReport As Boolean,
                                    reportLines As List(Of String),
                                    ByRef successCount As Integer,
                                    ByRef failCount As Integer,
                                    failLabel As String,
                                    Path0 As List(Of String),
                                    Path1 As List(Of String),
                                    File0 As List(Of String),
                                    File1 As List(Of String))

        For pI = 0 To Path0.Count - 1
            ' This path is built from Path1 and File0, so the source file is expected one level
            ' above its destination folder.
            Dim fileFullPath As String = FileIO.FileSystem.GetParentPath(Path1(pI)).TrimEnd(pDSc) & pDSc & File0(pI)
            Dim Suc = False
            ' When the file is not in that parent folder, no move is tried and the entry is
            ' counted as a failure at once.
            If IO.File.Exists(fileFullPath) Then
                For index = 1 To 20
                    Try
                        ' File.Move without an overwrite flag throws when the target already
                        ' exists. In that case all 20 tries fail, each followed by a pause, before
                        ' the failure is counted.
                        IO.File.Move(fileFullPath, Path1(pI).TrimEnd(pDSc) & pDSc & File1(pI))
                        Suc = True
                    Catch
                        Threading.Thread.Sleep(tryMoveDelay)
                        Continue For
                    End Try
                    Exit For
                Next
            End If

            If Suc Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    reportLines.Add(File0(pI))
                    reportLines.Add(failLabel & CStr(failCount))
                    reportLines.Add("")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Copies each file in one try. The True argument overwrites an existing target file.
    ''' </summary>
    Private Sub copyFiles(
                          DoReport As Boolean,
                          reportLines As List(Of String),
                          ByRef successCount As Integer,
                          ByRef failCount As Integer,
                          failLabel As String,
                          Path0 As List(Of String),
                          Path1 As List(Of String),
                          File0 As List(Of String),
                          File1 As List(Of String))
        For pI = 0 To Path0.Count - 1
            Dim Suc = False
            Try
                IO.File.Copy(Path0(pI).TrimEnd(pDSc) & pDSc & File0(pI), Path1(pI).TrimEnd(pDSc) & pDSc & File1(pI), True)
                Suc = True
            Catch
            End Try
            If Suc Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    reportLines.Add(File0(pI))
                    reportLines.Add(failLabel & CStr(failCount))
                    reportLines.Add("")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Copies the three file time stamps, in both local and UTC form, from each source file to its
    ''' target file, retrying the whole set on any exception. It works the same way as the folder
    ''' version, but builds its paths from the file-name lists.
    ''' </summary>
    Private Sub copyFilesTimeStamp(
                                   DoReport As Boolean,
                                   reportLines As List(Of String),
                                   ByRef successCount As Integer,
                                   ByRef failCount As Integer,
                                   failLabel As String,
                                   Path0 As List(Of String),
                                   Path1 As List(Of String),
                                   File0 As List(Of String),
                                   File1 As List(Of String))
        For pI = 0 To Path0.Count - 1
            Dim Suc = False
            For index = 1 To 20
                Try
                    Dim srcPath As String = Path0(pI).TrimEnd(pDSc) & pDSc & File0(pI)
                    Dim dstPath As String = Path1(pI).TrimEnd(pDSc) & pDSc & File1(pI)

                    Dim CrTme = IO.File.GetCreationTime(srcPath)
                    Dim CrTmeUTC = IO.File.GetCreationTimeUtc(srcPath)
                    Dim AccTme = IO.File.GetLastAccessTime(srcPath)
                    Dim AccTmeUTC = IO.File.GetLastAccessTimeUtc(srcPath)
                    Dim WriTme = IO.File.GetLastWriteTime(srcPath)
                    Dim WriTmeUTC = IO.File.GetLastWriteTimeUtc(srcPath)

                    IO.File.SetCreationTime(dstPath, CrTme)
                    IO.File.SetCreationTimeUtc(dstPath, CrTmeUTC)
                    IO.File.SetLastAccessTime(dstPath, AccTme)
                    IO.File.SetLastAccessTimeUtc(dstPath, AccTmeUTC)
                    IO.File.SetLastWriteTime(dstPath, WriTme)
                    IO.File.SetLastWriteTimeUtc(dstPath, WriTmeUTC)

                    Suc = True
                Catch
                    Threading.Thread.Sleep(tryMoveDelay)
                    Continue For
                End Try
                Exit For
            Next
            If Suc Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    reportLines.Add(File0(pI))
                    reportLines.Add(failLabel & CStr(failCount))
                    reportLines.Add("")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sends each file to the recycle bin in one try. The report records only the file name, so two
    ''' failures in different folders with the same name look identical.
    ''' </summary>
    Private Sub delFiles(
                         DoReport As Boolean,
                         reportLines As List(Of String),
                         ByRef successCount As Integer,
                         ByRef failCount As Integer,
                         failLabel As String,
                         Path0 As List(Of String),
                         File0 As List(Of String))
        For pI = 0 To Path0.Count - 1
            Dim Suc = False
            Try
                FileIO.FileSystem.DeleteFile(Path0(pI).TrimEnd(pDSc) & pDSc & File0(pI), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                Suc = True
            Catch
            End Try
            If Suc Then
                successCount += 1
            Else
                failCount += 1
                If DoReport Then
                    reportLines.Add(File0(pI))
                    reportLines.Add(failLabel & CStr(failCount))
                    reportLines.Add("")
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Runs when the path-matching worker ends. It clears the busy flag, refreshes the list and
    ''' turns the file watcher back on. This happens before any early exit, so these steps run even
    ''' when no message is shown.
    ''' </summary>
    Private Sub bkwMatchPaths_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

        processingFile = False
        refreshList()
        checkFilesChangesFSW.EnableRaisingEvents = True

        ' The worker's result carries every count and option, and each option flag is a string
        ' array whose first element is "1" when the option is on.
        Dim pars = CType(e.Result, parsMatchPaths)
        ' An empty report file path or the NoMessage flag ends the method without a message box.
        If pars.reportFile = "" Then Exit Sub
        Dim NoMessage = (pars.NoMessage(0) = "1") : If NoMessage Then Exit Sub
        Dim Proc_Files = (pars.ProcFiles(0) = "1")
        Dim Proc_Folders = (pars.ProcFolders(0) = "1")
        Dim IncludeSubFoldrs = (pars.IncludeSubFolders(0) = "1")
        Dim DoReport = (pars.DoReport(0) = "1")
        Dim PreviewOnly = (pars.PreviewOnly(0) = "1")
        Dim All_Files_Types = (pars.AllFilesTypes(0) = "1")
        Dim failFolders = False
        Dim failFiles = False

        Dim fRep_Part0_Count = ""
        If IncludeSubFoldrs Then
            ' One is taken off each folder total before display. For example, foldersCount(0) = 5
            ' shows as 4.
            fRep_Part0_Count &= ttUcFoldersInSourcFolder & " :  " & CStr(pars.foldersCount(0) - 1) & vbNewLine
            fRep_Part0_Count &= ttUcFoldersInDestiFolder & " :  " & CStr(pars.foldersCount(1) - 1) & vbNewLine & vbNewLine
        End If

        If Proc_Files Then
            ' With all file types selected, the generic files word is used; otherwise
            ' getCurTypeWord supplies the name of the current type.
            Dim itemWord = If(All_Files_Types, ttUcFiles, getCurTypeWord(True, True))
            fRep_Part0_Count &= itemWord & " " & ttLcInSourcFolder & " :  " & CStr(pars.filesCount(0)) & vbNewLine
            fRep_Part0_Count &= itemWord & " " & ttLcInDestiFolder & " :  " & CStr(pars.filesCount(1)) & vbNewLine & vbNewLine
        End If

        Dim RepMessage = ""
        If PreviewOnly Then RepMessage &= "- " & ttUcPreviewOnly & " -" & vbNewLine & vbNewLine

        If Proc_Folders Then
            Dim fFolderRep_Part1 = "- " & ttUcFolders & " -" & vbNewLine
            Dim fFolderRep = fFolderRep_Part1
            ' The section header's length is saved so that any appended count line can be detected
            ' by the string growing. failFolders therefore means at least one nonzero line was
            ' added, whether it is a match count or an error count.
            Dim lenAdd_orig = fFolderRep.Length
            ' Only nonzero counts are listed. For example, foldSameNameCount = 2 with every other
            ' count at zero adds one line and sets failFolders.
            If pars.foldSameNameCount > 0 Then fFolderRep &= ttUcMatchedFolders & " :  " & CStr(pars.foldSameNameCount) & vbNewLine
            If pars.foldSimiNameCount > 0 Then fFolderRep &= ttUcSimilarNameFolders & " :  " & CStr(pars.foldSimiNameCount) & vbNewLine
            If pars.foldDiffNameCount(0) > 0 Then fFolderRep &= ttUcFoldersOnlyInSourcFolder & " :  " & CStr(pars.foldDiffNameCount(0)) & vbNewLine
            If pars.foldDiffNameCount(1) > 0 Then fFolderRep &= ttUcFoldersOnlyInDestiFolder & " :  " & CStr(pars.foldDiffNameCount(1)) & vbNewLine
            If pars.failFoldRenCount > 0 Then fFolderRep &= ttUcFoldersRenamErrors & " :  " & CStr(pars.failFoldRenCount) & vbNewLine
            If pars.failFoldCopyCount > 0 Then fFolderRep &= ttUcFoldersCopyErrors & " :  " & CStr(pars.failFoldCopyCount) & vbNewLine
            If pars.failFoldCreateOutCount > 0 Then fFolderRep &= ttUcFoldersCreatErrors & " :  " & CStr(pars.failFoldCreateOutCount) & vbNewLine
            If pars.failFoldCopyTimeCount > 0 Then fFolderRep &= ttUcFoldersTimeStampCopyErrors & " :  " & CStr(pars.failFoldCopyTimeCount) & vbNewLine
            If pars.failFoldDelDiffOutCount > 0 Then fFolderRep &= ttUcFoldersDeletErrors & " :  " & CStr(pars.failFoldDelDiffOutCount) & vbNewLine

            If fFolderRep.Length > lenAdd_orig Then
                RepMessage &= fFolderRep & vbNewLine
                failFolders = True
            Else
                ' When nothing was appended, the bare header is followed by a line saying that no
                ' folders of interest matched.
                RepMessage &= fFolderRep_Part1 & vbNewLine & "- " & ttUcNoFoldeOfInterMatched & " -" & vbNewLine & vbNewLine
            End If
        End If

        If Proc_Files Then
            Dim fFileRep_Part3_Match = "- " & ttUcFiles & " -" & vbNewLine
            ' The matched-paths line is part of the baseline, so it is shown even when zero and
            ' never counts as added content.
            Dim fFileRep_Part4_Paths = ttUcMatchedPaths & " :  " & CStr(pars.matchedPaths) & vbNewLine
            Dim fFileRep_Part3_Match_Part4_Paths = fFileRep_Part3_Match & fFileRep_Part4_Paths
            Dim fFileRep = fFileRep_Part3_Match_Part4_Paths
            Dim lenAdd_orig = fFileRep.Length
            If pars.matchAllCount > 0 Then fFileRep &= ttUcMatchedFilesInMatchPaths & " :  " & CStr(pars.matchAllCount) & vbNewLine
            If pars.matchSameSizeTimeSimiNameCount > 0 Then fFileRep &= ttUcSameSizeAndModifDateSimilName & " :  " & CStr(pars.matchSameSizeTimeSimiNameCount) & vbNewLine
            If pars.matchSameSizeTimeCount > 0 Then fFileRep &= ttUcSameSizeAndModifDateDiffeName & " :  " & CStr(pars.matchSameSizeTimeCount) & vbNewLine
            If pars.matchSameSizeNameCount > 0 Then fFileRep &= ttUcSameSizeSameName & " :  " & CStr(pars.matchSameSizeNameCount) & vbNewLine
            If pars.matchSameSizeSimiNameCount > 0 Then fFileRep &= ttUcSameSizeSimilName & " :  " & CStr(pars.matchSameSizeSimiNameCount) & vbNewLine
            If pars.matchSameNameOnlyCount > 0 Then fFileRep &= ttUcSameNameOnly & " :  " & CStr(pars.matchSameNameOnlyCount) & vbNewLine
            If pars.matchNoneCount(0) > 0 Then fFileRep &= ttUcFilesOnlyInSourcFolder & " :  " & CStr(pars.matchNoneCount(0)) & vbNewLine
            If pars.matchNoneCount(1) > 0 Then fFileRep &= ttUcFilesOnlyInDestiFolder & " :  " & CStr(pars.matchNoneCount(1)) & vbNewLine
            If pars.failFileRenCount > 0 Then fFileRep &= ttUcFilesRenamErrors & " :  " & CStr(pars.failFileRenCount) & vbNewLine
            If pars.failFileCopyCount > 0 Then fFileRep &= ttUcFilesCopyErrors & " :  " & CStr(pars.failFileCopyCount) & vbNewLine
            If pars.failFileNotInParentCount > 0 Then fFileRep &= ttUcFilesNotInParent & " :  " & CStr(pars.failFileNotInParentCount) & vbNewLine
            If pars.failFileCopyTimeCount > 0 Then fFileRep &= ttUcFilesTimeStampCopyErrors & " :  " & CStr(pars.failFileCopyTimeCount) & vbNewLine
            If pars.failFileDelCount > 0 Then fFileRep &= ttUcFilesDeletErrors & " :  " & CStr(pars.failFileDelCount) & vbNewLine

            If fFileRep.Length > lenAdd_orig Then
                RepMessage &= fFileRep & vbNewLine
                failFiles = True
            Else
                RepMessage &= fFileRep_Part3_Match & fFileRep_Part4_Paths & vbNewLine & "- " & ttUcNoFilesOfInterMatched & " -" & vbNewLine & vbNewLine
            End If
        End If

        ' The note that the chosen options were applied appears only outside preview mode and only
        ' when a folder or file section listed at least one count.
        If Not PreviewOnly AndAlso (failFolders OrElse failFiles) Then
            RepMessage &= "- " & ttUcSelectedProceOptioWereApplied & " -" & vbNewLine & vbNewLine
        End If

        If DoReport Then RepMessage &= ttUcReportSavedInDocuments & CStr(pDSc) & reportsDocsFolder & "'"
        Dim repCapt = mainFormCaption & "- " & ttUcSynchronizePaths & " "
        MsgBox(fRep_Part0_Count & RepMessage, MsgBoxStyle.Information, repCapt)
    End Sub

    ''' <summary>
    ''' Treats two names as likely duplicates when, after lowercasing and removing copy-word
    ''' segments, they split into the same number of tokens and each token pair is contained one in
    ''' the other. For example, "photo_1.jpg" and "Photo (12).JPG" both give photo, 1 or 12, and
    ''' jpg. "12" contains "1", so they match, provided the copy-word step leaves them unchanged.
    ''' </summary>
    Private Shared Function areSimilarTextsDups(text0 As String, text1 As String) As Boolean
        ' The raw inputs are tested for empty here; names left with no tokens are refused below.
        If text0 = "" OrElse text1 = "" Then Return False
        text0 = text0.ToLower : text1 = text1.ToLower
        ' Copy-word segments are removed after lowercasing, so the entries of copyWords are
        ' matched against lowercase text.
        text0 = removeCopyFields(text0) : text1 = removeCopyFields(text1)
        Dim delims = New String() {"_", "-", ".", " ", "(", ")", "[", "]"}
        Dim sp0 = text0.Split(delims, StringSplitOptions.RemoveEmptyEntries)
        Dim sp1 = text1.Split(delims, StringSplitOptions.RemoveEmptyEntries)
        ' Two names that reduce to no tokens, for example both made only of copy words, are not
        ' reported similar.
        If sp0.Count <> sp1.Count OrElse sp0.Count = 0 Then Return False
        Dim inStrCount = 0
        For index = 0 To sp0.Count - 1
            ' The test is made position by position. A token that matches only at a different
            ' position does not count, so reordered names do not match.
            If InStr(sp0(index), sp1(index)) > 0 OrElse InStr(sp1(index), sp0(index)) > 0 Then inStrCount += 1
        Next
        Return (inStrCount) = sp0.Count
    End Function

    ''' <summary>
    ''' Splits the text on "-" and, working back from the last segment, blanks each segment that
    ''' contains any entry of copyWords. It then joins the remaining non-empty segments with "-".
    ''' </summary>
    Private Shared Function removeCopyFields(text As String) As String
        Dim sp = text.Split("-"c)
        For i = sp.Count - 1 To 0 Step -1
            Dim curC = False
            For Each Wo In copyWords
                If InStr(sp(i), Wo) > 0 Then
                    curC = True
                    sp(i) = ""
                    Exit For
                End If
            Next
            ' The walk stops at the first segment from the end without a copy word, so a copy word
            ' earlier in the name is kept. For example, with "copy" among the copy words,
            ' "copy-a-b" comes back unchanged.
            If Not curC Then Exit For
        Next
        Dim SB = New Text.StringBuilder
        For i = 0 To sp.Count - 1
            ' Empty segments are dropped, whether they were blanked above or came from doubled
            ' dashes, so "a--b" comes back as "a-b".
            If sp(i) <> "" Then
                SB.Append(sp(i))
                SB.Append("-")
            End If
        Next
        ' Trailing dashes and spaces are trimmed. If every segment was blanked, the result is an
        ' empty string.
        Return SB.ToString.TrimEnd("-"c, " "c)
    End Function

    ''' <summary>
    ''' Starts a duplicate search on a new BackgroundWorker. Source and target are both set to
    ''' folderInPath, so the folder is compared with itself. The processingFile flag blocks a second
    ''' start while a run is active.
    ''' </summary>
    Friend Sub processFindDups(ByRef procPars As parsFindDups)
        If processingFile Then Exit Sub


        procPars.fromDirectory = folderInPath
        procPars.toDirectory = folderInPath

        Dim ProcTyF = If(procPars.AllFilesTypes(0) = "1", ttUcAllFiles, getCurTypeWord(True, True))
        ' The report name is "#", then the folder's name, the type word and the duplicates-report
        ' word joined by "-", with a ".txt" extension, in the user's documents folder.
        ' IO.Path.GetFileName returns an empty string for a path that ends in a separator, which
        ' leaves the name part blank.
        procPars.reportFile = getUserDocsFolderPath().TrimEnd(pDSc) & pDSc & "#" & IO.Path.GetFileName(folderInPath) & "-" & ProcTyF & "-" & ttUcDuplicatesReport & ".txt"
        Dim OverwriteRep = (procPars.OverwriteRep(0) = "1")
        ' When overwriting is off, getNoCollisionFilename is given the report path before the
        ' worker starts.
        If Not OverwriteRep Then getNoCollisionFilename(procPars.reportFile, 0)
        Dim bkwF = New System.ComponentModel.BackgroundWorker
        AddHandler bkwF.DoWork, AddressOf bkwFindDups_DoWork
        AddHandler bkwF.RunWorkerCompleted, AddressOf bkwFindDups_RunWorkerCompleted
        Dim PreviewOnly = (procPars.PreviewOnly(0) = "1")
        ' The three folder watchers are switched off only for a run that is not a preview.
        If Not PreviewOnly Then
            checkFilesChangesFSW.EnableRaisingEvents = False
            checkFoldersChangesFSW.EnableRaisingEvents = False
            checkFolderOutChangesFSW.EnableRaisingEvents = False
        End If
        ' The busy flag is set and the list frame updated before the worker starts, so that
        ' updateListFrame already sees the run as active.
        processingFile = True
        updateListFrame()
        bkwF.RunWorkerAsync(procPars)

    End Sub

End Class
