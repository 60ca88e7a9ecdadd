Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

#Region " Full Screen Display Area "

    ''' <summary>
    ''' Draws the image at full screen (fullScreenMode 3) into pictureBoxStereo, when a 3D image is
    ''' shown as a stereo pair, or else into pictureBoxUnique. A 3D image gives its two views from
    ''' the MPO frames or from the halves of rawImage (side by side, or top and bottom with
    ''' modeTopBotImage). Crossed swaps the views, mono shows the same view twice, and the single
    ''' view is the right (or bottom) one. Each view is fitted to its half of the screen (filled with
    ''' modeZoomImage), scaled by curZoom, moved by curImgOffsetX/Y and, in stereo, by the parallax,
    ''' with curGamma and curContrast applied. newImage takes the screen geometry again, as on
    ''' entering fullScreenMode 3.
    ''' </summary>
    Private Sub displayFullScreenImage(ByVal newImage As Boolean)
        Dim stereoShow As Boolean = modeOnlyMedia3D AndAlso mode3DImage
        Dim curBox As PictureBox = If(stereoShow, pictureBoxStereo, pictureBoxUnique)
        Dim otherBox As PictureBox = If(stereoShow, pictureBoxUnique, pictureBoxStereo)

        If newImage Then
            ' The form covers the screen it was put on, so the boxes take the whole client area.
            scr_X = 0
            scr_Y = 0
            scr_W = curScr_W
            scr_H = curScr_H
        End If

        ' Only one box is on the form, the one for the current stereo state.
        If Controls.Contains(otherBox) Then
            Controls.Remove(otherBox)
            otherBox.Image = Nothing
        End If
        If Not Controls.Contains(curBox) Then
            With curBox
                .Location = New Point(scr_X, scr_Y)
                .Size = New Size(scr_W, scr_H)
                .SizeMode = PictureBoxSizeMode.Normal
                .BackColor = Color.Black
                .ContextMenuStrip = cmdsImage
            End With
            Controls.Add(curBox)
            curBox.BringToFront()
        End If

        ' Each view gets the left and right half of the screen, or the top and bottom half.
        If stereoShow Then
            If modeTopBotDisplay Then
                scr_lr_W = scr_W
                scr_lr_H = scr_H \ 2
            Else
                scr_lr_W = scr_W \ 2
                scr_lr_H = scr_H
            End If
        Else
            scr_lr_W = scr_W
            scr_lr_H = scr_H
        End If

        ' Stepping by 3 can pass the limits, so the parallax is clamped here.
        If curXParallax > maxXParallax Then curXParallax = maxXParallax
        If curXParallax < minXParallax Then curXParallax = minXParallax

        Dim newBitmap As New Bitmap(scr_W, scr_H)
        Dim g As Graphics = Graphics.FromImage(newBitmap)
        g.Clear(Color.Black)

        If rawImage IsNot Nothing Then
            Dim leftImage As Image = rawImage
            Dim rightImage As Image = rawImage
            Dim leftRect As New Rectangle(0, 0, rawImage.Width, rawImage.Height)
            Dim rightRect As Rectangle = leftRect
            If isMPOimage Then
                leftImage = mpoLeftImage
                rightImage = mpoRightImage
                leftRect = New Rectangle(0, 0, leftImage.Width, leftImage.Height)
                rightRect = New Rectangle(0, 0, rightImage.Width, rightImage.Height)
            ElseIf modeOnlyMedia3D Then
                If modeTopBotImage Then
                    leftRect = New Rectangle(0, 0, rawImage.Width, rawImage.Height \ 2)
                    rightRect = New Rectangle(0, rawImage.Height \ 2, rawImage.Width, rawImage.Height \ 2)
                Else
                    leftRect = New Rectangle(0, 0, rawImage.Width \ 2, rawImage.Height)
                    rightRect = New Rectangle(rawImage.Width \ 2, 0, rawImage.Width \ 2, rawImage.Height)
                End If
            End If
            If modeCrossedImage Then
                Dim swapImage As Image = leftImage
                Dim swapRect As Rectangle = leftRect
                leftImage = rightImage
                leftRect = rightRect
                rightImage = swapImage
                rightRect = swapRect
            End If
            If modeMonoImage Then
                leftImage = rightImage
                leftRect = rightRect
            End If

            ' As in displayImage, the size shown is that of one view.
            picWidth = rightRect.Width
            picHeight = rightRect.Height

            Dim viewImages() As Image
            Dim viewRects() As Rectangle
            Dim viewAreas() As Rectangle
            Dim viewShifts() As Integer
            If stereoShow Then
                Dim halfParallax As Integer = curXParallax \ 2
                viewImages = {leftImage, rightImage}
                viewRects = {leftRect, rightRect}
                If modeTopBotDisplay Then
                    viewAreas = {New Rectangle(0, 0, scr_lr_W, scr_lr_H), New Rectangle(0, scr_lr_H, scr_lr_W, scr_lr_H)}
                Else
                    viewAreas = {New Rectangle(0, 0, scr_lr_W, scr_lr_H), New Rectangle(scr_lr_W, 0, scr_lr_W, scr_lr_H)}
                End If
                viewShifts = {-halfParallax, curXParallax - halfParallax}
            Else
                viewImages = {rightImage}
                viewRects = {rightRect}
                viewAreas = {New Rectangle(0, 0, scr_lr_W, scr_lr_H)}
                viewShifts = {0}
            End If

            ' Contrast scales the colours around the middle grey, and gamma is applied after it.
            Dim imgAttr As New System.Drawing.Imaging.ImageAttributes
            Dim contrastShift As Single = (1 - curContrast) / 2
            imgAttr.SetColorMatrix(New System.Drawing.Imaging.ColorMatrix(New Single()() {
                New Single() {curContrast, 0, 0, 0, 0},
                New Single() {0, curContrast, 0, 0, 0},
                New Single() {0, 0, curContrast, 0, 0},
                New Single() {0, 0, 0, 1, 0},
                New Single() {contrastShift, contrastShift, contrastShift, 0, 1}}))
            imgAttr.SetGamma(curGamma)

            For i As Integer = 0 To viewImages.Length - 1
                Dim src As Rectangle = viewRects(i)
                Dim area As Rectangle = viewAreas(i)
                ' Fit shows the whole view; fill (modeZoomImage) covers the whole area.
                If modeZoomImage Then
                    ratioScreenNewImg = Math.Max(area.Width / src.Width, area.Height / src.Height)
                Else
                    ratioScreenNewImg = Math.Min(area.Width / src.Width, area.Height / src.Height)
                End If
                Dim destW As Integer = CInt(src.Width * ratioScreenNewImg * curZoom)
                Dim destH As Integer = CInt(src.Height * ratioScreenNewImg * curZoom)

                ' The image can be moved until its edge meets the edge of its area.
                maxImgOffsetX = Math.Abs(destW - area.Width) \ 2
                minImgOffsetX = -maxImgOffsetX
                maxImgOffsetY = Math.Abs(destH - area.Height) \ 2
                minImgOffsetY = -maxImgOffsetY
                If curImgOffsetX > maxImgOffsetX Then curImgOffsetX = maxImgOffsetX
                If curImgOffsetX < minImgOffsetX Then curImgOffsetX = minImgOffsetX
                If curImgOffsetY > maxImgOffsetY Then curImgOffsetY = maxImgOffsetY
                If curImgOffsetY < minImgOffsetY Then curImgOffsetY = minImgOffsetY

                Dim destR As New Rectangle(area.X + (area.Width - destW) \ 2 + curImgOffsetX + viewShifts(i),
                                           area.Y + (area.Height - destH) \ 2 + curImgOffsetY, destW, destH)
                g.SetClip(area)
                g.DrawImage(viewImages(i), destR, src.X, src.Y, src.Width, src.Height, GraphicsUnit.Pixel, imgAttr)
            Next
            imgAttr.Dispose()
        End If
        g.Dispose()

        curBox.Image = newBitmap
        If uniqueImageNew IsNot Nothing Then uniqueImageNew.Dispose()
        uniqueImageNew = newBitmap
    End Sub

    ''' <summary>
    ''' Redraws the full-screen image or video after a zoom or pan change, then the media labels.
    ''' </summary>
    Private Sub refreshDisplay()
        Select Case operMode
            Case "i"
                If fullScreenMode = FullScreenModes.fullScreen Then displayFullScreenImage(False)
            Case "v"
                If fullScreenMode = FullScreenModes.modeFullScreenOverTopFolders Then displayFullScreenVideo()
        End Select
        refreshMediaLabels(True)
    End Sub

    ''' <summary>
    ''' The player fills the screen, scaled by curZoom around the centre. The pan applies only to 2D
    ''' video, because moving a stereo video would move its two views off their halves.
    ''' </summary>
    Private Sub displayFullScreenVideo()
        Dim vidW As Integer = CInt(Me.ClientSize.Width * curZoom)
        Dim vidH As Integer = CInt(Me.ClientSize.Height * curZoom)
        Dim offsetX As Integer = 0
        Dim offsetY As Integer = 0
        If Not modeOnlyMedia3D Then
            offsetX = curImgOffsetX
            offsetY = curImgOffsetY
        End If
        WindowsMediaPlayer1.Size = New Size(vidW, vidH)
        WindowsMediaPlayer1.Location = New Point((Me.ClientSize.Width - vidW) \ 2 + offsetX, (Me.ClientSize.Height - vidH) \ 2 + offsetY)
    End Sub

    ''' <summary>
    ''' Image counterpart of the video details in WindowsMediaPlayer1_MediaChange: "W x H ratio" and
    ''' the file size go to the status frame, or info alone when the image could not be read.
    ''' Without arguments the size of the image shown (picWidth, picHeight) is used. Returns the
    ''' details line of the media label.
    ''' </summary>
    Private Function updateImageSize(Optional ByVal imgWidth As Integer = -1, Optional ByVal imgHeight As Integer = -1, Optional ByVal info As String = "") As String
        Dim imageDetails As String
        If imgWidth < 0 Then imgWidth = picWidth
        If imgHeight < 0 Then imgHeight = picHeight

        If info <> "" Then
            textSuffixStatusLabel = " :  " & info & " "
            imageDetails = spcsFile & info
        Else
            Dim rat As Double = 0
            If imgHeight > 0 Then
                rat = imgWidth / imgHeight
            End If
            Dim imageRes As String = CType(imgWidth, String) + " x " + CType(imgHeight, String) + "  " + showRatioAdjusted(rat, False)
            textSuffixStatusLabel = " :  " + imageRes + " "

            Dim showCurImgSize As String = ""
            Try
                showCurImgSize = showBytesAdj(FileIO.FileSystem.GetFileInfo(folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text).Length)
                textSuffixStatusLabel += " :  " & showCurImgSize + " "
            Catch
            End Try
            imageDetails = spcsFile & imageRes & "   " & showCurImgSize
        End If

        Frame2.Text = textBaseStatusLabel & textSuffixStatusLabel
        Return imageDetails
    End Function

    ''' <summary>
    ''' Splits an MPO into its JPEG frames: the first is the left view, the second the right one.
    ''' Each frame starts with the SOI marker FF D8 FF. Its marker segments are skipped by their
    ''' length, so a thumbnail inside the EXIF segment is not taken as a frame, and the frame ends at
    ''' the EOI marker FF D9 after the image data.
    ''' </summary>
    Private Function GetMpoImages(ByVal mpoStream As IO.MemoryStream) As List(Of Image)
        Dim mpoImages As New List(Of Image)
        Dim bytes() As Byte = mpoStream.ToArray()
        Dim lastPos As Integer = bytes.Length - 1
        Dim pos As Integer = 0
        Dim startPos As Integer

        Do While pos < lastPos - 1
            If bytes(pos) = &HFF AndAlso bytes(pos + 1) = &HD8 AndAlso bytes(pos + 2) = &HFF Then
                startPos = pos
                pos += 2
                ' Marker segments up to the start of scan (FF DA)
                Do While pos < lastPos AndAlso bytes(pos) = &HFF AndAlso bytes(pos + 1) <> &HDA
                    pos += 2 + (CInt(bytes(pos + 2)) << 8 Or bytes(pos + 3))
                Loop
                ' In the image data an FF byte is always followed by 00 or a restart marker, so the
                ' first FF D9 ends the frame.
                Do While pos < lastPos AndAlso Not (bytes(pos) = &HFF AndAlso bytes(pos + 1) = &HD9)
                    pos += 1
                Loop
                pos += 2
                mpoImages.Add(Image.FromStream(New IO.MemoryStream(bytes, startPos, Math.Min(pos, bytes.Length) - startPos)))
            Else
                pos += 1
            End If
        Loop

        Return mpoImages
    End Function

    ''' <summary>
    ''' Shows (True) or takes off (False) the seek bar of the full-screen player. In 3D a twin bar
    ''' follows it on the other half. The bars are built again for the current 3D layout each time,
    ''' and once built they are kept, so toggleTimeCursor always finds them.
    ''' </summary>
    Private Sub displayTimeCursor(ByVal show As Boolean)
        If mainTimeCursor IsNot Nothing Then
            Controls.Remove(mainTimeCursor)
            Controls.Remove(stereoTimeCursor)
        End If
        useTimeCursor = show
        If Not show Then Exit Sub

        If mainTimeCursor IsNot Nothing Then
            mainTimeCursor.Dispose()
            stereoTimeCursor.Dispose()
        End If
        mainTimeCursor = New TimeCursor(Me.ClientSize, CInt(mediaDuration), AddressOf setMediaCurPos, modeOnlyMedia3D, modeTopBotDisplay)
        stereoTimeCursor = New TimeCursor(Me.ClientSize, CInt(mediaDuration), AddressOf setMediaCurPos, modeOnlyMedia3D, modeTopBotDisplay, True)
        Controls.Add(mainTimeCursor)
        If modeOnlyMedia3D Then
            mainTimeCursor.setTwinCursor(stereoTimeCursor)
            Controls.Add(stereoTimeCursor)
        End If
        mainTimeCursor.updatePos(CInt(Math.Floor(WindowsMediaPlayer1.Ctlcontrols.currentPosition)), False)
        mainTimeCursor.Visible = showTimeCursor
        stereoTimeCursor.Visible = showTimeCursor
        mainTimeCursor.BringToFront()
        stereoTimeCursor.BringToFront()
    End Sub

#End Region

#Region " 3D and Full Screen Modes Area "

    ''' <summary>
    ''' Lists only the 3D videos or images, or all of them again. startOperMode turns the mode off in
    ''' the other media types.
    ''' </summary>
    Private Sub toggleMode3D()
        If operMode <> "i" AndAlso operMode <> "v" Then Exit Sub

        Dim lastFileShown As String = txtNowPlaying.Text
        modeOnlyMedia3D = Not modeOnlyMedia3D
        adjustPattern()
        startSelecOrFirstFile(False)

        ' A file that stays selected is not loaded again, so its image is drawn for the new mode.
        If operMode = "i" AndAlso txtNowPlaying.Text <> "" AndAlso txtNowPlaying.Text = lastFileShown Then
            If fullScreenMode < FullScreenModes.fullScreen Then
                Image1.Image = displayImage()
                lastMediaFileDetails = updateImageSize()
            Else
                displayFullScreenImage(False)
            End If
        End If
        ' The seek bar gets or loses its twin.
        If useTimeCursor Then displayTimeCursor(True)

        updateListFrame()
        refreshMediaLabels(True)
    End Sub

    ''' <summary>
    ''' Full-screen image fitted whole, or filling the screen.
    ''' </summary>
    Private Sub toggleModeZoom()
        modeZoomImage = Not modeZoomImage
        If fullScreenMode = FullScreenModes.fullScreen Then displayFullScreenImage(False)
        refreshMediaLabels(True)
    End Sub

    ''' <summary>
    ''' Full-screen 3D image shown as a stereo pair, or as a single view.
    ''' </summary>
    Private Sub toggleMode3DImage()
        mode3DImage = Not mode3DImage
        If fullScreenMode = FullScreenModes.fullScreen Then displayFullScreenImage(False)
        refreshMediaLabels(True)
    End Sub

    ''' <summary>
    ''' 3D images read as side by side, or as top and bottom.
    ''' </summary>
    Private Sub toggleModeTopBot()
        modeTopBotImage = Not modeTopBotImage
        If operMode = "i" AndAlso txtNowPlaying.Text <> "" Then
            If fullScreenMode < FullScreenModes.fullScreen Then
                Image1.Image = displayImage()
                lastMediaFileDetails = updateImageSize()
            Else
                displayFullScreenImage(False)
            End If
        End If
        refreshMediaLabels(True)
    End Sub

    ''' <summary>
    ''' Stereo pair displayed side by side, or top and bottom: the warnings, the seek bars and the
    ''' full-screen video or image follow.
    ''' </summary>
    Private Sub toggleDisplayTopBot()
        modeTopBotDisplay = Not modeTopBotDisplay
        setWarnLabelDims()
        If useTimeCursor Then displayTimeCursor(True)
        refreshDisplay()
    End Sub

    ''' <summary>
    ''' Left and right views swapped (crossed), or in their places.
    ''' </summary>
    Private Sub toggleModeCrossed()
        modeCrossedImage = Not modeCrossedImage
        If fullScreenMode = FullScreenModes.fullScreen Then displayFullScreenImage(False)
        refreshMediaLabels(True)
    End Sub

    ''' <summary>
    ''' The same view on both halves of the stereo pair, or the two views. Only while the pair is
    ''' shown.
    ''' </summary>
    Private Sub toggleModeMono()
        If Not mode3DImage Then Exit Sub
        modeMonoImage = Not modeMonoImage
        If fullScreenMode = FullScreenModes.fullScreen Then displayFullScreenImage(False)
        refreshMediaLabels(True)
    End Sub

#End Region

#Region " Edge Web Viewer Area "

    ''' <summary>
    ''' Starts the Edge viewers of pages and PDFs on one environment. Its user data folder is in the
    ''' user's local application data, as the default one beside the program may not be writable.
    ''' Until this is done isEdgeWebViewerReady stays False, and the viewers start by themselves
    ''' when given a source.
    ''' </summary>
    Private Async Sub InitializeEdge()
        Try
            Dim edgeEnvironment As Microsoft.Web.WebView2.Core.CoreWebView2Environment =
                Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing,
                    Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData).TrimEnd(pDSc) & pDSc & My.Application.Info.ProductName)
            Await WebViewEdge.EnsureCoreWebView2Async(edgeEnvironment)
            Await WebViewEdgePDF.EnsureCoreWebView2Async(edgeEnvironment)
            isEdgeWebViewerReady = True
        Catch
        End Try
    End Sub

#End Region

End Class
