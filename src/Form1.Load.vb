' Runs the main form's start-up. It shows a splash window, builds the viewer controls, loads the
' saved settings into the form's state and applies the interface language. It then picks the start
' folder and media mode, letting a file or folder named on the command line override the saved
' ones. localizeApplication maps a culture name to a supported idiom, falling back to the neutral
' language and then to English, and passes the result to reloadAppLocalization. That method sets
' the UI culture, reloads the texts of this form and the other forms, and resizes them.
' initWebViewer and initToolTips read SettingsFrm, so they must run after SettingsFrm.settingUp
' has filled it.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Threading.Thread
Imports System.Threading
Imports System.Runtime.InteropServices

Imports Microsoft
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem

Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms



Partial Friend Class Form1
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Order matters here. Painting is locked and the splash shown first, and controls are created
	''' before settings are applied to them. settingUp must run before anything reads SettingsFrm.
	''' The command line then replaces the saved folder and mode before startOperMode runs.
	''' </summary>
	Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
		Dim lockWindowStatus As Boolean
        Dim x, y As Integer
		
        ' Double buffering, with user painting done only in WM_PAINT, reduces flicker while the
        ' many controls below are added and restyled.
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)

		' LockWindowUpdate on this handle stops the form from being drawn until the matching call
		' with IntPtr.Zero at the end, so the changes below are not painted one at a time.
		lockWindowStatus = LockWindowUpdate(Handle)

		' Refresh paints the splash at once, because the UI thread stays busy in this handler
		' until the end.
		SplashEMS.Show()
		SplashEMS.Refresh()

		' The wait loop near the end polls splashDoneFlag before it disposes the splash.
		bkwSplash = New System.ComponentModel.BackgroundWorker
		bkwSplash.RunWorkerAsync()


		'--------------------------------------------------------------------------'
		'                split screen on 2 parts                                   '
		'  first: find (x,y) to use to center the window                           '
		'  second: find the point outside the screen                               '
		'          to use to hide windows which shouldn't be shown                 '
		'--------------------------------------------------------------------------'	
		' Find the screen that contains the majorparts of the SplashEMS window.
		curScr = System.Windows.Forms.Screen.FromControl(SplashEMS)

		' Center the window
		x = curScr.WorkingArea.X + (curScr.WorkingArea.Width - Size.Width) \ 2
		' Integer division centres the form in the working area of the screen holding the splash.
		' For example, a 1920x1040 area at (0,0) and a 1000x700 form give x = 460 and y = 170.
		y = curScr.WorkingArea.Y + (curScr.WorkingArea.Height - Size.Height) \ 2

		' Make sure both values are >= 0.
		If x < 0 Then x = 0
        ' A form larger than the working area gives a negative offset, which is clamped to 0.
        If y < 0 Then y = 0

        Location = New Point(x, y)

        ' OutOfScreen is the negated size of the primary screen, a point where controls that must
        ' not be seen are parked, such as the 3D logos and list-width buttons below.
        OutOfScreen = New Point(-My.Computer.Screen.Bounds.Width, -My.Computer.Screen.Bounds.Height)

        '*****************************************************
        mainFormCaption = mainFormCaptionSel
        '*****************************************************

        fullnameAcroReader = Registry.GetValue(pdfReaderRegistryKey, "", Nothing)


        ' Registry.GetValue returns Nothing for a missing key or value, and Nothing equals an
        ' empty string in VB comparison, so PDFreaderIsOk is then False.
        PDFreaderIsOk = (fullnameAcroReader <> "")


        Dim appName As String = Path.GetFileName(Application.ExecutablePath)
        Dim oldBrowserEmulMode As String

        oldBrowserEmulMode = Registry.GetValue(browserEmulationKey, appName, Nothing)

        ' The browser emulation value is stored under the executable's file name and is written
        ' only when the stored value, compared as text, differs from browserEmulationtoUse.
        If oldBrowserEmulMode <> CStr(browserEmulationtoUse) Then Registry.SetValue(browserEmulationKey, appName, browserEmulationtoUse)


        ' Two PDF viewers, a WebView2 and a WebBrowser, are created in the same place and both
        ' start hidden; initWebViewer later records in useEdgeWebViewer whether the WebView2 kind
        ' is used.
        WebViewEdgePDF = New Microsoft.Web.WebView2.WinForms.WebView2
        With WebViewEdgePDF
            .Location = New Point(10, 10)
            ' Subtracting 20 leaves a 10-pixel margin on each side, and copying the panel's Anchor
            ' makes the viewer follow the same edges the panel follows.
            .Width = PanelForPDF.Width - 20
            .Height = PanelForPDF.Height - 20
            .Anchor = PanelForPDF.Anchor
            .Visible = False
        End With
        PanelForPDF.Controls.Add(WebViewEdgePDF)

        WebViewIePDF = New WebBrowser
        WebViewIePDF.Location = New Point(10, 10)
        WebViewIePDF.Width = PanelForPDF.Width - 20
        WebViewIePDF.Height = PanelForPDF.Height - 20
        WebViewIePDF.Anchor = PanelForPDF.Anchor
        ' ScriptErrorsSuppressed keeps script error dialogs from loaded pages from popping up over
        ' the form.
        WebViewIePDF.ScriptErrorsSuppressed = True
        WebViewIePDF.Visible = False
        PanelForPDF.Controls.Add(WebViewIePDF)

        ' The browser viewers fill PanelForBrowser with no margin, unlike the PDF viewers.
        WebViewEdge = New Microsoft.Web.WebView2.WinForms.WebView2
        With WebViewEdge
            .Location = New Point(0, 0)
            .Width = PanelForBrowser.Width
            .Height = PanelForBrowser.Height
            .Anchor = PanelForBrowser.Anchor
            .Visible = False
        End With
        PanelForBrowser.Controls.Add(WebViewEdge)

        WebViewIe = New WebBrowser
        WebViewIe.Location = New Point(0, 0)
        WebViewIe.Width = PanelForBrowser.Width
        WebViewIe.Height = PanelForBrowser.Height
        WebViewIe.Anchor = PanelForBrowser.Anchor
        WebViewIe.ScriptErrorsSuppressed = True
        WebViewIe.Visible = False
        PanelForBrowser.Controls.Add(WebViewIe)

        ' TextBox1 shares PanelForBrowser with the browser viewers, inset 5 pixels from the left.
        ' It uses a fixed-pitch font, accepts typed tabs and does not turn URLs into links.
        ' HideSelection False keeps the selection visible when focus moves away.
        TextBox1 = New RichTextBox
        With TextBox1
            .BorderStyle = BorderStyle.None
            .Multiline = True
            .AllowDrop = False
            .AcceptsTab = True
            .HideSelection = False
            .DetectUrls = False
            .Font = New System.Drawing.Font("Consolas", 10.0!)
            .Location = New System.Drawing.Point(5, 0)
            .Width = PanelForBrowser.Width - 5
            .Height = PanelForBrowser.Height
            .Anchor = PanelForBrowser.Anchor
            .Visible = False
        End With
        PanelForBrowser.Controls.Add(TextBox1)

        File1.HorizontalScrollbar = True

        ' The designer pictures of Image2 and Image1 are kept in musicFolderImage and
        ' picturesFolderImage before anything else is loaded into those boxes.
        musicFolderImage = Image2.Image
        picturesFolderImage = Image1.Image

        Image4.SizeMode = PictureBoxSizeMode.Zoom
        Image4.BorderStyle = BorderStyle.None
        Image4.BackColor = Color.Black
        Image4.BringToFront()

        Image5.SizeMode = PictureBoxSizeMode.Zoom
        Image5.BorderStyle = BorderStyle.None
        Image5.BackColor = Color.Black
        Image5.BringToFront()

        ' Both 3D logos are 50 by 34 pixels, hidden and parked at OutOfScreen. They are added to
        ' the form's own Controls, not to a panel.
        With logoImages3D
            .Visible = False
            .Image = My.Resources.Logo3D
            .SizeMode = PictureBoxSizeMode.Zoom
            .Size = New Size(50, 34)
            .Location = OutOfScreen
            .BorderStyle = BorderStyle.None
            .BringToFront()
        End With

        With logoVideos3D
            .Visible = False
            .Image = My.Resources.Logo3D
            .SizeMode = PictureBoxSizeMode.Zoom
            .Size = New Size(50, 34)
            .Location = OutOfScreen
            .BorderStyle = BorderStyle.None
            .BackColor = Color.Black
            .BringToFront()
        End With

        Controls.Add(logoImages3D)
        Controls.Add(logoVideos3D)

        ' The two list-width buttons and the layout toggle are likewise hidden at OutOfScreen; the
        ' toggle's arrow text is set after the settings load, from showListOnRight.
        With cmdMode1IncListWidth
            .Visible = False
            .Text = "←"
            .Location = OutOfScreen
            .BringToFront()
        End With

        With cmdMode1DecListWidth
            .Visible = False
            .Text = "→"
            .Location = OutOfScreen
            .BringToFront()
        End With

        With cmdMode1ToggleLayout
            .Visible = False
            .Location = OutOfScreen
            .BringToFront()
        End With

        Controls.Add(cmdMode1IncListWidth)
        Controls.Add(cmdMode1DecListWidth)
        Controls.Add(cmdMode1ToggleLayout)


        ' Before Win7ver the form's own font goes to changeAppFont, the file list and the tree.
        ' Otherwise File1's designer font is used for changeAppFont and the tree.
        If OSVer.CompareTo(Win7ver) < 0 Then
            changeAppFont(Font)
            File1.Font = Font
            foldersTree.Font = Font
        Else
            changeAppFont(File1.Font)
            foldersTree.Font = File1.Font
        End If

        ' The player takes Image1's position and size, so the player and pictures use one area.
        WindowsMediaPlayer1.Location = Image1.Location
        WindowsMediaPlayer1.Size = Image1.Size

        ' File1 is stretched from its top down to the bottom of Frame3, plus 3 pixels.
        File1.Height = Frame3.Height - File1.Location.Y + 3

        WindowsMediaPlayer1.enableContextMenu = False

        resetColorDialog(ColorDialog1)

        '*****************************************************
        selectedFile = ""
        ' An index of -1 means no list entry is selected; the saved file name is taken from
        ' settings further down.
        selectedIndex = -1
        lastPathLaunched = ""
        '*****************************************************

        '*****************************************************
        txtNowPlaying.Text = ""
        txtNowPlayingEdit.Text = ""

        txtPath.Text = ""

        txtFolderOut.Text = ""

        txtNowPlaying.Visible = False
        txtNowPlaying.ReadOnly = True
        ' The editable now-playing box is the one shown at start, and the read-only one stays
        ' hidden.
        txtNowPlayingEdit.Visible = True
        txtNowPlayingEdit.ReadOnly = False

        cmdUndo.BackgroundImageLayout = ImageLayout.Center
        cmdUndo.Text = ""

        sizeOfUndoStack = initialUndoStackSize
        ' ReDim takes the upper bound, so the stack has sizeOfUndoStack + 1 slots. A pointer of -1
        ' means it is empty.
        ReDim undoStack(sizeOfUndoStack)
        undoStackPointer = -1

        cmdUndo.ForeColor = notEnableForeColor
        cmdUndo.BackgroundImage = My.Resources.Undo_Gr.ToBitmap

        ' The button starts with the grey image and the not-enabled colour, and the handler is
        ' called directly to apply its enabled-state settings once.
        cmdUndo_EnabledChanged()

        pendingMovesCounter = 0
        pendingCopiesCounter = 0
        pendingUndosCounter = 0

        ' The taskbar toolbar and the folder tree form are created before localization, whose
        ' reload path calls reloadTextsTaskBarToolbar and reloadTextFormFoldersTree on them.
        initTaskBarToolbar()

        createFormFoldersTree()

        ' settingUp fills the SettingsFrm fields that everything below reads.
        SettingsFrm.settingUp()
        WindowsMediaPlayer1.settings.volume = SettingsFrm.audioVolume

        ' Only the language part is tested, so "en-GB" also skips localizeApplication. That method
        ' resizes at its end, so the else branch resizes here to give English the same sizing.
        ' The else branch also sets the idiom and culture name localizeApplication gives English.
        If SettingsFrm.appCultureName.Split("-"c)(0) <> "en" Then
            ' refresh is False because the forms are still being built. This skips the layout
            ' suspension and the frame, menu, tooltip and title refreshes in
            ' reloadAppLocalization, but its resizing still runs.
            localizeApplication(SettingsFrm.appCultureName, False)
        Else
            appIdiom = "English"
            appCultureName = IdiomsCulturesNames(appIdiom)
            resizeFormsWithText()
            resizeControlsWithText()
            My.Forms.AboutBox.reloadTextsAboutBox()
        End If

        ' Menus and tooltips are created here, after localization, because the refresh that would
        ' call reloadTextsMenus and reloadTooltips was turned off.
        createContextMenus()

        '**********************************************************************************
        initToolTips()

        initWebViewer()

        '**********************************************************************************

        useRemCtrlAsSelector = (SettingsFrm.useRemCtrlAsSelector <> 0)

        ' Settings store flags as numbers, and any non-zero value means on.
        keepTaskBarVisible = (SettingsFrm.keepTaskBarVisible <> 0)

        showHiddenFolds = (SettingsFrm.showHiddenFolds <> 0)
        showHiddenFiles = (SettingsFrm.showHiddenFiles <> 0)

        File1.BeginUpdate()
        ' System and Hidden both follow showHiddenFiles. They are set between BeginUpdate and
        ' EndUpdate so the list is redrawn once.
        File1.System = showHiddenFiles
        File1.Hidden = showHiddenFiles
        File1.EndUpdate()

        showListOnRight = (SettingsFrm.showListOnRight <> 0)
        rightListWidth = SettingsFrm.rightListWidth
        cmdMode1ToggleLayout.Text = If(showListOnRight, "↙", "↗")

        previewMode = (SettingsFrm.previewMode <> 0)
        durSecs = SettingsFrm.durSecs
        startSec = SettingsFrm.startSec

        modeTopFoldersOnly = (SettingsFrm.topFolders <> 0)
        treeMaxDepth = SettingsFrm.treeMaxDepth

        '********** get image of the forms *********
        lastFormsColor = Color.FromArgb(SettingsFrm.appBackcolor)
        ' A stored colour is used only when fully opaque. For example, a stored 0 gives alpha 0,
        ' which counts as no saved colour, and the form keeps its designer back colour.
        If lastFormsColor.A = 255 Then
            '*****************************************************
            changeFormColor(lastFormsColor)
            '*****************************************************
        Else
            lastFormsColor = MyBase.BackColor
        End If

        '********** background color of image *********
        lastImageBackColor = Color.FromArgb(SettingsFrm.imageBackcolor)
        ' The image, album art and folder tree colours use the same opaque test; a value that is
        ' not opaque leaves the designer colour as it is.
        If lastImageBackColor.A = 255 Then
            Image1.BackColor = lastImageBackColor
            logoImages3D.BackColor = lastImageBackColor
        End If

        '********** background color of albumArt *********
        lastAlbumArtBackColor = Color.FromArgb(SettingsFrm.albumArtBackcolor)
        If lastAlbumArtBackColor.A = 255 Then
            Image2.BackColor = lastAlbumArtBackColor
        End If

        '********** background color of foldersTree *********
        lastFoldersTreeBackColor = Color.FromArgb(SettingsFrm.foldersTreeBackcolor)
        If lastFoldersTreeBackColor.A = 255 Then
            changeFolderTreeColor(lastFoldersTreeBackColor)
        End If

        '********** mini mode on top *********
        lastMiniModeTopMost = (SettingsFrm.miniModeTopMost <> 0)

        '********** hide borderBar in mini mode *********
        lastMiniModeBorderHidden = (SettingsFrm.miniModeHideBorder <> 0)

        '*************************************************
        lastMiniModeLoc.X = SettingsFrm.miniModeLocX
        lastMiniModeLoc.Y = SettingsFrm.miniModeLocY
        lastMiniModeSize.Width = SettingsFrm.miniModeSizeW
        lastMiniModeSize.Height = SettingsFrm.miniModeSizeH
        ' A saved mini-mode width of 0 means no mini-mode position was ever stored.
        existLastMiniModePos = (lastMiniModeSize.Width <> 0)

        Dim curScr2 As Screen
        Dim workingArea2 As Rectangle
        Dim titlebarHeight As Integer

        curScr2 = Screen.FromPoint(lastMiniModeLoc)
        workingArea2 = curScr2.WorkingArea

        ' Outer height minus client height gives the title bar and border height, which is used as
        ' a margin on both axes below.
        titlebarHeight = Size.Height - ClientSize.Height

        ' remove the title bar (assume the window will be records in full screen and must be resized)
        workingArea2.Width = workingArea2.Width - titlebarHeight
        workingArea2.Height = workingArea2.Height - titlebarHeight   ' can't use curScr.WorkingArea.Height because title bar could be on the top of the screen !!
        ' Screen.FromPoint gives the screen holding the saved mini-mode corner, or the nearest
        ' one. A corner outside that screen's reduced working area is brought back: negative
        ' coordinates become 0, and other coordinates wrap with Mod from the area's origin.
        If workingArea2.Contains(lastMiniModeLoc) = False Then

            ' Make sure both values are >= 0.
            If lastMiniModeLoc.X < 0 Then
                x = 0
            Else
                ' For example, a 1920x1040 area at (0,0) and a 30-pixel title bar give a
                ' 1890-pixel width, so a saved X of 2000 becomes 2000 Mod 1890 = 110.
                x = lastMiniModeLoc.X Mod workingArea2.Width + workingArea2.X
            End If

            If lastMiniModeLoc.Y < 0 Then
                y = 0
            Else
                ' Y wraps the same way: with a height of 1010, a saved Y of 1100 becomes 90.
                y = lastMiniModeLoc.Y Mod workingArea2.Height + workingArea2.Y
            End If

            lastMiniModeLoc = New Point(x, y)
        End If

        ' Two LabelMedia pairs are created here, one plain and one with the _TB suffix, and all
        ' four are added directly to the form.
        fileDetailsLabel = New LabelMedia()
        fileDetailsLabelRight = New LabelMedia()

        fileDetailsLabel_TB = New LabelMedia()
        fileDetailsLabelRight_TB = New LabelMedia()

        Controls.Add(fileDetailsLabel)
        Controls.Add(fileDetailsLabelRight)


        Controls.Add(fileDetailsLabel_TB)
        Controls.Add(fileDetailsLabelRight_TB)

        leftWarnOffLabel = New LabelWarning()
        leftWarnOnLabel = New LabelWarning()

        rightWarnOffLabel = New LabelWarning()
        rightWarnOnLabel = New LabelWarning()

        ' Each Off warning label is dark red and each On warning label is dark green, one of each
        ' on the left and on the right.
        With leftWarnOffLabel
            .BackColor = Color.DarkRed
        End With

        With rightWarnOffLabel
            .BackColor = Color.DarkRed
        End With

        With leftWarnOnLabel
            .BackColor = Color.DarkGreen
        End With

        With rightWarnOnLabel
            .BackColor = Color.DarkGreen
        End With

        Controls.Add(leftWarnOffLabel)
        Controls.Add(rightWarnOffLabel)

        Controls.Add(leftWarnOnLabel)
        Controls.Add(rightWarnOnLabel)


        ' ArtLabel copies Image2's back colour, which may have just been set from settings above,
        ' and getForeColor derives its text colour from that.
        With ArtLabel
            .BackColor = Image2.BackColor
            .ForeColor = getForeColor(.BackColor)
        End With
        Controls.Add(ArtLabel)

        ' The natural log of Image1's height, less the player height in art mode and the art
        ' border, is stored. Math.Log gives -Infinity for 0 and NaN for a negative value, so
        ' Image1 must be taller than those two amounts.
        logStartHeightArtLabel = Math.Log(Image1.Size.Height - wmpHeightInArtMode - artBorder)

        ' Every viewer starts hidden before startOperMode runs.
        WindowsMediaPlayer1.Visible = False

        Image1.Visible = False
        Image2.Visible = False
        Image3.Visible = False
        Image4.Visible = False
        Image5.Visible = False

        PanelForPDF.Visible = False

        PanelForBrowser.Visible = False


        '****************************************************
        selectedFile = SettingsFrm.selectedFile
        ' savedSelectedFile and savedOperMode keep the values from settings, while selectedFile
        ' and operMode may be replaced by the command line below.
        savedSelectedFile = selectedFile

        savedOperMode = SettingsFrm.mediaType
        operMode = savedOperMode

        folderInBasePath = getValidPath(SettingsFrm.mediaBaseFolder)

        folderInPath = getValidPath(SettingsFrm.mediaFolder)

        txtFolderOut.Text = getValidPath(SettingsFrm.destinationFolder)

        chkUseDestFolder.CheckState = SettingsFrm.useDestinationFolder

        modeLockCommonPaths = (SettingsFrm.modeLockCommonPaths <> 0)

        folderInDiffPath = SettingsFrm.folderInDiffPath
        folderOutDiffPath = SettingsFrm.folderOutDiffPath

        updateWriteFolderFrame()

        ' Resuming at the last media position applies only to the saved modes "m" and "v", and it
        ' is cancelled further down if auto-play is off.
        useMediaLastPos = (SettingsFrm.selMediaLastPos > 0) AndAlso ((savedOperMode = "m") OrElse (savedOperMode = "v"))

        Dim existCmdLine As Boolean
        existCmdLine = False
        Dim mediaTypeDetection As String
        Dim cmdLine As String
        Dim fileOrFolderName As String

        ' Command() returns the argument text after the program name.
        ' getFirstMediaFileOrFolderFromCmd sets the name and its detected type through its
        ' arguments, and an empty type leaves the saved settings in charge.
        cmdLine = Command()

        fileOrFolderName = ""
        mediaTypeDetection = ""

        If cmdLine <> "" Then

            getFirstMediaFileOrFolderFromCmd(cmdLine, fileOrFolderName, mediaTypeDetection)

            If mediaTypeDetection <> "" Then

                existCmdLine = True

                If mediaTypeDetection = "folder" Then

                    ' An existing directory is used as it is; otherwise its parent is taken. The
                    ' mode then comes from predominantTypeInFolder, falls back to the saved mode
                    ' if that is empty, and no file is preselected.
                    If Directory.Exists(fileOrFolderName) Then
                        folderInPath = fileOrFolderName
                    Else
                        folderInPath = Path.GetDirectoryName(fileOrFolderName)
                    End If

                    mediaTypeDetection = predominantTypeInFolder(folderInPath)

                    If mediaTypeDetection = "" Then mediaTypeDetection = SettingsFrm.mediaType
                    selectedFile = ""

                Else

                    ' For a file, its folder becomes the current folder and its name the file to
                    ' select.
                    folderInPath = Path.GetDirectoryName(fileOrFolderName)
                    selectedFile = Path.GetFileName(fileOrFolderName)

                End If

            End If

        End If

        ' A command-line target also becomes the base folder, replacing the saved base folder.
        If existCmdLine Then
            operMode = mediaTypeDetection
            folderInBasePath = folderInPath
        Else
            operMode = SettingsFrm.mediaType
        End If
        '****************************************************

        '****************************************************
        If (operMode = "p") AndAlso Not PDFmodeIsActive Then
            ' Mode "p" falls back to "i" when PDFmodeIsActive is False, whether the mode came from
            ' settings or from the command line.
            operMode = "i"
        End If
        '****************************************************

        txtPath.Text = folderInPath
        txtPathBackup = folderInPath

        txtFolderOutBackup = txtFolderOut.Text

        ' CheckStateChanged fires only when the state actually changes, so the handler is called
        ' directly to apply the loaded state even if it equals the designer default.
        chkUseDestFolder_CheckStateChanged(chkUseDestFolder, Nothing)

        With txtPath
            .SelectionStart = Len(.Text)
            .SelectionLength = 0
        End With

        With txtFolderOut
            .SelectionStart = Len(.Text)
            .SelectionLength = 0
        End With

        shuffleAllAcross = (SettingsFrm.shuffleAllAcross <> 0)

        ' shuffleAllAcross turns on both file and folder shuffling and ignores their own saved
        ' flags.
        If shuffleAllAcross Then
            shuffleFiles = True
            shuffleFolders = True
        Else
            shuffleFiles = (SettingsFrm.shuffleFiles <> 0)
            shuffleFolders = (SettingsFrm.shuffleFolders <> 0)
        End If

        playMode = CType(SettingsFrm.playMode, ePlayFlow)
        playInFolder = SettingsFrm.playInFolder
        playByFolder = SettingsFrm.playByFolder
        repeatMode = (SettingsFrm.repeatMode <> 0)

        TextBox1.WordWrap = (SettingsFrm.wordWrap <> 0)
        cmdTextWrap.Checked = TextBox1.WordWrap

        If (playMode = Form1.ePlayFlow.nByFolderFromFolderName) Then
            ' The folder play number is computed only for the nByFolderFromFolderName flow.
            playByFolderFromFolderName = getFolderPlayNum()
        End If


        If SettingsFrm.modeAutoPlay = 0 Then
            ' Each toggle below is called for only one saved value, so each runs at most once,
            ' after startOperMode. Auto-play off also cancels resuming at the last position.
            toggleAutoPlay()
            useMediaLastPos = False
        End If

        ' The base and current folders are final here, so relatedFolders and startOperMode see the
        ' command-line choice.
        relatedFolders(folderInBasePath, folderInPath)

        startOperMode(operMode)

        updateFormButtons()

        If SettingsFrm.onlyMedia3D > 0 Then
            toggleMode3D()
        End If

        If SettingsFrm.autoMode > 0 Then
            toggleAutoMode()
        End If

        If SettingsFrm.modeSelect = 0 Then
            toggleModeSelect()
        End If

        If SettingsFrm.modeShowTooltips = 0 Then
            toggleTooltips()
        End If

        If SettingsFrm.modeMiniMode > 0 Then
            toggleMiniMode(False)
        End If


        '****************************************************
        File1.AllowDrop = True
        txtPath.AllowDrop = True
        cmdBrowse.AllowDrop = True
        Image2.AllowDrop = True
        ArtLabel.AllowDrop = True

        txtFolderOut.AllowDrop = True
        cmdBrowseFolderOut.AllowDrop = True

        cmdBtn1.AllowDrop = True
        cmdBtn2.AllowDrop = True
        cmdBtn3.AllowDrop = True
        cmdBtn4.AllowDrop = True

        ' KeyPreview lets this form and SettingsFrm see key presses before their focused control.
        KeyPreview = True
        SettingsFrm.KeyPreview = True

        checkMediaEndedTimer.Interval = checkMediaEndedDelay
        updateMediaCurTimeTimer.Interval = updateMediaCurTimeDelay
        commandsToCtrlsTimer.Interval = commandsToCtrlsDelay

        '***************************************************
        slideShowTimer.Interval = slideShowTime * 1000  ' interval in milliseconds
        '***************************************************

        ' Add a filter for the type of files  
        checkFilesChangesFSW.Filter = "*.*"

        ' The file watcher reports only file name changes: creations, deletions and renames.
        checkFilesChangesFSW.NotifyFilter = IO.NotifyFilters.FileName
        checkFilesChangesFSW.EnableRaisingEvents = True

        With checkFoldersChangesFSW
            .Filter = "*.*" ' Add a filter for the type of files                
            ' The folder watcher reports directory name changes at any depth below its path.
            .NotifyFilter = IO.NotifyFilters.DirectoryName
            .IncludeSubdirectories = True
            .EnableRaisingEvents = True
        End With

        With checkFolderOutChangesFSW
            ' FileSystemWatcher.Path throws ArgumentException for a folder that does not exist, so
            ' txtFolderOut must name an existing folder or nothing here. Only entries directly
            ' inside it are watched.
            .Path = txtFolderOut.Text
            .Filter = "*.*" ' Add a filter for the type of files                
            .NotifyFilter = IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName
            .IncludeSubdirectories = False
            .EnableRaisingEvents = True
        End With

        updateTooltipFolderOut()
        '***************************************************
        For i As Integer = 1 To 30
            ' The loop waits at most 30 times 100 ms, about three seconds, then disposes the
            ' splash whether or not the flag was set.
            If splashDoneFlag Then Exit For
            System.Threading.Thread.Sleep(100)
        Next i

        SplashEMS.Dispose()

        ' File1 gets focus so keys go to the file list first.
        ActiveControl = File1

        ' unlock the form update
        lockWindowStatus = LockWindowUpdate(IntPtr.Zero)

        ' DoEvents lets pending paint messages run now that the lock is released, so the form is
        ' drawn before the handler returns.
        Application.DoEvents()
        '***************************************************
    End Sub
    ''' <summary>
    ''' Resolves a culture name in three steps: an exact entry in CulturesNamesIdioms, then the part
    ''' before the first hyphen in NeutralCulturesNamesIdioms, then English. In the last two steps
    ''' the stored name comes from IdiomsCulturesNames. For example, if "pt-BR" is missing but "pt"
    ''' is present, appCultureName becomes that idiom's name from IdiomsCulturesNames, not "pt-BR".
    ''' </summary>
    Private Sub localizeApplication(ByVal newCultureName As String, ByVal refresh As Boolean)

        ' The early exit compares the requested name with the stored name. A name resolved through
        ' a fallback is stored differently, so asking for it again reloads again.
        If newCultureName = appCultureName Then Exit Sub

        If CulturesNamesIdioms.ContainsKey(newCultureName) Then

            appIdiom = CulturesNamesIdioms(newCultureName)
            appCultureName = newCultureName

            reloadAppLocalization(appCultureName, refresh)

        Else

            ' Split always returns at least one element, so index 0 exists even for a name without
            ' a hyphen, which is then looked up whole.
            Dim neutralCultureName As String = newCultureName.Split("-"c)(0)

            If NeutralCulturesNamesIdioms.ContainsKey(neutralCultureName) Then

                appIdiom = NeutralCulturesNamesIdioms(neutralCultureName)
                appCultureName = IdiomsCulturesNames(appIdiom)

                reloadAppLocalization(appCultureName, refresh)

            Else

                appIdiom = "English"
                appCultureName = IdiomsCulturesNames(appIdiom)

                reloadAppLocalization(appCultureName, refresh)

            End If

        End If

    End Sub
    Private Sub reloadAppLocalization(ByVal newCultureName As String, ByVal refresh As Boolean)
        ' CreateSpecificCulture turns a neutral name into a specific culture and throws
        ' CultureNotFoundException for a name it does not know.
        Dim newCulture As Globalization.CultureInfo = Globalization.CultureInfo.CreateSpecificCulture(newCultureName)

        ' Only CurrentUICulture changes, which selects the resource texts; the formatting culture
        ' stays as it was.
        System.Threading.Thread.CurrentThread.CurrentUICulture = newCulture

        ' With refresh on, layout is suspended on every affected form so the text changes are laid
        ' out once. It is resumed after the refresh block.
        If refresh Then

            MyBase.SuspendLayout()
            SettingsFrm.SuspendLayout()

            frmOrgMedia.SuspendLayout()
            frmFindDups.SuspendLayout()
            frmMatchPaths.SuspendLayout()

            My.Forms.AboutBox.SuspendLayout()

        End If

        lastTreeWindowWidth = 0

        localizeTextsDesigner()
        localizeTexts()
        reloadTextsDesigner()

        reloadTextsTaskBarToolbar()

        reloadTextFormFoldersTree()

        SettingsFrm.localizeTextsDesigner()
        SettingsFrm.localizeTexts()
        SettingsFrm.reloadTextsDesigner()

        ' updateWordsBtns runs only with refresh, while updateForm always runs.
        If refresh Then SettingsFrm.updateWordsBtns()

        SettingsFrm.updateForm()

        frmOrgMedia.localizeTextsDesigner()
        frmOrgMedia.localizeTexts()
        frmOrgMedia.reloadTextsDesigner()
        frmOrgMedia.reloadTextsOrgNames()

        frmFindDups.localizeTextsDesigner()
        frmFindDups.localizeTexts()
        frmFindDups.reloadTextsDesigner()
        frmFindDups.reloadTextsFindDups()

        frmMatchPaths.localizeTextsDesigner()
        frmMatchPaths.reloadTextsDesigner()
        frmMatchPaths.reloadTextsMatchPaths()

        My.Forms.AboutBox.reloadTextsAboutBox()


        If refresh Then

            ' These refreshes run only with refresh; the load handler turns refresh off and builds
            ' menus and tooltips itself afterwards.
            updateReadFolderFrameAndButtons()
            updateWriteFolderFrame()
            updateSelecBtnsFrame()
            updateSelectedFileFrame()
            updateListFrame()

            reloadTextsMenus()
            reloadTooltips()

            refreshAppTitle()

            ' The tree lists are rebuilt only when the folder tree is in use and shows files.
            If modeFolderTree AndAlso modeTreeShowFiles Then
                refreshTreeLists(False)
            End If

        End If

        If refresh Then

            MyBase.ResumeLayout()
            SettingsFrm.ResumeLayout()

            frmOrgMedia.ResumeLayout()
            frmFindDups.ResumeLayout()
            frmMatchPaths.ResumeLayout()

            My.Forms.AboutBox.ResumeLayout()

        End If

        ' Resizing runs in both cases, after layout resumes, so sizes are computed from the new
        ' texts.
        resizeFormsWithText()
        resizeControlsWithText()

    End Sub

    ''' <summary>
    ''' The saved WebView2 preference holds only if checkEdgeRuntime finds the runtime; otherwise
    ''' the preference is cleared in SettingsFrm and in its checkbox. adjustModePDFs(False) runs in
    ''' every case. isEdgeWebViewerReady starts False each time.
    ''' </summary>
    Private Sub initWebViewer()
        useEdgeWebViewer = (SettingsFrm.useEdgeWebViewer <> 0)
        existsEdgeWebViewer = checkEdgeRuntime()
        isEdgeWebViewerReady = False

        If useEdgeWebViewer Then
            If existsEdgeWebViewer Then
                InitializeEdge()
            Else

                useEdgeWebViewer = False
                ' In VB, CShort(False) is 0 and CShort(True) is -1, so Math.Abs stores 0 or 1; in
                ' this branch it is 0.
                SettingsFrm.useEdgeWebViewer = Math.Abs(CShort(useEdgeWebViewer))

                SettingsFrm.chkUseEdgeWebViewer.Checked = useEdgeWebViewer

            End If
        End If
        adjustModePDFs(False)
    End Sub

    ''' <summary>
    ''' With tooltips on, each text is registered with ToolTip1; with them off, the same texts are
    ''' kept in the controls' Tag instead. Each frame and its label get the same text.
    ''' </summary>
    Private Sub initToolTips()

        If modeShowTooltips Then
            ToolTip1.SetToolTip(Me, MeToolTip)
            ToolTip1.SetToolTip(Frame5, selectMediaTooltip)
            ToolTip1.SetToolTip(Frame5.label, selectMediaTooltip)
            ToolTip1.SetToolTip(Frame3, listTooltip)
            ToolTip1.SetToolTip(Frame3.label, listTooltip)
            ToolTip1.SetToolTip(Frame4, selectBtnsTooltip)
            ToolTip1.SetToolTip(Frame4.label, selectBtnsTooltip)

            ToolTip1.SetToolTip(Frame1, readFolderTooltip)
            ToolTip1.SetToolTip(Frame1.label, readFolderTooltip)
            ToolTip1.SetToolTip(Frame6, writeFolderTooltip)
            ToolTip1.SetToolTip(Frame6.label, writeFolderTooltip)

            ToolTip1.SetToolTip(Image1, image1ToolTip)
            ToolTip1.SetToolTip(cmdBrowse, cmdBrowseToolTip)
            ToolTip1.SetToolTip(cmdPrevFold, prevFolderToolTip)
            ' cmdPrevFold, cmdNextFold and cmdBrowseFolderOut hold their text in Tag in both
            ' branches, not only when tooltips are off.
            cmdPrevFold.Tag = prevFolderToolTip
            ToolTip1.SetToolTip(cmdNextFold, nextFolderToolTip)
            cmdNextFold.Tag = nextFolderToolTip
            ToolTip1.SetToolTip(cmdBrowseFolderOut, cmdBrowseFolderOutToolTip)
            cmdBrowseFolderOut.Tag = cmdBrowseFolderOutToolTip

            ToolTip1.SetToolTip(WindowsMediaPlayer1, playerToolTip)
            ToolTip1.SetToolTip(Image2, albumArtToolTip)

            ToolTip1.SetToolTip(cmdSetButtons, cmdSetButtonsToolTip)
            ToolTip1.SetToolTip(cmdMenu, cmdMenuToolTip)
            ToolTip1.SetToolTip(cmdSizeMode, cmdSizeModeToolTip)


        Else
            Tag = MeToolTip
            Frame5.Tag = selectMediaTooltip
            Frame5.label.Tag = selectMediaTooltip
            Frame3.Tag = listTooltip
            Frame3.label.Tag = listTooltip
            Frame4.Tag = selectBtnsTooltip
            Frame4.label.Tag = selectBtnsTooltip
            Frame1.Tag = readFolderTooltip
            Frame1.label.Tag = readFolderTooltip
            Frame6.Tag = writeFolderTooltip
            Frame6.label.Tag = writeFolderTooltip

            Image1.Tag = image1ToolTip
            cmdBrowse.Tag = cmdBrowseToolTip
            cmdPrevFold.Tag = prevFolderToolTip
            cmdNextFold.Tag = nextFolderToolTip
            cmdBrowseFolderOut.Tag = cmdBrowseFolderOutToolTip

            WindowsMediaPlayer1.Tag = playerToolTip
            Image2.Tag = albumArtToolTip

            cmdSetButtons.Tag = cmdSetButtonsToolTip
            cmdMenu.Tag = cmdMenuToolTip
            cmdSizeMode.Tag = cmdSizeModeToolTip

        End If

        ' The four command buttons' Tags are cleared in either branch, so no tooltip text is left
        ' on them from here.
        cmdBtn1.Tag = ""
        cmdBtn2.Tag = ""
        cmdBtn3.Tag = ""
        cmdBtn4.Tag = ""
    End Sub


End Class
