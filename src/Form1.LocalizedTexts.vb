' Fills the form's text fields with strings for the interface language, reading them from the
' WorldTexts resource class and, where a label needs several parts, joining them with spaces,
' separators or CR+LF line breaks. A single method does all of this in one straight pass with no
' branches, so each field it assigns is overwritten on every call. Besides plain strings it
' rebuilds lookup dictionaries, date format patterns and a fixed word list, and a few values are
' literals that stay the same in every language. Other code reads these fields afterwards, so a
' control that copied a value before a call keeps that older text until it is assigned again.
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must run before any code reads the fields it sets, because until then they hold whatever
    ''' they were initialised with elsewhere. Each WorldTexts property looks up its string when it
    ''' is read. It uses the culture set on the resource class or, if none is set, the thread's
    ''' current UI culture. Calling this again after switching culture therefore replaces every
    ''' text, and it also builds fresh dictionary and array instances. Code still holding the
    ''' previous instances keeps the old language. If a lookup returns Nothing, the &amp; operator
    ''' treats it as an empty string, so joined texts still build.
    ''' </summary>
    Friend Sub localizeTexts()
        ' Key names such as these are single resource strings with no padding, so they can be
        ' joined with other words by whatever code shows a key combination.
        kShift = My.Resources.WorldTexts.wttUcShift
        kCtrl = My.Resources.WorldTexts.wttUcCtrl
        kAlt = My.Resources.WorldTexts.wttUcAlt
        kAltGr = My.Resources.WorldTexts.wttUcAltgr
        kEnter = My.Resources.WorldTexts.wttUcEnter
        kSpace = My.Resources.WorldTexts.wttUcSpace
        kInsert = My.Resources.WorldTexts.wttUcIns
        kDelete = My.Resources.WorldTexts.wttUcDel
        kHome = My.Resources.WorldTexts.wttUcHome
        kUp = My.Resources.WorldTexts.wttUcUp
        kDown = My.Resources.WorldTexts.wttUcDown
        kLeft = My.Resources.WorldTexts.wttUcLeft
        kRight = My.Resources.WorldTexts.wttUcRight
        ' Both captions are fixed literals rather than resource lookups, so they read the same in
        ' every language. The leading and trailing spaces are part of the value, and trimming them
        ' would change how the caption sits in the title.
        mainFormCaptionSel = " Easy Media Selection ! "
        mainFormCaptionMini = " Easy Media "
        ' Puts one space at each end and three spaces between the folder label and the hint. For
        ' parts A and B the result is " A   B ". The write-folder caption below uses the same
        ' layout and the same hint text.
        readFolderFrameCaption = " " & My.Resources.WorldTexts.wttUcMedia_SourFolder & "   " & My.Resources.WorldTexts.wttUcBrowseDropOrPastePathHere & " "
        writeFolderFrameCaption = " " & My.Resources.WorldTexts.wttUcOptionalDestiFoldeForMoveOr & "   " & My.Resources.WorldTexts.wttUcBrowseDropOrPastePathHere & " "
        appAbout = My.Resources.WorldTexts.wttUcAbout
        appVersion = My.Resources.WorldTexts.wttUcVersion
        ' Builds four lines from four resources. Only the first and third lines carry a trailing
        ' space before their CR+LF, and the last line has no break after it, so nothing extra
        ' appears below the description.
        appDescription = My.Resources.WorldTexts.wttUcTheAppToPlayView & " " & vbCrLf & My.Resources.WorldTexts.wttUcOrganize_SelecMedia & vbCrLf & My.Resources.WorldTexts.wttUcMusicVideo3dVideoImages & " " & vbCrLf & My.Resources.WorldTexts.wttUc3dImagePdfsPages_Texts
        labelFAQs = My.Resources.WorldTexts.wttUcFaqs
        ' Adds two spaces and a heart character after the localized word. Because the heart is a
        ' literal, it appears in every language.
        labelDonate = My.Resources.WorldTexts.wttUcDonate & "  ♥"
        undoWaitMsg = My.Resources.WorldTexts.wttUcWaitPendiTasks
        ' Both 3D messages share the same middle and tail and differ only in their first word.
        ' Each part is separated by two spaces. This method keeps the two halves (p1 and p2) as
        ' separate fields and never joins them.
        msgTurnOff3Dp1 = My.Resources.WorldTexts.wttUcTurnOff & "  " & My.Resources.WorldTexts.wttUc3dMode & "  " & My.Resources.WorldTexts.wttLcOnTv
        msgTurnOn3Dp1 = My.Resources.WorldTexts.wttUcTurnOn & "  " & My.Resources.WorldTexts.wttUc3dMode & "  " & My.Resources.WorldTexts.wttLcOnTv
        msgTurnOnOff3Dp2 = My.Resources.WorldTexts.wttLcAndPress & "  " & My.Resources.WorldTexts.wttUcSpaceOrEsc
        ' Title, label and reason are kept as three separate strings, so whatever displays the
        ' external error can arrange them independently.
        myAppErrorTitle = My.Resources.WorldTexts.wttUcExternalError
        myAppErrorLabel = My.Resources.WorldTexts.wttUcAnExterErrorHasOccurred
        myAppErrorReason = My.Resources.WorldTexts.wttUcFileOrFoldeMayBeInaccDamaged
        ' Five resources joined by four CR+LF pairs render as five tooltip lines with no trailing
        ' break. The statement spans several physical lines through implicit continuation after
        ' each &, so the indentation of the continued lines has no effect on the text.
        readFolderTooltip = My.Resources.WorldTexts.wttUcDoubleclickf7OpenExploHereRightclick & vbCrLf &
        My.Resources.WorldTexts.wttUcAltGrf5SetParenFoldeAs & vbCrLf &
        My.Resources.WorldTexts.wttUcAltGrf6SetFoldeAsStart & vbCrLf &
        My.Resources.WorldTexts.wttUcCtrlclickaltGrf7ShowAllFoldeVs & vbCrLf &
        My.Resources.WorldTexts.wttUcAltctrlarrowsNavigByLeafFoldeDeepest

        ' Three lines joined by CR+LF. Adding a line means appending another "& vbCrLf &" pair;
        ' without the vbCrLf, two hints would run together on one line.
        writeFolderTooltip = My.Resources.WorldTexts.wttUcDoubleclickf8OpenExploHereRightclick & vbCrLf &
        My.Resources.WorldTexts.wttUcMiddleclickinsertSwapSourcAndDestiPaths & vbCrLf &
        My.Resources.WorldTexts.wttUcShiftmiddleclickinsertLockCommoPathsCtrlinsert
        ' Six hints, one per line. The uneven indentation of the continued lines is only source
        ' layout, since continuation lines after & do not add spaces to the string.
        listTooltip = My.Resources.WorldTexts.wttUcF4FocusListVsSelecButtons & vbCrLf &
       My.Resources.WorldTexts.wttUcShiftarrowsChangPlaybFlowShifthome & vbCrLf &
        My.Resources.WorldTexts.wttUcCtrlnNextMediaInPlaybFlow & vbCrLf &
        My.Resources.WorldTexts.wttUcClickctrlrRepeat & vbCrLf &
         My.Resources.WorldTexts.wttUcMiddleclickctrlsSlideShowCtrl & vbCrLf &
         My.Resources.WorldTexts.wttUcRightclickctrlxShuffFilesCtrl
        ' Three tooltip lines, each coming from its own resource.
        selectMediaTooltip = My.Resources.WorldTexts.wttUcClickdotAllMedia & vbCrLf &
        My.Resources.WorldTexts.wttUcRightclickplusMedia3dOnly & vbCrLf &
         My.Resources.WorldTexts.wttUcMiddleclickmultiplyPreviMusicOrVideos
        ' Four lines for the selection buttons. The selection-disabled tooltip on the next
        ' statement is a separate single-line text, so the code that picks between the two decides
        ' which one shows.
        selectBtnsTooltip = My.Resources.WorldTexts.wttUcDropFoldeRightSetButtons & vbCrLf &
        My.Resources.WorldTexts.wttUcMiddleclickctrlf1ChangAction & vbCrLf &
        My.Resources.WorldTexts.wttUcClick0UseKeys15AsButtons & vbCrLf &
        My.Resources.WorldTexts.wttUcDivideMoveFileToParenFolder
        selectBtnsDisabledTooltip = My.Resources.WorldTexts.wttUcSelectionDisabInShuffModes
        ' Three rename tooltips, each a single resource with no line breaks.
        renameTooltip = My.Resources.WorldTexts.wttUcRightclickShowWindoSize
        renameTooltipImages = My.Resources.WorldTexts.wttUcRightclickf3ShowWindoSize
        renameTooltipMusVid = My.Resources.WorldTexts.wttUcMiddleclickctrllPlayingshowing
        fileListTooltip = ""
        ' Two lines. The second joins two resources with " | " so both hints share one line. The
        ' image, PDF and URL list tooltips below end with the same pair.
        mediaListTooltip = My.Resources.WorldTexts.wttUcEnterf3FocusPlayeShift & vbCrLf &
        My.Resources.WorldTexts.wttUcF2Rename & " | " & My.Resources.WorldTexts.wttUcShiftenterProperties
        ' Three lines. The first statement line ends with an explicit " _" continuation, because
        ' the next physical line begins with & rather than ending the line with it. The third line
        ' repeats the F2 and properties pair used by mediaListTooltip.
        imageListTooltip = My.Resources.WorldTexts.wttUcEnterOpenInViewer & vbCrLf & My.Resources.WorldTexts.wttUcCtrlenterOpenInPaint _
           & vbCrLf & My.Resources.WorldTexts.wttUcF2Rename & " | " & My.Resources.WorldTexts.wttUcShiftenterProperties
        ' Same three-line structure as the image list tooltip. Only the first two resources
        ' differ.
        PDFListTooltip = My.Resources.WorldTexts.wttUcEnterf3FocusPdfShift & vbCrLf & My.Resources.WorldTexts.wttUcCtrlenterOpenInReader _
              & vbCrLf & My.Resources.WorldTexts.wttUcF2Rename & " | " & My.Resources.WorldTexts.wttUcShiftenterProperties
        ' Same three-line structure again. Its final line is identical to those of the media,
        ' image and PDF list tooltips, so all four stay in step if that shared pair of resources
        ' changes.
        urlListTooltip = My.Resources.WorldTexts.wttUcEnterf3FocusPageShift & vbCrLf & My.Resources.WorldTexts.wttUcCtrlenterOpenInWindows _
             & vbCrLf & My.Resources.WorldTexts.wttUcF2Rename & " | " & My.Resources.WorldTexts.wttUcShiftenterProperties
        ' Four lines. The player and album-art tooltips open with the same two resources, so they
        ' start identically and differ only after their second line.
        playerToolTip = My.Resources.WorldTexts.wttUcMiddleclickspacePauseCtrlMute & vbCrLf &
        My.Resources.WorldTexts.wttUcBStepBackN & vbCrLf & My.Resources.WorldTexts.wttUcClickf3FocusPlayeRight & vbCrLf & My.Resources.WorldTexts.wttUcShiftspacef11FullScreen
        ' Five lines. Its last line reuses the same resource as the first line of image1ToolTip
        ' further down.
        albumArtToolTip = My.Resources.WorldTexts.wttUcMiddleclickspacePauseCtrlMute & vbCrLf &
        My.Resources.WorldTexts.wttUcBStepBackN & vbCrLf & My.Resources.WorldTexts.wttUcF3FocusPlayeWheel & vbCrLf & My.Resources.WorldTexts.wttUcClickshiftFocusListRight & vbCrLf & My.Resources.WorldTexts.wttUcDoubleclickshiftspacef11FullScreen
        ' Three lines. The second line has no vbCrLf right after its resource; the break comes
        ' from the vbCrLf that opens the next continued line.
        pdfPanelTooltip = My.Resources.WorldTexts.wttUcF4TogglPanelF8 & vbCrLf &
        My.Resources.WorldTexts.wttUcCtrl0ZoomInCtrl &
        vbCrLf & My.Resources.WorldTexts.wttUcCtrl2FitPageCtrl
        ' Starts with a line break and has nothing before it, so when it is placed after other
        ' text the resource lands on a new line.
        mediaLabelTooltip = vbCrLf & My.Resources.WorldTexts.wttUcMinusShowMediaInfo
        MeToolTip = My.Resources.WorldTexts.wttUcDoubleclickf12CompaMode & vbCrLf & My.Resources.WorldTexts.wttUcRightclickshiftf1Menu
        ' Three lines, using " _" continuations because each continued physical line starts with
        ' &.
        image1ToolTip = My.Resources.WorldTexts.wttUcDoubleclickshiftspacef11FullScreen & vbCrLf & My.Resources.WorldTexts.wttUcMiddleclickSlideShowCtrl _
      & vbCrLf & My.Resources.WorldTexts.wttUcRightclickMenu
        ' The previous-folder and next-folder tooltips share their second and third lines. Only
        ' the first line differs between them.
        prevFolderToolTip = My.Resources.WorldTexts.wttUcClickctrlf5ctrlleftPreviFolder & vbCrLf &
       My.Resources.WorldTexts.wttUcRightclickctrldShuffFolders & vbCrLf &
        My.Resources.WorldTexts.wttUcMiddleclickctrlzShuffAll
        nextFolderToolTip = My.Resources.WorldTexts.wttUcClickctrlf6ctrlrightNextFolder & vbCrLf &
       My.Resources.WorldTexts.wttUcRightclickctrldShuffFolders & vbCrLf &
        My.Resources.WorldTexts.wttUcMiddleclickctrlzShuffAll
        ' Two lines each for the two browse tooltips. The first line of each comes from a
        ' drop-here resource, the second from a click resource.
        cmdBrowseToolTip = My.Resources.WorldTexts.wttUcDropMediaHere & vbCrLf &
       My.Resources.WorldTexts.wttUcClickf9BrowsMedia
        cmdBrowseFolderOutToolTip = My.Resources.WorldTexts.wttUcDropFoldeHere & vbCrLf &
       My.Resources.WorldTexts.wttUcClickshiftf9BrowsFolder
        cmdSetButtonsToolTip = My.Resources.WorldTexts.wttUcClickf1Settings
        cmdMenuToolTip = My.Resources.WorldTexts.wttUcClickshiftf1Menu
        ' Three lines, one per resource.
        cmdSizeModeToolTip = My.Resources.WorldTexts.wttUcClickf12CompaMode & vbCrLf &
        My.Resources.WorldTexts.wttUcRightclickf11Fullscreen & vbCrLf &
        My.Resources.WorldTexts.wttUcCtrlclickExitWithoSaveState
        viewReportsTooltip = My.Resources.WorldTexts.wttUcRightclickExploDocuments
        ' Pads the keys word as "  - " before and " - " after. For a word W the value is "  - W -
        ' ", with two leading spaces and one trailing space.
        mediaLabelHelpAllModes = "  - " & My.Resources.WorldTexts.wttUcKeys & " - "
        ' Starts with a break and then holds two lines, each wrapped in single spaces. There is no
        ' break at the end, so anything appended directly continues the second line.
        mediaLabelHelpSelecAllModes = vbCrLf & " " & My.Resources.WorldTexts.wttUc0UseKeys15AsSelection & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcCtrlF1ChangMovecopyprefix & " "
        ' The three Video2D pieces differ in their breaks. The first starts and ends with one, the
        ' second only starts with one, and the third starts and ends with one. If they are joined
        ' in number order, the first and second meet with two breaks, which leaves a blank line,
        ' while the second and third meet with a single break.
        mediaLabelHelpVideo2D1 = vbCrLf & " " & My.Resources.WorldTexts.wttUcShowMedia3dOnly & " " & vbCrLf
        mediaLabelHelpVideo2D2 = vbCrLf & " " & My.Resources.WorldTexts.wttUcAltArrowMoveImage & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcAltHomeResetPosition & " "
        mediaLabelHelpVideo2D3 = vbCrLf & " " & My.Resources.WorldTexts.wttUcAltKmZoomInzoOut & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcAltLResetZoom & " " & vbCrLf
        ' Each line of these player help texts is a resource wrapped in single spaces and ended by
        ' CR+LF, so every piece finishes at a line start.
        mediaLabelHelpPlayerCmds1 = " " & My.Resources.WorldTexts.wttUcSpacePauseCtrlMMute & vbCrLf
        mediaLabelHelpPlayerCmds1Video = " " & My.Resources.WorldTexts.wttUcMNextStillImage & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcHjPreviFrame & " " & vbCrLf & " " & My.Resources.WorldTexts.wttLcSomeFormaOnly & " " & vbCrLf
        ' Holds eight text lines split into three groups by two blank lines, each blank line made
        ' by a doubled vbCrLf. The groups are speed controls (four lines), seek controls (three
        ' lines) and the time cursor line. Every line, including the last, ends with a break.
        mediaLabelHelpPlayerCmds2 = " " & My.Resources.WorldTexts.wttUcXSlow & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcCNormal & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcVFast & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcCtrlChangPlaybSpeed & " " & vbCrLf & vbCrLf & " " & My.Resources.WorldTexts.wttUcBBack5SegsAltgB & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcNForwa5SegsAltgN & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcRRestart & " " & vbCrLf & vbCrLf & " " & My.Resources.WorldTexts.wttUcCtrlCTimeCursor & " " & vbCrLf
        ' Begins with a break, then the 3D-only line, then a blank line from the doubled vbCrLf,
        ' followed by seven more padded lines that each end with CR+LF. The opening line reads the
        ' same resource as mediaLabelHelpVideo2D1.
        mediaLabelHelp2D1 = vbCrLf & " " & My.Resources.WorldTexts.wttUcShowMedia3dOnly & " " & vbCrLf & vbCrLf & " " & My.Resources.WorldTexts.wttUcF1FitcImageToFillScreen & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcMouseLeftDragOrAltArrowMove & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcMouseMiddlDcliOrAltHomeReset & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcMouseMiddlDragOrAltKmZoom & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcMouseRightClickOrAltLReset & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcMouseLeftDcliCenteOnPointPositionzoom & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcShiftctrlMouseLeftDragHoldXOr & " " & vbCrLf
        ' Three padded lines that each end with a break and have no leading break, so this text
        ' follows directly after whatever precedes it.
        mediaLabelHelp2D2 = " " & My.Resources.WorldTexts.wttUcAltHbChangImageGamma & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcAltJnChangImageContrast & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcAltGResetImageGammaAndContrast & " " & vbCrLf
        ' Both 3D help texts start with a break and end with one. The first has three lines and
        ' the second has four.
        mediaLabelHelp3D1 = vbCrLf & " " & My.Resources.WorldTexts.wttUcF3ShowImageIn3dSterPair & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcF9ShowLeftOrRightCrossed & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcF10ChangSideOrTopbImages & " " & vbCrLf
        mediaLabelHelp3D2 = vbCrLf & " " & My.Resources.WorldTexts.wttUcF2ShowSameImageOnLeftAnd & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcF8DisplSideStereOrTopbStereo & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcAltChangStereXparallax & " " & vbCrLf & " " & My.Resources.WorldTexts.wttUcAltResetStereXparallax & " " & vbCrLf
        ' Must be assigned before the message fields below, because each of them copies its
        ' current value at the moment of concatenation. If this line moved after them, the first
        ' call would see Nothing, treated as an empty string, and the messages would lack their
        ' markers. Later calls would then pick up the value left from the previous run.
        msgEnds = " ::: "
        ' Every message in this group is the separator, then the text, then the separator. For a
        ' text T the result is " ::: T ::: ", with one space on each outer side. Later changes to
        ' msgEnds do not reach these fields, because they hold the already-built strings.
        msgMatchCopiedFoldersTS = msgEnds & My.Resources.WorldTexts.wttUcFoldersTimeStampFromSourcFoldeWere & msgEnds
        msgMatchCopiedFoldersNames = msgEnds & My.Resources.WorldTexts.wttUcFoldersNamesFromSourcFoldeWereCopied & msgEnds
        msgCopiedOnlyInFolders = msgEnds & My.Resources.WorldTexts.wttUcFoldersOnlyInSourcFoldeWereCopied & msgEnds
        msgCopiedAlsoTimeStampsFolders = msgEnds & My.Resources.WorldTexts.wttUcFoldersTimeStampWereAlsoCopied & msgEnds
        msgDelOnlyOutFolders = msgEnds & My.Resources.WorldTexts.wttUcFoldersOnlyInDestiFoldeWereDeleted & msgEnds
        msgMatchCopiedFileNames = msgEnds & My.Resources.WorldTexts.wttUcFileNamesWereCopieFromSourcFolder & msgEnds
        msgMatchCopiedNewerTS = msgEnds & My.Resources.WorldTexts.wttUcNewerTimeStampWereCopieFromSource & msgEnds
        msgMatchCopiedNewerFiles = msgEnds & My.Resources.WorldTexts.wttUcNewerFilesWereCopieFromSourcFolder & msgEnds
        msgMatchCopiedMissingFiles = msgEnds & My.Resources.WorldTexts.wttUcFilesOnlyInSourcFoldeWereCopied & msgEnds
        msgSearchedInParentFiles = msgEnds & My.Resources.WorldTexts.wttUcFilesOnlyInSourcFoldeWereSearched & msgEnds
        msgDelOnlyOutFiles = msgEnds & My.Resources.WorldTexts.wttUcFilesOnlyInDestiFoldeWereDeleted & msgEnds
        msgFindFoldersNamesDupSuffixed = msgEnds & My.Resources.WorldTexts.wttUcSuffixesHaveBeenAddedToDupliName & msgEnds
        msgFindFoldersNamesDupMerged = msgEnds & My.Resources.WorldTexts.wttUcDuplicateNameFoldeWereMergeInteractively & msgEnds
        msgFindFoldersRemoveSuffixes = msgEnds & My.Resources.WorldTexts.wttUcFolderSuffiDupWereRemoved & msgEnds
        msgFindFoldersRestoreDups = msgEnds & My.Resources.WorldTexts.wttUcDuplicateFilesWereRestoToTheirOriginal & msgEnds
        ' The two suffixes share the same localized word in parentheses and differ only in the
        ' first character, "=" for the same-name case and "~" for the similar-name case. With a
        ' word W they become "(=W)" and "(~W)".
        foldSameNameSuffix = "(=" & My.Resources.WorldTexts.wttUcDuplicate & ")"
        foldSimiNameSuffix = "(~" & My.Resources.WorldTexts.wttUcDuplicate & ")"
        ' dupFilesPrefix and strDuplicates read the same resource, as does ttUcDuplicates further
        ' down, so all three hold equal strings after each call.
        dupFilesPrefix = My.Resources.WorldTexts.wttUcDuplicates
        strPaths = My.Resources.WorldTexts.wttUcPaths
        strFiles = My.Resources.WorldTexts.wttUcFiles
        strDuplicates = My.Resources.WorldTexts.wttUcDuplicates
        ' TrimEnd removes every trailing underscore, not only one, so a value ending in "Abc__"
        ' becomes "Abc". If the lookup returned Nothing, calling TrimEnd on it would throw
        ' NullReferenceException, unlike the plain & joins elsewhere in this method.
        strOpenAllFiles = My.Resources.WorldTexts.wttUcAllFiles_.TrimEnd("_"c)
        strAllFiles = My.Resources.WorldTexts.wttUcAll_.TrimEnd("_"c)
        ' Reads a different property from the one on the previous line and applies no trimming, so
        ' strAllFolders and strAllFiles can differ even if the words look alike.
        strAllFolders = My.Resources.WorldTexts.wttUcAll
        ' A fixed array of five lower-case words, the same in every UI language. Each call creates
        ' a new array. Any comparison against these words depends on how the caller handles letter
        ' case.
        copyWords = {"copy", "copia", "cópia", "copie", "kopie"}
        ' Single-letter keys map to localized singular type words. The default Dictionary comparer
        ' is ordinal and case-sensitive, so "A" does not find the "a" entry. The From initializer
        ' calls Add for each pair, so a repeated key would throw ArgumentException when this line
        ' runs.
        typeWords = New Dictionary(Of String, String) From {
    {"a", My.Resources.WorldTexts.wttUcMedia},
    {"m", My.Resources.WorldTexts.wttUcMusic},
    {"v", My.Resources.WorldTexts.wttUcVideo},
    {"i", My.Resources.WorldTexts.wttUcImage},
    {"p", My.Resources.WorldTexts.wttUcPdf},
    {"b", My.Resources.WorldTexts.wttUcPage}
}
        ' Holds the same keys as typeWords except "a", so only "m", "v", "i", "p" and "b" resolve
        ' here. The Dictionary indexer throws KeyNotFoundException for any other key, including
        ' "a".
        typeWordsPlural = New Dictionary(Of String, String) From {
    {"m", My.Resources.WorldTexts.wttUcMusics},
    {"v", My.Resources.WorldTexts.wttUcVideos},
    {"i", My.Resources.WorldTexts.wttUcImages},
    {"p", My.Resources.WorldTexts.wttUcPdfs},
    {"b", My.Resources.WorldTexts.wttUcPages}
}
        ' Integer keys 0 to 3 name the four actions. Any other key throws KeyNotFoundException
        ' through the indexer.
        actionNames = New Dictionary(Of Integer, String) From {
    {0, My.Resources.WorldTexts.wttUcMove},
    {1, My.Resources.WorldTexts.wttUcCopy},
    {2, My.Resources.WorldTexts.wttUcPrefix},
    {3, My.Resources.WorldTexts.wttUcRename}
}
        ' Matches actionNames for keys 0 to 2 and differs only at key 3, where it uses a different
        ' resource. Code choosing between the two maps gets the same word for the first three
        ' actions either way.
        actionNamesTree = New Dictionary(Of Integer, String) From {
    {0, My.Resources.WorldTexts.wttUcMove},
    {1, My.Resources.WorldTexts.wttUcCopy},
    {2, My.Resources.WorldTexts.wttUcPrefix},
    {3, My.Resources.WorldTexts.wttUcCopyNameOf}
}
        ' Copies whatever dateTimeTextFormat holds at the moment of the call. Strings are
        ' immutable, so a later change to dateTimeTextFormat does not reach dateFormat... rather,
        ' does not reach dateTimeFormat until this method runs again.
        dateTimeFormat = dateTimeTextFormat
        ' In .NET custom formats, upper-case MM is the month and lower-case mm is minutes. The
        ' hyphen is a literal character, so the output uses hyphens whatever the current culture's
        ' date separator is.
        dateFormat = "yyyy-MM-dd"
        ' Seven patterns ordered from full dates, through year-month, to a year alone. When passed
        ' as an array to DateTime.ParseExact or TryParseExact, input must match one pattern
        ' completely, and missing parts default to 1, so "yyyy-MM" yields the first day of that
        ' month. In parsing, single M and d accept one or two digits, so several patterns overlap.
        inputDateFormats = {"yyyy-MM-dd", "yyyy-M-dd", "yyyy-MM-d", "yyyy-M-d", "yyyy-MM", "yyyy-M", "yyyy"}
        ' Maps each language's display name to its culture name. The next dictionary holds exactly
        ' the same seven pairs reversed, so an entry added to one needs its mirror in the other,
        ' or a round trip from name to culture and back fails.
        IdiomsCulturesNames = New Dictionary(Of String, String) From {
            {"Deutsch", "de-DE"},
            {"English", "en-US"},
            {"Español", "es-ES"},
            {"Français", "fr-FR"},
            {"Italiano", "it-IT"},
            {"Português", "pt-PT"},
            {"Português (Br)", "pt-BR"}
}
        ' The reverse of IdiomsCulturesNames. Keys are compared ordinally and case-sensitively, so
        ' "en-us" does not find the "en-US" entry.
        CulturesNamesIdioms = New Dictionary(Of String, String) From {
            {"de-DE", "Deutsch"},
            {"en-US", "English"},
            {"es-ES", "Español"},
            {"fr-FR", "Français"},
            {"it-IT", "Italiano"},
            {"pt-PT", "Português"},
            {"pt-BR", "Português (Br)"}
}
        ' Six neutral codes, one fewer than the culture maps, because "pt-PT" and "pt-BR" share
        ' the neutral "pt". That key returns "Português", never the "(Br)" variant.
        NeutralCulturesNamesIdioms = New Dictionary(Of String, String) From {
            {"de", "Deutsch"},
            {"en", "English"},
            {"es", "Español"},
            {"fr", "Français"},
            {"it", "Italiano"},
            {"pt", "Português"}
}
        ' In the block that follows, each field name is its resource property name without the
        ' leading w, except tt15, ttLcF0, ttLcF and ttLcE, which take literals. No trimming is
        ' applied here, so any underscore in a resource value is kept as-is.
        ttUcFolders = My.Resources.WorldTexts.wttUcFolders
        ttUcDragToMoveOrCopy = My.Resources.WorldTexts.wttUcDragToMoveOrCopy
        ttUcLaun_ch = My.Resources.WorldTexts.wttUcLaun_ch
        ttUc_Expand = My.Resources.WorldTexts.wttUc_Expand
        ttUc_Files = My.Resources.WorldTexts.wttUc_Files
        ttUcA_ll = My.Resources.WorldTexts.wttUcA_ll
        ttUcMa_tch = My.Resources.WorldTexts.wttUcMa_tch
        ttUc_Name = My.Resources.WorldTexts.wttUc_Name
        ttUc_Size = My.Resources.WorldTexts.wttUc_Size
        ttUc_Date = My.Resources.WorldTexts.wttUc_Date
        ttUcSource = My.Resources.WorldTexts.wttUcSource
        ttUcExt = My.Resources.WorldTexts.wttUcExt
        ttUcSize = My.Resources.WorldTexts.wttUcSize
        ttUcModifiedDateUtc = My.Resources.WorldTexts.wttUcModifiedDateUtc
        ttUcDestination = My.Resources.WorldTexts.wttUcDestination
        ttUcSetAsSource = My.Resources.WorldTexts.wttUcSetAsSource
        ttUcSetAsDestination = My.Resources.WorldTexts.wttUcSetAsDestination
        ttUcSnapshotInHtml = My.Resources.WorldTexts.wttUcSnapshotInHtml
        ttUcBack = My.Resources.WorldTexts.wttUcBack
        ttUcNewFolder = My.Resources.WorldTexts.wttUcNewFolder
        ttUcRename = My.Resources.WorldTexts.wttUcRename
        ttUcDelete = My.Resources.WorldTexts.wttUcDelete
        ttUcMoveFolder = My.Resources.WorldTexts.wttUcMoveFolder
        ttUcCopyFolder = My.Resources.WorldTexts.wttUcCopyFolder
        ttUcPasteFolder = My.Resources.WorldTexts.wttUcPasteFolder
        ttUcBackcolor = My.Resources.WorldTexts.wttUcBackcolor
        ttUcExplorer = My.Resources.WorldTexts.wttUcExplorer
        ttUcProperties = My.Resources.WorldTexts.wttUcProperties
        ttUcLaunch = My.Resources.WorldTexts.wttUcLaunch
        ttUcSwapPaths = My.Resources.WorldTexts.wttUcSwapPaths
        ttUcLockPaths = My.Resources.WorldTexts.wttUcLockPaths
        ttUcCopyNames = My.Resources.WorldTexts.wttUcCopyNames
        ttUcPasteNames = My.Resources.WorldTexts.wttUcPasteNames
        ttUcMoveToNewFolder = My.Resources.WorldTexts.wttUcMoveToNewFolder
        ' These read the same resources as actionNames entries 0 and 1, so after a call they hold
        ' equal text. Changing one resource changes both places.
        ttUcMove = My.Resources.WorldTexts.wttUcMove
        ttUcCopy = My.Resources.WorldTexts.wttUcCopy
        ttUcPaste = My.Resources.WorldTexts.wttUcPaste
        ttUcUndo = My.Resources.WorldTexts.wttUcUndo
        ttUcRedo = My.Resources.WorldTexts.wttUcRedo
        ttUcFind = My.Resources.WorldTexts.wttUcFind
        ttUcReplace = My.Resources.WorldTexts.wttUcReplace
        ttUcCut = My.Resources.WorldTexts.wttUcCut
        ttUcSelectAll = My.Resources.WorldTexts.wttUcSelectAll
        ttUcFolders__Files = My.Resources.WorldTexts.wttUcFolders__Files
        ttUcCompact = My.Resources.WorldTexts.wttUcCompact
        ttUcAlwaysVisible = My.Resources.WorldTexts.wttUcAlwaysVisible
        ttUcHideBorder = My.Resources.WorldTexts.wttUcHideBorder
        ttUcFullscreen = My.Resources.WorldTexts.wttUcFullscreen
        ttUcMediaDetails = My.Resources.WorldTexts.wttUcMediaDetails
        ttUcTimeStamp = My.Resources.WorldTexts.wttUcTimeStamp
        ttUcChangeCase = My.Resources.WorldTexts.wttUcChangeCase
        ttUcUpperCase = My.Resources.WorldTexts.wttUcUpperCase
        ttUcLowerCase = My.Resources.WorldTexts.wttUcLowerCase
        ttUcProperCase = My.Resources.WorldTexts.wttUcProperCase
        ttUcSaveAs = My.Resources.WorldTexts.wttUcSaveAs
        ttUcWordWrap = My.Resources.WorldTexts.wttUcWordWrap
        ttUcKeepPosition = My.Resources.WorldTexts.wttUcKeepPosition
        ttUcSearchBing = My.Resources.WorldTexts.wttUcSearchBing
        ttUcSearchGoogle = My.Resources.WorldTexts.wttUcSearchGoogle
        ttUcMatchCase = My.Resources.WorldTexts.wttUcMatchCase
        ttUcWholeWords = My.Resources.WorldTexts.wttUcWholeWords
        ttUcShowAll = My.Resources.WorldTexts.wttUcShowAll
        ttUcReplaceAll = My.Resources.WorldTexts.wttUcReplaceAll
        ttUcTimeCursor = My.Resources.WorldTexts.wttUcTimeCursor
        ttUcPlayPause = My.Resources.WorldTexts.wttUcPlayPause
        ttUcStop = My.Resources.WorldTexts.wttUcStop
        ttUcPlaybackSpeed = My.Resources.WorldTexts.wttUcPlaybackSpeed
        ttUcSlow = My.Resources.WorldTexts.wttUcSlow
        ttUcNormal = My.Resources.WorldTexts.wttUcNormal
        ttUcFast = My.Resources.WorldTexts.wttUcFast
        ttUcNext = My.Resources.WorldTexts.wttUcNext
        ttUcPrevious = My.Resources.WorldTexts.wttUcPrevious
        ttUcNextFolder = My.Resources.WorldTexts.wttUcNextFolder
        ttUcPreviousFolder = My.Resources.WorldTexts.wttUcPreviousFolder
        ttUcAlbumArt__Details = My.Resources.WorldTexts.wttUcAlbumArt__Details
        ttUcMedia3dOnly = My.Resources.WorldTexts.wttUcMedia3dOnly
        ttUcShowOnly = My.Resources.WorldTexts.wttUcShowOnly
        ttUcPreviewMode = My.Resources.WorldTexts.wttUcPreviewMode
        ttUcPlayback = My.Resources.WorldTexts.wttUcPlayback
        ' Each of these is a single lookup with no padding or separators, so spacing between words
        ' must be added by whatever code combines them.
        ttLcS = My.Resources.WorldTexts.wttLcS
        ttUcStartingAt = My.Resources.WorldTexts.wttUcStartingAt
        ttUcPlaybackFlow = My.Resources.WorldTexts.wttUcPlaybackFlow
        ttUcFolder = My.Resources.WorldTexts.wttUcFolder
        ttUcAllFolders = My.Resources.WorldTexts.wttUcAllFolders
        ttLcXFiles = My.Resources.WorldTexts.wttLcXFiles
        ttLcXFilesByFolder = My.Resources.WorldTexts.wttLcXFilesByFolder
        ttUcFolderSuffiFilesByFolder = My.Resources.WorldTexts.wttUcFolderSuffiFilesByFolder
        ttUcRepeat = My.Resources.WorldTexts.wttUcRepeat
        ttUcShuffle = My.Resources.WorldTexts.wttUcShuffle
        ttUcFiles = My.Resources.WorldTexts.wttUcFiles
        ttUcAllAcross = My.Resources.WorldTexts.wttUcAllAcross
        ttUcFoldersTree = My.Resources.WorldTexts.wttUcFoldersTree
        ttUcTopFolders = My.Resources.WorldTexts.wttUcTopFolders
        ttUcSearchYoutube = My.Resources.WorldTexts.wttUcSearchYoutube
        ttUcSearchInternet = My.Resources.WorldTexts.wttUcSearchInternet
        ttUcGoogle = My.Resources.WorldTexts.wttUcGoogle
        ttUcLyricsWithGoogle = My.Resources.WorldTexts.wttUcLyricsWithGoogle
        ttUcBing = My.Resources.WorldTexts.wttUcBing
        ttUcLyricsWithBing = My.Resources.WorldTexts.wttUcLyricsWithBing
        ttUcWikipedia = My.Resources.WorldTexts.wttUcWikipedia
        ttUcResetZoom = My.Resources.WorldTexts.wttUcResetZoom
        ttUcResetPan = My.Resources.WorldTexts.wttUcResetPan
        ttUcResetGammacontrast = My.Resources.WorldTexts.wttUcResetGammacontrast
        ttUcSlideShow = My.Resources.WorldTexts.wttUcSlideShow
        ttUcTime = My.Resources.WorldTexts.wttUcTime
        ttUcOpenViewerpaint = My.Resources.WorldTexts.wttUcOpenViewerpaint
        ttUcZoomToFill = My.Resources.WorldTexts.wttUcZoomToFill
        ttUcStereo3d = My.Resources.WorldTexts.wttUcStereo3d
        ttUcImage = My.Resources.WorldTexts.wttUcImage
        ttUcSidebyside = My.Resources.WorldTexts.wttUcSidebyside
        ttUcTopbottom = My.Resources.WorldTexts.wttUcTopbottom
        ttUcDisplay = My.Resources.WorldTexts.wttUcDisplay
        ttUcSwapLeftRight = My.Resources.WorldTexts.wttUcSwapLeftRight
        ttUcMonoPair = My.Resources.WorldTexts.wttUcMonoPair
        ttUcAllMediaTypes = My.Resources.WorldTexts.wttUcAllMediaTypes
        ttUcOrganizeMedia = My.Resources.WorldTexts.wttUcOrganizeMedia
        ttUcFindDuplicates = My.Resources.WorldTexts.wttUcFindDuplicates
        ttUcSynchronizePaths = My.Resources.WorldTexts.wttUcSynchronizePaths
        ttUcShowSelecButtons = My.Resources.WorldTexts.wttUcShowSelecButtons
        ttUcHideTooltips = My.Resources.WorldTexts.wttUcHideTooltips
        ttUcMovecopySetOfMedia = My.Resources.WorldTexts.wttUcMovecopySetOfMedia
        ttUcClassifyMediaAs3d = My.Resources.WorldTexts.wttUcClassifyMediaAs3d
        ttUcClassifyVideoAsGeneric = My.Resources.WorldTexts.wttUcClassifyVideoAsGeneric
        ttUcAdjustSubtiTime = My.Resources.WorldTexts.wttUcAdjustSubtiTime
        ttUcCreateSubti3d = My.Resources.WorldTexts.wttUcCreateSubti3d
        ttUcIdiom = My.Resources.WorldTexts.wttUcIdiom
        ttUcDonate = My.Resources.WorldTexts.wttUcDonate
        ttUcAbout = My.Resources.WorldTexts.wttUcAbout
        ttUcSetAsStart = My.Resources.WorldTexts.wttUcSetAsStart
        ttUcParentAsStart = My.Resources.WorldTexts.wttUcParentAsStart
        ttUcOpenInWindows = My.Resources.WorldTexts.wttUcOpenInWindows
        ttUcOpenInPaint = My.Resources.WorldTexts.wttUcOpenInPaint
        ttUcPause = My.Resources.WorldTexts.wttUcPause
        ttUcPlay = My.Resources.WorldTexts.wttUcPlay
        ttUcTheMicroEdgeRuntiIsNotInstalled = My.Resources.WorldTexts.wttUcTheMicroEdgeRuntiIsNotInstalled
        ttUcDoYouWantToInstaItNow = My.Resources.WorldTexts.wttUcDoYouWantToInstaItNow
        ttUcInstallMsEdgeRuntime = My.Resources.WorldTexts.wttUcInstallMsEdgeRuntime
        ttUcThereArePendiTasksRunniYet = My.Resources.WorldTexts.wttUcThereArePendiTasksRunniYet
        ttUcFilesCanBeLostPermaIfClosed = My.Resources.WorldTexts.wttUcFilesCanBeLostPermaIfClosed
        ttUcConfirmClose = My.Resources.WorldTexts.wttUcConfirmClose
        ttUcClose = My.Resources.WorldTexts.wttUcClose
        ' Short resources such as this one are copied with no added characters, so their length is
        ' exactly what the resource contains.
        ttUcF = My.Resources.WorldTexts.wttUcF
        ttUcSelect = My.Resources.WorldTexts.wttUcSelect
        ttUcSelectADestiFoldeFor = My.Resources.WorldTexts.wttUcSelectADestiFoldeFor
        ttLcOrPasteAPathOnTextBox = My.Resources.WorldTexts.wttLcOrPasteAPathOnTextBox
        ttUcSettings = My.Resources.WorldTexts.wttUcSettings
        ttUcSelectionMoveFileTo = My.Resources.WorldTexts.wttUcSelectionMoveFileTo
        ttUcSelectionCopyFileTo = My.Resources.WorldTexts.wttUcSelectionCopyFileTo
        ttUcSelectionPutPrefiIn = My.Resources.WorldTexts.wttUcSelectionPutPrefiIn
        ttUc_ButtonsOrKeys1To5 = My.Resources.WorldTexts.wttUc_ButtonsOrKeys1To5
        ttUcInvalidMedia = My.Resources.WorldTexts.wttUcInvalidMedia
        ttUcInvalidFile = My.Resources.WorldTexts.wttUcInvalidFile
        ttUcInvalidPdf = My.Resources.WorldTexts.wttUcInvalidPdf
        ttUcUrl = My.Resources.WorldTexts.wttUcUrl
        ttUcInvalidUrl = My.Resources.WorldTexts.wttUcInvalidUrl
        ttUcLines = My.Resources.WorldTexts.wttUcLines
        ttUcInvalidText = My.Resources.WorldTexts.wttUcInvalidText
        ttUcSaveChang = My.Resources.WorldTexts.wttUcSaveChang
        ttUcSaveFile = My.Resources.WorldTexts.wttUcSaveFile
        ttUcCannotPerfoTheRequeOperation = My.Resources.WorldTexts.wttUcCannotPerfoTheRequeOperation
        ttUcSaveTextAs = My.Resources.WorldTexts.wttUcSaveTextAs
        ttUcOriginal = My.Resources.WorldTexts.wttUcOriginal
        ttUcAFileWithTheSameNameAlready = My.Resources.WorldTexts.wttUcAFileWithTheSameNameAlready
        ttUcDoYouWantToReplaIt = My.Resources.WorldTexts.wttUcDoYouWantToReplaIt
        ttUcFilesByFolder = My.Resources.WorldTexts.wttUcFilesByFolder
        ttUcTheActioCannoBeUndone = My.Resources.WorldTexts.wttUcTheActioCannoBeUndone
        ttUcTheFilesOrFoldeWereModifOr = My.Resources.WorldTexts.wttUcTheFilesOrFoldeWereModifOr
        ttUcTheExistFileWillBePermaDeleted = My.Resources.WorldTexts.wttUcTheExistFileWillBePermaDeleted
        ttUcCannotBeUndone = My.Resources.WorldTexts.wttUcCannotBeUndone
        ttUcConfirmOverw = My.Resources.WorldTexts.wttUcConfirmOverw
        ttUcTheFileCannoBeOverwrited = My.Resources.WorldTexts.wttUcTheFileCannoBeOverwrited
        ttUcTheFoldeCannoBeCreated = My.Resources.WorldTexts.wttUcTheFoldeCannoBeCreated
        ttUcLocked = My.Resources.WorldTexts.wttUcLocked
        ttLcOnlyFromSourcToDestiFolder = My.Resources.WorldTexts.wttLcOnlyFromSourcToDestiFolder
        ttUcOk = My.Resources.WorldTexts.wttUcOk
        ttLcToSubfolder = My.Resources.WorldTexts.wttLcToSubfolder
        ttUcShiftOk = My.Resources.WorldTexts.wttUcShiftOk
        ' Each assignment is independent of the others, so reordering lines inside this block
        ' changes nothing. The only order that matters in this method is msgEnds before the
        ' messages built from it.
        ttUc3d = My.Resources.WorldTexts.wttUc3d
        ttUcMovedFiles = My.Resources.WorldTexts.wttUcMovedFiles
        ttUcCopiedFiles = My.Resources.WorldTexts.wttUcCopiedFiles
        ttUcVideos = My.Resources.WorldTexts.wttUcVideos
        ttUcClassifyVideoAsGenerIsToAdd = My.Resources.WorldTexts.wttUcClassifyVideoAsGenerIsToAdd
        ttUcRenameAllVideoFilesInSourcFolder = My.Resources.WorldTexts.wttUcRenameAllVideoFilesInSourcFolder
        ttUcReverseRename = My.Resources.WorldTexts.wttUcReverseRename
        ttUcImages = My.Resources.WorldTexts.wttUcImages
        ttUcClassifyMediaAs3dIsToAdjust = My.Resources.WorldTexts.wttUcClassifyMediaAs3dIsToAdjust
        ttUcYes = My.Resources.WorldTexts.wttUcYes
        ttUcRenameMediaInSourcFoldeAs3d = My.Resources.WorldTexts.wttUcRenameMediaInSourcFoldeAs3d
        ttUcNo = My.Resources.WorldTexts.wttUcNo
        ttUcRenameOnlyImageFrom = My.Resources.WorldTexts.wttUcRenameOnlyImageFrom
        ttLcTo = My.Resources.WorldTexts.wttLcTo
        ttUcShiftYesno = My.Resources.WorldTexts.wttUcShiftYesno
        ttUcClassify3dMediaFiles = My.Resources.WorldTexts.wttUcClassify3dMediaFiles
        ttUcRenamedFiles = My.Resources.WorldTexts.wttUcRenamedFiles
        ttUcRenamedVideos = My.Resources.WorldTexts.wttUcRenamedVideos
        ' Read as plain strings like the rest, with no mapping between them and any format value
        ' held elsewhere.
        ttUcTb = My.Resources.WorldTexts.wttUcTb
        ttUcSbs = My.Resources.WorldTexts.wttUcSbs
        ttUcDestinationFolder = My.Resources.WorldTexts.wttUcDestinationFolder
        ttUcSourceFolder = My.Resources.WorldTexts.wttUcSourceFolder
        ttUcAdjustSubtiTimeIsToApplyA = My.Resources.WorldTexts.wttUcAdjustSubtiTimeIsToApplyA
        ttUcApplyATimeOffseOnSelecSrt = My.Resources.WorldTexts.wttUcApplyATimeOffseOnSelecSrt
        ttLcToApply = My.Resources.WorldTexts.wttLcToApply
        ttUcShiftYes = My.Resources.WorldTexts.wttUcShiftYes
        ttUcShiftNo = My.Resources.WorldTexts.wttUcShiftNo
        ttUcIfFileAlreaHasAnOffseThe = My.Resources.WorldTexts.wttUcIfFileAlreaHasAnOffseThe
        ttUcTheNewSrtFileWillBeCreated = My.Resources.WorldTexts.wttUcTheNewSrtFileWillBeCreated
        ttUcCreatedSubtiWithTimeOffset = My.Resources.WorldTexts.wttUcCreatedSubtiWithTimeOffset
        ttUcCreateSubti3dIsToGenerNew = My.Resources.WorldTexts.wttUcCreateSubti3dIsToGenerNew
        ttUcCreateSubti3dFromSrtFilesIn = My.Resources.WorldTexts.wttUcCreateSubti3dFromSrtFilesIn
        ttUcFormatSidebyside = My.Resources.WorldTexts.wttUcFormatSidebyside
        ttUcFormatTopbottom = My.Resources.WorldTexts.wttUcFormatTopbottom
        ttUcTheNewSrtFilesWillBeCreated = My.Resources.WorldTexts.wttUcTheNewSrtFilesWillBeCreated
        ttUcReadSubtiFiles = My.Resources.WorldTexts.wttUcReadSubtiFiles
        ttUcCreated3dSubtitles = My.Resources.WorldTexts.wttUcCreated3dSubtitles
        ttUcAllFiles = My.Resources.WorldTexts.wttUcAllFiles
        ' These report labels and phrases, including the lower-case ones, are stored separately,
        ' so whatever code builds a report decides which to join and how to space them.
        ttUcSynchronizePathsReport = My.Resources.WorldTexts.wttUcSynchronizePathsReport
        ttUcFoldersOnlyInSourcFolder = My.Resources.WorldTexts.wttUcFoldersOnlyInSourcFolder
        ttUcFoldersOnlyInDestiFolder = My.Resources.WorldTexts.wttUcFoldersOnlyInDestiFolder
        ttUcFilesOnlyInSourcFolder = My.Resources.WorldTexts.wttUcFilesOnlyInSourcFolder
        ttUcFilesOnlyInDestiFolder = My.Resources.WorldTexts.wttUcFilesOnlyInDestiFolder
        ttLcSameName = My.Resources.WorldTexts.wttLcSameName
        ttLcSimilarNameOrCaseDifferent = My.Resources.WorldTexts.wttLcSimilarNameOrCaseDifferent
        ttLcNoMatch = My.Resources.WorldTexts.wttLcNoMatch
        ttLcNotRenamFoldeAccesError = My.Resources.WorldTexts.wttLcNotRenamFoldeAccesError
        ttLcNotCopieFoldeAccesError = My.Resources.WorldTexts.wttLcNotCopieFoldeAccesError
        ttLcTimeStampNotCopieFoldeAccesError = My.Resources.WorldTexts.wttLcTimeStampNotCopieFoldeAccesError
        ttLcNotDeletFoldeAccesError = My.Resources.WorldTexts.wttLcNotDeletFoldeAccesError
        ttLcNotCreatFoldeAccesError = My.Resources.WorldTexts.wttLcNotCreatFoldeAccesError
        ttUcPathIn = My.Resources.WorldTexts.wttUcPathIn
        ttUcPathOut = My.Resources.WorldTexts.wttUcPathOut
        ttUcPreviewOnly = My.Resources.WorldTexts.wttUcPreviewOnly
        ttUcNoFoldeToMatch = My.Resources.WorldTexts.wttUcNoFoldeToMatch
        ttUcName = My.Resources.WorldTexts.wttUcName
        ttUcOrig = My.Resources.WorldTexts.wttUcOrig
        ttUcDest = My.Resources.WorldTexts.wttUcDest
        ttLcToRenamInDestiFolder = My.Resources.WorldTexts.wttLcToRenamInDestiFolder
        ttLcToCopyFoldeStrucOnlyToDestination = My.Resources.WorldTexts.wttLcToCopyFoldeStrucOnlyToDestination
        ttLcToCopyFoldeAndItsFilesTo = My.Resources.WorldTexts.wttLcToCopyFoldeAndItsFilesTo
        ttLcToDeletInDestiFolder = My.Resources.WorldTexts.wttLcToDeletInDestiFolder
        ttUcSummaryOfFoldeMatches = My.Resources.WorldTexts.wttUcSummaryOfFoldeMatches
        ttUcFoldersRenamErrors = My.Resources.WorldTexts.wttUcFoldersRenamErrors
        ttUcFoldersCopyErrors = My.Resources.WorldTexts.wttUcFoldersCopyErrors
        ttUcFoldersCreatErrors = My.Resources.WorldTexts.wttUcFoldersCreatErrors
        ttUcFoldersTimeStampCopyErrors = My.Resources.WorldTexts.wttUcFoldersTimeStampCopyErrors
        ttUcFoldersDeletErrors = My.Resources.WorldTexts.wttUcFoldersDeletErrors
        ' The file-level phrases here are kept separate from the folder-level ones above. Each one
        ' has its own resource even where the wording is close.
        ttLcDuplicateFile = My.Resources.WorldTexts.wttLcDuplicateFile
        ttLcPossibleDupliFileSameSizeAndModified = My.Resources.WorldTexts.wttLcPossibleDupliFileSameSizeAndModified
        ttLcOlderAndNewerFile = My.Resources.WorldTexts.wttLcOlderAndNewerFile
        ttLcOlderAndNewerFileSameSize = My.Resources.WorldTexts.wttLcOlderAndNewerFileSameSize
        ttLcNotRenamFileAccesError = My.Resources.WorldTexts.wttLcNotRenamFileAccesError
        ttLcNotCopieFileAccesError = My.Resources.WorldTexts.wttLcNotCopieFileAccesError
        ttLcTimeStampNotCopieFileAccesError = My.Resources.WorldTexts.wttLcTimeStampNotCopieFileAccesError
        ttLcNotDeletFileAccesError = My.Resources.WorldTexts.wttLcNotDeletFileAccesError
        ttLcNotFoundInParenFolder = My.Resources.WorldTexts.wttLcNotFoundInParenFolder
        ttUcPathsIn = My.Resources.WorldTexts.wttUcPathsIn
        ttUcPathsOut = My.Resources.WorldTexts.wttUcPathsOut
        ttUcPathsMatched = My.Resources.WorldTexts.wttUcPathsMatched
        ttUcMatch = My.Resources.WorldTexts.wttUcMatch
        ttUcMedia = My.Resources.WorldTexts.wttUcMedia
        ttUcDatetimeutc = My.Resources.WorldTexts.wttUcDatetimeutc
        ttLcToCopyFileNamesToDestiFolder = My.Resources.WorldTexts.wttLcToCopyFileNamesToDestiFolder
        ttLcToCopyNewerFilesTimeStampTo = My.Resources.WorldTexts.wttLcToCopyNewerFilesTimeStampTo
        ttLcToCopyNewerFilesToDestiFolder = My.Resources.WorldTexts.wttLcToCopyNewerFilesToDestiFolder
        ttLcToTryToMoveFromParenFolder = My.Resources.WorldTexts.wttLcToTryToMoveFromParenFolder
        ttLcToCopyToDestiFolder = My.Resources.WorldTexts.wttLcToCopyToDestiFolder
        ttUcSummaryOfFilesMatches = My.Resources.WorldTexts.wttUcSummaryOfFilesMatches
        ttUcFilesRenamErrors = My.Resources.WorldTexts.wttUcFilesRenamErrors
        ttUcFilesCopyErrors = My.Resources.WorldTexts.wttUcFilesCopyErrors
        ttUcFilesNotInParent = My.Resources.WorldTexts.wttUcFilesNotInParent
        ttUcFilesTimeStampCopyErrors = My.Resources.WorldTexts.wttUcFilesTimeStampCopyErrors
        ttUcFilesDeletErrors = My.Resources.WorldTexts.wttUcFilesDeletErrors
        ttUcNoFilesMatched = My.Resources.WorldTexts.wttUcNoFilesMatched
        ' Statistic labels are copied verbatim. Any colon or count that follows them is not added
        ' by this method.
        ttUcGlobalStatistics = My.Resources.WorldTexts.wttUcGlobalStatistics
        ttUcFilesIn = My.Resources.WorldTexts.wttUcFilesIn
        ttUcFilesOut = My.Resources.WorldTexts.wttUcFilesOut
        ttUcFoldersInSourcFolder = My.Resources.WorldTexts.wttUcFoldersInSourcFolder
        ttUcFoldersInDestiFolder = My.Resources.WorldTexts.wttUcFoldersInDestiFolder
        ttLcInSourcFolder = My.Resources.WorldTexts.wttLcInSourcFolder
        ttLcInDestiFolder = My.Resources.WorldTexts.wttLcInDestiFolder
        ttUcMatchedFolders = My.Resources.WorldTexts.wttUcMatchedFolders
        ttUcSimilarNameFolders = My.Resources.WorldTexts.wttUcSimilarNameFolders
        ttUcNoFoldeOfInterMatched = My.Resources.WorldTexts.wttUcNoFoldeOfInterMatched
        ttUcMatchedPaths = My.Resources.WorldTexts.wttUcMatchedPaths
        ttUcMatchedFilesInMatchPaths = My.Resources.WorldTexts.wttUcMatchedFilesInMatchPaths
        ttUcSameSizeAndModifDateSimilName = My.Resources.WorldTexts.wttUcSameSizeAndModifDateSimilName
        ttUcSameSizeAndModifDateDiffeName = My.Resources.WorldTexts.wttUcSameSizeAndModifDateDiffeName
        ttUcSameSizeSameName = My.Resources.WorldTexts.wttUcSameSizeSameName
        ttUcSameSizeSimilName = My.Resources.WorldTexts.wttUcSameSizeSimilName
        ttUcSameNameOnly = My.Resources.WorldTexts.wttUcSameNameOnly
        ttUcNoFilesOfInterMatched = My.Resources.WorldTexts.wttUcNoFilesOfInterMatched
        ttUcSelectedProceOptioWereApplied = My.Resources.WorldTexts.wttUcSelectedProceOptioWereApplied
        ttUcReportSavedInDocuments = My.Resources.WorldTexts.wttUcReportSavedInDocuments
        ttUcDuplicatesReport = My.Resources.WorldTexts.wttUcDuplicatesReport
        ttUcDuplicates = My.Resources.WorldTexts.wttUcDuplicates
        ' Suffix and restore phrases for duplicates. The suffix strings themselves were built
        ' earlier from a different resource.
        ttLcToRemovSuffix = My.Resources.WorldTexts.wttLcToRemovSuffix
        ttLcToRestoDupliFilesToOrigiFolders = My.Resources.WorldTexts.wttLcToRestoDupliFilesToOrigiFolders
        ttLcSuffixNotAddedFoldeAccesError = My.Resources.WorldTexts.wttLcSuffixNotAddedFoldeAccesError
        ttLcSuffixNotRemovFoldeAccesError = My.Resources.WorldTexts.wttLcSuffixNotRemovFoldeAccesError
        ttLcNotRestoFoldeAccesError = My.Resources.WorldTexts.wttLcNotRestoFoldeAccesError
        ttLcNotMergeCanceByUser = My.Resources.WorldTexts.wttLcNotMergeCanceByUser
        ttLcNotMergeFoldeAlreaMergeOrName = My.Resources.WorldTexts.wttLcNotMergeFoldeAlreaMergeOrName
        ttLcNotMergeFoldeAccesError = My.Resources.WorldTexts.wttLcNotMergeFoldeAccesError
        ttUcNoFoldeToProceDuplicates = My.Resources.WorldTexts.wttUcNoFoldeToProceDuplicates
        ttLcToMergeInteractively = My.Resources.WorldTexts.wttLcToMergeInteractively
        ttLcToAddSuffix = My.Resources.WorldTexts.wttLcToAddSuffix
        ttUcSuffixesDuplicate = My.Resources.WorldTexts.wttUcSuffixesDuplicate
        ttUcDuplicateFilesFolders = My.Resources.WorldTexts.wttUcDuplicateFilesFolders
        ttLcToRemovSuffixes = My.Resources.WorldTexts.wttLcToRemovSuffixes
        ttLcToRestoToOrigiFolders = My.Resources.WorldTexts.wttLcToRestoToOrigiFolders
        ttUcSummaryOfDupliFolders = My.Resources.WorldTexts.wttUcSummaryOfDupliFolders
        ttUcFoldersMergeErrors = My.Resources.WorldTexts.wttUcFoldersMergeErrors
        ttUcDuplicateFilesRestoErrors = My.Resources.WorldTexts.wttUcDuplicateFilesRestoErrors
        ttUcCanceled = My.Resources.WorldTexts.wttUcCanceled
        ' The lower-case size, older/newer and moved-error phrases are single lookups like the
        ' rest of this block.
        ttLcPossibleDupliFile = My.Resources.WorldTexts.wttLcPossibleDupliFile
        ttLcSize = My.Resources.WorldTexts.wttLcSize
        ttLcOldernewer = My.Resources.WorldTexts.wttLcOldernewer
        ttLcNotMovedFileAccesError = My.Resources.WorldTexts.wttLcNotMovedFileAccesError
        ttUcDate = My.Resources.WorldTexts.wttUcDate
        ttUcNameOnly = My.Resources.WorldTexts.wttUcNameOnly
        ttUcPath = My.Resources.WorldTexts.wttUcPath
        ttUcSince = My.Resources.WorldTexts.wttUcSince
        ttUcUntil = My.Resources.WorldTexts.wttUcUntil
        ttUcFilesDates = My.Resources.WorldTexts.wttUcFilesDates
        ttUcNoFilesToProceDuplicates = My.Resources.WorldTexts.wttUcNoFilesToProceDuplicates
        ttLcToMoveToFolders = My.Resources.WorldTexts.wttLcToMoveToFolders
        ttUcMovedToFolders = My.Resources.WorldTexts.wttUcMovedToFolders
        ttLcSameSize = My.Resources.WorldTexts.wttLcSameSize
        ttLcDifferentSize = My.Resources.WorldTexts.wttLcDifferentSize
        ttUcSummaryOfDupliFiles = My.Resources.WorldTexts.wttUcSummaryOfDupliFiles
        ttUcDuplicateFiles = My.Resources.WorldTexts.wttUcDuplicateFiles
        ttUcSameSizeAndModifDate = My.Resources.WorldTexts.wttUcSameSizeAndModifDate
        ttUcSameSizeSameOrSimilName = My.Resources.WorldTexts.wttUcSameSizeSameOrSimilName
        ttUcFilesAccesErrors = My.Resources.WorldTexts.wttUcFilesAccesErrors
        ttUcNewer = My.Resources.WorldTexts.wttUcNewer
        ttUcOlder = My.Resources.WorldTexts.wttUcOlder
        ttUcInteractivelyMergeSameNameFolders = My.Resources.WorldTexts.wttUcInteractivelyMergeSameNameFolders
        ttUcInteractivelyMergeSimilNameFolders = My.Resources.WorldTexts.wttUcInteractivelyMergeSimilNameFolders
        ttUcDoYouWantToInterConfiAll = My.Resources.WorldTexts.wttUcDoYouWantToInterConfiAll
        ttUcFoldersMergeAndFilesReplacement = My.Resources.WorldTexts.wttUcFoldersMergeAndFilesReplacement
        ttUcOnlyFilesReplacement = My.Resources.WorldTexts.wttUcOnlyFilesReplacement
        ttUcMergeDupliFolders = My.Resources.WorldTexts.wttUcMergeDupliFolders
        ttUcConfirmMergeFolder = My.Resources.WorldTexts.wttUcConfirmMergeFolder
        ttLcWithExistFolder = My.Resources.WorldTexts.wttLcWithExistFolder
        ttUcMergeFolder = My.Resources.WorldTexts.wttUcMergeFolder
        ttUcTotalFolders = My.Resources.WorldTexts.wttUcTotalFolders
        ttLcInFolder = My.Resources.WorldTexts.wttLcInFolder
        ttLcInFolders = My.Resources.WorldTexts.wttLcInFolders
        ttUcRemoved = My.Resources.WorldTexts.wttUcRemoved
        ttUcRestored = My.Resources.WorldTexts.wttUcRestored
        ttUcSameNameFolders = My.Resources.WorldTexts.wttUcSameNameFolders
        ttUcMergedInteractively = My.Resources.WorldTexts.wttUcMergedInteractively
        ttUcAddedSuffix = My.Resources.WorldTexts.wttUcAddedSuffix
        ttUcFoldersSuffiErrors = My.Resources.WorldTexts.wttUcFoldersSuffiErrors
        ' Rename report labels. The lower-case and upper-case variants of similar words, such as
        ' ttLcFolder and ttUcRenameFolder, are distinct resources and may differ in more than
        ' their capitalisation.
        ttUcRenameReport = My.Resources.WorldTexts.wttUcRenameReport
        ttLcToRename = My.Resources.WorldTexts.wttLcToRename
        ttUcRenamed = My.Resources.WorldTexts.wttUcRenamed
        ttLcFolder = My.Resources.WorldTexts.wttLcFolder
        ttLcNameConflResolved = My.Resources.WorldTexts.wttLcNameConflResolved
        ttLcNot = My.Resources.WorldTexts.wttLcNot
        ttLcFolderAccesError = My.Resources.WorldTexts.wttLcFolderAccesError
        ttUcDepth = My.Resources.WorldTexts.wttUcDepth
        ttUcFoldersToRename = My.Resources.WorldTexts.wttUcFoldersToRename
        ttUcNotChanged = My.Resources.WorldTexts.wttUcNotChanged
        ttUcNameConflResolved = My.Resources.WorldTexts.wttUcNameConflResolved
        ttUcFoldersAccesErrors = My.Resources.WorldTexts.wttUcFoldersAccesErrors
        ttUcFoldersRenamed = My.Resources.WorldTexts.wttUcFoldersRenamed
        ttUcPaths = My.Resources.WorldTexts.wttUcPaths
        ttUcNoValidTag = My.Resources.WorldTexts.wttUcNoValidTag
        ttUcFilesToRename = My.Resources.WorldTexts.wttUcFilesToRename
        ttLcToMove = My.Resources.WorldTexts.wttLcToMove
        ttUcFilesRenamed = My.Resources.WorldTexts.wttUcFilesRenamed
        ttUcMoved = My.Resources.WorldTexts.wttUcMoved
        ttUcTitleAndFileNameMatchToCheck = My.Resources.WorldTexts.wttUcTitleAndFileNameMatchToCheck
        ttLcFile = My.Resources.WorldTexts.wttLcFile
        ttLcFileAccesError = My.Resources.WorldTexts.wttLcFileAccesError
        ttLcCheck = My.Resources.WorldTexts.wttLcCheck
        ttUcTag = My.Resources.WorldTexts.wttUcTag
        ttLcRequiredTagsOk = My.Resources.WorldTexts.wttLcRequiredTagsOk
        ttLcRequiredTagsMissing = My.Resources.WorldTexts.wttLcRequiredTagsMissing
        ' Tag-related labels read one resource each, copied without added separators.
        ttUcTitle = My.Resources.WorldTexts.wttUcTitle
        ttUcPerformer = My.Resources.WorldTexts.wttUcPerformer
        ttUcAlbum = My.Resources.WorldTexts.wttUcAlbum
        ttUcGenre = My.Resources.WorldTexts.wttUcGenre
        ttUcTrack = My.Resources.WorldTexts.wttUcTrack
        ttUcType = My.Resources.WorldTexts.wttUcType
        ttUcBitRate = My.Resources.WorldTexts.wttUcBitRate
        ttUcSamplingFreq = My.Resources.WorldTexts.wttUcSamplingFreq
        ttUcChannels = My.Resources.WorldTexts.wttUcChannels
        ttUcStartByte = My.Resources.WorldTexts.wttUcStartByte
        ttUcHeader = My.Resources.WorldTexts.wttUcHeader
        ttLcNotRead = My.Resources.WorldTexts.wttLcNotRead
        ttUcOffsetBytes = My.Resources.WorldTexts.wttUcOffsetBytes
        ttUcFileSize = My.Resources.WorldTexts.wttUcFileSize
        ttUcChecktags = My.Resources.WorldTexts.wttUcChecktags
        ttUcTitleNotInFileName = My.Resources.WorldTexts.wttUcTitleNotInFileName
        ttLcNewFileNameSmallThanOriginal = My.Resources.WorldTexts.wttLcNewFileNameSmallThanOriginal
        ttUcMediaType = My.Resources.WorldTexts.wttUcMediaType
        ttUcMatched = My.Resources.WorldTexts.wttUcMatched
        ttLcI_nFolder = My.Resources.WorldTexts.wttLcI_nFolder
        ' Wait and browse texts are kept as separate fields, so joining them is left to the code
        ' that uses them.
        ttUcSs = My.Resources.WorldTexts.wttUcSs
        ttLcPendingTasks = My.Resources.WorldTexts.wttLcPendingTasks
        ttLcPleaseWait = My.Resources.WorldTexts.wttLcPleaseWait
        ttUc_Browse = My.Resources.WorldTexts.wttUc_Browse
        ttUcShowing = My.Resources.WorldTexts.wttUcShowing
        ttUcPreviewing = My.Resources.WorldTexts.wttUcPreviewing
        ttUcPlaying = My.Resources.WorldTexts.wttUcPlaying
        ttUcWindow = My.Resources.WorldTexts.wttUcWindow
        ttUcScreen = My.Resources.WorldTexts.wttUcScreen
        ttUcMode = My.Resources.WorldTexts.wttUcMode
        ttUcKeys = My.Resources.WorldTexts.wttUcKeys
        ' tt15 is a literal and stays "1-5" in every language, unlike the surrounding fields.
        tt15 = "1-5"
        ttUcOn = My.Resources.WorldTexts.wttUcOn
        ttUcWriteTo = My.Resources.WorldTexts.wttUcWriteTo
        ttLcWait = My.Resources.WorldTexts.wttLcWait
        ttUcTop = My.Resources.WorldTexts.wttUcTop
        ttUcSlideShowTime = My.Resources.WorldTexts.wttUcSlideShowTime
        ttUcF12ToShowKeys = My.Resources.WorldTexts.wttUcF12ToShowKeys
        ttUc3dVideos = My.Resources.WorldTexts.wttUc3dVideos
        ttUcPosition = My.Resources.WorldTexts.wttUcPosition
        ttUcZoom = My.Resources.WorldTexts.wttUcZoom
        ttUc3dImages = My.Resources.WorldTexts.wttUc3dImages
        ttUc2d = My.Resources.WorldTexts.wttUc2d
        ' Single-letter texts still come from resources, so their content can vary per language
        ' even though the fields look fixed.
        ttUcT = My.Resources.WorldTexts.wttUcT
        ttUcB = My.Resources.WorldTexts.wttUcB
        ttUcL = My.Resources.WorldTexts.wttUcL
        ttUcR = My.Resources.WorldTexts.wttUcR
        ttUcFit = My.Resources.WorldTexts.wttUcFit
        ttUcGamma = My.Resources.WorldTexts.wttUcGamma
        ttUcContrast = My.Resources.WorldTexts.wttUcContrast
        ttUcStereo = My.Resources.WorldTexts.wttUcStereo
        ttUcXparallax = My.Resources.WorldTexts.wttUcXparallax
        ttUcDuration = My.Resources.WorldTexts.wttUcDuration
        ttUcNowInFolder = My.Resources.WorldTexts.wttUcNowInFolder
        ' ttLcAction and ttLcActions are separate resources, so singular and plural forms are
        ' chosen by the calling code rather than built here.
        ttLcAction = My.Resources.WorldTexts.wttLcAction
        ttLcActions = My.Resources.WorldTexts.wttLcActions
        ttUcSelected = My.Resources.WorldTexts.wttUcSelected
        ttUcRenameFolder = My.Resources.WorldTexts.wttUcRenameFolder
        ttUcConfirm = My.Resources.WorldTexts.wttUcConfirm
        ttLcToDestiFolder = My.Resources.WorldTexts.wttLcToDestiFolder
        ttUcNote = My.Resources.WorldTexts.wttUcNote
        ttUcTheFoldeWillBeMergeWithThe = My.Resources.WorldTexts.wttUcTheFoldeWillBeMergeWithThe
        ttLcSelectedMediaFilesInFolder = My.Resources.WorldTexts.wttLcSelectedMediaFilesInFolder
        ttLcToFolder = My.Resources.WorldTexts.wttLcToFolder
        ttUcFilesSelected = My.Resources.WorldTexts.wttUcFilesSelected
        ttLcSelectedFilesInFolder = My.Resources.WorldTexts.wttLcSelectedFilesInFolder
        ttLcToSelecFilesInFolder = My.Resources.WorldTexts.wttLcToSelecFilesInFolder
        ttUcSelectedFiles = My.Resources.WorldTexts.wttUcSelectedFiles
        ttUcRenameFile = My.Resources.WorldTexts.wttUcRenameFile
        ' Snapshot dialog texts, each a single resource copied as-is.
        ttUcCreateASnapsInHtmlOfThe = My.Resources.WorldTexts.wttUcCreateASnapsInHtmlOfThe
        ttUcFilesTypes = My.Resources.WorldTexts.wttUcFilesTypes
        ttUcTheSnapsWillBeCreatInFolder = My.Resources.WorldTexts.wttUcTheSnapsWillBeCreatInFolder
        ttUcCreateInTheSelecFolder = My.Resources.WorldTexts.wttUcCreateInTheSelecFolder
        ttUcShowOnlyFilesAndFoldeNames = My.Resources.WorldTexts.wttUcShowOnlyFilesAndFoldeNames
        ttUcOverwriteExistSnapshot = My.Resources.WorldTexts.wttUcOverwriteExistSnapshot
        ttUcExcludeSubfoWithoTheSelecFilesTypes = My.Resources.WorldTexts.wttUcExcludeSubfoWithoTheSelecFilesTypes
        ttUcIncludeAllSubfolders = My.Resources.WorldTexts.wttUcIncludeAllSubfolders
        ttUcSnapshot = My.Resources.WorldTexts.wttUcSnapshot
        ttUcTheSnapsCannoBeCreatInSelected = My.Resources.WorldTexts.wttUcTheSnapsCannoBeCreatInSelected
        ttLcMaybeNoWritePermiReadFoldeEtc = My.Resources.WorldTexts.wttLcMaybeNoWritePermiReadFoldeEtc
        ' Four hidden-item labels, with singular and plural, file and folder, each read from its
        ' own resource.
        ttUcHidden_file = My.Resources.WorldTexts.wttUcHidden_file
        ttUcHidden_fold = My.Resources.WorldTexts.wttUcHidden_fold
        ttUcHidden_files = My.Resources.WorldTexts.wttUcHidden_files
        ttUcHidden_folds = My.Resources.WorldTexts.wttUcHidden_folds
        ttUcFoldersList = My.Resources.WorldTexts.wttUcFoldersList
        ' These three are literals, not resource lookups, so they never change with the UI
        ' language.
        ttLcF0 = "f0"
        ttLcF = "f"
        ttLcE = "e"
        ' The last three lookups complete the snapshot texts. Nothing runs after them, so once the
        ' method returns every field it sets holds the new language.
        ttUcFoldersStructure = My.Resources.WorldTexts.wttUcFoldersStructure
        ttUcFolderSnapshot = My.Resources.WorldTexts.wttUcFolderSnapshot
        ttUcOnlyFoldeWithTheSelecFilesTypes = My.Resources.WorldTexts.wttUcOnlyFoldeWithTheSelecFilesTypes
    End Sub

End Class
