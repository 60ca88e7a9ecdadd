Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.ComponentModel
Imports System.Text
Imports System.Web.HttpUtility
Imports System.Runtime.CompilerServices
Imports System.Net.Mime.MediaTypeNames
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Cryptography
Imports Microsoft.WindowsAPICodePack
Imports WMPLib

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ' driving mode - to cycle playing all media files, images only, or video only; or one media file only

    ' mode of image processing (zoom, parallax X steps, etc.)

    ' when 3D images display is in full screen (0 to not use fullscreen, 1 to display in window, 2 and 3 to display in fullscreen)

    ' main folder with media files

    ' main folder for output (destination of saved copies of pictures and movies)

    ' defines if number keys can be used to choose timer value (if not, they will serve to select folder with corresponding number)

    ' ** variables to store settings:

    ' are we currently in preview mode, playing just small pieces from given point of media file (or slices)

    ' duration of play piece (in seconds)

    ' starting second not to play media file before

    ' is media playing in full screen

    ' flag to show that 3d warning is off now (storing state)

    ' flag to show that 3d warning is on now (storing state)

    ' ** modes of image display: more than one above can be true or false. If used together, the one after goes to the next line:
    ' display only media in 3D

    ' display this media in 3D format (otherwise display in 2D  - to check or uncheck on some image or video)

    ' are we under mode of zooming to fit screen (or going to 1 to 1 zoom)
    ' are we under mode to show pictures crossed (not parallel)
    ' are we under mode to show pictures in mono? if not, then in 3D stereo
    ' are we under mode to show pictures in vertical - top-bottom orientation (not horizontal - left-right)
    ' are we under mode to show display vertically

    ' mode to choose only from top-folders

    ' number of max depth of folders to search

    ' display folders in tree view

    ' should we currently work in mini display mode  (important for displaying details)

    ' is showing of media details switched on

    ' is showing of art/photo image switched on

    ' did media end playing (to flag when media ends, then proceed to the next file)

    ' are we currently finding media folders

    ' should we show current playing second on the main window frame

    ' is mediaLabel currently showing some instantaneous help

    ' slide show (still images, autoplay, switch after seconds)

    ' slide show carousel timing in seconds

    ' variables for modes of up/down/right/left images position (for stereo pairs)

    ' current used Gamma and Contrast values

    ' current used stereo offset of parallel images (in x)

    ' current zoom and offset in x and y axis of image

    ' if we changed the player size to window display size

    ' base status labels

    ' media duration in seconds

    ' media tag data with performer, title, year, etc.

    ' details labels used in fullscreen mode

    ' save last available media file to be able to show detailed info when turning media info on

    ' define if and what kind of space to use in labels

    ' time cursor for playing frames - to slide and find exact pieces of media

    ' defines if timeCursor is shown now

    ' is time cursor used at all

    ' currently used mainTree directory window width

    ' current path separator

    ' simple font for doubling on labels

    ' show name of music file in window caption (not file name)

    ' list with names of actions

    ' text with all folders (for label in mediaDetails)

    ' function to update labels when media file information changes
    Private Sub updateFullscreenMediaLabels(Optional mediaFilePath As String = "", Optional mediaFileName As String = "", Optional mediaFileDetails As String = "")

        ' update the last used variables
        lastMediaFilePath = mediaFilePath
        lastMediaFileName = mediaFileName
        lastMediaFileDetails = mediaFileDetails

        ' show only if showMediaDetails variable is set, or we are under mini mode
        If Not modeShowMediaDetails OrElse (Not fullScreenState AndAlso Not modeMiniMode) Then
            ' The last* fields are stored before this exit, so switching details on later can
            ' rebuild the text without new media.
            Exit Sub
        End If

        Dim curPic As String = ""
        Dim curPicRight As String = ""

        ' if it currently showing single screen 3D picture then don't cover the picture, but cover only window screen on the right
        Dim showTopBotScr0 As Boolean = (fullScreenMode = FullScreenModes.fullScreen AndAlso modeOnlyMedia3D AndAlso mode3DImage AndAlso modeTopBotDisplay)

        ' start with some spaces
        If Not showTopBotScr0 Then
            curPic += vbCrLf
        End If

        Dim splitSt() As String
        Dim modeT As String

        If useNumKeysAsSelector Then
            ' mode to display to make sure everything is ok
            modeT = " " & ttUcMode & ": " & actionNames(processMode)

            curPic += " " & ttUcKeys & " " & tt15 & ": " & ttUcOn & "     " & modeT & " " & vbCrLf
            If getCheckEnabled(chkUseDestFolder) AndAlso chkUseDestFolder.Checked Then
                curPic += " " & ttUcWriteTo & ": " & folderOutPath & " " & vbCrLf
            End If
            curPic += vbCrLf
        End If

        curPic += " " & ttUcFolder & ":  "

        If searchingPaths Then
            curPic += ttLcWait & "..."
        Else
            curPic += getFolderContext()
        End If

        If modeTopFoldersOnly Then
            ' mode is on to select only folders on TOP level
            curPic += " ( " & ttUcTop & If(treeMaxDepth > 1, " " & CType(treeMaxDepth, String), "")
        Else
            curPic += " ( " & strAllFolders
        End If
        curPic += " )   "

        curPic += getCurTypeWord(False, True) & ":  "
        curPic += getFileContext()

        ' show play mode
        curPic += "   " & getPlayContext() & " " & vbCrLf

        ' display slide show time
        If slideShow Then
            curPic += " " & ttUcSlideShowTime & ": " & FormatP(slideShowTime, "0.0") & " " & ttLcS & " " & vbCrLf
        End If

        ' show TAG information (name of performer, album, etc.)
        If mediaTag.TagMajorVer > 0 Then
            curPic += spcsFile & mediaTag.strTitle & " " & vbCrLf

            curPic += spcsFile & mediaTag.strPerformer & " " & vbCrLf

            If Not mediaTag.strAlbum = "" Then
                curPic += spcsFile & mediaTag.strAlbum
            End If

            If Not mediaTag.strYear = "" Then
                curPic += "   " & mediaTag.strYear
            End If

            If mediaTag.TagMajorVer > 1 AndAlso Not mediaTag.strGenre = "" Then
                curPic += "   " & mediaTag.strGenre
            End If

            curPic += " " & vbCrLf
        End If

        'show encoding parameters of sound or video (bit rate, size, etc.)
        If Not mediaTag.strEncodeType = "" Then
            curPic += spcsFile & mediaTag.strEncodeType & "   " & mediaTag.strSamplingFreq & "   " & mediaTag.strBitRate & "   " & vbCrLf
            curPic += spcsFile & mediaTag.strChannels & " " & mediaTag.strJointStereoMode & " " & vbCrLf
        End If

        ' add folder tree information, add space before each folder in tree and check for new lines (so that it does not become too long)
        splitSt = Split(mediaFilePath, CStr(pDSc))
        ' The first two segments are always read, so the path must contain at least one separator.
        ' Segments 2 and 3 stay on the same line, and from index 4 each segment goes on its own
        ' line. For example, C:\a\b\c\d\e gives " C:\a\b\c", then " d " and " e ".
        curPic += " " & splitSt(0) & pDSc & splitSt(1)
        For i As Integer = LBound(splitSt) + 2 To UBound(splitSt)
            If i > 3 Then
                curPic += vbCrLf + " " + splitSt(i) + " "
            Else
                curPic += pDSc & splitSt(i)
            End If
        Next
        curPic += vbCrLf

        ' add file name
        curPic += spcsFile & mediaFileName & " " & vbCrLf

        ' In mode "b", file details are left out.
        If Not operMode = "b" Then
            ' add media file details (size, bit rate...)
            curPic += mediaFileDetails + vbCrLf
        End If

        ' update last used full description
        lastMediaFileLabel = curPic

        ' add media time (left and remaining)
        If operMode = "m" OrElse operMode = "v" Then
            If Not lastMediaFileCurPos = "" Then
                curPic += spcsFile & lastMediaFileCurPos & "   " & lastMediaRemainTime
            End If
            curPic += vbCrLf
        End If

        ' add empty line if just imaging
        If operMode = "i" AndAlso mediaFileName = "" Then
            curPic += vbCrLf
        End If

        Select Case operMode
            Case "m"
                Dim curMP3 As String = ""

                curMP3 += vbCrLf + " " & ttUcPlaybackSpeed & ": " & FormatP(playRate, "0.0 x") & vbCrLf

                If fullScreenMode = FullScreenModes.modeFullScreenOverTopFolders Then
                    curMP3 += vbCrLf + " " & ttUcF12ToShowKeys & " " & vbCrLf
                End If

                ' update last label for music
                lastMediaShowState = curMP3 & vbCrLf

                curPicRight = curPic & curMP3 & vbCrLf
            Case "v"
                Dim curVid As String = ""

                curVid += vbCrLf + " " & ttUcPlaybackSpeed & ": " & FormatP(playRate, "0.0 x")

                If modeOnlyMedia3D Then
                    curVid += vbCrLf + " " & ttUc3dVideos & ": " & ttUcOn
                End If

                If fullScreenMode = FullScreenModes.modeFullScreenOverTopFolders Then
                    If Not modeOnlyMedia3D Then
                        curVid += vbCrLf + " " & ttUcPosition & " X: " & CType(curImgOffsetX, String) & "   Y: " & CType(curImgOffsetY, String)
                    End If
                    curVid += vbCrLf + " " & ttUcZoom + ": " & FormatP(curZoom, "0.00")
                    curVid += vbCrLf + vbCrLf + " " & ttUcF12ToShowKeys + " " + vbCrLf
                Else
                    curVid += vbCrLf
                End If

                ' update last label for video
                lastMediaShowState = curVid & vbCrLf

                curPicRight = curPic & curVid & vbCrLf
            Case "i" ' mode=i
                Dim curImg As String = ""

                curImg += vbCrLf & " " & ttUc3dImages & ": " & If(modeOnlyMedia3D, ttUcOn, "-")

                If fullScreenMode > FullScreenModes.modeTopFolders Then
                    curImg += vbCrLf

                    ' add 3D mode info if it is ON
                    If modeOnlyMedia3D Then
                        curImg += If(mode3DImage, " " & ttUc3d, " " & ttUc2d)
                    End If

                    ' Fullscreen reads ON only for mode 3.
                    curImg += " " & ttUcFullscreen & ": " & If(fullScreenMode = FullScreenModes.fullScreen, ttUcOn, "- ")

                    If modeOnlyMedia3D Then
                        curImg += "        "

                        If mode3DImage Then
                            curImg += ttUcMode & ":  "
                            If fullScreenMode = FullScreenModes.fullScreen Then
                                curImg += " " & If(modeTopBotDisplay, ttUcT & " - " & ttUcB, ttUcL & " - " & ttUcR)
                            Else
                                curImg += If(modeTopBotDisplay, "( " & ttUcT & " - " & ttUcB & " )", "( " & ttUcL & " - " & ttUcR & " )")
                            End If
                        Else
                            ' if showing parallel
                            If modeTopBotImage Then
                                curImg += If(modeCrossedImage, ttUcT, ttUcB)
                            Else
                                curImg += If(modeCrossedImage, ttUcL, ttUcR)
                            End If
                        End If
                    End If

                    If fullScreenMode = FullScreenModes.fullScreen Then
                        curImg += vbCrLf & " " & ttUcPosition & " X: " & CType(curImgOffsetX, String) & "   Y: " & CType(curImgOffsetY, String)
                        curImg += vbCrLf & " " & ttUcZoom + ": " + FormatP(curZoom, "0.00") + "     " & ttUcFit & ": " + If(modeZoomImage, ttUcOn, "-   ")

                        ' showing gamma
                        curImg += vbCrLf & " " & ttUcGamma + ": " + FormatP(curGamma, "0.0") + "    " + ttUcContrast + ": " + FormatP(curContrast, "0.0") + " "

                        If modeOnlyMedia3D AndAlso mode3DImage Then
                            ' is it stereo?
                            curImg += vbCrLf + " " + ttUcStereo + ": " + If(Not (modeMonoImage), ttUcOn, "-   ")

                            curImg += "      "

                            If modeTopBotImage Then
                                ' top-down images
                                If modeMonoImage Then
                                    ' In mono, the same half is named twice; crossed picks the top
                                    ' or left half.
                                    curImg += If(modeCrossedImage, ttUcT + " - " + ttUcT, ttUcB + " - " + ttUcB)
                                Else
                                    curImg += If(modeCrossedImage, ttUcB + " x " + ttUcT, ttUcT + " | " + ttUcB)
                                End If
                            Else
                                ' left-right images
                                If modeMonoImage Then
                                    curImg += If(modeCrossedImage, ttUcL + " - " + ttUcL, ttUcR + " - " + ttUcR)
                                Else
                                    curImg += If(modeCrossedImage, ttUcR + " x " + ttUcL, ttUcL + " | " + ttUcR)
                                End If
                            End If
                            ' adding parallax
                            curImg += "     " + ttUcXparallax + ": " + CType(curXParallax, String) + " "
                        End If
                    End If
                End If

                curImg += vbCrLf

                If fullScreenMode = FullScreenModes.fullScreen Then
                    curImg += vbCrLf + " " & ttUcF12ToShowKeys & " " & vbCrLf
                End If

                curPicRight = curPic & curImg

                ' need to set spaces to cover the first line in top-bottom 3D display modes
                If Not showTopBotScr0 Then
                    curPicRight += vbCrLf
                End If
            Case Else
                curPicRight = curPic & vbCrLf
        End Select

        ' update label
        fileDetailsLabel.Text = curPicRight
        fileDetailsLabelRight.Text = curPicRight

        fileDetailsLabel.Refresh()
        fileDetailsLabelRight.Refresh()

        ' Clearing this lets the timer tick overwrite the labels again; while it is True the tick
        ' leaves the text alone.
        mediaLabelShowingHelp = False

    End Sub

    ' refresh labels with picture or music details (in fullscreen mode, or mini-mode there is a transparent label on media)
    Private Sub refreshMediaLabels(Optional updateFirst As Boolean = True)

        ' make sure warnings are off
        leftWarnOffLabel.Visible = False
        rightWarnOffLabel.Visible = False

        leftWarnOnLabel.Visible = False
        rightWarnOnLabel.Visible = False

        WarningOff3Dactive = False
        WarningOn3Dactive = False

        mediaLabelShowingHelp = False

        ' media details label also needs to restart here
        fileDetailsLabel_TB.Visible = False
        fileDetailsLabelRight_TB.Visible = False

        ' An art image on screen suppresses the details overlay.
        If modeShowMediaDetails AndAlso Not showArtImage AndAlso (fullScreenState OrElse (modeMiniMode)) Then
            If updateFirst Then
                updateFullscreenMediaLabels(lastMediaFilePath, lastMediaFileName, lastMediaFileDetails)
            End If

            Dim showOnScreen2 As Boolean = modeOnlyMedia3D AndAlso ((operMode = "i" AndAlso fullScreenMode = FullScreenModes.fullScreen AndAlso mode3DImage) OrElse (operMode = "v" AndAlso fullScreenMode = FullScreenModes.modeFullScreenOverTopFolders))

            ' show information for top-bottom format on two screens fullscreen
            If showOnScreen2 Then
                If modeTopBotDisplay Then
                    ' left top and left bottom
                    fileDetailsLabel.Location = New Point(40, 20)
                    ' Integer division. For example, a height of 1080 places the lower label at y
                    ' 560.
                    fileDetailsLabelRight.Location = New Point(40, Me.Height \ 2 + 20)

                    fileDetailsLabel.Font = mediaDetailsTopBotFont
                    fileDetailsLabelRight.Font = mediaDetailsTopBotFont

                    ' right top and right bottom
                    fileDetailsLabel_TB.Location = New Point(Me.Width \ 2 + 40, 20)
                    fileDetailsLabelRight_TB.Location = New Point(Me.Width \ 2 + 40, Me.Height \ 2 + 20)

                    fileDetailsLabel_TB.Font = mediaDetailsTopBotFont
                    fileDetailsLabelRight_TB.Font = mediaDetailsTopBotFont
                Else
                    ' left top and right top
                    fileDetailsLabel.Location = New Point(20, 40)
                    fileDetailsLabelRight.Location = New Point(Me.Width \ 2 + 20, 40)

                    fileDetailsLabel.Font = mediaDetailsFont
                    fileDetailsLabelRight.Font = mediaDetailsFont
                End If
            Else
                ' mini-pos at left-top
                If modeMiniMode Then
                    fileDetailsLabel.Location = New Point(10, 10)
                    fileDetailsLabel.Font = mediaDetailsMiniFont
                Else
                    ' show it larger
                    fileDetailsLabel.Location = New Point(40 + If(modeFolderTree, treeWindowWidth, 0), 40)
                    fileDetailsLabel.Font = mediaDetailsFont
                End If
            End If

            fileDetailsLabel.Visible = modeShowMediaDetails ' the label is visible
            fileDetailsLabelRight.Visible = If(modeShowMediaDetails, showOnScreen2, False) ' second copy of media display details

            If modeShowMediaDetails Then
                fileDetailsLabel.Refresh()
                fileDetailsLabelRight.Refresh()

                ' Brought to the front so the labels stay above the player.
                fileDetailsLabel.BringToFront()
                fileDetailsLabelRight.BringToFront()
            End If

        Else
            fileDetailsLabel.Visible = False
            fileDetailsLabelRight.Visible = False
        End If
    End Sub


    ' process commands when some change in media happens
    Private Sub WindowsMediaPlayer1_MediaChange(sender As Object, e As AxWMPLib._WMPOCXEvents_MediaChangeEvent) Handles WindowsMediaPlayer1.MediaChange

        ' MediaChange can fire before the media is open; only an opened file has a valid size and
        ' duration.
        If Not WindowsMediaPlayer1.openState = WMPOpenState.wmposMediaOpen Then
            ' media is still not opened
            Exit Sub
        End If

        ' set rate to remember rate only when new media cycles
        If WindowsMediaPlayer1.settings.isAvailable("Rate") Then
            ' The chosen rate carries over to each new file. Where rate is unsupported, the
            ' overlay shows 1.0 x.
            WindowsMediaPlayer1.settings.rate = playRate
        Else
            ' or use default if not available
            playRate = 1
        End If

        ' add info about resolution to statusLabel
        textSuffixStatusLabel = ""

        ' add resolution info
        Dim addImageSize As String = ""

        If operMode = "v" Then

            Dim xs As Integer = WindowsMediaPlayer1.currentMedia.imageSourceWidth
            Dim ys As Integer = WindowsMediaPlayer1.currentMedia.imageSourceHeight
            Dim rat As Double = 0
            ' Guards the division; an unknown height leaves the ratio at 0. For example, 1920 x
            ' 1080 gives 1.777.
            If ys > 0 Then
                rat = xs / ys
            End If

            Dim imageRes As String = CType(xs, String) + " x " + CType(ys, String) + "  " + showRatioAdjusted(rat, False)
            textSuffixStatusLabel = " :  " + imageRes + " "

            addImageSize = spcsFile + imageRes
        End If

        ' add info about media duration
        textSuffixStatusLabel += " :  " & WindowsMediaPlayer1.currentMedia.durationString & " "

        ' add media file size in bytes or KB, MB, GB
        Dim showCurMedSize As String = ""
        ' A missing file leaves showCurMedSize empty, and the status and overlay then show no
        ' size.
        Try
            ' sometimes there is exception for currently playing files (which dont exist)
            showCurMedSize = showBytesAdj(FileIO.FileSystem.GetFileInfo(folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text).Length)
            textSuffixStatusLabel += " :  " & showCurMedSize + " "

        Catch
        End Try

        ' set media duration in seconds
        mediaDuration = Math.Round(WindowsMediaPlayer1.currentMedia.duration)

        ' updating length details label about duration of current music
        Dim curVid As String = ""
        curVid += addImageSize & spcsFile & WindowsMediaPlayer1.currentMedia.durationString & "   " + showCurMedSize

        updateFullscreenMediaLabels(folderInPath, txtNowPlaying.Text, curVid)

        If useTimeCursor Then
            mainTimeCursor.setMaxPos(CInt(mediaDuration))
        End If

        ' if wide screen mode was on, set back to small window screen mode
        modeWinScrSize = False

        'the case loads new media , so need to update
        Frame2.Text = textBaseStatusLabel & textSuffixStatusLabel

        If showArtImage Then
            ArtLabel.Text = getArtTags()
        End If

        If musicNameInCaption Then
            Me.Text = getNameToCaption()
        End If

        ' update the last current position
        lastMediaFileCurPosInt = 0

        ' update current position
        updateMediaCurTimeTimer_Tick(WindowsMediaPlayer1, Nothing)

        ' make sure the next current time runs
        updateMediaCurTimeTimer.Start()

    End Sub

    ' handle mouse up (left, right button)
    Private Sub WindowsMediaPlayer1_MouseUpEvent(sender As Object, e As AxWMPLib._WMPOCXEvents_MouseUpEvent) Handles WindowsMediaPlayer1.MouseUpEvent
        ' Only acts when no Shift, Ctrl or Alt key is held.
        If e.nShiftState = 0 Then ' nothing

            If e.nButton = 1 Then

                ' left button
                If fullScreenMode = FullScreenModes.modeFullScreenOverTopFolders Then
                    ' List.Focus() doesnt work here
                    List_Focus()
                ElseIf fullScreenMode <> FullScreenModes.modeFullScreenOverTopFolders Then
                    focusToDocument(False)
                End If

            ElseIf e.nButton = 2 Then

                ' right button, show context menu
                Select Case fullScreenMode
                    Case FullScreenModes.modeNormalScreen, FullScreenModes.modeTopFolders
                        ' The left and top of the player are added to the click point.
                        cmdsPlayer.Show(WindowsMediaPlayer1, e.fX + WindowsMediaPlayer1.Left, e.fY + WindowsMediaPlayer1.Top)
                    Case FullScreenModes.modeFullScreenOverTopFolders
                        ' keep the menu inside the picture the mouse is on
                        Dim fX As Integer = e.fX
                        Dim fY As Integer = e.fY
                        If modeOnlyMedia3D Then
                            ' These fields are only updated here, on a right click in mode 2 with
                            ' 3D on.
                            scr_lr_W = WindowsMediaPlayer1.Width \ 2
                            scr_lr_H = WindowsMediaPlayer1.Height \ 2
                            If modeTopBotDisplay Then
                                ' top-bottom ... take screen height
                                Dim pictY As Integer = fY \ scr_lr_H
                                Dim onPicY As Integer = fY Mod scr_lr_H
                                ' Clamp within the half the click is on. With a height of 1080,
                                ' scr_lr_H is 540; for a 300-high menu, a click at fY 1000 gives
                                ' pictY 1 and onPicY 460, so fY becomes 540 + 540 - 300 = 780.
                                If onPicY > scr_lr_H - cmdsPlayer.Height Then fY = pictY * scr_lr_H + scr_lr_H - cmdsPlayer.Height
                            Else
                                ' left-right ... take screen width
                                Dim pictX As Integer = fX \ scr_lr_W
                                Dim onPicX As Integer = fX Mod scr_lr_W
                                ' With a width of 1920, scr_lr_W is 960; for a 200-wide menu, a
                                ' click at fX 1800 gives pictX 1 and onPicX 840, so fX becomes 960
                                ' + 960 - 200 = 1720.
                                If onPicX > scr_lr_W - cmdsPlayer.Width Then fX = pictX * scr_lr_W + scr_lr_W - cmdsPlayer.Width
                            End If
                        End If

                        cmdsPlayer.Show(WindowsMediaPlayer1, fX, fY)
                End Select

            ElseIf e.nButton = 4 Then

                ' middle button
                ' Toggle playing media (pause OR start play based on play state)
                togglePlayPause()

            End If
        End If
    End Sub

    ' handle mouse up (right button) for image labels
    Private Sub ImagesMusVid_MouseUp(sender As Object, e As MouseEventArgs) Handles Image4.MouseUp, Image5.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim p As PictureBox = CType(sender, PictureBox)
            cmdsPlayer.Show(p, e.X + p.Left, e.Y + p.Top)
        End If
    End Sub


    ' show or hide time cursor on the main screen
    Private Sub toggleTimeCursor()
        showTimeCursor = Not showTimeCursor
        If showTimeCursor Then
            ' Synced to the player before showing, so the cursor does not appear at an old
            ' position.
            mainTimeCursor.updatePos(CInt(Math.Floor(WindowsMediaPlayer1.Ctlcontrols.currentPosition)), False)
        End If

        mainTimeCursor.Visible = showTimeCursor
        ' The stereo cursor is only switched while 3D mode is on.
        If modeOnlyMedia3D Then
            stereoTimeCursor.Visible = showTimeCursor
        End If

        List_Focus()
    End Sub


    ' mediaEnded buffer to be sure that every media file is played completely

    Private Sub WindowsMediaPlayer1_MediaError(sender As Object, e As AxWMPLib._WMPOCXEvents_MediaErrorEvent) Handles WindowsMediaPlayer1.MediaError
        ' process next if error (undetectable)
        mediaEndedFlag = True
    End Sub

    Private Sub WindowsMediaPlayer1_PlayStateChange(sender As Object, e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent) Handles WindowsMediaPlayer1.PlayStateChange
        ' Sets the same flag as the error handler; checkMediaEndedTimer does the actual advance.
        If WindowsMediaPlayer1.playState = WMPPlayState.wmppsMediaEnded Then
            ' media ended playing
            mediaEndedFlag = True
        End If

        ' show button to show play or pause (depend on state)
        Select Case WindowsMediaPlayer1.playState
            Case WMPPlayState.wmppsPlaying, WMPPlayState.wmppsScanForward, WMPPlayState.wmppsScanReverse
                ' show button to pause
                ToolBarPlay.Icon = My.Resources.TB_Pause
                ToolBarPlay.Tooltip = ttUcPause
            Case WMPPlayState.wmppsStopped, WMPPlayState.wmppsPaused, WMPPlayState.wmppsReady
                ' show button to play
                ToolBarPlay.Icon = My.Resources.TB_Play
                ToolBarPlay.Tooltip = ttUcPlay
        End Select

    End Sub


    ' double check in case media did not end - both methods (this one and Playstate change)
    Private Sub checkMediaEndedTimer_Tick(sender As Object, e As EventArgs) Handles checkMediaEndedTimer.Tick
        If mediaEndedFlag Then
            ' end of current media
            mediaEndedFlag = False
            processPlayFlow()
        End If
    End Sub


    ' handle media position movement in full screen labels
    Private Sub updateMediaCurTimeTimer_Tick(sender As Object, e As EventArgs) Handles updateMediaCurTimeTimer.Tick

        ' Whole seconds only, so a position of 12.9 counts as 12.
        Dim mediaCurPosInt As Integer = CInt(Math.Floor(WindowsMediaPlayer1.Ctlcontrols.currentPosition))

        ' check maybe media ended and timer was not stopped
        If mediaCurPosInt - lastMediaFileCurPosInt = -1 Then
            ' 1 sec difference - for music and also videos
            If (WindowsMediaPlayer1.playState = WMPPlayState.wmppsPlaying OrElse WindowsMediaPlayer1.playState = WMPPlayState.wmppsScanForward OrElse WindowsMediaPlayer1.playState = WMPPlayState.wmppsScanReverse) Then
                Exit Sub
            End If
        End If

        lastMediaFileCurPosInt = mediaCurPosInt

        ' updating length details label about duration of current music
        Dim curPosTS As TimeSpan
        ' At position 0 both time fields are blank, so the overlay and the frame show no time.
        If mediaCurPosInt > 0 Then
            curPosTS = TimeSpan.FromSeconds(mediaCurPosInt)
            ' Hours appear only when the duration is at least 3600 s. For example, 3725 s shows as
            ' 01:02:05 and 125 s as 02:05. Shorter media never reaches the hour part.
            lastMediaFileCurPos = (If(mediaDuration >= 3600, Format(curPosTS.Hours, "00:"), "") & Format(curPosTS.Minutes, "00:") & Format(curPosTS.Seconds, "00"))
        Else
            lastMediaFileCurPos = ""
        End If

        ' updating length details label of remaining time of current music
        If Not lastMediaFileCurPos = "" Then
            ' Remaining time is computed from the rounded duration. For example, duration 200 and
            ' position 125 give 75 s, shown as 01:15.
            Dim remainTS As TimeSpan = TimeSpan.FromSeconds(mediaDuration - mediaCurPosInt)
            lastMediaRemainTime = (If(mediaDuration >= 3600, Format(remainTS.Hours, "00:"), "") & Format(remainTS.Minutes, "00:") & Format(remainTS.Seconds, "00"))
        Else
            lastMediaRemainTime = ""
        End If

        ' Rebuilt from the cached label, so the per-second update does not redo the whole layout.
        Dim curVid As String = lastMediaFileLabel & spcsFile & lastMediaFileCurPos & "   " & lastMediaRemainTime & vbCrLf ' add more space after remain time
        curVid += lastMediaShowState

        ' change info about media file
        If Not mediaLabelShowingHelp Then
            fileDetailsLabel.Text = curVid
            fileDetailsLabelRight.Text = curVid
            fileDetailsLabel.Refresh()
            fileDetailsLabelRight.Refresh()
        End If

        If Not modeWinScrSize AndAlso showTimeOnFrame Then
            ' display media time on main form frame
            If Not lastMediaFileCurPos = "" Then
                Frame2.Text = textBaseStatusLabel & textSuffixStatusLabel & " :  " & lastMediaFileCurPos
            Else
                Frame2.Text = textBaseStatusLabel & textSuffixStatusLabel
            End If
            Frame2.Refresh()
        End If

        ' Preview clips are ended from here and not by the player's own end event.
        If previewMode Then
            ' Integer seconds make this window a single value: with startSec 30 and durSecs 10 it
            ' fires only at position 41. A tick that skips that second, or a seek past 42, does
            ' not end the clip here.
            If mediaCurPosInt > startSec + durSecs AndAlso mediaCurPosInt < startSec + durSecs + 2 Then
                ' processPlayFlow cannot be called normally (because of time overlaps), so make it as mediaEnded event
                mediaEndedFlag = True
                ' The flag is set first because the handler acts only on it and clears it. Calling
                ' the handler directly advances within this tick instead of waiting for
                ' checkMediaEndedTimer.
                checkMediaEndedTimer_Tick(updateMediaCurTimeTimer, New EventArgs)
            End If
        End If

        If showTimeCursor Then
            mainTimeCursor.updatePos(mediaCurPosInt, False)
        End If

    End Sub

    ''' <summary>
    ''' set current media position in seconds
    ''' </summary>
    ''' <param name="curPosSecs"></param>
    ''' <returns>True is set, or false if you could not - no media file</returns>
    Private Function setMediaCurPos(curPosSecs As Integer) As Boolean
        ' With no media loaded, the rounded duration is 0 and nothing is set. The position is not
        ' clamped to the duration.
        If mediaDuration > 0 Then
            WindowsMediaPlayer1.Ctlcontrols.currentPosition = curPosSecs
            setMediaCurPos = True
        Else
            setMediaCurPos = False
        End If
    End Function


    Private Sub slideShowTimer_Tick(sender As Object, e As EventArgs) Handles slideShowTimer.Tick
        ' Each tick advances through the same flow as a media end.
        processPlayFlow()
    End Sub

End Class
