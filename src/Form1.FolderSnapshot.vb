' Lets files be dragged onto two list views to move or copy them into the In or Out folders, wires
' the taskbar thumbnail buttons to playback and folder navigation, and writes HTML snapshots of a
' folder tree. A drop or a snapshot request fills a parameter object (parsFilesProc or
' parsSnapshot) on the UI thread, sets processingFile, calls updateListFrame, and passes the
' object to a BackgroundWorker. For snapshots, the completion handler clears processingFile and
' the taskbar progress again. Snapshot writing first derives the output file name, then tests that
' it can be written, then lists the sorted subfolders and writes the HTML.
Imports System.IO
Imports System.ComponentModel
Imports System.Globalization
Imports System.Text
Imports AxWMPLib
Imports Microsoft.WindowsAPICodePack.Taskbar
Partial Class Form1
    Inherits Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can attach the drag events of both lists to
    ''' shared handlers.
    ''' </summary>
    Private WithEvents treeFilesListIn As ListViewScroll, treeFilesListOut As ListViewScroll

    Private Sub treeFilesList_DragEnter(sender As Object, e As DragEventArgs) Handles treeFilesListIn.DragEnter, treeFilesListOut.DragEnter
        If e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) OrElse e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' KeyState holds mouse-button and modifier bits: left button (1) plus Ctrl (8) gives
            ' 9. Any other combination, such as Ctrl+Shift, falls back to Move.
            If e.KeyState = 9 Then
                'The Ctrl key was pressed
                e.Effect = DragDropEffects.Copy
            Else
                'Default drop fx
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub treeFilesListIn_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles treeFilesListIn.DragOver, treeFilesListOut.DragOver
        ' For data that is neither a file drop nor list-view items, Effect is left as it is.
        If Not e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) AndAlso
                    Not e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Return
        End If
        If e.KeyState = 9 Then
            'The Ctrl key was pressed
            e.Effect = DragDropEffects.Copy
        Else
            'Default drop fx
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub treeFilesList_DragDrop(sender As Object, e As DragEventArgs) Handles treeFilesListIn.DragDrop, treeFilesListOut.DragDrop
        ' At drop time the mouse button has been released, so Ctrl alone shows as 8 rather than
        ' the 9 tested during the drag.
        Dim ctrlIsPressed As Boolean = e.KeyState = 8
        Dim filesList As New List(Of String)
        ' Files from the shell must have a media extension and still exist. Items dragged from a
        ' list carry their full path in Tag and are only checked for existence.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim dataOut As String() = e.Data.GetData(DataFormats.FileDrop)
            If dataOut.Length > 0 Then
                For Each fileFullName As String In dataOut
                    If validMedia(fileFullName) Then
                        If File.Exists(fileFullName) Then filesList.Add(fileFullName)
                    End If
                Next
            End If
        ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
            Dim filesSelection As ListView.SelectedListViewItemCollection = e.Data.GetData(GetType(ListView.SelectedListViewItemCollection))
            For Each itemRow As ListViewItem In filesSelection
                Dim relData As String = itemRow.Tag
                If File.Exists(relData) Then filesList.Add(relData)
            Next
        End If
        If filesList.Count <= 0 Then Return
        Dim paFil As New parsFilesProc
        With paFil
            .actionType = If(ctrlIsPressed, 1, 0)
            ' The source folder is taken from the first file only, so every file is treated as
            ' coming from that folder.
            .fromFullName = Path.GetDirectoryName(filesList(0))
            Select Case True
                Case sender Is treeFilesListIn
                    .toFullName = folderInPath
                Case sender Is treeFilesListOut
                    .toFullName = folderOutPath
            End Select
            ' Runs only when the target folder is known and differs from the source, compared
            ' without case. A drop into the same folder does nothing, but the tree form is still
            ' activated below.
            If .toFullName <> "" AndAlso LCase(.toFullName) <> LCase(.fromFullName) Then
                .filesListIn = filesList.ToArray
                Dim bkw As New BackgroundWorker
                AddHandler bkw.DoWork, AddressOf bkwFilesListMvCp_DoWork
                AddHandler bkw.RunWorkerCompleted, AddressOf bkwFilesListMvCp_RunWorkerCompleted
                ' The watcher is switched off and the busy state set before the worker starts, so
                ' both are already in effect when the worker's DoWork runs.
                checkFilesChangesFSW.EnableRaisingEvents = False
                processingFile = True
                updateListFrame()
                bkw.RunWorkerAsync(paFil)
            End If
        End With
        FormFoldersTree.Activate()
    End Sub

    ''' <summary>
    ''' In auto mode every media type is accepted. Otherwise operMode picks one list, and an unknown
    ''' mode leaves the list empty, so no file matches.
    ''' </summary>
    Private Function validMedia(fileName As String) As Boolean
        Dim fileType As String = ""
        If autoModeState Then
            fileType = mediaFilesTypes
        Else
            Select Case operMode
                Case "m"
                    fileType = musicFilesTypes
                Case "v"
                    fileType = videoFilesTypes
                Case "i"
                    fileType = imageFilesTypes
                Case "p"
                    fileType = PDFFilesTypes
                Case "b"
                    fileType = browserFilesTypes
            End Select
        End If
        ' The lowercased extension must match a whole "*.ext" entry of the type list, so list
        ' entries must be lowercase. For example, "Song.MP3" gives ".mp3", which is found in
        ' musicFilesTypes as "*.mp3;", while ".mp" is not.
        validMedia = (InStr(fileType & ";", "*" & LCase(Path.GetExtension(fileName)) & ";") > 0)
    End Function

    Private Sub changeFolderTreeColor()
        ' The dialog opens on the current tree colour. Cancelling leaves all colours unchanged.
        ColorDialog1.Color = foldersTree.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            changeFolderTreeColor(ColorDialog1.Color)
        End If
    End Sub

    Private Sub changeFolderTreeColor(curBackcolor As Color)
        ' The text colour is derived from the background and applied to the tree and both lists,
        ' so all three always match.
        Dim curForecolor As Color = getForeColor(curBackcolor)
        foldersTree.BackColor = curBackcolor
        foldersTree.ForeColor = curForecolor
        treeFilesListIn.BackColor = curBackcolor
        treeFilesListIn.ForeColor = curForecolor
        treeFilesListOut.BackColor = curBackcolor
        treeFilesListOut.ForeColor = curForecolor
    End Sub

    Private Sub ToolBarPrev_Click(sender As Object, e As ThumbnailButtonClickedEventArgs) Handles ToolBarPrev.Click
        ' Ctrl moves to the previous folder. Otherwise the previous file is selected, either in
        ' shuffle order or in list order, and nothing happens at the first one.
        If My.Computer.Keyboard.CtrlKeyDown Then
            changeFolder(-1)
        Else
            If shuffleFiles Then
                If filesShuffleSelecIndex > 0 Then
                    filesShuffleSelecIndex -= 1
                    ' filesShuffle maps a position in the shuffled order to an index in File1.
                    File1.SelectedIndex = filesShuffle(filesShuffleSelecIndex)
                End If
            Else
                If (File1.SelectedIndex > 0) Then
                    File1.SelectedIndex -= 1
                End If
            End If
        End If
    End Sub

    Private Sub ToolBarNext_Click(sender As Object, e As ThumbnailButtonClickedEventArgs) Handles ToolBarNext.Click
        If My.Computer.Keyboard.CtrlKeyDown Then
            changeFolder(1)
        Else
            processPlayFlow()
        End If
    End Sub

    Private Sub ToolBarStop_Click(sender As Object, e As ThumbnailButtonClickedEventArgs) Handles ToolBarStop.Click
        WindowsMediaPlayer1.Ctlcontrols.stop()
    End Sub

    Private Sub ToolBarPlayPause_Click(sender As Object, e As ThumbnailButtonClickedEventArgs) Handles ToolBarPlay.Click
        togglePlayPause()
    End Sub

    Private Sub ToolBarMode_Click(sender As Object, e As ThumbnailButtonClickedEventArgs) Handles ToolBarMode.Click
        ' The window is restored and activated first so that a mode change from the taskbar
        ' applies to a visible window.
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
        Me.Activate()
        If My.Computer.Keyboard.CtrlKeyDown Then
            'fullScreen has different behavior if executed from outside by toolBarMode 
            Select Case fullScreenMode
                Case FullScreenModes.modeNormalScreen
                    fullScreen(False)
                    fullScreen(False)
                Case FullScreenModes.modeTopFolders
                    fullScreen(False)
                Case FullScreenModes.modeFullScreenOverTopFolders
                    fullScreen(True)
                    fullScreen(True)
            End Select
        Else
            toggleMiniMode(False)
        End If
    End Sub

    Private Sub snapshotInHtml(Optional folder As String = "")
        Dim allFiles As Boolean = False
        ' With no folder argument, the tree's selected node is used, and only then can the
        ' all-files checkbox apply. An explicit folder always snapshots the current type only.
        If folder = "" Then
            If foldersTree.SelectedNode Is Nothing Then Return
            folder = foldersTree.SelectedNode.Tag
            allFiles = getCheckEnabled(chkTreeAllFiles) AndAlso chkTreeAllFiles.Checked
        End If
        Dim docsFolder As String = Path.GetFileName(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        Dim msgText As String = ""
        msgText = ttUcCreateASnapsInHtmlOfThe & vbCrLf & vbCrLf &
        ttUcFilesTypes & " :  " & If(allFiles, ttUcAllFiles, getCurTypeWord(True, True)) & vbCrLf & vbCrLf &
        ttUcTheSnapsWillBeCreatInFolder & pDSc & reportsDocsFolder & "'" & vbCrLf &
        kShift & "+ :  " & ttUcCreateInTheSelecFolder & vbCrLf & vbCrLf &
        kCtrl & "+ :  " & ttUcShowOnlyFilesAndFoldeNames & vbCrLf &
        kAlt & "+  :  " & ttUcOverwriteExistSnapshot & vbCrLf & vbCrLf &
        ttUcYes & " :  " & ttUcExcludeSubfoWithoTheSelecFilesTypes & vbCrLf &
        ttUcNo & " :  " & ttUcIncludeAllSubfolders
        Dim msgTitle As String = mainFormCaption & "- " & ttUcSnapshot & " " & getCurTypeWord(True, True) & " "
        ' Cancel aborts the snapshot. Yes limits the snapshot to folders holding files of the
        ' chosen types, and No includes all subfolders.
        Dim msgAns As MsgBoxResult = MsgBox(msgText, MsgBoxStyle.Information + MsgBoxStyle.YesNoCancel, msgTitle)
        If msgAns = MsgBoxResult.Cancel Then Return
        Dim bkwPars As New parsSnapshot
        With bkwPars
            .FolderPath = folder
            .AllFiles = allFiles
            ' The modifier keys are read after the message box returns, so they must be held while
            ' the answer is clicked. Ctrl hides dates and lengths, Alt overwrites, and Shift
            ' writes into the snapshotted folder instead of the documents folder.
            .ShowDateLen = Not My.Computer.Keyboard.CtrlKeyDown
            .OnlyFoldsWithFiles = msgAns = MsgBoxResult.Yes
            .OpenOnViewer = True
            .Overwrite = My.Computer.Keyboard.AltKeyDown
            .WriteInDocsFolder = Not My.Computer.Keyboard.ShiftKeyDown
        End With
        Dim bkwFolderSnapshot As New BackgroundWorker
        AddHandler bkwFolderSnapshot.DoWork, AddressOf bkwFolderSnapshot_DoWork
        AddHandler bkwFolderSnapshot.RunWorkerCompleted, AddressOf bkwFolderSnapshot_RunWorkerCompleted
        processingFile = True
        updateListFrame()
        bkwFolderSnapshot.RunWorkerAsync(bkwPars)
    End Sub

    Private Sub bkwFolderSnapshot_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        processingFile = False
        Try
            ' The empty Catch ignores any failure from the taskbar API, so it cannot stop the busy
            ' state from being cleared.
            TaskbarManager.Instance.SetProgressState(TaskbarProgressBarState.NoProgress)
        Catch
        End Try
        updateListFrame()
    End Sub

    Private Sub bkwFolderSnapshot_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Try : TaskbarManager.Instance.SetProgressState(TaskbarProgressBarState.Normal) : Catch : End Try
        ' Runs on the worker thread and only unpacks the parameters captured on the UI thread.
        Dim pars As parsSnapshot = e.Argument
        With pars
            folderImageToFile(.FolderPath, .AllFiles, .ShowDateLen, .OnlyFoldsWithFiles, .OpenOnViewer, .Overwrite, .WriteInDocsFolder)
        End With
    End Sub

    Private Sub folderImageToFile(folderPath As String, allFiles As Boolean, showDateLen As Boolean, onlyFoldsWithFiles As Boolean, openOnViewer As Boolean, overwrite As Boolean, writeInDocsFolder As Boolean)
        Dim folderToWrite As String
        If writeInDocsFolder Then
            folderToWrite = getUserDocsFolderPath()
        Else
            folderToWrite = folderPath
        End If
        ' A root path gets a bracketed name, because it has no last component to use. A root
        ' starting with pDSc has pDSc trimmed from both ends and inner ones turned into dots. Any
        ' other root uses its first character, so "C:\" gives "[C]".
        Dim fPR As Boolean = folderPath = Path.GetPathRoot(folderPath)
        Dim isSmb As Boolean = folderPath.StartsWith(pDSc)
        Dim shortPathName As String
        If fPR Then
            If isSmb Then
                shortPathName = "[" & folderPath.Trim(pDSc).Replace(pDSc, ".") & "]"
            Else
                shortPathName = "[" & folderPath.Substring(0, 1) & "]"
            End If
        Else
            shortPathName = Path.GetFileName(folderPath)
        End If
        Dim fileOut As String = Path.Combine(folderToWrite, shortPathName)
        fileOut &= " - " & If(allFiles, ttUcAllFiles, getCurTypeWord(True, True))
        reportDate = Now
        If Not overwrite Then
            ' Colons in the time format are replaced with dashes because Windows file names cannot
            ' contain them. Without overwrite, each run gets a new name.
            Dim curTimeString As String = reportDate.ToString(dateTimeFormat.Replace(":"c, "-"c), CultureInfo.InvariantCulture)
            fileOut &= " " & curTimeString
        End If
        fileOut = fileOut & ".htm"
        ' The report path itself is written and deleted, so an unwritable target is reported
        ' before the slow folder scan. With overwrite, an existing snapshot of that name is
        ' removed here.
        Try  '' test folder writability
            Call System.IO.File.WriteAllText(fileOut, " ")
            Call System.IO.File.Delete(fileOut)
        Catch ex As Exception
            snapshotWriteError(ex)
            Return
        End Try
        Try : TaskbarManager.Instance.SetProgressValue(1, 64) : Catch : End Try
        ' An empty result ends the run with no file and no message.
        Dim subFoldersList As List(Of String) = getAllSubFoldersSync(folderPath)
        If subFoldersList.Count = 0 Then Return
        ' Sorting places each folder's subfolders directly after it in the listing.
        subFoldersList.Sort()
        folderImageToFile(subFoldersList, allFiles, showDateLen, onlyFoldsWithFiles, fileOut, openOnViewer)
    End Sub

    Friend Function getUserDocsFolderPath() As String
        ' The reports folder is created under My Documents on demand. Creation errors are ignored
        ' and the path is still returned, so the writability test reports the problem instead.
        Dim user_docs_folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), reportsDocsFolder)
        Try
            If Not IO.Directory.Exists(user_docs_folder) Then
                IO.Directory.CreateDirectory(user_docs_folder)
            End If
        Catch
        End Try
        Return user_docs_folder
    End Function

    Private Sub folderImageToFile(pathsList As List(Of String), allFiles As Boolean, showDateLen As Boolean, onlyFoldsWithFiles As Boolean, resFilePath As String, openOnViewer As Boolean)
        Try
            ' Any failure while building the HTML, writing the file or opening it in the default
            ' viewer goes to snapshotWriteError.
            Dim resC As StringBuilder = folderImageToHtml(pathsList, allFiles, showDateLen, onlyFoldsWithFiles)
            Call File.WriteAllText(resFilePath, resC.ToString)
            If openOnViewer Then Process.Start(resFilePath)
        Catch ex As Exception
            snapshotWriteError(ex)
        End Try
    End Sub

    Private Sub snapshotWriteError(ex As Exception)
        ' The exception text is appended so the user sees the actual cause under the generic
        ' explanation.
        Dim msgText As String = ttUcTheSnapsCannoBeCreatInSelected & vbCrLf & ttLcMaybeNoWritePermiReadFoldeEtc & vbCrLf & vbCrLf & ex.Message
        Dim msgTitle As String = mainFormCaption & "- " & ttUcSnapshotInHtml & " "
        MsgBox(msgText, MsgBoxStyle.Critical, msgTitle)
    End Sub

End Class
