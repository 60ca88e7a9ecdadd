Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The organize-names worker. Files are renamed first, then folders deepest first, so no stored
    ''' path goes stale. Every change is written to the report; a preview changes nothing on disk.
    ''' </summary>
    Private Sub bkwOrgMedia_DoWork(sender As Object, e As DoWorkEventArgs)
        ' Each option arrives as a string array: element 0 is "1" when the option is on, and later
        ' elements carry its values, such as the tag letter order in procTagsNames(1) or the
        ' replace pair in procRepText(1) and (2).
        Dim pars As parsOrgNames = CType(e.Argument, parsOrgNames)
        Dim ProcFiles As Boolean = pars.ProcFiles(0) = "1"
        Dim ProcFolders As Boolean = pars.ProcFolders(0) = "1"
        Dim SubFolders As Boolean = pars.IncludeSubFolders(0) = "1"
        Dim MusicOnly As Boolean = pars.MusicOnly(0) = "1"
        Dim DoReport As Boolean = pars.DoReport(0) = "1"
        Dim PreviewOnly As Boolean = pars.PreviewOnly(0) = "1"
        Dim TagsNames As Boolean = pars.procTagsNames(0) = "1"
        Dim TagsMove As Boolean = pars.procTagsMove(0) = "1"
        Dim ShowTags As Boolean = pars.procShowTags(0) = "1"
        ' Report lines are buffered here. The header is written at once with WriteAllLines and the
        ' buffer cleared; everything else is appended in a single AppendAllLines at the end.
        Dim repList As New List(Of String)

        ' The folder pass starts at index 1, so the source folder must sit at index 0 here.
        ' Without subfolders only its direct folders follow, and only when folders are processed.
        Dim arrFolders As New List(Of String)
        If SubFolders Then
            arrFolders.AddRange(getAllSubFoldersSync(pars.fromDirectory))
        Else
            arrFolders.Add(pars.fromDirectory)
            If ProcFolders Then arrFolders.AddRange(getNormalFolders(pars.fromDirectory))
        End If

        If DoReport Then
            repList.Add("")
            repList.Add(mainFormCaptionMini)
            repList.Add(reportSubBreakLine)
            repList.Add("")
            repList.Add(" " & ttUcRenameReport & If(PreviewOnly, "  - " & ttUcPreviewOnly & " -", ""))
            repList.Add(" " & pars.fromDirectory)
            repList.Add("")
            ' If the report file cannot be created, nothing is renamed. Clearing reportFile tells
            ' RunWorkerCompleted to skip the summary message.
            Try
                File.WriteAllLines(pars.reportFile, repList)
                repList.Clear()
            Catch ex As Exception
                MsgBox(ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, mainFormCaption)
                pars.reportFile = ""
                e.Result = pars
                Exit Sub
            End Try
        End If

        '-= Files =-
        If ProcFiles Then
            Dim tagsList As New List(Of String)
            ' given holds the new paths handed out in this pass and freed the old paths vacated.
            ' Example: "a.mp3" becomes "c.mp3" first, so a later "b.mp3" may take "a.mp3" although
            ' it still exists on disk during a preview.
            Dim given As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim freed As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            repList.Add(reportMainBreakLine)
            repList.Add(" " & ttUcFilesToRename)
            repList.Add("")
            ' Without subfolders only the source folder's own files are renamed.
            For Each folder In If(SubFolders, arrFolders, New List(Of String) From {pars.fromDirectory})
                Dim files As String()
                Try
                    files = Directory.GetFiles(folder)
                Catch
                    pars.accessErrors += 1
                    If DoReport Then repList.Add(folder & " : " & ttLcFolderAccesError)
                    Continue For
                End Try
                ' The sort fixes the processing order, so the same file wins a clash and the same
                ' one gets "(2)" on every run.
                Array.Sort(files, StringComparer.OrdinalIgnoreCase)
                For Each fileOld In files
                    If MusicOnly AndAlso Not matchesTypes(fileOld, musicFilesTypes) Then Continue For
                    Dim newFolder As String = folder
                    Dim title As String = Path.GetFileNameWithoutExtension(fileOld)
                    Dim ext As String = Path.GetExtension(fileOld)
                    ' Tags are read only when an option needs them.
                    If TagsNames OrElse TagsMove OrElse ShowTags Then
                        Dim tag As New MediaTags.MediaTag(0)
                        MediaTags.GetMediaTags(fileOld, tag)
                        If ShowTags Then tagsList.Add(String.Join(" | ", {Path.GetFileName(fileOld), tag.strTitle, tag.strPerformer, tag.strAlbum, tag.strGenre, tag.strTrack}) _
                                                      & If(tag.strTitle <> "" AndAlso InStr(title, tag.strTitle, CompareMethod.Text) = 0, "  <- " & ttUcTitleNotInFileName, ""))
                        ' A tag with no major version or no title is treated as invalid: the file
                        ' keeps its own title and is not moved. It is counted only when tags were
                        ' meant to name or move it.
                        If tag.TagMajorVer = 0 OrElse tag.strTitle = "" Then
                            If TagsNames OrElse TagsMove Then pars.noValidTags += 1
                        Else
                            ' Example: order "NT", track "3/12", title "Song" gives "03 - Song".
                            If TagsNames Then title = tagsToName(tag, pars.procTagsNames(1), " - ")
                            If TagsMove Then
                                ' The tab separator turns each tag into one folder level. Order
                                ' "PA" with performer "Band" and album "Live" moves a file from
                                ' "C:\M" into "C:\M\Band\Live". An empty result splits into a
                                ' single "" and leaves the folder unchanged.
                                For Each sub1 In tagsToName(tag, pars.procTagsMove(1), vbTab).Split(vbTab)
                                    If sub1 <> "" Then newFolder = newFolder.TrimEnd(pDSc) & pDSc & sub1
                                Next
                            End If
                        End If
                    End If
                    Dim newName As String = orgName(title, pars) & orgExtension(ext, pars)
                    Dim fileNew As String = newFolder.TrimEnd(pDSc) & pDSc & newName
                    ' The comparison is case-sensitive, so a change of case alone still counts as
                    ' a rename.
                    If fileNew = fileOld Then
                        pars.notChanged += 1
                        Continue For
                    End If
                    ' This counts planned renames, so a preview gets the same total.
                    pars.filesToRename += 1
                    ' A name that differs only by case is the same file, not a clash.
                    If LCase(fileNew) <> LCase(fileOld) Then
                        Dim freeNew As String = freeOrgName(fileNew, False, given, freed)
                        If freeNew <> fileNew Then pars.conflictsResolved += 1
                        fileNew = freeNew
                        newName = Path.GetFileName(fileNew)
                    End If
                    ' Both sets are updated before the preview exit, so a preview sees the same
                    ' occupancy that a real run builds up.
                    given.Add(fileNew)
                    freed.Add(fileOld)
                    If DoReport Then
                        repList.Add(fileOld)
                        repList.Add(spcsFile & "-> " & fileNew)
                    End If
                    If PreviewOnly Then Continue For
                    ' Only the source folder holds the selected file.
                    Dim isSelected As Boolean = folder = pars.fromDirectory AndAlso LCase(Path.GetFileName(fileOld)) = LCase(selectedFile)
                    ' The open media is closed on the UI thread before its file is moved.
                    If isSelected Then Invoke(New delegSub0par(AddressOf closeMedia))
                    Dim done As Boolean = False
                    Try
                        ' A move is tried up to 20 times with tryMoveDelay between tries. An
                        ' exception, for example from CreateDirectory, ends the attempts with done
                        ' False, which is counted as an access error.
                        If Not Directory.Exists(newFolder) Then Directory.CreateDirectory(newFolder)
                        For tryCnt = 1 To 20
                            done = MoveFile(fileOld, fileNew)
                            If done Then Exit For
                            Thread.Sleep(tryMoveDelay)
                        Next
                    Catch
                    End Try
                    If done Then
                        ' A file whose tags sent it to another folder counts as moved.
                        ' selectedFile follows only a rename in place, because a moved file leaves
                        ' the source folder.
                        If newFolder = folder Then pars.filesRenamed += 1 Else pars.filesMoved += 1
                        If isSelected AndAlso newFolder = folder Then selectedFile = newName
                    Else
                        pars.accessErrors += 1
                        If DoReport Then repList.Add(spcsFile & ttLcFileAccesError)
                    End If
                Next
            Next
            repList.Add("")
            If ShowTags AndAlso tagsList.Count > 0 Then
                repList.Add(reportMainBreakLine)
                repList.Add(" " & ttUcChecktags & " :  " & String.Join(" | ", {ttLcFile, ttUcTitle, ttUcPerformer, ttUcAlbum, ttUcGenre, ttUcTrack}))
                repList.Add("")
                repList.AddRange(tagsList)
                repList.Add("")
            End If
        End If

        '-= Folders =-
        If ProcFolders Then
            repList.Add(reportMainBreakLine)
            repList.Add(" " & ttUcFoldersToRename)
            repList.Add("")
            Dim sortlist As New List(Of sPathsWithDepth)
            ' Entry 0 is the source folder itself, which keeps its name.
            For i = 1 To arrFolders.Count - 1
                Dim oneEntry As New sPathsWithDepth
                oneEntry.path0 = arrFolders(i)
                oneEntry.path1 = Path.GetDirectoryName(arrFolders(i)).TrimEnd(pDSc) & pDSc & orgName(Path.GetFileName(arrFolders(i)), pars)
                ' The depth is the separator count: "C:\M\A\B" gives 3.
                oneEntry.depth = oneEntry.path0.Length - oneEntry.path0.Replace(pDSc, "").Length
                If oneEntry.path1 = oneEntry.path0 Then
                    pars.notChanged += 1
                Else
                    sortlist.Add(oneEntry)
                End If
            Next
            ' Deepest first means every child is renamed while its parent still has the old name,
            ' so path0 and path1, both built from the old parent, stay valid.
            sortlist.Sort(New icompFoldersByDepthDescByPath)
            Dim given As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim freed As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each oneEntry In sortlist
                pars.foldersToRename += 1
                ' This uses the same clash rules as the file pass, with fresh sets, because
                ' folders and files are checked separately.
                If LCase(oneEntry.path1) <> LCase(oneEntry.path0) Then
                    Dim freeNew As String = freeOrgName(oneEntry.path1, True, given, freed)
                    If freeNew <> oneEntry.path1 Then pars.conflictsResolved += 1
                    oneEntry.path1 = freeNew
                End If
                given.Add(oneEntry.path1)
                freed.Add(oneEntry.path0)
                If DoReport Then
                    repList.Add(oneEntry.path0)
                    repList.Add(spcsFile & "-> " & oneEntry.path1)
                End If
                If PreviewOnly Then Continue For
                ' A failed move counts as an access error but does not stop the remaining folders.
                If MoveRenFoldAllFS(oneEntry.path0, oneEntry.path1) Then
                    pars.foldersRenamed += 1
                Else
                    pars.accessErrors += 1
                    If DoReport Then repList.Add(spcsFile & ttLcFolderAccesError)
                End If
            Next
            repList.Add("")
        End If

        If DoReport Then
            Try
                ' A failure to append is ignored, so the header may end up as the only content of
                ' the report.
                File.AppendAllLines(pars.reportFile, repList)
            Catch
            End Try
        End If
        ' The counters travel back in pars and RunWorkerCompleted reads them.
        e.Result = pars
    End Sub

    Private Sub bkwOrgMedia_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        Dim pars As parsOrgNames = CType(e.Result, parsOrgNames)
        Dim PreviewOnly As Boolean = pars.PreviewOnly(0) = "1"
        processingFile = False
        refreshList()
        ' The folder watcher and relatedFolders are touched only after a real folder pass, since a
        ' preview changes no folder.
        checkFilesChangesFSW.EnableRaisingEvents = True
        If pars.ProcFolders(0) = "1" AndAlso Not PreviewOnly Then
            relatedFolders()
            checkFoldersChangesFSW.EnableRaisingEvents = True
        End If

        ' An empty reportFile means the header write failed and the worker stopped early.
        If pars.reportFile = "" OrElse pars.NoMessage(0) = "1" Then Exit Sub
        Dim message As String = ""
        If PreviewOnly Then message &= "- " & ttUcPreviewOnly & " -" & vbCrLf & vbCrLf
        If pars.ProcFiles(0) = "1" Then
            message &= ttUcFilesToRename & " :  " & pars.filesToRename & vbCrLf
            If Not PreviewOnly Then
                message &= ttUcFilesRenamed & " :  " & pars.filesRenamed & vbCrLf
                If pars.procTagsMove(0) = "1" Then message &= ttUcMoved & " :  " & pars.filesMoved & vbCrLf
            End If
            If pars.noValidTags > 0 Then message &= ttUcNoValidTag & " :  " & pars.noValidTags & vbCrLf
            message &= vbCrLf
        End If
        If pars.ProcFolders(0) = "1" Then
            message &= ttUcFoldersToRename & " :  " & pars.foldersToRename & vbCrLf
            If Not PreviewOnly Then message &= ttUcFoldersRenamed & " :  " & pars.foldersRenamed & vbCrLf
            message &= vbCrLf
        End If
        ' notChanged sums the files and folders whose new name equalled the old one.
        message &= ttUcNotChanged & " :  " & pars.notChanged & vbCrLf
        If pars.conflictsResolved > 0 Then message &= ttUcNameConflResolved & " :  " & pars.conflictsResolved & vbCrLf
        If pars.accessErrors > 0 Then message &= ttUcFoldersAccesErrors & " :  " & pars.accessErrors & vbCrLf
        ' Trailing line breaks are trimmed first, so exactly one blank line precedes the report
        ' note.
        If pars.DoReport(0) = "1" Then message = message.TrimEnd(vbCrLf.ToCharArray) & vbCrLf & vbCrLf & ttUcReportSavedInDocuments & pDSc & reportsDocsFolder & "'"
        MsgBox(message, MsgBoxStyle.Information, mainFormCaption & "- " & ttUcRenameReport & " ")
    End Sub

    ''' <summary>
    ''' A name made of the tags the letters pick (T title, P performer, A album, G genre, N track,
    ''' D date), joined by sep; tags that are empty are left out.
    ''' </summary>
    Private Function tagsToName(tag As MediaTags.MediaTag, order As String, sep As String) As String
        Dim parts As New List(Of String)
        For Each letter As Char In order
            Dim part As String = ""
            Select Case letter
                Case "T"c : part = tag.strTitle
                Case "P"c : part = tag.strPerformer
                Case "A"c : part = tag.strAlbum
                Case "G"c : part = tag.strGenre
                ' Only the part before "/" is used. "3/12" gives "03" and "7" gives "07", while
                ' "123" stays "123". A non-numeric or empty track is kept as it is, and an empty
                ' one is dropped below.
                Case "N"c : part = If(IsNumeric(tag.strTrack.Split("/"c)(0)), CInt(tag.strTrack.Split("/"c)(0)).ToString("00"), tag.strTrack)
                Case "D"c : part = tag.strYear
            End Select
            ' Dropping empty parts keeps the separators from doubling, for example no " -  - "
            ' when the album is missing.
            part = ReplaceInvalidChars(part.Trim, "_")
            If part <> "" Then parts.Add(part)
        Next
        Return String.Join(sep, parts)
    End Function

    ''' <summary>
    ''' A file or folder name (without extension) changed by the chosen options, in the order of
    ''' the window: replace text, replace word, hyphens, number separator, then the case.
    ''' </summary>
    Private Function orgName(name As String, pars As parsOrgNames) As String
        If pars.procRepText(0) = "1" AndAlso pars.procRepText(1) <> "" Then
            ' The count -1 replaces every occurrence, ignoring case.
            name = Replace(name, pars.procRepText(1), pars.procRepText(2), 1, -1, CompareMethod.Text)
        End If
        If pars.procRepWord(0) = "1" AndAlso pars.procRepWord(1) <> "" Then
            Dim words As String() = name.Split(" "c)
            For i = 0 To words.Length - 1
                ' The whole word is replaced when it contains the text anywhere. Replacing "feat"
                ' with "ft." turns "Feat." into "ft.".
                If InStr(words(i), pars.procRepWord(1), CompareMethod.Text) > 0 Then words(i) = pars.procRepWord(2)
            Next
            name = String.Join(" ", words)
        End If
        ' "A - B" becomes "A-B". This runs before the number separator, so "01 - Song" first
        ' becomes "01-Song".
        If pars.procHyphens(0) = "1" Then name = Regex.Replace(name, "\s*-\s*", "-")
        If pars.procNumSep(0) = "1" Then
            ' A leading track word ("Track 01 ...") goes, then the number gets the separator.
            For Each trackWord In My.Resources.WorldTexts.wttUcTrackPistaPisteFaixaTitelTraccia.Split(" "c)
                ' A track word is removed only when a digit follows it after optional separators,
                ' so "Track 01 Song" becomes "01 Song" while "Tracking" is kept.
                If trackWord <> "" Then name = Regex.Replace(name, "^" & Regex.Escape(trackWord) & "[\s_.-]*(?=\d)", "", RegexOptions.IgnoreCase)
            Next
            ' The lookahead keeps the whole leading number, and text must follow it. With
            ' separator " - ", "01-Song" becomes "01 - Song", while "2001" alone does not match
            ' and stays unchanged.
            Dim m As Match = Regex.Match(name, "^(\d+)(?!\d)[\s_.-]*(.+)$")
            If m.Success Then name = m.Groups(1).Value & pars.procNumSep(1) & m.Groups(2).Value
        End If
        If pars.procProperCase(0) = "1" Then
            Dim except As String() = pars.procProperCase(1).ToLower.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim words As String() = name.Split(" "c)
            ' The first word, and the first word after a lone hyphen ("01 - The Band"), keep the capital.
            For i = 0 To words.Length - 1
                ' Excepted words are lowered, except for the first word and a word right after a
                ' lone "-".
                words(i) = If(i > 0 AndAlso words(i - 1) <> "-" AndAlso except.Contains(words(i).ToLower), words(i).ToLower, getProperCase(words(i)))
            Next
            name = String.Join(" ", words)
        End If
        If pars.procLowerCase(0) = "1" Then name = name.ToLower
        ' When both case options are set, upper case runs last and wins.
        If pars.procUpperCase(0) = "1" Then name = name.ToUpper
        Return removeRepeatedStrs(name, " ").Trim
    End Function

    ''' <summary>
    ''' With the extension option the case change reaches the extension too; proper case gives a
    ''' lower-case extension.
    ''' </summary>
    Private Function orgExtension(ext As String, pars As parsOrgNames) As String
        If pars.procExtension(0) <> "1" Then Return ext
        ' Upper case is checked first, matching orgName, where upper case is applied last.
        If pars.procUpperCase(0) = "1" Then Return ext.ToUpper
        If pars.procLowerCase(0) = "1" OrElse pars.procProperCase(0) = "1" Then Return ext.ToLower
        Return ext
    End Function

    ''' <summary>
    ''' A free path for an item: taken are the names on disk that this run has not freed and the
    ''' names this run has given, so a preview finds the same clashes as a real run. As in
    ''' getNoCollisionItemName, "a.mp3" becomes "a (2).mp3", then "a (3).mp3".
    ''' </summary>
    Private Function freeOrgName(itemPath As String, isFolder As Boolean, given As HashSet(Of String), freed As HashSet(Of String)) As String
        Dim title As String = If(isFolder, Path.GetFileName(itemPath), Path.GetFileNameWithoutExtension(itemPath))
        Dim ext As String = If(isFolder, "", Path.GetExtension(itemPath))
        Dim newPath As String = itemPath
        Dim i As Integer = 1
        ' A path is taken when this pass has given it, or when it exists on disk and this pass has
        ' not freed it. Numbering starts at 2, and each try is built from the original title, so
        ' "Live" becomes "Live (2)", then "Live (3)", never "Live (2) (3)".
        While given.Contains(newPath) OrElse ((File.Exists(newPath) OrElse Directory.Exists(newPath)) AndAlso Not freed.Contains(newPath))
            i += 1
            newPath = Path.GetDirectoryName(itemPath).TrimEnd(pDSc) & pDSc & title & " (" & i & ")" & ext
        End While
        Return newPath
    End Function

    ''' <summary>
    ''' True when the file name of the path matches one of the ";"-separated wildcards of types,
    ''' ignoring case. Called from workers too.
    ''' </summary>
    Private Shared Function matchesTypes(fileName As String, types As String) As Boolean
        Dim name As String = LCase(Path.GetFileName(fileName))
        For Each pat In types.Split(";"c)
            ' Like uses VB wildcards, so "*.mp3" matches "song.mp3". Both sides are lowered first.
            If name Like LCase(pat) Then Return True
        Next
        Return False
    End Function

End Class
