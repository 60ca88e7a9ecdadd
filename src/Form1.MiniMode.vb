' Switches Form1 between its layouts and working modes: playback rate, full-screen help text, a
' compact mini mode, list width in the top-folders layout, selection mode, border and topmost
' toggles, auto play, swapping and locking of the input and output folders, and the tool forms.
' The methods share the form's mode flags, chiefly operMode ("i", "v", "m", "p", "b"),
' modeMiniMode, modeSelect and fullScreenMode, and each toggle flips a flag and then re-lays out
' the controls. Some steps come in pairs and must run in order: saveAndTurnOffImage before
' restoreImage, saveAndTurnOffAnchors before restoreAnchors, and LockWindowUpdate(Handle) before
' LockWindowUpdate(IntPtr.Zero). formHideBorder and formShowBorder move the window by the border
' sizes that toggleMiniMode measures when it enters mini mode.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports Microsoft.VisualBasic

Imports System.Runtime.InteropServices

Imports System.IO

Imports Microsoft.WindowsAPICodePack
Imports WMPLib
Imports Microsoft.Web.WebView2

Partial Friend Class Form1
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Maps "s", "n" or "f" to a rate, with separate slow and fast rates for video and music; for
    ''' example "f" with operMode "m" gives fastPlayRateMusic. For "s" or "f" in any other operMode,
    ''' or for an unknown code, playRate keeps its previous value but is still applied below.
    ''' </summary>
    Private Sub setPlayRate(ByVal rateStr As String)
        Select Case rateStr
            Case "s"
                Select Case operMode
                    Case "v"
                        playRate = slowPlayRateVideo
                    Case "m"
                        playRate = slowPlayRateMusic
                End Select
            Case "n"
                playRate = 1
            Case "f"
                Select Case operMode
                    Case "v"
                        playRate = fastPlayRateVideo
                    Case "m"
                        playRate = fastPlayRateMusic
                End Select
        End Select

        ' When the player reports no Rate support, playRate falls back to 1 so the labels show
        ' normal speed, and the player's own rate is left alone.
        If WindowsMediaPlayer1.settings.isAvailable("Rate") Then
            WindowsMediaPlayer1.settings.rate = playRate
        Else
            playRate = 1.0#
        End If

        refreshMediaLabels(True)

    End Sub

    ''' <summary>
    ''' Works as a toggle: if help is already showing, refreshMediaLabels(True) is called instead of
    ''' building the help. Otherwise the text is assembled per operMode, copied to the right label
    ''' and mediaLabelShowingHelp is set.
    ''' </summary>
    Private Sub showHelpFullScreen()

        If mediaLabelShowingHelp Then
            refreshMediaLabels(True)
        Else
            ' Details must be visible to carry the help text; if they already are, the four 3D
            ' warning labels are hidden so they do not sit over it.
            If Not modeShowMediaDetails Then
                toggleMediaLabels(True)
            Else
                WarningOn3Dactive = False
                leftWarnOnLabel.Visible = False
                rightWarnOnLabel.Visible = False
                WarningOff3Dactive = False
                leftWarnOffLabel.Visible = False
                rightWarnOffLabel.Visible = False

            End If

            Select Case operMode
                Case "i"
                    ' Help3D1 is added whenever modeOnlyMedia3D is set, and Help3D2 only for a 3D
                    ' image. In top-bottom display the text is split: the first part goes in
                    ' fileDetailsLabel, and the 2D2/3D part goes in the _TB pair, which both get
                    ' the same text and are brought to the front.
                    If modeOnlyMedia3D Then
                        If mode3DImage Then
                            If modeTopBotDisplay Then
                                fileDetailsLabel.Text =
                                    mediaLabelHelpAllModes & If(modeSelect, mediaLabelHelpSelecAllModes, "") & mediaLabelHelp2D1
                                fileDetailsLabel_TB.Text = mediaLabelHelp2D2 & mediaLabelHelp3D1 & mediaLabelHelp3D2
                                fileDetailsLabelRight_TB.Text = fileDetailsLabel_TB.Text

                                fileDetailsLabel_TB.BringToFront()
                                fileDetailsLabelRight_TB.BringToFront()

                                fileDetailsLabel_TB.Visible = True
                                fileDetailsLabelRight_TB.Visible = True
                            Else
                                fileDetailsLabel.Text = vbCrLf & mediaLabelHelpAllModes & If(modeSelect, mediaLabelHelpSelecAllModes, "") & mediaLabelHelp2D1 &
                                    vbCrLf & mediaLabelHelp2D2 & mediaLabelHelp3D1 & mediaLabelHelp3D2 & vbCrLf
                            End If
                        Else
                            fileDetailsLabel.Text = vbCrLf & mediaLabelHelpAllModes & If(modeSelect, mediaLabelHelpSelecAllModes, "") & mediaLabelHelp2D1 &
                                vbCrLf & mediaLabelHelp2D2 & mediaLabelHelp3D1 & vbCrLf
                        End If
                    Else
                        fileDetailsLabel.Text = vbCrLf & mediaLabelHelpAllModes & If(modeSelect, mediaLabelHelpSelecAllModes, "") & mediaLabelHelp2D1 &
                            vbCrLf & mediaLabelHelp2D2 & vbCrLf
                    End If
                Case "v"
                    If modeOnlyMedia3D Then
                        ' The top-bottom split matches the image case: the general and video help
                        ' stay in fileDetailsLabel, and the player commands go to the left and
                        ' right _TB labels.
                        If modeTopBotDisplay Then
                            fileDetailsLabel.Text = mediaLabelHelpAllModes & If(modeSelect, mediaLabelHelpSelecAllModes, "") &
                                                     mediaLabelHelpVideo2D1 & mediaLabelHelpVideo2D3
                            fileDetailsLabel_TB.Text = mediaLabelHelpPlayerCmds1 & mediaLabelHelpPlayerCmds1Video &
                                                        vbCrLf & mediaLabelHelpPlayerCmds2
                            fileDetailsLabelRight_TB.Text = fileDetailsLabel_TB.Text
                            fileDetailsLabel_TB.BringToFront()
                            fileDetailsLabelRight_TB.BringToFront()
                            fileDetailsLabel_TB.Visible = True
                            fileDetailsLabelRight_TB.Visible = True
                        Else
                            Dim auxStr As String = vbCrLf & mediaLabelHelpAllModes & If(modeSelect, mediaLabelHelpSelecAllModes, "") &
                                mediaLabelHelpVideo2D1
                            If Not modeOnlyMedia3D Then auxStr &= mediaLabelHelpVideo2D2
                            auxStr &= mediaLabelHelpVideo2D3 &
                                vbCrLf & mediaLabelHelpPlayerCmds1 &
                                mediaLabelHelpPlayerCmds1Video & vbCrLf & mediaLabelHelpPlayerCmds2 & vbCrLf
                            fileDetailsLabel.Text = auxStr
                        End If
                    Else
                        Dim auxStr As String = vbCrLf & mediaLabelHelpAllModes & If(modeSelect, mediaLabelHelpSelecAllModes, "") &
                                mediaLabelHelpVideo2D1
                        ' Video2D2 is added only when not in 3D-only mode; otherwise the text is
                        ' the same single block as the 3D non-top-bottom case.
                        If Not modeOnlyMedia3D Then auxStr &= mediaLabelHelpVideo2D2
                        auxStr &= mediaLabelHelpVideo2D3 &
                            vbCrLf & mediaLabelHelpPlayerCmds1 &
                            mediaLabelHelpPlayerCmds1Video & vbCrLf & mediaLabelHelpPlayerCmds2 & vbCrLf
                        fileDetailsLabel.Text = auxStr
                    End If
                ' Music has no 3D variant; the selection help gets an extra line break of its own.
                Case "m"
                    fileDetailsLabel.Text = vbCrLf & mediaLabelHelpAllModes & If(modeSelect, mediaLabelHelpSelecAllModes & vbCrLf, "") & vbCrLf &
                                            mediaLabelHelpPlayerCmds1 & vbCrLf & mediaLabelHelpPlayerCmds2 & vbCrLf
            End Select
            ' For operMode values with no case above ("p", "b"), fileDetailsLabel keeps its
            ' current text, and that text is still mirrored and flagged as help.
            fileDetailsLabelRight.Text = fileDetailsLabel.Text
            mediaLabelShowingHelp = True
        End If

    End Sub

    ''' <summary>
    ''' Turns all-across shuffle off if it is on before resetting the play flow cycle, then
    ''' refreshes the art tags, the list frame and the labels.
    ''' </summary>
    Private Sub updatePlayInPlayByState()

        If shuffleAllAcross Then toggleAllAcrossShuffle()
        resetPlayFlowCycle()
        If showArtImage Then ArtLabel.Text = getArtTags()
        updateListFrame()
        refreshMediaLabels(True)

    End Sub

    ''' <summary>
    ''' When nowShowingURLFlag is set, the flag and status suffix are cleared, Frame2 gets its base
    ''' caption back and the edit box is reloaded from txtNowPlaying, so the rename starts from that
    ''' text. Focus is requested only on an enabled box.
    ''' </summary>
    Private Sub prepareRename()

        If nowShowingURLFlag Then
            nowShowingURLFlag = False
            textSuffixStatusLabel = ""
            Frame2.Text = textBaseStatusLabel
            txtNowPlayingEdit.Text = txtNowPlaying.Text
        End If
        If txtNowPlayingEdit.Enabled Then txtNowPlayingEdit.Focus()

    End Sub

    Private Sub toggleTooltips()
        Dim aux = Not modeShowTooltips

        modeShowTooltips = aux
        changeFormTooltips(Me, aux)

    End Sub

    Private Sub cmdMode1ToggleLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMode1ToggleLayout.Click

        toggleMode1Layout()

    End Sub

    Private Sub cmdMode1IncListWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMode1IncListWidth.Click

        incMode1ListWidth()

    End Sub

    Private Sub cmdMode1DecListWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMode1DecListWidth.Click

        decMode1ListWidth()

    End Sub

    ''' <summary>
    ''' Only acts in the top-folders layout. Repaint of the window is locked for the whole relayout
    ''' and released at the end; an early exit between the two LockWindowUpdate calls would leave
    ''' the window locked. The button arrow shows which side the list is on.
    ''' </summary>
    Private Sub toggleMode1Layout()

        If fullScreenMode <> FullScreenModes.modeTopFolders Then Exit Sub

        showListOnRight = Not showListOnRight
        Dim result As Boolean = LockWindowUpdate(Handle)
        cmdMode1ToggleLayout.Text = If(showListOnRight, "↙", "↗")
        adjMode1Layout()
        If modeWinScrSize Then updateSelectedFileFrame()
        adjustShowArtMode()
        List_Focus()
        result = LockWindowUpdate(IntPtr.Zero)

    End Sub

    ''' <summary>
    ''' Grows the right-hand list by one step, up to two thirds of the form's outer width. Example:
    ''' Width 1200 gives a limit of 1200*2\3 = 800, so 780 plus a step of 50 is clamped to 800.
    ''' </summary>
    Private Sub incMode1ListWidth()

        If Not showListOnRight Then Exit Sub

        rightListWidth += stepListWidth
        Dim maxListWidth As Integer = (Width * 2) \ 3
        If rightListWidth > maxListWidth Then rightListWidth = maxListWidth
        updateListPlayersWidth()

    End Sub

    ''' <summary>
    ''' Shrinks by one step, no lower than minListWidth; like the increase, it does nothing while
    ''' the list is on the left.
    ''' </summary>
    Private Sub decMode1ListWidth()

        If Not showListOnRight Then Exit Sub

        rightListWidth -= stepListWidth
        If rightListWidth < minListWidth Then rightListWidth = minListWidth
        updateListPlayersWidth()

    End Sub

    ''' <summary>
    ''' The player area is the form width minus the list width, and Frame3 is placed at its right
    ''' edge. Example: Width 1200 and rightListWidth 400 give playerWidth 800 and Frame3.Left 800.
    ''' Frame3's size and location are stored for later restores, and every media surface gets the
    ''' player width, with the active PDF viewer 2 px narrower than its panel.
    ''' </summary>
    Private Sub updateListPlayersWidth()

        Dim playerWidth As Integer

        Dim result As Boolean = LockWindowUpdate(Handle)
        playerWidth = Width - rightListWidth
        Frame3.Width = rightListWidth
        Frame3.Left = playerWidth
        lastMode1Frame3Size = Frame3.Size
        lastMode1Frame3Loc = Frame3.Location

        WindowsMediaPlayer1.Width = playerWidth
        Image1.Width = playerWidth
        Image4.Width = playerWidth
        Image5.Width = playerWidth
        PanelForPDF.Width = playerWidth
        If PDFmodeIsActive Then
            If useEdgeWebViewer Then
                WebViewEdgePDF.Width = PanelForPDF.Width - 2
            Else
                WebViewIePDF.Width = PanelForPDF.Width - 2
            End If
        End If
        PanelForBrowser.Width = playerWidth
        If modeWinScrSize Then updateSelectedFileFrame()
        adjustShowArtMode()
        result = LockWindowUpdate(IntPtr.Zero)

    End Sub

    ''' <summary>
    ''' Ignored in mini mode. Turning selection off also drops the number-key selector and rebuilds
    ''' the full-screen labels from the last media values.
    ''' </summary>
    Private Sub toggleModeSelect()

        If modeMiniMode Then Exit Sub

        modeSelect = Not modeSelect

        Me.SuspendLayout()

        If Not modeSelect Then
            useNumKeysAsSelector = False
            updateFullscreenMediaLabels(lastMediaFilePath, lastMediaFileName, lastMediaFileDetails)
        End If
        refreshAppTitle()

        ' Relies on the enum order: only modes below full-screen-over-top-folders show Frame4. In
        ' normal screen Frame3 gives up Frame4's height when selection turns on and takes it back
        ' when it turns off, so each toggle must run both ways to keep the heights balanced.
        ' Frame4.Enabled follows modeSelect in every mode.
        If fullScreenMode < FullScreenModes.modeFullScreenOverTopFolders Then
            Select Case fullScreenMode
                Case FullScreenModes.modeNormalScreen
                    If modeSelect Then
                        Frame3.Height -= Frame4.Height
                    Else
                        Frame3.Height += Frame4.Height
                    End If
                Case FullScreenModes.modeTopFolders
                    adjMode1Layout(True)
                    If modeWinScrSize Then updateSelectedFileFrame()
            End Select
            If modeSelect Then updateSelecBtnsFrame()
            Frame4.Visible = modeSelect
        End If
        Frame4.Enabled = modeSelect
        List_Focus()
        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Each tool toggle called with False forces its flag off and hides its form.
    ''' </summary>
    Private Sub closeProcForms()

        If modeMatchPaths Then toggleMatchPaths(False)
        If modeFindDups Then toggleFindDups(False)
        If modeOrgNames Then toggleOrgNames(False)
        If modeFolderTree Then toggleFolderTree(False)

    End Sub

    ''' <summary>
    ''' Flips between the full layout and mini mode, where only the media surfaces fill the client
    ''' area. keepHide skips restoring the maximized state and the final Show.
    ''' </summary>
    Private Sub toggleMiniMode(Optional ByVal keepHide As Boolean = False)

        ' Leaves full screen first by calling fullScreen(True) until the state clears; if that
        ' lands in mini mode, the call stops there and mini mode stays on.
        If fullScreenState Then
            While fullScreenState
                fullScreen(True)
            End While
            If modeMiniMode Then Exit Sub
        End If

        ' The maximized state is remembered separately for each mode, and the window is made
        ' normal because the sizes below assume a normal window.
        If modeMiniMode Then
            lastFormMiniModeMaximized = (WindowState = FormWindowState.Maximized)
        Else
            lastFormMaximized = (WindowState = FormWindowState.Maximized)
        End If
        If WindowState = FormWindowState.Maximized Then
            Me.SuspendLayout()
            WindowState = FormWindowState.Normal
            Me.ResumeLayout()
        End If

        ' A window that is still not normal, such as a minimized one, or a window docked on the
        ' desktop, aborts the switch after the maximized flag was recorded.
        If WindowState <> FormWindowState.Normal OrElse dockedOnDesktop() Then Exit Sub

        ' Leaving mini mode remembers its border and topmost settings for the next entry, then
        ' clears TopMost and restores the border while the form stays hidden. Entering mini mode
        ' closes the tool forms and clears the destination folder check unless numeric-key
        ' selection is active.
        If modeMiniMode Then
            lastMiniModeBorderHidden = formBorderHidden
            lastMiniModeTopMost = TopMost
            TopMost = False
            If formBorderHidden Then formShowBorder(True)
            If modeFolderTree Then toggleFolderTree(False)
            labelTree.Visible = True
        Else
            closeProcForms()
            If Not modeSelect OrElse Not useNumKeysAsSelector Then chkUseDestFolder.Checked = False
            labelTree.Visible = False
        End If

        lastTreeWindowWidth = 0
        modeMiniMode = Not modeMiniMode

        ' The displayed image is detached during the relayout and put back by restoreImage at the
        ' end.
        saveAndTurnOffImage()

        Me.SuspendLayout()

        Frame5.Enabled = Not modeMiniMode
        ' Image4 shows only in music mode with showAlbumArt at 0 and an empty file list.
        Image4.Visible = operMode = "m" AndAlso SettingsFrm.showAlbumArt = 0 AndAlso File1.Items.Count = 0

        ' Leaving mini mode stores its size and location for the next entry, then puts back the
        ' positions, anchors, visibility and minimum size of the full layout.
        If Not modeMiniMode Then

            ArtLabel.Visible = False
            Image2.Visible = False

            lastMiniModeSize = Me.Size
            lastMiniModeLoc = Me.Location
            existLastMiniModePos = True

            restoreFormPositions()
            restoreAnchors()

            changeFormVisibility(Me, True)
            MinimumSize = lastForm1MinSize
            adjustShowArtMode(False)
            chkTreeAllFiles.Visible = True

        Else
            ' Anchors are cleared so that resizing the form does not drag the hidden controls, and
            ' Frame3 is moved off screen.
            saveFormPositions()
            saveAndTurnOffAnchors()

            changeFormVisibility(Me, False)
            Frame3.Location = OutOfScreen

            ' Border sizes come from Size minus ClientSize, and formBordersLRBottom is one side's
            ' thickness. Example: 816x639 outside and 800x600 client give 16, 39 and 8.
            formBordersWidth = Size.Width - ClientSize.Width
            formBordersHeight = Size.Height - ClientSize.Height
            formBordersLRBottom = formBordersWidth \ 2
            lastForm1MinSize = MinimumSize
            ' The minimum client area is 230 px wide, and wmpHeightInArtMode high in music mode,
            ' else 100.
            MinimumSize = New Size(formBordersWidth + 230, formBordersHeight + If(operMode = "m", wmpHeightInArtMode, 100))

            ' On the first entry the form is sized to Image1 plus borders. Later entries restore
            ' the last mini size and location and resize every surface to the client area, with
            ' Image4 and Image5 leaving wmpHeightInArtMode at the bottom.
            If Not existLastMiniModePos Then
                Me.Size = New Size(Image1.Size.Width + formBordersWidth,
                                 Image1.Size.Height + formBordersHeight)
            Else
                Me.Size = lastMiniModeSize
                Me.Location = lastMiniModeLoc
                Dim newWidth As Integer = Me.Width - formBordersWidth, newHeight As Integer = Me.Height - formBordersHeight
                Image1.Size = New Size(newWidth, newHeight)
                WindowsMediaPlayer1.Size = New Size(newWidth, newHeight)
                Image4.Size = New Size(newWidth, newHeight - wmpHeightInArtMode)
                Image5.Size = New Size(newWidth, newHeight - wmpHeightInArtMode)
                PanelForPDF.Size = New Size(newWidth, newHeight)
                PanelForBrowser.Size = New Size(newWidth, newHeight)
            End If
            Image1.Location = New Point(0, 0)
            WindowsMediaPlayer1.Location = New Point(0, 0)
            Image4.Location = New Point(0, 0)
            Image5.Location = New Point(0, 0)
            PanelForPDF.Location = New Point(0, 0)
            PanelForBrowser.Location = New Point(0, 0)

            adjustShowArtMode(False)

            ' Border and topmost settings remembered from the last mini session are applied again.
            formBorderHidden = lastMiniModeBorderHidden
            If formBorderHidden Then formHideBorder()
            TopMost = lastMiniModeTopMost

            chkTreeAllFiles.Visible = False

        End If
        refreshAppTitle()
        refreshMediaLabels()

        Me.ResumeLayout()

        ' DoEvents lets queued layout and paint messages run before maximizing and showing. Each
        ' maximized flag is cleared once applied, so it is used a single time.
        Application.DoEvents()
        If Not keepHide Then
            If modeMiniMode Then
                If lastFormMiniModeMaximized Then
                    WindowState = FormWindowState.Maximized
                    lastFormMiniModeMaximized = False
                End If
            Else
                If lastFormMaximized Then
                    WindowState = FormWindowState.Maximized
                    lastFormMaximized = False
                End If
            End If
            Show()
        End If

        restoreImage()
        List_Focus()

    End Sub

    ''' <summary>
    ''' Only in mini mode; the new value is remembered so the next mini session applies it again.
    ''' </summary>
    Private Sub toggleMiniModeTopMost()

        If modeMiniMode Then
            TopMost = Not TopMost
            lastMiniModeTopMost = TopMost
        End If

    End Sub

    ''' <summary>
    ''' Only in mini mode; the state is stored in lastMiniModeBorderHidden for the next entry.
    ''' </summary>
    Private Sub toggleMiniModeHideBorder()

        If Not modeMiniMode Then Exit Sub

        formBorderHidden = Not formBorderHidden
        If formBorderHidden Then
            formHideBorder()
        Else
            formShowBorder()
        End If
        lastMiniModeBorderHidden = formBorderHidden

    End Sub

    ''' <summary>
    ''' Must be paired with restoreAnchors; calling it twice without a restore overwrites the saved
    ''' anchors with None.
    ''' </summary>
    Private Sub saveAndTurnOffAnchors()

        lastAnchorFrame1 = Frame1.Anchor
        lastAnchorFrame2 = Frame2.Anchor
        lastAnchorFrame3 = Frame3.Anchor
        lastAnchorFrame4 = Frame4.Anchor
        lastAnchorFrame5 = Frame5.Anchor
        lastAnchorFrame6 = Frame6.Anchor
        lastAnchorcmdBrowse = cmdBrowse.Anchor
        lastAnchorcmdBrowseFolderOut = cmdBrowseFolderOut.Anchor
        lastAnchorcmdMenu = cmdMenu.Anchor
        lastAnchorcmdSizeMode = cmdSizeMode.Anchor
        lastAnchorcmdSetButtons = cmdSetButtons.Anchor
        lastAnchorcmdPrevFold = cmdPrevFold.Anchor
        lastAnchorcmdNextFold = cmdNextFold.Anchor

        Frame1.Anchor = AnchorStyles.None
        Frame2.Anchor = AnchorStyles.None
        Frame3.Anchor = AnchorStyles.None
        Frame4.Anchor = AnchorStyles.None
        Frame5.Anchor = AnchorStyles.None
        Frame6.Anchor = AnchorStyles.None
        cmdBrowse.Anchor = AnchorStyles.None
        cmdBrowseFolderOut.Anchor = AnchorStyles.None
        cmdMenu.Anchor = AnchorStyles.None
        cmdSizeMode.Anchor = AnchorStyles.None
        cmdSetButtons.Anchor = AnchorStyles.None
        cmdPrevFold.Anchor = AnchorStyles.None
        cmdNextFold.Anchor = AnchorStyles.None

    End Sub

    Private Sub restoreAnchors()

        Frame1.Anchor = lastAnchorFrame1
        Frame2.Anchor = lastAnchorFrame2
        Frame3.Anchor = lastAnchorFrame3
        Frame4.Anchor = lastAnchorFrame4
        Frame5.Anchor = lastAnchorFrame5
        Frame6.Anchor = lastAnchorFrame6
        cmdBrowse.Anchor = lastAnchorcmdBrowse
        cmdBrowseFolderOut.Anchor = lastAnchorcmdBrowseFolderOut
        cmdMenu.Anchor = lastAnchorcmdMenu
        cmdSizeMode.Anchor = lastAnchorcmdSizeMode
        cmdSetButtons.Anchor = lastAnchorcmdSetButtons
        cmdPrevFold.Anchor = lastAnchorcmdPrevFold
        cmdNextFold.Anchor = lastAnchorcmdNextFold

    End Sub

    ''' <summary>
    ''' The lastImageSaved guard keeps a second call from overwriting the stored image with Nothing.
    ''' The control is chosen from operMode, and for music from showArtImage (Image2 or Image4). Any
    ''' other operMode sets the flag without storing anything.
    ''' </summary>
    Private Sub saveAndTurnOffImage()

        If lastImageSaved Then Exit Sub

        Select Case operMode
            Case "m"
                If showArtImage Then
                    lastImage = Image2.Image
                    Image2.Image = Nothing
                    Image2.Refresh()
                Else
                    lastImage = Image4.Image
                    Image4.Image = Nothing
                    Image4.Refresh()
                End If
            Case "v"
                lastImage = Image5.Image
                Image5.Image = Nothing
                Image5.Refresh()
            Case "i"
                lastImage = Image1.Image
                Image1.Image = Nothing
                Image1.Refresh()
            Case "p"
                lastImage = PanelForPDF.BackgroundImage
                PanelForPDF.BackgroundImage = Nothing
                PanelForPDF.Refresh()
            Case "b"
                lastImage = PanelForBrowser.BackgroundImage
                PanelForBrowser.BackgroundImage = Nothing
                PanelForBrowser.Refresh()
        End Select
        lastImageSaved = True

    End Sub

    ''' <summary>
    ''' Uses the same operMode and showArtImage choice as saveAndTurnOffImage, so changing either in
    ''' between puts the image on a different control. Only Image1 is refreshed explicitly.
    ''' </summary>
    Private Sub restoreImage()

        Select Case operMode
            Case "m"
                If showArtImage Then
                    Image2.Image = lastImage
                Else
                    Image4.Image = lastImage
                End If
            Case "v"
                Image5.Image = lastImage
            Case "i"
                Image1.Image = lastImage
                Image1.Refresh()
            Case "p"
                PanelForPDF.BackgroundImage = lastImage
            Case "b"
                PanelForBrowser.BackgroundImage = lastImage
        End Select
        lastImageSaved = False

    End Sub

    ''' <summary>
    ''' The selection caption is used when selecting outside mini mode or whenever number keys act
    ''' as the selector.
    ''' </summary>
    Private Sub refreshAppTitle()

        If (modeSelect AndAlso Not modeMiniMode) OrElse useNumKeysAsSelector Then
            mainFormCaption = mainFormCaptionSel
        Else
            mainFormCaption = mainFormCaptionMini
        End If
        Text = mainFormCaption

    End Sub

    ''' <summary>
    ''' The window is hidden while the style changes. It is moved right by one side border and down
    ''' by the title height (formBordersHeight minus the bottom border), so the client area keeps
    ''' its screen position. Example: at (100,100) with 8 and 39 it moves to (108,131).
    ''' formShowBorder applies the reverse shift.
    ''' </summary>
    Private Sub formHideBorder()

        Visible = False
        Me.SuspendLayout()
        FormBorderStyle = FormBorderStyle.None
        Location = New Point(Location.X + formBordersLRBottom, Location.Y + formBordersHeight - formBordersLRBottom)
        Me.ResumeLayout()
        Visible = True

    End Sub

    ''' <summary>
    ''' With keepHide the window stays invisible after the border returns, which toggleMiniMode
    ''' relies on until its final Show.
    ''' </summary>
    Private Sub formShowBorder(Optional ByVal keepHide As Boolean = False)

        Visible = False
        Me.SuspendLayout()
        FormBorderStyle = FormBorderStyle.Sizable
        Location = New Point(Location.X - formBordersLRBottom, Location.Y - formBordersHeight + formBordersLRBottom)
        Me.ResumeLayout()
        If Not keepHide Then
            Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Only for music and video. Turning it on plays a loaded item that is stopped, paused or
    ''' ready; turning it off pauses playback or scanning. The player's autoStart follows the flag.
    ''' </summary>
    Private Sub toggleAutoPlay()

        If operMode <> "m" AndAlso operMode <> "v" Then Exit Sub

        Dim state As WMPPlayState

        modeAutoPlay = Not modeAutoPlay
        WindowsMediaPlayer1.settings.autoStart = modeAutoPlay
        If modeAutoPlay Then
            If txtNowPlaying.Text <> "" Then
                state = WindowsMediaPlayer1.playState
                If state = WMPPlayState.wmppsStopped OrElse
                 state = WMPPlayState.wmppsPaused OrElse
                 state = WMPPlayState.wmppsReady Then
                    WindowsMediaPlayer1.Ctlcontrols.play()
                End If
            End If
        Else
            state = WindowsMediaPlayer1.playState
            If state = WMPPlayState.wmppsPlaying OrElse
                state = WMPPlayState.wmppsScanForward OrElse
                state = WMPPlayState.wmppsScanReverse Then
                WindowsMediaPlayer1.Ctlcontrols.pause()
            End If
        End If
        If showArtImage Then ArtLabel.Text = getArtTags()
        refreshSelectedFileFrame(True)

    End Sub

    ''' <summary>
    ''' processingSwap blocks nested calls while the Leave handlers apply the swapped texts.
    ''' </summary>
    Private Sub toggleSwapPaths()

        If processingSwap Then Exit Sub

        processingSwap = True
        If txtFolderOut.Enabled Then
            modeSwapPaths = Not modeSwapPaths
            ' Depth counts the separators in the part of folderInPath below folderInBasePath.
            ' Example: base "C:\M" and in "C:\M\A\B" leave "\A\B", which gives depth 2. It is
            ' stored for the direction being left.
            Dim auxStr As String = folderInPath.TrimEnd(pDSc).Replace(folderInBasePath.TrimEnd(pDSc), "")
            Dim deep As Integer = Len(auxStr) - Len(auxStr.Replace(pDSc, ""))
            If modeSwapPaths Then
                swapFolderInDepth = deep
            Else
                swapFolderOutDepth = deep
            End If
            Dim newFolder As String = txtFolderOut.Text

            txtFolderOut.Text = txtPath.Text
            txtFolderOut_Leave(Nothing, New System.EventArgs)

            txtPath.Text = newFolder
            txtPath_Leave(Nothing, New System.EventArgs)

            If modeLockCommonPaths Then
                Dim auxPath As String = folderInDiffPath
                folderInDiffPath = folderOutDiffPath
                folderOutDiffPath = auxPath
            End If

            ' The depth saved for the other direction is reused, but it drops to 0 when paths are
            ' locked and the parts after the two diff prefixes differ, ignoring case.
            Dim actDepth As Integer
            If modeSwapPaths Then
                actDepth = swapFolderOutDepth
            Else
                actDepth = swapFolderInDepth
            End If

            If actDepth > 0 AndAlso modeLockCommonPaths AndAlso
             folderInPath.Substring(folderInDiffPath.Length).ToLower <> folderOutPath.Substring(folderOutDiffPath.Length).ToLower Then
                actDepth = 0
            End If

            ' The new base is the new input folder walked up actDepth parents, stopping early at a
            ' root where GetDirectoryName returns nothing.
            Dim auxFold As String = newFolder
            For i As Integer = 1 To actDepth
                newFolder = IO.Path.GetDirectoryName(auxFold)
                If newFolder = "" Then Exit For
                auxFold = newFolder
            Next
            folderInBasePath = auxFold
            relatedFolders()
        End If
        processingSwap = False

    End Sub

    ''' <summary>
    ''' True only when the output box is enabled and the last folder names match, ignoring case,
    ''' after stripping the duplicate marker from the input name.
    ''' </summary>
    Private Function testPathLock() As Boolean

        If txtFolderOut.Enabled Then
            Dim foldInName As String = FileIO.FileSystem.GetName(folderInPath)
            Dim foldOutName As String = FileIO.FileSystem.GetName(folderOutPath)

            getDupFolderName(foldInName)
            Return foldInName.ToLower = foldOutName.ToLower
        End If
        Return False

    End Function

    ''' <summary>
    ''' "~" and "=" count as the same separator. A name that starts with one and has at least two
    ''' keeps the text between the first two: "~Rock~2" splits into "", "Rock", "2" and becomes
    ''' "Rock". "Rock~2" and "~Rock" are left unchanged.
    ''' </summary>
    Private Shared Sub getDupFolderName(ByRef folderName As String)

        Dim components() As String = folderName.Replace("~"c, "="c).Split("="c)

        If components.Count > 2 AndAlso components(0) = "" Then
            'duplicated folder, keep only initial part
            folderName = components(1)
        End If

    End Sub

    ''' <summary>
    ''' Unlocking clears both diff prefixes. Locking needs testPathLock; when the input is below its
    ''' base, the parents of both paths are used.
    ''' </summary>
    Private Sub toggleLockCommonPaths()

        If modeLockCommonPaths Then
            modeLockCommonPaths = False
            folderInDiffPath = ""
            folderOutDiffPath = ""
        Else
            If testPathLock() Then
                Dim lastFolderInPath, lastfolderOutPath As String
                If folderInPath.Length > folderInBasePath.Length Then
                    lastFolderInPath = FileIO.FileSystem.GetParentPath(folderInPath)
                    lastfolderOutPath = FileIO.FileSystem.GetParentPath(folderOutPath)
                Else
                    lastFolderInPath = folderInPath
                    lastfolderOutPath = folderOutPath
                End If
                ' The suffix is the input's part below the base; if the output ends with it, each
                ' prefix is its path minus the suffix. Example: base "C:\M", in "C:\M\A\B", out
                ' "D:\X\A\B" give parents "C:\M\A" and "D:\X\A", suffix "\A", prefixes "C:\M" and
                ' "D:\X".
                Dim suffixFold As String = lastFolderInPath.Substring(folderInBasePath.Length)
                If Strings.Right(lastfolderOutPath, suffixFold.Length).ToLower = suffixFold.ToLower Then
                    folderInDiffPath = lastFolderInPath.Substring(0, lastFolderInPath.Length - suffixFold.Length).TrimEnd(pDSc)
                    folderOutDiffPath = lastfolderOutPath.Substring(0, lastfolderOutPath.Length - suffixFold.Length).TrimEnd(pDSc)
                Else
                    folderInDiffPath = lastFolderInPath
                    folderOutDiffPath = lastfolderOutPath
                End If

                modeLockCommonPaths = True
            End If
        End If

        updateWriteFolderFrame()

    End Sub

    Private Sub updateWriteFolderFrame()

        Frame6.Text = writeFolderFrameCaption & If(modeLockCommonPaths, " " & ttUcLocked & " ", "")

    End Sub

    ''' <summary>
    ''' toggle False or mini mode forces the form closed; otherwise it flips, and an opened form is
    ''' placed at a fixed offset from this form.
    ''' </summary>
    Private Sub toggleOrgNames(Optional ByVal toggle As Boolean = True)

        If toggle AndAlso Not modeMiniMode Then
            modeOrgNames = Not modeOrgNames
        Else
            modeOrgNames = False
        End If

        If modeOrgNames Then
            frmOrgMedia.Location = New Point(Me.Location.X + X_OriginOffsetToolsForms, Me.Location.Y + Y_OriginOffsetToolsForms)
            frmOrgMedia.Show()
        Else
            frmOrgMedia.Hide()
        End If

    End Sub

    Private Sub toggleFindDups(Optional ByVal toggle As Boolean = True)

        If toggle AndAlso Not modeMiniMode Then
            modeFindDups = Not modeFindDups
        Else
            modeFindDups = False
        End If

        If modeFindDups Then
            frmFindDups.Location = New Point(Me.Location.X + X_OriginOffsetToolsForms, Me.Location.Y + Y_OriginOffsetToolsForms)
            frmFindDups.Show()
        Else
            frmFindDups.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Same toggle rules as the other tools, but the form is centered vertically in the working
    ''' area of the screen holding this form. Example: work area Y 0, height 1040 and a form 400
    ''' high give Y 320.
    ''' </summary>
    Private Sub toggleMatchPaths(Optional ByVal toggle As Boolean = True)

        If toggle AndAlso Not modeMiniMode Then
            modeMatchPaths = Not modeMatchPaths
        Else
            modeMatchPaths = False
        End If

        If modeMatchPaths Then
            Dim pathsHeight As Integer = frmMatchPaths.Height
            curScr = Screen.FromControl(Me)

            frmMatchPaths.Location = New Point(Me.Location.X + X_OriginOffsetToolsForms, curScr.WorkingArea.Y + (curScr.WorkingArea.Height - pathsHeight) \ 2)
            frmMatchPaths.Show()
        Else
            frmMatchPaths.Hide()
        End If

    End Sub

End Class
