' Handles the clicks, text edits and keys of the context-menu sub-items, plus the four command
' buttons and the undo button. Menu clicks are dispatched by item Name to mode toggles or to an
' online search. Number boxes commit their value when focus leaves: the text is parsed, clamped,
' stored and echoed back, and then the dependent views are refreshed. Undo pops the last action
' and reverses it. It deletes a file directly for label changes, and otherwise hands the reverse
' move to a BackgroundWorker that is tracked by pendingUndosCounter. processingUndo and the greyed
' button colours block new actions meanwhile.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Web
Imports System.Windows.Forms.LinkLabel
Imports MediaTags.MediaTag
Imports EasyMediaSelection.My.Resources

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    'Tooltips positions

    'Menu drop events

    Private Sub cmdsMedia_SubItemClicked(sender As Object, e As EventArgs)

        Dim cmdsItem As ToolStripMenuItem
        cmdsItem = CType(sender, ToolStripMenuItem)
        ' The drop-down holding the clicked item is hidden before its action runs. Dispatch is by
        ' the item's Name string, and there is no Case Else, so an item whose Name matches no case
        ' does nothing.
        cmdsItem.GetCurrentParent.Hide()

        Select Case cmdsItem.Name

            Case "slow"
                setPlayRate("s")

            Case "normal"
                setPlayRate("n")

            Case "fast"
                setPlayRate("f")

            Case "topmost"
                toggleMiniModeTopMost()

            Case "hidebord"
                toggleMiniModeHideBorder()

            Case "fold"
                togglePlayFlow(ePlayFlow.allInFolder, True)

            Case "allfold"
                togglePlayFlow(ePlayFlow.allByFolder, True)

            Case "xfiles"
                togglePlayFlow(ePlayFlow.nInFolder, True)
                ' After switching to the n-files flow, the check marks are refreshed in whichever
                ' menu is open. The player menu wins if both are visible, and nothing is refreshed
                ' if neither is.
                If cmdsPlayer.Visible Then
                    playFlowCheckedState(cmdsPlayer)
                ElseIf cmdsImage.Visible Then
                    playFlowCheckedState(cmdsImage)
                End If

            Case "xfilesby"
                togglePlayFlow(ePlayFlow.nByFolder, True)
                If cmdsPlayer.Visible Then
                    playFlowCheckedState(cmdsPlayer)
                ElseIf cmdsImage.Visible Then
                    playFlowCheckedState(cmdsImage)
                End If

            Case "suffby"
                togglePlayFlow(ePlayFlow.nByFolderFromFolderName, True)

            Case "shuffiles"
                toggleFilesShuffle()

            Case "shuffold"
                toggleFoldersShuffle()

            Case "shufall"
                toggleAllAcrossShuffle()

            Case "treeall"
                ' Each pair of choices (tree, read, display) toggles only when the current mode
                ' differs, so picking the option that is already active leaves it unchanged
                ' instead of flipping it.
                If modeTopFoldersOnly Then toggleTopfoldersOnly()

            Case "treetop"
                If Not modeTopFoldersOnly Then toggleTopfoldersOnly()

            Case "bing", "goog", "wiki"
                ' The item Name doubles as the service key for searchOnline. "wiki" maps to a Bing
                ' search with "wiki " prepended.
                searchMediaOnline(cmdsItem.Name, "")

            Case "goog-lyr"
                searchMediaOnline("goog", "lyrics")

            Case "bing-lyr"
                searchMediaOnline("bing", "lyrics")

            Case "readsidebyside"
                If modeTopBotImage Then toggleModeTopBot()

            Case "readtopbottom"
                If Not modeTopBotImage Then toggleModeTopBot()

            Case "dispsidebyside"
                If modeTopBotDisplay Then toggleDisplayTopBot()

            Case "disptopbottom"
                If Not modeTopBotDisplay Then toggleDisplayTopBot()
        End Select

    End Sub

    Private Sub searchMediaOnline(service As String, Optional preffix As String = "")
        Dim searchTxt As String
        ' The tag is used only when it has a major version above 0 and a non-empty title. The
        ' performer is appended after " - " when present, e.g. title "Song" with performer "Band"
        ' gives "Song - Band" after skipInitialNumber. Otherwise the now-playing edit text is
        ' used.
        If mediaTag.TagMajorVer > 0 AndAlso mediaTag.strTitle <> "" Then
            searchTxt = skipInitialNumber(mediaTag.strTitle) & If(mediaTag.strPerformer <> "", " - " & mediaTag.strPerformer, "")
        Else
            searchTxt = skipInitialNumber(txtNowPlayingEdit.Text)
        End If

        ' The prefix is added before encoding so it becomes part of the query, e.g. "lyrics Song -
        ' Band".
        If preffix <> "" Then searchTxt = preffix & " " & searchTxt

        ' UrlEncode turns spaces into "+" and escapes other reserved characters, e.g. "lyrics
        ' Song" becomes "lyrics+Song".
        searchTxt = System.Web.HttpUtility.UrlEncode(searchTxt)

        searchOnline(service, searchTxt)
    End Sub

    Private Sub searchOnline(where As String, text As String)

        ' Empty text after trimming, or an unknown service key, exits silently without opening
        ' anything.
        text = text.Trim()
        If text = "" Then Exit Sub

        Dim searchService As String = ""
        Select Case where
            Case "yout" : searchService = "https://www.youtube.com/search?q="
            Case "bing" : searchService = "https://www.bing.com/search?q="
            Case "goog" : searchService = "https://www.google.com/search?q="
            Case "wiki" : searchService = "https://www.bing.com/search?q=wiki%20"
            Case Else
                Exit Sub
        End Select

        Try
            ' Starting a URL opens it with the shell's default handler. Any failure is swallowed,
            ' so the user sees nothing.
            Process.Start(searchService & text)
        Catch
        End Try
    End Sub

    Private Sub cmdsPlayer_PreviewCheckChanged(sender As Object, e As EventArgs)
        ' The preview duration and start items, labels and text boxes, are enabled only while
        ' previewMode is on. They are looked up by Name under the "preview" item.
        CType(CType(cmdsPlayer.Items("preview"), ToolStripMenuItem).DropDownItems("prevdurlbl"), ToolStripMenuItem).Enabled = previewMode
        CType(CType(cmdsPlayer.Items("preview"), ToolStripMenuItem).DropDownItems("prevdur"), ToolStripTextBox).Enabled = previewMode
        CType(CType(cmdsPlayer.Items("preview"), ToolStripMenuItem).DropDownItems("prevstartlbl"), ToolStripMenuItem).Enabled = previewMode
        CType(CType(cmdsPlayer.Items("preview"), ToolStripMenuItem).DropDownItems("prevstart"), ToolStripTextBox).Enabled = previewMode
    End Sub

    Private Sub cmdsImage_SShowCheckChanged(sender As Object, e As EventArgs)
        ' The slide-show delay label and box follow the slideShow flag in the same way.
        CType(CType(cmdsImage.Items("sshow"), ToolStripMenuItem).DropDownItems("sshowdelaylbl"), ToolStripMenuItem).Enabled = slideShow
        CType(CType(cmdsImage.Items("sshow"), ToolStripMenuItem).DropDownItems("sshowdelay"), ToolStripTextBox).Enabled = slideShow
    End Sub

    Private Sub cmdsMedia_TextBoxLeave(sender As Object, e As EventArgs)
        Dim cmdsTextBox As ToolStripTextBox
        Dim cmdsMenu As ContextMenuStrip = Nothing
        cmdsTextBox = CType(sender, ToolStripTextBox)

        ' The visible menu is needed to reach the "flow", "tree" and "sshow" items whose captions
        ' are updated below. When none of the three is visible, the menu is found by walking up
        ' from the text box.
        If cmdsPlayer.Visible Then
            cmdsMenu = cmdsPlayer
        ElseIf cmdsImage.Visible Then
            cmdsMenu = cmdsImage
        ElseIf cmdsPathIn.Visible Then
            cmdsMenu = cmdsPathIn
        Else
            cmdsMenu = rootMenuOf(cmdsTextBox)
        End If

        Dim txtValue As Double
        ' Val reads the leading number and ignores the rest, so "12abc" gives 12 and "abc" gives
        ' 0. Negatives are clamped to 0. CInt rounds half to even (2.5 gives 2, 3.5 gives 4) and
        ' throws OverflowException beyond the Integer range.
        txtValue = Val(cmdsTextBox.Text)
        If txtValue < 0 Then txtValue = 0
        Dim txtValueInt As Integer
        txtValueInt = CInt(txtValue)

        ' These flags record which setting changed, so that each follow-up refresh runs at most
        ' once, after the Select.
        Dim changed, changedFlow1, changedFlow2, changedTree, changedSShow As Boolean
        changed = False
        changedFlow1 = False
        changedFlow2 = False
        changedTree = False
        changedSShow = False

        Select Case cmdsTextBox.Name
            Case "prevstart"
                If startSec <> txtValueInt Then
                    startSec = txtValueInt
                    SettingsFrm.startSec = startSec
                    changed = True
                End If
                ' The box is always rewritten with the stored value, so rejected or unparsable
                ' input reverts to the normalized number. A start of 0 is allowed.
                cmdsTextBox.Text = startSec.ToString

            Case "prevdur"
                ' A duration of 0 is raised to 1 second, so the minimum is 1.
                If txtValueInt = 0 Then txtValueInt = 1
                If durSecs <> txtValueInt Then
                    durSecs = txtValueInt
                    SettingsFrm.durSecs = durSecs
                    changed = True
                End If
                cmdsTextBox.Text = durSecs.ToString

            Case "flowxfiles"

                ' A file count of 0 is raised to 1. The "xfiles" caption then shows the count,
                ' e.g. "5 " followed by ttUcFiles.
                If txtValueInt = 0 Then txtValueInt = 1
                If playInFolder <> txtValueInt Then
                    playInFolder = txtValueInt
                    changedFlow1 = True
                    DirectCast(DirectCast(cmdsMenu.Items("flow"), ToolStripMenuItem).DropDownItems("xfiles"), ToolStripMenuItem).Text = $"{playInFolder} {ttUcFiles}"
                End If
                cmdsTextBox.Text = playInFolder.ToString

            Case "flowxfilesby"

                If txtValueInt = 0 Then txtValueInt = 1
                If playByFolder <> txtValueInt Then
                    playByFolder = txtValueInt
                    changedFlow2 = True
                    DirectCast(DirectCast(cmdsMenu.Items("flow"), ToolStripMenuItem).DropDownItems("xfilesby"), ToolStripMenuItem).Text = $"{playByFolder} {ttUcFilesByFolder}"
                End If
                cmdsTextBox.Text = playByFolder.ToString

            Case "treedepth"

                ' The depth is clamped to 1..20, e.g. 0 gives 1 and 35 gives 20. The caption of
                ' the "treetop" item shows the new depth.
                If txtValueInt = 0 Then txtValueInt = 1
                If txtValueInt > 20 Then txtValueInt = 20

                If treeMaxDepth <> txtValueInt Then
                    treeMaxDepth = txtValueInt
                    changedTree = True
                    DirectCast(DirectCast(cmdsMenu.Items("tree"), ToolStripMenuItem).DropDownItems("treetop"), ToolStripMenuItem).Text = $"{ttUcTopFolders} :  {treeMaxDepth}"
                End If
                cmdsTextBox.Text = treeMaxDepth.ToString

            Case "sshowdelay"

                ' The delay is truncated to one decimal (2.37 gives 2.3) with a floor of 0.5 (0.3
                ' gives 0.5). The comparison and storage are done as Single.
                txtValue = Int(10 * txtValue) / 10
                If txtValue < 0.5 Then txtValue = 0.5
                If slideShowTime <> CSng(txtValue) Then
                    slideShowTime = CSng(txtValue)
                    changedSShow = True
                    DirectCast(cmdsMenu.Items("sshow"), ToolStripMenuItem).Text = $"{ttUcSlideShow} :  {FormatP(slideShowTime, "0.0")} s"
                End If
                cmdsTextBox.Text = slideShowTime.ToString
        End Select

        ' Only the preview settings are mirrored into SettingsFrm, so only they need its form
        ' refreshed.
        If changed Then SettingsFrm.updateForm()

        ' The play flow is recomputed only when the changed count belongs to the flow mode
        ' currently active.
        If (changedFlow1 AndAlso playMode = ePlayFlow.nInFolder) OrElse (changedFlow2 AndAlso playMode = ePlayFlow.nByFolder) Then updatePlayInPlayByState()

        ' The related folders are rebuilt only while the top-folders-only view is on, since that
        ' is where the depth is applied.
        If changedTree AndAlso modeTopFoldersOnly Then relatedFolders()

        If changedSShow Then
            ' The timer interval is in milliseconds, e.g. 2.5 s gives 2500.
            slideShowTimer.Interval = CInt((slideShowTime * 1000))
            updateListFrame()
        End If

    End Sub

    ''' <summary>
    ''' Climbs the OwnerItem chain to the top-level item and returns its owner. The result is
    ''' Nothing when that owner is not a ContextMenuStrip.
    ''' </summary>
    Private Function rootMenuOf(item As ToolStripItem) As ContextMenuStrip
        Dim it As ToolStripItem = item
        While it.OwnerItem IsNot Nothing
            it = it.OwnerItem
        End While
        Return TryCast(it.Owner, ContextMenuStrip)
    End Function

    Private Sub cmdsAll_BoxTypeKeyDown(sender As Object, e As KeyEventArgs)

        Dim cmdsMenu As ContextMenuStrip

        ' Only Enter is handled; every other key returns at once. SuppressKeyPress keeps the Enter
        ' from reaching the box as input.
        Select Case e.KeyCode
            Case Keys.Enter
                e.SuppressKeyPress = True
                Dim cmdsItem As ToolStripItem
                cmdsItem = CType(sender, ToolStripItem)

                Select Case cmdsItem.Name
                    Case "flowxfiles"
                        ' Enter in a count box switches to the flow that uses that count. Enter in
                        ' the depth box turns on top-folders-only mode if it is off. The idiom
                        ' list takes no action here.
                        togglePlayFlow(ePlayFlow.nInFolder, True)
                    Case "flowxfilesby"
                        togglePlayFlow(ePlayFlow.nByFolder, True)
                    Case "treedepth"
                        If Not modeTopFoldersOnly Then toggleTopfoldersOnly()

                    Case "idiomslist"

                End Select

            Case Else
                Exit Sub
        End Select

        ' Unlike the leave handler, this also checks cmdsMainForm, and it hides whichever visible
        ' menu is found first.
        cmdsMenu = Nothing
        If cmdsPlayer.Visible Then
            cmdsMenu = cmdsPlayer
        ElseIf cmdsImage.Visible Then
            cmdsMenu = cmdsImage
        ElseIf cmdsPathIn.Visible Then
            cmdsMenu = cmdsPathIn
        ElseIf cmdsMainForm.Visible Then
            cmdsMenu = cmdsMainForm
        End If
        If cmdsMenu IsNot Nothing Then cmdsMenu.Hide()

    End Sub

    Private Sub cmdsAll_ComboBoxLeave(sender As Object, e As EventArgs)
        Dim cmdsItem As ToolStripItem
        cmdsItem = CType(sender, ToolStripItem)

        Select Case cmdsItem.Name
            Case "idiomslist"
                ' Opening the menu selects the current idiom (cmdsMainForm_Opening): nothing to change.
                If cmdsItem.Text = appIdiom Then Exit Sub
                ' The menu is hidden before the idiom change. The parent caption is then rebuilt
                ' from appIdiom, so it shows the idiom that changeAppIdiom actually set.
                cmdsItem.GetCurrentParent.Hide()

                changeAppIdiom(cmdsItem.Text)
                cmdsItem.OwnerItem.Text = ttUcIdiom & " :  " & appIdiom
        End Select

    End Sub

    'Command button events

    Private Sub cmdBtn_RightClick(eventSender As Object, eventArgs As MouseEventArgs) Handles cmdBtn4.MouseUp, cmdBtn1.MouseUp, cmdBtn2.MouseUp, cmdBtn3.MouseUp
        ' A right click selects the matching text box in SettingsFrm and then opens the settings.
        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then

            Select Case True
                Case eventSender Is cmdBtn1
                    SettingsFrm.Text1.Select()
                Case eventSender Is cmdBtn2
                    SettingsFrm.Text2.Select()
                Case eventSender Is cmdBtn3
                    SettingsFrm.Text3.Select()
                Case eventSender Is cmdBtn4
                    SettingsFrm.Text4.Select()
            End Select

            showSettings()
        End If
    End Sub

    Private Sub cmdBtn_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdBtn4.Click, cmdBtn1.Click, cmdBtn2.Click, cmdBtn3.Click
        ' cmdBtn1's colour stands for the enabled state of all four buttons; grey blocks every
        ' click. Nothing happens when txtNowPlaying is empty.
        If cmdBtn1.ForeColor = notEnableForeColor Then Exit Sub
        Dim nameTest As String = ""
        Dim nameTag As String

        If txtNowPlaying.Text <> "" Then
            Select Case True
                Case eventSender Is cmdBtn1
                    nameTest = SettingsFrm.wordBtn1
                Case eventSender Is cmdBtn2
                    nameTest = SettingsFrm.wordBtn2
                Case eventSender Is cmdBtn3
                    nameTest = SettingsFrm.wordBtn3
                Case eventSender Is cmdBtn4
                    nameTest = SettingsFrm.wordBtn4
            End Select
            ' cmdBtn4 with the word "*" applies an incrementing two-digit prefix, e.g. counter 0
            ' gives "01" and 9 gives "10", while 100 prints as "100". It passes filePrefix mode
            ' and True instead of processMode and False.
            If eventSender Is cmdBtn4 AndAlso nameTest = "*" Then
                filesIncremPrefix += 1
                nameTag = filesIncremPrefix.ToString("00")
                FileProcess(nameTag, processModes.filePrefix, True)
            Else
                ' Every "&" is removed and the word is trimmed before use, e.g. " &Keep " becomes
                ' "Keep".
                nameTest = Trim(Replace(nameTest, "&", ""))
                FileProcess(nameTest, processMode, False)
            End If
        End If

    End Sub

    Private Sub cmdUndo_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdUndo.Click
        If cmdUndo.ForeColor = notEnableForeColor Then Exit Sub

        ' Undo waits until queued moves and copies finish, showing a 2000 ms tooltip instead.
        If pendingMovesCounter + pendingCopiesCounter > 0 Then
            ToolTip2.Show(undoWaitMsg, Me.cmdUndo, tooltipOffset, 2000)
            Exit Sub
        End If

        ' Prevents a second undo, or an undo during file processing.
        If processingUndo OrElse processingFile Then Exit Sub

        processingUndo = True

        ' The undo button and all four command buttons are greyed, which their click handlers
        ' treat as disabled, until the state is recomputed at the end.
        cmdUndo.ForeColor = notEnableForeColor
        cmdUndo.BackgroundImage = Undo_Gr.ToBitmap
        cmdUndo_EnabledChanged()

        cmdBtn4.ForeColor = notEnableForeColor
        cmdBtn3.ForeColor = notEnableForeColor
        cmdBtn2.ForeColor = notEnableForeColor
        cmdBtn1.ForeColor = notEnableForeColor

        Me.ActiveControl = Nothing
        Dim bkwMoveProc As BackgroundWorker

        Dim sActionDone As sActionDone = popAction()
        ' The prefix counter is stepped back only if the undone action used it, and never below 0.
        If sActionDone.incremPrefixApplied AndAlso filesIncremPrefix > 0 Then filesIncremPrefix -= 1

        'aggiorno selectedFile con il nome del file di cui si e' rifatto undo
        Dim selFileUndo As String = selectedFile

        ' The reverse operation runs from filename2 back to filename1. On success the selection
        ' becomes filename1's name; on failure it stays at the current selection.
        Dim parsProc As New parsFileProc
        parsProc.fromFullName = sActionDone.filename2
        parsProc.toFullName = sActionDone.filename1
        parsProc.actionType = sActionDone.actionType
        parsProc.selectedFileInFail = selFileUndo
        parsProc.selectedFileInSuccess = Path.GetFileName(sActionDone.filename1)

        Dim undoOK As Boolean = False
        Dim flagHasErrors As Integer = 0
        '0: no errors

        Dim doDoWork As Boolean = False

        Try

            ' A label change is undone at once by deleting filename2. Cropping, new folder and
            ' move are deferred to the worker. Any other action type does neither, yet still
            ' counts as undone.
            Select Case sActionDone.actionType

                Case eFileProcAction.peNameCropping
                    doDoWork = True

                Case eFileProcAction.peNameLabelChange
                    FileIO.FileSystem.DeleteFile(sActionDone.filename2)

                Case eFileProcAction.peNewFolder, eFileProcAction.peMoveFile
                    doDoWork = True

            End Select

        Catch exErr As Exception
            ' Any exception from the delete marks the undo as failed and leads to the message
            ' below.
            flagHasErrors = -1

        End Try

        If flagHasErrors <> 0 Then
            Dim actionTitle As String
            actionTitle = actionNames(sActionDone.actionType) & ": "

            Dim msg As String
            msg = actionTitle & ttUcTheActioCannoBeUndone & vbCrLf & vbCrLf & ttUcTheFilesOrFoldeWereModifOr
            MsgBox(msg, vbExclamation, mainFormCaption & "- " & ttUcUndo & " ")
        Else
            undoOK = True
            ' When no background move follows, the folder of filename2 is removed if it is now
            ' empty, but never when it is the input or output root. Errors on delete are ignored.
            If Not doDoWork Then
                Dim fileFolderCheck As String = Path.GetDirectoryName(sActionDone.filename2)
                ' Paths are compared lowercased, so "C:\In" matches "c:\in".
                Dim isInOrOutFolder As Boolean = (fileFolderCheck.ToLower() = folderInPath.ToLower() OrElse fileFolderCheck.ToLower() = folderOutPath.ToLower())
                ' A count below 1 means the folder is empty.
                If Not isInOrOutFolder AndAlso filesOnFolderCount(fileFolderCheck) < 1 Then
                    Try
                        Directory.Delete(fileFolderCheck)
                    Catch
                    End Try
                End If
            End If
        End If


        ' Only the worker path skips refreshList here; the worker refreshes the list frame itself
        ' through Invoke.
        If doDoWork Then
            bkwMoveProc = New BackgroundWorker
            AddHandler bkwMoveProc.DoWork, AddressOf bkwMoveProcUndo_DoWork
            bkwMoveProc.RunWorkerAsync(parsProc)
        Else
            selectedFile = selFileUndo
            refreshList()
        End If

        ' A pointer above -1 means actions remain to undo. The icon colour follows the contrast
        ' chosen by getForeColor: black gives Undo_Bl, anything else gives Undo_Wi.
        If undoStackPointer > -1 Then
            cmdUndo.ForeColor = getForeColor(cmdUndo.BackColor)
            cmdUndo.BackgroundImage = If(cmdUndo.ForeColor = Color.Black, Undo_Bl.ToBitmap, Undo_Wi.ToBitmap)
        Else
            cmdUndo.ForeColor = notEnableForeColor
            cmdUndo.BackgroundImage = Undo_Gr.ToBitmap
        End If
        cmdUndo_EnabledChanged()

        ' Focus goes to the list when settings ask for it or when select mode is off. Otherwise it
        ' goes to undo if more undos remain, and to cmdBtn1 if none do.
        If SettingsFrm.changeFocusToList <> 0 OrElse Not modeSelect Then
            List_Focus()
        Else
            If undoStackPointer > -1 Then
                cmdUndo.ForeColor = getForeColor(cmdUndo.BackColor)
                cmdUndo.BackgroundImage = If(cmdUndo.ForeColor = Color.Black, Undo_Bl.ToBitmap, Undo_Wi.ToBitmap)
                cmdUndo_EnabledChanged()

                cmdUndo.Focus()
            Else
                cmdUndo.ForeColor = notEnableForeColor
                cmdUndo.BackgroundImage = Undo_Gr.ToBitmap
                cmdUndo_EnabledChanged()

                cmdBtn1.Focus()
            End If
        End If

        ' The flag is cleared as soon as the worker is started, not when it finishes.
        ' pendingUndosCounter tracks the background part instead.
        processingUndo = False
        updateButtonsState()

    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so media closing and list-frame updates are marshalled to the UI
    ''' thread with Invoke.
    ''' </summary>
    Private Sub bkwMoveProcUndo_DoWork(sender As Object, e As DoWorkEventArgs)
        Dim iParsProc As parsFileProc = CType(e.Argument, parsFileProc)

        'If moving the media file, close it
        If LCase(Path.GetFileName(iParsProc.fromFullName)) = LCase(selectedFile) Then
            ' The media being moved is closed first when it is the selected file (compared
            ' case-insensitively), before its file is touched.
            Invoke(New delegSub0par(AddressOf closeMedia))
        End If

        ' The counter is raised atomically before the list frame is redrawn, so the redraw happens
        ' while the undo is counted as pending.
        Interlocked.Increment(pendingUndosCounter)
        Invoke(New delegSub0par(AddressOf updateListFrame))

        ' The selection is set to the restored name before the move and reset to the old one if
        ' the move throws.
        selectedFile = iParsProc.selectedFileInSuccess

        Dim myDelegate As Action(Of String, String)
        myDelegate = New Action(Of String, String)(AddressOf MoveRenFileAllFS)

        Try
            ' The move runs synchronously on this worker thread through the delegate.
            myDelegate.Invoke(iParsProc.fromFullName, iParsProc.toFullName)
        Catch
            selectedFile = iParsProc.selectedFileInFail

            Dim actionTitle As String
            actionTitle = actionNames(iParsProc.actionType) & ": "

            Dim msg As String
            msg = actionTitle & ttUcTheActioCannoBeUndone & vbCrLf & vbCrLf & ttUcTheFilesOrFoldeWereModifOr
            MsgBox(msg, vbExclamation, mainFormCaption & "- " & ttUcUndo & " ")
        End Try

        Select Case iParsProc.actionType
            ' A label change needs no folder cleanup.
            Case eFileProcAction.peNameLabelChange

            ' After a crop undo the source folder is deleted when empty, but never when it is the
            ' input or output root. Paths are compared lowercased; the folder keeps its own case.
            Case eFileProcAction.peNameCropping
                Dim fileFolderCheck As String = Path.GetDirectoryName(iParsProc.fromFullName)
                Dim isInOrOutFolder As Boolean = (fileFolderCheck.ToLower() = folderInPath.ToLower() OrElse fileFolderCheck.ToLower() = folderOutPath.ToLower())
                If Not isInOrOutFolder Then
                    If filesOnFolderCount(fileFolderCheck) < 1 Then
                        Try
                            Directory.Delete(fileFolderCheck)
                        Catch
                        End Try
                    End If
                End If

        End Select

        ' The counter is lowered atomically and then floored at 0.
        Interlocked.Decrement(pendingUndosCounter)
        If pendingUndosCounter < 0 Then pendingUndosCounter = 0

    End Sub

End Class
