Imports System.ComponentModel
Imports System.IO
Imports System.Threading

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

#Region " File Actions Area "

    ''' <summary>
    ''' Acts on the current file (folderInPath\txtNowPlaying.Text). procMode 0 moves and 1 copies it
    ''' into the folder named word, under the destination folder when one is in use, else under
    ''' the source folder (word "" is that folder itself), creating it when missing; 2 puts word and
    ''' prefixSeparator before its name; 3 renames it to word; mediaEdit.fileDelete sends it to the
    ''' recycle bin. A clash gets a free name, "name (2).ext", except for a rename, which is refused.
    ''' The undo entry is pushed first and the list goes on to the next file once the worker has
    ''' moved or copied the file; if the worker fails the entry is dropped again.
    ''' </summary>
    Private Sub FileProcess(ByRef word As String, ByRef procMode As Integer, ByRef incremPrefix As Boolean)
        If processingFile OrElse processingUndo Then Exit Sub
        If txtNowPlaying.Text = "" Then Exit Sub

        Dim fileName As String = txtNowPlaying.Text
        Dim fromFullName As String = folderInPath.TrimEnd(pDSc) & pDSc & fileName
        If Not File.Exists(fromFullName) Then Exit Sub

        ' The neighbour to select next is the next item, else the previous one, as for Delete. It
        ' stays "" when the file is the only item.
        Dim curIndex As Integer = findOnFileList(fileName)
        Dim nextFile As String = ""
        If curIndex + 1 < File1.Items.Count Then
            nextFile = File1.Items(curIndex + 1)
        ElseIf curIndex - 1 >= 0 Then
            nextFile = File1.Items(curIndex - 1)
        End If

        If procMode = mediaEdit.fileDelete Then
            ' The media is closed first so the player no longer holds the file. Only a return of 0
            ' counts as success.
            closeMedia()
            If clsFileOperationNet.SendFileToRecycle(fromFullName) = 0 Then
                selectedFile = nextFile
                refreshList()
            Else
                txtNowPlaying_TextChanged()
            End If
            Exit Sub
        End If

        Dim toFullName As String
        Select Case procMode
            Case processModes.fileMove, processModes.fileCopy
                Dim toFolder As String = If(getCheckEnabled(chkUseDestFolder) AndAlso chkUseDestFolder.Checked, folderOutPath, folderInPath).TrimEnd(pDSc)
                If word <> "" Then toFolder &= pDSc & word
                If Not Directory.Exists(toFolder) Then
                    Try
                        Directory.CreateDirectory(toFolder)
                    Catch ex As Exception
                        MsgBox(ttUcTheFoldeCannoBeCreated & vbCrLf & vbCrLf & toFolder & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, mainFormCaption & "- " & actionNames(procMode) & " ")
                        Exit Sub
                    End Try
                End If
                toFullName = toFolder & pDSc & fileName
            Case processModes.filePrefix
                toFullName = folderInPath.TrimEnd(pDSc) & pDSc & word & prefixSeparator & fileName
            Case Else
                toFullName = folderInPath.TrimEnd(pDSc) & pDSc & word
        End Select

        If procMode = processModes.fileRename Then
            ' A name that is empty before its extension is refused.
            If Trim(Path.GetFileNameWithoutExtension(word)) = "" Then
                MsgBox(ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & word, MsgBoxStyle.Exclamation, mainFormCaption & "- " & ttUcRenameFile & " ")
                Exit Sub
            End If
            ' Only a name that differs beyond case can clash with another file; a case-only change
            ' is a plain rename.
            If LCase(toFullName) <> LCase(fromFullName) AndAlso (File.Exists(toFullName) OrElse Directory.Exists(toFullName)) Then
                MsgBox(ttUcAFileWithTheSameNameAlready & vbCrLf & vbCrLf & word, MsgBoxStyle.Exclamation, mainFormCaption & "- " & ttUcRenameFile & " ")
                Exit Sub
            End If
        ElseIf LCase(toFullName) = LCase(fromFullName) Then
            ' Moving or copying a file onto itself does nothing.
            Exit Sub
        ElseIf File.Exists(toFullName) Then
            Dim n As Integer = 0 : getNoCollisionFilename(toFullName, n)
        End If

        Dim action As sActionDone
        With action
            .actionType = procMode
            .filename1 = fromFullName
            .filename2 = toFullName
            .incremPrefixApplied = incremPrefix
        End With
        saveOnUndoStack(action)

        Dim parsProc As New parsFileProc
        With parsProc
            .actionType = procMode
            .fromFullName = fromFullName
            .toFullName = toFullName
            .selectedFileInFail = fileName
            ' A renamed file stays selected under its new name; after the other actions the list
            ' goes on to the neighbour.
            .selectedFileInSuccess = If(procMode = processModes.fileRename, Path.GetFileName(toFullName), nextFile)
        End With

        ' A copy only reads the file; the other actions need it closed in the player.
        If procMode = processModes.fileCopy Then
            pendingCopiesCounter += 1
        Else
            pendingMovesCounter += 1
            closeMedia()
        End If

        ' The watcher stays off and processingFile stays True until the completion handler, so
        ' the buttons are greyed and Undo waits.
        checkFilesChangesFSW.EnableRaisingEvents = False
        processingFile = True
        updateButtonsState()
        updateListFrame()

        Dim bkwFileProc As New BackgroundWorker
        AddHandler bkwFileProc.DoWork, AddressOf bkwFileProc_DoWork
        AddHandler bkwFileProc.RunWorkerCompleted, AddressOf bkwFileProc_RunWorkerCompleted
        bkwFileProc.RunWorkerAsync(parsProc)
    End Sub

    ''' <summary>
    ''' e.Result is set only on success; a failure is reported here and leaves it Nothing.
    ''' </summary>
    Private Sub bkwFileProc_DoWork(sender As Object, e As DoWorkEventArgs)
        Dim parsProc As parsFileProc = CType(e.Argument, parsFileProc)
        Try
            If parsProc.actionType = processModes.fileCopy Then
                ' Overwrite is off; the target name was made free before.
                File.Copy(parsProc.fromFullName, parsProc.toFullName, False)
            Else
                ' Up to 20 tries with tryMoveDelay between them, because the file can still be
                ' held for a moment after closeMedia; the last failure is reported.
                For i As Integer = 1 To 20
                    Try
                        MoveRenFileAllFS(parsProc.fromFullName, parsProc.toFullName)
                        Exit For
                    Catch
                        If i = 20 Then Throw
                        Thread.Sleep(tryMoveDelay)
                    End Try
                Next
            End If
            e.Result = parsProc
        Catch ex As ThreadAbortException
            ' The program is ending: there is nothing to report.
        Catch ex As Exception
            MsgBox(ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, mainFormCaption & "- " & actionNames(parsProc.actionType) & " ")
        End Try
    End Sub

    Private Sub bkwFileProc_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        Dim actionType As Integer
        If e.Result Is Nothing Then
            ' The worker failed. Its undo entry is still the last one, because nothing else can
            ' push while processingFile is set, so it is dropped and the file stays selected.
            Dim actionFailed As sActionDone = popAction()
            If actionFailed.incremPrefixApplied AndAlso filesIncremPrefix > 0 Then filesIncremPrefix -= 1
            actionType = actionFailed.actionType
            selectedFile = Path.GetFileName(actionFailed.filename1)
            If undoStackPointer < 0 Then
                cmdUndo.ForeColor = notEnableForeColor
                cmdUndo.BackgroundImage = My.Resources.Undo_Gr.ToBitmap
                cmdUndo_EnabledChanged()
            End If
        Else
            Dim parsProc As parsFileProc = CType(e.Result, parsFileProc)
            actionType = parsProc.actionType
            selectedFile = parsProc.selectedFileInSuccess
        End If

        If actionType = processModes.fileCopy Then
            pendingCopiesCounter -= 1
        Else
            pendingMovesCounter -= 1
        End If

        processingFile = False
        refreshList()
        ' A file that stayed in place was closed for the move, so it is shown again.
        If e.Result Is Nothing Then txtNowPlaying_TextChanged()
        checkFilesChangesFSW.EnableRaisingEvents = True
    End Sub

    ''' <summary>
    ''' Pushes one undo entry, growing the stack by initialUndoStackSize when it is full, and
    ''' enables cmdUndo with the icon that contrasts with its back color.
    ''' </summary>
    Private Sub saveOnUndoStack(ByVal action As sActionDone)
        undoStackPointer += 1
        If undoStackPointer > sizeOfUndoStack Then
            sizeOfUndoStack += initialUndoStackSize
            ReDim Preserve undoStack(sizeOfUndoStack)
        End If
        undoStack(undoStackPointer) = action

        cmdUndo.ForeColor = getForeColor(cmdUndo.BackColor)
        cmdUndo.BackgroundImage = If(cmdUndo.ForeColor = Color.Black, My.Resources.Undo_Bl.ToBitmap, My.Resources.Undo_Wi.ToBitmap)
        cmdUndo_EnabledChanged()
    End Sub

    ''' <summary>
    ''' Returns the last undo entry and removes it. The caller checks that the stack is not empty.
    ''' </summary>
    Private Function popAction() As sActionDone
        popAction = undoStack(undoStackPointer)
        undoStackPointer -= 1
    End Function

    ''' <summary>
    ''' Moves or renames a file, also across volumes and for a change of case only. Throws on
    ''' failure; the callers retry.
    ''' </summary>
    Private Sub MoveRenFileAllFS(ByVal source As String, ByVal dest As String)
        File.Move(source, dest)
    End Sub

    ''' <summary>
    ''' Moves or renames a folder, also across volumes. A change of case only goes through a
    ''' temporary name, because Directory.Move refuses two paths that differ only in case. Returns
    ''' False instead of throwing.
    ''' </summary>
    Private Function MoveRenFoldAllFS(ByVal source As String, ByVal dest As String) As Boolean
        Try
            If LCase(source) = LCase(dest) Then
                Dim tempName As String = source.TrimEnd(pDSc) & "~" & Guid.NewGuid.ToString("N")
                Directory.Move(source, tempName)
                Directory.Move(tempName, dest)
            Else
                Try
                    Directory.Move(source, dest)
                Catch ex As IOException When Not Directory.Exists(dest)
                    ' Across volumes Directory.Move fails, so the folder is copied and removed.
                    FileIO.FileSystem.MoveDirectory(source, dest)
                End Try
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The number of files and folders in the folder; 0 also when it cannot be read.
    ''' </summary>
    Private Function filesOnFolderCount(ByVal folder As String) As Integer
        Dim count As Integer = 0
        Try
            count = Directory.GetFileSystemEntries(folder).Length
        Catch
        End Try
        Return count
    End Function

    ''' <summary>
    ''' Replaces every character that a file name cannot hold.
    ''' </summary>
    Private Function ReplaceInvalidChars(ByVal text As String, ByVal replacement As String) As String
        For Each c As Char In Path.GetInvalidFileNameChars()
            text = text.Replace(c, replacement)
        Next
        Return text
    End Function

    ''' <summary>
    ''' Removes the characters that a path cannot hold, keeping the separator and ":".
    ''' </summary>
    Private Function ReplaceInvalidCharsExceptPathChars(ByVal path As String) As String
        For Each c As Char In IO.Path.GetInvalidFileNameChars()
            If c <> pDSc AndAlso c <> ":"c Then path = path.Replace(c, "")
        Next
        Return path
    End Function

    ''' <summary>
    ''' True when the file name matches one of the ";"-separated wildcards of File1.Pattern,
    ''' ignoring case. Called from workers too.
    ''' </summary>
    Private Function check4Extension(ByVal f As FileInfo) As Boolean
        Return matchesTypes(f.Name, File1.Pattern)
    End Function

    Private Sub showFileProps()
        If txtNowPlaying.Text <> "" Then PropertiesDialogCls.showPropertiesDialog(folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text)
    End Sub

#End Region

#Region " Folder Tree File Lists Area "

    ''' <summary>
    ''' Rereads and shows each file list when force is set or it was changed while hidden (or is
    ''' still empty), matched when matching is on.
    ''' </summary>
    Private Sub refreshTreeLists(ByVal force As Boolean)
        If Not modeTreeShowFiles Then
            filesInNeedUpdate = True
            filesOutNeedUpdate = True
            Exit Sub
        End If
        If force OrElse filesInNeedUpdate OrElse treeFilesListIn.Items.Count = 0 Then refreshTreeListIn(modeTreeMatchFiles)
        If force OrElse filesOutNeedUpdate OrElse treeFilesListOut.Items.Count = 0 Then refreshTreeListOut()
    End Sub

    ''' <summary>
    ''' Rereads the source folder into filesIn (origin 0) while the file lists are shown; otherwise
    ''' only marks it for the next show.
    ''' </summary>
    Private Sub refreshTreeListIn(ByVal matchFiles As Boolean)
        If Not modeTreeShowFiles Then
            filesInNeedUpdate = True
            Exit Sub
        End If
        filesIn = getTreeFolderFiles(folderInPath, 0)
        filesInNeedUpdate = False
        If matchFiles Then
            refreshTreeMatchedLists()
        Else
            refreshTreeList(treeFilesListIn, filesIn, Enumerable.Repeat(1, filesIn.Count).ToList, -1)
        End If
    End Sub

    ''' <summary>
    ''' Rereads the destination folder into filesOut (origin 1) while its list is shown; otherwise
    ''' only marks it for the next show.
    ''' </summary>
    Private Sub refreshTreeListOut()
        If Not (modeTreeShowFiles AndAlso getCheckEnabled(chkUseDestFolder) AndAlso chkUseDestFolder.Checked) Then
            filesOutNeedUpdate = True
            Exit Sub
        End If
        filesOut = getTreeFolderFiles(folderOutPath, 1)
        filesOutNeedUpdate = False
        If modeTreeMatchFiles Then
            refreshTreeMatchedLists()
        Else
            refreshTreeList(treeFilesListOut, filesOut, Enumerable.Repeat(1, filesOut.Count).ToList, -1)
        End If
    End Sub

    ''' <summary>
    ''' The files of a folder, all or those of File1.Pattern as chkTreeAllFiles says, hidden ones
    ''' only as the main list shows them, sorted by name.
    ''' </summary>
    Private Function getTreeFolderFiles(ByVal folder As String, ByVal origin As Integer) As List(Of sFileInfoWithOrigin)
        Dim files As New List(Of sFileInfoWithOrigin)
        Try
            For Each fi As FileInfo In New DirectoryInfo(folder).GetFiles()
                If Not showHiddenFiles AndAlso fi.Attributes.HasFlag(FileAttributes.Hidden) Then Continue For
                If modeTreeAllFiles OrElse check4Extension(fi) Then
                    Dim fileWithOrigin As sFileInfoWithOrigin
                    fileWithOrigin.fileInfo = fi
                    fileWithOrigin.origin = origin
                    files.Add(fileWithOrigin)
                End If
            Next
        Catch
        End Try
        files.Sort(New icompFileInfoWOriByNameByOrig)
        Return files
    End Function

    ''' <summary>
    ''' Matching pairs the source and destination files side by side: name and date by
    ''' matchByNameByTime, size and date by matchByLenByTime, name, size and date by
    ''' matchByLenByTimeByName (every match function compares the date). Without matching, or
    ''' with neither name nor size checked, both lists are shown as they are.
    ''' </summary>
    Private Sub refreshTreeMatchedLists()
        Dim allFiles As New List(Of sFileInfoWithOrigin)(filesIn)
        allFiles.AddRange(filesOut)
        If modeTreeMatchFiles AndAlso allFiles.Count > 0 AndAlso (modeTreeMatchName OrElse modeTreeMatchSize) Then
            If modeTreeMatchName AndAlso modeTreeMatchSize Then
                matchListsGeneric(allFiles, New icompFileInfoWOriByLenByTimeByNameByOrig, AddressOf matchByLenByTimeByName)
            ElseIf modeTreeMatchSize Then
                matchListsGeneric(allFiles, New icompFileInfoWOriByLenByTimeByNameByOrig, AddressOf matchByLenByTime)
            Else
                matchListsGeneric(allFiles, New icompFileInfoWOriByNameByTimeByOrig, AddressOf matchByNameByTime)
            End If
        Else
            refreshTreeList(treeFilesListIn, filesIn, Enumerable.Repeat(1, filesIn.Count).ToList, -1)
            refreshTreeList(treeFilesListOut, filesOut, Enumerable.Repeat(1, filesOut.Count).ToList, -1)
        End If
    End Sub

    ''' <summary>
    ''' Fills a tree file list: name without extension (label editing adds it back), extension,
    ''' size, modified date (UTC) and the full name in Tag. An entry without fileInfo gives a blank
    ''' row. rowState 0 marks a matched pair, shown greyed, so the single files stand out. The
    ''' labels above and below the list show its folder and the count of files, and of pairs when
    ''' matched is not negative.
    ''' </summary>
    Private Sub refreshTreeList(ByVal list As ListViewScroll, ByVal files As List(Of sFileInfoWithOrigin), ByVal rowState As List(Of Integer), ByVal matched As Integer)
        Dim filesCount As Integer = 0
        list.BeginUpdate()
        list.Items.Clear()
        For i As Integer = 0 To files.Count - 1
            Dim item As ListViewItem
            If files(i).fileInfo Is Nothing Then
                item = New ListViewItem({"", "", "", ""})
            Else
                With files(i).fileInfo
                    item = New ListViewItem({Path.GetFileNameWithoutExtension(.Name), .Extension, showBytesAdj(.Length), .LastWriteTimeUtc.ToString(dateTimeFormat)})
                    item.Tag = .FullName
                End With
                filesCount += 1
            End If
            If rowState(i) = 0 Then item.ForeColor = notEnableForeColor
            list.Items.Add(item)
        Next
        ' Each column is as wide as its widest text, header included.
        For Each col As ColumnHeader In list.Columns
            col.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            Dim contentWidth As Integer = col.Width
            col.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If col.Width < contentWidth Then col.Width = contentWidth
        Next
        list.EndUpdate()

        Dim countText As String = " " & ttUcFiles & ": " & filesCount
        If matched >= 0 Then countText &= "   " & ttUcMatched & ": " & matched
        If list Is treeFilesListIn Then
            labelTreeListIn2.Text = " " & folderInPath
            labelTreeListIn1.Text = countText
        Else
            labelTreeListOut2.Text = " " & folderOutPath
            labelTreeListOut1.Text = countText
        End If
    End Sub

#End Region

End Class
