' Keeps the source folder box (txtPath) and destination folder box (txtFolderOut) in step with the
' file list, watchers and tree lists. Typed paths are trimmed and checked by getValidPath, which
' falls back to the path's parent and then to a special folder picked by operMode. When common
' paths are locked, each source change recomputes the destination by carrying the part of the
' source below folderInDiffPath over to folderOutDiffPath. The shared fields folderInPath,
' folderOutPath, txtPathBackup and txtFolderOutBackup carry state between the Leave handlers and
' changePathIn/updateFolderOutPath. Settings-dialog results, selection buttons and in-place
' renaming of the current file, which keeps its extension, are handled here too.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Web.WebView2.Core
Imports System.IO

Partial Friend Class Form1
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' A non-Nothing eventSender marks a real leave of the box. Only then are the undo history and
	''' the pending counters cleared, related folders rebuilt and the common-path lock switched off
	''' in changePathIn.
	''' </summary>
	Private Sub txtPath_Leave(eventSender As Object, eventArgs As EventArgs) Handles txtPath.Leave
		txtPath.Text = Trim(txtPath.Text)
		With txtPath
			.SelectionStart = Len(.Text)
			.SelectionLength() = 0
		End With
		
		' A change in letter case only, such as "c:\music" against a stored "C:\Music", restores
		' the stored spelling and skips the whole reload. Only the subfolder tooltip is refreshed.
		If LCase(txtPath.Text) = LCase(txtPathBackup) Then
			txtPath.Text = txtPathBackup
			updateTooltipFolderIn()
			Exit Sub
		End If
		
		' The text is passed ByRef, so the box gets the cleaned and trimmed text back. If File1
		' rejects the path, it keeps its previous folder, and the next line reads that folder.
		Try
			File1.Path = getValidPath(txtPath.Text)
		Catch
		End Try
		
		folderInPath = File1.Path
		If eventSender IsNot Nothing Then
			' A new folder starts with an empty undo history: pointer -1, the undo button greyed,
			' and the move, copy and undo counters zeroed.
			undoStackPointer = -1
			cmdUndo.ForeColor = notEnableForeColor
			cmdUndo.BackgroundImage = Resources.Undo_Gr.ToBitmap()
			cmdUndo_EnabledChanged()
			pendingMovesCounter = 0
			pendingCopiesCounter = 0
			pendingUndosCounter = 0
			relatedFolders(folderInPath, "")
		End If
		
		changePathIn(eventSender IsNot Nothing)
	End Sub

	''' <summary>
	''' Pushes folderInPath to each consumer in turn: file list, album art, text box plus backup,
	''' watcher and tree list. The destination is then derived from it. Setting txtPathBackup here
	''' lets a later Leave with the same text return early.
	''' </summary>
	Private Sub changePathIn(Optional turnOffLock As Boolean = False)
		filesIncremPrefix = 0
		If turnOffLock Then
			If modeLockCommonPaths Then
				toggleLockCommonPaths()
			End If
		End If

		Try
			File1.Path = folderInPath
		Catch
		End Try

		updateAlbumArtImage(True, False)
		If selectedFile = ":" Then selectedFile = ""

		txtPath.Text = folderInPath
		txtPathBackup = txtPath.Text

		Try
			checkFilesChangesFSW.Path = folderInPath
		Catch
		End Try

		refreshTreeListIn(modeTreeMatchFiles)

		' With the destination box enabled, the lock on and no swap in progress, the destination
		' follows the source. With the box disabled, the destination is simply the source folder.
		If txtFolderOut.Enabled Then
			If modeLockCommonPaths Then
				If Not processingSwap Then
					Dim newFolderOutPath As String = folderInPath
					Dim maybeSpanishFolderName As String = GetName(folderInPath)
					Dim originalMayBeSpanishFolderName As String = maybeSpanishFolderName
					getDupFolderName(maybeSpanishFolderName)
					' If getDupFolderName altered the folder name, the source path's last segment
					' is replaced by the altered name before mapping.
					If maybeSpanishFolderName <> originalMayBeSpanishFolderName Then
						newFolderOutPath = GetParentPath(folderInPath).TrimEnd(pDSc) & pDSc & maybeSpanishFolderName
					End If
					Dim matchingFound As Boolean = False
					Dim theoricFolderOutPath As String = ""
					' Example: folderInDiffPath "D:\Music", folderOutDiffPath "E:\Backup" and
					' source "D:\Music\Rock" give rest "\Rock" and candidate "E:\Backup\Rock". The
					' candidate is used only if it exists; otherwise the destination falls back to
					' folderOutDiffPath.
					If folderInDiffPath.Length < folderInPath.Length Then
						Dim restTarget As String = newFolderOutPath.Substring(folderInDiffPath.Length)
						theoricFolderOutPath = folderOutDiffPath & restTarget
						matchingFound = Directory.Exists(theoricFolderOutPath)
					End If
					If matchingFound Then
						folderOutPath = theoricFolderOutPath
					Else
						folderOutPath = folderOutDiffPath
					End If
					' A bare drive such as "E:" gets a separator, giving the root "E:\".
					If Strings.Right(folderOutPath, 1) = ":" Then folderOutPath &= pDSc
					txtFolderOut.Text = folderOutPath
					' False keeps the common-path lock on, because this change came from the lock
					' itself.
					updateFolderOutPath(False)
				End If
			End If
		Else
			folderOutPath = folderInPath
		End If

		With txtPath
			.SelectionStart = Len(.Text)
			.SelectionLength = 0
		End With
		With txtFolderOut
			.SelectionStart = Len(.Text)
			.SelectionLength = 0
		End With

		If Not modeFolderTree Then List_Focus()
		startSelecOrFirstFile(False)
		resetPlayFlowCycle()
	End Sub

	''' <summary>
	''' Cleans originalPath in place for the caller, then tries, in order: the full path, then its
	''' parent, one level only. A single "X:" segment may only become the root "X:\". Empty or
	''' invalid input ends at the operMode fallback folder, so the result is never empty from these
	''' branches.
	''' </summary>
	Private Function getValidPath(ByRef originalPath As String) As String
		Dim maybePath As String
		Dim i As Integer
		Dim routeAdapted As String()
		Dim routeAdapted2 As String
		Dim routeAdapted3 As String
		Dim thisDriveLett As String
		Dim valid As Boolean = False
		getValidPath = ""

		originalPath = ReplaceInvalidCharsExceptPathChars(originalPath)

		If originalPath <> "" Then
			originalPath = originalPath.TrimEnd(pDSc)
			' Trailing separators are already trimmed, so "C:\" splits into the single segment
			' "C:" and takes the drive-letter branch.
			routeAdapted = Split(originalPath, pDSc)

			Select Case UBound(routeAdapted)
				Case 0
					thisDriveLett = UCase(Strings.Left(routeAdapted(0), 1))
					If thisDriveLett >= "A" AndAlso thisDriveLett <= "Z" Then
						If Mid(routeAdapted(0), 2, 1) = ":" Then
							maybePath = thisDriveLett & ":" & pDSc
							valid = Directory.Exists(maybePath)
						End If
					End If
				Case Else
					routeAdapted3 = routeAdapted(LBound(routeAdapted))
					' Rebuilds every segment but the last. With two segments the loop runs zero
					' times and routeAdapted3 is just the first segment.
					For i = LBound(routeAdapted) + 1 To UBound(routeAdapted) - 1
						routeAdapted3 = routeAdapted3 & pDSc & routeAdapted(i)
					Next i
					routeAdapted2 = routeAdapted3 & pDSc & routeAdapted(UBound(routeAdapted))
					maybePath = routeAdapted2
					valid = Directory.Exists(routeAdapted2)
					If valid Then
						Dim fileI As FileInfo = New FileInfo(routeAdapted2)
						' Folders with the System attribute are refused even if they exist, and
						' the parent is tried instead.
						valid = Not fileI.Attributes.HasFlag(FileAttributes.System)
					End If
					' Example: "C:\Music\Typo" with no Typo folder falls back to "C:\Music". For
					' "C:\x", the parent "C:" is shorter than 3 characters and becomes "C:\".
					If Not valid Then
						maybePath = routeAdapted3
						valid = Directory.Exists(routeAdapted3)
						If valid AndAlso Len(routeAdapted3) < 3 Then maybePath = maybePath & pDSc
					End If
			End Select
		End If


		' Fallback by operMode: "m" music, "v" videos, "i" pictures, "p" documents, "b" favorites,
		' anything else the user profile.
		If Not valid Then
			Select Case operMode
				Case "m"
					maybePath = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
				Case "v"
					maybePath = Environment.GetFolderPath(Environment.SpecialFolder.MyVideos)
				Case "i"
					maybePath = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
				Case "p"
					maybePath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
				Case "b"
					maybePath = Environment.GetFolderPath(Environment.SpecialFolder.Favorites)
				Case Else
					maybePath = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
			End Select

		End If
		getValidPath = maybePath
	End Function

	''' <summary>
	''' Also called directly by updateFormButtons with Nothing arguments. When unchecked, the
	''' destination is the source folder itself. Trailing separators are removed in both cases.
	''' </summary>
	Private Sub chkUseDestFolder_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkUseDestFolder.CheckStateChanged
		If chkUseDestFolder.Checked Then
			folderOutPath = txtFolderOut.Text
		Else
			folderOutPath = folderInPath
		End If
		folderOutPath = folderOutPath.TrimEnd(pDSc)

		txtFolderOut.Enabled = chkUseDestFolder.Checked

		If chkUseDestFolder.Checked Then
			cmdBrowseFolderOut.ForeColor = getForeColor(cmdBrowseFolderOut.BackColor)
		Else
			cmdBrowseFolderOut.ForeColor = notEnableForeColor
		End If

		cmdBrowseFolderOut_EnabledChanged()

		If chkUseDestFolder.Checked AndAlso modeShowTooltips Then
			ToolTip1.SetToolTip(Frame6, writeFolderTooltip)
			ToolTip1.SetToolTip(Frame6.label, writeFolderTooltip)
		Else
			ToolTip1.SetToolTip(Frame6, "")
			ToolTip1.SetToolTip(Frame6.label, "")
		End If

		If chkUseDestFolder.Checked Then
			updateTooltipFolderOut()
		Else
			ToolTip1.SetToolTip(txtFolderOut, "")
		End If

		' Switching the tree file view off and on forces a relayout for the new destination state.
		' The match box shows only when the checkbox is both enabled and checked.
		If modeFolderTree AndAlso modeTreeShowFiles Then
			modeTreeShowFiles = False
			folderTreeAdjustLayout()
			modeTreeShowFiles = True
			folderTreeAdjustLayout()

			chkMatch.Visible = getCheckEnabled(chkUseDestFolder) AndAlso chkUseDestFolder.Checked
			If chkMatch.Visible Then refreshTreeLists(False)
		End If
	End Sub

	''' <summary>
	''' Button state is carried by ForeColor rather than Enabled, so the tooltip taken from Tag is
	''' shown only when the colour is not the disabled one.
	''' </summary>
	Private Sub cmdBrowseFolderOut_EnabledChanged()
		If cmdBrowseFolderOut.ForeColor <> notEnableForeColor Then
			ToolTip1.SetToolTip(cmdBrowseFolderOut, cmdBrowseFolderOut.Tag)
		Else
			ToolTip1.SetToolTip(cmdBrowseFolderOut, "")
		End If
	End Sub

	Private Sub txtFolderOut_Enter(eventSender As Object, eventArgs As EventArgs) Handles txtFolderOut.Enter
		With txtFolderOut
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
		ToolTip1.SetToolTip(txtFolderOut, "")
	End Sub

	''' <summary>
	''' Mirrors txtPath_Leave: the same case-only shortcut, then getValidPath. A leave triggered by
	''' the user switches off the lock through updateFolderOutPath.
	''' </summary>
	Private Sub txtFolderOut_Leave(eventSender As Object, eventArgs As EventArgs) Handles txtFolderOut.Leave
		Dim newFolder As String

		txtFolderOut.Text = Trim(txtFolderOut.Text)
		With txtFolderOut
			.SelectionStart = Len(.Text)
			.SelectionLength() = 0
		End With

		If LCase(txtFolderOut.Text) = LCase(txtFolderOutBackup) Then
			txtFolderOut.Text = txtFolderOutBackup
			Exit Sub
		End If

		newFolder = getValidPath(txtFolderOut.Text)

		folderOutPath = newFolder

		txtFolderOut.Text = newFolder

		updateFolderOutPath(eventSender IsNot Nothing)
	End Sub

	''' <summary>
	''' Stores the backup first so later case-only edits are ignored. The default True means
	''' browse-selected folders and user edits release the common-path lock.
	''' </summary>
	Private Sub updateFolderOutPath(Optional turnOffLock As Boolean = True)

		txtFolderOutBackup = folderOutPath

		checkFolderOutChangesFSW.Path = folderOutPath
		refreshTreeListOut()

		updateTooltipFolderOut()

		With txtFolderOut
			.SelectionStart = Len(.Text)
			.SelectionLength() = 0
		End With

		If turnOffLock Then
			If modeLockCommonPaths Then
				toggleLockCommonPaths()
			End If
		End If
	End Sub

	Private Sub cmdBrowseFolderOut_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdBrowseFolderOut.Click
		' The disabled state is read from ForeColor, since the button remains clickable.
		If cmdBrowseFolderOut.ForeColor = notEnableForeColor Then Exit Sub

		Dim target As String
		Dim description As String = ttUcSelectADestiFoldeFor & " " & getCurTypeWord(True, True) & vbNewLine & "( " & ttLcOrPasteAPathOnTextBox & " )"

		target = BrowseForFolderCls.BrowseForFolder(Me.Handle.ToInt32, description)
		' An empty result from the folder dialog counts as a cancel and leaves the destination
		' unchanged.
		If target <> "" Then
			folderOutPath = target
			txtFolderOut.Text = folderOutPath
			updateFolderOutPath()
		End If

		' Focus goes to the list when the setting asks for it or select mode is off; otherwise it
		' goes to the first selection button.
		If SettingsFrm.changeFocusToList <> 0 OrElse Not modeSelect Then
			List_Focus()
		Else
			cmdBtn1.Focus()
		End If
	End Sub

	Private Sub updateTooltipFolderIn()
		updateTooltipSubFolders(txtPath, txtPath.Text)
	End Sub

	Private Sub updateTooltipFolderOut()
		updateTooltipSubFolders(txtFolderOut, txtFolderOut.Text)
	End Sub

	''' <summary>
	''' Lists up to three first subfolders and always the last one. Example: with 3 folders, items 0
	''' and 1 plus the last are shown. With more than foldersInTooltip folders, the middle is
	''' replaced by "\ ... (N)", where N is the total. An empty list sets an empty tooltip.
	''' </summary>
	Private Sub updateTooltipSubFolders(control As Control, path As String)
		Dim subfoldsTooltip As String = ""
		Dim ffffList As List(Of String) = getNormalFolders(path)
		Dim factor As Integer

		If ffffList.Count > 0 Then
			factor = Math.Min(2, ffffList.Count - 2)
			For i As Integer = 0 To factor
				subfoldsTooltip &= pDSc & GetName(ffffList.Item(i)) & vbNewLine
			Next i
			If ffffList.Count = foldersInTooltip Then
				subfoldsTooltip &= pDSc & GetName(ffffList(ffffList.Count - 2)) & vbNewLine
			ElseIf ffffList.Count > foldersInTooltip Then
				subfoldsTooltip &= "\ ... (" & ffffList.Count & ")" & vbNewLine
			End If
			subfoldsTooltip &= pDSc & GetName(ffffList(ffffList.Count - 1)) & vbNewLine
		End If

		ToolTip1.SetToolTip(control, subfoldsTooltip)
	End Sub

	''' <summary>
	''' Skips reparse points, system folders and, unless showHiddenFolds is set, hidden ones. Any
	''' exception, such as a missing or denied path, returns whatever was gathered so far, possibly
	''' an empty list.
	''' </summary>
	Private Function getNormalFolders(path As String) As List(Of String)
		Dim ffffList As New List(Of String)
		Dim fileI As FileInfo
		Try
			For Each ffff As String In Directory.GetDirectories(path)
				fileI = New FileInfo(ffff)
				If Not fileI.Attributes.HasFlag(FileAttributes.ReparsePoint) _
				AndAlso Not fileI.Attributes.HasFlag(FileAttributes.System) _
				AndAlso (showHiddenFolds OrElse Not fileI.Attributes.HasFlag(FileAttributes.Hidden)) Then
					ffffList.Add(ffff)
				End If
			Next ffff
		Catch
		End Try
		Return ffffList
	End Function

	''' <summary>
	''' CausesValidation serves as a suppress flag: while it is False, selection changes are
	''' ignored. In auto mode, the selected file's media type may switch operMode first.
	''' </summary>
	Private Sub File1_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles File1.SelectedIndexChanged
		Dim newMode As String

		If Not File1.CausesValidation Then Exit Sub

		selectedFile = File1.FileName
		selectedIndex = File1.SelectedIndex

		If autoModeState Then
			newMode = ""
			findMediaType(txtPath.Text.TrimEnd(pDSc) & pDSc & selectedFile, newMode)
			If newMode <> operMode Then startOperMode(newMode)
		End If


		' Assigning a new name fires its TextChanged. The same name in a different folder fires it
		' by hand, so a same-named file in the new folder still loads.
		If txtNowPlaying.Text <> File1.FileName Then
			txtNowPlaying.Text = File1.FileName
		Else
			If txtPath.Text <> lastPathLaunched Then
				txtNowPlaying_TextChanged()
			End If
		End If
		lastPathLaunched = txtPath.Text
		updateListFrame()

		If showArtImage Then ArtLabel.Text = getArtTags()
	End Sub

	''' <summary>
	''' Select Case True with index = True takes the first button that has focus and preselects its
	''' text field in settings. With no button focused, it preselects the option for the current
	''' processMode.
	''' </summary>
	Private Sub cmdSetButtons_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdSetButtons.Click
		Dim index As Boolean = True

		Select Case True
			Case index = cmdBtn1.Focused
				SettingsFrm.Text1.Select()
			Case index = cmdBtn2.Focused
				SettingsFrm.Text2.Select()
			Case index = cmdBtn3.Focused
				SettingsFrm.Text3.Select()
			Case index = cmdBtn4.Focused
				SettingsFrm.Text4.Select()
			Case Else
				Select Case processMode
					Case processModes.fileMove
						SettingsFrm.Option1.Select()
					Case processModes.fileCopy
						SettingsFrm.Option2.Select()
					Case processModes.filePrefix
						SettingsFrm.Option3.Select()
				End Select
		End Select

		showSettings()
	End Sub

	Private Sub cmdSetButtons_MouseUp(sender As Object, e As MouseEventArgs) Handles cmdSetButtons.MouseUp
		If e.Button = Windows.Forms.MouseButtons.Right Then
			cmdsMainForm.Show(cmdMenu, -cmdMenu.Width, cmdMenu.Height)
		End If
	End Sub

	''' <summary>
	''' Most settings are applied only when the modal dialog reports a change. The hidden-folder and
	''' hidden-file settings are compared on every close.
	''' </summary>
	Private Sub showSettings()
		SettingsFrm.Text = " " & ttUcSettings & " -" & mainFormCaption
		SettingsFrm.ShowDialog()

		If SettingsFrm.isChanged Then
			updateFormButtons()
			mediaEndedFlag = False

			If SettingsFrm.stopAfterPlay Then checkMediaEndedTimer.Stop() Else checkMediaEndedTimer.Start()

			previewMode = SettingsFrm.previewMode
			durSecs = SettingsFrm.durSecs
			startSec = SettingsFrm.startSec

			updateSelectedFileFrame()

			Dim oldUseEdgeWebViewer As Boolean = useEdgeWebViewer
			useEdgeWebViewer = SettingsFrm.useEdgeWebViewer
			' Turning Edge on, when it exists, blanks and hides the old viewer for the current
			' mode. If Edge is missing, the setting is reverted in both places and askByEdge runs.
			' Either way the current PDF, or hypertext in "b" mode, is then reloaded.
			If useEdgeWebViewer <> oldUseEdgeWebViewer Then
				If useEdgeWebViewer Then
					If existsEdgeWebViewer Then
						If Not isEdgeWebViewerReady Then InitializeEdge()
						Select Case operMode
							Case "p"
								With WebViewIePDF
									.Visible = False
									.Stop()
									.Navigate(blankPage)
								End With
							Case "b"
								With WebViewIe
									.Visible = False
									.Stop()
									.Navigate(blankPage)
								End With
						End Select
					Else
						useEdgeWebViewer = False
						' CShort(True) is -1 in VB, so Math.Abs turns the Boolean into 1 or 0.
						SettingsFrm.useEdgeWebViewer = Math.Abs(CShort(useEdgeWebViewer))
						SettingsFrm.chkUseEdgeWebViewer.Checked = useEdgeWebViewer
						askByEdge()
					End If
				Else
					Select Case operMode
						Case "p"
							With WebViewEdgePDF
								.Visible = False
								.Stop()
								.Source = New Uri(blankPage)
							End With
						Case "b"
							With WebViewEdge
								.Visible = False
								.Stop()
								.Source = New Uri(blankPage)
							End With
					End Select
				End If

				adjustModePDFs(False)
				Select Case operMode
					Case "p"
						txtNowPlaying_TextChanged()
					Case "b"
						If isHypertext Then txtNowPlaying_TextChanged()
				End Select

			End If
			' Painting is frozen while adjustShowArtMode relays out the form; IntPtr.Zero releases
			' the lock.
			Dim lockDone = LockWindowUpdate(Me.Handle)
			adjustShowArtMode(True)
			lockDone = LockWindowUpdate(IntPtr.Zero)
			useRemCtrlAsSelector = SettingsFrm.useRemCtrlAsSelector

			Dim oldKeepTaskBarVisible As Boolean = keepTaskBarVisible
			Dim newKeepTaskBarVisible As Boolean = SettingsFrm.keepTaskBarVisible
			If newKeepTaskBarVisible <> oldKeepTaskBarVisible Then
				' Full screen is left entirely before the new taskbar preference is stored,
				' repeating while the state stays on.
				While fullScreenState
					fullScreen(True)
				End While
				keepTaskBarVisible = newKeepTaskBarVisible
			End If

		End If

		Dim oldShowHiddenFolds As Boolean = showHiddenFolds
		Dim newShowHiddenFolds As Boolean = SettingsFrm.showHiddenFolds
		If newShowHiddenFolds <> oldShowHiddenFolds Then
			showHiddenFolds = newShowHiddenFolds
			relatedFolders()
		End If

		Dim oldShowHiddenFiles As Boolean = showHiddenFiles
		Dim newShowHiddenFiles As Boolean = SettingsFrm.showHiddenFiles
		If newShowHiddenFiles <> oldShowHiddenFiles Then
			showHiddenFiles = newShowHiddenFiles
			' Both the System and Hidden flags of File1 follow the one setting; Begin/EndUpdate
			' batch the redraw.
			File1.BeginUpdate()
			File1.System = showHiddenFiles
			File1.Hidden = showHiddenFiles
			File1.EndUpdate()
			refreshTreeLists(True)
			startSelecOrFirstFile(False)
		End If

		If SettingsFrm.changeFocusToList <> 0 OrElse Not modeSelect Then
			List_Focus()
		Else
			cmdBtn1.Focus()
		End If

	End Sub

	''' <summary>
	''' Move and copy enable the destination checkbox and reapply its state. Prefix mode disables
	''' every destination control and clears their tooltips.
	''' </summary>
	Private Sub updateFormButtons()
		formatSelBtnText(cmdBtn1, SettingsFrm.wordBtn1)
		formatSelBtnText(cmdBtn2, SettingsFrm.wordBtn2)
		formatSelBtnText(cmdBtn3, SettingsFrm.wordBtn3)
		formatSelBtnText(cmdBtn4, SettingsFrm.wordBtn4)

		processMode = SettingsFrm.actionType

		Select Case processMode
			Case processModes.fileMove
				setCheckEnabled(chkUseDestFolder, True)
				chkUseDestFolder_CheckStateChanged(chkUseDestFolder, Nothing)
			Case processModes.fileCopy
				setCheckEnabled(chkUseDestFolder, True)
				chkUseDestFolder_CheckStateChanged(chkUseDestFolder, Nothing)
			Case processModes.filePrefix
				setCheckEnabled(chkUseDestFolder, False)
				txtFolderOut.Enabled = False
				cmdBrowseFolderOut.ForeColor = notEnableForeColor
				cmdBrowseFolderOut_EnabledChanged()
				ToolTip1.SetToolTip(Frame6, "")
				ToolTip1.SetToolTip(Frame6.label, "")
				ToolTip1.SetToolTip(txtFolderOut, "")
		End Select

		updateSelecBtnsFrame()
	End Sub

	Private Sub updateSelecBtnsFrame()
		Dim strFrame As String = ""
		Select Case processMode
			Case processModes.fileMove
				strFrame = " " & ttUcSelectionMoveFileTo & " "
			Case processModes.fileCopy
				strFrame = " " & ttUcSelectionCopyFileTo & " "
			Case processModes.filePrefix
				strFrame = " " & ttUcSelectionPutPrefiIn & " "
		End Select
		If useNumKeysAsSelector Then strFrame &= " ( " & ttUc_ButtonsOrKeys1To5 & " ) "
		If Frame4.Text <> strFrame Then Frame4.Text = strFrame
	End Sub

	''' <summary>
	''' Texts longer than maxCharOnButtons are cut to charsToShowWhenBigger characters plus "..",
	''' with the full text in tooltip and Tag. Shorter texts clear both.
	''' </summary>
	Private Sub formatSelBtnText(ByRef btnCmds As Button, ByRef storedText As String)
		Dim maxLenShow As Integer = maxCharOnButtons
		If Len(storedText) > maxLenShow Then
			btnCmds.Text = Strings.Left(storedText, charsToShowWhenBigger) & ".."
			ToolTip1.SetToolTip(btnCmds, storedText)
			btnCmds.Tag = storedText
		Else
			btnCmds.Text = storedText
			ToolTip1.SetToolTip(btnCmds, "")
			btnCmds.Tag = ""
		End If
	End Sub

	Private Sub txtNowPlayingEdit_Enter(eventSender As Object, eventArgs As EventArgs) Handles txtNowPlayingEdit.Enter
		With txtNowPlayingEdit
			.SelectionStart = Len(.Text)
			.SelectionLength = 0
		End With
	End Sub

	Private Sub txtBoxes_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles txtPath.KeyDown, txtFolderOut.KeyDown, txtNowPlayingEdit.KeyDown
		' Enter and Escape are Form1_KeyDown's; Shift+Enter shows the properties of the file or
		' folder the box names, as in the text view and in the folder tree.
		If eventArgs.KeyData <> (Keys.Shift Or Keys.Enter) Then Exit Sub
		eventArgs.SuppressKeyPress = True
		' The edit box holds a name without its extension, so it goes through showFileProps. The
		' folder boxes pass their text as the path.
		If eventSender Is txtNowPlayingEdit Then showFileProps() Else PropertiesDialogCls.showPropertiesDialog(CType(eventSender, TextBox).Text)
	End Sub

	''' <summary>
	''' Example: for "song.live.mp3", the base is "song.live" and the extension "mp3". A name with
	''' no dot gives an empty base and the whole name as extension.
	''' </summary>
	Private Sub txtNowPlayingEdit_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtNowPlayingEdit.TextChanged
		Dim k As Integer
		Dim fileNameA As String()
		Dim vall1 As String
		Dim newName As String
		Dim currentExtName As String
		Dim newExtName As String
		Dim suggestedName As String

		If nowShowingURLFlag Then Exit Sub
		If txtNowPlayingEdit.Text = "" Then
			cmdRename.ForeColor = notEnableForeColor
			Exit Sub
		End If

		fileNameA = Split(txtNowPlaying.Text, ".")
		vall1 = ""
		If UBound(fileNameA) > 0 Then
			For k = LBound(fileNameA) To UBound(fileNameA) - 1
				vall1 = vall1 & fileNameA(k) & "."
			Next k
			vall1 = Strings.Left(vall1, Len(vall1) - 1)
		End If
		currentExtName = fileNameA(UBound(fileNameA))

		fileNameA = Split(txtNowPlayingEdit.Text, ".")
		newName = ""
		If UBound(fileNameA) > 0 Then
			For k = LBound(fileNameA) To UBound(fileNameA) - 1
				newName = newName & fileNameA(k) & "."
			Next k
			newName = Strings.Left(newName, Len(newName) - 1)
		End If
		newExtName = fileNameA(UBound(fileNameA))

		' Typing or pasting the current extension, in any case, strips it from the box.
		' Reassigning Text re-runs this handler on the stripped name.
		If LCase(newExtName) = LCase(currentExtName) Then
			txtNowPlayingEdit.Text = newName
			txtNowPlayingEdit.SelectionStart = Len(txtNowPlayingEdit.Text)
			Exit Sub
		End If

		' Invalid characters are removed by reassigning, which re-runs the handler. Rename is
		' enabled only when the edit differs from the current base.
		suggestedName = ReplaceInvalidChars(txtNowPlayingEdit.Text, "")
		If suggestedName <> txtNowPlayingEdit.Text Then
			txtNowPlayingEdit.Text = suggestedName
			Exit Sub
		End If

		If vall1 <> txtNowPlayingEdit.Text Then
			cmdRename.ForeColor = getForeColor(cmdRename.BackColor)
		Else
			cmdRename.ForeColor = notEnableForeColor
		End If
	End Sub

	''' <summary>
	''' The current extension is always re-appended. A trimmed name equal to the current one just
	''' tidies the box without renaming.
	''' </summary>
	Private Sub cmdRename_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdRename.Click
		If cmdRename.ForeColor = notEnableForeColor Then Exit Sub

		Dim fileNameA As String() = Split(txtNowPlaying.Text, ".")
		Dim currentExtName As String = fileNameA(UBound(fileNameA))
		Dim newName As String = Trim(txtNowPlayingEdit.Text) & "." & currentExtName

		If txtNowPlaying.Text <> newName Then
			FileProcess(newName, processModes.fileRename, False)
		Else
			txtNowPlayingEdit.Text = Trim(txtNowPlayingEdit.Text)
		End If
	End Sub

	''' <summary>
	''' Runs the two-argument handler with txtNowPlaying as sender, so the current item can be
	''' reloaded without changing its text.
	''' </summary>
	Private Sub txtNowPlaying_TextChanged()
		txtNowPlaying_TextChanged(txtNowPlaying, New EventArgs())
	End Sub

End Class
