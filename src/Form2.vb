''' <summary>
''' The settings dialog, and the store of every setting kept between runs. Form1 creates it once
''' (SettingsFrm), calls settingUp in its Load before reading any value, shows it modally with
''' ShowDialog and calls writeSettings when it closes. Flags are Integers 0/1, as Form1 writes
''' them with Math.Abs(CShort(bool)) and reads them with "<> 0".
''' </summary>
Friend Class Form2

    ' The settings are kept with SaveSetting/GetSetting, under HKEY_CURRENT_USER\Software\VB and
    ' VBA Program Settings\EasyMediaSelection\Settings on Windows and under
    ' ~/.mono/registry/CurrentUser/software/vb and vba program settings/easymediaselection/settings
    ' with Mono. Each value is stored as text under the name of its field.
    Private Const settingsAppName As String = "EasyMediaSelection"
    ''' <summary>
    ''' Every GetSetting and SaveSetting call passes these two constants, so changing either one
    ''' makes the next start read from a new, empty place and fall back to every default in
    ''' settingUp.
    ''' </summary>
    Private Const settingsSection As String = "Settings"

    ''' <summary>
    ''' Holds a culture name such as en-US; settingUp fills it from the store or, on a first start,
    ''' from the UI culture of the running thread.
    ''' </summary>
    Friend appCultureName As String
    Friend selectedFile As String
    Friend mediaType As String 'm, v, i, p or b
    Friend mediaBaseFolder As String
    Friend mediaFolder As String
    Friend destinationFolder As String
    Friend folderInDiffPath As String
    Friend folderOutDiffPath As String

    ' Words of the four selection buttons. "*" on button 4 puts an incremental prefix.
    Friend wordBtn1 As String
    Friend wordBtn2 As String
    Friend wordBtn3 As String
    Friend wordBtn4 As String

    Friend actionType As Integer '0 move, 1 copy, 2 prefix
    Friend useDestinationFolder As Integer 'CheckState of chkUseDestFolder

    ''' <summary>
    ''' Only some of these fields have a control on this dialog; the others are loaded and saved by
    ''' this class and shown nowhere in it.
    ''' </summary>
    Friend useRemCtrlAsSelector As Integer
    Friend keepTaskBarVisible As Integer
    Friend showHiddenFolds As Integer
    Friend showHiddenFiles As Integer
    Friend showListOnRight As Integer
    Friend rightListWidth As Integer
    Friend previewMode As Integer
    ''' <summary>
    ''' Both are edited in this dialog as text; applySettings keeps durSecs at 1 or more and
    ''' startSec at 0 or more.
    ''' </summary>
    Friend durSecs As Integer
    Friend startSec As Integer
    Friend topFolders As Integer
    Friend treeMaxDepth As Integer
    Friend changeFocusToList As Integer
    Friend stopAfterPlay As Integer
    Friend useEdgeWebViewer As Integer
    Friend showAlbumArt As Integer

    ''' <summary>
    ''' Like most of the group above, these have no control in this dialog and pass through
    ''' settingUp and writeSettings unchanged.
    ''' </summary>
    Friend modeLockCommonPaths As Integer
    Friend modeAutoPlay As Integer
    Friend onlyMedia3D As Integer
    Friend autoMode As Integer
    Friend modeSelect As Integer
    Friend modeShowTooltips As Integer
    Friend modeMiniMode As Integer
    Friend wordWrap As Integer

    Friend shuffleAllAcross As Integer
    Friend shuffleFiles As Integer
    Friend shuffleFolders As Integer
    Friend repeatMode As Integer
    Friend playMode As Integer 'Form1.ePlayFlow
    Friend playInFolder As Integer
    Friend playByFolder As Integer

    Friend audioVolume As Integer
    ''' <summary>
    ''' This is the only Double setting. It goes through CDbl and CStr instead of CInt, so a
    ''' fractional value is kept.
    ''' </summary>
    Friend selMediaLastPos As Double

    ' ARGB colours. An alpha other than 255 means no colour was saved and the designer one stays.
    Friend appBackcolor As Integer
    ''' <summary>
    ''' A saved opaque colour such as white is stored as its ARGB Int32, -1, which has alpha 255 and
    ''' so counts as a saved colour.
    ''' </summary>
    Friend imageBackcolor As Integer
    Friend albumArtBackcolor As Integer
    Friend foldersTreeBackcolor As Integer

    Friend miniModeTopMost As Integer
    Friend miniModeHideBorder As Integer
    ' A width of 0 means no mini mode position was ever saved.
    Friend miniModeLocX As Integer
    Friend miniModeLocY As Integer
    Friend miniModeSizeW As Integer
    Friend miniModeSizeH As Integer

    ''' <summary>
    ''' True when OK or Apply changed a setting since the dialog was opened.
    ''' </summary>
    Friend isChanged As Boolean

    ''' <summary>
    ''' Captions of this dialog, one per control text. localizeTextsDesigner reads them from the
    ''' WorldTexts resources and reloadTextsDesigner puts them on the controls.
    ''' </summary>
    Private ttdUcSettings As String
    Private ttdUcButtons As String
    Private ttdUcNames As String
    Private ttdUcFoldersprefixes As String
    Private ttdUcButton1 As String
    Private ttdUcButton2 As String
    Private ttdUcButton3 As String
    Private ttdUcButton4 As String
    Private ttdUcActionToDoWithTheSelecButtons As String
    Private ttdUc_MoveFileToANewFolder As String
    Private ttdUc_CopyFileToANewFolder As String
    Private ttdUcPut_PrefInFileName As String
    Private ttdUcChange_FocuToFilesListAfterDo As String
    Private ttdUc_StopAfterPlayiEachMusicOrVideo As String
    Private ttdUcPrevie_wModePlayEachMusicOr As String
    Private ttdLcSecsStartAtSec As String
    Private ttdUcShowAl_buArt__DetaiInMusic As String
    Private ttdUcUsePlaye_RemoContrFastPlayFastfor As String
    Private ttdUcKeepWindo_TaskVisibOnFullScreen As String
    Private ttdUcShowprocessHiddeFolders As String
    Private ttdUcShowprocessHiddeFiles As String
    Private ttdUcUseMs_EdgeToViewPagesAnd As String
    Private ttdUcHints As String
    Private ttdUcRightclickOnButtoAndFrameToOpen As String
    Private ttdUcDrag__DropFilesOrFoldeOn As String
    Private ttdUcOptimizedToUsePlayeRemotContrTo As String
    Private ttdUc_Ok As String
    Private ttdUcC_ancel As String
    Private ttdUc_Apply As String

    ''' <summary>
    ''' Texts that code uses instead of a single caption: the two hint parts go into LabelWordsHint,
    ''' and the four words below are the fallback button words.
    ''' </summary>
    Private ttUcThe_BeforALetteSetIt As String
    Private ttUcOnlyWillPutAnIncrePrefix As String
    ' Default words of the selection buttons, in the current language.
    Private ttUc_Good As String
    Private ttUcM_edium As String
    Private ttUcWea_k As String
    Private ttUc_Other As String

    ''' <summary>
    ''' The resource fields must be filled before settingUp runs, because its GetSetting calls for
    ''' the button words pass ttUc_Good and the other three words as defaults.
    ''' </summary>
    Public Sub New()
        ' The designer reads the ttd captions, so they are loaded first.
        localizeTextsDesigner()
        ' localizeTexts also runs here, so the default button words exist before any call to
        ' settingUp or updateWordsBtns.
        localizeTexts()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Loads the saved settings into the fields, with the first-run defaults for those never
    ''' saved, and shows them on the controls.
    ''' </summary>
    Friend Sub settingUp()
        ' The first start takes the language of the system. The invariant culture (Mono with
        ' LANG=C) has no name, and then English is taken.
        Dim uiCultureName As String = Threading.Thread.CurrentThread.CurrentUICulture.Name
        If uiCultureName = "" Then uiCultureName = "en-US"
        ' The system name is only a default. Once writeSettings has saved appCultureName, a later
        ' change of the system language no longer affects it.
        appCultureName = GetSetting(settingsAppName, settingsSection, "appCultureName", uiCultureName)
        ' String settings are used as stored, with an empty string as the first-run value for the
        ' selected file and for every folder.
        selectedFile = GetSetting(settingsAppName, settingsSection, "selectedFile", "")
        mediaType = GetSetting(settingsAppName, settingsSection, "mediaType", "m")
        mediaBaseFolder = GetSetting(settingsAppName, settingsSection, "mediaBaseFolder", "")
        mediaFolder = GetSetting(settingsAppName, settingsSection, "mediaFolder", "")
        destinationFolder = GetSetting(settingsAppName, settingsSection, "destinationFolder", "")
        folderInDiffPath = GetSetting(settingsAppName, settingsSection, "folderInDiffPath", "")
        folderOutDiffPath = GetSetting(settingsAppName, settingsSection, "folderOutDiffPath", "")

        ' On a first start the words come from the language loaded in New, and writeSettings later
        ' stores them as ordinary words.
        wordBtn1 = GetSetting(settingsAppName, settingsSection, "wordBtn1", ttUc_Good)
        wordBtn2 = GetSetting(settingsAppName, settingsSection, "wordBtn2", ttUcM_edium)
        wordBtn3 = GetSetting(settingsAppName, settingsSection, "wordBtn3", ttUcWea_k)
        wordBtn4 = GetSetting(settingsAppName, settingsSection, "wordBtn4", ttUc_Other)

        ' CInt converts the stored text, so "1" gives 1, but text that is not a number makes CInt
        ' throw InvalidCastException. Every stored numeric value must therefore stay numeric text.
        actionType = CInt(GetSetting(settingsAppName, settingsSection, "actionType", "0"))
        useDestinationFolder = CInt(GetSetting(settingsAppName, settingsSection, "useDestinationFolder", "0"))

        useRemCtrlAsSelector = CInt(GetSetting(settingsAppName, settingsSection, "useRemCtrlAsSelector", "0"))
        keepTaskBarVisible = CInt(GetSetting(settingsAppName, settingsSection, "keepTaskBarVisible", "0"))
        showHiddenFolds = CInt(GetSetting(settingsAppName, settingsSection, "showHiddenFolds", "0"))
        showHiddenFiles = CInt(GetSetting(settingsAppName, settingsSection, "showHiddenFiles", "0"))
        showListOnRight = CInt(GetSetting(settingsAppName, settingsSection, "showListOnRight", "0"))
        ' Defaults other than 0 in this group: rightListWidth 400, durSecs 10, startSec 30 and
        ' treeMaxDepth 1, plus the flags useEdgeWebViewer and showAlbumArt set to 1.
        rightListWidth = CInt(GetSetting(settingsAppName, settingsSection, "rightListWidth", "400"))
        previewMode = CInt(GetSetting(settingsAppName, settingsSection, "previewMode", "0"))
        durSecs = CInt(GetSetting(settingsAppName, settingsSection, "durSecs", "10"))
        startSec = CInt(GetSetting(settingsAppName, settingsSection, "startSec", "30"))
        topFolders = CInt(GetSetting(settingsAppName, settingsSection, "topFolders", "0"))
        treeMaxDepth = CInt(GetSetting(settingsAppName, settingsSection, "treeMaxDepth", "1"))
        changeFocusToList = CInt(GetSetting(settingsAppName, settingsSection, "changeFocusToList", "0"))
        stopAfterPlay = CInt(GetSetting(settingsAppName, settingsSection, "stopAfterPlay", "0"))
        useEdgeWebViewer = CInt(GetSetting(settingsAppName, settingsSection, "useEdgeWebViewer", "1"))
        showAlbumArt = CInt(GetSetting(settingsAppName, settingsSection, "showAlbumArt", "1"))

        modeLockCommonPaths = CInt(GetSetting(settingsAppName, settingsSection, "modeLockCommonPaths", "0"))
        ' modeAutoPlay, modeSelect, modeShowTooltips and wordWrap start at 1, and the other mode
        ' flags start at 0.
        modeAutoPlay = CInt(GetSetting(settingsAppName, settingsSection, "modeAutoPlay", "1"))
        onlyMedia3D = CInt(GetSetting(settingsAppName, settingsSection, "onlyMedia3D", "0"))
        autoMode = CInt(GetSetting(settingsAppName, settingsSection, "autoMode", "0"))
        modeSelect = CInt(GetSetting(settingsAppName, settingsSection, "modeSelect", "1"))
        modeShowTooltips = CInt(GetSetting(settingsAppName, settingsSection, "modeShowTooltips", "1"))
        modeMiniMode = CInt(GetSetting(settingsAppName, settingsSection, "modeMiniMode", "0"))
        wordWrap = CInt(GetSetting(settingsAppName, settingsSection, "wordWrap", "1"))

        shuffleAllAcross = CInt(GetSetting(settingsAppName, settingsSection, "shuffleAllAcross", "0"))
        shuffleFiles = CInt(GetSetting(settingsAppName, settingsSection, "shuffleFiles", "0"))
        shuffleFolders = CInt(GetSetting(settingsAppName, settingsSection, "shuffleFolders", "0"))
        repeatMode = CInt(GetSetting(settingsAppName, settingsSection, "repeatMode", "0"))
        playMode = CInt(GetSetting(settingsAppName, settingsSection, "playMode", "0"))
        ' playInFolder and playByFolder start at 5, while the other play settings start at 0.
        playInFolder = CInt(GetSetting(settingsAppName, settingsSection, "playInFolder", "5"))
        playByFolder = CInt(GetSetting(settingsAppName, settingsSection, "playByFolder", "5"))

        audioVolume = CInt(GetSetting(settingsAppName, settingsSection, "audioVolume", "50"))
        ' CDbl parses with the current culture, the same one CStr uses in writeSettings, so a
        ' value like 12.5 is written and read back with that culture's decimal separator.
        selMediaLastPos = CDbl(GetSetting(settingsAppName, settingsSection, "selMediaLastPos", "0"))

        ' 0 has alpha 0: no colour saved yet.
        appBackcolor = CInt(GetSetting(settingsAppName, settingsSection, "appBackcolor", "0"))
        imageBackcolor = CInt(GetSetting(settingsAppName, settingsSection, "imageBackcolor", "0"))
        albumArtBackcolor = CInt(GetSetting(settingsAppName, settingsSection, "albumArtBackcolor", "0"))
        foldersTreeBackcolor = CInt(GetSetting(settingsAppName, settingsSection, "foldersTreeBackcolor", "0"))

        miniModeTopMost = CInt(GetSetting(settingsAppName, settingsSection, "miniModeTopMost", "0"))
        miniModeHideBorder = CInt(GetSetting(settingsAppName, settingsSection, "miniModeHideBorder", "0"))
        ' The four values are read as saved. Nothing here checks the position against a screen.
        miniModeLocX = CInt(GetSetting(settingsAppName, settingsSection, "miniModeLocX", "0"))
        miniModeLocY = CInt(GetSetting(settingsAppName, settingsSection, "miniModeLocY", "0"))
        miniModeSizeW = CInt(GetSetting(settingsAppName, settingsSection, "miniModeSizeW", "0"))
        miniModeSizeH = CInt(GetSetting(settingsAppName, settingsSection, "miniModeSizeH", "0"))

        ' updateForm needs the controls that InitializeComponent created in New. It copies only
        ' some of the fields onto controls.
        updateForm()
    End Sub

    ''' <summary>
    ''' Saves every field, for settingUp to read at the next start.
    ''' </summary>
    Friend Sub writeSettings()
        ' Each value is written by its own call. The fields are saved, not the controls, so text
        ' typed in the dialog and never applied is not kept.
        SaveSetting(settingsAppName, settingsSection, "appCultureName", appCultureName)
        SaveSetting(settingsAppName, settingsSection, "selectedFile", selectedFile)
        SaveSetting(settingsAppName, settingsSection, "mediaType", mediaType)
        SaveSetting(settingsAppName, settingsSection, "mediaBaseFolder", mediaBaseFolder)
        SaveSetting(settingsAppName, settingsSection, "mediaFolder", mediaFolder)
        SaveSetting(settingsAppName, settingsSection, "destinationFolder", destinationFolder)
        SaveSetting(settingsAppName, settingsSection, "folderInDiffPath", folderInDiffPath)
        SaveSetting(settingsAppName, settingsSection, "folderOutDiffPath", folderOutDiffPath)

        SaveSetting(settingsAppName, settingsSection, "wordBtn1", wordBtn1)
        SaveSetting(settingsAppName, settingsSection, "wordBtn2", wordBtn2)
        SaveSetting(settingsAppName, settingsSection, "wordBtn3", wordBtn3)
        SaveSetting(settingsAppName, settingsSection, "wordBtn4", wordBtn4)

        ' Numbers are stored as text with CStr, the form that settingUp reads back with CInt. A
        ' flag set to 1 is stored as "1".
        SaveSetting(settingsAppName, settingsSection, "actionType", CStr(actionType))
        SaveSetting(settingsAppName, settingsSection, "useDestinationFolder", CStr(useDestinationFolder))

        SaveSetting(settingsAppName, settingsSection, "useRemCtrlAsSelector", CStr(useRemCtrlAsSelector))
        SaveSetting(settingsAppName, settingsSection, "keepTaskBarVisible", CStr(keepTaskBarVisible))
        SaveSetting(settingsAppName, settingsSection, "showHiddenFolds", CStr(showHiddenFolds))
        SaveSetting(settingsAppName, settingsSection, "showHiddenFiles", CStr(showHiddenFiles))
        SaveSetting(settingsAppName, settingsSection, "showListOnRight", CStr(showListOnRight))
        SaveSetting(settingsAppName, settingsSection, "rightListWidth", CStr(rightListWidth))
        SaveSetting(settingsAppName, settingsSection, "previewMode", CStr(previewMode))
        SaveSetting(settingsAppName, settingsSection, "durSecs", CStr(durSecs))
        SaveSetting(settingsAppName, settingsSection, "startSec", CStr(startSec))
        SaveSetting(settingsAppName, settingsSection, "topFolders", CStr(topFolders))
        SaveSetting(settingsAppName, settingsSection, "treeMaxDepth", CStr(treeMaxDepth))
        SaveSetting(settingsAppName, settingsSection, "changeFocusToList", CStr(changeFocusToList))
        SaveSetting(settingsAppName, settingsSection, "stopAfterPlay", CStr(stopAfterPlay))
        SaveSetting(settingsAppName, settingsSection, "useEdgeWebViewer", CStr(useEdgeWebViewer))
        SaveSetting(settingsAppName, settingsSection, "showAlbumArt", CStr(showAlbumArt))

        SaveSetting(settingsAppName, settingsSection, "modeLockCommonPaths", CStr(modeLockCommonPaths))
        SaveSetting(settingsAppName, settingsSection, "modeAutoPlay", CStr(modeAutoPlay))
        SaveSetting(settingsAppName, settingsSection, "onlyMedia3D", CStr(onlyMedia3D))
        SaveSetting(settingsAppName, settingsSection, "autoMode", CStr(autoMode))
        SaveSetting(settingsAppName, settingsSection, "modeSelect", CStr(modeSelect))
        SaveSetting(settingsAppName, settingsSection, "modeShowTooltips", CStr(modeShowTooltips))
        SaveSetting(settingsAppName, settingsSection, "modeMiniMode", CStr(modeMiniMode))
        SaveSetting(settingsAppName, settingsSection, "wordWrap", CStr(wordWrap))

        SaveSetting(settingsAppName, settingsSection, "shuffleAllAcross", CStr(shuffleAllAcross))
        SaveSetting(settingsAppName, settingsSection, "shuffleFiles", CStr(shuffleFiles))
        SaveSetting(settingsAppName, settingsSection, "shuffleFolders", CStr(shuffleFolders))
        SaveSetting(settingsAppName, settingsSection, "repeatMode", CStr(repeatMode))
        SaveSetting(settingsAppName, settingsSection, "playMode", CStr(playMode))
        SaveSetting(settingsAppName, settingsSection, "playInFolder", CStr(playInFolder))
        SaveSetting(settingsAppName, settingsSection, "playByFolder", CStr(playByFolder))

        SaveSetting(settingsAppName, settingsSection, "audioVolume", CStr(audioVolume))
        SaveSetting(settingsAppName, settingsSection, "selMediaLastPos", CStr(selMediaLastPos))

        ' A colour still at 0 is saved as "0", so at the next start it still means that no colour
        ' was chosen.
        SaveSetting(settingsAppName, settingsSection, "appBackcolor", CStr(appBackcolor))
        SaveSetting(settingsAppName, settingsSection, "imageBackcolor", CStr(imageBackcolor))
        SaveSetting(settingsAppName, settingsSection, "albumArtBackcolor", CStr(albumArtBackcolor))
        SaveSetting(settingsAppName, settingsSection, "foldersTreeBackcolor", CStr(foldersTreeBackcolor))

        SaveSetting(settingsAppName, settingsSection, "miniModeTopMost", CStr(miniModeTopMost))
        SaveSetting(settingsAppName, settingsSection, "miniModeHideBorder", CStr(miniModeHideBorder))
        SaveSetting(settingsAppName, settingsSection, "miniModeLocX", CStr(miniModeLocX))
        SaveSetting(settingsAppName, settingsSection, "miniModeLocY", CStr(miniModeLocY))
        SaveSetting(settingsAppName, settingsSection, "miniModeSizeW", CStr(miniModeSizeW))
        SaveSetting(settingsAppName, settingsSection, "miniModeSizeH", CStr(miniModeSizeH))
    End Sub

    ''' <summary>
    ''' This only refreshes the ttd fields. The controls keep their old captions until
    ''' reloadTextsDesigner runs after this.
    ''' </summary>
    Friend Sub localizeTextsDesigner()
        ' Each WorldTexts property returns the text for the culture that the resource lookup uses
        ' at this call, so the language has to be set before this runs.
        ttdUcSettings = My.Resources.WorldTexts.wttdUcSettings
        ttdUcButtons = My.Resources.WorldTexts.wttdUcButtons
        ttdUcNames = My.Resources.WorldTexts.wttdUcNames
        ttdUcFoldersprefixes = My.Resources.WorldTexts.wttdUcFoldersprefixes
        ttdUcButton1 = My.Resources.WorldTexts.wttdUcButton1
        ttdUcButton2 = My.Resources.WorldTexts.wttdUcButton2
        ttdUcButton3 = My.Resources.WorldTexts.wttdUcButton3
        ttdUcButton4 = My.Resources.WorldTexts.wttdUcButton4
        ttdUcActionToDoWithTheSelecButtons = My.Resources.WorldTexts.wttdUcActionToDoWithTheSelecButtons
        ttdUc_MoveFileToANewFolder = My.Resources.WorldTexts.wttdUc_MoveFileToANewFolder
        ttdUc_CopyFileToANewFolder = My.Resources.WorldTexts.wttdUc_CopyFileToANewFolder
        ttdUcPut_PrefInFileName = My.Resources.WorldTexts.wttdUcPut_PrefInFileName
        ttdUcChange_FocuToFilesListAfterDo = My.Resources.WorldTexts.wttdUcChange_FocuToFilesListAfterDo
        ttdUc_StopAfterPlayiEachMusicOrVideo = My.Resources.WorldTexts.wttdUc_StopAfterPlayiEachMusicOrVideo
        ttdUcPrevie_wModePlayEachMusicOr = My.Resources.WorldTexts.wttdUcPrevie_wModePlayEachMusicOr
        ttdLcSecsStartAtSec = My.Resources.WorldTexts.wttdLcSecsStartAtSec
        ttdUcShowAl_buArt__DetaiInMusic = My.Resources.WorldTexts.wttdUcShowAl_buArt__DetaiInMusic
        ttdUcUsePlaye_RemoContrFastPlayFastfor = My.Resources.WorldTexts.wttdUcUsePlaye_RemoContrFastPlayFastfor
        ttdUcKeepWindo_TaskVisibOnFullScreen = My.Resources.WorldTexts.wttdUcKeepWindo_TaskVisibOnFullScreen
        ttdUcShowprocessHiddeFolders = My.Resources.WorldTexts.wttdUcShowprocessHiddeFolders
        ttdUcShowprocessHiddeFiles = My.Resources.WorldTexts.wttdUcShowprocessHiddeFiles
        ttdUcUseMs_EdgeToViewPagesAnd = My.Resources.WorldTexts.wttdUcUseMs_EdgeToViewPagesAnd
        ttdUcHints = My.Resources.WorldTexts.wttdUcHints
        ttdUcRightclickOnButtoAndFrameToOpen = My.Resources.WorldTexts.wttdUcRightclickOnButtoAndFrameToOpen
        ttdUcDrag__DropFilesOrFoldeOn = My.Resources.WorldTexts.wttdUcDrag__DropFilesOrFoldeOn
        ttdUcOptimizedToUsePlayeRemotContrTo = My.Resources.WorldTexts.wttdUcOptimizedToUsePlayeRemotContrTo
        ttdUc_Ok = My.Resources.WorldTexts.wttdUc_Ok
        ttdUcC_ancel = My.Resources.WorldTexts.wttdUcC_ancel
        ttdUc_Apply = My.Resources.WorldTexts.wttdUc_Apply
    End Sub

    ''' <summary>
    ''' Refreshes the code-only texts and the default button words. The wordBtn fields change only
    ''' when updateWordsBtns runs afterwards.
    ''' </summary>
    Friend Sub localizeTexts()
        ttUcThe_BeforALetteSetIt = My.Resources.WorldTexts.wttUcThe_BeforALetteSetIt
        ttUcOnlyWillPutAnIncrePrefix = My.Resources.WorldTexts.wttUcOnlyWillPutAnIncrePrefix
        ttUc_Good = My.Resources.WorldTexts.wttUc_Good
        ttUcM_edium = My.Resources.WorldTexts.wttUcM_edium
        ttUcWea_k = My.Resources.WorldTexts.wttUcWea_k
        ttUc_Other = My.Resources.WorldTexts.wttUc_Other
    End Sub

    Friend Sub reloadTextsDesigner()
        ' The window title gets the same space padding as the group box captions.
        Me.Text = " " & ttdUcSettings & " "
        ' The spaces around group box captions keep the text clear of the frame line.
        GroupBoxButtons.Text = " " & ttdUcButtons & " "
        ' Joins two captions, with the second inside parentheses padded as " ( " and " )".
        LabelNames.Text = ttdUcNames & " ( " & ttdUcFoldersprefixes & " )"
        LabelButton1.Text = ttdUcButton1
        LabelButton2.Text = ttdUcButton2
        LabelButton3.Text = ttdUcButton3
        LabelButton4.Text = ttdUcButton4
        ' This hint needs both caption sets: the two ttUc parts from localizeTexts and the button
        ' 4 caption from localizeTextsDesigner, split over two lines by vbNewLine.
        LabelWordsHint.Text = ttUcThe_BeforALetteSetIt & vbNewLine & ttdUcButton4 & " :  " & ttUcOnlyWillPutAnIncrePrefix
        GroupBoxAction.Text = " " & ttdUcActionToDoWithTheSelecButtons & " "
        Option1.Text = ttdUc_MoveFileToANewFolder
        Option2.Text = ttdUc_CopyFileToANewFolder
        Option3.Text = ttdUcPut_PrefInFileName
        chkChangeFocusToList.Text = ttdUcChange_FocuToFilesListAfterDo
        chkStopAfterPlay.Text = ttdUc_StopAfterPlayiEachMusicOrVideo
        chkPreviewMode.Text = ttdUcPrevie_wModePlayEachMusicOr
        lblStart.Text = ttdLcSecsStartAtSec
        chkShowAlbumArt.Text = ttdUcShowAl_buArt__DetaiInMusic
        chkUseRemCtrlAsSelector.Text = ttdUcUsePlaye_RemoContrFastPlayFastfor
        chkKeepTaskBarVisible.Text = ttdUcKeepWindo_TaskVisibOnFullScreen
        chkShowHiddenFolds.Text = ttdUcShowprocessHiddeFolders
        chkShowHiddenFiles.Text = ttdUcShowprocessHiddeFiles
        chkUseEdgeWebViewer.Text = ttdUcUseMs_EdgeToViewPagesAnd
        GroupBoxHints.Text = " " & ttdUcHints & " "
        LabelHint1.Text = ttdUcRightclickOnButtoAndFrameToOpen
        LabelHint2.Text = ttdUcDrag__DropFilesOrFoldeOn
        LabelHint3.Text = ttdUcOptimizedToUsePlayeRemotContrTo
        cmdOk.Text = ttdUc_Ok
        cmdCancel.Text = ttdUcC_ancel
        cmdApply.Text = ttdUc_Apply
    End Sub

    ''' <summary>
    ''' After a language change the button words become the default words of the new language,
    ''' as Form1's buttons do. updateForm then shows them.
    ''' </summary>
    Friend Sub updateWordsBtns()
        ' Any words the user typed are replaced without a check. Calling this before localizeTexts
        ' would bring back the words of the old language.
        wordBtn1 = ttUc_Good
        wordBtn2 = ttUcM_edium
        wordBtn3 = ttUcWea_k
        wordBtn4 = ttUc_Other
    End Sub

    ''' <summary>
    ''' Shows the fields on the controls. The controls are changed only here, and the fields only
    ''' by OK or Apply, so Cancel leaves every setting as it was.
    ''' </summary>
    Friend Sub updateForm()
        ' The four boxes are filled from the fields, so after applySettings they show exactly what
        ' was stored, including an empty word.
        Text1.Text = wordBtn1
        Text2.Text = wordBtn2
        Text3.Text = wordBtn3
        Text4.Text = wordBtn4

        ' An actionType outside 0 to 2 matches no case and leaves the option buttons as they were.
        Select Case actionType
            Case 0
                Option1.Checked = True
            Case 1
                Option2.Checked = True
            Case 2
                Option3.Checked = True
        End Select

        ' A flag shows as checked for any value other than 0. A stored 5 shows as checked, and the
        ' next applySettings turns it into 1 and counts that as a change.
        chkChangeFocusToList.Checked = (changeFocusToList <> 0)
        chkStopAfterPlay.Checked = (stopAfterPlay <> 0)
        chkPreviewMode.Checked = (previewMode <> 0)
        ' durSecs and startSec are whole numbers, so their text has no decimal part for Val to
        ' read back later.
        txtDurSecs.Text = durSecs.ToString
        txtStartSec.Text = startSec.ToString
        chkShowAlbumArt.Checked = (showAlbumArt <> 0)
        chkUseRemCtrlAsSelector.Checked = (useRemCtrlAsSelector <> 0)
        chkKeepTaskBarVisible.Checked = (keepTaskBarVisible <> 0)
        chkShowHiddenFolds.Checked = (showHiddenFolds <> 0)
        chkShowHiddenFiles.Checked = (showHiddenFiles <> 0)
        chkUseEdgeWebViewer.Checked = (useEdgeWebViewer <> 0)
    End Sub

    ''' <summary>
    ''' Copies the controls into the fields, and sets isChanged when one of them differs.
    ''' </summary>
    Private Sub applySettings()
        ' changed collects whether this call altered any field. isChanged is only ever raised from
        ' it here, never lowered.
        Dim changed As Boolean = False

        ' Every setIfChanged call has to run so that its control gets copied. Plain Or evaluates
        ' its right side even when changed is already True, which OrElse would skip.
        changed = changed Or setIfChanged(wordBtn1, Text1.Text)
        changed = changed Or setIfChanged(wordBtn2, Text2.Text)
        changed = changed Or setIfChanged(wordBtn3, Text3.Text)
        changed = changed Or setIfChanged(wordBtn4, Text4.Text)

        ' Starts from the current value, so with no option checked actionType stays as it is. Each
        ' later test overrides an earlier one.
        Dim newActionType As Integer = actionType
        If Option1.Checked Then newActionType = 0
        If Option2.Checked Then newActionType = 1
        If Option3.Checked Then newActionType = 2
        changed = changed Or setIfChanged(actionType, newActionType)

        ' CShort(True) is -1 and CShort(False) is 0, so Math.Abs turns a checked box into 1 and an
        ' unchecked one into 0, the values settingUp reads.
        changed = changed Or setIfChanged(changeFocusToList, Math.Abs(CShort(chkChangeFocusToList.Checked)))
        changed = changed Or setIfChanged(stopAfterPlay, Math.Abs(CShort(chkStopAfterPlay.Checked)))
        changed = changed Or setIfChanged(previewMode, Math.Abs(CShort(chkPreviewMode.Checked)))

        ' As in the player menu boxes: Val reads the leading number, negatives become 0 and the
        ' duration is at least 1 second.
        Dim txtValue As Double
        ' Examples: "12s" gives 12. "abc" gives 0, which is raised to 1. "-4" is set to 0 and then
        ' 1. "2.5" becomes 2 under CInt's rounding to even.
        txtValue = Val(txtDurSecs.Text)
        If txtValue < 0 Then txtValue = 0
        ' A number beyond the Integer range, such as 3e9, which Val reads as three billion, makes
        ' CInt throw OverflowException.
        Dim newDurSecs As Integer = CInt(txtValue)
        If newDurSecs = 0 Then newDurSecs = 1
        changed = changed Or setIfChanged(durSecs, newDurSecs)

        ' startSec may stay 0 and has no upper bound here. For example, "7.5" gives 7.5, which
        ' CInt rounds to 8.
        txtValue = Val(txtStartSec.Text)
        If txtValue < 0 Then txtValue = 0
        changed = changed Or setIfChanged(startSec, CInt(txtValue))

        changed = changed Or setIfChanged(showAlbumArt, Math.Abs(CShort(chkShowAlbumArt.Checked)))
        changed = changed Or setIfChanged(useRemCtrlAsSelector, Math.Abs(CShort(chkUseRemCtrlAsSelector.Checked)))
        changed = changed Or setIfChanged(keepTaskBarVisible, Math.Abs(CShort(chkKeepTaskBarVisible.Checked)))
        changed = changed Or setIfChanged(showHiddenFolds, Math.Abs(CShort(chkShowHiddenFolds.Checked)))
        changed = changed Or setIfChanged(showHiddenFiles, Math.Abs(CShort(chkShowHiddenFiles.Checked)))
        changed = changed Or setIfChanged(useEdgeWebViewer, Math.Abs(CShort(chkUseEdgeWebViewer.Checked)))

        ' isChanged stays True after an Apply, even if OK then changes nothing more.
        If changed Then isChanged = True

        ' The boxes show the values in use, so rejected input is replaced.
        updateForm()
    End Sub

    ''' <summary>
    ''' ByRef lets the caller's field be set in place. VB's = treats Nothing and an empty string as
    ''' equal, so a Nothing field facing an empty box reports no change and stays Nothing.
    ''' </summary>
    Private Function setIfChanged(ByRef setting As String, newValue As String) As Boolean
        If setting = newValue Then Return False
        setting = newValue
        Return True
    End Function

    ''' <summary>
    ''' The Integer overload returns True only when the value actually changes, so applying the same
    ''' values again leaves isChanged as it was.
    ''' </summary>
    Private Function setIfChanged(ByRef setting As Integer, newValue As Integer) As Boolean
        If setting = newValue Then Return False
        setting = newValue
        Return True
    End Function

    ''' <summary>
    ''' VisibleChanged also fires when the dialog hides, and only the showing branch acts.
    ''' </summary>
    Private Sub Form2_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Each opening starts unchanged and shows the settings in use, dropping what was typed and
        ' then cancelled.
        If Visible Then
            ' isChanged is reset only here, not on closing, so the value set by OK or Apply can
            ' still be read after the dialog closes, until the next opening.
            isChanged = False
            updateForm()
        End If
    End Sub

    ''' <summary>
    ''' applySettings runs first and Close is reached only after it returns. No DialogResult is set
    ''' here, so changes are reported only through isChanged.
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        applySettings()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Apply copies the controls and redisplays them but keeps the dialog open. A later Cancel does
    ''' not undo what Apply stored in the fields.
    ''' </summary>
    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
        applySettings()
    End Sub

    ''' <summary>
    ''' Cancel leaves the fields and isChanged untouched, so only an earlier Apply in this opening
    ''' counts as a change.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
