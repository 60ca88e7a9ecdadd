Option Strict Off
Option Explicit On

Imports System.Threading
Imports System.Web
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports System.IO
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.Web
Imports Microsoft.Web.WebView2.Core

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub initTaskBarToolbar()
        ToolBarMode = New Microsoft.WindowsAPICodePack.Taskbar.ThumbnailToolBarButton(Resources.TB_Mode, "")
        ToolBarPrev = New Microsoft.WindowsAPICodePack.Taskbar.ThumbnailToolBarButton(Resources.TB_Prev, "")
        ToolBarNext = New Microsoft.WindowsAPICodePack.Taskbar.ThumbnailToolBarButton(Resources.TB_Next, "")
        ToolBarStop = New Microsoft.WindowsAPICodePack.Taskbar.ThumbnailToolBarButton(Resources.TB_Stop, "")
        ToolBarPlay = New Microsoft.WindowsAPICodePack.Taskbar.ThumbnailToolBarButton(Resources.TB_Play, "")

        'the order of the buttons followes them on the toolbar
        reloadTextsTaskBarToolbar()
        ' The array order is the left-to-right order on the thumbnail toolbar. The tooltips are
        ' set before the buttons are added.
        Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.Instance.ThumbnailToolBars.AddButtons(Handle, New Microsoft.WindowsAPICodePack.Taskbar.ThumbnailToolBarButton() {ToolBarPrev, ToolBarStop, ToolBarPlay, ToolBarNext, ToolBarMode})
    End Sub

    Private Sub reloadTextsTaskBarToolbar()
        ToolBarMode.Tooltip = ttUcCompact & " (+" & kCtrl & "  " & ttUcFullscreen & ")"
        ToolBarPrev.Tooltip = ttUcPrevious & " (+" & kCtrl & "  " & ttUcPreviousFolder & ")"
        ToolBarNext.Tooltip = ttUcNext & " (+" & kCtrl & "  " & ttUcNextFolder & ")"
        ToolBarStop.Tooltip = ttUcStop

        ' The play tooltip follows the current state: Pause while playing or scanning, Play when
        ' idle. States not listed, such as buffering or media ended, keep the previous tooltip.
        Select Case WindowsMediaPlayer1.playState
            Case WMPLib.WMPPlayState.wmppsPlaying, WMPLib.WMPPlayState.wmppsScanForward, WMPLib.WMPPlayState.wmppsScanReverse
                ToolBarPlay.Tooltip = ttUcPause

            Case WMPLib.WMPPlayState.wmppsUndefined, WMPLib.WMPPlayState.wmppsStopped, WMPLib.WMPPlayState.wmppsPaused, WMPLib.WMPPlayState.wmppsReady
                ToolBarPlay.Tooltip = ttUcPlay

        End Select

    End Sub

    Private Sub askByEdge()
        'ask if the user wants to download the runtime requisite newly necessary from the version 5
        Dim bw As New System.ComponentModel.BackgroundWorker
        AddHandler bw.DoWork, AddressOf bkwAskByEdge_DoWork

        ' The worker has no completion handler, and the answer is acted on inside DoWork.
        bw.RunWorkerAsync()
    End Sub

    Private Sub bkwAskByEdge_DoWork(ByVal sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        'this is a patch that permit the function to not interfere with the closing event of the main form and the messagebox would not prevent the main thread to finish

        Dim msg As String = ttUcTheMicroEdgeRuntiIsNotInstalled & vbCrLf & ttUcDoYouWantToInstaItNow & vbCrLf & vbCrLf & "https://go.microsoft.com/fwlink/p/?LinkId=2124703"
        Dim title As String = mainFormCaption & "- " & ttUcInstallMsEdgeRuntime & " "
        Dim res As MsgBoxResult = MsgBox(msg, MsgBoxStyle.OkCancel + MsgBoxStyle.Information, title)
        If res = MsgBoxResult.Ok Then
            Try
                ' A failure to open the download page is ignored. The dialog has already closed by
                ' then.
                System.Diagnostics.Process.Start(downloadEdgeRuntimeLink)
            Catch
            End Try

        End If

    End Sub

    Private Function checkEdgeRuntime() As Boolean
        'return true if the Edge Runtime is present

        Dim ver As String = ""
        Try
            ' Any exception leaves ver empty. A Nothing result also compares equal to "" in Visual
            ' Basic, so both count as runtime absent.
            ver = CoreWebView2Environment.GetAvailableBrowserVersionString()
        Catch
        End Try

        Return (ver <> "")

    End Function

    Private Sub Form1_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'prevent closing with active tasks or display a message to ask for confirmation
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' Closing is questioned while any move, copy or undo is still counted or a file is being
        ' processed. Answering No cancels the close; Yes lets it go on. Cancel starts from
        ' eventArgs.Cancel, so a cancel set before this handler is kept.
        If pendingMovesCounter + pendingCopiesCounter + pendingUndosCounter > 0 OrElse processingFile Then
            Dim msg As String = ttUcThereArePendiTasksRunniYet & vbCrLf & vbCrLf & ttUcFilesCanBeLostPermaIfClosed & vbCrLf & vbCrLf & ttUcConfirmClose
            Dim title As String = mainFormCaption & "- " & ttUcClose & " "
            Dim res As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, title)
            If res = MsgBoxResult.No Then
                Cancel = True
            End If
        End If

        ' This runs even when the close was just cancelled, so a hidden mini-mode border comes
        ' back in either case.
        If modeMiniMode Then
            If formBorderHidden Then
                formShowBorder(True)
            End If
        End If

        eventArgs.Cancel = Cancel
    End Sub

    Private Sub Form1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'save the last text (if modified and if visible)
        'since when is visible, is the current view, that is the prefered
        If TextBox1.Visible AndAlso TextBox1.Modified Then
            TextBoxSaveText()
        End If

        ' The timers are stopped before the player is stopped and cleared.
        Image1.Image = Nothing
        checkMediaEndedTimer.Stop()
        updateMediaCurTimeTimer.Stop()
        commandsToCtrlsTimer.Stop()
        slideShowTimer.Stop()

        If operMode = "m" OrElse operMode = "v" Then
            ' The position must be read before the stop and close below, which end playback. Other
            ' modes store 0.
            SettingsFrm.selMediaLastPos = WindowsMediaPlayer1.Ctlcontrols.currentPosition
        Else
            SettingsFrm.selMediaLastPos = 0 'not used for other media types
        End If

        WindowsMediaPlayer1.Ctlcontrols.stop()
        WindowsMediaPlayer1.close()
        WindowsMediaPlayer1.currentPlaylist.clear()

        checkFilesChangesFSW.Dispose()
        checkFoldersChangesFSW.Dispose()
        checkFolderOutChangesFSW.Dispose()

        ' Save settings
        SettingsFrm.mediaBaseFolder = folderInBasePath
        SettingsFrm.mediaFolder = folderInPath
        SettingsFrm.destinationFolder = txtFolderOut.Text
        SettingsFrm.useDestinationFolder = CShort(chkUseDestFolder.CheckState)
        ' CShort(True) is -1 in Visual Basic, and Math.Abs turns it into 1. False stays 0. All
        ' flags are saved as 0 or 1 this way.
        SettingsFrm.modeLockCommonPaths = Math.Abs(CShort(modeLockCommonPaths))
        SettingsFrm.folderInDiffPath = folderInDiffPath
        SettingsFrm.folderOutDiffPath = folderOutDiffPath
        ' ":" means no real selection and is saved as an empty string.
        If selectedFile = ":" Then
            selectedFile = ""
        End If
        SettingsFrm.selectedFile = selectedFile
        SettingsFrm.appCultureName = appCultureName

        SettingsFrm.mediaType = operMode
        SettingsFrm.onlyMedia3D = Math.Abs(CShort(modeOnlyMedia3D))
        SettingsFrm.autoMode = Math.Abs(CShort(autoModeState))
        SettingsFrm.modeSelect = Math.Abs(CShort(modeSelect))
        SettingsFrm.modeShowTooltips = Math.Abs(CShort(modeShowTooltips))
        SettingsFrm.modeAutoPlay = Math.Abs(CShort(modeAutoPlay))
        SettingsFrm.audioVolume = WindowsMediaPlayer1.settings.volume

        SettingsFrm.shuffleFiles = Math.Abs(CShort(shuffleFiles))
        SettingsFrm.shuffleFolders = Math.Abs(CShort(shuffleFolders))
        SettingsFrm.shuffleAllAcross = Math.Abs(CShort(shuffleAllAcross))
        SettingsFrm.playMode = Math.Abs(CShort(playMode))
        SettingsFrm.playInFolder = Math.Abs(playInFolder)
        SettingsFrm.playByFolder = Math.Abs(playByFolder)
        SettingsFrm.repeatMode = Math.Abs(CShort(repeatMode))
        SettingsFrm.wordWrap = Math.Abs(CShort(TextBox1.WordWrap))
        SettingsFrm.topFolders = Math.Abs(CShort(modeTopFoldersOnly))
        SettingsFrm.treeMaxDepth = treeMaxDepth

        ' Colors are stored as their ARGB integer.
        SettingsFrm.appBackcolor = lastFormsColor.ToArgb
        SettingsFrm.imageBackcolor = Image1.BackColor.ToArgb
        SettingsFrm.albumArtBackcolor = Image2.BackColor.ToArgb
        SettingsFrm.foldersTreeBackcolor = foldersTree.BackColor.ToArgb

        SettingsFrm.modeMiniMode = Math.Abs(CShort(modeMiniMode))

        SettingsFrm.miniModeTopMost = Math.Abs(CShort(lastMiniModeTopMost))
        SettingsFrm.miniModeHideBorder = Math.Abs(CShort(lastMiniModeBorderHidden))
        SettingsFrm.miniModeLocX = lastMiniModeLoc.X
        SettingsFrm.miniModeLocY = lastMiniModeLoc.Y
        SettingsFrm.miniModeSizeW = lastMiniModeSize.Width
        SettingsFrm.miniModeSizeH = lastMiniModeSize.Height

        SettingsFrm.showListOnRight = Math.Abs(CShort(showListOnRight))
        SettingsFrm.rightListWidth = rightListWidth

        If Not My.Computer.Keyboard.CtrlKeyDown Then
            ' The Ctrl key is read when the form has already closed. Ctrl+clicking cmdSizeMode
            ' closes the form with Ctrl still held, so that path skips writing settings.
            ' SettingsFrm is closed in both cases.
            SettingsFrm.writeSettings()
        End If
        SettingsFrm.Close()

        'restore original settings if it was changed
        If curUserShowEffectsPrefWMP = 0 Then 'these effects are not desidered
            ' Runs only when the user's saved ShowEffects preference was 0. It puts that value
            ' back and turns off any effect preset the player switched on.
            Registry.SetValue(wmpCurUserPrefsKey, "ShowEffects", 0)

            'when WMP show effects come on, change value to CurrentEffectPreset from 1 to 0
            'thus they stop playing, once the player restart
            'this start to play automatically and slow down the start up process
            '(i willing to manage. there are manu more effects)
            Dim curPreset As Integer = CInt(Registry.GetValue(wmpCurUserPrefsKey, "CurrentEffectPreset", Nothing))
            ' If the value is missing, GetValue returns Nothing and CInt gives 0, so nothing is
            ' written.
            If curPreset <> 0 Then
                Registry.SetValue(wmpCurUserPrefsKey, "CurrentEffectPreset", 0)
            End If

            'when WMP show effects come on, change value to CurrentEffectType from Alchemy to something different
            '(Any non-Alchemy setting turns the effects off. Some non-Alchemy settings - Unpolled, Visible, Visualizations - also turn off PlayerCoreOpenGL.dll)
            Dim curEffectType As String = CStr(Registry.GetValue(wmpCurUserPrefsKey, "CurrentEffectType", Nothing))
            ' If the value is missing, CStr gives Nothing, which does not equal "Alchemy", so
            ' nothing is written.
            If curEffectType = "Alchemy" Then 'is the current effect type
                Registry.SetValue(wmpCurUserPrefsKey, "CurrentEffectType", "Battery")
            End If

        End If

        ' Protected mode is set back to 1 only when the user's saved value was 1. Any other saved
        ' value leaves the key as it is.
        If curUserProtectedModeAcroRdr = 1 Then
            Registry.SetValue(pdfReaderRegistryProtectedModeKey, "bProtectedMode", 1)
        End If

    End Sub

    Private Sub cmdMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMenu.Click
        ' The offset is relative to the button: one button width to the left, just below it. A
        ' 30x20 button gives (-30, 20).
        cmdsMainForm.Show(cmdMenu, -cmdMenu.Width, cmdMenu.Height)
    End Sub

    Private Sub cmdMenu_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdMenu.MouseUp
        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            cmdsMainForm.Show(cmdMenu, -cmdMenu.Width, cmdMenu.Height)
        End If
    End Sub

    Private Sub cmdSizeMode_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSizeMode.Click
        'the speciality of this button is that is used with the Control key to close the application


        If My.Computer.Keyboard.CtrlKeyDown Then
            ' Ctrl+click closes the form, and it also skips the settings write in
            ' Form1_FormClosed.
            Close()

        ElseIf My.Computer.Keyboard.ShiftKeyDown Then
            'not documented
            'if displaying a smaller player, wihtout border, it is the closest way to get on full screen with an easy click, instead of menu and perform two clicks
            fullScreen(False)
            fullScreen(False)

        Else
            toggleMiniMode(False)

        End If


    End Sub

    Private Sub cmdSizeMode_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdSizeMode.MouseUp


        Select Case eventArgs.Button
            Case System.Windows.Forms.MouseButtons.Right
                'not documented
                'if displaying a smaller player, wihtout border, it is the closest way to get on full screen with an easy click, instead of menu and perform two clicks
                fullScreen(False)
                fullScreen(False)

        End Select

    End Sub

    Private Sub Form1_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        If modeMiniMode Then
            ' A minimized window reports a location far into negative coordinates, so negative Y
            ' values are not stored as the mini-mode location.
            If Location.Y >= 0 Then
                'at this time form is moved to or maximized from the mini mode
                'not the actual location
                lastMiniModeLoc = Location

            End If

        End If

        'try to solve the annoying ghosting during the move
        If Not Frame1 Is Nothing Then
            'this test is made not to encounter the edge cases
            Dim scr As Screen = Screen.FromControl(Me)
            ' The frames are refreshed only while part of the form lies outside its screen. This
            ' keeps moves fully on screen cheap.
            If Location.X < scr.Bounds.Left OrElse (Location.X + Width) > scr.Bounds.Right OrElse Location.Y < scr.Bounds.Top OrElse (Location.Y + Height) > scr.Bounds.Bottom Then
                Frame1.Refresh()
                Frame2.Refresh()
                Frame3.Refresh()
                Frame4.Refresh()
                Frame5.Refresh()
                Frame6.Refresh()
            End If

        End If

    End Sub

    Private Sub Form1_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' userResize is True only between ResizeBegin and ResizeEnd, which happen during a user
        ' drag. Form1_Resize uses it to tell user resizing apart from resizing done in code.
        userResize = True
    End Sub

    Private Sub Form1_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        userResize = False
    End Sub

    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.Visible Then
            ' Unlike Form1_Resize, this resizes the art on every size change while the form is
            ' visible.
            If showArtImage Then
                resizeArtMode(True)
            End If
        End If

        Me.Refresh() 'not leave the grphaic 'rests' that otherwise movign the win not clean

    End Sub

    Private Sub Form1_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize

        If Me.Visible Then
            If showArtImage AndAlso userResize Then 'fired also while adjusting taskbar placing inside systray
                resizeArtMode(True)
            End If
        End If

        If modeMiniMode Then
            ' The same negative-Y guard as in Form1_Move keeps the minimized size out of
            ' lastMiniModeSize.
            If Location.Y >= 0 Then
                'at this time form is resized back or is in maximization or minimization
                'not the actual size, if 0 too
                lastMiniModeSize = Size

            End If

        Else

            'ror almost n known reason sometimes these image do not get the correct sizes
            'pushing this event and execute a refresh it can be solved. 
            'if this occur, more investigation can be nedeed
            If Image3.Visible Then
                Image3.Refresh()
            End If
            If Image1.Visible Then
                Image1.Refresh()
            End If
            If Image2.Visible Then
                Image2.Refresh()
            End If
            If Image4.Visible Then
                Image4.Refresh()
            End If
            If Image5.Visible Then
                Image5.Refresh()
            End If

            If PanelForPDF.Visible Then
                PanelForPDF.Refresh()
            End If
            If PanelForBrowser.Visible Then
                PanelForBrowser.Refresh()
            End If

            'it try to adjust to the picturebox if it changes the size obligating reload, 
            'but it is not necessary during the resizing
            If operMode = "i" Then
                ' The image is sized to the window again on its next update.
                modeWinScrSize = True 'force a resize
            End If

            updateSelectedFileFrame()
        End If
    End Sub

    Private Sub Image1_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Image1.LocationChanged
        ' A logo with Top > 0 is the one shown, because startOperMode parks both at OutOfScreen.
        ' The 3D images logo is checked first, so only one logo follows Image1, 10 px in from its
        ' corner.
        If logoImages3D.Top > 0 Then
            logoImages3D.Location = New Point(Image1.Left + 10, Image1.Top + 10)
        ElseIf logoVideos3D.Top > 0 Then
            logoVideos3D.Location = New Point(Image1.Left + 10, Image1.Top + 10)
        End If
    End Sub

    Private Sub Image1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Image1.SizeChanged
        adjImage1SizeMode()
    End Sub

    Private Sub adjImage1SizeMode()
        ' this function 'fits' the image to picturebox depending on the size
        If Image1 Is Nothing Then
            Exit Sub
        End If

        ' An empty txtNowPlaying means no image is loaded yet, so picWidth and picHeight are not
        ' used.
        If txtNowPlaying.Text = "" Then
            Exit Sub
            'necessary when resizing because the txtnowPlaying can be nevertheless processing and the image is gyp sized (problem not revolved)
        End If

        ' Zoom is used when the picture is bigger than the box in either dimension; otherwise it
        ' is shown centered at its own size. A 1920x1080 picture in an 800x600 box gets Zoom; a
        ' 640x480 one gets CenterImage.
        If picWidth > Image1.Width OrElse picHeight > Image1.Height Then
            If Image1.SizeMode <> PictureBoxSizeMode.Zoom Then
                Image1.SizeMode = PictureBoxSizeMode.Zoom
            End If
        Else
            If Image1.SizeMode <> PictureBoxSizeMode.CenterImage Then
                Image1.SizeMode = PictureBoxSizeMode.CenterImage
            End If
        End If
    End Sub

    Private Sub txtNowPlayingEdit_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNowPlayingEdit.SizeChanged
        With txtNowPlayingEdit
            'vertical shift
            If .SelectionLength = 0 OrElse fullScreenState Then
                ' Moving the caret to 0 and then to the end brings the end of the text into view.
                ' This is skipped while text is selected, so a selection is not lost (except in
                ' full screen).
                .SelectionStart = 0
                .SelectionStart = .Text.Length

            End If

        End With
    End Sub

    Private Sub txtPath_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPath.SizeChanged
        'vertical shift
        With txtPath
            ' Same end-of-text scrolling as txtNowPlayingEdit; it keeps any user selection.
            If .SelectionLength = 0 Then
                .SelectionStart = 0
                .SelectionStart = .Text.Length

            End If

        End With
    End Sub

    Private Sub txtFolderOut_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolderOut.SizeChanged
        'vertical shift
        With txtFolderOut
            If .SelectionLength = 0 Then
                .SelectionStart = 0
                .SelectionStart = .Text.Length

            End If

        End With
    End Sub

    Private Sub Option_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option3.CheckedChanged, Option2.CheckedChanged, Option1.CheckedChanged, Option4.CheckedChanged, Option5.CheckedChanged
        ' CheckedChanged fires for the button being unchecked too. Only the newly checked one goes
        ' on, so the mode switch runs once.
        If Not CType(eventSender, RadioButton).Checked Then
            Exit Sub
        End If

        ' lastOperMode must be taken before operMode changes, because startOperMode() uses it to
        ' tear down the old mode.
        lastOperMode = operMode 'for the next check

        Select Case True
            Case eventSender Is Option1
                operMode = "m"
            Case eventSender Is Option2
                operMode = "v"
            Case eventSender Is Option3
                operMode = "i"
            Case eventSender Is Option4
                operMode = "p"
            Case eventSender Is Option5
                operMode = "b"
        End Select

        startOperMode() 'set up the mode

        startSelecOrFirstFile(False)
        resetPlayFlowCycle()

        ' The list gets focus when the setting asks for it or when select mode is off.
        If SettingsFrm.changeFocusToList <> 0 OrElse Not modeSelect Then
            List_Focus()
        End If

    End Sub

    Private Sub startOperMode(ByVal op As String)
        lastOperMode = operMode 'for the next check

        Dim auto1 As Boolean = Option1.AutoCheck
        Dim auto2 As Boolean = Option2.AutoCheck
        Dim auto3 As Boolean = Option3.AutoCheck
        Dim auto4 As Boolean = Option4.AutoCheck
        Dim auto5 As Boolean = Option5.AutoCheck

        ' AutoCheck is turned on so that setting Checked also unchecks the other options. It is
        ' put back afterwards. If the option was not checked before, setting it raises
        ' CheckedChanged, and Option_CheckedChanged runs the full mode switch.
        Option1.AutoCheck = True
        Option2.AutoCheck = True
        Option3.AutoCheck = True
        Option4.AutoCheck = True
        Option5.AutoCheck = True

        Select Case op
            Case "m"
                Option1.Checked = True

            Case "v"
                Option2.Checked = True

            Case "i"
                Option3.Checked = True

            Case "p"
                Option4.Checked = True

            Case "b"
                Option5.Checked = True

            Case Else
                Option3.Checked = True
                ' Any unknown mode code falls back to image mode.
                op = "i"

        End Select

        Option1.AutoCheck = auto1
        Option2.AutoCheck = auto2
        Option3.AutoCheck = auto3
        Option4.AutoCheck = auto4
        Option5.AutoCheck = auto5

        operMode = op
    End Sub

    Private Sub startOperMode()
        ' This is paired with the ResumeLayout at the end, so every path through the method has to
        ' reach it.
        Me.SuspendLayout()

        'disabling the timers that check if the media is changing
        checkMediaEndedTimer.Stop()
        updateMediaCurTimeTimer.Stop()
        commandsToCtrlsTimer.Stop()
        toggleSlideShow(False)

        'forcing time position
        lastMediaFileCurPos = ""
        lastMediaRemainTime = ""
        lastMediaShowState = ""
        ' With the duration at 0, the time cursor's maximum becomes 0 as well.
        mediaDuration = 0
        playRate = 1
        mediaTag = New MediaTags.MediaTag(0)

        'restoring the remain time
        If useTimeCursor Then
            mainTimeCursor.setMaxPos(mediaDuration)
        End If

        'clearing the actions by mode

        'art Images
        Image4.Enabled = False
        Image4.Visible = False
        Image5.Enabled = False
        Image5.Visible = False

        'controls images
        logoImages3D.Visible = False
        ' The logos are parked at OutOfScreen. Image1_LocationChanged treats Top > 0 as shown.
        logoImages3D.Location = OutOfScreen
        logoVideos3D.Visible = False
        logoVideos3D.Location = OutOfScreen

        ' Only music and video mode show the Stop and Play taskbar buttons again.
        ToolBarStop.Visible = False
        ToolBarPlay.Visible = False

        'disabling or clearing the old mode
        Select Case lastOperMode
            ' The old mode is torn down only when the new mode differs. Moving between music and
            ' video keeps the player enabled, and the cases below stop and clear it anyway.
            Case "m", "v"
                If operMode <> "m" AndAlso operMode <> "v" Then
                    WindowsMediaPlayer1.Visible = False
                    WindowsMediaPlayer1.Ctlcontrols.stop()
                    WindowsMediaPlayer1.close()
                    WindowsMediaPlayer1.currentPlaylist.clear()
                    WindowsMediaPlayer1.Ctlenabled = False
                    adjustShowArtMode(False) 'is also disabled in image mode and is "adjusted from there"


                End If

            Case "i"
                If operMode <> "i" Then
                    Image1.Visible = False
                    closeImage()
                    Image1.Enabled = False
                End If

            Case "p"
                If operMode <> "p" Then
                    If PDFmodeIsActive Then

                        PanelForPDF.Enabled = False
                        If useEdgeWebViewer Then

                            WebViewEdgePDF.Visible = False
                            WebViewEdgePDF.Stop()
                        Else
                            WebViewIePDF.Visible = False
                            WebViewIePDF.Stop()

                        End If

                        PanelForPDF.Visible = False
                    End If
                End If

            Case "b"
                If operMode <> "b" Then
                    PanelForBrowser.Enabled = False
                    Select Case True
                        ' Only the first visible viewer is handled. Modified text is saved before
                        ' the box is cleared, so edits are kept.
                        Case TextBox1.Visible
                            With TextBox1
                                If .Modified Then
                                    TextBoxSaveText()
                                End If

                                .Visible = False
                                .Clear()

                            End With

                            PanelForBrowser.BorderStyle = BorderStyle.None
                            PanelForBrowser.BackColor = PanelForPDF.BackColor

                        Case WebViewEdge.Visible
                            With WebViewEdge
                                .Visible = False
                                .Stop()
                                .Source = New Uri(blankPage)
                            End With

                        Case WebViewIe.Visible
                            With WebViewIe
                                .Visible = False
                                .Stop()
                                .Navigate(blankPage)
                            End With
                    End Select

                    PanelForBrowser.Visible = False
                    nowShowingURLFlag = False
                End If

        End Select

        ' The 3D-only filter survives only into video and image mode.
        If operMode = "m" OrElse operMode = "p" OrElse operMode = "b" Then
            modeOnlyMedia3D = False
        End If
        Select Case operMode
            Case "m"
                WindowsMediaPlayer1.Ctlenabled = True
                WindowsMediaPlayer1.Ctlcontrols.stop()
                WindowsMediaPlayer1.close()
                WindowsMediaPlayer1.currentPlaylist.clear()
                adjustPattern()
                ' The file list is read from the new folder first, and then the watcher is pointed
                ' at the same folder.
                File1.Path = folderInPath 'reading the files in the new folder, to obtain the selection
                checkFilesChangesFSW.Path = folderInPath
                'reset the display of the image mode
                adjustShowArtMode(False)
                updateAlbumArtImage(True, False)
                WindowsMediaPlayer1.Visible = True

                ToolBarStop.Visible = True
                ToolBarPlay.Visible = True

            Case "v"
                WindowsMediaPlayer1.Ctlenabled = True
                WindowsMediaPlayer1.Ctlcontrols.stop()
                WindowsMediaPlayer1.close()
                WindowsMediaPlayer1.currentPlaylist.clear()
                WindowsMediaPlayer1.stretchToFit = True
                adjustPattern()
                File1.Path = folderInPath 'reading the files in the new folder, to obtain the selection
                checkFilesChangesFSW.Path = folderInPath
                'reset the display of the video mode
                adjustShowArtMode(False)
                WindowsMediaPlayer1.Visible = True

                ToolBarStop.Visible = True
                ToolBarPlay.Visible = True

            Case "i"
                Image1.Enabled = True
                closeImage()
                Image1.SizeMode = PictureBoxSizeMode.Zoom
                Image1.BorderStyle = BorderStyle.None
                adjustPattern()
                File1.Path = folderInPath 'reading the files in the new folder, to obtain the selection
                checkFilesChangesFSW.Path = folderInPath
                Image1.Visible = True

            Case "p"
                ' PDF mode is set up only when PDFmodeIsActive; otherwise entering it changes
                ' nothing here.
                If PDFmodeIsActive Then
                    PanelForPDF.Enabled = False

                    WebViewEdgePDF.Visible = False
                    WebViewEdgePDF.Stop()
                    WebViewIePDF.Visible = False
                    WebViewIePDF.Stop()

                    adjustPattern()
                    File1.Path = folderInPath 'reading the files in the new folder, to obtain the selection
                    checkFilesChangesFSW.Path = folderInPath

                    ' Of all the modes, only PDF and browser mode start commandsToCtrlsTimer
                    ' again.
                    commandsToCtrlsTimer.Start()

                    PanelForPDF.Visible = False
                End If

            Case "b"
                If TextBox1.Visible AndAlso TextBox1.Modified Then
                    TextBoxSaveText()
                End If

                TextBox1.Visible = False
                TextBox1.Clear()
                PanelForBrowser.BorderStyle = BorderStyle.None
                PanelForBrowser.BackColor = PanelForPDF.BackColor
                PanelForBrowser.Enabled = False

                WebViewEdge.Visible = False
                WebViewEdge.Stop()

                WebViewIe.Visible = False
                WebViewIe.Stop()

                nowShowingURLFlag = False
                adjustPattern()
                File1.Path = folderInPath 'reading the files in the new folder, to obtain the selection
                checkFilesChangesFSW.Path = folderInPath
                commandsToCtrlsTimer.Start()
                PanelForBrowser.Visible = False


        End Select


        Dim readFolderTT As String = readFolderTooltip
        'remaneR tooltip       
        Dim renameTT As String
        Select Case operMode
            Case "i"
                renameTT = renameTooltipImages

            Case "m", "v"
                renameTT = renameTooltip & vbCrLf & renameTooltipMusVid

            Case Else
                renameTT = renameTooltip

        End Select

        ' With tooltips off, the texts are kept in Tag so they can be applied later without
        ' rebuilding them.
        If modeShowTooltips Then
            ToolTip1.SetToolTip(Frame1, readFolderTT)
            ToolTip1.SetToolTip(Frame1.label, readFolderTT)
            ToolTip1.SetToolTip(Frame2, renameTT)
            ToolTip1.SetToolTip(Frame2.label, renameTT)
        Else
            Frame1.Tag = readFolderTT
            Frame1.label.Tag = readFolderTT
            Frame2.Tag = renameTT
            Frame2.label.Tag = renameTT
        End If

        Select Case operMode
            Case "m", "v"
                fileListTooltip = mediaListTooltip
            Case "i"
                fileListTooltip = imageListTooltip
            Case "p"
                fileListTooltip = PDFListTooltip
            Case "b"
                fileListTooltip = urlListTooltip

        End Select

        modeWinScrSize = False
        refreshSelectedFileFrame(False)

        'set the fullscreen max status for the arriving mode
        maxFullScreeMode = If(operMode <> "i", FullScreenModes.modeFullScreenOverTopFolders, FullScreenModes.fullScreen)

        'adjust full screen
        If fullScreenMode < maxFullScreeMode Then

            ' The full-screen cap is 3 in image mode and 2 elsewhere. A level below the cap steps
            ' upward next.
            isFullScreeModeAscend = True
        End If

        ' A level above the new cap is clamped. Leaving image mode at level 3 for video gives 2.
        If fullScreenMode > maxFullScreeMode Then
            fullScreenMode = maxFullScreeMode

        End If

        ' Only levels above 1 need the full-screen redraw.
        If fullScreenMode > FullScreenModes.modeTopFolders Then
            fullScreenDrawRefresh()
        End If

        ' refreshTreeLists runs after layout resumes, so the forced redraw uses the final layout.
        Me.ResumeLayout()
        refreshTreeLists(True) 'force redraw
    End Sub

End Class
