' Lines up files from two origins side by side in two tree lists with mirrored scrolling, routes
' mouse clicks and the wheel on the images and frames to mode toggles, opens Explorer on the
' current paths, and steps the form through its fullscreen modes. matchListsGeneric sorts the
' entries, pairs neighbours with one of the three match functions, then hands equal-length row
' lists to refreshTreeList. fullScreen owns the mode state (fullScreenState, fullScreenMode,
' isFullScreeModeAscend and the two 3D warning flags) and captures the screen rectangle in
' curScr_X/Y/W/H on entry. fullScreenDraw then lays out the form for whatever mode fullScreen
' chose, so fullScreen must run first whenever the mode changes.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Microsoft.Web.WebView2
Imports Microsoft.Win32
Imports WMPLib

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

#Region "variables"
    '#######################################################################################
    '#############################  variables ##########################################
    '#######################################################################################

    'FOR MAIN FORM OPERATIONS
    'FOR UTILITY
    ' fullScreenMode status:    1 = fullscreen + list + control buttom,    2 = fullscreen,    3 = fullscreen, fit 2 media

    'FOR WarningOff3Dactive... (TURN OFF 3D)


    'FOR SWITCHING TOGGLES



#End Region

#Region "List scroll effect"

    '''<summary>returns true if the two FileInfo match in name and time else false</summary>
    Friend Function matchByNameByTime(lastFileInfoWOri As sFileInfoWithOrigin, curFileInfoWOri As sFileInfoWithOrigin) As Boolean
        ' Both last-write times are rendered through dateTimeFormat and compared as text, so two
        ' times count as equal when they agree at the precision that format shows, even if finer
        ' ticks differ.
        Dim res As Boolean = False
        Dim lastTime As String = lastFileInfoWOri.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
        Dim currentTime As String = curFileInfoWOri.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
        res = (lastTime = currentTime)
        res = res AndAlso (lastFileInfoWOri.fileInfo.Name = curFileInfoWOri.fileInfo.Name)
        ' A match also needs the earlier entry in sorted order to carry origin 0 and the later one
        ' origin 1. Two entries from the same side never pair, and a 1-then-0 order is rejected,
        ' so the comparer given to matchListsGeneric must put origin 0 before origin 1 among equal
        ' keys for matches to be found.
        res = res AndAlso (lastFileInfoWOri.origin = 0) AndAlso (curFileInfoWOri.origin = 1)
        Return res
    End Function

    ''' <summary>
    ''' Same pairing rule as matchByNameByTime but keyed on byte length and formatted time instead
    ''' of name, so a file renamed between the two sides can still pair.
    ''' </summary>
    Friend Function matchByLenByTime(lastFileInfoWOri As sFileInfoWithOrigin, curFileInfoWOri As sFileInfoWithOrigin) As Boolean
        Dim res As Boolean = False
        Dim lastLen As Long = lastFileInfoWOri.fileInfo.Length
        Dim currentLen As Long = curFileInfoWOri.fileInfo.Length
        Dim lastTime As String = lastFileInfoWOri.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
        Dim currentTime As String = curFileInfoWOri.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
        res = (lastLen = currentLen) AndAlso (lastTime = currentTime)
        res = res AndAlso (lastFileInfoWOri.origin = 0) AndAlso (curFileInfoWOri.origin = 1)
        Return res
    End Function

    ''' <summary>
    ''' Strictest of the three: length, formatted time and name must all agree, besides the origin 0
    ''' then origin 1 order.
    ''' </summary>
    Friend Function matchByLenByTimeByName(lastFileInfoWOri As sFileInfoWithOrigin, curFileInfoWOri As sFileInfoWithOrigin) As Boolean
        Dim res As Boolean = False
        Dim lastLen As Long = lastFileInfoWOri.fileInfo.Length
        Dim currentLen As Long = curFileInfoWOri.fileInfo.Length
        Dim lastTime As String = lastFileInfoWOri.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
        Dim currentTime As String = curFileInfoWOri.fileInfo.LastWriteTimeUtc.ToString(dateTimeFormat)
        res = (lastLen = currentLen) AndAlso (lastTime = currentTime)
        res = res AndAlso (lastFileInfoWOri.fileInfo.Name = curFileInfoWOri.fileInfo.Name)
        res = res AndAlso (lastFileInfoWOri.origin = 0) AndAlso (curFileInfoWOri.origin = 1)
        Return res
    End Function


    ''' <summary>
    ''' Builds rows where row i of listIn and row i of listOut describe the same slot: either a
    ''' matched pair (visibility flag 0) or a single entry with an empty placeholder on the other
    ''' side (flag 1). Example with sorted entries A(0), A(1), B(0): step 1 pairs the two A entries
    ''' and marks both -1; step 2 skips because its last entry is marked; the tail check then adds B
    ''' on the in side with an empty out row, giving two rows and cnt 1.
    ''' </summary>
    Private Sub matchListsGeneric(allAtiveFilesInfoWithOrigin As List(Of sFileInfoWithOrigin), comparer As IComparer(Of sFileInfoWithOrigin), matchFunc As delegFuncMatchPair)
        Dim cnt As Integer = 0
        Dim listIn As New List(Of sFileInfoWithOrigin)
        Dim listVisIn As New List(Of Integer)
        Dim listOut As New List(Of sFileInfoWithOrigin)
        Dim listVisOut As New List(Of Integer)
        Dim lastFileInfoWOri, curFileInfoWOri As sFileInfoWithOrigin

        Dim allAtiveFilesInfoWithOriginArray(-1) As sFileInfoWithOrigin

        ' The input is copied before sorting, so the caller's list keeps its order; sorting brings
        ' candidates next to each other, which matters because only neighbours are compared.
        Dim allativeFiles As List(Of sFileInfoWithOrigin) = allAtiveFilesInfoWithOrigin.ToList()
        allativeFiles.Sort(comparer)
        allAtiveFilesInfoWithOriginArray = allativeFiles.ToArray()


        ' Element 0 is read before the loop, so the list must hold at least one entry.
        lastFileInfoWOri = allAtiveFilesInfoWithOriginArray(0)
        For j = 1 To allAtiveFilesInfoWithOriginArray.Count - 1
            Dim isTheSame As Boolean = False
            curFileInfoWOri = allAtiveFilesInfoWithOriginArray(j)

            If lastFileInfoWOri.origin <> -1 Then 'entries already matched are skipped
                isTheSame = matchFunc(lastFileInfoWOri, curFileInfoWOri)
                If isTheSame Then
                    cnt += 1
                    listIn.Add(lastFileInfoWOri)
                    listOut.Add(curFileInfoWOri)
                    listVisIn.Add(0)
                    listVisOut.Add(0)
                    ' Both array slots and curFileInfoWOri are set to -1; curFileInfoWOri becomes
                    ' lastFileInfoWOri below, and the -1 makes the next step skip it, so one entry
                    ' joins at most one pair.
                    allAtiveFilesInfoWithOriginArray(j).origin = -1
                    allAtiveFilesInfoWithOriginArray(j - 1).origin = -1
                    curFileInfoWOri.origin = -1
                Else
                    ' An unmatched entry goes to the list named by its origin, with a blank entry
                    ' on the opposite list so both lists keep the same row count.
                    If lastFileInfoWOri.origin = 0 Then
                        listIn.Add(lastFileInfoWOri)
                        listOut.Add(New sFileInfoWithOrigin)
                    ElseIf lastFileInfoWOri.origin = 1 Then
                        listIn.Add(New sFileInfoWithOrigin)
                        listOut.Add(lastFileInfoWOri)
                    End If
                    listVisIn.Add(1)
                    listVisOut.Add(1)
                End If
            End If
            lastFileInfoWOri = curFileInfoWOri
        Next

        'handle the last entry
        If lastFileInfoWOri.origin = 0 Then
            ' The last element has no successor to pair with, so if it was not already matched it
            ' is added here as an unpaired row.
            listIn.Add(lastFileInfoWOri)
            listOut.Add(New sFileInfoWithOrigin)
        ElseIf lastFileInfoWOri.origin = 1 Then
            listIn.Add(New sFileInfoWithOrigin)
            listOut.Add(lastFileInfoWOri)
        End If
        listVisIn.Add(1)
        listVisOut.Add(1)

        ' The in list receives the pair count and the out list -1; both are rebuilt from lists of
        ' equal length, which is what lets the scroll handlers mirror positions by index.
        refreshTreeList(treeFilesListIn, listIn, listVisIn, cnt) ' refresh lists
        refreshTreeList(treeFilesListOut, listOut, listVisOut, -1) ' refresh lists
    End Sub

    Private Sub treeFilesListIn_Scroll(sender As Object, e As EventArgs) Handles treeFilesListIn.Scroll
        If modeTreeMatchFiles AndAlso treeFilesListIn.TopItem IsNot Nothing Then
            ' The same index is used on the other list, which only lines up while both lists come
            ' from one matchListsGeneric run. The Count check covers lists of unequal length; an
            ' empty list has no TopItem.
            Dim index As Integer = treeFilesListIn.TopItem.Index
            If index < treeFilesListOut.Items.Count Then treeFilesListOut.TopItem = treeFilesListOut.Items(index)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of treeFilesListIn_Scroll: in match mode the in list's top row is set to the same
    ''' index as the out list's top row.
    ''' </summary>
    Private Sub treeFilesListOut_Scroll(sender As Object, e As EventArgs) Handles treeFilesListOut.Scroll
        If modeTreeMatchFiles AndAlso treeFilesListOut.TopItem IsNot Nothing Then
            Dim index As Integer = treeFilesListOut.TopItem.Index
            If index < treeFilesListIn.Items.Count Then treeFilesListIn.TopItem = treeFilesListIn.Items(index)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' A left double click on either image or the art label first leaves mini mode when it is on;
    ''' only otherwise does it advance the fullscreen cycle through fullScreen.
    ''' </summary>
    Private Sub Image_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Image1.MouseDoubleClick, Image2.MouseDoubleClick, ArtLabel.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If modeMiniMode Then
                toggleMiniMode(False)
            Else
                fullScreen()
            End If
        End If
    End Sub

    Private Sub Image1_MouseDown(sender As Object, e As MouseEventArgs) Handles Image1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            List_Focus()
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            ' Middle click on the main image toggles the slideshow, the same action as a middle
            ' click on Frame3.
            toggleSlideShow(True)
        End If
    End Sub

    Private Sub Image2_MouseDown(sender As Object, e As MouseEventArgs) Handles Image2.MouseDown, ArtLabel.MouseDown
        Select Case e.Button
            Case MouseButtons.Left
                List_Focus()
                If OSVer.CompareTo(Win8ver) < 0 Then 'if older than Windows 8
                    ' Only Image2 steps the art forward by one; ArtLabel, which shares this
                    ' handler, only moves focus to the list.
                    If sender Is Image2 Then changeAlbumArt(1)
                End If
            Case MouseButtons.Middle
                togglePlayPause()
        End Select
    End Sub

    Private Sub Image2_MouseWheel(sender As Object, e As MouseEventArgs) Handles Image2.MouseWheel
        ' Math.Sign reduces any wheel delta to -1, 0 or 1, so one event moves one album-art image
        ' whatever the delta size; a zero delta reloads the current one.
        Dim wheelDir As Int32 = Math.Sign(e.Delta)
        changeAlbumArt(wheelDir)
    End Sub

    Private Sub changeAlbumArt(indexStep As Integer)
        ' With zero or one stored image there is nothing to cycle to, so the call does nothing.
        If albumArtMemoryStreams.Count > 1 Then
            ' Count is added before Mod so a step of -1 never yields a negative index. Example
            ' with 3 streams: index 0 and step -1 give (0 + 3 - 1) Mod 3 = 2; index 2 and step 1
            ' give (2 + 3 + 1) Mod 3 = 0.
            albumArtCurIndex += albumArtMemoryStreams.Count + indexStep : albumArtCurIndex = albumArtCurIndex Mod albumArtMemoryStreams.Count
            ' An empty stream clears the picture; a stream that cannot be decoded as an image
            ' falls back to musicFolderImage.
            If albumArtMemoryStreams(albumArtCurIndex).Length > 0 Then
                Try
                    Image2.Image = Bitmap.FromStream(albumArtMemoryStreams(albumArtCurIndex))
                Catch
                    Image2.Image = musicFolderImage
                End Try
            Else
                Image2.Image = Nothing
            End If
            ' setArtProportion(False) runs for every outcome, including the cleared picture.
            setArtProportion(False)
        End If
    End Sub

    ''' <summary>
    ''' Right and middle click on either folder step button switch the two folder shuffle modes.
    ''' </summary>
    Private Sub Buttons_MouseUp(sender As Object, e As MouseEventArgs) Handles cmdPrevFold.MouseUp, cmdNextFold.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            toggleFoldersShuffle()
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            toggleAllAcrossShuffle()
        End If
    End Sub

    ''' <summary>
    ''' Left click toggles repeat, middle the slideshow, right file shuffle, both on the frame and
    ''' on its label.
    ''' </summary>
    Private Sub Frame3_MouseDown(sender As Object, e As MouseEventArgs) Handles Frame3.MouseDown, Frame3.labelMouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            toggleRepeat(True)
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            toggleSlideShow(True)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            toggleFilesShuffle()
        End If
    End Sub

    ''' <summary>
    ''' Left click toggles number-key use, middle the processing mode.
    ''' </summary>
    Private Sub Frame4_MouseDown(sender As Object, e As MouseEventArgs) Handles Frame4.MouseDown, Frame4.labelMouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            toggleModeUseNumKeys()
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            toggleProcessingMode()
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' The right button reuses the set-buttons command by calling its click handler
            ' directly with an empty EventArgs.
            cmdSetButtons_Click(cmdSetButtons, New EventArgs)
        End If
    End Sub

    Private Sub Frame5_MouseDown(sender As Object, e As MouseEventArgs) Handles Frame5.MouseDown, Frame5.labelMouseDown
        Select Case e.Button
            ' Left, middle and right click toggle auto mode, preview mode and 3D mode
            ' respectively.
            Case MouseButtons.Left : toggleAutoMode()
            Case MouseButtons.Middle : togglePreviewMode()
            Case MouseButtons.Right : toggleMode3D()
        End Select
    End Sub

    Private Sub Frame1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Frame1.MouseDoubleClick, Frame1.labelMouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            launchWinExplorerFilesIn()
        End If
    End Sub

    Private Sub Frame6_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Frame6.MouseDoubleClick, Frame6.labelMouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            launchWinExplorerFoldersOut()
        End If
    End Sub

    Private Sub launchWinExplorerFilesIn()
        Dim str As String = ""
        If txtNowPlaying.Text = "" Then
            ' No current file: Explorer just opens the folder, quoted so paths with spaces stay
            ' one argument.
            str = """" & txtPath.Text & """"
        Else
            ' With a current file, Explorer opens the folder and selects that file via /select,.
            ' Trailing pDSc characters are trimmed from the folder text before one pDSc is
            ' appended, so exactly one sits between folder and file name.
            str = "/select,""" & txtPath.Text.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text & """"
        End If
        Process.Start("explorer", str)
    End Sub

    Private Sub launchWinExplorerFoldersOut()
        Process.Start("explorer", """" & txtFolderOut.Text & """")
    End Sub

    Private Sub Frame1_MouseDown(sender As Object, e As MouseEventArgs) Handles Frame1.MouseDown, Frame1.labelMouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Ctrl must be held for this toggle, so a plain left click does nothing here.
            If My.Computer.Keyboard.CtrlKeyDown Then toggleTopfoldersOnly()
        End If
    End Sub

    Private Sub Frame6_MouseDown(sender As Object, e As MouseEventArgs) Handles Frame6.MouseDown, Frame6.labelMouseDown
        ' Nothing reacts while the output folder box is disabled; middle click swaps the paths,
        ' Shift with middle click toggles the common-path lock instead.
        If txtFolderOut.Enabled Then
            If e.Button = Windows.Forms.MouseButtons.Middle Then
                If My.Computer.Keyboard.ShiftKeyDown Then
                    toggleLockCommonPaths()
                Else
                    toggleSwapPaths()
                End If
            End If
        End If
    End Sub

    Private Function dockedOnDesktop() As Boolean
        'I consider that is docked on desktop if... (half or more of available screen width is occupied with this form) and (it is at left-xor-right of screen)
        Dim scr As Screen = Screen.FromControl(Me)
        Dim dockOnDesktop As Boolean = True
        ' The threshold T is half the working-area width, raised to the form's minimum width. The
        ' result is True when aa or bb is zero: aa is zero when the right edge lies (Width - T) /
        ' 2 past the working area's right end, measured from Bounds.X; bb is zero when the left
        ' edge lies (T - Width) / 2 from the screen's left. Example, screen X 0, working width
        ' 1920, minimum width 500: T = 960; a 960-wide form at Left 0 gives bb = 0, at Left 960
        ' gives aa = 0, both docked; a 1000-wide form at Left 920 gives aa = -40 and bb = 1880,
        ' not docked.
        Dim formWidthTreshold As Integer = Math.Max(scr.WorkingArea.Width \ 2, Me.MinimumSize.Width)
        Dim aa As Integer = ((Me.Right - scr.Bounds.X - scr.WorkingArea.Width) * 2) - (Me.Width - formWidthTreshold)
        If aa <> 0 Then
            Dim bb As Integer = (Me.Left - scr.Bounds.X) * 2 - (formWidthTreshold - Me.Width)
            If bb <> 0 Then
                dockOnDesktop = False
            End If
        End If

        Return dockOnDesktop
    End Function

    ''' <summary>
    ''' Sizes and places the paired 3D warning labels from curScr_W and curScr_H, so fullScreen must
    ''' have captured the screen first. Top/bottom layout stacks them, each nearly full width and a
    ''' quarter of the height; otherwise they sit side by side, each half the width less margins and
    ''' half the height. Example 1920 x 1080 side by side: each label 920 x 540, left at (20, 40),
    ''' right at (980, 40); top/bottom: each 1840 x 270, upper at (40, 20), lower at (40, 560).
    ''' </summary>
    Private Sub setWarnLabelDims()
        Dim rectWidth, rectHeight As Int32
        If modeTopBotDisplay Then
            leftWarnOffLabel.Location = New Point(40, 20)
            leftWarnOnLabel.Location = leftWarnOffLabel.Location
            rightWarnOffLabel.Location = New Point(40, curScr_H \ 2 + 20) 'most right or most bottom
            rightWarnOnLabel.Location = rightWarnOffLabel.Location
            rectWidth = curScr_W - 80
            rectHeight = ((curScr_H \ 2) \ 2)
            rightWarnOffLabel.Text = msgTurnOff3Dp1 & vbCrLf & vbCrLf & msgTurnOnOff3Dp2
            leftWarnOffLabel.Text = " " & rightWarnOffLabel.Text
            rightWarnOnLabel.Text = msgTurnOn3Dp1 & vbCrLf & vbCrLf & msgTurnOnOff3Dp2
            leftWarnOnLabel.Text = " " & rightWarnOnLabel.Text
        Else
            leftWarnOffLabel.Location = New Point(20, 40)
            leftWarnOnLabel.Location = leftWarnOffLabel.Location
            rightWarnOffLabel.Location = New Point(curScr_W \ 2 + 20, 40) 'most right or most bottom
            rightWarnOnLabel.Location = rightWarnOffLabel.Location
            rectWidth = (curScr_W - 80) \ 2
            rectHeight = curScr_H \ 2
            rightWarnOffLabel.Text = msgTurnOff3Dp1 & vbCrLf & vbCrLf & vbCrLf & msgTurnOnOff3Dp2
            leftWarnOffLabel.Text = " " & rightWarnOffLabel.Text
            rightWarnOnLabel.Text = msgTurnOn3Dp1 & vbCrLf & vbCrLf & vbCrLf & msgTurnOnOff3Dp2
            leftWarnOnLabel.Text = " " & rightWarnOnLabel.Text
        End If

        leftWarnOffLabel.Width = rectWidth
        leftWarnOffLabel.Height = rectHeight
        rightWarnOffLabel.Width = rectWidth
        rightWarnOffLabel.Height = rectHeight
        'this is left and right
        leftWarnOnLabel.Size = leftWarnOffLabel.Size
        rightWarnOnLabel.Size = rightWarnOffLabel.Size
    End Sub

    ''' <summary>
    ''' Advances the fullscreen cycle by one step per call. From normal view it enters
    ''' modeTopFolders ascending; ascending calls raise fullScreenMode one step until
    ''' maxFullScreeMode, where direction flips, and descending calls lower it until
    ''' modeNormalScreen ends fullscreen. goPrevScreenMode forces descending while in any fullscreen
    ''' mode. With modeOnlyMedia3D, arriving at the top mode shows the ON warning and leaving it
    ''' first shows the OFF warning, each costing one extra call to dismiss.
    ''' </summary>
    Private Sub fullScreen(Optional goPrevScreenMode As Boolean = False)
        ' While the ON warning is shown, a call only hides it and returns; the mode step happens
        ' on the following call.
        If WarningOn3Dactive Then 'here I will turn off the warning label
            WarningOn3Dactive = False
            leftWarnOnLabel.Visible = False 'set warning ON 3D
            rightWarnOnLabel.Visible = False
            Exit Sub
        End If

        If Not fullScreenState Then 'get screen values from the screen where Me is
            ' Screen geometry is captured only when entering fullscreen, from the screen holding
            ' the form, and reused by every later mode and by setWarnLabelDims; keepTaskBarVisible
            ' picks the working area over the full bounds.
            curScr = Screen.FromControl(Me)
            If keepTaskBarVisible Then
                curScr_X = curScr.WorkingArea.X
                curScr_Y = curScr.WorkingArea.Y
                curScr_W = curScr.WorkingArea.Width
                curScr_H = curScr.WorkingArea.Height
            Else
                curScr_X = curScr.Bounds.X
                curScr_Y = curScr.Bounds.Y
                curScr_W = curScr.Bounds.Width
                curScr_H = curScr.Bounds.Height
            End If
        End If
        If Not fullScreenState Then
            ' Mini mode is remembered so fullScreenDraw can return to it on the way back to normal
            ' view.
            lastMiniModeState = modeMiniMode
            If modeMiniMode Then toggleMiniMode(True)
        End If
        If Not fullScreenState Then
            ' A maximized form is first set back to Normal, and lastFormMaximized records that it
            ' must be maximized again on exit.
            If Me.WindowState = FormWindowState.Maximized Then
                SuspendLayout()
                Me.WindowState = FormWindowState.Normal
                ResumeLayout()
                lastFormMaximized = True
            End If
        End If
        ' Any other window state still left, such as minimized, stops entry into fullscreen here.
        If Not fullScreenState Then If WindowState <> FormWindowState.Normal Then Exit Sub
        If goPrevScreenMode Then
            If fullScreenMode > FullScreenModes.modeNormalScreen Then isFullScreeModeAscend = False 'force descending fullscreen
        End If
        Dim warn3DmaxStep As Boolean = False 'default is to not give a Warning
        Select Case fullScreenState
        Case False 'If viewer is not in fullScreen: set fullScreen active
            fullScreenState = True
            fullScreenMode = FullScreenModes.modeTopFolders
            isFullScreeModeAscend = True
        Case True
            Select Case isFullScreeModeAscend
            Case False
                ' At the top mode with modeOnlyMedia3D, the first descending call only raises the
                ' OFF warning and leaves the mode as is. The next call finds WarningOff3Dactive
                ' set, so it hides the labels and the step down proceeds.
                If fullScreenMode = maxFullScreeMode AndAlso Not WarningOff3Dactive AndAlso modeOnlyMedia3D Then
                    WarningOff3Dactive = True 'show the turn off 3D warning before leaving the top mode
                    setWarnLabelDims()
                    leftWarnOffLabel.Visible = True 'set warning OFF 3D
                    rightWarnOffLabel.Visible = True
                    leftWarnOffLabel.BringToFront()
                    rightWarnOffLabel.BringToFront()
                Else
                    WarningOff3Dactive = False
                    leftWarnOffLabel.Visible = False
                    rightWarnOffLabel.Visible = False
                End If

                If Not WarningOff3Dactive Then
                    ' Reaching modeNormalScreen ends fullscreen and turns media details off, so
                    ' the next call starts again from modeTopFolders.
                    If fullScreenMode > FullScreenModes.modeNormalScreen Then fullScreenMode -= 1
                    If fullScreenMode = FullScreenModes.modeNormalScreen Then
                        fullScreenState = False
                        modeShowMediaDetails = False
                    End If
                End If
            Case True
                If fullScreenMode < maxFullScreeMode Then
                    fullScreenMode += 1
                    ' warn3DmaxStep turns True only when an ascending call actually raised the
                    ' mode, which is the only case that can show the ON warning below.
                    warn3DmaxStep = True
                End If
                ' Direction flips at the top so the next call starts descending.
                If fullScreenMode >= maxFullScreeMode Then isFullScreeModeAscend = False
            End Select
        End Select

        ' No redraw happens while the OFF warning waits, so the top mode stays on screen beneath
        ' the labels.
        If Not WarningOff3Dactive Then
            fullScreenDraw()
            If fullScreenMode = maxFullScreeMode AndAlso modeOnlyMedia3D Then
                If warn3DmaxStep Then
                    WarningOn3Dactive = True
                    setWarnLabelDims()
                    leftWarnOnLabel.Visible = True 'set warning ON 3D
                    rightWarnOnLabel.Visible = True
                    leftWarnOnLabel.BringToFront()
                    rightWarnOnLabel.BringToFront()
                End If
            End If
        End If
        If Not WarningOff3Dactive Then 'do not change the Tooltip state when warning3D is on
            ' When tooltips are off, the text is kept in Image1.Tag instead; in fullscreen
            ' mediaLabelTooltip is appended to it.
            If modeShowTooltips Then
                If fullScreenState Then
                    ToolTip1.SetToolTip(Image1, image1ToolTip & mediaLabelTooltip)
                Else
                    ToolTip1.SetToolTip(Image1, image1ToolTip)
                End If
            Else
                If fullScreenState Then
                    Image1.Tag = image1ToolTip & mediaLabelTooltip
                Else
                    Image1.Tag = image1ToolTip
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Redraws the current mode without stepping fullScreenMode or changing direction.
    ''' </summary>
    Private Sub fullScreenDrawRefresh()
        fullScreenDraw()
    End Sub

    Private Sub fullScreenDraw()
        '#######################################################################################
        '########################## FULLSCREEN ROUTINE  ##########################################
        '#######################################################################################
        'FullScreenMode = 0 restores the original view of form before entering in FullScreenmode
        'FullScreenMode = 1 is like 0 but hiding the control frames and the text path
        'FullScreenMode = 2 is like 1 but also hidding media list
        If fullScreenMode = FullScreenModes.fullScreen AndAlso operMode <> "i" Then
            fullScreenMode = FullScreenModes.modeFullScreenOverTopFolders 'in Video and audio and playlists, full screen image without list does not makes sense
            ' Direction is also set to descending, so the next fullScreen call steps down from the
            ' substituted mode instead of trying to climb.
            isFullScreeModeAscend = False
        End If
        ' Every branch starts with the four file detail labels hidden.
        fileDetailsLabel.Visible = False
        fileDetailsLabelRight.Visible = False
        fileDetailsLabel_TB.Visible = False
        fileDetailsLabelRight_TB.Visible = False

        If fullScreenMode = FullScreenModes.modeTopFolders AndAlso isFullScreeModeAscend = True Then 'enter in fullScreenMod1 = fullscreen maximized without toolbar
            ' Entering fullscreen: the form is hidden and LockWindowUpdate freezes its painting
            ' while border, minimum size and bounds change; both are undone only after layout,
            ' just before MyBase.Show. MinimumSize is zeroed so the form can take exactly the
            ' captured screen size, with the old value kept in lastForm1MinSize for the normal
            ' branch, and saveFormPositions runs before the move so restoreFormPositions can bring
            ' the form back.
            Me.Hide()
            Dim lockRes As Boolean = LockWindowUpdate(Me.Handle)
            changeFormVisibility(Me, False)
            lastForm1MinSize = Me.MinimumSize
            Me.MinimumSize = New Size(0, 0)
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            saveFormPositions()
            Me.Location = New Point(curScr_X, curScr_Y)
            Me.Width = curScr_W
            Me.Height = curScr_H


            adjMode1Layout(False)
            Frame5.Location = New Point(Me.Width + 1, Me.Height + 1) 'this is to make sure the play/slideshow button is not visible
            Frame2.Visible = True
            Frame3.Visible = True
            Frame4.Visible = modeSelect
            Frame5.Visible = True
            updateSelectedFileFrame()
            updateListFrame()
            adjustShowArtMode(False)
            lockRes = LockWindowUpdate(IntPtr.Zero)
            MyBase.Show()
        ElseIf fullScreenMode = FullScreenModes.modeNormalScreen Then
            ' Leaving fullscreen reverses the entry branch: positions and border restored, then
            ' MinimumSize set back from lastForm1MinSize, then layout refreshed while painting is
            ' locked.
            saveAndTurnOffImage()
            Me.Hide()
            Dim lockRes As Boolean = LockWindowUpdate(Me.Handle)
            changeFormVisibility(Me, True)
            restoreFormPositions()
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.MinimumSize = lastForm1MinSize

            updateSelectedFileFrame()
            updateListFrame()
            adjustShowArtMode(False) 'refresh art image
            File1.HorizontalScrollbar = True
            ' The file list scrolls so the selected entry is at the top.
            File1.TopIndex = selectedIndex
            ' Mini mode is re-entered if it was on when fullscreen started, as recorded in
            ' lastMiniModeState by fullScreen.
            If lastMiniModeState Then toggleMiniMode(True)
            restoreImage()
            lockRes = LockWindowUpdate(IntPtr.Zero)
            MyBase.Show()
            ' The maximized state is reapplied only after the form is shown, using the flag that
            ' matches the current mini mode and clearing it so it is used once.
            If modeMiniMode Then
                If lastFormMiniModeMaximized Then Me.WindowState = FormWindowState.Maximized : lastFormMiniModeMaximized = False
            Else
                If lastFormMaximized Then Me.WindowState = FormWindowState.Maximized : lastFormMaximized = False
            End If
        ElseIf fullScreenMode = FullScreenModes.modeFullScreenOverTopFolders Or fullScreenMode = FullScreenModes.fullScreen Then
            ' The media area takes the whole form: heights are always stretched, widths only when
            ' the list sits on the right, since that list is what the lower mode subtracts from
            ' them. Tooltips stay active only in operMode p.
            ToolTip1.Active = (operMode = "p")

            Dim lockRes As Boolean = LockWindowUpdate(Me.Handle)
            changeFormVisibility(Me, False)
            Image1.Height = Me.Height
            Image4.Height = Me.Height
            Image5.Height = Me.Height
            PanelForPDF.Height = Me.Height
            PanelForBrowser.Height = Me.Height

            If showListOnRight Then
                Image1.Width = Me.Width
                Image4.Width = Me.Width
                Image5.Width = Me.Width
                PanelForPDF.Width = Me.Width
                If PDFmodeIsActive Then
                    If useEdgeWebViewer Then
                        With Me.WebViewEdgePDF
                            .Width = PanelForPDF.Width - 2 'I deduct 2 pixels to keep a margin with the Form and avoid horizontal scroll bar
                        End With
                    Else
                        With Me.WebViewIePDF
                            .Width = PanelForPDF.Width - 2 'I deduct 2 pixels to keep a margin with the Form and avoid horizontal scroll bar
                        End With
                    End If
                End If
                PanelForBrowser.Width = Me.Width
            End If
            adjustShowArtMode(False)
            If fullScreenMode = FullScreenModes.modeFullScreenOverTopFolders Then
                mode3DImage = True
                ' With no current file, image mode on the way down shows the folder placeholder
                ' and, with modeOnlyMedia3D, the 3D logo; video mode with modeOnlyMedia3D disables
                ' and hides Image5.
                If txtNowPlaying.Text = "" Then
                    Select Case operMode
                        Case "i"
                            If isFullScreeModeAscend = False Then
                                Image1.Image = picturesFolderImage
                                Image1.SizeMode = PictureBoxSizeMode.Zoom
                                If modeOnlyMedia3D Then
                                    logoImages3D.Location = New Point(Image1.Left + 10, Image1.Top + 10)
                                    logoImages3D.Visible = True
                                    logoImages3D.BringToFront()
                                End If
                            End If
                        Case "v"
                            If modeOnlyMedia3D Then
                                Image5.Enabled = False
                                Image5.Visible = False 'hide video when 3D
                                logoVideos3D.Visible = False
                                logoVideos3D.Location = OutOfScreen
                            End If
                    End Select
                Else
                    Select Case operMode
                        Case "i"
                            ' With a current file in image mode, the picture is reloaded and
                            ' resized only on the way down; on the way up it is left as is.
                            If isFullScreeModeAscend = False Then
                                Image1.Image = displayImage()
                                lastMediaFileDetails = updateImageSize()
                            End If
                    End Select
                End If
                If operMode = "i" Then Image1.Visible = True
                ' The stereo and unique picture boxes are taken off the form in this mode.
                Controls.Remove(Me.pictureBoxStereo)
                Controls.Remove(Me.pictureBoxUnique)
                Select Case operMode
                    Case "m", "v"
                        displayTimeCursor(True)
                End Select
            ElseIf fullScreenMode = FullScreenModes.fullScreen Then
                ' Top image mode: displayFullScreenImage takes over, so Image1 and the 3D image
                ' logo are hidden and Image1's picture is cleared when no file is current.
                displayFullScreenImage(True)
                If txtNowPlaying.Text = "" Then Image1.Image = Nothing
                logoImages3D.Visible = False
                logoImages3D.Location = OutOfScreen
                Image1.Visible = False 'hide the pictures from the divided image when in 3D mode
            End If

            ' Frame3 is parked off-screen and Frame5 hidden, leaving only media on a black
            ' background.
            Frame3.Location = OutOfScreen
            Frame5.Visible = False
            Me.BackColor = Color.Black 'to match the tool bar
            lockRes = LockWindowUpdate(IntPtr.Zero)
        ElseIf fullScreenMode = FullScreenModes.modeTopFolders AndAlso isFullScreeModeAscend = False Then 'fullScreen from mode 2 to mode 1 = draw fullscreen mode 1
            ' Back down to modeTopFolders: media hosts shrink by Frame4's height, and Image4 and
            ' Image5 also by wmpHeightInArtMode. Example: form height 1080, Frame4 height 60,
            ' wmpHeightInArtMode 50 give Image1 1020 and Image4/Image5 970; with the list on the
            ' right, widths become Me.Width - rightListWidth.
            Dim lockRes As Boolean = LockWindowUpdate(Me.Handle)
            Select Case operMode
                Case "i", "p", "b"
                    Me.BackColor = lastFormsColor 'back to last used color
            End Select
            Select Case operMode
                Case "m", "v"
                    displayTimeCursor(False)
            End Select

            Image1.Height = Me.Height - Frame4.Height
            Image4.Height = Me.Height - Frame4.Height - wmpHeightInArtMode
            Image5.Height = Me.Height - Frame4.Height - wmpHeightInArtMode
            PanelForPDF.Height = Me.Height - Frame4.Height
            PanelForBrowser.Height = Me.Height - Frame4.Height


            If showListOnRight Then
                Dim imgWidth As Int32 = Me.Width - rightListWidth
                Image1.Width = imgWidth
                Image4.Width = imgWidth
                Image5.Width = imgWidth
                PanelForPDF.Width = imgWidth
                If PDFmodeIsActive Then
                    If useEdgeWebViewer Then
                        With Me.WebViewEdgePDF
                            .Width = PanelForPDF.Width - 2 'I deduct 2 pixels to keep a margin with the Form and avoid horizontal scroll bar
                        End With
                    Else
                        With Me.WebViewIePDF
                            .Width = PanelForPDF.Width - 2 'I deduct 2 pixels to keep a margin with the Form and avoid horizontal scroll bar
                        End With
                    End If
                End If
                PanelForBrowser.Width = imgWidth
            End If
            adjustShowArtMode(False)
            ' Video with no current file: Image5 comes back, with the 3D logo only when
            ' modeOnlyMedia3D.
            If txtNowPlaying.Text = "" Then
                Select Case operMode
                    Case "v"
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
                End Select
            End If
            ' Frame3 returns to the size and place stored in lastMode1Frame3Size and
            ' lastMode1Frame3Loc, undoing the off-screen move of the upper modes.
            Frame3.Size = lastMode1Frame3Size
            Frame3.Location = lastMode1Frame3Loc
            Frame2.Visible = True
            Frame3.Visible = True
            Frame4.Visible = modeSelect
            cmdNextFold.Visible = True
            cmdPrevFold.Visible = True
            cmdMode1ToggleLayout.Visible = True
            cmdMode1DecListWidth.Visible = showListOnRight
            cmdMode1IncListWidth.Visible = showListOnRight
            Frame5.Visible = True
            Me.BackColor = lastFormsColor
            ToolTip1.Active = True
            lockRes = LockWindowUpdate(IntPtr.Zero)
        End If
        ' Runs after every branch, and also when none matched: repaint, focus the list and refresh
        ' the media labels.
        Me.Refresh()
        List_Focus()
        refreshMediaLabels(True)
    End Sub
End Class
