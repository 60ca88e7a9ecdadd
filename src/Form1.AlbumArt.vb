' Lays out the album-art view of the music mode and fills it with cover images and tag text, and
' picks which file in the current folder gets selected or launched. adjustShowArtMode decides
' whether art is shown and places the player, backdrop, picture and label. updateAlbumArtImage
' loads cover streams and hands off to setArtProportion. setArtProportion runs resizeArtMode only
' when the image shape changes, and resizeArtMode rebuilds the label text through getArtTags.
' Shared fields such as artRatio, showTextOnLabel, selectedFile and selectedIndex carry state
' between these calls, so the order in which they are called matters.
#Region "Imports"

Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports System
Imports System.Windows.Forms
Imports System.Windows
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack
Imports WMPLib
Imports Shell32
Imports AxWMPLib
Imports EasyMediaSelection.WinApi
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Win32

#End Region

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub adjustShowArtMode(Optional ByVal loadImage As Boolean = True)

        ' Art is shown only in mode "m" and only when the setting is nonzero; every other branch
        ' below depends on this flag.
        showArtImage = ((operMode = "m") AndAlso (SettingsFrm.showAlbumArt <> 0))

        ' In the lower full-screen modes a strip of height wmpHeightInArtMode is kept at the
        ' bottom for the player controls; otherwise the art uses the whole area and the player is
        ' hidden.
        Dim MakeSpaceForPlayer As Boolean = (fullScreenMode < FullScreenModes.modeFullScreenOverTopFolders)
        Dim playerEffectiveHeight As Integer = If(MakeSpaceForPlayer, wmpHeightInArtMode, 0)

        If showArtImage Then

            If modeShowMediaDetails Then
                toggleMediaLabels(False)
            End If

            Image3.Enabled = True
            Image3.SendToBack()
            Image3.BackColor = System.Drawing.Color.Black
            Image3.BorderStyle = System.Windows.Forms.BorderStyle.None
            Image3.Visible = True

            ' Image3 is a black backdrop laid exactly over Image1's bounds and sent to the back,
            ' so the picture and label sit on top of it.
            Image3.Size = New Size(Image1.Size.Width, Image1.Size.Height)
            Image3.Location = New Point(Image1.Location.X, Image1.Location.Y)
            WindowsMediaPlayer1.Visible = False

            WindowsMediaPlayer1.Size = New Size(Image1.Size.Width, playerEffectiveHeight)
            ' The player is pinned to the bottom edge of Image1's area, so for a strip height of 0
            ' it collapses to nothing at the bottom.
            WindowsMediaPlayer1.Location = New Point(Image1.Location.X, Image1.Location.Y + Image1.Size.Height - playerEffectiveHeight)
            WindowsMediaPlayer1.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
            If MakeSpaceForPlayer Then
                WindowsMediaPlayer1.uiMode = "full"
            Else
                WindowsMediaPlayer1.uiMode = "none"
            End If
            WindowsMediaPlayer1.Ctlenabled = MakeSpaceForPlayer
            WindowsMediaPlayer1.Visible = MakeSpaceForPlayer

            Image2.Enabled = True
            Image2.BorderStyle = System.Windows.Forms.BorderStyle.None
            Image2.Anchor = AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
            ' In full screen the picture is stretched inside a 50 px margin; in a window it keeps
            ' its aspect ratio with no margin.
            If fullScreenState Then
                Image2.SizeMode = PictureBoxSizeMode.StretchImage
                Image2.Padding = New Padding(50)
            Else
                Image2.SizeMode = PictureBoxSizeMode.Zoom
                Image2.Padding = New Padding(0)
            End If

            Image2.BringToFront()

            With ArtLabel
                .Enabled = True
                .Padding = If(fullScreenState, New Padding(50, 50, 10, 50), New Padding(10))
                .BringToFront()
            End With

            If loadImage AndAlso txtNowPlaying.Text <> "" Then
                ' Any real ratio computed by setArtProportion is positive, so 0 can never match it
                ' and the layout is always redone after the new image is read.
                artRatio = 0 '------ Forces to read the ART image in updateAlbumArtImage method (And also resizes elements)
                updateAlbumArtImage()
            Else
                ' Without a new image the current artRatio is reused and only the positions and
                ' text are recomputed.
                resizeArtMode()
            End If

            Image2.Visible = True
            ArtLabel.Visible = True

            If modeShowMediaDetails Then
                fileDetailsLabel.BringToFront()
            End If

            ' The time cursors are raised last so the picture and label brought forward above do
            ' not cover them.
            If showTimeCursor Then
                mainTimeCursor.BringToFront()
                If modeOnlyMedia3D Then
                    stereoTimeCursor.BringToFront()
                End If
            End If

        Else

            If MakeSpaceForPlayer Then
                WindowsMediaPlayer1.Size = New Size(Image1.Size.Width, Image1.Size.Height)
                WindowsMediaPlayer1.Location = New Point(Image1.Location.X, Image1.Location.Y)
            Else
                ' Without room for the player, the video takes the full-screen layout instead of
                ' Image1's bounds.
                displayFullScreenVideo()
            End If
            WindowsMediaPlayer1.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
            If MakeSpaceForPlayer Then
                WindowsMediaPlayer1.uiMode = "full"
            Else
                WindowsMediaPlayer1.uiMode = "none"
            End If
            WindowsMediaPlayer1.Ctlenabled = MakeSpaceForPlayer

            Select Case operMode
                Case "m", "v"
                    WindowsMediaPlayer1.Visible = True
                Case Else
                    WindowsMediaPlayer1.Visible = False
            End Select
            Image2.Visible = False
            Image2.Enabled = False
            ArtLabel.Visible = False
            ArtLabel.Enabled = False
            Image3.Visible = False
            Image3.Enabled = False

            ' With nothing playing in music mode, Image4 is shown in place of the hidden art
            ' controls.
            If txtNowPlaying.Text = "" AndAlso operMode = "m" Then
                Image4.Enabled = True
                Image4.Visible = True
            End If

        End If

        If showArtImage Then
            ' When tooltips are off, the same text is stored in Tag instead, so only one of the
            ' two mechanisms holds it at a time.
            If modeShowTooltips Then
                ToolTip1.SetToolTip(WindowsMediaPlayer1, "")
                If fullScreenState Then
                    ToolTip1.SetToolTip(Image2, albumArtToolTip & mediaLabelTooltip)
                Else
                    ToolTip1.SetToolTip(Image2, albumArtToolTip)
                End If
            Else
                WindowsMediaPlayer1.Tag = ""
                If fullScreenState Then
                    Image2.Tag = albumArtToolTip & mediaLabelTooltip
                Else
                    Image2.Tag = albumArtToolTip
                End If
            End If
        Else
            If modeShowTooltips Then
                If fullScreenState Then
                    ToolTip1.SetToolTip(WindowsMediaPlayer1, playerToolTip & mediaLabelTooltip)
                Else
                    ToolTip1.SetToolTip(WindowsMediaPlayer1, playerToolTip)
                End If
                ToolTip1.SetToolTip(Image2, "")
            Else
                If fullScreenState Then
                    WindowsMediaPlayer1.Tag = playerToolTip & mediaLabelTooltip
                Else
                    WindowsMediaPlayer1.Tag = playerToolTip
                End If
                Image2.Tag = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Computes the picture's width/height ratio and relays out only when it differs from the
    ''' stored artRatio; otherwise it just repaints, optionally refreshing the label text. No image,
    ''' or the placeholder image, counts as ratio 1.
    ''' </summary>
    Private Sub setArtProportion(Optional ByVal loadText As Boolean = False)

        ' While lastImageSaved is set, the layout is left untouched.
        If lastImageSaved Then Exit Sub

        Dim curArtRatio As Double = 1
        If Image2.Image IsNot Nothing AndAlso Image2.Image IsNot musicFolderImage Then
            If Image2.Image.Size.Height > 0 AndAlso Image2.Image.Size.Width > 0 Then
                curArtRatio = Image2.Image.Size.Width / Image2.Image.Size.Height
                ' Wide images are capped at fastPlayRateVideo, which limits how much horizontal
                ' space the picture can take.
                If curArtRatio > fastPlayRateVideo Then curArtRatio = fastPlayRateVideo
            End If
        End If

        If curArtRatio <> artRatio Then
            artRatio = curArtRatio
            resizeArtMode()                             '--- Reset Dimensions
        Else
            If loadText Then
                ArtLabel.Text = getArtTags()
            End If
            Image2.Refresh()
            ArtLabel.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Splits Image1's area between the picture on the right and the text label on the left, scales
    ''' the label font to its height, and decides whether text fits. For example, with Image1 at
    ''' 1000x600, a 60 px player strip, a 5 px border and ratio 1.5: height 540, width 810, label
    ''' width 190, picture 805x535.
    ''' </summary>
    Private Sub resizeArtMode(Optional ByVal loadText As Boolean = True)

        Dim MakeSpaceForPlayer As Boolean = (fullScreenMode < FullScreenModes.modeFullScreenOverTopFolders)
        Dim playerEffectiveHeight As Integer = If(MakeSpaceForPlayer, wmpHeightInArtMode, 0)
        Dim borderPix As Integer = If(MakeSpaceForPlayer, artBorder, 0)

        ' A real image keeps its stored ratio; with no image, or the placeholder, the area is
        ' treated as square.
        If (lastImageSaved OrElse Image2.Image IsNot Nothing) AndAlso Image2.Image IsNot musicFolderImage Then

        Else
            artRatio = 1
        End If

        Dim ImageHeight As Integer = Image1.Size.Height - playerEffectiveHeight

        Dim ImageWidth As Integer = CInt(ImageHeight * artRatio)

        Dim MaxImageWidth As Integer
        If MakeSpaceForPlayer Then
            MaxImageWidth = Image1.Size.Width - borderPix
        Else
            ' Without the player strip and border, the picture may take at most two thirds of the
            ' width, which always leaves a third for the label.
            MaxImageWidth = Image1.Size.Width * 2 \ 3
        End If

        If ImageWidth > MaxImageWidth Then
            ImageWidth = MaxImageWidth
        End If

        Dim LocX As Integer = Image1.Size.Width - ImageWidth

        With Image2
            .Size = New Size(ImageWidth - borderPix, ImageHeight - borderPix)
            .Location = New Point(Image1.Location.X + LocX, Image1.Location.Y + borderPix)
        End With

        With ArtLabel
            .Size = New Size(LocX - borderPix, ImageHeight - borderPix)
            .Location = New Point(Image1.Location.X + borderPix, Image1.Location.Y + borderPix)

            Dim ht As Integer = .Height
            Dim logArtFont As Double
            If ht > 0 Then
                ' The font grows with the logarithm of the label height, is one point smaller
                ' below 220 px, and is clamped to 5..14 points.
                logArtFont = (Math.Log(ht) - logStartHeightArtLabel) * 5 + 9 - If(ht < 220, 1, 0)
                If logArtFont > 14 Then logArtFont = 14
                If logArtFont < 5 Then logArtFont = 5
                .Font = New Font("Segoe UI Semibold", CSng(logArtFont))
            End If

            Dim ThresholdWidth As Integer
            ' The label shows text only when it is wider than a threshold. In ShowPlayerControls
            ' this is 70% of the image height, shrunk for fonts of 10 pt or more: at 540 px this
            ' is 378, or 315 at 12 pt. In the two other modes it is 40%, which is 216. Any other
            ' mode leaves the threshold at 0.
            Select Case fullScreenMode
                Case FULLSCREEN_CAPACITY.ShowPlayerControls
                    ThresholdWidth = CInt((ImageHeight * 7 / 10) * If(logArtFont < 10, 1, 10 / logArtFont))
                Case FULLSCREEN_CAPACITY.HideTitleBar
                    ThresholdWidth = ImageHeight * 4 \ 10
                Case FULLSCREEN_CAPACITY.FullScreen
                    ThresholdWidth = ImageHeight * 4 \ 10
            End Select

            showTextOnLabel = (LocX > ThresholdWidth)
        End With

        If loadText Then
            ArtLabel.Text = getArtTags()
        End If
        Image2.Refresh()
        ArtLabel.Refresh()

    End Sub

    ''' <summary>
    ''' Builds the label text. The first line is the position context. Then come title, artist,
    ''' album and year, and genre from the tag, or artist and title split from the file name. Blank
    ''' lines pad this block to 7 rows, so the encoding lines after it start on the same row when
    ''' the text is short.
    ''' </summary>
    Private Function getArtTags() As String

        If Not showTextOnLabel Then
            getArtTags = ""
        Else
            Dim Author As String
            Dim NumLines As Integer
            Dim Pos As Integer

            getArtTags = ""

            Dim totalNumLines As Integer = 1

            ' Even when the file name is not ready yet, the context line is returned alone by the
            ' early exit below.
            getArtTags &= getFileFolderContext() & vbNewLine

            Dim Name As String

            If txtNowPlayingEdit.Text = "" Then '-- Filename not yet readable, wait!
                Exit Function
            End If


            If mediaTag.TagMajorVer > 0 Then

                If mediaTag.strTitle <> "" Then
                    Name = mediaTag.strTitle
                Else
                    Name = txtNowPlayingEdit.Text
                End If

                Name = skipInitialNumber(Name)

                ' A name like "Artist - Title" is split at the first "- "; InStr is 1-based, so
                ' for "Artist - Title" Pos is 8, giving "Artist" and "Title".
                Pos = InStr(Name, "- ")
                If Pos > 0 Then
                    Dim Artist As String = Name.Substring(0, Pos - 1).Trim
                    Dim Title As String = Name.Substring(Pos + 1).Trim

                    getArtTags &= Artist & vbCrLf

                    NumLines = getNumLines(Artist)
                    totalNumLines += NumLines

                    ' With no performer tag, a blank line keeps the title at the same row it would
                    ' have had.
                    If mediaTag.strPerformer = "" Then
                        getArtTags &= vbCrLf
                        totalNumLines += 1
                    End If

                    Name = Title
                End If

                getArtTags &= Name & vbCrLf


                NumLines = getNumLines(Name)
                totalNumLines += NumLines
                ' A title that fits on one line gets a blank line after it, so the performer
                ' starts at the same row as after a two-line title.
                If NumLines = 1 Then
                    getArtTags &= vbCrLf
                    totalNumLines += 1
                End If

                Author = mediaTag.strPerformer
                getArtTags &= Author & vbCrLf

                NumLines = getNumLines(Author)
                totalNumLines += NumLines

                Name = ""
                If mediaTag.strAlbum <> "" Then
                    Name = mediaTag.strAlbum
                    If mediaTag.strYear <> "" Then Name = Name & "   "
                End If
                Name = Name & mediaTag.strYear
                getArtTags &= Name & vbCrLf

                NumLines = getNumLines(Name)
                totalNumLines += NumLines

                ' Genre is added only for tags with major version above 1.
                If mediaTag.TagMajorVer > 1 Then
                    If mediaTag.strGenre <> "" Then
                        getArtTags &= mediaTag.strGenre & vbCrLf

                        NumLines = getNumLines(mediaTag.strGenre)
                        totalNumLines += NumLines
                    End If
                End If


            Else

                Name = skipInitialNumber(txtNowPlayingEdit.Text)

                Pos = InStr(Name, "- ")
                If Pos > 0 Then
                    Dim Artist As String = Name.Substring(0, Pos - 1).Trim
                    Dim Title As String = Name.Substring(Pos + 1).Trim

                    getArtTags &= Artist & vbCrLf & vbCrLf

                    ' The extra 1 counts the blank line appended after the artist.
                    NumLines = getNumLines(Artist) + 1
                    totalNumLines += NumLines

                    Name = Title
                End If

                getArtTags &= Name & vbCrLf

                NumLines = getNumLines(Name)
                totalNumLines += NumLines

            End If


            ' Lines are padded up to 7; if the block already has 7 or more, nothing is added.
            For index = totalNumLines + 1 To 7
                getArtTags &= vbCrLf
            Next

            If mediaTag.strEncodeType <> "" Then
                getArtTags &= mediaTag.strSamplingFreq & "  " & mediaTag.strBitRate & vbCrLf
                getArtTags &= mediaTag.strEncodeType & vbCrLf
                getArtTags &= mediaTag.strChannels & " " & mediaTag.strJointStereoMode & vbCrLf
            End If

            ' Each "&" is doubled so the label shows it literally instead of treating it as a
            ' mnemonic marker.
            If InStr(getArtTags, "&") > 0 Then getArtTags = getArtTags.Replace("&", "&&")

        End If
    End Function

    ''' <summary>
    ''' Joins file position, play mode and folder position with three spaces, prefixed by "#" unless
    ''' auto-play is on, and adds the duration once the media is open, e.g. "# 3 : 12   »»   2 : 5
    ''' 03:45".
    ''' </summary>
    Private Function getFileFolderContext() As String

        Const strSep As String = "   "

        getFileFolderContext = If(modeAutoPlay, "", "#" & strSep) & getFileContext() & strSep & getPlayContext() & strSep & getFolderContext()
        If WindowsMediaPlayer1.openState = WMPLib.WMPOpenState.wmposMediaOpen Then
            getFileFolderContext &= strSep & WindowsMediaPlayer1.currentMedia.durationString
        End If
    End Function

    ''' <summary>
    ''' Estimates how many label lines the text wraps to: the measured width is divided by the label
    ''' width minus 1.5 times its left padding, plus 1, then truncated. For example, 300 px of text
    ''' in a 210 px label with 10 px padding gives 300/195 = 1.54, so 2.54 is truncated to 2 lines.
    ''' </summary>
    Private Function getNumLines(ByVal curName As String) As Integer
        Dim ArtColsWidthPix As SizeF = ag.MeasureString(curName, ArtLabel.Font)

        getNumLines = CInt(Int(1 + ArtColsWidthPix.Width / (ArtLabel.Width - 3 * ArtLabel.Padding.Left / 2)))
    End Function

    ''' <summary>
    ''' Strips leading characters that have no case (digits, spaces, punctuation) but stops at the
    ''' opening marks in the list. It acts only on names containing a space, "_" or "." and always
    ''' leaves at least the last character. "03. Artist - Title" becomes "Artist - Title".
    ''' </summary>
    Private Function skipInitialNumber(ByVal name As String) As String

        skipInitialNumber = name
        Dim nameSpacesOnly As String = name.Replace("_", " ").Replace(".", " ")
        If InStr(nameSpacesOnly, " ") > 0 Then
            Dim pos As Integer = 0
            While pos < name.Length - 1 _
                        AndAlso name.Substring(pos, 1).ToLower = name.Substring(pos, 1).ToUpper _
                        AndAlso InStr("¿¡'({[«»", name.Substring(pos, 1)) = 0
                pos += 1
            End While
            If pos > 0 Then
                skipInitialNumber = name.Substring(pos)
            End If
        End If
    End Function
    Private Function getFolderContext() As String
        getFolderContext = ""
        ' "X" marks shuffled folder order and ":" sequential order; both positions are shown
        ' 1-based.
        If shuffleFolders Then
            getFolderContext &= (activeFolderShuffle + 1) & " X " & foldersListCount
        Else
            getFolderContext &= (activeFolder + 1) & " : " & foldersListCount
        End If
    End Function
    ''' <summary>
    ''' Gives the 1-based file position and list count, using "x" when files are shuffled. The
    ''' position is clamped to the count, so an empty list gives "0 : 0".
    ''' </summary>
    Private Function getFileContext() As String
        getFileContext = ""
        Dim fileNumb As Integer = File1.Items.Count
        Dim curSelectIndex As Integer
        Dim signDiv As String

        If shuffleFiles Then
            curSelectIndex = filesShuffleSelecIndex + 1
            signDiv = "x"
        Else
            curSelectIndex = selectedIndex + 1
            signDiv = ":"
        End If

        If curSelectIndex > fileNumb Then curSelectIndex = fileNumb
        getFileContext &= curSelectIndex & " " & signDiv & " " & fileNumb

    End Function


    Private Function getPlayContext() As String

        getPlayContext = ""
        ' Shuffle across everything overrides the play-mode symbol, and the repeat marker is not
        ' added in that case.
        If shuffleAllAcross Then
            getPlayContext &= "Xx"
        Else
            Select Case playMode
                Case ePlayFlow.allInFolder
                    getPlayContext &= "»  "
                Case ePlayFlow.allByFolder
                    getPlayContext &= "»»"
                Case ePlayFlow.nInFolder
                    getPlayContext &= playInFolder & "  "
                Case ePlayFlow.nByFolder
                    getPlayContext &= playByFolder & "»"
                Case ePlayFlow.nByFolderFromFolderName
                    ' A count of 0 or less is shown as "»" instead of a number.
                    getPlayContext &= ttUcF & "/" & If(playByFolderFromFolderName > 0, playByFolderFromFolderName.ToString, "»") & "»"
            End Select

            If repeatMode Then getPlayContext &= " «"
        End If
    End Function

    ''' <summary>
    ''' Gathers cover images from the tag pictures and, optionally, from image files in the current
    ''' folder into albumArtMemoryStreams. It resets albumArtCurIndex to 0 and shows the first
    ''' image, falling back to musicFolderImage. When readFolderImgs is False, the folder list from
    ''' the previous call is reused.
    ''' </summary>
    Private Sub updateAlbumArtImage(Optional ByVal readFolderImgs As Boolean = True, Optional ByVal showImage As Boolean = True)
        If Not showArtImage Then Exit Sub

        Dim ArtFromMusicTag As Boolean = False
        Dim ArtFromImageFolder As Boolean = False

        Dim imageMemoryStreams As New List(Of System.IO.MemoryStream)

        If mediaTag.lstPics IsNot Nothing AndAlso mediaTag.lstPics.Count > 0 Then
            For iMem As Integer = 0 To mediaTag.lstPics.Count - 1
                imageMemoryStreams.Add(New System.IO.MemoryStream(mediaTag.lstPics(iMem).bytPicData))
                ArtFromMusicTag = True
            Next
        End If

        If readFolderImgs Then

            albumArtFolderPics = New List(Of System.IO.MemoryStream)

            Try

                ' The count of "*_large.jpg" files is used below to decide whether a folder image
                ' may go before the tag art.
                albumArtLargePicsInFolder = Directory.GetFiles(folderInPath, "*_large.jpg", SearchOption.TopDirectoryOnly).Count
                For Each strFilePattern In albumArtFilenames
                    Dim FileNames() As String = Directory.GetFiles(folderInPath, strFilePattern, SearchOption.TopDirectoryOnly)
                    For Each FileName In FileNames
                        ' A file is taken once, on the first allowed image type whose extension
                        ' matches; Exit For leaves only the type loop.
                        For Each imgFile In albumArtImgTypes
                            If LCase(Path.GetExtension(FileName)) = LCase(Path.GetExtension(imgFile)) Then
                                Dim newStream As New System.IO.MemoryStream
                                Using newFileStream As New System.IO.FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                                    newFileStream.CopyTo(newStream)
                                    albumArtFolderPics.Add(newStream)
                                End Using
                                ArtFromImageFolder = True

                                Exit For
                            End If
                        Next
                    Next
                Next

                ' If no named cover file was found and the folder list is not empty, every image
                ' of an allowed type in the folder is taken instead.
                If Not ArtFromImageFolder AndAlso File1.Items.Count > 0 Then

                    For Each imgFile In albumArtImgTypes
                        Dim FileNames() As String = Directory.GetFiles(folderInPath, imgFile, SearchOption.TopDirectoryOnly)
                        For Each FileName In FileNames
                            Dim newStream As New System.IO.MemoryStream
                            Dim newFileStream As New System.IO.FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                            newFileStream.CopyTo(newStream)
                            albumArtFolderPics.Add(newStream)
                            newFileStream.Close()
                            newFileStream.Dispose()
                            ArtFromImageFolder = True
                        Next
                    Next
                End If

            Catch
            End Try
        End If

        albumArtCurIndex = 0
        albumArtMemoryStreams = New List(Of System.IO.MemoryStream)
        ' The first folder image goes before the tag pictures only if it is larger in bytes than
        ' the first tag picture and fewer than two "*_large.jpg" files exist; otherwise tag
        ' pictures come first, then folder pictures.
        If ArtFromMusicTag AndAlso albumArtFolderPics.Count > 0 AndAlso albumArtLargePicsInFolder < 2 AndAlso albumArtFolderPics(0).Length > imageMemoryStreams(0).Length Then
            albumArtMemoryStreams.Add(albumArtFolderPics(0))
            albumArtMemoryStreams.AddRange(imageMemoryStreams)
            For i As Integer = 1 To albumArtFolderPics.Count - 1
                albumArtMemoryStreams.Add(albumArtFolderPics(i))
            Next
        Else
            If ArtFromMusicTag Then albumArtMemoryStreams.AddRange(imageMemoryStreams)
            If albumArtFolderPics.Count > 0 Then albumArtMemoryStreams.AddRange(albumArtFolderPics)
        End If


        If albumArtMemoryStreams.Count > 0 Then
            ' A non-empty list always gets one extra empty stream at its end.
            albumArtMemoryStreams.Add(New System.IO.MemoryStream())
        End If

        If showImage Then
            If albumArtMemoryStreams.Count > 0 Then
                Try
                    ' An image that cannot be decoded falls back to the placeholder instead of
                    ' raising.
                    Image2.Image = Image.FromStream(albumArtMemoryStreams(0))
                Catch
                    Image2.Image = musicFolderImage
                End Try
            Else
                Image2.Image = musicFolderImage
            End If
            ' Recomputes the layout for the new picture's shape, or only repaints if the shape is
            ' unchanged.
            setArtProportion()
        End If

    End Sub

    ''' <summary>
    ''' Selects the remembered file, or the next one not hidden by the undo history, or else the
    ''' first file in list or shuffle order. An empty list clears the selection and now-playing
    ''' text. The selecFileIsRunning flag turns reentrant calls into no-ops.
    ''' </summary>
    Private Sub startSelecOrFirstFile(Optional ByVal doRefresh As Boolean = True)
        If selecFileIsRunning Then Exit Sub
        selecFileIsRunning = True

        Dim curIndex, counter As Integer
        counter = -1
        Dim curSelectedFile As String = ""
        If doRefresh Then File1.Refresh()
        updateButtonsState()
        selectedIndex = -1
        If selectedFile = ":" Then 'BLOCKS FILE MOVEMENTS (due to Shuffle Folders)
        Else
            filesShuffle = Nothing
            filesShuffleSelecIndex = 0
            If selectedFile <> "" Then
                selectedIndex = findOnFileList(selectedFile)
                If selectedIndex > -1 Then
                    Dim skipFile As Boolean
                    For counter = 0 To File1.Items.Count - 1
                        ' Files are scanned cyclically starting from the remembered one, so every
                        ' file is tried once before giving up.
                        curIndex = (selectedIndex + counter) Mod File1.Items.Count
                        curSelectedFile = File1.Items(curIndex)
                        skipFile = False
                        For i = undoStackPointer To 0 Step -1
                            ' A file counts as skipped when its full path appears in the undo
                            ' stack with any action other than rename or copy; only the newest
                            ' matching entry is checked.
                            If undoStack(i).filename1 = folderInPath.TrimEnd(pDSc) & pDSc & curSelectedFile Then
                                If undoStack(i).actionType <> eActionType.renameAction AndAlso undoStack(i).actionType <> eActionType.copyAction Then
                                    skipFile = True
                                    Exit For
                                End If
                            End If
                        Next
                        If skipFile = False Then
                            Exit For
                        End If
                    Next
                    ' If every file was passed over, skipFile is still True and the selection
                    ' stays on the file findOnFileList returned.
                    If skipFile = False Then
                        selectedIndex = curIndex
                        selectedFile = curSelectedFile
                        File1.SelectedIndex = selectedIndex
                    End If
                    If shuffleFiles Then
                        ' The shuffle order is rebuilt from the newly chosen index, and its
                        ' position is reset to the start.
                        filesShuffle = getOrder(File1.Items.Count, selectedIndex)
                        filesShuffleSelecIndex = 0
                    End If


                End If
            End If
            If selectedIndex = -1 Then

                If File1.Items.Count > 0 Then
                    If shuffleFiles Then
                        filesShuffle = getOrder(File1.Items.Count, -1)
                        filesShuffleSelecIndex = 0

                        File1.SelectedIndex = filesShuffle(0)
                        selectedIndex = filesShuffle(0)
                    Else
                        File1.SelectedIndex = 0
                        selectedIndex = 0
                    End If
                    selectedFile = File1.Items(selectedIndex)
                Else
                    selectedFile = ""
                    selectedIndex = -1
                    ' Setting an already empty text does not raise TextChanged, so the handler is
                    ' called directly to get the same effect.
                    If txtNowPlaying.Text <> "" Then
                        txtNowPlaying.Text = ""
                    Else
                        txtNowPlaying_TextChanged()
                    End If
                End If
            End If
        End If

        If File1.Items.Count = 0 Then
            updateListFrame()
        End If

        selecFileIsRunning = False
    End Sub

    ''' <summary>
    ''' Binary search over File1's items, ignoring case, which assumes the list is sorted in that
    ''' order. After each step it also checks the new boundary item. For ["a","b","c"] and "C": mid
    ''' "b" is lower, the bound moves to 2, and item 2 matches. Returns -1 when not found or when
    ''' the list is empty.
    ''' </summary>
    Private Function findOnFileList(ByVal fname As String) As Integer
        fname = LCase(fname)
        Dim pointerFrom, pointerTo As Integer
        Dim tmp As Integer
        Dim curPosFile As String
        pointerFrom = 0
        pointerTo = File1.Items.Count - 1
        While pointerFrom <= pointerTo
            tmp = (pointerFrom + pointerTo) \ 2
            If String.Compare(File1.Items(tmp), fname, True) = 0 Then
                Return tmp
            ElseIf String.Compare(File1.Items(tmp), fname, True) < 0 Then
                pointerFrom = tmp + 1
                If pointerFrom <= pointerTo Then
                    curPosFile = LCase(File1.Items(pointerFrom))
                    If curPosFile = fname Then
                        Return pointerFrom
                    End If
                End If
            Else
                pointerTo = tmp - 1
                If pointerTo >= pointerFrom Then
                    curPosFile = LCase(File1.Items(pointerTo))
                    If curPosFile = fname Then
                        Return pointerTo
                    End If
                End If
            End If
        End While
        Return -1
    End Function
    Private Sub List_Focus()
        ' In the larger full-screen modes or mini mode, the list's frame is shown just long enough
        ' for File1 to take focus, since a hidden control cannot be focused.
        If fullScreenMode > FULLSCREEN_CAPACITY.HideTitleBar OrElse modeMiniMode Then
            Frame3.Visible = True
            File1.Focus()
            Frame3.Visible = False
        Else
            File1.Focus()
        End If
    End Sub

    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click

        Dim curFolder As String = folderInPath
        Dim selDlgTitle, selfileFilter As String
        Dim selfileName As String = ""
        selfileFilter = getCurTypeWord(True, True)
        selDlgTitle = ttUcSelect & " " & getCurTypeWord(False, True)
        ' The filter pairs the current pattern with an "all files" entry, and its parts are
        ' separated by "|".
        selfileFilter &= " (" & File1.Pattern & ")" & "| " & File1.Pattern & "|" & strOpenAllFiles & "|*.*"

        Dim returnValue As DialogResult
        Dim files As New OpenFileDialog()

        With files
            .InitialDirectory = curFolder
            .Title = selDlgTitle
            .Filter = selfileFilter
            .FileName = selfileName
            returnValue = .ShowDialog()
        End With

        If returnValue = Windows.Forms.DialogResult.OK Then
            selfileName = files.FileName
            If selfileName <> "" Then
                launchMediaFile(selfileName, operMode)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Opens a file, or a folder when no one-letter type is given or the file does not exist, after
    ''' clearing undo history and pending counters. It switches the media mode when needed, then
    ''' sets folderInPath before relatedFolders and changePathIn read it.
    ''' </summary>
    Private Sub launchMediaFile(ByRef fullFilename As String, ByRef mediaTypeStr As String)
        undoStackPointer = -1

        cmdUndo.ForeColor = notEnableForeColor
        cmdUndo.BackgroundImage = My.Resources.Undo_Gr.ToBitmap()
        cmdUndo_EnabledChanged()
        pendingMovesCounter = 0
        pendingCopiesCounter = 0
        pendingUndosCounter = 0

        Dim nameArr() As String = Split(fullFilename, pDSc)
        Dim pos As Integer
        Dim fPath As String = ""
        Dim fName As String
        ' Rebuilds the directory from every path part but the last, each followed by the
        ' separator.
        For pos = LBound(nameArr) To UBound(nameArr) - 1
            fPath &= nameArr(pos) & pDSc
        Next
        fName = nameArr(UBound(nameArr))
        If Len(mediaTypeStr) = 1 AndAlso System.IO.File.Exists(fPath & fName) Then
            If operMode <> mediaTypeStr Then
                startOperMode(mediaTypeStr)
            End If
            selectedFile = fName

            ' The trailing separator is dropped unless the character before it is ":". With a
            ' backslash separator, "C:\Music\" becomes "C:\Music", while a drive root such as
            ' "C:\" is kept.
            If Mid(fPath, Len(fPath) - 1, 1) <> ":" Then
                fPath = Microsoft.VisualBasic.Left(fPath, Len(fPath) - 1)
            End If
        Else
            fPath = getValidPath(fullFilename)
            ' For a folder, the mode changes only when another type strictly outnumbers the
            ' current one.
            Dim nMediaType As String = predominantTypeInFolder(fPath)
            If nMediaType <> "" Then
                If operMode <> nMediaType Then
                    startOperMode(nMediaType)
                End If
            End If
            selectedFile = ""
        End If
        folderInPath = fPath
        relatedFolders(folderInPath)
        changePathIn(True)
    End Sub

    ''' <summary>
    ''' Counts files of each type by temporarily switching File1's pattern, then restores the
    ''' pattern but leaves File1.Path at folderPath. Ties keep the earlier type in the order m, v,
    ''' i, p, b. The result is that type only if it beats the current mode's count, else "". For
    ''' example, 3 music and 10 image files give "i" in mode "m" but "" in mode "i".
    ''' </summary>
    Private Function predominantTypeInFolder(ByVal folderPath As String) As String
        Dim autoMediaTypes As String = File1.Pattern
        Dim nMediaFiles, nVideoFiles, nImageFiles, nPDFFiles, nBrowserFiles, nMaxFilesOfSingleType As Integer
        Dim predominantSingleType As String
        File1.Path = folderPath

        File1.Pattern = musicFilesTypes : nMediaFiles = File1.Items.Count
        nMaxFilesOfSingleType = nMediaFiles
        predominantSingleType = "m"

        File1.Pattern = videoFilesTypes : nVideoFiles = File1.Items.Count
        If nVideoFiles > nMaxFilesOfSingleType Then
            nMaxFilesOfSingleType = nVideoFiles
            predominantSingleType = "v"
        End If

        File1.Pattern = imageFilesTypes : nImageFiles = File1.Items.Count
        If nImageFiles > nMaxFilesOfSingleType Then
            nMaxFilesOfSingleType = nImageFiles
            predominantSingleType = "i"
        End If

        File1.Pattern = PDFFilesTypes : nPDFFiles = File1.Items.Count
        If nPDFFiles > nMaxFilesOfSingleType Then
            nMaxFilesOfSingleType = nPDFFiles
            predominantSingleType = "p"
        End If

        File1.Pattern = browserFilesTypes : nBrowserFiles = File1.Items.Count
        If nBrowserFiles > nMaxFilesOfSingleType Then
            nMaxFilesOfSingleType = nBrowserFiles
            predominantSingleType = "b"
        End If
        File1.Pattern = autoMediaTypes

        Dim nCurTypeFiles As Integer
        Select Case operMode
            Case "m" : nCurTypeFiles = nMediaFiles
            Case "v" : nCurTypeFiles = nVideoFiles
            Case "i" : nCurTypeFiles = nImageFiles
            Case "p" : nCurTypeFiles = nPDFFiles
            Case "b" : nCurTypeFiles = nBrowserFiles
        End Select
        predominantTypeInFolder = ""
        If nMaxFilesOfSingleType > nCurTypeFiles Then
            predominantTypeInFolder = predominantSingleType
        End If
    End Function

    Private Sub txtPath_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPath.Enter
        With txtPath
            ' Selects the whole path on entry so typing replaces it, and clears its tooltip.
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
        ToolTip1.SetToolTip(txtPath, "")
    End Sub

End Class
