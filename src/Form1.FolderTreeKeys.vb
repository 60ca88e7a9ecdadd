' Routes key presses on the folders-tree window to the program's tree, file-list, playback and
' view commands, and provides the name searches those keys and the find buttons use. The key
' handler first checks whether a TextBox has focus on the active tree window. If so, it takes only
' unmodified Return, Escape, F3 and F4, and every other key reaches the box. Otherwise it splits
' on the exact modifier set, then on the key, and for most commands picks its target by which of
' the folder tree, the source list or the destination list has focus. The folder searches walk the
' shared foldersList from the current position, wrap around, and select the matching node through
' findTreeNodeByTag; the file search does the same over a list's item texts.
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Web.HttpUtility
Imports System.Drawing.Imaging
Imports AxWMPLib
Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Web.WebView2.Core
Imports EasyMedia
Imports System.Linq
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem

Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region " Event handlers and support routines "

#End Region

#Region " Folders Tree - Form "

#End Region

    ''' <summary>
    ''' Every key this handler acts on sets SuppressKeyPress, so the focused control does not also
    ''' process it; for example, letters are not typed into the tree's label and Return does not
    ''' reach a list. Keys that are not matched pass through untouched.
    ''' </summary>
    Private Sub FormFoldersTree_KeyDown(sender As Object, e As KeyEventArgs) Handles FormFoldersTree.KeyDown
        ' The search-box branch needs the tree window to be the active form. When another window
        ' is active, or focus is on anything but a TextBox, control falls to the general shortcut
        ' branch below.
        If Form.ActiveForm Is FormFoldersTree AndAlso FormFoldersTree.ActiveControl IsNot Nothing AndAlso TypeOf FormFoldersTree.ActiveControl Is TextBox Then
            ' Keys with any modifier are left alone here, so a search box keeps its own Ctrl and
            ' Shift editing keys.
            If e.Modifiers = Keys.None Then
                Select Case e.KeyCode
                    Case Keys.Return
                        e.SuppressKeyPress = True
                        ' Return searches from whichever box has focus: the folder box jumps to
                        ' the next matching folder, and each file box lists all matches in its own
                        ' list.
                        Select Case True
                            Case FormFoldersTree.ActiveControl Is txtTreeFindFolder
                                treeFindNextFolder(txtTreeFindFolder.Text)
                            Case FormFoldersTree.ActiveControl Is txtTreeFindFilesIn
                                treeFindAllFiles(treeFilesListIn, txtTreeFindFilesIn.Text)
                            Case FormFoldersTree.ActiveControl Is txtTreeFindFilesOut
                                treeFindAllFiles(treeFilesListOut, txtTreeFindFilesOut.Text)
                        End Select
                    ' Escape clears the box and hands focus back to the control that box searches.
                    ' A second Escape then arrives with a non-TextBox focus and goes through the
                    ' general Escape chain below.
                    Case Keys.Escape
                        e.SuppressKeyPress = True
                        Select Case True
                            Case FormFoldersTree.ActiveControl Is txtTreeFindFolder
                                txtTreeFindFolder.Text = ""
                                foldersTree.Select()
                            Case FormFoldersTree.ActiveControl Is txtTreeFindFilesIn
                                txtTreeFindFilesIn.Text = ""
                                treeFilesListIn.Select()
                            Case FormFoldersTree.ActiveControl Is txtTreeFindFilesOut
                                txtTreeFindFilesOut.Text = ""
                                treeFilesListOut.Select()
                        End Select
                    ' F3 and F4 act only from the folder search box, which lets the selected
                    ' folder be assigned without leaving the box. In a file search box the key is
                    ' still swallowed but does nothing.
                    Case Keys.F3
                        e.SuppressKeyPress = True
                        If FormFoldersTree.ActiveControl Is txtTreeFindFolder Then setSelectedAsSource()
                    Case Keys.F4
                        e.SuppressKeyPress = True
                        If FormFoldersTree.ActiveControl Is txtTreeFindFolder Then setSelectedAsDestination()
                End Select
            End If
        Else
            ' The general branch handles each exact modifier combination separately. A press with
            ' Ctrl+Shift, for example, matches none of these tests and is ignored.
            If e.Modifiers = Keys.None Then
                Select Case e.KeyCode
                    Case Keys.Return
                        e.SuppressKeyPress = True
                        ' Return opens the selected tree folder or launches the selected source
                        ' file. With the destination list focused, the key is suppressed and
                        ' nothing happens.
                        Select Case True
                            Case FormFoldersTree.ActiveControl Is foldersTree
                                setFolderTree()
                            Case FormFoldersTree.ActiveControl Is treeFilesListIn
                                launchSelFileListIn()
                        End Select
                    Case Keys.Back
                        e.SuppressKeyPress = True
                        backFolderTree()
                    ' Escape backs out of one state per press, in a fixed priority. It first
                    ' cancels a running path search, then turns off the time cursor, media
                    ' details, path matching, duplicate finding and name organizing, in that
                    ' order. It hides the tree window only when none of these is active.
                    Case Keys.Escape
                        e.SuppressKeyPress = True
                        If searchingPaths Then
                            searchWorker.CancelAsync()
                        ElseIf showTimeCursor Then
                            toggleTimeCursor()
                        ElseIf modeShowMediaDetails Then
                            toggleMediaLabels(True)
                        ElseIf modeMatchPaths Then
                            toggleMatchPaths(False)
                        ElseIf modeFindDups Then
                            toggleFindDups(False)
                        ElseIf modeOrgNames Then
                            toggleOrgNames(False)
                        Else
                            toggleFolderTree(False)
                        End If
                    Case Keys.F1
                        e.SuppressKeyPress = True
                        launchSelFileListIn()
                    Case Keys.F2
                        e.SuppressKeyPress = True
                        ' F2 starts an in-place rename of the selected list item, or of the
                        ' selected tree node if it is not already being edited. If several list
                        ' items are selected, no rename starts.
                        Select Case True
                            Case treeFilesListIn.Focused
                                If treeFilesListIn.SelectedItems.Count = 1 Then treeFilesListIn.SelectedItems(0).BeginEdit()
                            Case treeFilesListOut.Focused
                                If treeFilesListOut.SelectedItems.Count = 1 Then treeFilesListOut.SelectedItems(0).BeginEdit()
                            Case foldersTree.Focused
                                If foldersTree.SelectedNode IsNot Nothing AndAlso Not foldersTree.SelectedNode.IsEditing Then foldersTree.SelectedNode.BeginEdit()
                        End Select
                    Case Keys.F3
                        e.SuppressKeyPress = True
                        setSelectedAsSource()
                    Case Keys.F4
                        e.SuppressKeyPress = True
                        setSelectedAsDestination()
                    ' F5 and F6 step the tree selection one node up or down from anywhere on the
                    ' window. Focus moves to the tree first so the synthetic arrow keystroke from
                    ' SendKeys lands on the tree rather than on whatever control held focus.
                    Case Keys.F5
                        e.SuppressKeyPress = True
                        If Not foldersTree.Focused Then foldersTree.Focus()
                        SendKeys.Send("{UP}")
                    Case Keys.F6
                        e.SuppressKeyPress = True
                        If Not foldersTree.Focused Then foldersTree.Focus()
                        SendKeys.Send("{DOWN}")
                    Case Keys.F7
                        e.SuppressKeyPress = True
                        ' In normal-screen mode, the first F7 press moves focus to txtPath and a
                        ' second press, with the box already focused, opens Explorer on the
                        ' source. In top-folders mode it opens Explorer at once. Any other
                        ' fullScreenMode value leaves F7 without effect; F8 below follows the same
                        ' pattern for txtFolderOut and the destination.
                        Select Case fullScreenMode
                            Case FullScreenModes.modeNormalScreen
                                If Not txtPath.Focused Then
                                    txtPath.Focus()
                                Else
                                    launchWinExplorerFilesIn()
                                End If
                            Case FullScreenModes.modeTopFolders
                                launchWinExplorerFilesIn()
                        End Select
                    Case Keys.F8
                        e.SuppressKeyPress = True
                        Select Case fullScreenMode
                            Case FullScreenModes.modeNormalScreen
                                If Not txtFolderOut.Focused Then
                                    txtFolderOut.Focus()
                                Else
                                    launchWinExplorerFoldersOut()
                                End If
                            Case FullScreenModes.modeTopFolders
                                launchWinExplorerFoldersOut()
                        End Select
                    Case Keys.F9
                        e.SuppressKeyPress = True
                        ' F9 opens Explorer. With list items selected, the "/select," switch
                        ' highlights the file path held in the first selected item's Tag; with
                        ' nothing selected, it opens the list's folder. For the tree, it opens the
                        ' selected node's folder. Each path is wrapped in double quotes so a path
                        ' with spaces stays one argument.
                        Select Case True
                            Case treeFilesListIn.Focused
                                If treeFilesListIn.SelectedItems.Count > 0 Then
                                    Process.Start("explorer", "/select,""" & CStr(treeFilesListIn.SelectedItems(0).Tag) & """")
                                Else
                                    Process.Start("explorer", """" & folderInPath & """")
                                End If
                            Case treeFilesListOut.Focused
                                If treeFilesListOut.SelectedItems.Count > 0 Then
                                    Process.Start("explorer", "/select,""" & CStr(treeFilesListOut.SelectedItems(0).Tag) & """")
                                Else
                                    Process.Start("explorer", """" & folderOutPath & """")
                                End If
                            Case foldersTree.Focused
                                If foldersTree.SelectedNode IsNot Nothing Then Process.Start("explorer", """" & CStr(foldersTree.SelectedNode.Tag) & """")
                        End Select
                    Case Keys.Delete
                        e.SuppressKeyPress = True
                        Select Case True
                            Case treeFilesListIn.Focused
                                treeFilesDel(treeFilesListIn)
                            Case treeFilesListOut.Focused
                                treeFilesDel(treeFilesListOut)
                            Case foldersTree.Focused
                                deleteFolder()
                        End Select
                    ' The main-keyboard key and its numeric-keypad twin run the same toggle, for
                    ' example "+" and keypad Add both call toggleMode3D.
                    Case Keys.Oemplus, Keys.Add
                        e.SuppressKeyPress = True
                        toggleMode3D()
                    Case Keys.OemMinus, Keys.Subtract
                        e.SuppressKeyPress = True
                        toggleMediaLabels(True)
                    Case Keys.OemPeriod, Keys.Decimal
                        e.SuppressKeyPress = True
                        toggleAutoMode()
                    Case Keys.Multiply
                        e.SuppressKeyPress = True
                        togglePreviewMode()
                    Case Keys.Insert
                        e.SuppressKeyPress = True
                        toggleSwapPaths()
                    ' Typing a letter or digit while the tree has focus jumps to the next folder
                    ' whose name starts with it. Chr of Keys.A through Keys.Z gives "A" to "Z",
                    ' and Chr of Keys.D0 through Keys.D9 gives "0" to "9". Upper-case letters
                    ' still match because treeFindNextFolder lowercases its input.
                    Case Keys.A To Keys.Z, Keys.D0 To Keys.D9
                        If foldersTree.Focused Then
                            e.SuppressKeyPress = True
                            treeFindNextFolder(Chr(e.KeyCode))
                        End If
                    Case Keys.NumPad0 To Keys.NumPad9
                        If foldersTree.Focused Then
                            e.SuppressKeyPress = True
                            ' Keypad codes sit 48 above the digit characters: NumPad5 is 101, 101
                            ' - 48 = 53, and Chr(53) is "5".
                            treeFindNextFolder(Chr(e.KeyCode - 48))
                        End If
                End Select
            ElseIf e.Modifiers = Keys.Shift Then
                ' This Select handles Shift+Insert, Shift+Return and Shift+F2. The block after it
                ' runs for the same press, but it reacts only to arrow and Home keys, so the two
                ' never act on one key.
                Select Case e.KeyCode
                    Case Keys.Insert
                        e.SuppressKeyPress = True
                        toggleLockCommonPaths()
                    Case Keys.Return
                        e.SuppressKeyPress = True
                        ' Shift+Return shows the properties dialog for the first selected item's
                        ' Tag path, or for the list's folder when nothing is selected. For the
                        ' tree, it uses the selected node's path.
                        Select Case True
                            Case treeFilesListIn.Focused
                                If treeFilesListIn.SelectedItems.Count > 0 Then
                                    PropertiesDialogCls.showPropertiesDialog(CStr(treeFilesListIn.SelectedItems(0).Tag))
                                Else
                                    PropertiesDialogCls.showPropertiesDialog(folderInPath)
                                End If
                            Case treeFilesListOut.Focused
                                If treeFilesListOut.SelectedItems.Count > 0 Then
                                    PropertiesDialogCls.showPropertiesDialog(CStr(treeFilesListOut.SelectedItems(0).Tag))
                                Else
                                    PropertiesDialogCls.showPropertiesDialog(folderOutPath)
                                End If
                            Case foldersTree.Focused
                                If foldersTree.SelectedNode IsNot Nothing Then PropertiesDialogCls.showPropertiesDialog(CStr(foldersTree.SelectedNode.Tag))
                        End Select
                    Case Keys.F2
                        e.SuppressKeyPress = True
                        ' Shift+F2 copies names from the focused list; Ctrl+F2 further down is its
                        ' paste counterpart.
                        Select Case True
                            Case treeFilesListIn.Focused
                                treeFilesCopyName(treeFilesListIn)
                            Case treeFilesListOut.Focused
                                treeFilesCopyName(treeFilesListOut)
                        End Select
                End Select
                ' The Shift+arrow and Shift+Home playback shortcuts are skipped while a file list
                ' holds focus, so the lists keep their own Shift+arrow selection behavior.
                If FormFoldersTree.ActiveControl IsNot treeFilesListIn AndAlso FormFoldersTree.ActiveControl IsNot treeFilesListOut Then
                    Select Case e.KeyCode
                        Case Keys.Left
                            e.SuppressKeyPress = True
                            togglePlayFlow(playFlow.nPrev, False)
                        Case Keys.Right
                            e.SuppressKeyPress = True
                            togglePlayFlow(playFlow.nNext, False)
                        Case Keys.Home
                            e.SuppressKeyPress = True
                            ' Home resets both counters to 1 before playing from the first item.
                            playInFolder = 1
                            playByFolder = 1
                            togglePlayFlow(playFlow.autoPlayFirst, False)
                        Case Keys.Up, Keys.Down
                            e.SuppressKeyPress = True
                            ' Up raises the counter that belongs to the current playMode, and Down
                            ' lowers it but never below 1; there is no upper limit. For example,
                            ' if playInFolder is 1, Down gives 0, which is clamped back to 1. Any
                            ' other playMode leaves both counters unchanged, yet the state display
                            ' is still refreshed.
                            Select Case e.KeyCode
                                Case Keys.Up
                                    Select Case playMode
                                        Case ePlayFlow.nInFolder
                                            playInFolder += 1
                                        Case ePlayFlow.nByFolder
                                            playByFolder += 1
                                    End Select
                                Case Keys.Down
                                    Select Case playMode
                                        Case ePlayFlow.nInFolder
                                            playInFolder -= 1
                                            If playInFolder < 1 Then playInFolder = 1
                                        Case ePlayFlow.nByFolder
                                            playByFolder -= 1
                                            If playByFolder < 1 Then playByFolder = 1
                                    End Select
                            End Select
                            updatePlayInPlayByState()
                    End Select
                End If
            ElseIf e.Modifiers = Keys.Control Then
                Select Case e.KeyCode
                    Case Keys.T
                        e.SuppressKeyPress = True
                        toggleFolderTree(False)
                    Case Keys.Space
                        ' Ctrl+Space hides the tree only when focus is off both lists. Inside a
                        ' list the key is not suppressed, so it reaches the list.
                        If FormFoldersTree.ActiveControl IsNot treeFilesListIn AndAlso FormFoldersTree.ActiveControl IsNot treeFilesListOut Then
                            e.SuppressKeyPress = True
                            toggleFolderTree(False)
                        End If
                    Case Keys.L
                        e.SuppressKeyPress = True
                        toggleAutoPlay()
                    Case Keys.X
                        e.SuppressKeyPress = True
                        ' Ctrl+X, Ctrl+C and Ctrl+V act on files when a list has focus and on
                        ' folders when the tree has focus; Ctrl+Z undo is not tied to any control.
                        Select Case True
                            Case treeFilesListIn.Focused
                                treeFilesMove(treeFilesListIn)
                            Case treeFilesListOut.Focused
                                treeFilesMove(treeFilesListOut)
                            Case foldersTree.Focused
                                treeFoldersMove()
                        End Select
                    Case Keys.C
                        e.SuppressKeyPress = True
                        Select Case True
                            Case treeFilesListIn.Focused
                                treeFilesCopy(treeFilesListIn)
                            Case treeFilesListOut.Focused
                                treeFilesCopy(treeFilesListOut)
                            Case foldersTree.Focused
                                treeFoldersCopy()
                        End Select
                    Case Keys.V
                        e.SuppressKeyPress = True
                        Select Case True
                            Case treeFilesListIn.Focused
                                treeFilesPaste(treeFilesListIn)
                            Case treeFilesListOut.Focused
                                treeFilesPaste(treeFilesListOut)
                            Case foldersTree.Focused
                                treeFoldersPaste()
                        End Select
                    Case Keys.Z
                        e.SuppressKeyPress = True
                        treeFilesUndo()
                    Case Keys.M
                        e.SuppressKeyPress = True
                        ' Ctrl+M toggles the player's mute only when operMode is "m" or "v". In
                        ' any other mode the key is swallowed without effect.
                        Select Case operMode
                            Case "m", "v"
                                WindowsMediaPlayer1.settings.mute = Not WindowsMediaPlayer1.settings.mute
                        End Select
                    Case Keys.H
                        e.SuppressKeyPress = True
                        snapshotInHtml("")
                    Case Keys.N
                        e.SuppressKeyPress = True
                        processPlayFlow()
                    Case Keys.R
                        e.SuppressKeyPress = True
                        toggleRepeat(True)
                    Case Keys.F1
                        e.SuppressKeyPress = True
                        ' Ctrl+F1 moves the selected list files into a new folder, or creates a
                        ' new folder when the tree has focus.
                        Select Case True
                            Case treeFilesListIn.Focused
                                treeFilesMoveToNewFolder(treeFilesListIn)
                            Case treeFilesListOut.Focused
                                treeFilesMoveToNewFolder(treeFilesListOut)
                            Case foldersTree.Focused
                                treeFoldersNew()
                        End Select
                    Case Keys.F2
                        e.SuppressKeyPress = True
                        Select Case True
                            Case treeFilesListIn.Focused
                                treeFilesPasteName(treeFilesListIn)
                            Case treeFilesListOut.Focused
                                treeFilesPasteName(treeFilesListOut)
                        End Select
                    Case Keys.F12
                        e.SuppressKeyPress = True
                        changeFolderTreeColor()
                End Select
            ElseIf e.Modifiers = Keys.Alt Then
                Select Case e.KeyCode
                    Case Keys.Up
                        e.SuppressKeyPress = True
                        ' Alt+Up and Alt+Down cycle treeMaxDepth through 1 to 20 with wraparound,
                        ' but only in top-folders-only mode, and then rebuild the tree with
                        ' relatedFolders. For example, Up from 20 gives 21 Mod 20 = 1, and Down
                        ' from 1 gives 20 Mod 20 = 0, which is mapped to 20. Adding 20 before
                        ' subtracting 1 keeps the Mod operand from going negative; a depth of 0
                        ' goes to 19.
                        If modeTopFoldersOnly Then
                            treeMaxDepth = (treeMaxDepth + 1) Mod 20
                            If treeMaxDepth = 0 Then treeMaxDepth = 20
                            relatedFolders()
                        End If
                    Case Keys.Down
                        e.SuppressKeyPress = True
                        If modeTopFoldersOnly Then
                            treeMaxDepth = (treeMaxDepth + 20 - 1) Mod 20
                            If treeMaxDepth = 0 Then treeMaxDepth = 20
                            relatedFolders()
                        End If
                    Case Keys.Home
                        e.SuppressKeyPress = True
                        ' Alt+Home resets the depth limit to a single level, again only in
                        ' top-folders-only mode.
                        If modeTopFoldersOnly Then
                            treeMaxDepth = 1
                            relatedFolders()
                        End If
                    Case Keys.Left
                        e.SuppressKeyPress = True
                        changeFolderLeaf(-1)
                    Case Keys.Right
                        e.SuppressKeyPress = True
                        changeFolderLeaf(1)
                    Case Keys.M
                        ' Alt+M, V, I, P and A each check one option button, and they work only
                        ' while autoModeState is off. When it is on, the key is not suppressed.
                        ' Focus is then put back on the tree window, and Alt+P also requires
                        ' PDFmodeIsActive.
                        If Not autoModeState Then
                            e.SuppressKeyPress = True
                            Option1.Checked = True
                            FormFoldersTree.Focus()
                        End If
                    Case Keys.V
                        If Not autoModeState Then
                            e.SuppressKeyPress = True
                            Option2.Checked = True
                            FormFoldersTree.Focus()
                        End If
                    Case Keys.I
                        If Not autoModeState Then
                            e.SuppressKeyPress = True
                            Option3.Checked = True
                            FormFoldersTree.Focus()
                        End If
                    Case Keys.P
                        If Not autoModeState AndAlso PDFmodeIsActive Then
                            e.SuppressKeyPress = True
                            Option4.Checked = True
                            FormFoldersTree.Focus()
                        End If
                    Case Keys.A
                        If Not autoModeState Then
                            e.SuppressKeyPress = True
                            Option5.Checked = True
                            FormFoldersTree.Focus()
                        End If
                    Case Keys.W
                        e.SuppressKeyPress = True
                        ' Alt+W flips chkUseDestFolder regardless of auto mode.
                        chkUseDestFolder.Checked = Not chkUseDestFolder.Checked
                End Select
            ElseIf e.Modifiers = (Keys.Control Or Keys.Alt) Then
                Select Case e.KeyCode
                    Case Keys.Left
                        e.SuppressKeyPress = True
                        changeFolderDeepest(-1)
                    Case Keys.Right
                        e.SuppressKeyPress = True
                        changeFolderDeepest(1)
                    Case Keys.F7
                        e.SuppressKeyPress = True
                        toggleTopfoldersOnly()
                    ' Ctrl+Alt+F5 and F6 run the same actions as Backspace and as Return on the
                    ' tree, but they work whatever control has focus.
                    Case Keys.F5
                        e.SuppressKeyPress = True
                        backFolderTree()
                    Case Keys.F6
                        e.SuppressKeyPress = True
                        setFolderTree()
                End Select
            End If
        End If
    End Sub

    Private Sub cmdTreeFindNextFolder_Click(sender As Object, e As EventArgs) Handles cmdTreeFindNextFolder.Click
        treeFindNextFolder(txtTreeFindFolder.Text)
    End Sub

    ''' <summary>
    ''' Searches by lowercase text. A leading "*" means the text may appear anywhere in a folder's
    ''' own name; otherwise the name must start with it. The search moves forward from the current
    ''' folder and wraps. For example, with folders named alpha, beta and bravo, alpha selected and
    ''' text "b", the forward scan stops at beta. Pressing again from beta finds bravo, and pressing
    ''' from bravo wraps back to beta.
    ''' </summary>
    Private Sub treeFindNextFolder(text As String)
        text = text.ToLower()
        If text = "" Then Return
        Dim atStart As Boolean
        If text.Substring(0, 1) = "*" Then
            atStart = False
            text = text.Substring(1)
        Else
            atStart = True
        End If
        Dim foundBefore As Boolean = False
        Dim foundAfter As Boolean = False
        Dim startIdx As Integer
        ' The search starts at the selected node's position in foldersList. It falls back to
        ' activeFolder when chkTreeLaunch is checked or no node is selected.
        If Not chkTreeLaunch.Checked AndAlso foldersTree.SelectedNode IsNot Nothing Then
            ' If the node's path is not in foldersList, IndexOf returns -1. The forward scan then
            ' covers the whole list, and the wrap scan below is empty.
            startIdx = foldersList.IndexOf(CStr(foldersTree.SelectedNode.Tag))
        Else
            startIdx = activeFolder
        End If
        Dim foundIdx As Integer = startIdx
        For i As Integer = startIdx + 1 To foldersListCount - 1
            ' Only the last path segment is tested, so a search for "pix" matches a folder named
            ' "Pixels" but not "Pixels\Trips". Under the prefix rule, InStr must return 1.
            Dim pos As Integer = InStr(Path.GetFileName(foldersList(i).ToLower()), text)
            If pos > 0 Then
                If atStart Then
                    If pos = 1 Then
                        foundAfter = True
                        foundIdx = i
                        Exit For
                    End If
                Else
                    foundAfter = True
                    foundIdx = i
                    Exit For
                End If
            End If
        Next
        If Not foundAfter Then
            ' The wrap scan stops just before the start index, so the start folder is never
            ' tested. If it is the only match, the selection does not move.
            For i As Integer = 0 To startIdx - 1
                Dim pos As Integer = InStr(Path.GetFileName(foldersList(i).ToLower()), text)
                If pos > 0 Then
                    If atStart Then
                        If pos = 1 Then
                            foundBefore = True
                            foundIdx = i
                            Exit For
                        End If
                    Else
                        foundBefore = True
                        foundIdx = i
                        Exit For
                    End If
                End If
            Next
        End If
        If foundAfter OrElse foundBefore Then
            ' foundIdx is read only after a match, so its initial value never selects anything.
            ' The node is looked up by its path in foldersNodes.
            foldersTree.SelectedNode = findTreeNodeByTag(foldersList(foundIdx), foldersNodes)
            If chkTreeExpandAll.Checked Then foldersTree.ExpandAll()
            ' EnsureVisible expands collapsed parents and scrolls the tree, so the match shows
            ' even when chkTreeExpandAll is off.
            foldersTree.SelectedNode.EnsureVisible()
        End If
    End Sub

    Private Sub cmdTreeFindPrevFolder_Click(sender As Object, e As EventArgs) Handles cmdTreeFindPrevFolder.Click
        treeFindPrevFolder(txtTreeFindFolder.Text)
    End Sub

    ''' <summary>
    ''' Mirror of treeFindNextFolder: the same text rules and starting position, but it scans toward
    ''' the top of foldersList and wraps from the bottom.
    ''' </summary>
    Private Sub treeFindPrevFolder(text As String)
        text = text.ToLower()
        If text = "" Then Return
        Dim atStart As Boolean
        If text.Substring(0, 1) = "*" Then
            atStart = False
            text = text.Substring(1)
        Else
            atStart = True
        End If
        Dim foundBefore As Boolean = False
        Dim foundAfter As Boolean = False
        Dim startIdx As Integer
        If Not chkTreeLaunch.Checked AndAlso foldersTree.SelectedNode IsNot Nothing Then
            startIdx = foldersList.IndexOf(CStr(foldersTree.SelectedNode.Tag))
        Else
            startIdx = activeFolder
        End If
        Dim foundIdx As Integer = startIdx
        ' If startIdx is -1, this loop runs from -2 down to 0 and does nothing. The wrap scan
        ' below then searches the whole list from the last folder.
        For i As Integer = startIdx - 1 To 0 Step -1
            Dim pos As Integer = InStr(Path.GetFileName(foldersList(i).ToLower()), text)
            If pos > 0 Then
                If atStart Then
                    If pos = 1 Then
                        foundBefore = True
                        foundIdx = i
                        Exit For
                    End If
                Else
                    foundBefore = True
                    foundIdx = i
                    Exit For
                End If
            End If
        Next
        If Not foundBefore Then
            ' The wrap scan stops just after the start index, so the current folder is never
            ' reselected as its own match.
            For i As Integer = foldersListCount - 1 To startIdx + 1 Step -1
                Dim pos As Integer = InStr(Path.GetFileName(foldersList(i).ToLower()), text)
                If pos > 0 Then
                    If atStart Then
                        If pos = 1 Then
                            foundAfter = True
                            foundIdx = i
                            Exit For
                        End If
                    Else
                        foundAfter = True
                        foundIdx = i
                        Exit For
                    End If
                End If
            Next
        End If
        If foundBefore OrElse foundAfter Then
            foldersTree.SelectedNode = findTreeNodeByTag(foldersList(foundIdx), foldersNodes)
            If chkTreeExpandAll.Checked Then foldersTree.ExpandAll()
            foldersTree.SelectedNode.EnsureVisible()
        End If
    End Sub

    Private Sub cmdTreeFindNextFilesIn_Click(sender As Object, e As EventArgs) Handles cmdTreeFindNextFilesIn.Click
        treeFindNextFiles(treeFilesListIn, txtTreeFindFilesIn)
    End Sub

    Private Sub cmdTreeFindNextFilesOut_Click(sender As Object, e As EventArgs) Handles cmdTreeFindNextFilesOut.Click
        treeFindNextFiles(treeFilesListOut, txtTreeFindFilesOut)
    End Sub

    Private Sub cmdTreeFindPrevFilesIn_Click(sender As Object, e As EventArgs) Handles cmdTreeFindPrevFilesIn.Click
        treeFindPrevFiles(treeFilesListIn, txtTreeFindFilesIn)
    End Sub

    Private Sub cmdTreeFindPrevFilesOut_Click(sender As Object, e As EventArgs) Handles cmdTreeFindPrevFilesOut.Click
        treeFindPrevFiles(treeFilesListOut, txtTreeFindFilesOut)
    End Sub

    Private Sub cmdTreeFindAllFilesIn_Click(sender As Object, e As EventArgs) Handles cmdTreeFindAllFilesIn.Click
        treeFindAllFiles(treeFilesListIn, txtTreeFindFilesIn.Text)
    End Sub

    Private Sub cmdTreeFindAllFilesOut_Click(sender As Object, e As EventArgs) Handles cmdTreeFindAllFilesOut.Click
        treeFindAllFiles(treeFilesListOut, txtTreeFindFilesOut.Text)
    End Sub

    ''' <summary>
    ''' Selects the next list item whose display text matches the box's text. It uses the same "*"
    ''' and prefix rules as the folder search and wraps past the last item. The search starts after
    ''' the first selected item, or at index 0 when nothing is selected.
    ''' </summary>
    Private Sub treeFindNextFiles(ByRef list As ListViewScroll, txtBox As TextBox)
        ' Matching is case-insensitive because both sides are lowercased. For example, the text
        ' "clip" finds an item shown as "Clip02".
        Dim text As String = txtBox.Text.ToLower()
        If text = "" Then Return
        Dim atStart As Boolean
        If text.Substring(0, 1) = "*" Then
            atStart = False
            text = text.Substring(1)
        Else
            atStart = True
        End If
        Dim foundBefore As Boolean = False
        Dim foundAfter As Boolean = False
        Dim startIdx As Integer = -1
        ' When several items are selected, the search starts after the lowest selected index.
        If list.SelectedIndices.Count > 0 Then startIdx = list.SelectedIndices(0)
        Dim foundIdx As Integer = startIdx
        For i As Integer = startIdx + 1 To list.Items.Count - 1
            ' The search compares the item's display text, not the file path kept in its Tag.
            Dim pos As Integer = InStr(list.Items(i).Text.ToLower(), text)
            If pos > 0 Then
                If atStart Then
                    If pos = 1 Then
                        foundAfter = True
                        foundIdx = i
                        Exit For
                    End If
                Else
                    foundAfter = True
                    foundIdx = i
                    Exit For
                End If
            End If
        Next
        If Not foundAfter Then
            For i As Integer = 0 To startIdx - 1
                Dim pos As Integer = InStr(list.Items(i).Text.ToLower(), text)
                If pos > 0 Then
                    If atStart Then
                        If pos = 1 Then
                            foundBefore = True
                            foundIdx = i
                            Exit For
                        End If
                    Else
                        foundBefore = True
                        foundIdx = i
                        Exit For
                    End If
                End If
            Next
        End If
        If foundAfter OrElse foundBefore Then
            ' The selection is cleared first, so the match ends up as the only selected item;
            ' EnsureVisible then scrolls the list to it.
            list.SelectedItems.Clear()
            list.Items(foundIdx).Selected = True
            list.EnsureVisible(foundIdx)
        End If
    End Sub

End Class
