' Holds the state of a Windows Forms window as a designer-marked partial class: control
' references, compile-time constants and three native function imports, with no method bodies. The
' fields fall into groups for operating mode flags, play sequencing, undo bookkeeping, saved
' layout geometry and user-interface text. The constants supply semicolon-separated file-pattern
' lists and min, max and step triples for adjustable values such as gamma, zoom, parallax, slide
' time and play rate. Every non-Const field is declared without an initializer, so each starts at
' its language default (Nothing, 0, 0.0 or False) until an assignment runs. System.IO supplies
' MemoryStream, System.Text supplies Encoding, and the Windows API Code Pack taskbar namespace
' supplies ThumbnailToolBarButton.
Imports System.IO
Imports System.Text

Imports Microsoft.WindowsAPICodePack.Taskbar

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets this class attach handlers to the object's events through Handles clauses.
    ''' Assigning another instance to the field moves those handlers to the new object, and
    ''' assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip3 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdPrevFold As System.Windows.Forms.Button
    Friend WithEvents cmdNextFold As System.Windows.Forms.Button
    ''' <summary>
    ''' RadioButtons that share the same parent container clear each other when one is checked, with
    ''' no extra code; placed in different containers, Option4 and Option5 would not exclude each
    ''' other.
    ''' </summary>
    Friend WithEvents Option4 As System.Windows.Forms.RadioButton
    Friend WithEvents Option5 As System.Windows.Forms.RadioButton
    Friend WithEvents PanelForPDF As System.Windows.Forms.Panel
    Friend WithEvents PanelForBrowser As System.Windows.Forms.Panel
    Friend WithEvents cmdSizeMode As System.Windows.Forms.Button

    ''' <summary>
    ''' These strings and the other text fields further down start as Nothing. The VB &amp; operator
    ''' treats Nothing as an empty string, but calling a String method such as Length or Replace on
    ''' one throws NullReferenceException.
    ''' </summary>
    Private ttdUcOptionalDestiFoldeForMoveOr As String
    Private ttdUcBrowseDropOrPastePathHere As String
    Private ttdUc_WriteInFolder As String
    Private ttdUcSelectionMoveFileTo As String
    Private ttdUc_Other As String
    Private ttdUcWea_k As String
    Private ttdUcM_edium As String
    Private ttdUc_Good As String
    Private ttdUcPlaying As String
    Private ttdUc_Rename As String
    Private ttdUcMedia_SourFolder As String
    Private ttdUcReadInFolder As String
    Private ttdUcFoldersOrFilesHere As String
    Private ttdUcBrowse_Folder As String
    Private ttdUc_BrowseMedia As String
    Private ttdUcMediaType As String
    Private ttdUcP_ages As String
    Private ttdUc_Pdfs As String
    Private ttdUc_Images As String
    Private ttdUc_Videos As String
    Private ttdUc_Musics As String
    Private ttdUcDragAndDrop As String

    ''' <summary>
    ''' Win32 LockWindowUpdate stops drawing in the given window. Only one window can be locked at a
    ''' time, and passing IntPtr.Zero unlocks it, so each lock needs a matching unlock or the window
    ''' stays frozen on screen.
    ''' </summary>
    Private Declare Auto Function LockWindowUpdate Lib "user32" (ByVal hWndLock As IntPtr) As Boolean

    ''' <summary>
    ''' Bound by alias to the wide-character MoveFileW, so paths are marshaled as UTF-16 and names
    ''' outside the ANSI code page survive. It returns False instead of throwing, and it fails when
    ''' the destination name already exists. Declare statements marshal with SetLastError on, so
    ''' after a False result Marshal.GetLastWin32Error gives the system error code.
    ''' </summary>
    Private Declare Unicode Function MoveFile Lib "kernel32" Alias "MoveFileW" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String) As Boolean

    ''' <summary>
    ''' lParam is passed ByRef, so the native side receives a pointer to the IntPtr rather than its
    ''' value. The return value's meaning depends on the message sent; for WM_VSCROLL and SB_LINEUP,
    ''' declared further down, no result is needed.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByRef lParam As IntPtr) As IntPtr

#Region " Global & Constants Variables Area "

#End Region

#Region " Other Forms & Classes Variables Area "

    ''' <summary>
    ''' Both form references stay Nothing until created. A modeless Form that the user closes is
    ''' disposed, so a field pointing to it then holds an object that cannot be shown again.
    ''' </summary>
    Private SettingsFrm As Form2
    Private SplashEMS As frmSplash

    Private BrowseForFolderCls As clsBrowseForFolderNet
    Private PropertiesDialogCls As clsPropertiesDialogNet
    ''' <summary>
    ''' Not WithEvents, so no Handles clause can name it. A ColorDialog reports the user's choice
    ''' through its Color property once ShowDialog returns DialogResult.OK.
    ''' </summary>
    Private ColorDialog1 As System.Windows.Forms.ColorDialog

    Private isHypertext As Boolean

#End Region
#Region " Variables Inizializations Area "

#Region " Form Mode, State and Conditions Variables Area "

    ''' <summary>
    ''' Friend fields are reachable from every type in the same assembly, so other forms can read
    ''' and change this state directly, without passing through any method of this class.
    ''' </summary>
    Friend appIdiom As String
    Friend appCultureName As String

    Friend operMode As String 'Can be "Select", "Matching", "Preview" or "Play"
    Private lastOperMode As String
    ''' <summary>
    ''' An Integer field starts at 0, which the list below maps to Moving; the idle value -1 is not
    ''' the default and exists here only when assigned.
    ''' </summary>
    Private processMode As Integer 'Can assume one of the following values:
    'Nothing Happening = -1
    'Moving = 0
    'Copying = 1
    ' Undoing = 2
    ' Redoing = 3
    'Copying its name = 4
    'Copying name and pasting = 5
    'refreshing filelist reading = 6
    'refreshing filelist copy/move = 7
    ' RenamingFromPath = 8

    Private fullScreenMode As Integer  'Can be 0=not in fullScreenMode, 1=fullScreenMode, 2=fullScreen period
    Private maxFullScreeMode As Integer 'Can be 0=not ever in fullScreenMode, 1= ever in fullScreenMode

    Friend mainFormCaption As String
    Private selectedFile As String
    ''' <summary>
    ''' Starts at 0 like any Integer, and 0 is also the first valid position in a list, so this
    ''' value alone cannot tell an unset index from a selection of the first item.
    ''' </summary>
    Private selectedIndex As Integer
    Private curImgEditor As String
    Private folderInPath As String
    Private folderOutPath As String
    Private folderInBasePath As String
    Private folderInDiffPath As String
    Private folderOutDiffPath As String
    Private lastPathLaunched As String
    Private basePathDepth As Integer
    Private txtPathBackup As String
    Private txtFolderOutBackup As String
    Private curUserShowEffectsPrefWMP As Integer
    Private curUserProtectedModeAcroRdr As Integer

    Private showHiddenFolds As Boolean
    Private showHiddenFiles As Boolean
    Private fullScreenState As Boolean

    Private isFullScreeModeAscend As Boolean
    Private keepTaskBarVisible As Boolean
    Private showListOnRight As Boolean

    Private rightListWidth As Integer
    Private stepListWidth As Integer
    Private minListWidth As Integer

#End Region
#Region " Form1 Layout Buttons Variables Area "

    'List Layout Box
    Private WithEvents cmdMode1ToggleLayout As Button
    ''' <summary>
    ''' Being WithEvents like cmdMode1ToggleLayout above, the three layout buttons can share one
    ''' handler whose Handles clause lists each Click event.
    ''' </summary>
    Private WithEvents cmdMode1DecListWidth As Button
    Private WithEvents cmdMode1IncListWidth As Button

#End Region

#Region " Filter by Media Type Variables Area "

    ''' <summary>
    ''' A single As clause after a comma-separated list gives every name in the list that type, so
    ''' both warning flags are Boolean.
    ''' </summary>
    Private WarningOff3Dactive, WarningOn3Dactive As Boolean
    Private modeOnlyMedia3D As Boolean
    Private mode3DImage As Boolean
    Private modeZoomImage As Boolean
    Private modeCrossedImage As Boolean
    Private modeMonoImage As Boolean
    Private modeTopBotImage As Boolean
    Private modeTopBotDisplay As Boolean

#End Region
#Region " Filter by Tree Select Mode Variables Area "

    Private modeTopFoldersOnly As Boolean
    ''' <summary>
    ''' Starts at 0; a depth limit of 0 and an unset limit look the same.
    ''' </summary>
    Private treeMaxDepth As Integer
    Private modeFolderTree As Boolean

#End Region
#Region " Filter by Menu Select Mode Variables Area "
    ''' <summary>
    ''' Independent Booleans rather than one enumerated value: any combination of these flags,
    ''' together with those in the neighbouring regions, can be True at once.
    ''' </summary>
    Private modeTreeShowFiles As Boolean
    Private modeTreeAllFiles As Boolean
    Private modeTreeMatchFiles As Boolean
    Private modeTreeMatchName As Boolean
    Private modeTreeMatchSize As Boolean
    Private modeTreeMatchDate As Boolean
    Private modeOrgNames As Boolean
    Private modeFindDups As Boolean
    Private modeMatchPaths As Boolean
    Private modeSwapPaths As Boolean
    Private modeLockCommonPaths As Boolean
    Private modeAutoPlay As Boolean
    ''' <summary>
    ''' Friend, unlike the other mode flags here, so other types in the assembly can switch the
    ''' tooltip display directly.
    ''' </summary>
    Friend modeShowTooltips As Boolean
    Private modeSelect As Boolean

#End Region
#Region " Filter Extra and Play Controls Variables Area "

    Private modeMiniMode As Boolean
    Private modeShowMediaDetails As Boolean

#End Region

#Region " Form State by User Mode Variables Area "

    Private showArtImage As Boolean

#End Region
#Region " Form State by Selection and Process Variables Area "

    ''' <summary>
    ''' Each of these status flags is a plain Boolean, not a lock: reading it and setting it are two
    ''' separate steps.
    ''' </summary>
    Private mediaEndedFlag As Boolean
    Private selecFileIsRunning As Boolean
    Private splashDoneFlag As Boolean

    Private PDFreaderIsOk As Boolean
    Private PDFmodeIsActive As Boolean
    Private searchingPaths As Boolean

    Private nowShowingURLFlag As Boolean
    Private showTimeOnFrame As Boolean
    ''' <summary>
    ''' The processing flags start False; each is set and cleared as separate assignments, so any
    ''' step that exits between the two leaves the flag in its set state.
    ''' </summary>
    Private processingKey As Boolean
    Private processingWinMsg As Boolean
    Friend processingFile As Boolean
    Private processingUndo As Boolean
    Private processingSwap As Boolean
    Private showLeftImageFirst As Boolean

#End Region
#Region " Form State by Play Sequence Variables Area "

    Private mediaLabelShowingHelp As Boolean

    Private useMediaLastPos As Boolean	'used also by media label

    ''' <summary>
    ''' Saved pair of a file path and a mode string; both stay Nothing until saved, and comparing
    ''' Nothing with "" using = in VB yields True.
    ''' </summary>
    Private savedSelectedFile As String
    Private savedOperMode As String

    Private shuffleFiles As Boolean
    Private shuffleFolders As Boolean
    Private shuffleAllAcross As Boolean

    ''' <summary>
    ''' A Const, so its value of 5 is substituted into the code at compile time and cannot change at
    ''' run time; it is separate from the member count of the ePlayFlow type used just below.
    ''' </summary>
    Private Const nPlayModes As Integer = 5

    ''' <summary>
    ''' An enum field starts at the member whose underlying value is 0, or at the bare value 0 if no
    ''' member has it.
    ''' </summary>
    Private playMode As ePlayFlow
    Private playInFolder As Integer
    Private playByFolder As Integer
    Private playByFolderFromFolderName As Integer
    Private curPlayInCycle As Integer
    Private startIndexInCycle As Integer
    Private cycleEnded As Boolean
    Private repeatMode As Boolean
    Private slideShow As Boolean
    ''' <summary>
    ''' With the slide show limits further down (0.5 to 30 in steps of 0.5), the valid range holds
    ''' 60 values, 59 steps apart; the field's own default of 0 lies below that range until
    ''' assigned.
    ''' </summary>
    Private slideShowTime As Single
    ''' <summary>
    ''' Bounded further down by 0.1 and 5 with a step of 0.1, which gives 49 steps from slowest to
    ''' fastest; the four preset rates (0.2 and 1.5 for video, 0.8 and 1.2 for music) all fall
    ''' inside that range.
    ''' </summary>
    Private playRate As Double

#End Region
#Region " Form State by Actions Variables Area "

    Private swapFolderInDepth As Integer
    Private swapFolderOutDepth As Integer

    ''' <summary>
    ''' Size and pointer are separate Integers from the array, so they describe the stack only as
    ''' far as they are kept in step with it.
    ''' </summary>
    Private sizeOfUndoStack As Integer
    Private undoStackPointer As Integer

    ''' <summary>
    ''' The array is Nothing until dimensioned. In VB, ReDim undoStack(initialUndoStackSize - 1)
    ''' gives 32 slots, indices 0 to 31; ReDim Preserve can enlarge it while keeping existing
    ''' entries, and ReDim without Preserve clears them.
    ''' </summary>
    Private undoStack() As sActionDone

    ''' <summary>
    ''' Three separate counts, one for each kind of pending work, each starting at 0.
    ''' </summary>
    Private pendingMovesCounter As Integer
    Private pendingCopiesCounter As Integer
    Private pendingUndosCounter As Integer

    ''' <summary>
    ''' Integer counter paired with the prefixSeparator constant further down, which is a single
    ''' hyphen.
    ''' </summary>
    Private filesIncremPrefix As Integer

#End Region

#Region " Form3DMode Variables Area "

    Private WithEvents logoImages3D As PictureBox
    Private WithEvents logoVideos3D As PictureBox

    ''' <summary>
    ''' MemoryStream, Image and Bitmap hold unmanaged or pooled resources through IDisposable;
    ''' whoever replaces one of these fields owns disposal of the object it previously held.
    ''' </summary>
    Private mstr As MemoryStream
    Private rawImage As System.Drawing.Image
    Private mpoLeftImage As System.Drawing.Image
    Private mpoRightImage As System.Drawing.Image

    Private uniqueImageNew As Bitmap

    ''' <summary>
    ''' Current screen rectangle in four Integers; each is 0 until measured.
    ''' </summary>
    Private curScr_X As Integer
    Private curScr_Y As Integer
    Private curScr_W As Integer
    Private curScr_H As Integer

#End Region
#Region " Form3DUnique Variables Area "

    Private WithEvents pictureBoxStereo As PictureBox
    Private WithEvents pictureBoxUnique As PictureBox

    Private scr_X As Integer
    Private scr_Y As Integer
    Private scr_W As Integer
    Private scr_H As Integer

    Private scr_lr_W As Integer
    Private scr_lr_H As Integer
    ''' <summary>
    ''' Double fields start at 0.0. Dividing by a zero Double does not throw: it yields Infinity, or
    ''' NaN for 0/0, and that result then spreads through any later arithmetic.
    ''' </summary>
    Private scr_ratio As Double
    Private scr_ratioInv As Double

    Private ratioScreenNewImg As Double

    ''' <summary>
    ''' Bounded by minGamma and maxGamma (0.1 to 3.0) with a step of 0.1, giving 29 steps; the
    ''' Single default of 0 lies outside that range. 0.1 has no exact binary form, so repeated
    ''' additions of the step reach values close to, but not exactly, each tenth.
    ''' </summary>
    Private curGamma As Single 'gamma correction value
    Private curContrast As Single 'contrast correction value

    ''' <summary>
    ''' Range -1000 to 1000 with a step of 3 does not divide evenly: 2000 / 3 leaves a remainder of
    ''' 2, so stepping up from -1000 stops at -1000 + 666 × 3 = 998 when the upper limit is
    ''' enforced.
    ''' </summary>
    Private curXParallax As Integer 'Parallax

    ''' <summary>
    ''' Pan steps further down are 20 horizontally and 10 vertically.
    ''' </summary>
    Private curImgOffsetX As Integer ' x offset for display image
    Private curImgOffsetY As Integer ' y offset for display image
    ''' <summary>
    ''' All four limits are Integer through the shared As clause.
    ''' </summary>
    Private minImgOffsetX, maxImgOffsetX, minImgOffsetY, maxImgOffsetY As Integer

    ''' <summary>
    ''' From minZoom 0.1 to maxZoom 20 in steps of 0.1 is 199 steps; the default 0 of both zoom
    ''' fields lies below minZoom until assigned.
    ''' </summary>
    Private curZoom As Single
    Private lastZoom As Single
    Private lastMouseX As Integer
    Private lastMouseY As Integer
    Private onNoZoomDelay As Integer

    Private tooltipOffset As Point ' Used as reference when onNoZoomDelay = 0
    Private modeWinScrSize As Boolean
    Private textWinScrSizeLabel As String
    Private textBaseStatusLabel As String
    Private textSuffixStatusLabel As String
    Private mediaDuration As Double

#End Region
#Region " Form3DUnique Types and Constants Area "

#Region " Media File Types Variables Variables Area "

    ''' <summary>
    ''' Semicolon-separated wildcard patterns, 28 in all. The underscore continues the line and
    ''' &amp; joins the pieces at compile time into one Const; the first piece ends in a semicolon,
    ''' so no two patterns fuse where they meet.
    ''' </summary>
    Private Const musicFilesTypes As String = "*.mp3;*.wma;*.wav;*.flac;*.mid;*.m4a;*.m3a;*.m2a;*.m1a;*.mka;*.snd;" _
    & "*.au;*.aac;*.aif;*.aiff;*.aifc;*.adt;*.adts;*.mp2;*.mp1;*.rmi;*.ogg;*.oga;*.midi;*.ape;*.mpc;*.opus;*.wv"
    ''' <summary>
    ''' Each continued piece ends in a semicolon, so the three pieces join without fusing patterns;
    ''' keep that when adding extensions. The subtitle pattern *.srt is part of this list and also
    ''' of video3DFilesTypes.
    ''' </summary>
    Private Const videoFilesTypes As String = "*.dv;*.mp4;*.wmv;*.mpg;*.avi;*.mts;*.mkv;*.mov;*.flv;*.vob;*.ogv;" _
    & "*.3gp;*.3g2;*.mp4s;*.wmvs;*.mpgs;*.avis;*.avs;*.m2ts;*.mk3d;*.m4v;*.mp4v;*.asf;*.m2t;*.ts;*.tts;*.wtv;*.mpeg;*.m1v;*.m2v;" _
    & "*.mod;*.mpa;*.mpe;*.webm;*.f4v;*.ogm;*.3gp2;*.3gpp;*.mxf;*.ivf;*.evo;*.hdmov;*.qt;*.rm;*.video;*.srt"
    ''' <summary>
    ''' Thirteen patterns; all four patterns of image3DFilesTypes appear here too, so a 3D image
    ''' file also matches this list.
    ''' </summary>
    Private Const imageFilesTypes As String = "*.jpg;*.png;*.bmp;*.gif;*.tif;*.ico;*.jps;*.jpe;*.mpo;*.jpeg;*.jfif;*.pns;*.tiff"
    Private Const image3DFilesTypes As String = "*.jps;*.jpe;*.mpo;*.pns"
    ''' <summary>
    ''' Contains compound patterns such as *.s.wmv, which also match the broader *.wmv in
    ''' videoFilesTypes, and *.s.m?? where each ? stands for one character. The second piece begins
    ''' right after a semicolon, keeping the separator.
    ''' </summary>
    Private Const video3DFilesTypes As String = "*.mp4s;*.wmvs;*.mpgs;*.avis;*.avs;*.m2ts;*.mk3d;" _
    & "*.s.dv;*.s.m??;*.s.wmv;*.s.avi;*.s.ogv;*.s.video;*.srt"
    Private Const PDFFilesTypes As String = "*.pdf"
    Private Const pageFilesTypes As String = "*.mht;*.htm;*.html;*.xml"
    Private Const linkFilesTypes As String = "*.url"
    Private Const customLinkFilesTypes As String = "*.uri"

    ''' <summary>
    ''' Source, script, project and configuration file patterns, joined at compile time like the
    ''' media lists.
    ''' </summary>
    Private Const textFilesTypes As String = "*.txt;*.asc;*.csv;*.log;*.bat;*.ps1;*.vbs;*.vb;*.cs;" _
    & "*.vbproj;*.csproj;*.user;*.sln;*.myapp;*.config;*.manifest"

    ''' <summary>
    ''' Built from other Consts, which VB allows because each part is itself a compile-time
    ''' constant. The joined value begins *.mht;*.htm;*.html;*.xml;*.url;*.uri;*.txt and then
    ''' continues with the rest of textFilesTypes; the explicit ";" pieces supply the separators,
    ''' because none of the source strings ends in one.
    ''' </summary>
    Private Const browserFilesTypes As String = pageFilesTypes & ";" & linkFilesTypes & ";" _
    & customLinkFilesTypes & ";" & textFilesTypes
    ''' <summary>
    ''' The standard empty-page URI.
    ''' </summary>
    Private Const blankPage As String = "about:blank"
    ''' <summary>
    ''' Unlike the other pattern lists, not Const, so its value can be built at run time; it is
    ''' Nothing until then.
    ''' </summary>
    Private mediaFilesTypes As String

    ''' <summary>
    ''' video3DFilesTypes ends in *.srt with no trailing semicolon, so the explicit ";" between the
    ''' two parts is what keeps *.srt and *.jps apart.
    ''' </summary>
    Private Const media3DFilesTypes As String = video3DFilesTypes & ";" & image3DFilesTypes

    Private reportsDocsFolder As String

#End Region
#Region " Timers Constants Constants Area "

    'Startup delay for cursor-pointer and initial click
    Private Const splashDelay As Integer = 700

    'Delay before considering that a mouse click in folder is actually being dragged on target
    Private Const tryMoveDelay As Integer = 200

    ''' <summary>
    ''' The second value is one less than the first.
    ''' </summary>
    Private Const maxCharOnButtons As Integer = 9
    Private Const charsToShowWhenBigger As Integer = 8
    Private Const prefixSeparator As String = "-"

    'Initial size of undo stack
    Private Const initialUndoStackSize As Integer = 32

    'Delay to check end of media play
    Private Const checkMediaEndedDelay As Integer = 250

    'Delay for check about updating the current time media and current time third line of media label line
    Private Const updateMediaCurTimeDelay As Integer = 500

    'Delay after last change to commands block to commands to effective cmds and buttons enable
    Private Const commandsToCtrlsDelay As Integer = 50

    'File system changes check interval
    Private Const searchFolderRefreshInterval As Integer = 32

#End Region
#End Region

#Region " Commands Constants Constants Area "

    ''' <summary>
    ''' Not Const despite its region, so it can be set at run time; it is 0 until then.
    ''' </summary>
    Private reportLineLen As Integer
    Private Const wmpHeightInArtMode As Integer = 62
    Private Const ArtPadd As Integer = 10
    ''' <summary>
    ''' Five times ArtPadd.
    ''' </summary>
    Private Const ArtPaddFullScr As Integer = 50

    ''' <summary>
    ''' Media details and warning labels use the same 40, 40 offsets; the details font drops from 9
    ''' to 7 in the mini variant, while the warning font is 20.
    ''' </summary>
    Private Const originXoffsetLabelMediaDetails As Integer = 40
    Private Const originYoffsetLabelMediaDetails As Integer = 40
    Private Const fontSizeLabelMediaDetails As Integer = 9
    Private Const fontSizeLabelMediaDetailsMini As Integer = 7

    Private Const originXoffsetLabelWarning As Integer = 40
    Private Const originYoffsetLabelWarning As Integer = 40
    ''' <summary>
    ''' Friend, unlike its neighbours, so other types in the assembly can read the warning font
    ''' size.
    ''' </summary>
    Friend Const fontSizeLabelWarning As Integer = 20

    ''' <summary>
    ''' Each key string starts with a root hive name, the form that
    ''' Microsoft.Win32.Registry.GetValue and SetValue accept as a keyName. HKEY_CLASSES_ROOT is the
    ''' merged view of the machine and current-user class registrations.
    ''' </summary>
    Private Const wmpCurUserPrefsKey As String = "HKEY_CURRENT_USER\SOFTWARE\Microsoft\MediaPlayer\Preferences"
    Private Const pdfReaderRegistryKey As String = "HKEY_CLASSES_ROOT\Software\Adobe\Acrobat\Exe"
    Private Const pdfReaderRegistryProtectedModeKey As String = "HKEY_CURRENT_USER\Software\Adobe\Acrobat Reader\DC\Privileged"

    Private Const browserEmulationKey As String = "HKEY_CURRENT_USER\SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"
    ''' <summary>
    ''' Registry.SetValue stores an Integer as a REG_DWORD value.
    ''' </summary>
    Private Const browserEmulationtoUse As Integer = 11001
    Private Const downloadEdgeRuntimeLink As String = "https://go.microsoft.com/fwlink/p/?LinkId=2124703"
    ''' <summary>
    ''' The coarse play step is five times the fine one.
    ''' </summary>
    Private Const playStepSecs As Integer = 5
    Private Const playStepSecsFine As Integer = 1

    ''' <summary>
    ''' Gamma and contrast share the same limits and step, so both adjust over identical 29-step
    ''' ranges.
    ''' </summary>
    Private Const minGamma As Single = 0.1F
    Private Const maxGamma As Single = 3.0F
    Private Const minContrast As Single = 0.1F
    Private Const maxContrast As Single = 3.0F
    Private Const stepGamma As Single = 0.1F
    Private Const stepContrast As Single = 0.1F

    Private Const minXParallax As Integer = -1000
    Private Const maxXParallax As Integer = 1000
    Private Const stepXParallax As Integer = 3
    Private Const stepImgOffsetX As Integer = 20
    Private Const stepImgOffsetY As Integer = 10

    ''' <summary>
    ''' Zoom has the same 0.1 step as gamma but a far wider upper limit of 20.
    ''' </summary>
    Private Const minZoom As Single = 0.1F
    Private Const maxZoom As Single = 20.0F
    Private Const stepZoom As Single = 0.1F

    Private Const foldersInTooltip As Integer = 5
    Private Const pageUpDownItems As Integer = 9
    ''' <summary>
    ''' Thirty divided by the 0.5 step gives 60 positions above zero; the minimum sits one step up
    ''' at 0.5.
    ''' </summary>
    Private Const maxslideShowTime As Single = 30.0F
    Private Const minslideShowTime As Single = 0.5F
    Private Const stepSlideShowTime As Single = 0.5F
    Private Const maxPlayRate As Double = 5
    Private Const minPlayRate As Double = 0.1
    Private Const stepPlayRate As Double = 0.1
    ''' <summary>
    ''' Video presets spread wider around normal speed (0.2 and 1.5) than music presets (0.8 and
    ''' 1.2).
    ''' </summary>
    Private Const slowPlayRateVideo As Double = 0.2
    Private Const fastPlayRateVideo As Double = 1.5
    Private Const slowPlayRateMusic As Double = 0.8
    Private Const fastPlayRateMusic As Double = 1.2
    Private Const treeLevelsUsed As Integer = 20
    Private Const artBorder As Integer = 18
    Private Const X_OriginOffsetToolsForms As Integer = 15
    Private Const Y_OriginOffsetToolsForms As Integer = 10

#End Region
#Region " Folders Info Variables Area "

    ''' <summary>
    ''' A separate Integer count and an active position kept beside the list; List(Of T).Count gives
    ''' the list's own current size.
    ''' </summary>
    Private foldersList As List(Of String)
    Private foldersListCount As Integer
    Private activeFolder As Integer

    Private foldersListLeafs As List(Of String)
    Private foldersNodes As TreeNode

    ''' <summary>
    ''' Integer arrays that are Nothing until dimensioned; reading an element before that throws
    ''' NullReferenceException.
    ''' </summary>
    Private filesShuffle() As Integer
    Private filesShuffleSelecIndex As Integer
    Private foldersShuffle() As Integer
    Private activeFolderShuffle As Integer

#End Region
#Region " Album Art Variables Area "

    ''' <summary>
    ''' Image fields are IDisposable like the 3D image fields above.
    ''' </summary>
    Private musicFolderImage As Image
    Private picturesFolderImage As Image

    Private fullnameAcroReader As String
    Private albumArtFilenames() As String
    Private albumArtImgTypes() As String
    ''' <summary>
    ''' Two lists of MemoryStream; each stream in them holds its bytes until disposed or dropped,
    ''' and a List is Nothing until created with New.
    ''' </summary>
    Private albumArtFolderPics As List(Of IO.MemoryStream)
    Private albumArtMemoryStreams As List(Of IO.MemoryStream)
    Private albumArtCurIndex As Integer
    Private albumArtLargePicsInFolder As Integer

    Private mediaTag As MediaTags.MediaTag

#End Region
#Region " Form Geometry Variables Area "

    ''' <summary>
    ''' A Screen object describes one monitor's bounds and working area.
    ''' </summary>
    Private curScr As Screen
    Private OutOfScreen As Point
    Private lastFormMaximized As Boolean
    Private lastFormMiniModeMaximized As Boolean
    Private lastMiniModeState As Boolean

    'These variables have no pair (multiScr mode)
    Private lastForm1MinSize As Size
    Private lastForm1Height As Integer
    Private lastForm1Width As Integer
    Private lastForm1ClientSizeWidth As Integer
    Private lastForm1Loc As Point

    ''' <summary>
    ''' Border sizes stored as plain Integers, 0 until measured.
    ''' </summary>
    Private formBordersWidth As Integer
    Private formBordersLRBottom As Integer
    Private formBordersHeight As Integer

    Private lastFormsColor As Color

    ''' <summary>
    ''' Mini mode geometry is saved with existLastMiniModePos as a separate flag, since a Size or
    ''' Point field cannot be Nothing.
    ''' </summary>
    Private lastMiniModeSize As Size
    Private lastMiniModeLoc As Point
    Private existLastMiniModePos As Boolean
    Private formBorderHidden As Boolean
    Private lastMiniModeTopMost As Boolean
    Private lastMiniModeBorderHidden As Boolean

    Private lastImage As Image          'not in pair
    ''' <summary>
    ''' Size and Point are structures, so these fields hold copies of values; later changes to a
    ''' control's Size or Location do not alter them. An unset Size or Point is (0, 0) rather than
    ''' Nothing.
    ''' </summary>
    Private lastImageSize As Size
    Private lastImageLoc As Point
    Private lastImageBackColor As Color 'not in pair
    Private lastAlbumArtBackColor As Color
    Private lastImage45Size As Size
    Private lastImage45Loc As Point
    Private lastPlayerSize As Size      'not in pair
    Private lastPlayerLoc As Point      'not in pair
    Private lastPDFPanelSize As Size
    Private lastPDFPanelLoc As Point
    Private lastBrowserPanelSize As Size
    Private lastBrowserPanelLoc As Point
    Private lastFrame3Size As Size
    Private lastFrame3Loc As Point
    Private lastMode1Frame3Size As Size
    Private lastMode1Frame3Loc As Point
    Private lastFrame2Size As Size
    Private lastFrame2Loc As Point
    Private lastCmdRenameSize As Size
    Private lastCmdRenameLoc As Point
    Private lastFrame4Size As Size
    Private lastFrame4Loc As Point
    Private lastModeSelection As Boolean
    Private lastFrame5Size As Size
    Private lastFrame5Loc As Point
    Private lastFrame1Size As Size
    Private lastFrame1Loc As Point
    Private lastFrame6Size As Size
    Private lastFrame6Loc As Point
    Private lastLoccmdBrowse As Point
    Private lastLoccmdBrowseFolderOut As Point
    Private lastLoccmdMenu As Point
    Private lastLoccmdSizeMode As Point
    Private lastLoccmdSetButtons As Point
    Private lastSizecmdPrevFold As Size
    Private lastLoccmdPrevFold As Point
    Private lastSizecmdNextFold As Size
    Private lastLoccmdNextFold As Point

    ''' <summary>
    ''' AnchorStyles is a flags enum combined with Or; its zero value is AnchorStyles.None, so an
    ''' unassigned field here means no anchoring at all.
    ''' </summary>
    Private lastAnchorFrame1 As AnchorStyles
    Private lastAnchorFrame2 As AnchorStyles
    Private lastAnchorFrame3 As AnchorStyles
    Private lastAnchorFrame4 As AnchorStyles
    Private lastAnchorFrame5 As AnchorStyles
    Private lastAnchorFrame6 As AnchorStyles
    Private lastAnchorcmdBrowse As AnchorStyles
    Private lastAnchorcmdBrowseFolderOut As AnchorStyles
    Private lastAnchorcmdMenu As AnchorStyles
    Private lastAnchorcmdSizeMode As AnchorStyles
    Private lastAnchorcmdSetButtons As AnchorStyles
    Private lastAnchorcmdPrevFold As AnchorStyles
    Private lastAnchorcmdNextFold As AnchorStyles
    Private lastAnchorImage1 As AnchorStyles
    Private lastAnchorImage2 As AnchorStyles
    Private lastAnchorImage3 As AnchorStyles
    Private lastAnchorImage4 As AnchorStyles
    Private lastAnchorImage5 As AnchorStyles
    Private lastAnchorWindowsMediaPlayer1 As AnchorStyles
    Private lastAnchorPanelForPDF As AnchorStyles
    Private lastAnchorPanelForBrowser As AnchorStyles

#End Region
#Region " Form Content Variables Area "

    ''' <summary>
    ''' Picture width and height are 0 until measured.
    ''' </summary>
    Private picWidth As Integer         'not in pair
    Private picHeight As Integer        'not in pair
    Private curPicStatusStr As String   'not in pair
    Private lastPDFFullname As String   'not in pair
    Private lastUrlOrFile As String     'not in pair

    ''' <summary>
    ''' Encoding reference, Nothing until a text file is loaded; the two flags beside it start
    ''' False.
    ''' </summary>
    Private lastTextFileEncoding As Encoding ' encoding type of text file loaded
    Private lastTextFileIsUTF8 As Boolean    ' text file is unicode utf-8
    Private lastTextFileHasBOM As Boolean    ' text file has byte order mark
    'at 1st byte of file: (UTF8) 239,187,191

    Private lastFoldersTreeBackColor As Color

    ''' <summary>
    ''' FormWindowState has Normal as its zero value, so an unassigned field reads as Normal.
    ''' </summary>
    Private lastTreeFormState As FormWindowState   'not in pair
    Private lastSelPath As String  'not in pair

#End Region
#Region " Player Controls Variables Area "

#Region " Play Media Type Select Variables Area "

#Region " Media File Type and Flag Variables Area "

    Private reportMainBreakLine, reportSubBreakLine As String

#End Region

#End Region
#Region " Media History Variables Area "

    ''' <summary>
    ''' Three separate flags for the web viewer: whether to use it, whether it exists and whether it
    ''' is ready.
    ''' </summary>
    Private useEdgeWebViewer As Boolean
    Private isEdgeWebViewerReady As Boolean
    Private existsEdgeWebViewer As Boolean
    Private isMPOimage As Boolean

#End Region

#Region " Media Label Variables Area "

    ''' <summary>
    ''' Four LabelMedia fields, none WithEvents, so their events cannot be named in Handles clauses;
    ''' AddHandler still works.
    ''' </summary>
    Private fileDetailsLabel As LabelMedia  'overlayed from LabelMedia
    Private fileDetailsLabelRight As LabelMedia
    Private fileDetailsLabel_TB As LabelMedia
    Private fileDetailsLabelRight_TB As LabelMedia
    Private lastMediaFilePath As String
    Private lastMediaFileName As String
    Private lastMediaFileDetails As String
    Private lastMediaFileLabel As String
    ''' <summary>
    ''' The current position is kept both as a String and, in lastMediaFileCurPosInt, as an Integer.
    ''' </summary>
    Private lastMediaFileCurPos As String
    Private lastMediaRemainTime As String
    Private lastMediaShowState As String
    Private lastMediaFileCurPosInt As Integer

#End Region
#End Region
#Region " AutoPlay variables Area "


    Private useNumKeysAsSelector As Boolean
    Private useRemCtrlAsSelector As Boolean

    Private previewMode As Boolean
    ''' <summary>
    ''' Duration and start are Integers, so any fraction below one unit is dropped.
    ''' </summary>
    Private durSecs As Integer
    Private startSec As Integer
    Friend autoModeState As Boolean         'because called in "properties" action
    Private spcsFile As String

    ''' <summary>
    ''' Four warning labels, each WithEvents, so their events can be bound through Handles clauses.
    ''' </summary>
    Private WithEvents leftWarnOffLabel As LabelWarning
    Private WithEvents rightWarnOffLabel As LabelWarning
    Private WithEvents leftWarnOnLabel As LabelWarning
    Private WithEvents rightWarnOnLabel As LabelWarning

#End Region
#Region " AlbumArt Label Class Variables Area "

    Private WithEvents ArtLabel As LabelTags
    Private ag As Graphics

    ''' <summary>
    ''' Double, 0.0 until assigned.
    ''' </summary>
    Private logStartHeightArtLabel As Double

#End Region

#Region " Player Cursor Variables Area "

    ''' <summary>
    ''' Rectangle is a structure; an unassigned one equals Rectangle.Empty, at (0, 0) with zero
    ''' size.
    ''' </summary>
    Private playersArea As Rectangle

    ''' <summary>
    ''' Both cursor fields are TimeCursor through the shared As clause.
    ''' </summary>
    Private mainTimeCursor, stereoTimeCursor As TimeCursor
    Private showTimeCursor As Boolean
    Private useTimeCursor As Boolean

#End Region
#Region " Tree Folder View Variables Area "

    Private treeWindowWidth As Integer
    Private lastTreeWindowWidth As Integer
    ''' <summary>
    ''' Three Integers declared by one As clause; each starts at 0.
    ''' </summary>
    Private treeWindowWidthInvScale, treeWindowWidthInvScaleMiniMode, curTreeWindowWidthInvScale As Integer
    Private treeViewBorder As Integer

    'Right click commands menus

    Private cmdNew, cmdMove, cmdCopy As ToolStripMenuItem
    ''' <summary>
    ''' Menu item references that are not WithEvents, so any Click handling on them goes through
    ''' AddHandler.
    ''' </summary>
    Private cmdFileMove, cmdFileCopy, cmdFileCopyName As ToolStripMenuItem
    Private cmdLockPaths As ToolStripMenuItem
    Private cmdDonate As ToolStripMenuItem

    ''' <summary>
    ''' WithEvents applies to every name in this list, so all seven check boxes can be bound through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents chkTreeLaunch, chkTreeExpandAll, chkTreeShowFiles, chkTreeAllFiles, chkMatch, chkMatchSize, chkMatchDate As CheckBox
    ''' <summary>
    ''' Declared apart from the seven above and not WithEvents, so a Handles clause cannot name its
    ''' events.
    ''' </summary>
    Private chkMatchName As CheckBox

    'tree find buttons
    Private txtTreeFindFolder As TextBox
    ''' <summary>
    ''' The find buttons are WithEvents while their text boxes are not, so only the buttons can
    ''' appear in Handles clauses.
    ''' </summary>
    Private WithEvents cmdTreeFindNextFolder As Button
    Private WithEvents cmdTreeFindPrevFolder As Button

    Private txtTreeFindFilesIn As TextBox
    Private WithEvents cmdTreeFindNextFilesIn As Button
    Private WithEvents cmdTreeFindPrevFilesIn As Button
    Private WithEvents cmdTreeFindAllFilesIn As Button
    Private txtTreeFindFilesOut As TextBox
    Private WithEvents cmdTreeFindNextFilesOut As Button
    Private WithEvents cmdTreeFindPrevFilesOut As Button
    Private WithEvents cmdTreeFindAllFilesOut As Button

    ''' <summary>
    ''' Seven Label references declared by one As clause; each is Nothing until created.
    ''' </summary>
    Private labelTree, labelTreeListIn1, labelTreeListIn2, labelTreeListIn3, labelTreeListOut1, labelTreeListOut2, labelTreeListOut3 As Label
    Private labelsHeight As Integer

#End Region
#Region " PDF Viewer Variables Area "

    Private WithEvents cmdsText As ContextMenuStrip

    Private cmdTextCut As ToolStripMenuItem
    Private cmdTextCopy As ToolStripMenuItem
    Private cmdTextWrap As ToolStripMenuItem
    Private cmdTextKeepPos As ToolStripMenuItem
    ''' <summary>
    ''' Integer position, 0 until saved; 0 is also the start of a text.
    ''' </summary>
    Private keptTextPos As Integer
    Private loadingText As Boolean

#End Region
#Region " Find & Replace Text Variables Area "

    Private textFindReplacePanel As Panel

    Private WithEvents findText As TextBox
    Private WithEvents textFindPrevButton As Button
    Private WithEvents textFindNextButton As Button

    Private WithEvents findCase As CheckBox
    Private WithEvents findWord As CheckBox
    Private WithEvents findAll As CheckBox
    Private findAllLabel As Label

    Private WithEvents replaceText As TextBox
    Private WithEvents textReplacePrevButton As Button
    Private WithEvents textReplaceNextButton As Button
    ''' <summary>
    ''' Unlike findAll, this check box is not WithEvents, so its CheckedChanged cannot be bound
    ''' through Handles.
    ''' </summary>
    Private replaceAll As CheckBox
    ''' <summary>
    ''' Integer mode value, 0 until assigned.
    ''' </summary>
    Private textFindReplMode As Integer

#End Region

#Region " Keyboard and Mouse Variables Area "


#End Region

#Region " Right Click Context Menus Variables Area "


    ''' <summary>
    ''' Six context menu strips, each WithEvents, so their Opening and ItemClicked events can be
    ''' handled through Handles clauses.
    ''' </summary>
    Private WithEvents cmdsPlayer As ContextMenuStrip
    Private WithEvents cmdsImage As ContextMenuStrip
    Private WithEvents cmdsMainForm As ContextMenuStrip
    Private WithEvents cmdsPathIn As ContextMenuStrip
    Private WithEvents cmdsPathOut As ContextMenuStrip
    Private WithEvents cmdsList As ContextMenuStrip

#End Region
#Region " ThumbnailToolBarButton Variables Area "

    ''' <summary>
    ''' Windows allows at most seven buttons on a taskbar thumbnail toolbar and fixes the set once
    ''' it is added; afterwards only visibility, enabled state, icon and tooltip can change. Five
    ''' buttons are declared here.
    ''' </summary>
    Private WithEvents ToolBarMode As ThumbnailToolBarButton
    Private WithEvents ToolBarPrev As ThumbnailToolBarButton
    Private WithEvents ToolBarNext As ThumbnailToolBarButton
    Private WithEvents ToolBarStop As ThumbnailToolBarButton
    Private WithEvents ToolBarPlay As ThumbnailToolBarButton

#End Region

#Region " Image Objects Variables Area "

    ''' <summary>
    ''' Color is a structure whose default is Color.Empty, which does not compare equal to
    ''' Color.Black even though both show as black in some contexts.
    ''' </summary>
    Friend notEnableForeColor As Color

#End Region

#Region " Message Box Icons and Buttons Variables Area "

#End Region
#Region " System Information Variables Area "

    ''' <summary>
    ''' ReadOnly fields can be assigned only in their declaration or in a constructor.
    ''' System.Version compares Major, then Minor, Build and Revision as numbers, so 10.0 ranks
    ''' above 6.3 although a string comparison would rank it below.
    ''' </summary>
    Private ReadOnly OSVer As Version
    Private ReadOnly Win7ver As Version
    Private ReadOnly Win8ver As Version
    Private ReadOnly Win10ver As Version

#End Region
#Region " File System Object Variables Area "

    Private pDSc As Char
    ''' <summary>
    ''' Font is IDisposable; these Friend font fields can be replaced from other types in the
    ''' assembly, and each replaced Font keeps its handle until disposed or collected.
    ''' </summary>
    Friend mediaDetailsFont As Font
    Friend mediaDetailsMiniFont As Font
    Friend mediaDetailsTopBotFont As Font

#End Region

#End Region
#Region " Form1_Load "


#End Region
#Region " FORM1 Actions Routines Area "

    'List Layout Box
    Private userResize As Boolean
    ''' <summary>
    ''' Double ratio, 0.0 until computed; dividing by it while still zero gives Infinity rather than
    ''' an exception.
    ''' </summary>
    Private artRatio As Double
    Private showTextOnLabel As Boolean
    Private musicNameInCaption As Boolean

    ''' <summary>
    ''' Zero-padded fields running from year down to second, with a 24-hour clock, so strings in
    ''' this format sort in time order when compared as text.
    ''' </summary>
    Private Const dateTimeTextFormat As String = "yyyy-MM-dd HH:mm:ss"

#End Region
    ''' <summary>
    ''' Three flags that start False.
    ''' </summary>
    Private lastImageSaved As Boolean
    Private treeUserResize As Boolean
    Private doUserResizeAgain As Boolean

    Private suf_TB As String
    Private suf_SBS As String

#Region " Activation Window Message Constants Area "


#End Region
#Region " Folder Read Routines Area "

#End Region
#Region " Folder Write and Del Activation Routines Area "

#End Region
#Region " List File Are Array Variables Area "

    ''' <summary>
    ''' Each file list is paired with its own need-update flag; a List is Nothing until created with
    ''' New.
    ''' </summary>
    Private filesIn As List(Of sFileInfoWithOrigin)
    Private filesInNeedUpdate As Boolean
    Private filesOut As List(Of sFileInfoWithOrigin)
    Private filesOutNeedUpdate As Boolean
    ''' <summary>
    ''' The standard Windows message for application commands such as media keys; the command code
    ''' is carried in the high word of lParam, with the device bits masked off.
    ''' </summary>
    Private Const WM_APPCOMMAND As Integer = &H319
    Private Const WM_AppComm_User As Integer = &HC0E0
    Private msgLaunchTreePath As Boolean
    Private renameDone As Boolean
    Private lastFoldersTreeSelNode As TreeNode

    ''' <summary>
    ''' Sent through the SendMessage import above, WM_VSCROLL with SB_LINEUP in wParam scrolls a
    ''' control up by one line, as a click on its up arrow would.
    ''' </summary>
    Private Const WM_VSCROLL As Int32 = &H115
    Private Const SB_LINEUP As Int32 = 0

#End Region
#Region " Cmd Line Arguments Variables Area "

    ''' <summary>
    ''' Command line values held as fields: two paths, two Integer type codes and a String array
    ''' that is Nothing until filled.
    ''' </summary>
    Private cmdFromPath As String
    Private cmdType As Integer
    Private cmdFileFromPath As String
    Private cmdFileListSelec() As String
    Private cmdFileType As Integer

#End Region

    ''' <summary>
    ''' Column counts and widths are Integers, 0 until set; reportDate is a Date structure whose
    ''' default is 1 January of year 1 at midnight.
    ''' </summary>
    Private headFieldCols As Integer
    Private numFieldCols As Integer
    Private lenFieldCols As Integer
    Private reportDate As Date

#Region " Fixed Utility Routines Area "


    '========== Debug section =========
    Private debugIter As Integer

#End Region

#Region " Fixed Constants Strings Area "

    ''' <summary>
    ''' Friend key-name strings, readable and writable from other types in the assembly; each is
    ''' Nothing until assigned.
    ''' </summary>
    Friend kShift As String
    Friend kCtrl As String
    Friend kAlt As String
    Friend kAltGr As String
    Friend kEnter As String
    Friend kSpace As String
    Friend kInsert As String
    Friend kDelete As String
    Friend kHome As String
    Friend kUp As String
    Friend kDown As String
    Friend kLeft As String
    Friend kRight As String

    Friend mainFormCaptionSel As String
    Friend mainFormCaptionMini As String
    Private readFolderFrameCaption As String
    Private writeFolderFrameCaption As String

    ''' <summary>
    ''' About, version and description text, all Friend Strings.
    ''' </summary>
    Friend appAbout As String
    Friend appVersion As String
    Friend appDescription As String

    Friend labelFAQs As String
    Friend labelDonate As String

    Private undoWaitMsg As String

    Private msgTurnOff3Dp1 As String
    Private msgTurnOn3Dp1 As String
    Private msgTurnOnOff3Dp2 As String

    ''' <summary>
    ''' Friend error title, label and reason texts, so other forms in the assembly can fill or read
    ''' them.
    ''' </summary>
    Friend myAppErrorTitle As String
    Friend myAppErrorLabel As String
    Friend myAppErrorReason As String
    Private readFolderTooltip As String
    Private writeFolderTooltip As String
    Private listTooltip As String
    Private selectMediaTooltip As String
    Private selectBtnsTooltip As String
    Private selectBtnsDisabledTooltip As String
    Private renameTooltip As String
    Private renameTooltipImages As String
    Private renameTooltipMusVid As String
    Private fileListTooltip As String
    Private mediaListTooltip As String
    Private imageListTooltip As String
    Private PDFListTooltip As String
    Private urlListTooltip As String
    Private playerToolTip As String
    Private albumArtToolTip As String
    Private pdfPanelTooltip As String
    Private mediaLabelTooltip As String
    Private MeToolTip As String
    Private image1ToolTip As String

    Private prevFolderToolTip As String
    Private nextFolderToolTip As String
    Private cmdBrowseToolTip As String
    Private cmdBrowseFolderOutToolTip As String
    Private cmdSetButtonsToolTip As String
    Private cmdMenuToolTip As String
    Private cmdSizeModeToolTip As String
    Friend viewReportsTooltip As String

    Private mediaLabelHelpAllModes As String
    Private mediaLabelHelpSelecAllModes As String
    Private mediaLabelHelpVideo2D1 As String
    Private mediaLabelHelpVideo2D2 As String
    Private mediaLabelHelpVideo2D3 As String
    Private mediaLabelHelpPlayerCmds1 As String
    Private mediaLabelHelpPlayerCmds1Video As String
    Private mediaLabelHelpPlayerCmds2 As String
    Private mediaLabelHelp2D1 As String
    Private mediaLabelHelp2D2 As String
    Private mediaLabelHelp3D1 As String
    Private mediaLabelHelp3D2 As String

    Private msgEnds As String


    Private msgMatchCopiedFoldersTS As String
    Private msgMatchCopiedFoldersNames As String
    Private msgCopiedOnlyInFolders As String
    Private msgCopiedAlsoTimeStampsFolders As String
    Private msgDelOnlyOutFolders As String
    Private msgMatchCopiedFileNames As String
    Private msgMatchCopiedNewerTS As String
    Private msgMatchCopiedNewerFiles As String
    Private msgMatchCopiedMissingFiles As String
    Private msgSearchedInParentFiles As String
    Private msgDelOnlyOutFiles As String
    Private msgFindFoldersNamesDupSuffixed As String
    Private msgFindFoldersNamesDupMerged As String
    Private msgFindFoldersRemoveSuffixes As String
    Private msgFindFoldersRestoreDups As String

    ''' <summary>
    ''' Suffix and prefix text fields; appending a Nothing suffix with &amp; adds nothing to a name.
    ''' </summary>
    Private foldSameNameSuffix As String
    Private foldSimiNameSuffix As String
    Private dupFilesPrefix As String

    ''' <summary>
    ''' Dictionary instances are Nothing until created with New. On an existing dictionary, reading
    ''' a missing key through the indexer throws KeyNotFoundException, while TryGetValue returns
    ''' False.
    ''' </summary>
    Friend typeWords As Dictionary(Of String, String)
    Friend typeWordsPlural As Dictionary(Of String, String)
    ''' <summary>
    ''' Integer keys, unlike the String keys of the two type-word dictionaries above.
    ''' </summary>
    Friend actionNames As Dictionary(Of Integer, String)
    Friend actionNamesTree As Dictionary(Of Integer, String)

    Friend dateFormat As String
    ''' <summary>
    ''' An array of format strings, Nothing until filled; DateTime.ParseExact has an overload that
    ''' tries each format in such an array in turn.
    ''' </summary>
    Friend inputDateFormats() As String
    ''' <summary>
    ''' Three String-to-String dictionaries; as with the others, each is Nothing until created.
    ''' </summary>
    Friend IdiomsCulturesNames As Dictionary(Of String, String)
    Friend CulturesNamesIdioms As Dictionary(Of String, String)
    Friend NeutralCulturesNamesIdioms As Dictionary(Of String, String)

#End Region

#Region " ToolTips Strings Area "

    ''' <summary>
    ''' User-interface text for folder, file and match controls; each is Nothing until assigned,
    ''' like every String field in this region.
    ''' </summary>
    Private ttUcFolders As String
    Private ttUcDragToMoveOrCopy As String
    Private ttUcLaun_ch As String
    Private ttUc_Expand As String
    Private ttUc_Files As String
    Private ttUcA_ll As String
    Private ttUcMa_tch As String
    Private ttUc_Name As String
    Private ttUc_Size As String
    Private ttUc_Date As String

    Private ttUcSource As String
    Private ttUcExt As String
    Private ttUcSize As String
    Private ttUcModifiedDateUtc As String
    Private ttUcDestination As String
    Private ttUcSetAsSource As String
    Private ttUcSetAsDestination As String
    Private ttUcSnapshotInHtml As String

    Private ttUcBack As String
    Private ttUcNewFolder As String
    Private ttUcRename As String
    Private ttUcDelete As String
    Private ttUcMoveFolder As String
    Private ttUcCopyFolder As String
    Private ttUcPasteFolder As String
    Private ttUcBackcolor As String
    Private ttUcExplorer As String
    Private ttUcProperties As String
    Private ttUcLaunch As String
    Private ttUcSwapPaths As String
    Private ttUcLockPaths As String
    Private ttUcCopyNames As String
    Private ttUcPasteNames As String
    Private ttUcMoveToNewFolder As String
    Private ttUcMove As String
    Private ttUcCopy As String
    Private ttUcPaste As String
    Private ttUcUndo As String
    Private ttUcRedo As String
    Private ttUcFind As String
    Private ttUcReplace As String
    Private ttUcCut As String
    Private ttUcSelectAll As String
    Private ttUcFolders__Files As String
    Private ttUcCompact As String
    Private ttUcAlwaysVisible As String
    Private ttUcHideBorder As String
    Private ttUcFullscreen As String
    Private ttUcMediaDetails As String
    Private ttUcTimeStamp As String
    Private ttUcChangeCase As String
    Private ttUcUpperCase As String
    Private ttUcLowerCase As String
    Private ttUcProperCase As String
    Private ttUcSaveAs As String
    Private ttUcWordWrap As String
    Private ttUcKeepPosition As String
    Private ttUcSearchBing As String
    Private ttUcSearchGoogle As String
    Private ttUcMatchCase As String
    Private ttUcWholeWords As String
    Private ttUcShowAll As String
    Private ttUcReplaceAll As String
    Private ttUcTimeCursor As String
    Private ttUcPlayPause As String
    Private ttUcStop As String
    Private ttUcPlaybackSpeed As String
    Private ttUcSlow As String
    Private ttUcNormal As String
    Private ttUcFast As String
    Private ttUcNext As String
    Private ttUcPrevious As String
    Private ttUcNextFolder As String
    Private ttUcPreviousFolder As String
    Private ttUcAlbumArt__Details As String
    Private ttUcMedia3dOnly As String
    Private ttUcShowOnly As String
    Private ttUcPreviewMode As String
    Private ttUcPlayback As String
    Private ttLcS As String
    Private ttUcStartingAt As String
    Private ttUcPlaybackFlow As String
    Private ttUcFolder As String
    Private ttUcAllFolders As String
    Private ttLcXFiles As String
    Private ttLcXFilesByFolder As String
    Private ttUcFolderSuffiFilesByFolder As String
    Private ttUcRepeat As String
    Private ttUcShuffle As String
    Private ttUcFiles As String
    Private ttUcAllAcross As String
    Private ttUcFoldersTree As String
    Private ttUcTopFolders As String
    Private ttUcSearchYoutube As String
    Private ttUcSearchInternet As String
    Private ttUcGoogle As String
    Private ttUcLyricsWithGoogle As String
    Private ttUcBing As String
    Private ttUcLyricsWithBing As String
    Private ttUcWikipedia As String
    Private ttUcResetZoom As String
    Private ttUcResetPan As String
    Private ttUcResetGammacontrast As String
    Private ttUcSlideShow As String
    Private ttUcTime As String
    Private ttUcOpenViewerpaint As String
    Private ttUcZoomToFill As String
    Private ttUcStereo3d As String
    Private ttUcImage As String
    Private ttUcSidebyside As String
    Private ttUcTopbottom As String
    Private ttUcDisplay As String
    Private ttUcSwapLeftRight As String
    Private ttUcMonoPair As String
    Private ttUcAllMediaTypes As String
    Private ttUcOrganizeMedia As String
    Private ttUcFindDuplicates As String
    Private ttUcSynchronizePaths As String
    Private ttUcShowSelecButtons As String
    Private ttUcHideTooltips As String
    Private ttUcMovecopySetOfMedia As String
    Private ttUcClassifyMediaAs3d As String
    Private ttUcClassifyVideoAsGeneric As String
    Private ttUcAdjustSubtiTime As String
    Private ttUcCreateSubti3d As String
    Private ttUcIdiom As String
    Private ttUcDonate As String
    Private ttUcAbout As String

    Private ttUcSetAsStart As String
    Private ttUcParentAsStart As String
    Private ttUcOpenInWindows As String
    Private ttUcOpenInPaint As String
    Private ttUcPause As String
    Private ttUcPlay As String

    ''' <summary>
    ''' Text used around the web runtime install prompt.
    ''' </summary>
    Private ttUcTheMicroEdgeRuntiIsNotInstalled As String
    Private ttUcDoYouWantToInstaItNow As String
    Private ttUcInstallMsEdgeRuntime As String

    ''' <summary>
    ''' Text used when closing with pending work.
    ''' </summary>
    Private ttUcThereArePendiTasksRunniYet As String
    Private ttUcFilesCanBeLostPermaIfClosed As String

    Private ttUcConfirmClose As String
    Private ttUcClose As String

    Private ttUcF As String
    Private ttUcSelect As String
    Private ttUcSelectADestiFoldeFor As String
    Private ttLcOrPasteAPathOnTextBox As String
    Private ttUcSettings As String
    Private ttUcSelectionMoveFileTo As String
    Private ttUcSelectionCopyFileTo As String
    Private ttUcSelectionPutPrefiIn As String
    Private ttUc_ButtonsOrKeys1To5 As String
    Private ttUcInvalidMedia As String
    Private ttUcInvalidFile As String
    Private ttUcInvalidPdf As String
    Private ttUcUrl As String
    Private ttUcInvalidUrl As String
    Private ttUcLines As String
    Private ttUcInvalidText As String
    Private ttUcSaveChang As String
    Private ttUcSaveFile As String
    Private ttUcCannotPerfoTheRequeOperation As String
    Private ttUcSaveTextAs As String
    Private ttUcOriginal As String
    Private ttUcAFileWithTheSameNameAlready As String
    Private ttUcDoYouWantToReplaIt As String
    Private ttUcFilesByFolder As String
    Private ttUcTheActioCannoBeUndone As String
    Private ttUcTheFilesOrFoldeWereModifOr As String
    Private ttUcTheExistFileWillBePermaDeleted As String
    Private ttUcCannotBeUndone As String
    Private ttUcConfirmOverw As String
    Private ttUcTheFileCannoBeOverwrited As String
    Private ttUcTheFoldeCannoBeCreated As String
    Private ttUcLocked As String
    Private ttLcOnlyFromSourcToDestiFolder As String
    Private ttUcOk As String
    Private ttLcToSubfolder As String
    Private ttUcShiftOk As String
    Private ttUc3d As String
    Private ttUcMovedFiles As String
    Private ttUcCopiedFiles As String
    Private ttUcVideos As String
    Private ttUcClassifyVideoAsGenerIsToAdd As String
    Private ttUcRenameAllVideoFilesInSourcFolder As String
    Private ttUcReverseRename As String
    Private ttUcImages As String
    Private ttUcClassifyMediaAs3dIsToAdjust As String
    Private ttUcYes As String
    Private ttUcRenameMediaInSourcFoldeAs3d As String
    Private ttUcNo As String
    Private ttUcRenameOnlyImageFrom As String
    Private ttLcTo As String
    Private ttUcShiftYesno As String
    Private ttUcClassify3dMediaFiles As String
    Private ttUcRenamedFiles As String
    Private ttUcRenamedVideos As String
    Private ttUcTb As String
    Private ttUcSbs As String
    Private ttUcDestinationFolder As String
    Private ttUcSourceFolder As String
    Private ttUcAdjustSubtiTimeIsToApplyA As String
    Private ttUcApplyATimeOffseOnSelecSrt As String
    Private ttLcToApply As String
    Private ttUcShiftYes As String
    Private ttUcShiftNo As String
    Private ttUcIfFileAlreaHasAnOffseThe As String
    Private ttUcTheNewSrtFileWillBeCreated As String
    Private ttUcCreatedSubtiWithTimeOffset As String
    Private ttUcCreateSubti3dIsToGenerNew As String
    Private ttUcCreateSubti3dFromSrtFilesIn As String
    Private ttUcFormatSidebyside As String
    Private ttUcFormatTopbottom As String
    Private ttUcTheNewSrtFilesWillBeCreated As String
    Private ttUcReadSubtiFiles As String
    Private ttUcCreated3dSubtitles As String
    Private ttUcAllFiles As String
    Private ttUcSynchronizePathsReport As String
    Private ttUcFoldersOnlyInSourcFolder As String
    Private ttUcFoldersOnlyInDestiFolder As String
    Private ttUcFilesOnlyInSourcFolder As String
    Private ttUcFilesOnlyInDestiFolder As String
    Private ttLcSameName As String
    Private ttLcSimilarNameOrCaseDifferent As String
    Private ttLcNoMatch As String
    Private ttLcNotRenamFoldeAccesError As String
    Private ttLcNotCopieFoldeAccesError As String
    Private ttLcTimeStampNotCopieFoldeAccesError As String
    Private ttLcNotDeletFoldeAccesError As String
    Private ttLcNotCreatFoldeAccesError As String
    Private ttUcPathIn As String
    Private ttUcPathOut As String
    Private ttUcPreviewOnly As String
    Private ttUcNoFoldeToMatch As String
    Private ttUcName As String
    Private ttUcOrig As String
    Private ttUcDest As String
    Private ttLcToRenamInDestiFolder As String
    Private ttLcToCopyFoldeStrucOnlyToDestination As String
    Private ttLcToCopyFoldeAndItsFilesTo As String
    Private ttLcToDeletInDestiFolder As String
    Private ttUcSummaryOfFoldeMatches As String
    Private ttUcFoldersRenamErrors As String
    Private ttUcFoldersCopyErrors As String
    Private ttUcFoldersCreatErrors As String
    Private ttUcFoldersTimeStampCopyErrors As String
    Private ttUcFoldersDeletErrors As String
    Private ttLcDuplicateFile As String
    Private ttLcPossibleDupliFileSameSizeAndModified As String
    Private ttLcOlderAndNewerFile As String
    Private ttLcOlderAndNewerFileSameSize As String
    Private ttLcNotRenamFileAccesError As String
    Private ttLcNotCopieFileAccesError As String
    Private ttLcTimeStampNotCopieFileAccesError As String
    Private ttLcNotDeletFileAccesError As String
    Private ttLcNotFoundInParenFolder As String
    Private ttUcPathsIn As String
    Private ttUcPathsOut As String
    Private ttUcPathsMatched As String
    Private ttUcMatch As String
    Private ttUcMedia As String
    Private ttUcDatetimeutc As String
    Private ttLcToCopyFileNamesToDestiFolder As String
    Private ttLcToCopyNewerFilesTimeStampTo As String
    Private ttLcToCopyNewerFilesToDestiFolder As String
    Private ttLcToTryToMoveFromParenFolder As String
    Private ttLcToCopyToDestiFolder As String
    Private ttUcSummaryOfFilesMatches As String
    Private ttUcFilesRenamErrors As String
    Private ttUcFilesCopyErrors As String
    Private ttUcFilesNotInParent As String
    Private ttUcFilesTimeStampCopyErrors As String
    Private ttUcFilesDeletErrors As String

    ''' <summary>
    ''' Report labels for statistics and match summaries.
    ''' </summary>
    Private ttUcNoFilesMatched As String
    Private ttUcGlobalStatistics As String
    Private ttUcFilesIn As String
    Private ttUcFilesOut As String
    Private ttUcFoldersInSourcFolder As String
    Private ttUcFoldersInDestiFolder As String
    Private ttLcInSourcFolder As String
    Private ttLcInDestiFolder As String
    Private ttUcMatchedFolders As String
    Private ttUcSimilarNameFolders As String
    Private ttUcNoFoldeOfInterMatched As String
    Private ttUcMatchedPaths As String
    Private ttUcMatchedFilesInMatchPaths As String
    Private ttUcSameSizeAndModifDateSimilName As String
    Private ttUcSameSizeAndModifDateDiffeName As String
    Private ttUcSameSizeSameName As String
    Private ttUcSameSizeSimilName As String
    Private ttUcSameNameOnly As String
    Private ttUcNoFilesOfInterMatched As String
    Private ttUcSelectedProceOptioWereApplied As String
    Private ttUcReportSavedInDocuments As String
    Private ttUcDuplicatesReport As String
    Private ttUcDuplicates As String
    Private ttLcToRemovSuffix As String
    Private ttLcToRestoDupliFilesToOrigiFolders As String
    Private ttLcSuffixNotAddedFoldeAccesError As String
    Private ttLcSuffixNotRemovFoldeAccesError As String
    Private ttLcNotRestoFoldeAccesError As String
    Private ttLcNotMergeCanceByUser As String
    Private ttLcNotMergeFoldeAlreaMergeOrName As String
    Private ttLcNotMergeFoldeAccesError As String
    Private ttUcNoFoldeToProceDuplicates As String
    Private ttLcToMergeInteractively As String
    Private ttLcToAddSuffix As String
    Private ttUcSuffixesDuplicate As String
    Private ttUcDuplicateFilesFolders As String
    Private ttLcToRemovSuffixes As String
    Private ttLcToRestoToOrigiFolders As String
    Private ttUcSummaryOfDupliFolders As String
    Private ttUcFoldersMergeErrors As String
    Private ttUcDuplicateFilesRestoErrors As String
    Private ttUcCanceled As String
    Private ttLcPossibleDupliFile As String
    Private ttLcSize As String
    Private ttLcOldernewer As String
    Private ttLcNotMovedFileAccesError As String
    Private ttUcDate As String
    Private ttUcNameOnly As String
    Private ttUcPath As String
    Private ttUcSince As String
    Private ttUcUntil As String
    Private ttUcFilesDates As String
    Private ttUcNoFilesToProceDuplicates As String
    Private ttLcToMoveToFolders As String
    Private ttUcMovedToFolders As String
    Private ttLcSameSize As String
    Private ttLcDifferentSize As String
    Private ttUcSummaryOfDupliFiles As String
    Private ttUcDuplicateFiles As String
    Private ttUcSameSizeAndModifDate As String
    Private ttUcSameSizeSameOrSimilName As String
    Private ttUcFilesAccesErrors As String
    Private ttUcNewer As String
    Private ttUcOlder As String
    Private ttUcInteractivelyMergeSameNameFolders As String
    Private ttUcInteractivelyMergeSimilNameFolders As String
    Private ttUcDoYouWantToInterConfiAll As String
    Private ttUcFoldersMergeAndFilesReplacement As String
    Private ttUcOnlyFilesReplacement As String
    Private ttUcMergeDupliFolders As String
    Private ttUcConfirmMergeFolder As String
    Private ttLcWithExistFolder As String
    Private ttUcMergeFolder As String
    Private ttUcTotalFolders As String
    Private ttLcInFolder As String
    Private ttLcInFolders As String
    Private ttUcRemoved As String
    Private ttUcRestored As String
    Private ttUcSameNameFolders As String
    Private ttUcMergedInteractively As String
    Private ttUcAddedSuffix As String
    Private ttUcFoldersSuffiErrors As String
    Private ttUcRenameReport As String
    Private ttLcToRename As String
    Private ttUcRenamed As String
    Private ttLcFolder As String
    Private ttLcNameConflResolved As String
    Private ttLcNot As String
    Private ttLcFolderAccesError As String
    Private ttUcDepth As String
    Private ttUcFoldersToRename As String
    Private ttUcNotChanged As String
    Private ttUcNameConflResolved As String
    Private ttUcFoldersAccesErrors As String
    Private ttUcFoldersRenamed As String
    Private ttUcPaths As String
    Private ttUcNoValidTag As String
    Private ttUcFilesToRename As String
    Private ttLcToMove As String
    Private ttUcFilesRenamed As String
    Private ttUcMoved As String
    Private ttUcTitleAndFileNameMatchToCheck As String
    Private ttLcFile As String
    Private ttLcFileAccesError As String
    Private ttLcCheck As String
    Private ttUcTag As String
    Private ttLcRequiredTagsOk As String
    Private ttLcRequiredTagsMissing As String
    Private ttUcTitle As String
    Private ttUcPerformer As String
    Private ttUcAlbum As String
    Private ttUcGenre As String
    Private ttUcTrack As String
    Private ttUcType As String
    Private ttUcBitRate As String
    Private ttUcSamplingFreq As String
    Private ttUcChannels As String
    Private ttUcStartByte As String
    Private ttUcHeader As String
    Private ttLcNotRead As String
    Private ttUcOffsetBytes As String
    Private ttUcFileSize As String
    Private ttUcChecktags As String
    Private ttUcTitleNotInFileName As String
    Private ttLcNewFileNameSmallThanOriginal As String


    Private ttUcMediaType As String
    Private ttUcMatched As String
    Private ttLcI_nFolder As String
    Private ttUcSs As String
    Private ttLcPendingTasks As String
    Private ttLcPleaseWait As String
    Private ttUc_Browse As String

    Private ttUcShowing As String
    Private ttUcPreviewing As String
    Private ttUcPlaying As String
    Private ttUcWindow As String
    Private ttUcScreen As String
    Private ttUcMode As String
    Private ttUcKeys As String
    Private tt15 As String
    Private ttUcOn As String
    Private ttUcWriteTo As String
    Private ttLcWait As String
    Private ttUcTop As String
    Private ttUcSlideShowTime As String
    Private ttUcF12ToShowKeys As String
    Private ttUc3dVideos As String
    Private ttUcPosition As String
    Private ttUcZoom As String
    Private ttUc3dImages As String
    Private ttUc2d As String
    Private ttUcT As String
    Private ttUcB As String
    Private ttUcL As String
    Private ttUcR As String
    Private ttUcFit As String
    Private ttUcGamma As String
    Private ttUcContrast As String
    Private ttUcStereo As String
    Private ttUcXparallax As String
    Private ttUcDuration As String
    Private ttUcNowInFolder As String
    Private ttLcAction As String
    Private ttLcActions As String
    Private ttUcSelected As String
    Private ttUcRenameFolder As String
    Private ttUcConfirm As String
    Private ttLcToDestiFolder As String
    Private ttUcNote As String
    Private ttUcTheFoldeWillBeMergeWithThe As String
    Private ttLcSelectedMediaFilesInFolder As String
    Private ttLcToFolder As String
    Private ttUcFilesSelected As String
    Private ttLcSelectedFilesInFolder As String
    Private ttLcToSelecFilesInFolder As String
    Private ttUcSelectedFiles As String
    Private ttUcRenameFile As String

    ''' <summary>
    ''' Text for the snapshot feature's options and messages.
    ''' </summary>
    Private ttUcCreateASnapsInHtmlOfThe As String
    Private ttUcFilesTypes As String
    Private ttUcTheSnapsWillBeCreatInFolder As String
    Private ttUcCreateInTheSelecFolder As String
    Private ttUcShowOnlyFilesAndFoldeNames As String
    Private ttUcOverwriteExistSnapshot As String
    Private ttUcExcludeSubfoWithoTheSelecFilesTypes As String
    Private ttUcIncludeAllSubfolders As String
    Private ttUcSnapshot As String
    Private ttUcTheSnapsCannoBeCreatInSelected As String
    Private ttLcMaybeNoWritePermiReadFoldeEtc As String
    Private ttUcHidden_file As String
    Private ttUcHidden_fold As String
    Private ttUcHidden_files As String
    Private ttUcHidden_folds As String
    Private ttUcFoldersList As String
    Private ttLcF0 As String
    Private ttLcF As String
    Private ttLcE As String
    Private ttUcFoldersStructure As String
    Private ttUcFolderSnapshot As String
    Private ttUcOnlyFoldeWithTheSelecFilesTypes As String


#End Region

End Class
