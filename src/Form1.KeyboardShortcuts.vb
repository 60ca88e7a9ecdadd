' Turns key presses into commands of Form1, which drives the Windows Media Player control and a
' file list, File1, and moves between folders. ProcessDialogKey keeps Alt and Control combinations
' of the arrow and Tab keys from moving focus, so they arrive at Form1_KeyDown. That handler first
' works out whether text is being typed into a text box on Form1, frmOrgMedia, frmFindDups or
' FormFoldersTree; that result decides whether most shortcuts may act. It then picks a branch by
' the exact set of modifiers held and a Case by key code. Each case calls a form routine or
' changes shared form state such as playRate, curZoom or treeMaxDepth, and sets SuppressKeyPress
' once it consumes the key. The processingKey flag is set on entry and cleared at the end, so one
' key's command cannot start while another is still running.
Option Explicit On
Imports System.IO

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Windows moves the focus with the arrow and Tab keys only while Alt and Control are up, so
    ''' their Alt and Control combinations reach Form1_KeyDown. Mono moves it for those too.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        ' The mask keeps only the Alt and Control bits of keyData, so Shift alone does not count.
        ' For example, Control+Tab gives a non-zero result and goes on to the key check, while
        ' Shift+Tab skips it and is left to the base class.
        If (keyData And (Keys.Alt Or Keys.Control)) <> Keys.None Then
            ' And-ing with Keys.KeyCode strips every modifier bit and leaves the bare key, so this
            ' one Case list covers any mix of Alt, Control and Shift held with these keys.
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Tab
                    ' Returning False reports that the key was not used as a dialog key, so no
                    ' focus change happens and the key goes on to the KeyDown event. There the
                    ' Control, Shift+Control, Alt and Control+Alt branches of Form1_KeyDown act on
                    ' it.
                    Return False
            End Select
        End If
        ' Every other key gets the standard dialog handling, including plain and Shift-only arrows
        ' and Tab.
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' One handler serves the key presses of Form1 and of the three forms named in Handles, and
    ''' eventSender is never read. So every test on Me, ActiveControl and File1 below concerns
    ''' Form1, even when another form raised the event. Modifier sets are compared for equality, so
    ''' a combination such as Alt+Shift matches none of the branches and does nothing.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, frmOrgMedia.KeyDown, frmFindDups.KeyDown, frmMatchPaths.KeyDown
        ' processingKey stays True for the whole run of the handler. A KeyDown that arrives while
        ' an earlier one is still being handled is therefore dropped, instead of starting a second
        ' command in the middle of the first.
        If processingKey Then Exit Sub
        ' Both early exits come before processingKey is set, so neither of them can leave the
        ' guard set. processingWinMsg is only read in this handler.
        If processingWinMsg Then Exit Sub
        processingKey = True

        ' GetType compares exact types, so a control derived from Button or CheckBox still counts
        ' as not a button. The flag also holds when nothing on Form1 has focus. Only the plain Up
        ' and Down cases use it.
        Dim isActiveForm As Boolean = (Me Is Form.ActiveForm) AndAlso ((Me.ActiveControl Is Nothing) OrElse ((Me.ActiveControl.GetType IsNot GetType(Button)) AndAlso (Me.ActiveControl.GetType IsNot GetType(CheckBox))))
        ' TypeOf also matches derived types. RichTextBox counts only for Form1: the tests for the
        ' other three forms accept TextBox alone, and RichTextBox does not derive from TextBox.
        Dim isActiveTextBox As Boolean = (Me Is Form.ActiveForm) AndAlso Me.ActiveControl IsNot Nothing AndAlso ((TypeOf Me.ActiveControl Is TextBox) OrElse (TypeOf Me.ActiveControl Is RichTextBox))
        Dim isActiveOrgMediaForm As Boolean = (frmOrgMedia Is Form.ActiveForm) AndAlso frmOrgMedia.ActiveControl IsNot Nothing AndAlso TypeOf frmOrgMedia.ActiveControl Is TextBox
        Dim isActiveFindDupsForm As Boolean = (frmFindDups Is Form.ActiveForm) AndAlso frmFindDups.ActiveControl IsNot Nothing AndAlso TypeOf frmFindDups.ActiveControl Is TextBox
        Dim isActiveFolderTreeForm As Boolean = (FormFoldersTree Is Form.ActiveForm) AndAlso FormFoldersTree.ActiveControl IsNot Nothing AndAlso TypeOf FormFoldersTree.ActiveControl Is TextBox
        ' isAvailableKey is False while a text box has focus on Form1 or on the active one of the
        ' other three forms, so the letter, digit, arrow and punctuation shortcuts that check it
        ' leave those keys to the text box. Keys that skip this check, such as most function keys,
        ' the media keys and Control+M, still act while text is being typed.
        Dim isAvailableKey As Boolean = (Not isActiveTextBox) AndAlso (Not isActiveOrgMediaForm) AndAlso (Not isActiveFindDupsForm) AndAlso (Not isActiveFolderTreeForm)

        ' This variable is shared by the seek and frame-step cases below. Each of those cases
        ' reads playState again just before testing it.
        Dim state As WMPLib.WMPPlayState
        ' Modifiers is compared for equality, so this branch runs only when none of Shift, Control
        ' or Alt is held.
        If e.Modifiers = Keys.None Then
            Select Case e.KeyCode
                Case Keys.Down
                    If isAvailableKey AndAlso isActiveForm Then
                        ' When focus is elsewhere on Form1, focus moves to the list and the same
                        ' arrow is queued again with SendKeys. One press thus both focuses the
                        ' list and moves its selection. Once File1 has focus this branch is
                        ' skipped, which keeps the queued arrow from repeating the step and leaves
                        ' the list to handle arrows itself.
                        If Not File1.Focused Then
                            List_Focus()
                            System.Windows.Forms.SendKeys.Send("{DOWN}")
                        End If
                    End If
                Case Keys.Up
                    If isAvailableKey AndAlso isActiveForm Then
                        If Not File1.Focused Then
                            List_Focus()
                            System.Windows.Forms.SendKeys.Send("{UP}")
                        End If
                    End If
                Case Keys.D0, Keys.NumPad0
                    ' Key 0 acts only in modeSelect, and calls toggleModeUseNumKeys. The digits 1
                    ' to 5 below act only while useNumKeysAsSelector is True.
                    If modeSelect Then
                        If isAvailableKey Then
                            e.SuppressKeyPress = True
                            toggleModeUseNumKeys()
                        End If
                    End If
                Case Keys.D1, Keys.NumPad1
                    If isAvailableKey AndAlso useNumKeysAsSelector Then
                        ' SuppressKeyPress keeps the digit from reaching the focused control as a
                        ' typed character. Focus moves to the button before its Click handler
                        ' runs. Nothing is passed as the event arguments, so the shared
                        ' cmdBtn_Click tells the buttons apart only by sender.
                        e.SuppressKeyPress = True
                        cmdBtn1.Focus()
                        cmdBtn_Click(cmdBtn1, Nothing)
                    End If
                Case Keys.D2, Keys.NumPad2
                    If isAvailableKey AndAlso useNumKeysAsSelector Then
                        e.SuppressKeyPress = True
                        cmdBtn2.Focus()
                        cmdBtn_Click(cmdBtn2, Nothing)
                    End If
                Case Keys.D3, Keys.NumPad3
                    If isAvailableKey AndAlso useNumKeysAsSelector Then
                        e.SuppressKeyPress = True
                        cmdBtn3.Focus()
                        cmdBtn_Click(cmdBtn3, Nothing)
                    End If
                Case Keys.D4, Keys.NumPad4
                    If isAvailableKey AndAlso useNumKeysAsSelector Then
                        e.SuppressKeyPress = True
                        cmdBtn4.Focus()
                        cmdBtn_Click(cmdBtn4, Nothing)
                    End If
                Case Keys.D5, Keys.NumPad5
                    If isAvailableKey AndAlso useNumKeysAsSelector Then
                        e.SuppressKeyPress = True
                        ' The undo button's ForeColor serves as its enabled state. While it shows
                        ' notEnableForeColor the key is still swallowed but Undo does not run.
                        If cmdUndo.ForeColor <> notEnableForeColor Then
                            cmdUndo.Focus()
                            cmdUndo_Click(cmdUndo, Nothing)
                        End If
                    End If
                ' Both media keys skip isAvailableKey and always suppress the key press. With
                ' useRemCtrlAsSelector they act as buttons 2 and 4. Otherwise Play/Pause only
                ' moves focus to the player control, and Stop stops playback.
                Case Keys.MediaPlayPause
                    If useRemCtrlAsSelector Then
                        cmdBtn2.Focus()
                        cmdBtn_Click(cmdBtn2, Nothing)
                    Else
                        WindowsMediaPlayer1.Focus()
                    End If
                    e.SuppressKeyPress = True
                Case Keys.MediaStop
                    If useRemCtrlAsSelector Then
                        cmdBtn4.Focus()
                        cmdBtn_Click(cmdBtn4, Nothing)
                    Else
                        WindowsMediaPlayer1.Ctlcontrols.stop()
                    End If
                    e.SuppressKeyPress = True
                Case Keys.Back
                    ' Backspace is left to a focused text box. Otherwise, with
                    ' useRemCtrlAsSelector it runs Undo under the same ForeColor test as key 5;
                    ' without it, it calls fullScreen(False).
                    If isAvailableKey Then
                        If useRemCtrlAsSelector Then
                            If cmdUndo.ForeColor <> notEnableForeColor Then
                                cmdUndo.Focus()
                                cmdUndo_Click(cmdUndo, Nothing)
                            End If
                        Else
                            fullScreen(False)
                        End If
                        e.SuppressKeyPress = True
                    End If
                Case Keys.B
                    If isAvailableKey Then
                        ' The seek keys act when the player control has focus or when
                        ' fullScreenMode is above modeTopFolders. The test relies on the order of
                        ' the FullScreenModes values, so every mode ordered after modeTopFolders
                        ' counts. When neither holds, the key is not suppressed and passes on.
                        If Me.ActiveControl Is WindowsMediaPlayer1 OrElse fullScreenMode > FullScreenModes.modeTopFolders Then
                            state = WindowsMediaPlayer1.playState
                            Select Case state
                                ' B seeks back by playStepSecs only in the playing, paused,
                                ' buffering or reverse-scan states. With a step of 10 seconds at
                                ' 42.5 seconds, for example, the position becomes 32.5. In any
                                ' other state the key is swallowed and no seek happens.
                                Case WMPLib.WMPPlayState.wmppsPlaying, WMPLib.WMPPlayState.wmppsPaused, WMPLib.WMPPlayState.wmppsBuffering, WMPLib.WMPPlayState.wmppsScanReverse
                                    WindowsMediaPlayer1.Ctlcontrols.currentPosition = WindowsMediaPlayer1.Ctlcontrols.currentPosition - playStepSecs
                            End Select
                            e.SuppressKeyPress = True
                        End If
                    End If
                Case Keys.N
                    If isAvailableKey Then
                        If Me.ActiveControl Is WindowsMediaPlayer1 OrElse fullScreenMode > FullScreenModes.modeTopFolders Then
                            state = WindowsMediaPlayer1.playState
                            Select Case state
                                ' N mirrors B in the forward direction, accepting forward scan
                                ' where B accepts reverse scan.
                                Case WMPLib.WMPPlayState.wmppsPlaying, WMPLib.WMPPlayState.wmppsPaused, WMPLib.WMPPlayState.wmppsBuffering, WMPLib.WMPPlayState.wmppsScanForward
                                    WindowsMediaPlayer1.Ctlcontrols.currentPosition = WindowsMediaPlayer1.Ctlcontrols.currentPosition + playStepSecs
                            End Select
                            e.SuppressKeyPress = True
                        End If
                    End If
                Case Keys.R
                    If isAvailableKey Then
                        If Me.ActiveControl Is WindowsMediaPlayer1 OrElse fullScreenMode > FullScreenModes.modeTopFolders Then
                            state = WindowsMediaPlayer1.playState
                            Select Case state
                                ' R sets the position to zero only in the playing, paused or
                                ' stopped states; in the other states the key is only swallowed.
                                Case WMPLib.WMPPlayState.wmppsPlaying, WMPLib.WMPPlayState.wmppsPaused, WMPLib.WMPPlayState.wmppsStopped
                                    WindowsMediaPlayer1.Ctlcontrols.currentPosition = 0
                            End Select
                            e.SuppressKeyPress = True
                        End If
                    End If
                Case Keys.X
                    If isAvailableKey Then
                        If Me.ActiveControl Is WindowsMediaPlayer1 OrElse fullScreenMode > FullScreenModes.modeTopFolders Then
                            ' X, C and V each pass a one-letter code to setPlayRate, under the
                            ' same focus-or-mode test as the seek keys.
                            setPlayRate("s")
                            e.SuppressKeyPress = True
                        End If
                    End If
                Case Keys.C
                    If isAvailableKey Then
                        If Me.ActiveControl Is WindowsMediaPlayer1 OrElse fullScreenMode > FullScreenModes.modeTopFolders Then
                            setPlayRate("n")
                            e.SuppressKeyPress = True
                        End If
                    End If
                Case Keys.V
                    If isAvailableKey Then
                        If Me.ActiveControl Is WindowsMediaPlayer1 OrElse fullScreenMode > FullScreenModes.modeTopFolders Then
                            setPlayRate("f")
                            e.SuppressKeyPress = True
                        End If
                    End If
                Case Keys.Space
                    ' Space acts only while Form1 itself is the active form. While either 3D
                    ' warning is active it calls fullScreen(False) instead of play/pause.
                    If Form.ActiveForm Is Me AndAlso isAvailableKey Then
                        If WarningOn3Dactive OrElse WarningOff3Dactive Then
                            fullScreen(False)
                            e.SuppressKeyPress = True
                        Else
                            ' Play/pause needs operMode "m" or "v", a non-empty list, and focus on
                            ' the list or the player. Otherwise Space is left unsuppressed for the
                            ' focused control.
                            If operMode = "m" OrElse operMode = "v" Then
                                If File1.Items.Count > 0 Then
                                    If Me.ActiveControl Is File1 OrElse Me.ActiveControl Is WindowsMediaPlayer1 Then
                                        togglePlayPause()
                                        e.SuppressKeyPress = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                Case Keys.M
                    ' M, H and J work only in operMode "v" and change the position only while
                    ' paused. In other play states they still swallow the key.
                    If isAvailableKey AndAlso operMode = "v" Then
                        If Me.ActiveControl Is WindowsMediaPlayer1 OrElse fullScreenMode > FullScreenModes.modeTopFolders Then
                            state = WindowsMediaPlayer1.playState
                            Select Case state
                                Case WMPLib.WMPPlayState.wmppsPaused
                                    ' The cast reaches the extended IWMPControls2 interface of the
                                    ' player's controls, whose step(1) moves on one frame. The
                                    ' cast succeeds only if Ctlcontrols implements that interface.
                                    CType(WindowsMediaPlayer1.Ctlcontrols, WMPLib.IWMPControls2).step(1)
                            End Select
                            e.SuppressKeyPress = True
                        End If
                    End If
                Case Keys.H
                    If isAvailableKey AndAlso operMode = "v" Then
                        If Me.ActiveControl Is WindowsMediaPlayer1 OrElse fullScreenMode > FullScreenModes.modeTopFolders Then
                            state = WindowsMediaPlayer1.playState
                            Select Case state
                                Case WMPLib.WMPPlayState.wmppsPaused
                                    ' encodedFrameRate is the stream's frames per second, held in
                                    ' an Integer. VB's / operator divides in floating point, so at
                                    ' 25 fps one step is 1/25 = 0.04 seconds, not zero. A rate of
                                    ' 0 skips the step rather than dividing by zero.
                                    Dim rate As Integer = WindowsMediaPlayer1.network.encodedFrameRate
                                    If rate > 0 Then
                                        WindowsMediaPlayer1.Ctlcontrols.currentPosition = WindowsMediaPlayer1.Ctlcontrols.currentPosition - 1 / rate
                                    End If
                            End Select
                            e.SuppressKeyPress = True
                        End If
                    End If
                Case Keys.J
                    If isAvailableKey AndAlso operMode = "v" Then
                        If Me.ActiveControl Is WindowsMediaPlayer1 OrElse fullScreenMode > FullScreenModes.modeTopFolders Then
                            state = WindowsMediaPlayer1.playState
                            Select Case state
                                Case WMPLib.WMPPlayState.wmppsPaused
                                    Dim rate As Integer = WindowsMediaPlayer1.network.encodedFrameRate
                                    If rate > 0 Then
                                        ' J moves one frame forward by the same arithmetic. H and
                                        ' J change the position directly, while M uses the
                                        ' player's own step method.
                                        WindowsMediaPlayer1.Ctlcontrols.currentPosition = WindowsMediaPlayer1.Ctlcontrols.currentPosition + 1 / rate
                                    End If
                            End Select
                            e.SuppressKeyPress = True
                        End If
                    End If

                ' These keypad and main-row keys each call a toggle when no text box is being
                ' typed into. The same Add and Subtract keys held with Control change the play
                ' rate or slide-show time instead.
                Case Keys.Decimal, Keys.OemPeriod
                    If isAvailableKey Then
                        toggleAutoMode()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Add, Keys.Oemplus
                    If isAvailableKey Then
                        toggleMode3D()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Subtract, Keys.OemMinus
                    If isAvailableKey Then
                        toggleMediaLabels(True)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Multiply
                    If isAvailableKey Then
                        togglePreviewMode()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Divide
                    If isAvailableKey Then
                        ' Divide passes the current file to FileProcess with the fileDelete
                        ' command. It acts only when activeFolder is above 0 and txtNowPlaying
                        ' holds a name. The three locals are handed to FileProcess as variables
                        ' and are not read again afterwards. The key is swallowed whether or not
                        ' anything was processed.
                        If activeFolder > 0 Then
                            If txtNowPlaying.Text <> "" Then
                                Dim tmpMoveFolder As String = ""
                                Dim tmpCmd As Integer = mediaEdit.fileDelete
                                Dim tmpPutBackInUndo As Boolean = False
                                FileProcess(tmpMoveFolder, tmpCmd, tmpPutBackInUndo)
                                e.SuppressKeyPress = True
                            End If
                        End If
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Insert
                    If isAvailableKey Then
                        ' Insert alone calls toggleSwapPaths. Shift+Insert and Control+Insert
                        ' below have their own bindings.
                        toggleSwapPaths()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Delete
                    If isAvailableKey Then
                        e.SuppressKeyPress = True
                        If txtNowPlaying.Text <> "" Then
                            ' The path joins the input folder and the shown name with exactly one
                            ' pDSc. Trimming a trailing pDSc first means a folder given with or
                            ' without a final separator yields the same file path.
                            Dim filePath As String = folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text
                            If File.Exists(filePath) Then
                                Try
                                    Dim nextFile As String = ""
                                    ' The file to show next is picked before anything changes: the
                                    ' item after selectedIndex, or else the one before it, or else
                                    ' none. With five items and the last (index 4) selected, index
                                    ' 3 is picked. With a single item, nextFile stays "".
                                    If selectedIndex + 1 < File1.Items.Count Then
                                        nextFile = File1.Items(selectedIndex + 1)
                                    Else
                                        If selectedIndex - 1 >= 0 Then
                                            nextFile = File1.Items(selectedIndex - 1)
                                        End If
                                    End If
                                    ' The current media is closed before SendFileToRecycle is
                                    ' called on its file.
                                    closeMedia()
                                    Dim returnVal As Integer = clsFileOperationNet.SendFileToRecycle(filePath)
                                    ' A return value of 0 counts as success and selects the
                                    ' neighbour picked above. Any other value re-runs
                                    ' txtNowPlaying_TextChanged to reload the current entry, which
                                    ' is also what happens after an exception once the message box
                                    ' has been shown.
                                    If returnVal = 0 Then
                                        selectedFile = nextFile
                                    Else
                                        txtNowPlaying_TextChanged()
                                    End If
                                Catch ex As Exception
                                    MsgBox(ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, mainFormCaption)
                                    txtNowPlaying_TextChanged()
                                End Try
                            End If
                        End If
                    End If
                Case Keys.F1
                    ' Function keys skip isAvailableKey, so they also work while a text box has
                    ' focus. SuppressKeyPress is set first, so it applies even when mini mode
                    ' leaves the Select early.
                    e.SuppressKeyPress = True
                    If modeMiniMode Then Exit Select
                    ' In the modes ordered below fullScreen, F1 clicks the set-buttons button.
                    ' From fullScreen up it toggles zoom.
                    If fullScreenMode < FullScreenModes.fullScreen Then
                        cmdSetButtons_Click(cmdSetButtons, Nothing)
                    Else
                        toggleModeZoom()
                    End If
                Case Keys.F2
                    e.SuppressKeyPress = True
                    If modeMiniMode Then Exit Select
                    ' F2 calls prepareRename in normal and top-folders modes and toggleModeMono in
                    ' fullScreen. Any other full-screen mode leaves it with no action.
                    Select Case fullScreenMode
                        Case FullScreenModes.modeNormalScreen, FullScreenModes.modeTopFolders
                            prepareRename()
                        Case FullScreenModes.fullScreen
                            toggleModeMono()
                    End Select
                Case Keys.F3
                    e.SuppressKeyPress = True
                    ' In operMode "i", F3 flips modeWinScrSize and redraws the selected file frame
                    ' while windowed, or toggles 3D image mode from fullScreen up. Every other
                    ' operMode calls focusToDocument(False).
                    Select Case operMode
                        Case "i"
                            If fullScreenMode < FullScreenModes.fullScreen Then
                                modeWinScrSize = Not modeWinScrSize
                                updateSelectedFileFrame()
                            Else
                                toggleMode3DImage()
                            End If
                        Case Else
                            focusToDocument(False)
                    End Select
                Case Keys.F4
                    e.SuppressKeyPress = True
                    ' F4 swaps focus between the file list and button 1.
                    If File1.Focused Then
                        cmdBtn1.Focus()
                    Else
                        List_Focus()
                    End If
                ' Previous/next track and F5/F6 all pass an offset of one to changeFolder. The
                ' Shift, Control and Control+Shift versions below pass 50 and 10.
                Case Keys.MediaPreviousTrack
                    e.SuppressKeyPress = True
                    changeFolder(-1)
                Case Keys.MediaNextTrack
                    e.SuppressKeyPress = True
                    changeFolder(1)
                Case Keys.F5
                    e.SuppressKeyPress = True
                    changeFolder(-1)
                Case Keys.F6
                    e.SuppressKeyPress = True
                    changeFolder(1)
                Case Keys.F7
                    e.SuppressKeyPress = True
                    Select Case fullScreenMode
                        Case FullScreenModes.modeNormalScreen
                            ' In normal mode, F7 and F8 act in two steps: the first press focuses
                            ' the path box, and a second press while it has focus calls the launch
                            ' routine. In top-folders mode they call it at once. In the other
                            ' modes F7 does nothing and F8 calls toggleDisplayTopBot.
                            If txtPath.Focused = False Then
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
                            If txtFolderOut.Focused = False Then
                                txtFolderOut.Focus()
                            Else
                                launchWinExplorerFoldersOut()
                            End If
                        Case FullScreenModes.modeTopFolders
                            launchWinExplorerFoldersOut()
                        Case Else
                            toggleDisplayTopBot()
                    End Select
                Case Keys.F9
                    e.SuppressKeyPress = True
                    ' F9 compares with modeFullScreenOverTopFolders, not with fullScreen as F1
                    ' does, so it still calls the browse handler in every mode ordered below
                    ' modeFullScreenOverTopFolders.
                    If fullScreenMode < FullScreenModes.modeFullScreenOverTopFolders Then
                        cmdBrowse_Click(cmdBrowse, Nothing)
                    Else
                        toggleModeCrossed()
                    End If
                Case Keys.F10
                    e.SuppressKeyPress = True
                    toggleModeTopBot()
                Case Keys.F11
                    e.SuppressKeyPress = True
                    fullScreen(False)
                Case Keys.F12
                    e.SuppressKeyPress = True
                    ' F12 calls showHelpFullScreen only in operMode "i", "v" or "m" at
                    ' maxFullScreeMode. Otherwise it calls toggleMiniMode(False) from
                    ' normal-screen mode, and does nothing in the other modes.
                    If {"i", "v", "m"}.Contains(operMode) AndAlso fullScreenMode = maxFullScreeMode Then
                        showHelpFullScreen()
                    Else
                        If fullScreenMode = FullScreenModes.modeNormalScreen Then
                            toggleMiniMode(False)
                        End If
                    End If

                Case Keys.Enter
                    ' Enter in the rename box commits it. When the box is showing a URL, it is
                    ' only reset to lastUrlOrFile and no rename runs. Focus then goes to the list
                    ' if SettingsFrm.changeFocusToList is set or modeSelect is off, and to button
                    ' 1 otherwise.
                    If txtNowPlayingEdit.Focused Then
                        e.SuppressKeyPress = True
                        If nowShowingURLFlag Then
                            txtNowPlayingEdit.Text = lastUrlOrFile
                        Else
                            cmdRename_Click(cmdRename, Nothing)
                        End If
                        If SettingsFrm.changeFocusToList Or Not modeSelect Then
                            List_Focus()
                        Else
                            cmdBtn1.Focus()
                        End If
                    Else
                        ' Elsewhere, Enter on either path box or on a radio button (exact type)
                        ' only moves focus to the list. On any other control it is not suppressed.
                        If txtPath.Focused OrElse txtFolderOut.Focused OrElse (Me.ActiveControl IsNot Nothing AndAlso (Me.ActiveControl.GetType Is GetType(RadioButton))) Then
                            e.SuppressKeyPress = True
                            List_Focus()
                        End If
                    End If
                Case Keys.Escape
                    ' Escape is always suppressed. Cancelling a running path search does not
                    ' depend on the chain below, so one press can cancel the search and also close
                    ' something else.
                    e.SuppressKeyPress = True
                    If isAvailableKey Then
                        If searchingPaths Then searchWorker.CancelAsync()
                    End If
                    ' The rename box is reset to the URL or the current name without renaming, and
                    ' focus moves on by the same rule as Enter.
                    If txtNowPlayingEdit.Focused Then
                        If nowShowingURLFlag Then
                            txtNowPlayingEdit.Text = lastUrlOrFile
                        Else
                            txtNowPlayingEdit.Text = txtNowPlaying.Text
                        End If
                        If SettingsFrm.changeFocusToList Or Not modeSelect Then
                            List_Focus()
                        Else
                            cmdBtn1.Focus()
                        End If
                    Else
                        ' The chain below undoes one thing per press, in this order: path boxes
                        ' back to their stored paths, find/replace panel, time cursor, media
                        ' details, match-paths, find-duplicates, org-names and folder-tree modes,
                        ' slide show, full screen, mini mode, and finally a maximized window. With
                        ' both a slide show and full screen on, for example, the first Escape ends
                        ' the slide show and the second leaves full screen.
                        If txtPath.Focused Then
                            txtPath.Text = folderInPath
                            List_Focus()
                        ElseIf txtFolderOut.Focused Then
                            txtFolderOut.Text = folderOutPath
                            List_Focus()
                        ElseIf textFindReplacePanel.Visible Then
                            textFindReplacePanel.Visible = False
                            ' Hiding the panel also sets textFindReplMode back to 0 and returns
                            ' focus to TextBox1.
                            textFindReplMode = 0
                            TextBox1.Focus()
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
                        ElseIf modeFolderTree Then
                            toggleFolderTree(False)
                        ElseIf slideShow Then
                            toggleSlideShow(True)
                        Else
                            If fullScreenState Then
                                fullScreen(True)
                            Else
                                If modeMiniMode Then
                                    toggleMiniMode(False)
                                Else
                                    If Me.WindowState = FormWindowState.Maximized Then
                                        Me.WindowState = FormWindowState.Normal
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select
        ElseIf e.Modifiers = Keys.Shift Then
            ' With Shift held, a focused player hands focus to the list before the key is handled.
            ' This happens for any Shift key, even one that matches no case.
            If isAvailableKey AndAlso WindowsMediaPlayer1.Focused Then List_Focus()
            Select Case e.KeyCode

                Case Keys.F1
                    e.SuppressKeyPress = True
                    If modeMiniMode Then Exit Select
                    If fullScreenMode < FullScreenModes.modeFullScreenOverTopFolders Then
                        ' In modes ordered below modeFullScreenOverTopFolders, Shift+F1 shows
                        ' cmdsMainForm at offset 10,10 over Form1. In mini mode it does nothing.
                        cmdsMainForm.Show(Me, 10, 10)
                    End If

                ' Shift+F5/F6 and Shift+PageUp/PageDown pass -50 or 50 to changeFolder. Only the
                ' page keys check isAvailableKey.
                Case Keys.F5
                    e.SuppressKeyPress = True
                    changeFolder(-50)
                Case Keys.F6
                    e.SuppressKeyPress = True
                    changeFolder(50)
                Case Keys.F7
                    e.SuppressKeyPress = True
                    ' Shift+F7 and Shift+F8 pass the current text of the path boxes, which may
                    ' hold an edit not yet applied, rather than folderInPath or folderOutPath.
                    PropertiesDialogCls.showPropertiesDialog(txtPath.Text)
                Case Keys.F8
                    e.SuppressKeyPress = True
                    PropertiesDialogCls.showPropertiesDialog(txtFolderOut.Text)

                Case Keys.Prior
                    If isAvailableKey Then
                        e.SuppressKeyPress = True
                        changeFolder(-50)
                    End If
                Case Keys.Next
                    If isAvailableKey Then
                        e.SuppressKeyPress = True
                        changeFolder(50)
                    End If
                Case Keys.F9
                    e.SuppressKeyPress = True
                    If modeMiniMode Then Exit Select
                    If fullScreenMode < FullScreenModes.modeFullScreenOverTopFolders Then
                        cmdBrowseFolderOut_Click(cmdBrowseFolderOut, Nothing)
                    End If
                Case Keys.F11
                    e.SuppressKeyPress = True
                    ' Shift+F11, and Shift+Space when no text box is being typed into, set
                    ' isFullScreeModeAscend before calling fullScreen(False). Both act in every
                    ' mode up to maxFullScreeMode.
                    If fullScreenMode <= maxFullScreeMode Then
                        isFullScreeModeAscend = True
                        fullScreen(False)
                    End If
                Case Keys.Space
                    If isAvailableKey Then
                        e.SuppressKeyPress = True
                        If fullScreenMode <= maxFullScreeMode Then
                            isFullScreeModeAscend = True
                            fullScreen(False)
                        End If
                    End If
                Case Keys.Left
                    If isAvailableKey Then
                        e.SuppressKeyPress = True
                        ' Shift+Left and Shift+Right pass playFlow.nPrev or playFlow.nNext to
                        ' togglePlayFlow.
                        togglePlayFlow(playFlow.nPrev, False)
                    End If
                Case Keys.Right
                    If isAvailableKey Then
                        e.SuppressKeyPress = True
                        togglePlayFlow(playFlow.nNext, False)
                    End If
                Case Keys.Home
                    If isAvailableKey Then
                        e.SuppressKeyPress = True
                        ' Shift+Home resets both counters to 1 before asking togglePlayFlow for
                        ' autoPlayFirst.
                        playInFolder = 1
                        playByFolder = 1
                        togglePlayFlow(playFlow.autoPlayFirst, False)
                    End If
                Case Keys.Up, Keys.Down
                    If isAvailableKey Then
                        e.SuppressKeyPress = True
                        Select Case e.KeyCode
                            Case Keys.Up
                                ' Only the counter of the current playMode changes. Up adds one
                                ' with no upper limit. Down subtracts one but never goes below 1:
                                ' from 1 it reaches 0 and is put back to 1.
                                ' updatePlayInPlayByState runs afterwards even when playMode
                                ' matched neither case.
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
                    End If

                Case Keys.Insert
                    If isAvailableKey Then
                        toggleLockCommonPaths()
                        e.SuppressKeyPress = True
                    End If

                ' Select Case takes the first matching Case, so Shift+Home is handled above and
                ' never reaches this empty case. The other keys listed here are matched and get
                ' neither an action nor suppression.
                Case Keys.Home, Keys.End, Keys.PrintScreen, Keys.F2, Keys.F3, Keys.F4, Keys.F10, Keys.Select, Keys.Print, Keys.Execute, Keys.Snapshot

            End Select
        ElseIf e.Modifiers = (Keys.Shift Or Keys.Control) Then
            Select Case e.KeyCode
                Case Keys.B
                    ' Like the media keys, Control+Shift+B and F ignore isAvailableKey. With
                    ' useRemCtrlAsSelector they click buttons 1 and 3; otherwise they start fast
                    ' reverse or fast forward on the player.
                    If useRemCtrlAsSelector Then
                        cmdBtn1.Focus()
                        cmdBtn_Click(cmdBtn1, Nothing)
                    Else
                        WindowsMediaPlayer1.Ctlcontrols.fastReverse()
                    End If
                    e.SuppressKeyPress = True
                Case Keys.F
                    If useRemCtrlAsSelector Then
                        cmdBtn3.Focus()
                        cmdBtn_Click(cmdBtn3, Nothing)
                    Else
                        WindowsMediaPlayer1.Ctlcontrols.fastForward()
                    End If
                    e.SuppressKeyPress = True
                ' With Control+Shift held, Left/Right, F5/F6, PageUp/PageDown, Home and End behave
                ' as they do under Control alone. F5 and F6 here skip isAvailableKey.
                Case Keys.Left
                    If isAvailableKey Then
                        changeFolder(-1)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Right
                    If isAvailableKey Then
                        changeFolder(1)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.F5
                    changeFolder(-10)
                    e.SuppressKeyPress = True
                Case Keys.F6
                    changeFolder(10)
                    e.SuppressKeyPress = True
                Case Keys.Prior
                    If isAvailableKey Then
                        changeFolder(-10)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Next
                    If isAvailableKey Then
                        changeFolder(10)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Home
                    If isAvailableKey Then
#Disable Warning BC42016
                        If shuffleFolders Then
                            changeFolder(-activeFolderShuffle)
                        Else
                            changeFolder(-activeFolder)
                        End If
#Enable Warning BC42016
                        e.SuppressKeyPress = True
                    End If
                ' The offset to the last folder is count - 1 - current. Example: with 40 folders
                ' at index 12 it passes 27 and lands on 39. In shuffle mode the position in the
                ' shuffled order, activeFolderShuffle, is used instead of activeFolder.
                Case Keys.End
                    If isAvailableKey Then
#Disable Warning BC42016
                        If shuffleFolders Then
                            changeFolder(foldersListCount - 1 - activeFolderShuffle)
                        Else
                            changeFolder(foldersListCount - 1 - activeFolder)
                        End If
#Enable Warning BC42016
                        e.SuppressKeyPress = True
                    End If
            End Select
        ElseIf e.Modifiers = Keys.Control Then
            Select Case e.KeyCode
                ' Under Control alone, Left/Right step one folder, and F5/F6 and PageUp/PageDown
                ' step ten. F5 and F6 skip isAvailableKey.
                Case Keys.Left
                    If isAvailableKey Then
                        changeFolder(-1)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Right
                    If isAvailableKey Then
                        changeFolder(1)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.F5
                    changeFolder(-10)
                    e.SuppressKeyPress = True
                Case Keys.F6
                    changeFolder(10)
                    e.SuppressKeyPress = True
                Case Keys.F7
                    e.SuppressKeyPress = True
                    ' Control+F7 and Control+F8 pass the current text of the path boxes to
                    ' snapshotInHtml, without checking isAvailableKey.
                    snapshotInHtml(txtPath.Text)
                Case Keys.F8
                    e.SuppressKeyPress = True
                    snapshotInHtml(txtFolderOut.Text)
                Case Keys.Prior
                    If isAvailableKey Then
                        changeFolder(-10)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Next
                    If isAvailableKey Then
                        changeFolder(10)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Home
                    If isAvailableKey Then
#Disable Warning BC42016
                        If shuffleFolders Then
                            changeFolder(-activeFolderShuffle)
                        Else
                            changeFolder(-activeFolder)
                        End If
#Enable Warning BC42016
                        e.SuppressKeyPress = True
                    End If
                Case Keys.End
                    If isAvailableKey Then
#Disable Warning BC42016
                        If shuffleFolders Then
                            ' Control+End uses the same offset arithmetic as Control+Shift+End
                            ' above.
                            changeFolder(foldersListCount - 1 - activeFolderShuffle)
                        Else
                            changeFolder(foldersListCount - 1 - activeFolder)
                        End If
#Enable Warning BC42016
                        e.SuppressKeyPress = True
                    End If
                Case Keys.F1
                    ' Control+F1 calls toggleProcessingMode only in modeSelect; otherwise the key
                    ' is not suppressed.
                    If isAvailableKey AndAlso modeSelect Then
                        toggleProcessingMode()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.X
                    If isAvailableKey Then
                        ' Control+X, D and Z call the three shuffle toggles, Control+R calls
                        ' toggleRepeat(True) and Control+S calls toggleSlideShow(True).
                        toggleFilesShuffle()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.D
                    If isAvailableKey Then
                        toggleFoldersShuffle()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Z
                    If isAvailableKey Then
                        toggleAllAcrossShuffle()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.R
                    If isAvailableKey Then
                        toggleRepeat(True)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.S
                    If isAvailableKey Then
                        toggleSlideShow(True)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Add, Keys.Oemplus
                    Select Case operMode
                        Case "m", "v"
                            If isAvailableKey Then
                                ' In operMode "m" or "v", the rate moves by stepPlayRate and is
                                ' clamped to maxPlayRate or minPlayRate; with a step of 0.25, two
                                ' presses from 1.0 give 1.5. If the player reports that the rate
                                ' setting is not available, playRate is put back to 1 and the
                                ' player is left unchanged. The labels are refreshed either way.
                                playRate += stepPlayRate
                                If playRate > maxPlayRate Then playRate = maxPlayRate
                                If WindowsMediaPlayer1.settings.isAvailable("Rate") Then
                                    WindowsMediaPlayer1.settings.rate = playRate
                                Else
                                    playRate = 1
                                End If
                                refreshMediaLabels(True)
                                e.SuppressKeyPress = True
                            End If
                        Case "i"
                            If isAvailableKey AndAlso slideShow Then
                                ' In operMode "i", the same keys change slideShowTime, but only
                                ' while a slide show is running. The value is clamped to its
                                ' limits, and the timer's Interval is in milliseconds, so 5
                                ' seconds becomes 5000.
                                slideShowTime += stepSlideShowTime
                                If slideShowTime > maxslideShowTime Then slideShowTime = maxslideShowTime
                                slideShowTimer.Interval = slideShowTime * 1000
                                updateListFrame()
                                refreshMediaLabels(True)
                                e.SuppressKeyPress = True
                            End If
                    End Select
                Case Keys.Subtract, Keys.OemMinus
                    Select Case operMode
                        Case "m", "v"
                            If isAvailableKey Then
                                playRate -= stepPlayRate
                                If playRate < minPlayRate Then playRate = minPlayRate
                                If WindowsMediaPlayer1.settings.isAvailable("Rate") Then
                                    WindowsMediaPlayer1.settings.rate = playRate
                                Else
                                    playRate = 1
                                End If
                                refreshMediaLabels(True)
                                e.SuppressKeyPress = True
                            End If
                        Case "i"
                            If isAvailableKey AndAlso slideShow Then
                                slideShowTime -= stepSlideShowTime
                                If slideShowTime < minslideShowTime Then slideShowTime = minslideShowTime
                                slideShowTimer.Interval = slideShowTime * 1000
                                updateListFrame()
                                refreshMediaLabels(True)
                                e.SuppressKeyPress = True
                            End If
                    End Select
                Case Keys.N
                    If isAvailableKey Then
                        ' Control+N calls processPlayFlow and Control+L calls toggleAutoPlay.
                        processPlayFlow()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.F
                    ' Control+F needs the destination-folder check box to be enabled according to
                    ' getCheckEnabled, and checked. processMode must also be ordered at or below
                    ' fileCopy, and is passed on as it stands.
                    If isAvailableKey AndAlso getCheckEnabled(chkUseDestFolder) AndAlso chkUseDestFolder.Checked AndAlso processMode <= processModes.fileCopy Then
                        processFolderMvCpOnlyMedia(processMode)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.G
                    ' Control+G and Control+U need operMode "v" or autoModeState. Control+3 also
                    ' accepts operMode "i".
                    If isAvailableKey AndAlso (operMode = "v" OrElse autoModeState) Then
                        processVideoToGeneric()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.D3, Keys.NumPad3
                    If isAvailableKey AndAlso ((operMode = "v" OrElse operMode = "i") OrElse autoModeState) Then
                        processMediaTo3D()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.U
                    If isAvailableKey AndAlso (operMode = "v" OrElse autoModeState) Then
                        processSubtitlesTo3D()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Y
                    ' Control+Y runs only when the shown name ends in .srt in any letter case,
                    ' since the extension is lowered before the comparison.
                    If isAvailableKey _
                        AndAlso Path.GetExtension(txtNowPlaying.Text).ToLower = ".srt" Then
                        processSubtitlesTimeOffset()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.J
                    If isAvailableKey Then
                        toggleMatchPaths(True)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.K
                    If isAvailableKey Then
                        toggleFindDups(True)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.O
                    If isAvailableKey Then
                        toggleOrgNames(True)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Space, Keys.T
                    If isAvailableKey Then
                        ' Control+Space and Control+T both open the folder tree.
                        toggleFolderTree(True)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.L
                    If isAvailableKey Then
                        toggleAutoPlay()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.M
                    ' Control+M is swallowed in every mode and skips isAvailableKey, but flips
                    ' mute only in operMode "m" or "v".
                    e.SuppressKeyPress = True
                    Select Case operMode
                        Case "m", "v"
                            WindowsMediaPlayer1.settings.mute = Not WindowsMediaPlayer1.settings.mute()
                    End Select
                Case Keys.H
                    If isAvailableKey Then
                        toggleModeSelect()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.B
                    If isAvailableKey Then
                        toggleMode1Layout()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.F12
                    If isAvailableKey Then
                        changeFormColor()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.A
                    If isAvailableKey Then
                        toggleMiniModeTopMost()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.W
                    If isAvailableKey Then
                        toggleMiniModeHideBorder()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.I
                    If isAvailableKey Then
                        toggleTooltips()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.C
                    If isAvailableKey Then
                        ' In top-folders mode, Control+C widens the list and Control+V narrows it.
                        ' Elsewhere, Control+C toggles the time cursor only for "m" or "v" in
                        ' modes after modeTopFolders, and is swallowed even when nothing happens.
                        ' Control+V outside top-folders mode is left unsuppressed.
                        If fullScreenMode = FullScreenModes.modeTopFolders Then
                            incMode1ListWidth()
                        Else
                            If operMode = "m" OrElse operMode = "v" Then
                                If fullScreenMode > FullScreenModes.modeTopFolders Then
                                    toggleTimeCursor()
                                End If
                            End If
                        End If
                        e.SuppressKeyPress = True
                    End If
                Case Keys.V
                    If isAvailableKey Then
                        If fullScreenMode = FullScreenModes.modeTopFolders Then
                            decMode1ListWidth()
                            e.SuppressKeyPress = True
                        End If
                    End If
                Case Keys.Insert
                    If isAvailableKey Then
                        ' Control+Insert moves or copies the current file only when the output
                        ' path box is enabled and processMode is fileMove or fileCopy. The key is
                        ' swallowed either way.
                        If txtFolderOut.Enabled Then
                            If txtNowPlaying.Text <> "" Then
                                Select Case processMode
                                    Case processModes.fileMove, processModes.fileCopy
                                        Dim tmpMoveFolder As String = ""
                                        Dim tmpPutBackInUndo As Boolean = False
                                        FileProcess(tmpMoveFolder, processMode, tmpPutBackInUndo)
                                End Select
                            End If
                        End If
                        e.SuppressKeyPress = True
                    End If
                ' Control+NumPad1 matches this empty case, so it gets no action and no
                ' suppression.
                Case Keys.NumPad1

            End Select
        ElseIf e.Modifiers = Keys.Alt Then
            ' Alt adjusts the picture only in fullScreen with operMode "i", or in
            ' modeFullScreenOverTopFolders with operMode "v". In every other state, Alt goes to
            ' the folder keys in the Else part.
            If (fullScreenMode = FullScreenModes.fullScreen AndAlso operMode = "i") OrElse (fullScreenMode = FullScreenModes.modeFullScreenOverTopFolders AndAlso operMode = "v") Then
                Select Case e.KeyCode
                    Case Keys.Right
                        ' The offsets move against the arrow: Right lowers curImgOffsetX by
                        ' stepImgOffsetX, Left raises it, Down lowers curImgOffsetY and Up raises
                        ' it. Home puts both back to 0. No bounds are applied to the offsets here.
                        curImgOffsetX -= stepImgOffsetX
                        refreshDisplay()
                        e.SuppressKeyPress = True
                    Case Keys.Left
                        curImgOffsetX += stepImgOffsetX
                        refreshDisplay()
                        e.SuppressKeyPress = True
                    Case Keys.Down
                        curImgOffsetY -= stepImgOffsetY
                        refreshDisplay()
                        e.SuppressKeyPress = True
                    Case Keys.Up
                        curImgOffsetY += stepImgOffsetY
                        refreshDisplay()
                        e.SuppressKeyPress = True
                    Case Keys.Home
                        curImgOffsetX = 0
                        curImgOffsetY = 0
                        refreshDisplay()
                        e.SuppressKeyPress = True
                    Case Keys.M
                        ' Zoom stops stepping down once curZoom is 0.1 or less, and stepping up
                        ' once it reaches maxZoom. Rounding to one decimal removes floating-point
                        ' drift, so a value such as 0.10000000000000003 becomes 0.1 and fails the
                        ' > 0.1 test as intended. The display is refreshed even when a limit stops
                        ' the change.
                        If curZoom > 0.1 Then
                            curZoom -= stepZoom
                            curZoom = Math.Round(curZoom, 1)
                        End If
                        refreshDisplay()
                        e.SuppressKeyPress = True
                    Case Keys.K
                        If curZoom < maxZoom Then
                            curZoom += stepZoom
                            curZoom = Math.Round(curZoom, 1)
                        End If
                        refreshDisplay()
                        e.SuppressKeyPress = True
                    Case Keys.L
                        ' Alt+L restores a zoom of 1 and sets onNoZoomDelay back to 0.
                        curZoom = 1
                        onNoZoomDelay = 0
                        refreshDisplay()
                        e.SuppressKeyPress = True
                End Select

                ' This is compared with FullScreenModes.fullScreen, the same member the outer
                ' test allows image mode with, so in image mode these keys always act; in video
                ' mode they never do.
                If fullScreenMode = FullScreenModes.fullScreen AndAlso operMode = "i" Then
                    Select Case e.KeyCode
                        Case Keys.N
                            ' Contrast and gamma use the same 0.1 floor, upper limit and
                            ' one-decimal rounding as zoom. Each change rebuilds the full-screen
                            ' image and the labels, and Alt+G resets both values to 1.
                            If curContrast > 0.1 Then
                                curContrast -= stepContrast
                                curContrast = Math.Round(curContrast, 1)
                            End If
                            displayFullScreenImage(False)
                            refreshMediaLabels(True)
                            e.SuppressKeyPress = True
                        Case Keys.J
                            If curContrast < maxContrast Then
                                curContrast += stepContrast
                                curContrast = Math.Round(curContrast, 1)
                            End If
                            displayFullScreenImage(False)
                            refreshMediaLabels(True)
                            e.SuppressKeyPress = True
                        Case Keys.H
                            If curGamma < maxGamma Then
                                curGamma += stepGamma
                                curGamma = Math.Round(curGamma, 1)
                            End If
                            displayFullScreenImage(False)
                            refreshMediaLabels(True)
                            e.SuppressKeyPress = True
                        Case Keys.B
                            If curGamma > 0.1 Then
                                curGamma -= stepGamma
                                curGamma = Math.Round(curGamma, 1)
                            End If
                            displayFullScreenImage(False)
                            refreshMediaLabels(True)
                            e.SuppressKeyPress = True
                        Case Keys.G
                            curContrast = 1
                            curGamma = 1
                            displayFullScreenImage(False)
                            refreshMediaLabels(True)
                            e.SuppressKeyPress = True
                        Case Keys.I
                    End Select

                    ' The parallax keys need both modeOnlyMedia3D and mode3DImage. The shift stays
                    ' within minXParallax and maxXParallax but, unlike zoom, is not rounded. The
                    ' image is redrawn and the key swallowed even at a limit, and Alt+Minus resets
                    ' the shift to 0.
                    If modeOnlyMedia3D AndAlso mode3DImage Then
                        Select Case e.KeyCode
                            Case Keys.OemPeriod
                                If curXParallax < maxXParallax Then curXParallax += stepXParallax
                                displayFullScreenImage(False)
                                refreshMediaLabels(True)
                                e.SuppressKeyPress = True
                            Case Keys.Oemcomma
                                If curXParallax > minXParallax Then curXParallax -= stepXParallax
                                displayFullScreenImage(False)
                                refreshMediaLabels(True)
                                e.SuppressKeyPress = True
                            Case Keys.Subtract, Keys.OemMinus
                                curXParallax = 0
                                displayFullScreenImage(False)
                                refreshMediaLabels(True)
                                e.SuppressKeyPress = True
                        End Select
                    End If
                End If


            Else
                Select Case e.KeyCode
                    Case Keys.Up
                        If isAvailableKey AndAlso modeTopFoldersOnly Then
                            ' Up cycles treeMaxDepth through 1 to 20: Mod 20 turns 20+1 into 1,
                            ' and turns 19+1 into 0, which is then set to 20. Alt+Up, Down and
                            ' Home act only in modeTopFoldersOnly, and each re-runs relatedFolders
                            ' afterwards.
                            treeMaxDepth = (treeMaxDepth + 1) Mod 20
                            If treeMaxDepth = 0 Then treeMaxDepth = 20
                            relatedFolders()
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.Down
                        If isAvailableKey AndAlso modeTopFoldersOnly Then
                            ' Adding 19 before Mod keeps the result from going negative. From 1
                            ' this gives 20 Mod 20 = 0, which is set to 20, and from 20 it gives
                            ' 39 Mod 20 = 19.
                            treeMaxDepth = (treeMaxDepth + 20 - 1) Mod 20
                            If treeMaxDepth = 0 Then treeMaxDepth = 20
                            relatedFolders()
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.Home
                        If isAvailableKey AndAlso modeTopFoldersOnly Then
                            treeMaxDepth = 1
                            relatedFolders()
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.Left
                        If isAvailableKey Then
                            ' Alt+Left and Alt+Right pass -1 or 1 to changeFolderLeaf, and work in
                            ' any mode that does not take the picture branch above.
                            changeFolderLeaf(-1)
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.Right
                        If isAvailableKey Then
                            changeFolderLeaf(1)
                            e.SuppressKeyPress = True
                        End If
                End Select
            End If
        ElseIf e.Modifiers = (Keys.Control Or Keys.Alt) Then
            Select Case e.KeyCode
                Case Keys.Left
                    If isAvailableKey Then
                        ' Control+Alt+Left and Control+Alt+Right pass -1 or 1 to
                        ' changeFolderDeepest.
                        changeFolderDeepest(-1)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.Right
                    If isAvailableKey Then
                        changeFolderDeepest(1)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.F5
                    If isAvailableKey Then
                        ' Path.GetDirectoryName returns Nothing for a root folder, and VB's string
                        ' <> treats Nothing as equal to "", so for a root base path no call is
                        ' made. The key is swallowed all the same.
                        Dim rootPath As String = Path.GetDirectoryName(folderInBasePath)
                        If rootPath <> "" Then
                            relatedFolders(rootPath, folderInPath)
                        End If
                        e.SuppressKeyPress = True
                    End If
                Case Keys.F6
                    If isAvailableKey Then
                        ' F6 passes folderInPath alone to relatedFolders, while F5 passes the
                        ' parent of folderInBasePath and then folderInPath.
                        relatedFolders(folderInPath)
                        e.SuppressKeyPress = True
                    End If
                Case Keys.F7
                    If isAvailableKey Then
                        toggleTopfoldersOnly()
                        e.SuppressKeyPress = True
                    End If
                Case Keys.B
                    If isAvailableKey Then
                        ' Control+Alt+B and N are the fine versions of the plain B and N seeks.
                        ' They move by playStepSecsFine, under the same play-state and focus
                        ' tests.
                        If Me.ActiveControl Is WindowsMediaPlayer1 OrElse fullScreenMode > FullScreenModes.modeTopFolders Then
                            state = WindowsMediaPlayer1.playState
                            Select Case state
                                Case WMPLib.WMPPlayState.wmppsPlaying, WMPLib.WMPPlayState.wmppsPaused, WMPLib.WMPPlayState.wmppsBuffering, WMPLib.WMPPlayState.wmppsScanReverse
                                    WindowsMediaPlayer1.Ctlcontrols.currentPosition = WindowsMediaPlayer1.Ctlcontrols.currentPosition - playStepSecsFine
                            End Select
                            e.SuppressKeyPress = True
                        End If
                    End If
                Case Keys.N
                    If isAvailableKey Then
                        If Me.ActiveControl Is WindowsMediaPlayer1 OrElse fullScreenMode > FullScreenModes.modeTopFolders Then
                            state = WindowsMediaPlayer1.playState
                            Select Case state
                                Case WMPLib.WMPPlayState.wmppsPlaying, WMPLib.WMPPlayState.wmppsPaused, WMPLib.WMPPlayState.wmppsBuffering, WMPLib.WMPPlayState.wmppsScanForward
                                    WindowsMediaPlayer1.Ctlcontrols.currentPosition = WindowsMediaPlayer1.Ctlcontrols.currentPosition + playStepSecsFine
                            End Select
                            e.SuppressKeyPress = True
                        End If
                    End If
            End Select
        End If

        ' Every path through the Select reaches this line, including the Exit Select in the F1,
        ' F2, Shift+F1 and Shift+F9 cases, so the guard is freed for the next key.
        processingKey = False
    End Sub

End Class
