Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the forms, dialogs and controls that no designer creates and gives the values that
    ''' are read before any code sets them. Load (Form1_Load) does the rest.
    ''' </summary>
    Public Sub New()
        ' ReadOnly fields can only be set here.
        OSVer = Environment.OSVersion.Version
        Win7ver = New Version(6, 1)
        Win8ver = New Version(6, 2)
        Win10ver = New Version(10, 0)

        ' The designer reads the ttd captions, so they are loaded first. localizeTexts gives the
        ' other texts (tt*, k*, actionNames, the culture tables) that Load reads in every language.
        localizeTextsDesigner()
        localizeTexts()

        pDSc = IO.Path.DirectorySeparatorChar
        notEnableForeColor = Color.Gray
        playRate = 1
        curZoom = 1
        curGamma = 1
        curContrast = 1
        slideShowTime = 3
        ' -1: no cut or copy pending for paste.
        cmdType = -1
        cmdFileType = -1
        ' Load toggles these only when the saved value is 0, so they start on.
        modeAutoPlay = True
        modeSelect = True
        modeShowTooltips = True

        stepListWidth = 50
        minListWidth = 200
        treeViewBorder = 2
        treeWindowWidthInvScale = 3
        treeWindowWidthInvScaleMiniMode = 2

        spcsFile = "   "

        ' Folder pictures named like these, of these types, are taken as album art.
        albumArtFilenames = {"Folder*", "Cover*", "Front*", "AlbumArt*"}
        albumArtImgTypes = {"*.jpg", "*.jpeg", "*.png", "*.bmp", "*.gif"}

        ' 3D subtitle suffixes: top-bottom and side by side.
        suf_TB = "TB"
        suf_SBS = "SBS"

        ' Reports and snapshots go into this folder under Documents.
        reportsDocsFolder = "Easy Media Selection"
        reportLineLen = 80
        reportMainBreakLine = New String("="c, reportLineLen)
        reportSubBreakLine = New String("-"c, reportLineLen)
        headFieldCols = 12
        lenFieldCols = 12
        numFieldCols = 10

        ' The user's own preferences, put back by Form1_FormClosed.
        curUserShowEffectsPrefWMP = CInt(Microsoft.Win32.Registry.GetValue(wmpCurUserPrefsKey, "ShowEffects", 0))
        curUserProtectedModeAcroRdr = CInt(Microsoft.Win32.Registry.GetValue(pdfReaderRegistryProtectedModeKey, "bProtectedMode", 0))

        SettingsFrm = New Form2
        SplashEMS = New frmSplash
        BrowseForFolderCls = New clsBrowseForFolderNet
        PropertiesDialogCls = New clsPropertiesDialogNet
        ColorDialog1 = New ColorDialog

        frmOrgMedia = New FormOrgNames
        frmFindDups = New FormFindDups
        frmMatchPaths = New FormMatchPaths

        ' The folder tree window; createFormFoldersTree lays it out.
        FormFoldersTree = New Form
        foldersTree = New TreeView
        treeFilesListIn = New ListViewScroll
        treeFilesListOut = New ListViewScroll
        chkTreeLaunch = New CheckBox
        chkTreeExpandAll = New CheckBox
        chkTreeShowFiles = New CheckBox
        chkTreeAllFiles = New CheckBox
        chkMatch = New CheckBox
        chkMatchName = New CheckBox
        chkMatchSize = New CheckBox
        chkMatchDate = New CheckBox
        txtTreeFindFolder = New TextBox
        cmdTreeFindNextFolder = New Button
        cmdTreeFindPrevFolder = New Button
        txtTreeFindFilesIn = New TextBox
        cmdTreeFindNextFilesIn = New Button
        cmdTreeFindPrevFilesIn = New Button
        cmdTreeFindAllFilesIn = New Button
        txtTreeFindFilesOut = New TextBox
        cmdTreeFindNextFilesOut = New Button
        cmdTreeFindPrevFilesOut = New Button
        cmdTreeFindAllFilesOut = New Button
        labelTree = New Label
        labelTreeListIn1 = New Label
        labelTreeListIn2 = New Label
        labelTreeListIn3 = New Label
        labelTreeListOut1 = New Label
        labelTreeListOut2 = New Label
        labelTreeListOut3 = New Label
        filesIn = New List(Of sFileInfoWithOrigin)
        filesOut = New List(Of sFileInfoWithOrigin)

        ' The text find and replace panel; createContextMenus lays it out.
        textFindReplacePanel = New Panel
        findText = New TextBox
        textFindPrevButton = New Button
        textFindNextButton = New Button
        findCase = New CheckBox
        findWord = New CheckBox
        findAll = New CheckBox
        findAllLabel = New Label
        replaceText = New TextBox
        textReplacePrevButton = New Button
        textReplaceNextButton = New Button
        replaceAll = New CheckBox

        cmdMode1ToggleLayout = New Button
        cmdMode1DecListWidth = New Button
        cmdMode1IncListWidth = New Button
        logoImages3D = New PictureBox
        logoVideos3D = New PictureBox
        pictureBoxStereo = New PictureBox
        pictureBoxUnique = New PictureBox
        ArtLabel = New LabelTags
        ' Only measures the album-art text.
        ag = ArtLabel.CreateGraphics()

        ' Load sets their intervals and the watchers' paths.
        checkMediaEndedTimer = New System.Windows.Forms.Timer
        updateMediaCurTimeTimer = New System.Windows.Forms.Timer
        commandsToCtrlsTimer = New System.Windows.Forms.Timer
        slideShowTimer = New System.Windows.Forms.Timer
        checkFilesChangesFSW = New IO.FileSystemWatcher
        checkFoldersChangesFSW = New IO.FileSystemWatcher
        checkFolderOutChangesFSW = New IO.FileSystemWatcher

        ' Last, because the designer's Location and Size changes already raise handlers that use
        ' the controls above (Image1_LocationChanged moves logoImages3D).
        InitializeComponent()

        ' In the form's font, which the designer sets.
        mediaDetailsFont = New Font(Font.FontFamily, fontSizeLabelMediaDetails, FontStyle.Bold)
        mediaDetailsMiniFont = New Font(Font.FontFamily, fontSizeLabelMediaDetailsMini, FontStyle.Bold)
        mediaDetailsTopBotFont = New Font(Font.FontFamily, fontSizeLabelMediaDetailsMini, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' Reads the path given on the command line, quoted or not, and takes the first one that
    ''' exists: a folder gives "folder", a file of a known type gives its type (m/v/i/p/b) and any
    ''' other file "folder" (Load then opens its folder). Nothing found leaves both empty.
    ''' </summary>
    Private Sub getFirstMediaFileOrFolderFromCmd(ByVal cmdLine As String, ByRef fileOrFolderName As String, ByRef mediaTypeDetection As String)
        Dim cmdPaths As New List(Of String)
        ' The whole line may be one unquoted path with spaces. Otherwise the quoted parts are paths,
        ' and the parts between quotes are paths separated by spaces.
        cmdPaths.Add(cmdLine)
        Dim cmdParts() As String = Split(cmdLine, """")
        For i As Integer = 0 To UBound(cmdParts)
            If i Mod 2 = 1 Then
                cmdPaths.Add(cmdParts(i))
            Else
                cmdPaths.AddRange(Split(Trim(cmdParts(i)), " "))
            End If
        Next

        For Each cmdPath As String In cmdPaths
            cmdPath = Trim(cmdPath)
            If cmdPath = "" Then Continue For
            If IO.Directory.Exists(cmdPath) OrElse IO.File.Exists(cmdPath) Then
                fileOrFolderName = IO.Path.GetFullPath(cmdPath)
                ' Trailing separators are dropped, but not from a root such as "C:\".
                If fileOrFolderName.Length > 3 Then fileOrFolderName = fileOrFolderName.TrimEnd(pDSc)
                mediaTypeDetection = "folder"
                If IO.File.Exists(fileOrFolderName) Then findMediaType(fileOrFolderName, mediaTypeDetection)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets newMode to the media type (m/v/i/p/b) of the file's extension, PDFs only while PDF
    ''' mode is active. An unknown extension leaves newMode as it is.
    ''' </summary>
    Private Sub findMediaType(ByVal fullName As String, ByRef newMode As String)
        Dim fileExt As String = "*" & LCase(IO.Path.GetExtension(fullName))
        ' The order is that of predominantTypeInFolder.
        Select Case True
            Case Split(musicFilesTypes, ";").Contains(fileExt)
                newMode = "m"
            Case Split(videoFilesTypes, ";").Contains(fileExt)
                newMode = "v"
            Case Split(imageFilesTypes, ";").Contains(fileExt)
                newMode = "i"
            Case PDFmodeIsActive AndAlso Split(PDFFilesTypes, ";").Contains(fileExt)
                newMode = "p"
            Case Split(browserFilesTypes, ";").Contains(fileExt)
                newMode = "b"
        End Select
    End Sub

    '###############################################################################################
    ' Drag and drop
    '###############################################################################################

    Private Sub dropPath_DragEnter(sender As Object, e As DragEventArgs) Handles File1.DragEnter, txtPath.DragEnter, cmdBrowse.DragEnter, Image2.DragEnter, ArtLabel.DragEnter, txtFolderOut.DragEnter, cmdBrowseFolderOut.DragEnter, cmdBtn1.DragEnter, cmdBtn2.DragEnter, cmdBtn3.DragEnter, cmdBtn4.DragEnter
        ' Only files and folders dropped from outside are taken.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' A folder dropped on the list, the source path, its browse button or the album art becomes
    ''' the source, opened as its predominant type; a dropped file opens its folder as its type,
    ''' with the file selected. Only the first dropped path is used.
    ''' </summary>
    Private Sub dropPathIn_DragDrop(sender As Object, e As DragEventArgs) Handles File1.DragDrop, txtPath.DragDrop, cmdBrowse.DragDrop, Image2.DragDrop, ArtLabel.DragDrop
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then Exit Sub
        Dim dropPath As String = CType(e.Data.GetData(DataFormats.FileDrop), String())(0)
        Dim dropMode As String = ""
        If IO.File.Exists(dropPath) Then
            dropMode = operMode
            findMediaType(dropPath, dropMode)
        End If
        launchMediaFile(dropPath, dropMode)
    End Sub

    ''' <summary>
    ''' A folder dropped on the destination path or its browse button becomes the destination; a
    ''' dropped file gives its folder. Refused while the destination is greyed, as the button is.
    ''' </summary>
    Private Sub dropPathOut_DragDrop(sender As Object, e As DragEventArgs) Handles txtFolderOut.DragDrop, cmdBrowseFolderOut.DragDrop
        If cmdBrowseFolderOut.ForeColor = notEnableForeColor Then Exit Sub
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then Exit Sub
        Dim dropPath As String = CType(e.Data.GetData(DataFormats.FileDrop), String())(0)
        folderOutPath = getValidPath(dropPath)
        txtFolderOut.Text = folderOutPath
        updateFolderOutPath()
    End Sub

    ''' <summary>
    ''' A folder dropped on a selection button gives the button its name as word ("drop folder:
    ''' set buttons"). A dropped file is opened as on the source and, once it is the selected
    ''' file, processed as a click on that button does.
    ''' </summary>
    Private Sub cmdBtn_DragDrop(sender As Object, e As DragEventArgs) Handles cmdBtn1.DragDrop, cmdBtn2.DragDrop, cmdBtn3.DragDrop, cmdBtn4.DragDrop
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then Exit Sub
        Dim dropPath As String = CType(e.Data.GetData(DataFormats.FileDrop), String())(0)
        If IO.Directory.Exists(dropPath) Then
            Dim dropWord As String = IO.Path.GetFileName(dropPath.TrimEnd(pDSc))
            Select Case True
                Case sender Is cmdBtn1
                    SettingsFrm.wordBtn1 = dropWord
                Case sender Is cmdBtn2
                    SettingsFrm.wordBtn2 = dropWord
                Case sender Is cmdBtn3
                    SettingsFrm.wordBtn3 = dropWord
                Case sender Is cmdBtn4
                    SettingsFrm.wordBtn4 = dropWord
            End Select
            SettingsFrm.updateForm()
            updateFormButtons()
        ElseIf IO.File.Exists(dropPath) Then
            Dim dropMode As String = operMode
            findMediaType(dropPath, dropMode)
            launchMediaFile(dropPath, dropMode)
            ' A file the list does not show is not selected, and then nothing is processed.
            If txtNowPlaying.Text = IO.Path.GetFileName(dropPath) Then cmdBtn_Click(sender, Nothing)
        End If
    End Sub

    '###############################################################################################
    ' Mouse on the selected-file frame and on the full-screen image
    '###############################################################################################

    ''' <summary>
    ''' As the frame's tooltips say: right click shows the window or screen size (F3 for images),
    ''' middle click toggles auto play (Ctrl+L).
    ''' </summary>
    Private Sub Frame2_MouseDown(sender As Object, e As MouseEventArgs) Handles Frame2.MouseDown, Frame2.labelMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            modeWinScrSize = Not modeWinScrSize
            updateSelectedFileFrame()
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            toggleAutoPlay()
        End If
    End Sub

    ''' <summary>
    ''' The mouse does what the image keys do (help text mediaLabelHelp2D1): left drag moves the
    ''' image (Shift holds X, Ctrl holds Y), middle drag and the wheel zoom, right click resets the
    ''' zoom, middle double click the position, left double click centres the clicked point.
    ''' </summary>
    Private Sub pictureBox_MouseDown(sender As Object, e As MouseEventArgs) Handles pictureBoxStereo.MouseDown, pictureBoxUnique.MouseDown
        lastMouseX = e.X
        lastMouseY = e.Y
    End Sub

    Private Sub pictureBox_MouseMove(sender As Object, e As MouseEventArgs) Handles pictureBoxStereo.MouseMove, pictureBoxUnique.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Not My.Computer.Keyboard.ShiftKeyDown Then curImgOffsetX += e.X - lastMouseX
            If Not My.Computer.Keyboard.CtrlKeyDown Then curImgOffsetY += e.Y - lastMouseY
            lastMouseX = e.X
            lastMouseY = e.Y
            refreshDisplay()
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            ' Every 10 pixels up is one zoom step in, down one step out.
            Dim zoomSteps As Integer = (lastMouseY - e.Y) \ 10
            If zoomSteps <> 0 Then
                lastMouseY -= zoomSteps * 10
                setMouseZoom(zoomSteps)
            End If
        End If
    End Sub

    Private Sub pictureBox_MouseWheel(sender As Object, e As MouseEventArgs) Handles pictureBoxStereo.MouseWheel, pictureBoxUnique.MouseWheel
        setMouseZoom(Math.Sign(e.Delta))
    End Sub

    Private Sub setMouseZoom(zoomSteps As Integer)
        curZoom = Math.Round(curZoom + zoomSteps * stepZoom, 1)
        If curZoom < minZoom Then curZoom = minZoom
        If curZoom > maxZoom Then curZoom = maxZoom
        refreshDisplay()
    End Sub

    Private Sub pictureBox_MouseUp(sender As Object, e As MouseEventArgs) Handles pictureBoxStereo.MouseUp, pictureBoxUnique.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            curZoom = 1
            onNoZoomDelay = 0
            refreshDisplay()
        End If
    End Sub

    Private Sub pictureBox_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles pictureBoxStereo.MouseDoubleClick, pictureBoxUnique.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The point goes to the centre of its view: of the screen, or of its half in stereo.
            Dim box As PictureBox = CType(sender, PictureBox)
            Dim viewW As Integer = If(sender Is pictureBoxStereo AndAlso Not modeTopBotDisplay, box.Width \ 2, box.Width)
            Dim viewH As Integer = If(sender Is pictureBoxStereo AndAlso modeTopBotDisplay, box.Height \ 2, box.Height)
            curImgOffsetX += viewW \ 2 - e.X Mod viewW
            curImgOffsetY += viewH \ 2 - e.Y Mod viewH
            refreshDisplay()
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            curImgOffsetX = 0
            curImgOffsetY = 0
            refreshDisplay()
        End If
    End Sub

End Class
