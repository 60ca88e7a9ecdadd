' Opens the file named in txtNowPlaying according to operMode and puts it in the matching viewer.
' Music and video ("m", "v") go to the Windows Media Player control, images ("i") are copied into
' memory and shown, and PDFs ("p") and pages, links and text ("b") go to an Edge or IE web view or
' to TextBox1. Each change of txtNowPlaying first stops the playback timers and resets the media
' state, then calls the launch routine for the mode; an empty name calls closeMedia instead, which
' restores the mode's placeholder or a blank page. launchPage matches the extension against four
' type lists in order and hands the file to launchURL or launchText. Fields such as rawImage,
' mstr, lastUrlOrFile and the status label suffix carry the result to the rest of the form.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports AxWMPLib


Partial Friend Class Form1
	Inherits System.Windows.Forms.Form
#Region "Mainline Code"

	Private Sub txtNowPlaying_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNowPlaying.TextChanged
		Dim applyPreviewStart As Boolean
		Dim tmpType As String
		Dim linkPageFileName As String
		Dim tstr1 As String = ""
		Dim filedetails As String = ""
		' Both timers are stopped before anything is replaced, so their ticks cannot act on the
		' previous media; only checkMediaEndedTimer is restarted in this sub, and only for media
		' modes.
		checkMediaEndedTimer.Stop()
		updateMediaCurTimeTimer.Stop()
		lastMediaFileCurPos = ""
		lastMediaRemainTime = ""
		lastMediaShowState = ""
		mediaDuration = 0
		' A new tag replaces the old one, so tags from the previous file do not carry over when
		' GetMediaTags is skipped below.
		mediaTag = New MediaTags.MediaTag(0)
		If useTimeCursor Then
			mainTimeCursor.setMaxPos(CInt(mediaDuration))
		End If

		txtNowPlayingEdit.Text = txtNowPlaying.Text
		cmdRename.ForeColor = notEnableForeColor

		If txtNowPlaying.Text <> "" Then
			' folderInPath with any trailing pDSc trimmed, then one pDSc, then the name, so a
			' folder that already ends with pDSc does not produce a doubled separator.
			linkPageFileName = folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text
			' A name with no file behind it leaves here: the timers are already stopped, but the
			' player, labels, toolbar and lastMediaFile fields are left as they were.
			If Not File.Exists(linkPageFileName) Then Exit Sub

			modeWinScrSize = False
			refreshSelectedFileFrame(True)

			Image4.Enabled = False
			Image4.Visible = False
			Image5.Enabled = False
			Image5.Visible = False
			logoImages3D.Visible = False
			logoImages3D.Location = OutOfScreen
			logoVideos3D.Visible = False
			logoVideos3D.Location = OutOfScreen
			txtNowPlayingEdit.Enabled = True
			Select Case operMode
				Case "m", "v"

					' The old media is stopped, closed and its playlist cleared before a new URL
					' is set.
					WindowsMediaPlayer1.Ctlcontrols.stop()
					WindowsMediaPlayer1.close()
					WindowsMediaPlayer1.currentPlaylist.clear()

					tmpType = Path.GetExtension(linkPageFileName).ToLower
					' Tags are read for every file in music mode, but in video mode only for .wmv
					' and .wmvs.
					If operMode = "m" OrElse tmpType = ".wmv" OrElse tmpType = ".wmvs" Then
						MediaTags.GetMediaTags(linkPageFileName, mediaTag)
					End If
					If musicNameInCaption Then
						Me.Text = getNameToCaption()
					End If

					updateAlbumArtImage(False, True)

					mediaEndedFlag = False
					If SettingsFrm.stopAfterPlay = 0 Then
						checkMediaEndedTimer.Start()
					End If
					' An .srt file is never handed to the player, so it stays closed for that
					' selection.
					If tmpType <> ".srt" Then
						Try
							WindowsMediaPlayer1.URL = linkPageFileName
							WindowsMediaPlayer1.currentPlaylist.name = " "

							' A saved resume position wins over the preview start. useMediaLastPos
							' is used only once: it is cleared even when the file or mode does not
							' match. The comparison ignores case through LCase.
							applyPreviewStart = True
							If useMediaLastPos Then
								useMediaLastPos = False
								If LCase(savedSelectedFile) = LCase(selectedFile) AndAlso savedOperMode = operMode Then
									WindowsMediaPlayer1.Ctlcontrols.currentPosition = SettingsFrm.selMediaLastPos
									applyPreviewStart = False
								End If
							End If

							If previewMode AndAlso applyPreviewStart Then
								WindowsMediaPlayer1.Ctlcontrols.currentPosition = startSec
							End If

							' Holding Shift and Ctrl while a file is selected loads it but stops
							' it straight away.
							If My.Computer.Keyboard.ShiftKeyDown AndAlso My.Computer.Keyboard.CtrlKeyDown Then
								WindowsMediaPlayer1.Ctlcontrols.stop()
							End If


						Catch
							' Any failure while setting the URL or seeking is reported in the
							' status label, and the media is marked as ended.
							Frame2.Text = textBaseStatusLabel & " :  " & ttUcInvalidMedia & " "
							mediaEndedFlag = True
						End Try

					End If


				Case "i"

					closeImage()

					picWidth = 0
					picHeight = 0

					tstr1 = ""
					Try
						' The whole file is copied into a memory stream and the file stream is
						' closed, so the file is not held open once loading finishes.
						' FileShare.ReadWrite lets the file open even while another process is
						' writing to it.
						If Not (mstr Is Nothing) Then mstr.Close() : mstr.Dispose()
						Dim linkFileStream As New FileStream(linkPageFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
						mstr = New MemoryStream()
						linkFileStream.CopyTo(mstr)
						linkFileStream.Close()
						linkFileStream.Dispose()
						mstr.Position = 0

						isMPOimage = LCase(Path.GetExtension(linkPageFileName)) = ".mpo"
						If isMPOimage Then
							' Index 0 is the left image and index 1 the right one; the right one
							' becomes rawImage. A list with fewer than two images throws, and the
							' Catch below reports an invalid file.
							Dim mpoImage As List(Of Image) = GetMpoImages(mstr)
							mpoLeftImage = mpoImage(0)
							mpoRightImage = mpoImage(1)
							rawImage = mpoRightImage
							' Close and release memory usage for memory tream after making the left an right images.
							mstr.Close()
							mstr.Dispose()
						Else
							' Dont close the memory stream yet, this is the source of the image which must be kept open.
							' After closing the memory stream, the jpeg generator cannot save from the image as the stream is closed.
							rawImage = Image.FromStream(mstr)
						End If

						' Below full-screen mode the picture goes to Image1; otherwise it goes to
						' the full-screen display.
						If fullScreenMode < FullScreenModes.fullScreen Then
							Image1.Image = displayImage()
							Image1.Visible = True
						Else
							displayFullScreenImage(False)
						End If

					Catch
						' On failure, picWidth and picHeight stay 0 unless displayImage had
						' already set them, and updateImageSize receives the invalid-file text.
						tstr1 = ttUcInvalidFile
					End Try


					filedetails = updateImageSize(picWidth, picHeight, tstr1)
				' When PDFmodeIsActive is false nothing is opened, and filedetails stays "".
				Case "p"
					If PDFmodeIsActive Then
						launchPDF(linkPageFileName, filedetails)
					End If
				Case "b"
					launchPage(linkPageFileName, filedetails)
			End Select
		Else
			txtNowPlayingEdit.Enabled = False
			' An empty name clears the current media rather than loading anything.
			closeMedia()
		End If

		Select Case operMode
			Case "m", "v"
				' Play and Stop are enabled only while a file name is present.
				ToolBarPlay.Enabled = (txtNowPlaying.Text <> "")
				ToolBarStop.Enabled = ToolBarPlay.Enabled
		End Select

		' These are recorded whether or not the load succeeded.
		lastMediaFilePath = folderInPath
		lastMediaFileName = txtNowPlaying.Text
		lastMediaFileDetails = filedetails

		refreshMediaLabels(True)

	End Sub


	''' <summary>
	''' A location change is where minimizing is detected. While minimized in music mode, the
	''' caption shows the track. On restore, the normal title comes back once and the flag is
	''' cleared.
	''' </summary>
	Private Sub Form1_LocationChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
		If WindowState = FormWindowState.Minimized Then
			If operMode = "m" Then
				Me.Text = getNameToCaption()
				musicNameInCaption = True
			End If
		Else
			If musicNameInCaption Then
				refreshAppTitle()
				musicNameInCaption = False
			End If
		End If
	End Sub
	''' <summary>
	''' The caption uses the tag title when the tag's major version is above 0 and the title is
	''' non-empty, and otherwise the edit box text. skipInitialNumber is applied in both cases. The
	''' folder context follows on a second line, after three spaces and a line feed.
	''' </summary>
	Private Function getNameToCaption() As String
		Dim tstr As String
		Dim bstr As String

		If mediaTag.TagMajorVer > 0 Then
			If mediaTag.strTitle <> "" Then
				bstr = mediaTag.strTitle
			Else
				bstr = txtNowPlayingEdit.Text
			End If
			tstr = skipInitialNumber(bstr)
		Else
			tstr = skipInitialNumber(txtNowPlayingEdit.Text)
		End If

		tstr &= "   " & vbLf & getFileFolderContext()

		getNameToCaption = tstr
	End Function
	''' <summary>
	''' Returns the image to show and sets picWidth, picHeight and the Image1 size mode from it. An
	''' MPO image is returned as its right image. In 3D mode a plain image is treated as a packed
	''' pair, and only the second half is returned.
	''' </summary>
	Private Function displayImage() As Image
		'---------------------------------------------------------
		' If rawImage Is nothing then don't set the height and width of the image
		'-------------------------------------------------------
		If rawImage Is Nothing Then
			displayImage = Nothing
		Else
			If isMPOimage Then
				displayImage = rawImage
			Else
				If modeOnlyMedia3D Then
					Dim w, h As Integer
					Dim w2, h2 As Integer
					w = rawImage.Width
					h = rawImage.Height
					' Integer halves: for a 1921 by 1080 side-by-side image, w2 is 960, so destR
					' is (960, 0, 960, 1080) and the last column is dropped.
					w2 = w \ 2
					h2 = h \ 2
					Dim srcR As Rectangle
					Dim destR As Rectangle
					Dim bmpSrc As Bitmap
					Dim bmpDest As Bitmap

					If modeTopBotImage Then
						srcR = New Rectangle(0, 0, w, h2)
						destR = New Rectangle(0, h2, w, h2)
						bmpSrc = New Bitmap(w, h2)
						bmpDest = New Bitmap(w, h2)
					Else
						srcR = New Rectangle(0, 0, w2, h)
						destR = New Rectangle(w2, 0, w2, h)
						bmpSrc = New Bitmap(w2, h)
						bmpDest = New Bitmap(w2, h)
					End If
					' Matching the source resolution, where the file gives one, keeps the copy one
					' pixel to one pixel, because GDI+ otherwise scales DrawImage by the DPI ratio.
					If rawImage.HorizontalResolution > 0 AndAlso rawImage.VerticalResolution > 0 Then
						bmpSrc.SetResolution(rawImage.HorizontalResolution, rawImage.VerticalResolution)
						bmpDest.SetResolution(rawImage.HorizontalResolution, rawImage.VerticalResolution)
					End If
					Dim GWS As Graphics = Graphics.FromImage(bmpDest)
					GWS.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic 'is an enumerator which declares the imode the bicubic image iterpolation
					GWS.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality         ' causes the drawing of all pixels extremely smooth and even in their contrast
					GWS.CompositingQuality = Drawing2D.CompositingQuality.AssumeLinear
					' This overload draws the destR region of rawImage at 0,0, so bmpDest receives
					' the right half, or the bottom half for top-bottom images.
					GWS.DrawImage(rawImage, 0, 0, destR, GraphicsUnit.Pixel)
					GWS.Dispose()
					bmpSrc.Dispose()
					' bmpDest is handed to the caller and is not disposed here.
					displayImage = bmpDest
				Else
					displayImage = rawImage
				End If
			End If

			' Sizes come from the image actually shown, so in 3D mode they are half of the file's
			' width or height.
			picWidth = displayImage.Width
			picHeight = displayImage.Height
			Call adjImage1SizeMode()

		End If

	End Function

	''' <summary>
	''' Resets the selected-file frame, then restores the placeholder for the current mode. For
	''' media this repeats the timer and position reset from txtNowPlaying_TextChanged before the
	''' player is closed.
	''' </summary>
	Private Sub closeMedia()
		modeWinScrSize = False
		refreshSelectedFileFrame(True)
		Select Case operMode
			Case "m", "v"

				checkMediaEndedTimer.Stop()
				updateMediaCurTimeTimer.Stop()
				lastMediaFileCurPos = ""
				lastMediaRemainTime = ""
				lastMediaShowState = ""
				mediaDuration = 0
				If useTimeCursor Then
					mainTimeCursor.setMaxPos(CInt(mediaDuration))
				End If

				WindowsMediaPlayer1.Ctlcontrols.stop()
				WindowsMediaPlayer1.close()
				WindowsMediaPlayer1.currentPlaylist.clear()
				mediaTag = New MediaTags.MediaTag(0)
				Select Case operMode
					Case "m"
						If showArtImage Then
							Image2.Image = musicFolderImage
							setArtProportion(True)
						Else
							Image4.Enabled = True
							Image4.Visible = True
						End If
					Case "v"
						' The video placeholder and 3D logo are shown only below
						' modeFullScreenOverTopFolders; in 3D mode the logo is placed 10 pixels
						' inside Image1's top-left corner.
						If fullScreenMode < FullScreenModes.modeFullScreenOverTopFolders Then
							Image5.Enabled = True
							Image5.Visible = True
							If modeOnlyMedia3D Then
								logoVideos3D.Location = New Point(Image1.Left + 10, Image1.Top + 10)
								logoVideos3D.Visible = True
								logoVideos3D.BringToFront()
							Else
								logoVideos3D.Visible = False
								logoVideos3D.Location = OutOfScreen
							End If
						End If

				End Select


			Case "i"
				closeImage()
				If fullScreenMode < FullScreenModes.fullScreen Then
					Image1.Image = picturesFolderImage
					Image1.SizeMode = PictureBoxSizeMode.Zoom
					If modeOnlyMedia3D Then
						logoImages3D.Location = New Point(Image1.Left + 10, Image1.Top + 10)
						logoImages3D.Visible = True
						logoImages3D.BringToFront()
					Else
						logoImages3D.Visible = False
						logoImages3D.Location = OutOfScreen
					End If
				End If
			Case "p"
				If PDFmodeIsActive Then
					PanelForPDF.Enabled = False
					' Select Case True acts only on the first visible viewer: it is hidden,
					' stopped and pointed at blankPage.
					Select Case True
						Case WebViewEdgePDF.Visible
							With WebViewEdgePDF
								.Visible = False
								.Stop()
								.Source = New Uri(blankPage)
							End With
						Case WebViewIePDF.Visible
							With WebViewIePDF
								.Visible = False
								.Stop()
								.Navigate(blankPage)
							End With
					End Select
					PanelForPDF.Visible = True
					lastPDFFullname = ""
					' Outside folder-tree mode, pending window messages are processed before
					' returning.
					If Not modeFolderTree Then
						System.Windows.Forms.Application.DoEvents()
					End If
				End If

			Case "b"
				Select Case True
					Case TextBox1.Visible
						With TextBox1
							' Edits that have not been saved are written through TextBoxSaveText
							' before the text box is cleared.
							If .Modified Then
								TextBoxSaveText()
							End If
							.Visible = False
							.Clear()
							PanelForBrowser.BorderStyle = BorderStyle.None
							PanelForBrowser.BackColor = PanelForPDF.BackColor
						End With
					Case WebViewEdge.Visible
						PanelForBrowser.Enabled = False
						With WebViewEdge
							.Visible = False
							.Stop()
							.Source = New Uri(blankPage)
						End With
					Case WebViewIe.Visible
						PanelForBrowser.Enabled = False
						With WebViewIe

							.Visible = False
							.Stop()
							.Navigate(blankPage)
						End With

				End Select

				PanelForBrowser.Enabled = False
				' The browser panel is left visible but disabled, and lastUrlOrFile is emptied.
				PanelForBrowser.Visible = True
				lastUrlOrFile = ""
				nowShowingURLFlag = False
				If Not modeFolderTree Then
					System.Windows.Forms.Application.DoEvents()
				End If
		End Select

	End Sub
	''' <summary>
	''' Only references are dropped here; neither the images nor mstr are disposed.
	''' </summary>
	Private Sub closeImage()
		Image1.Image = Nothing
		rawImage = Nothing
		mpoLeftImage = Nothing
		mpoRightImage = Nothing
		pictureBoxUnique.Image = Nothing
		pictureBoxStereo.Image = Nothing
	End Sub
	Private Sub launchPDF(ByVal mediaFullName As String, ByRef mediaDetails As String)
		Dim reloadListView As Boolean
		Dim reloadCMDN1 As Boolean

		' The control that had focus, either the file list or cmdBtn1, is recorded before the
		' viewer is shown, and focus is given back to it afterwards.
		reloadListView = File1.Focused
		reloadCMDN1 = cmdBtn1.Focused

		lastPDFFullname = mediaFullName
		PanelForPDF.Enabled = False

		' With Edge the panel tooltip is empty, and with IE it is pdfPanelTooltip. When tooltips
		' are off, the same text is kept in Tag instead.
		If modeShowTooltips Then
			If useEdgeWebViewer Then
				ToolTip1.SetToolTip(PanelForPDF, "")
			Else
				ToolTip1.SetToolTip(PanelForPDF, pdfPanelTooltip)
			End If
		Else
			If useEdgeWebViewer Then
				PanelForPDF.Tag = ""
			Else
				PanelForPDF.Tag = pdfPanelTooltip
			End If
		End If


		Dim linkPageFileName As String

		Try

			linkPageFileName = "file://" & mediaFullName
			If useEdgeWebViewer Then
				WebViewEdgePDF.Stop()
				WebViewEdgePDF.Source = New Uri(linkPageFileName)
				WebViewEdgePDF.Visible = True
				' CoreWebView2 is used only once the viewer is ready; the clear call is not
				' awaited.
				If isEdgeWebViewerReady Then WebViewEdgePDF.CoreWebView2.Profile.ClearBrowsingDataAsync()
				WebViewIePDF.Visible = False
				WebViewIePDF.Stop()
			Else
				WebViewIePDF.Stop()
				' For IE, the fragment holds PDF open parameters that ask for fit-to-width and no
				' toolbar, status bar, messages or navigation panes.
				linkPageFileName &= "#view=FitH&toolbar=0&statusbar=0&messages=0&navpanes=0&pagemode=none"
				WebViewIePDF.Navigate(linkPageFileName)
				WebViewIePDF.Visible = True
				WebViewEdgePDF.Visible = False
				WebViewEdgePDF.Stop()
			End If
			PanelForPDF.Visible = True
			If reloadListView Then
				List_Focus()
			ElseIf reloadCMDN1 Then
				cmdBtn1.Focus()
			End If
			Try
				' Any failure while reading the file size is ignored, and mediaDetails is then
				' left unchanged.
				Dim tsize As String = showBytesAdj(My.Computer.FileSystem.GetFileInfo(mediaFullName).Length)
				textSuffixStatusLabel = " :  " & tsize & " "
				Frame2.Text = textBaseStatusLabel & textSuffixStatusLabel
				mediaDetails = spcsFile & tsize
			Catch ex As Exception
			End Try

		Catch ex As IOException
			' An IOException turns the PDF reader off and readjusts the PDF modes. An ActiveX
			' state error is ignored, and any other error shows the invalid-PDF status.
			PDFreaderIsOk = False
			Call adjustModePDFs(True)
		Catch ex As System.Windows.Forms.AxHost.InvalidActiveXStateException
		Catch
			Frame2.Text = textBaseStatusLabel & " :  " & ttUcInvalidPdf & " "
		End Try
	End Sub

	''' <summary>
	''' Sorts a file into one of four groups by extension, e.g. "Page.HTM" gives "htm". A list such
	''' as "*.htm;*.html" becomes "htm;html" before it is split. Page files open as file URLs and
	''' link files open the URL read from them. Custom link files open their URL, or open as text
	''' when none is read. Text files open in the text box, and any other file closes the media. An
	''' extension found in more than one list is handled by the first match.
	''' </summary>
	Private Sub launchPage(ByVal mediaFullName As String, ByRef mediaDetails As String)
		Dim linkPageFileName As String
		Dim EXT As String
		Dim strFiles() As String
		Dim I As Integer
		Dim fileFound As Boolean = False

		EXT = Path.GetExtension(mediaFullName).ToLower.TrimStart("."c)

		Dim strAllFileTypes = Replace(pageFilesTypes, "*.", "", 1, -1, CompareMethod.Binary).ToLower()

		strFiles = Split(strAllFileTypes, ";")

		For I = LBound(strFiles) To UBound(strFiles)
			If strFiles(I) = EXT Then
				fileFound = True
				Exit For
			End If
		Next
		If fileFound Then
			linkPageFileName = "file://" & mediaFullName
			launchURL(linkPageFileName, False)
		Else

			strAllFileTypes = Replace(linkFilesTypes, "*.", "", 1, -1, CompareMethod.Binary).ToLower()

			strFiles = Split(strAllFileTypes, ";")

			For I = LBound(strFiles) To UBound(strFiles)
				If strFiles(I) = EXT Then
					fileFound = True
					Exit For
				End If
			Next
			If fileFound Then
				linkPageFileName = readLinkFileURL(mediaFullName)
				launchURL(linkPageFileName, True)
			Else
				strAllFileTypes = Replace(customLinkFilesTypes, "*.", "", 1, -1, CompareMethod.Binary).ToLower()

				strFiles = Split(strAllFileTypes, ";")

				For I = LBound(strFiles) To UBound(strFiles)
					If strFiles(I) = EXT Then
						fileFound = True
						Exit For
					End If
				Next
				If fileFound Then
					linkPageFileName = readLinkFileTXT(mediaFullName)
					If linkPageFileName <> "" Then
						launchURL(linkPageFileName, True)
					Else
						launchText(mediaFullName, mediaDetails)
					End If
				Else
					strAllFileTypes = Replace(textFilesTypes, "*.", "", 1, -1, CompareMethod.Binary).ToLower()

					strFiles = Split(strAllFileTypes, ";")

					For I = LBound(strFiles) To UBound(strFiles)
						If strFiles(I) = EXT Then
							fileFound = True
							Exit For
						End If
					Next
					If fileFound Then
						launchText(mediaFullName, mediaDetails)
					Else
						closeMedia()
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' An empty URL becomes blankPage. lastUrlOrFile keeps the URL as given, not the rewritten one.
	''' </summary>
	Private Sub launchURL(ByVal urlToLaunchOrig As String, Optional ByVal showURLFlag As Boolean = False)
		Dim urlBrowse As String
		Dim splitURL() As String

		isHypertext = True
		With TextBox1
			If .Visible Then
				If .Modified Then
					TextBoxSaveText()
				End If
				PanelForBrowser.Visible = False
				.Visible = False

				.Clear()
				PanelForBrowser.BorderStyle = BorderStyle.None
				PanelForBrowser.BackColor = PanelForPDF.BackColor
			End If
		End With
		PanelForBrowser.Enabled = False
		If urlToLaunchOrig = "" Then urlToLaunchOrig = blankPage
		lastUrlOrFile = urlToLaunchOrig

		Try

			urlBrowse = urlToLaunchOrig
			Select Case True
				Case InStr(urlBrowse, "www.youtube.com/watch?v=") > 0
					splitURL = Split(urlBrowse, "&")
					urlBrowse = splitURL(0)
					urlBrowse = Replace(urlBrowse, "watch?v=", "embed/", 1, -1, CompareMethod.Binary)
					urlBrowse &= "?autoplay=1&rel=0&fs=0"
				Case InStr(urlBrowse, "www.facebook.com/") > 0
					' A Facebook video URL is percent-encoded for ":" and "/" and passed as href
					' to the video plugin, with a height of 92% of the panel; a 500-pixel panel
					' gives 460.
					If InStr(urlBrowse, "/videos/") > 0 Then
						urlBrowse = Replace(urlBrowse, ":", "%3A", 1, -1, CompareMethod.Binary)
						urlBrowse = Replace(urlBrowse, "/", "%2F", 1, -1, CompareMethod.Binary)
						urlBrowse = "https://www.facebook.com/plugins/video.php?height=" & Int(PanelForBrowser.Height * 0.92) & "&allowfullscreen=true&autoplay=true&mute=0&href=" & urlBrowse
					End If
			End Select

			If useEdgeWebViewer Then
				WebViewEdge.Stop()
				WebViewEdge.Source = New Uri(urlBrowse)
				WebViewEdge.Visible = True
				If isEdgeWebViewerReady Then WebViewEdge.CoreWebView2.Profile.ClearBrowsingDataAsync()
				WebViewIe.Visible = False
				WebViewIe.Stop()
			Else
				WebViewIe.Stop()
				WebViewIe.Navigate(urlBrowse)
				WebViewIe.Visible = True
				WebViewEdge.Visible = False
				WebViewEdge.Stop()
			End If
			PanelForBrowser.Visible = True
			' Only link-file URLs show the URL status, and they put the original URL into the edit
			' box.
			If showURLFlag Then
				nowShowingURLFlag = True
				textSuffixStatusLabel = " :  " & ttUcUrl
				Frame2.Text = textBaseStatusLabel & textSuffixStatusLabel
				txtNowPlayingEdit.Text = urlToLaunchOrig
			End If
		Catch
			' A malformed URL makes New Uri throw and lands here.
			Frame2.Text = textBaseStatusLabel & " :  " & ttUcInvalidUrl & " "
		End Try
	End Sub
	''' <summary>
	''' Hides and blanks the web view when coming from a page; when the text box is already showing,
	''' its pending edits are saved first. loadingText stays True for the whole load.
	''' </summary>
	Private Sub launchText(ByVal mediaFullName As String, ByRef mediaDetails As String)

		isHypertext = False
		If TextBox1.Visible Then
			If TextBox1.Modified Then
				TextBoxSaveText()
			End If
		Else
			PanelForBrowser.Visible = False
			If useEdgeWebViewer Then
				With WebViewEdge
					.Visible = False
					.Stop()
					.Source = New Uri(blankPage)
				End With
			Else
				With WebViewIe

					.Visible = False
					.Stop()
					.Navigate(blankPage)
				End With
			End If
		End If

		PanelForBrowser.Enabled = True
		PanelForBrowser.BorderStyle = BorderStyle.FixedSingle
		PanelForBrowser.BackColor = TextBox1.BackColor

		TextBox1.Visible = True
		lastUrlOrFile = mediaFullName

		lastTextFileIsUTF8 = False
		lastTextFileHasBOM = False
		lastTextFileEncoding = Nothing
		loadingText = True
		Try
			With TextBox1
				Dim fs As Stream
				Dim sr As StreamReader
				Dim txtContent As String
				' The strict decoder throws on invalid UTF-8 instead of substituting characters,
				' which moves the read to the Catch that uses Encoding.Default.
				Dim utf8SafeSave As New UTF8Encoding(False, True)
				fs = System.IO.File.Open(mediaFullName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
				sr = Nothing
				txtContent = ""

				Try
					sr = New StreamReader(fs, utf8SafeSave, True)
					txtContent = sr.ReadToEnd()
					' With a BOM, CurrentEncoding becomes the detected encoding, whose preamble is
					' non-empty; without one it stays utf8SafeSave, whose preamble is empty.
					' lastTextFileIsUTF8 and lastTextFileHasBOM come from this.
					lastTextFileEncoding = sr.CurrentEncoding
				Catch decoderException As DecoderFallbackException
					' Set the stream position to 0.
					fs.Position = 0
					sr = New StreamReader(fs, System.Text.Encoding.Default)
					txtContent = sr.ReadToEnd()
					lastTextFileEncoding = sr.CurrentEncoding
				Catch
				End Try
				sr.Close()

				If lastTextFileEncoding IsNot Nothing Then
					lastTextFileIsUTF8 = (utf8SafeSave.CodePage = lastTextFileEncoding.CodePage)
					lastTextFileHasBOM = lastTextFileEncoding.GetPreamble.Length > 0
				End If

				' Redrawing of the text box is held off while its text and caret are set, then
				' released with IntPtr.Zero.
				LockWindowUpdate(TextBox1.Handle)
				.Text = txtContent
				' Windows clears the flag when the text is set; Mono may keep it, so it is cleared here.
				.Modified = False
				.SelectionLength = 0 'prevent highlighted
				If cmdTextKeepPos.Checked Then
					Dim keepPos As Integer
					Dim LFirst As Integer
					' The kept line is clamped to the range 0 to lines-1: with 10 lines and
					' keptTextPos 25 it becomes 9, and with an empty text -1 becomes 0. The caret
					' goes to the start of that line.
					keepPos = .Lines.Count - 1
					If keptTextPos < keepPos Then keepPos = keptTextPos
					If keepPos < 0 Then keepPos = 0
					LFirst = .GetFirstCharIndexFromLine(keepPos)
					.SelectionStart = LFirst
				Else
					.SelectionStart = 0
				End If
				LockWindowUpdate(IntPtr.Zero)
				' An active find-all is run again on the new text.
				If textFindReplMode > 0 AndAlso findAll.Checked Then
					textFindAll(False)
				End If
				PanelForBrowser.Visible = True
				Try
					Dim tsize As String = showBytesAdj(My.Computer.FileSystem.GetFileInfo(mediaFullName).Length)
					' The status shows the line count and size followed by getTextContext; a
					' failure while reading the size is ignored.
					textSuffixStatusLabel = " :  " & ttUcLines & ": " & TextBox1.Lines.Count & "  :  " & tsize & " "
					Frame2.Text = textBaseStatusLabel & textSuffixStatusLabel & getTextContext()
					mediaDetails = spcsFile & tsize
				Catch ex As Exception
				End Try
			End With
		Catch
			' Any load failure shows the invalid-text status and leaves the text box empty.
			Frame2.Text = textBaseStatusLabel & " :  " & ttUcInvalidText & " "
			TextBox1.Clear()
		End Try
		loadingText = False
	End Sub


#End Region

End Class
