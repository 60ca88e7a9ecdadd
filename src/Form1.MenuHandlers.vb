' Routes clicks from the form's context menus (the player and image menus, the input and output
' path menus, the file list and the main form) to the form's toggle, display and processing
' routines. Each ItemClicked handler casts the clicked item to ToolStripMenuItem and then
' dispatches on the item's Name, so a menu item only works if its Name matches a Case string here.
' Each Opening handler reads shared form state, such as mode flags, operMode, chkUseDestFolder and
' the file list, to set Checked, Enabled or Visible just before the menu appears. Several cases
' build the current file's full path from folderInPath, the separator pDSc and txtNowPlaying.Text.
Imports System.IO
Imports WMPLib
Imports System.Math
Imports System.ComponentModel
Imports EasyMediaSelection.clsCommandLineReplace

Partial Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' One handler serves both the player and image menus, so sender tells which strip was clicked
    ''' and its check marks are refreshed after the toggles that need it.
    ''' </summary>
    Private Sub cmdsMedia_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmdsPlayer.ItemClicked, cmdsImage.ItemClicked
        Dim cms As ContextMenuStrip = CType(sender, ContextMenuStrip)

        Dim clickItem As ToolStripMenuItem
        ' Items of any other type make CType throw, and the handler then returns without acting.
        Try
            clickItem = CType(e.ClickedItem, ToolStripMenuItem)
        Catch
            Return
        End Try
        Select Case clickItem.Name
            '********** Image and video processing menus (three point-menus)
            Case "resetzoom"
                ' Zoom goes back to 1 and onNoZoomDelay is cleared before refreshDisplay redraws
                ' with the reset values.
                curZoom = 1
                onNoZoomDelay = 0
                refreshDisplay()
            Case "resetpan"
                curImgOffsetX = 0
                curImgOffsetY = 0
                refreshDisplay()
            Case "resetgamcon"
                ' Contrast and gamma both return to 1; the image is then redrawn and the media
                ' labels refreshed so they show the reset values.
                curContrast = 1 : curGamma = 1
                displayFullScreenImage(False)
                refreshMediaLabels(True)
            Case "timecursor"
                toggleTimeCursor()
            Case "play"
                togglePlayPause()
            Case "playrate"
                ' Picks the argument from the current rate: exactly 1 passes "f", above 1 passes
                ' "s", and below 1 passes "n".
                If playRate = 1 Then
                    setPlayRate("f")
                ElseIf playRate > 1 Then
                    setPlayRate("s")
                Else
                    setPlayRate("n")
                End If
                ' The check marks on this menu are updated to match the new rate.
                playRateCheckedState(cms)
            Case "stop"
                WindowsMediaPlayer1.Ctlcontrols.stop()
            Case "next"
                processPlayFlow()
            Case "prev"
                ' SendKeys goes to whichever control has focus, so the list must be focused first
                ' or the Up key would land elsewhere.
                List_Focus()
                SendKeys.Send("{UP}")
            Case "nextFold"
                changeFolder(1)
            Case "prevFold"
                changeFolder(-1)
            Case "treeview"
                toggleFolderTree(True)
            Case "compact"
                ' The menu is closed explicitly before the switch to mini mode.
                cms.Hide()
                toggleMiniMode(False)
            Case "fullscr"
                fullScreen(False)
            Case "albumart"
                toggleAlbumArtMode()
            Case "details"
                toggleMediaLabels(True)
            Case "showonly"
                toggleAutoPlay()
            Case "preview"
                togglePreviewMode()
                ' The check mark is set from previewMode after the toggle, so it shows the
                ' resulting state rather than flipping on its own.
                clickItem.Checked = previewMode
            Case "flow"
                togglePlayFlow(playFlow.nNext, False)
                playFlowCheckedState(cms)
            Case "sshow"
                toggleSlideShow(True)
                clickItem.Checked = slideShow
            Case "repeat"
                toggleRepeat(True)
            Case "shuf"
                'Logic for two toggles: shuffleFiles, shuffleFolders
                'Modes available: Files only, Folders only, Files and Folders, All files Across
                Dim bA As Integer = If(shuffleFiles, 1, 0) + If(shuffleFolders, 2, 0) + If(shuffleAllAcross, 4, 0)
                ' Any value above 4 means all-across is on together with another flag, and it is
                ' treated as plain all-across.
                If bA > 4 Then bA = 4
                ' Steps through five states and wraps, for example 3 becomes 4 and 4 becomes 0.
                bA = (bA + 1) Mod 5 'go to next mode
                ' Target 4, and target 0 reached from 4, both flip all-across; targets 1 and 3
                ' flip files only; target 2 flips both files and folders.
                Select Case bA
                    Case 0, 4
                        toggleAllAcrossShuffle()
                    Case 1, 3
                        toggleFilesShuffle()
                    Case 2
                        toggleFilesShuffle()
                        toggleFoldersShuffle()
                End Select
                shuffleCheckedState(cms)
            Case "tree"
                toggleTopfoldersOnly()
                topFoldersCheckedState(cms)
            Case "media3D"
                toggleMode3D()
            Case "yout"
                searchMediaOnline(clickItem.Name, "")
            Case "colorplayer"
                cmdsPlayer.Hide()
                changeAlbumArtColor()
            Case "colorimage"
                cmdsImage.Hide()
                changeImageColor()
            Case "openimage"
                ' Holding Ctrl while clicking passes True as the second argument, which is the
                ' same value the list menu's "openpaint" item passes.
                openImageEditor(folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text, My.Computer.Keyboard.CtrlKeyDown)
            Case "explore"
                ' If a file is current, Explorer opens its folder with that file selected;
                ' otherwise the folder alone is opened. The quotes keep paths with spaces intact.
                If txtNowPlaying.Text <> "" Then Process.Start("explorer", "/select,""" & folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text & """") Else Process.Start("explorer", """" & folderInPath & """")
            Case "props"
                showFileProps()
            Case "zoom"
                toggleModeZoom()
            Case "stereo"
                toggleMode3DImage()
            Case "readas"
                toggleModeTopBot()
                cms.Hide()
            Case "displayas"
                toggleDisplayTopBot()
                cms.Hide()
            Case "swapstereo"
                toggleModeCrossed()
            Case "mono"
                toggleModeMono()

        End Select
    End Sub

    ''' <summary>
    ''' Brings the top-folders check mark up to date each time the menu opens.
    ''' </summary>
    Private Sub cmdsPathIn_Opening(sender As Object, e As CancelEventArgs) Handles cmdsPathIn.Opening
        topFoldersCheckedState(cmdsPathIn)
    End Sub


    Private Sub cmdsPathIn_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmdsPathIn.ItemClicked
        ' For more info: Imports System.Windows.Forms and 
        ' Double click on ToolStripItemClickedEventArgs class in code and then click more info
        'More info is also found here:
        ' Http://msdn.microsoft.com/en-us/library/system.windows.forms.toolstrip.aspx
        'and here:
        'http://msdn.microsoft.com/en-us/library/system.windows.forms.toolstripitem.aspx
        Dim clickItem As ToolStripMenuItem
        Try
            clickItem = CType(e.ClickedItem, ToolStripMenuItem)
        Catch
            Return
        End Try
        ' The html, explore and props cases act on the text in txtPath, while start and
        ' parentstart use folderInPath and folderInBasePath.
        Dim curPath As String = txtPath.Text
        Select Case clickItem.Name
            Case "start"
                relatedFolders(folderInPath)
            Case "parentstart"
                ' At a drive root GetDirectoryName returns Nothing, which VB's <> treats as equal
                ' to "", so no related folders are loaded.
                Dim folderPath As String = Path.GetDirectoryName(folderInBasePath)
                If folderPath <> "" Then relatedFolders(folderPath, folderInPath)
            Case "tree"
                toggleTopfoldersOnly()
                topFoldersCheckedState(cmdsPathIn)
            Case "html"
                cmdsPathIn.Hide()
                ' The menu is hidden before the snapshot runs.
                snapshotInHtml(curPath)
            Case "explore"
                Process.Start("explorer", """" & curPath & """")
            Case "props"
                PropertiesDialogCls.showPropertiesDialog(curPath)
        End Select
    End Sub

    Private Sub cmdsPathOut_Opening(sender As Object, e As CancelEventArgs) Handles cmdsPathOut.Opening
        With cmdsPathOut
            ' Swapping and locking paths make sense only with a destination folder, so both follow
            ' the checkbox; the lock check mark mirrors modeLockCommonPaths.
            .Items("swappaths").Enabled = chkUseDestFolder.Checked
            .Items("lockpaths").Enabled = chkUseDestFolder.Checked
            CType(.Items("lockpaths"), ToolStripMenuItem).Checked = modeLockCommonPaths
        End With
    End Sub


    Private Sub cmdsPathOut_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmdsPathOut.ItemClicked
        Dim clickItem As ToolStripMenuItem
        Try
            clickItem = CType(e.ClickedItem, ToolStripMenuItem)
        Catch
            Return
        End Try
        ' Output path actions work on txtFolderOut rather than the input path.
        Dim curPath As String = txtFolderOut.Text
        Select Case clickItem.Name
            Case "swappaths"
                toggleSwapPaths()
            Case "lockpaths"
                toggleLockCommonPaths()
            Case "html"
                cmdsPathOut.Hide()
                snapshotInHtml(curPath)
            Case "explore"
                Process.Start("explorer", """" & curPath & """")
            Case "props"
                PropertiesDialogCls.showPropertiesDialog(curPath)
        End Select
    End Sub

    Private Sub cmdsList_Opening(sender As Object, e As CancelEventArgs) Handles cmdsList.Opening
        Dim cms As ContextMenuStrip = CType(sender, ContextMenuStrip)
        ' With an empty list, every file action below stays disabled even when it is visible.
        Dim hasItems As Boolean = File1.Items.Count > 0
        ' Which open items appear depends on operMode: "open" for "p" or "b", and both image
        ' editor items only for "i".
        CType(cms.Items("open"), ToolStripMenuItem).Visible = operMode = "p" OrElse operMode = "b"
        CType(cms.Items("open"), ToolStripMenuItem).Enabled = hasItems
        CType(cms.Items("openimage"), ToolStripMenuItem).Visible = operMode = "i"
        CType(cms.Items("openimage"), ToolStripMenuItem).Enabled = hasItems
        CType(cms.Items("openpaint"), ToolStripMenuItem).Visible = operMode = "i"
        CType(cms.Items("openpaint"), ToolStripMenuItem).Enabled = hasItems
        CType(cms.Items("props"), ToolStripMenuItem).Enabled = hasItems
    End Sub

    Private Sub cmdsList_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmdsList.ItemClicked
        Dim cms As ContextMenuStrip = CType(sender, ContextMenuStrip)
        Dim clickItem As ToolStripMenuItem
        Try
            clickItem = CType(e.ClickedItem, ToolStripMenuItem)
        Catch
            Return
        End Try
        Select Case clickItem.Name
            Case "open"
                focusToDocument(True)
            Case "openimage"
                openImageEditor(folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text, False)
            Case "openpaint"
                openImageEditor(folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text, True)
            Case "explore"
                If txtNowPlaying.Text <> "" Then Process.Start("explorer", "/select,""" & folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text & """") Else Process.Start("explorer", """" & folderInPath & """")
            Case "props"
                showFileProps()
        End Select
    End Sub
    ''' <summary>
    ''' The list gets focus before the menu's states are read and shown.
    ''' </summary>
    Private Sub cmdsMainForm_Opening(sender As Object, e As CancelEventArgs) Handles cmdsMainForm.Opening
        List_Focus()
        Dim cms As ContextMenuStrip = CType(sender, ContextMenuStrip)
        CType(cms.Items("compact"), ToolStripMenuItem).Checked = modeMiniMode
        CType(cms.Items("fullscr"), ToolStripMenuItem).Checked = fullScreenState
        CType(cms.Items("automode"), ToolStripMenuItem).Checked = autoModeState
        CType(cms.Items("treeview"), ToolStripMenuItem).Checked = modeFolderTree
        CType(cms.Items("orgnames"), ToolStripMenuItem).Checked = modeOrgNames
        CType(cms.Items("finddups"), ToolStripMenuItem).Checked = modeFindDups
        CType(cms.Items("matchpaths"), ToolStripMenuItem).Checked = modeMatchPaths
        CType(cms.Items("showselec"), ToolStripMenuItem).Checked = modeSelect
        ' Inverted: the item is checked when tooltips are off.
        CType(cms.Items("showtips"), ToolStripMenuItem).Checked = Not modeShowTooltips
        ' Requires the destination checkbox to be both enabled and checked, and processMode at or
        ' below fileCopy in the enum order.
        CType(cms.Items("mvcpmedia"), ToolStripMenuItem).Enabled = getCheckEnabled(chkUseDestFolder) AndAlso chkUseDestFolder.Checked AndAlso processMode <= processModes.fileCopy
        ' Equivalent to operMode being "v" or "i", and auto mode also enables it.
        CType(cms.Items("class3D"), ToolStripMenuItem).Enabled =
            Not (operMode <> "v" AndAlso operMode <> "i") OrElse autoModeState
        CType(cms.Items("classgener"), ToolStripMenuItem).Enabled =
            operMode = "v" OrElse autoModeState
        ' The extension is compared in lower case, so "A.SRT" qualifies; empty text has no
        ' extension and leaves the item disabled.
        CType(cms.Items("subsoffsets"), ToolStripMenuItem).Enabled =
            Path.GetExtension(txtNowPlaying.Text).ToLower = ".srt"
        CType(cms.Items("subs3D"), ToolStripMenuItem).Enabled =
            operMode = "v" OrElse autoModeState

        ' The item's caption shows the current language, and the combo box in its dropdown selects
        ' the same entry.
        With CType(cms.Items("idiom"), ToolStripMenuItem)
            .Text = ttUcIdiom & " :  " & appIdiom
            With CType(.DropDownItems("idiomslist"), ToolStripComboBox)
                .SelectedItem = appIdiom
            End With
        End With
    End Sub
    Private Sub cmdsMainForm_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmdsMainForm.ItemClicked
        Dim cms As ContextMenuStrip = CType(sender, ContextMenuStrip)
        Dim clickItem As ToolStripMenuItem
        Try
            clickItem = CType(e.ClickedItem, ToolStripMenuItem)
        Catch
            Return
        End Try
        ' This menu is hidden before any action, unlike the other handlers, which hide only in
        ' certain cases.
        cms.Hide()
        Select Case clickItem.Name
            '********** Full form menus
            Case "compact"
                toggleMiniMode(False)
            Case "fullscr"
                fullScreen(False)
            Case "automode"
                toggleAutoMode()
            Case "treeview"
                toggleFolderTree(True)
            Case "orgnames"
                toggleOrgNames(True)
            Case "finddups"
                toggleFindDups(True)
            Case "matchpaths"
                toggleMatchPaths(True)
            Case "showselec"
                toggleModeSelect()
            Case "showtips"
                toggleTooltips()
            Case "mvcpmedia"
                processFolderMvCpOnlyMedia(processMode)
            Case "class3D"
                processMediaTo3D()
            Case "classgener"
                processVideoToGeneric()
            Case "subsoffsets"
                processSubtitlesTimeOffset()
            Case "subs3D"
                processSubtitlesTo3D()
            Case "colorform"
                changeFormColor()
            Case "donate"
                ' If the process cannot be started, the error is swallowed and the click does
                ' nothing.
                Try
                    Process.Start(AboutBox.uDoTrue)
                Catch

                End Try
            Case "about"
                ' Clicking "about" alternately shows and hides the About box.
                If AboutBox.Visible Then AboutBox.Hide() Else AboutBox.Show()

        End Select
    End Sub

End Class
