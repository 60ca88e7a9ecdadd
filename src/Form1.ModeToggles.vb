Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

#Region " Frames Captions Area "

    ''' <summary>
    ''' The only writer of Frame3's caption: type of the listed files, position in the list (":"
    ''' in order, "x" shuffled), play flow, the slide-show time and the pending file work. The
    ''' caption is written only when it changed.
    ''' </summary>
    Private Sub updateListFrame()
        Dim caption As String = " " & getCurTypeWord(True, True) & " " & ttLcI_nFolder & " :  " & getFileContext() & "   " & getPlayContext() & " "
        If slideShow Then caption &= "  " & ttUcSs & " " & FormatP(slideShowTime, "0.0") & " " & ttLcS & " "

        Dim pendingTasks As Integer = pendingMovesCounter + pendingCopiesCounter + pendingUndosCounter
        If processingFile Then
            caption &= "  " & ttLcPleaseWait & "... "
        ElseIf pendingTasks > 0 Then
            caption &= "  ( " & pendingTasks & " " & ttLcPendingTasks & " ) "
        End If

        If Frame3.Text <> caption Then Frame3.Text = caption
    End Sub

    ''' <summary>
    ''' Frame2 shows what is done with the selected file: shown (images, pdfs, pages, and music or
    ''' video with auto play off), previewed or played. After it come the file details
    ''' (textSuffixStatusLabel) or, while modeWinScrSize is on, the size of the viewer.
    ''' </summary>
    Private Sub updateSelectedFileFrame()
        Select Case operMode
            Case "m", "v"
                textBaseStatusLabel = " " & If(Not modeAutoPlay, ttUcShowing, If(previewMode, ttUcPreviewing, ttUcPlaying)) & " "
            Case Else
                textBaseStatusLabel = " " & ttUcShowing & " "
        End Select

        If modeWinScrSize Then
            textWinScrSizeLabel = " :  " & If(fullScreenState, ttUcScreen, ttUcWindow) & " " & Image1.Width & " x " & Image1.Height & " "
            Frame2.Text = textBaseStatusLabel & textWinScrSizeLabel
        Else
            Frame2.Text = textBaseStatusLabel & textSuffixStatusLabel
        End If
    End Sub

    ''' <summary>
    ''' showTime lets updateMediaCurTimeTimer_Tick add the play position to Frame2. The details
    ''' suffix belongs to the last file shown (lastMediaFilePath, lastMediaFileName), so it is
    ''' cleared when another file, or none, is now selected.
    ''' </summary>
    Private Sub refreshSelectedFileFrame(ByVal showTime As Boolean)
        showTimeOnFrame = showTime
        If txtNowPlaying.Text <> lastMediaFileName OrElse folderInPath <> lastMediaFilePath Then textSuffixStatusLabel = ""
        updateSelectedFileFrame()
    End Sub

    ''' <summary>
    ''' The selection buttons are greyed, not disabled, while the list is empty or a file action or
    ''' an undo is running.
    ''' </summary>
    Private Sub updateButtonsState()
        Dim btnsEnabled As Boolean = File1.Items.Count > 0 AndAlso Not processingFile AndAlso Not processingUndo
        For Each btn As Button In {cmdBtn1, cmdBtn2, cmdBtn3, cmdBtn4}
            btn.ForeColor = If(btnsEnabled, getForeColor(btn.BackColor), notEnableForeColor)
        Next
    End Sub

#End Region

#Region " List Area "

    ''' <summary>
    ''' Rereads the source folder after changes on disk or by a file action, keeping the selected
    ''' file when it is still there.
    ''' </summary>
    Private Sub refreshList()
        startSelecOrFirstFile(True)
        updateListFrame()
        refreshTreeListIn(modeTreeMatchFiles)
    End Sub

    ''' <summary>
    ''' The file filter of the list: all media in auto mode, else those of operMode; with the 3D
    ''' filter on only the 3D videos or images.
    ''' </summary>
    Private Sub adjustPattern()
        If autoModeState Then
            File1.Pattern = If(modeOnlyMedia3D, media3DFilesTypes, mediaFilesTypes)
        Else
            Select Case operMode
                Case "m"
                    File1.Pattern = musicFilesTypes
                Case "v"
                    File1.Pattern = If(modeOnlyMedia3D, video3DFilesTypes, videoFilesTypes)
                Case "i"
                    File1.Pattern = If(modeOnlyMedia3D, image3DFilesTypes, imageFilesTypes)
                Case "p"
                    File1.Pattern = PDFFilesTypes
                Case "b"
                    File1.Pattern = browserFilesTypes
            End Select
        End If
    End Sub

#End Region

#Region " Layout Area "

    ''' <summary>
    ''' Full-screen mode 1. The media fill the form above a bottom strip as high as Frame4, which
    ''' holds Frame2, the folder and layout buttons and, in selection mode, Frame4 at the right.
    ''' The list is either a column of rightListWidth on the right, above Frame4 in selection mode,
    ''' or the rest of the strip. selectionChanged (Frame4 shown or hidden) leaves the media as
    ''' they are.
    ''' </summary>
    Private Sub adjMode1Layout(Optional ByVal selectionChanged As Boolean = False)
        If rightListWidth < minListWidth Then rightListWidth = minListWidth
        Dim stripTop As Integer = Me.Height - Frame4.Height
        Dim mediaWidth As Integer = If(showListOnRight, Me.Width - rightListWidth, Me.Width)

        If Not selectionChanged Then
            Image1.Location = New Point(0, 0)
            Image1.Size = New Size(mediaWidth, stripTop)
            ' The art and video images leave room for the player controls.
            Image4.Location = New Point(0, 0)
            Image4.Size = New Size(mediaWidth, stripTop - wmpHeightInArtMode)
            Image5.Location = New Point(0, 0)
            Image5.Size = Image4.Size
            PanelForPDF.Location = New Point(0, 0)
            PanelForPDF.Size = Image1.Size
            If PDFmodeIsActive Then
                If useEdgeWebViewer Then
                    WebViewEdgePDF.Width = PanelForPDF.Width - 2
                Else
                    WebViewIePDF.Width = PanelForPDF.Width - 2
                End If
            End If
            PanelForBrowser.Location = New Point(0, 0)
            PanelForBrowser.Size = Image1.Size
        End If

        Frame2.Location = New Point(0, stripTop + (Frame4.Height - Frame2.Height) \ 2)
        Frame4.Location = New Point(Me.Width - Frame4.Width, stripTop)

        ' The buttons follow Frame2 in the strip, each as big as the previous-folder button. The
        ' list width buttons are there only with the list on the right.
        cmdPrevFold.Visible = True
        cmdNextFold.Visible = True
        cmdMode1ToggleLayout.Visible = True
        cmdMode1DecListWidth.Visible = showListOnRight
        cmdMode1IncListWidth.Visible = showListOnRight
        Dim btnLeft As Integer = Frame2.Right + 5
        For Each btn As Button In If(showListOnRight, {cmdPrevFold, cmdNextFold, cmdMode1ToggleLayout, cmdMode1DecListWidth, cmdMode1IncListWidth}, {cmdPrevFold, cmdNextFold, cmdMode1ToggleLayout})
            btn.Size = cmdPrevFold.Size
            btn.Location = New Point(btnLeft, stripTop + (Frame4.Height - btn.Height) \ 2)
            btnLeft += btn.Width
            btn.BringToFront()
        Next

        If showListOnRight Then
            Frame3.Location = New Point(mediaWidth, 0)
            Frame3.Size = New Size(rightListWidth, If(modeSelect, stripTop, Me.Height))
        Else
            Frame3.Location = New Point(btnLeft + 5, stripTop)
            Frame3.Size = New Size(If(modeSelect, Frame4.Left, Me.Width) - Frame3.Left, Frame4.Height)
        End If
        lastMode1Frame3Size = Frame3.Size
        lastMode1Frame3Loc = Frame3.Location
    End Sub

    ''' <summary>
    ''' Keeps the windowed geometry before mini mode or full screen change it;
    ''' restoreFormPositions puts it back.
    ''' </summary>
    Private Sub saveFormPositions()
        lastForm1Loc = Me.Location
        lastForm1Width = Me.Width
        lastForm1Height = Me.Height
        lastForm1ClientSizeWidth = Me.ClientSize.Width

        lastFrame1Size = Frame1.Size : lastFrame1Loc = Frame1.Location
        lastFrame2Size = Frame2.Size : lastFrame2Loc = Frame2.Location
        lastFrame3Size = Frame3.Size : lastFrame3Loc = Frame3.Location
        lastFrame4Size = Frame4.Size : lastFrame4Loc = Frame4.Location
        lastFrame5Size = Frame5.Size : lastFrame5Loc = Frame5.Location
        lastFrame6Size = Frame6.Size : lastFrame6Loc = Frame6.Location
        lastModeSelection = modeSelect

        lastImageSize = Image1.Size : lastImageLoc = Image1.Location
        lastImage45Size = Image4.Size : lastImage45Loc = Image4.Location
        lastPlayerSize = WindowsMediaPlayer1.Size : lastPlayerLoc = WindowsMediaPlayer1.Location
        lastPDFPanelSize = PanelForPDF.Size : lastPDFPanelLoc = PanelForPDF.Location
        lastBrowserPanelSize = PanelForBrowser.Size : lastBrowserPanelLoc = PanelForBrowser.Location
        lastCmdRenameSize = cmdRename.Size : lastCmdRenameLoc = cmdRename.Location

        lastLoccmdBrowse = cmdBrowse.Location
        lastLoccmdBrowseFolderOut = cmdBrowseFolderOut.Location
        lastLoccmdMenu = cmdMenu.Location
        lastLoccmdSizeMode = cmdSizeMode.Location
        lastLoccmdSetButtons = cmdSetButtons.Location
        lastSizecmdPrevFold = cmdPrevFold.Size : lastLoccmdPrevFold = cmdPrevFold.Location
        lastSizecmdNextFold = cmdNextFold.Size : lastLoccmdNextFold = cmdNextFold.Location
    End Sub

    ''' <summary>
    ''' The form is sized first, so anchored controls cannot shift the places set after it. A
    ''' selection mode changed meanwhile gives or takes Frame4's height to the list, as
    ''' toggleModeSelect does in the window.
    ''' </summary>
    Private Sub restoreFormPositions()
        Me.Location = lastForm1Loc
        Me.Size = New Size(lastForm1Width, lastForm1Height)

        Frame1.Size = lastFrame1Size : Frame1.Location = lastFrame1Loc
        Frame2.Size = lastFrame2Size : Frame2.Location = lastFrame2Loc
        Frame3.Size = lastFrame3Size : Frame3.Location = lastFrame3Loc
        Frame4.Size = lastFrame4Size : Frame4.Location = lastFrame4Loc
        Frame5.Size = lastFrame5Size : Frame5.Location = lastFrame5Loc
        Frame6.Size = lastFrame6Size : Frame6.Location = lastFrame6Loc
        If modeSelect <> lastModeSelection Then Frame3.Height += If(modeSelect, -Frame4.Height, Frame4.Height)

        Image1.Size = lastImageSize : Image1.Location = lastImageLoc
        Image4.Size = lastImage45Size : Image4.Location = lastImage45Loc
        Image5.Size = lastImage45Size : Image5.Location = lastImage45Loc
        WindowsMediaPlayer1.Size = lastPlayerSize : WindowsMediaPlayer1.Location = lastPlayerLoc
        PanelForPDF.Size = lastPDFPanelSize : PanelForPDF.Location = lastPDFPanelLoc
        PanelForBrowser.Size = lastBrowserPanelSize : PanelForBrowser.Location = lastBrowserPanelLoc
        cmdRename.Size = lastCmdRenameSize : cmdRename.Location = lastCmdRenameLoc

        cmdBrowse.Location = lastLoccmdBrowse
        cmdBrowseFolderOut.Location = lastLoccmdBrowseFolderOut
        cmdMenu.Location = lastLoccmdMenu
        cmdSizeMode.Location = lastLoccmdSizeMode
        cmdSetButtons.Location = lastLoccmdSetButtons
        cmdPrevFold.Size = lastSizecmdPrevFold : cmdPrevFold.Location = lastLoccmdPrevFold
        cmdNextFold.Size = lastSizecmdNextFold : cmdNextFold.Location = lastLoccmdNextFold
    End Sub

#End Region

#Region " Play Flow Area "

    ''' <summary>
    ''' setMode True selects the play flow playFlowStep (ePlayFlow). False steps through the flows:
    ''' 1 next, 4 (nPlayModes - 1) previous, 0 keeps the flow and restarts its cycle.
    ''' </summary>
    Private Sub togglePlayFlow(ByVal playFlowStep As Integer, ByVal setMode As Boolean)
        If setMode Then
            playMode = CType(playFlowStep, ePlayFlow)
        Else
            playMode = CType((playMode + playFlowStep) Mod nPlayModes, ePlayFlow)
        End If
        If playMode = ePlayFlow.nByFolderFromFolderName Then playByFolderFromFolderName = getFolderPlayNum()
        updatePlayInPlayByState()
    End Sub

    ''' <summary>
    ''' A new cycle starts at the selected file: its place in filesShuffle when files are
    ''' shuffled, else its list index (processPlayFlow counts from startIndexInCycle).
    ''' </summary>
    Private Sub resetPlayFlowCycle()
        curPlayInCycle = 1
        startIndexInCycle = If(shuffleFiles, filesShuffleSelecIndex, selectedIndex)
        cycleEnded = False
    End Sub

    ''' <summary>
    ''' Files to play in each folder in the flow by folder suffix: the number that ends the name of
    ''' the source folder, e.g. 3 for "Favourites 3". 0 (no number) plays the whole folder.
    ''' </summary>
    Private Function getFolderPlayNum() As Integer
        Dim folderName As String = IO.Path.GetFileName(folderInPath.TrimEnd(pDSc))
        Dim pos As Integer = folderName.Length
        While pos > 0 AndAlso Char.IsDigit(folderName(pos - 1))
            pos -= 1
        End While
        Dim playNum As Integer
        Integer.TryParse(folderName.Substring(pos), playNum)
        Return playNum
    End Function

    Private Sub togglePlayPause()
        If operMode <> "m" AndAlso operMode <> "v" Then Exit Sub

        ' Pauses while playing or scanning, else plays (same states as toggleAutoPlay).
        Select Case WindowsMediaPlayer1.playState
            Case WMPLib.WMPPlayState.wmppsPlaying, WMPLib.WMPPlayState.wmppsScanForward, WMPLib.WMPPlayState.wmppsScanReverse
                WindowsMediaPlayer1.Ctlcontrols.pause()
            Case Else
                WindowsMediaPlayer1.Ctlcontrols.play()
        End Select
    End Sub

    ''' <summary>
    ''' toggle False always stops the slide show. Each tick of slideShowTimer steps the play flow.
    ''' </summary>
    Private Sub toggleSlideShow(ByVal toggle As Boolean)
        slideShow = If(toggle, Not slideShow, False)
        If slideShow Then
            slideShowTimer.Interval = CInt(slideShowTime * 1000)
            slideShowTimer.Start()
        Else
            slideShowTimer.Stop()
        End If
        updateListFrame()
        refreshMediaLabels(True)
    End Sub

    ''' <summary>
    ''' toggle False always turns repeat off.
    ''' </summary>
    Private Sub toggleRepeat(ByVal toggle As Boolean)
        repeatMode = If(toggle, Not repeatMode, False)
        updateListFrame()
        If showArtImage Then ArtLabel.Text = getArtTags()
        refreshMediaLabels(True)
    End Sub

    ''' <summary>
    ''' Preview plays durSecs of each music or video from startSec (updateMediaCurTimeTimer_Tick).
    ''' The setting is kept in SettingsFrm.
    ''' </summary>
    Private Sub togglePreviewMode()
        previewMode = Not previewMode
        SettingsFrm.previewMode = Math.Abs(CShort(previewMode))
        SettingsFrm.updateForm()
        updateSelectedFileFrame()
    End Sub

    Private Sub toggleFilesShuffle()
        shuffleFiles = Not shuffleFiles
        ' The new order starts at the selected file.
        filesShuffle = getOrder(File1.Items.Count, selectedIndex)
        filesShuffleSelecIndex = 0
        refreshShuffleState()
    End Sub

    Private Sub toggleFoldersShuffle()
        shuffleFolders = Not shuffleFolders
        ' As searchWorker_RunWorkerCompleted: the order starts at the current folder, and -1 marks
        ' no order. The tree window is not shown while folders are shuffled.
        If shuffleFolders Then
            foldersShuffle = getOrder(foldersListCount, activeFolder)
            activeFolderShuffle = 0
            If modeFolderTree Then toggleFolderTree(False)
        Else
            foldersShuffle = Nothing
            activeFolderShuffle = -1
        End If
        refreshShuffleState()
    End Sub

    ''' <summary>
    ''' Shuffle across all sets the files and folders shuffles with it, on or off.
    ''' </summary>
    Private Sub toggleAllAcrossShuffle()
        shuffleAllAcross = Not shuffleAllAcross
        If shuffleFiles <> shuffleAllAcross Then toggleFilesShuffle()
        If shuffleFolders <> shuffleAllAcross Then toggleFoldersShuffle()
        refreshShuffleState()
    End Sub

    Private Sub refreshShuffleState()
        resetPlayFlowCycle()
        updateReadFolderFrameAndButtons()
        updateListFrame()
        If showArtImage Then ArtLabel.Text = getArtTags()
        refreshMediaLabels(True)
    End Sub

#End Region

#Region " Mode Toggles Area "

    ''' <summary>
    ''' The folders list is rescanned with only the top folders (up to treeMaxDepth) or all.
    ''' </summary>
    Private Sub toggleTopfoldersOnly()
        modeTopFoldersOnly = Not modeTopFoldersOnly
        relatedFolders()
        updateReadFolderFrame(foldersListCount)
    End Sub

    ''' <summary>
    ''' Auto mode lists the files of every media type; selecting one switches operMode to its type
    ''' (File1_SelectedIndexChanged), so the type buttons are greyed meanwhile.
    ''' </summary>
    Private Sub toggleAutoMode()
        autoModeState = Not autoModeState
        setRadioEnabled(Option1, Not autoModeState)
        setRadioEnabled(Option2, Not autoModeState)
        setRadioEnabled(Option3, Not autoModeState)
        setRadioEnabled(Option4, Not autoModeState AndAlso PDFmodeIsActive)
        setRadioEnabled(Option5, Not autoModeState)
        adjustPattern()
        startSelecOrFirstFile(False)
        updateListFrame()
        refreshMediaLabels(True)
    End Sub

    ''' <summary>
    ''' Only in selection mode: number keys 1-5 act as the selection buttons.
    ''' </summary>
    Private Sub toggleModeUseNumKeys()
        If Not modeSelect Then Exit Sub

        useNumKeysAsSelector = Not useNumKeysAsSelector
        updateSelecBtnsFrame()
        refreshAppTitle()
        refreshMediaLabels(True)
    End Sub

    ''' <summary>
    ''' The selection buttons move, copy or prefix, in turn.
    ''' </summary>
    Private Sub toggleProcessingMode()
        SettingsFrm.actionType = (processMode + 1) Mod 3
        SettingsFrm.updateForm()
        updateFormButtons()
        refreshMediaLabels(True)
    End Sub

    ''' <summary>
    ''' The media details overlay of full screen and mini mode. False leaves its text as it is.
    ''' </summary>
    Private Sub toggleMediaLabels(ByVal updateFirst As Boolean)
        modeShowMediaDetails = Not modeShowMediaDetails
        refreshMediaLabels(updateFirst)
    End Sub

    ''' <summary>
    ''' Album art and tags beside the music player, or the player alone. The setting is kept in
    ''' SettingsFrm.
    ''' </summary>
    Private Sub toggleAlbumArtMode()
        SettingsFrm.showAlbumArt = If(SettingsFrm.showAlbumArt <> 0, 0, 1)
        SettingsFrm.updateForm()
        Dim lockDone = LockWindowUpdate(Me.Handle)
        adjustShowArtMode(True)
        lockDone = LockWindowUpdate(IntPtr.Zero)
    End Sub

#End Region

#Region " Report Area "

    ''' <summary>
    ''' The longest text of the list, to pad report captions into a column ("{0, -n}").
    ''' </summary>
    Private Function maxStrLen(ByVal items As List(Of String)) As Integer
        Return items.Max(Function(item) Len(item))
    End Function

#End Region

End Class
