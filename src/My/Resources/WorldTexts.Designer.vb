Namespace My.Resources

    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class WorldTexts

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EasyMediaSelection.WorldTexts", GetType(WorldTexts).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '''  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property aaa_text() As String
            Get
                Return ResourceManager.GetString("aaa-text", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcOptionalDestiFoldeForMoveOr() As String
            Get
                Return ResourceManager.GetString("wttdUcOptionalDestiFoldeForMoveOr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcBrowseDropOrPastePathHere() As String
            Get
                Return ResourceManager.GetString("wttdUcBrowseDropOrPastePathHere", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_WriteInFolder() As String
            Get
                Return ResourceManager.GetString("wttdUc_WriteInFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSelectionMoveFileTo() As String
            Get
                Return ResourceManager.GetString("wttdUcSelectionMoveFileTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_Other() As String
            Get
                Return ResourceManager.GetString("wttdUc_Other", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcWea_k() As String
            Get
                Return ResourceManager.GetString("wttdUcWea_k", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcM_edium() As String
            Get
                Return ResourceManager.GetString("wttdUcM_edium", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_Good() As String
            Get
                Return ResourceManager.GetString("wttdUc_Good", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcPlaying() As String
            Get
                Return ResourceManager.GetString("wttdUcPlaying", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_Rename() As String
            Get
                Return ResourceManager.GetString("wttdUc_Rename", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcMedia_SourFolder() As String
            Get
                Return ResourceManager.GetString("wttdUcMedia_SourFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcReadInFolder() As String
            Get
                Return ResourceManager.GetString("wttdUcReadInFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcFoldersOrFilesHere() As String
            Get
                Return ResourceManager.GetString("wttdUcFoldersOrFilesHere", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcBrowse_Folder() As String
            Get
                Return ResourceManager.GetString("wttdUcBrowse_Folder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_BrowseMedia() As String
            Get
                Return ResourceManager.GetString("wttdUc_BrowseMedia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcMediaType() As String
            Get
                Return ResourceManager.GetString("wttdUcMediaType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcP_ages() As String
            Get
                Return ResourceManager.GetString("wttdUcP_ages", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_Pdfs() As String
            Get
                Return ResourceManager.GetString("wttdUc_Pdfs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_Images() As String
            Get
                Return ResourceManager.GetString("wttdUc_Images", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_Videos() As String
            Get
                Return ResourceManager.GetString("wttdUc_Videos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_Musics() As String
            Get
                Return ResourceManager.GetString("wttdUc_Musics", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcDragAndDrop() As String
            Get
                Return ResourceManager.GetString("wttdUcDragAndDrop", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShift() As String
            Get
                Return ResourceManager.GetString("wttUcShift", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrl() As String
            Get
                Return ResourceManager.GetString("wttUcCtrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAlt() As String
            Get
                Return ResourceManager.GetString("wttUcAlt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltgr() As String
            Get
                Return ResourceManager.GetString("wttUcAltgr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcEnter() As String
            Get
                Return ResourceManager.GetString("wttUcEnter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSpace() As String
            Get
                Return ResourceManager.GetString("wttUcSpace", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcIns() As String
            Get
                Return ResourceManager.GetString("wttUcIns", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDel() As String
            Get
                Return ResourceManager.GetString("wttUcDel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcHome() As String
            Get
                Return ResourceManager.GetString("wttUcHome", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcUp() As String
            Get
                Return ResourceManager.GetString("wttUcUp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDown() As String
            Get
                Return ResourceManager.GetString("wttUcDown", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcLeft() As String
            Get
                Return ResourceManager.GetString("wttUcLeft", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRight() As String
            Get
                Return ResourceManager.GetString("wttUcRight", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMedia_SourFolder() As String
            Get
                Return ResourceManager.GetString("wttUcMedia_SourFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcBrowseDropOrPastePathHere() As String
            Get
                Return ResourceManager.GetString("wttUcBrowseDropOrPastePathHere", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOptionalDestiFoldeForMoveOr() As String
            Get
                Return ResourceManager.GetString("wttUcOptionalDestiFoldeForMoveOr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAbout() As String
            Get
                Return ResourceManager.GetString("wttUcAbout", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcVersion() As String
            Get
                Return ResourceManager.GetString("wttUcVersion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheAppToPlayView() As String
            Get
                Return ResourceManager.GetString("wttUcTheAppToPlayView", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOrganize_SelecMedia() As String
            Get
                Return ResourceManager.GetString("wttUcOrganize_SelecMedia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMusicVideo3dVideoImages() As String
            Get
                Return ResourceManager.GetString("wttUcMusicVideo3dVideoImages", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc3dImagePdfsPages_Texts() As String
            Get
                Return ResourceManager.GetString("wttUc3dImagePdfsPages_Texts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFaqs() As String
            Get
                Return ResourceManager.GetString("wttUcFaqs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDonate() As String
            Get
                Return ResourceManager.GetString("wttUcDonate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcWaitPendiTasks() As String
            Get
                Return ResourceManager.GetString("wttUcWaitPendiTasks", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTurnOff() As String
            Get
                Return ResourceManager.GetString("wttUcTurnOff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc3dMode() As String
            Get
                Return ResourceManager.GetString("wttUc3dMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcOnTv() As String
            Get
                Return ResourceManager.GetString("wttLcOnTv", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTurnOn() As String
            Get
                Return ResourceManager.GetString("wttUcTurnOn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcAndPress() As String
            Get
                Return ResourceManager.GetString("wttLcAndPress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSpaceOrEsc() As String
            Get
                Return ResourceManager.GetString("wttUcSpaceOrEsc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcExternalError() As String
            Get
                Return ResourceManager.GetString("wttUcExternalError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAnExterErrorHasOccurred() As String
            Get
                Return ResourceManager.GetString("wttUcAnExterErrorHasOccurred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFileOrFoldeMayBeInaccDamaged() As String
            Get
                Return ResourceManager.GetString("wttUcFileOrFoldeMayBeInaccDamaged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDoubleclickf7OpenExploHereRightclick() As String
            Get
                Return ResourceManager.GetString("wttUcDoubleclickf7OpenExploHereRightclick", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltGrf5SetParenFoldeAs() As String
            Get
                Return ResourceManager.GetString("wttUcAltGrf5SetParenFoldeAs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltGrf6SetFoldeAsStart() As String
            Get
                Return ResourceManager.GetString("wttUcAltGrf6SetFoldeAsStart", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrlclickaltGrf7ShowAllFoldeVs() As String
            Get
                Return ResourceManager.GetString("wttUcCtrlclickaltGrf7ShowAllFoldeVs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltctrlarrowsNavigByLeafFoldeDeepest() As String
            Get
                Return ResourceManager.GetString("wttUcAltctrlarrowsNavigByLeafFoldeDeepest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDoubleclickf8OpenExploHereRightclick() As String
            Get
                Return ResourceManager.GetString("wttUcDoubleclickf8OpenExploHereRightclick", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMiddleclickinsertSwapSourcAndDestiPaths() As String
            Get
                Return ResourceManager.GetString("wttUcMiddleclickinsertSwapSourcAndDestiPaths", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShiftmiddleclickinsertLockCommoPathsCtrlinsert() As String
            Get
                Return ResourceManager.GetString("wttUcShiftmiddleclickinsertLockCommoPathsCtrlinsert", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF4FocusListVsSelecButtons() As String
            Get
                Return ResourceManager.GetString("wttUcF4FocusListVsSelecButtons", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShiftarrowsChangPlaybFlowShifthome() As String
            Get
                Return ResourceManager.GetString("wttUcShiftarrowsChangPlaybFlowShifthome", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrlnNextMediaInPlaybFlow() As String
            Get
                Return ResourceManager.GetString("wttUcCtrlnNextMediaInPlaybFlow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClickctrlrRepeat() As String
            Get
                Return ResourceManager.GetString("wttUcClickctrlrRepeat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMiddleclickctrlsSlideShowCtrl() As String
            Get
                Return ResourceManager.GetString("wttUcMiddleclickctrlsSlideShowCtrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRightclickctrlxShuffFilesCtrl() As String
            Get
                Return ResourceManager.GetString("wttUcRightclickctrlxShuffFilesCtrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClickdotAllMedia() As String
            Get
                Return ResourceManager.GetString("wttUcClickdotAllMedia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRightclickplusMedia3dOnly() As String
            Get
                Return ResourceManager.GetString("wttUcRightclickplusMedia3dOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMiddleclickmultiplyPreviMusicOrVideos() As String
            Get
                Return ResourceManager.GetString("wttUcMiddleclickmultiplyPreviMusicOrVideos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDropFoldeRightSetButtons() As String
            Get
                Return ResourceManager.GetString("wttUcDropFoldeRightSetButtons", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMiddleclickctrlf1ChangAction() As String
            Get
                Return ResourceManager.GetString("wttUcMiddleclickctrlf1ChangAction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClick0UseKeys15AsButtons() As String
            Get
                Return ResourceManager.GetString("wttUcClick0UseKeys15AsButtons", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDivideMoveFileToParenFolder() As String
            Get
                Return ResourceManager.GetString("wttUcDivideMoveFileToParenFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSelectionDisabInShuffModes() As String
            Get
                Return ResourceManager.GetString("wttUcSelectionDisabInShuffModes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRightclickShowWindoSize() As String
            Get
                Return ResourceManager.GetString("wttUcRightclickShowWindoSize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRightclickf3ShowWindoSize() As String
            Get
                Return ResourceManager.GetString("wttUcRightclickf3ShowWindoSize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMiddleclickctrllPlayingshowing() As String
            Get
                Return ResourceManager.GetString("wttUcMiddleclickctrllPlayingshowing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcEnterf3FocusPlayeShift() As String
            Get
                Return ResourceManager.GetString("wttUcEnterf3FocusPlayeShift", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF2Rename() As String
            Get
                Return ResourceManager.GetString("wttUcF2Rename", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShiftenterProperties() As String
            Get
                Return ResourceManager.GetString("wttUcShiftenterProperties", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcEnterOpenInViewer() As String
            Get
                Return ResourceManager.GetString("wttUcEnterOpenInViewer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrlenterOpenInPaint() As String
            Get
                Return ResourceManager.GetString("wttUcCtrlenterOpenInPaint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcEnterf3FocusPdfShift() As String
            Get
                Return ResourceManager.GetString("wttUcEnterf3FocusPdfShift", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrlenterOpenInReader() As String
            Get
                Return ResourceManager.GetString("wttUcCtrlenterOpenInReader", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcEnterf3FocusPageShift() As String
            Get
                Return ResourceManager.GetString("wttUcEnterf3FocusPageShift", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrlenterOpenInWindows() As String
            Get
                Return ResourceManager.GetString("wttUcCtrlenterOpenInWindows", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMiddleclickspacePauseCtrlMute() As String
            Get
                Return ResourceManager.GetString("wttUcMiddleclickspacePauseCtrlMute", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcBStepBackN() As String
            Get
                Return ResourceManager.GetString("wttUcBStepBackN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClickf3FocusPlayeRight() As String
            Get
                Return ResourceManager.GetString("wttUcClickf3FocusPlayeRight", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShiftspacef11FullScreen() As String
            Get
                Return ResourceManager.GetString("wttUcShiftspacef11FullScreen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF3FocusPlayeWheel() As String
            Get
                Return ResourceManager.GetString("wttUcF3FocusPlayeWheel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClickshiftFocusListRight() As String
            Get
                Return ResourceManager.GetString("wttUcClickshiftFocusListRight", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDoubleclickshiftspacef11FullScreen() As String
            Get
                Return ResourceManager.GetString("wttUcDoubleclickshiftspacef11FullScreen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF4TogglPanelF8() As String
            Get
                Return ResourceManager.GetString("wttUcF4TogglPanelF8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrl0ZoomInCtrl() As String
            Get
                Return ResourceManager.GetString("wttUcCtrl0ZoomInCtrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrl2FitPageCtrl() As String
            Get
                Return ResourceManager.GetString("wttUcCtrl2FitPageCtrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMinusShowMediaInfo() As String
            Get
                Return ResourceManager.GetString("wttUcMinusShowMediaInfo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDoubleclickf12CompaMode() As String
            Get
                Return ResourceManager.GetString("wttUcDoubleclickf12CompaMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRightclickshiftf1Menu() As String
            Get
                Return ResourceManager.GetString("wttUcRightclickshiftf1Menu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMiddleclickSlideShowCtrl() As String
            Get
                Return ResourceManager.GetString("wttUcMiddleclickSlideShowCtrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRightclickMenu() As String
            Get
                Return ResourceManager.GetString("wttUcRightclickMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClickctrlf5ctrlleftPreviFolder() As String
            Get
                Return ResourceManager.GetString("wttUcClickctrlf5ctrlleftPreviFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRightclickctrldShuffFolders() As String
            Get
                Return ResourceManager.GetString("wttUcRightclickctrldShuffFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMiddleclickctrlzShuffAll() As String
            Get
                Return ResourceManager.GetString("wttUcMiddleclickctrlzShuffAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClickctrlf6ctrlrightNextFolder() As String
            Get
                Return ResourceManager.GetString("wttUcClickctrlf6ctrlrightNextFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDropMediaHere() As String
            Get
                Return ResourceManager.GetString("wttUcDropMediaHere", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClickf9BrowsMedia() As String
            Get
                Return ResourceManager.GetString("wttUcClickf9BrowsMedia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDropFoldeHere() As String
            Get
                Return ResourceManager.GetString("wttUcDropFoldeHere", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClickshiftf9BrowsFolder() As String
            Get
                Return ResourceManager.GetString("wttUcClickshiftf9BrowsFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClickf1Settings() As String
            Get
                Return ResourceManager.GetString("wttUcClickf1Settings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClickshiftf1Menu() As String
            Get
                Return ResourceManager.GetString("wttUcClickshiftf1Menu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClickf12CompaMode() As String
            Get
                Return ResourceManager.GetString("wttUcClickf12CompaMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRightclickf11Fullscreen() As String
            Get
                Return ResourceManager.GetString("wttUcRightclickf11Fullscreen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrlclickExitWithoSaveState() As String
            Get
                Return ResourceManager.GetString("wttUcCtrlclickExitWithoSaveState", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRightclickExploDocuments() As String
            Get
                Return ResourceManager.GetString("wttUcRightclickExploDocuments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcKeys() As String
            Get
                Return ResourceManager.GetString("wttUcKeys", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc0UseKeys15AsSelection() As String
            Get
                Return ResourceManager.GetString("wttUc0UseKeys15AsSelection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrlF1ChangMovecopyprefix() As String
            Get
                Return ResourceManager.GetString("wttUcCtrlF1ChangMovecopyprefix", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShowMedia3dOnly() As String
            Get
                Return ResourceManager.GetString("wttUcShowMedia3dOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltArrowMoveImage() As String
            Get
                Return ResourceManager.GetString("wttUcAltArrowMoveImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltHomeResetPosition() As String
            Get
                Return ResourceManager.GetString("wttUcAltHomeResetPosition", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltKmZoomInzoOut() As String
            Get
                Return ResourceManager.GetString("wttUcAltKmZoomInzoOut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltLResetZoom() As String
            Get
                Return ResourceManager.GetString("wttUcAltLResetZoom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSpacePauseCtrlMMute() As String
            Get
                Return ResourceManager.GetString("wttUcSpacePauseCtrlMMute", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMNextStillImage() As String
            Get
                Return ResourceManager.GetString("wttUcMNextStillImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcHjPreviFrame() As String
            Get
                Return ResourceManager.GetString("wttUcHjPreviFrame", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcSomeFormaOnly() As String
            Get
                Return ResourceManager.GetString("wttLcSomeFormaOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcXSlow() As String
            Get
                Return ResourceManager.GetString("wttUcXSlow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCNormal() As String
            Get
                Return ResourceManager.GetString("wttUcCNormal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcVFast() As String
            Get
                Return ResourceManager.GetString("wttUcVFast", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrlChangPlaybSpeed() As String
            Get
                Return ResourceManager.GetString("wttUcCtrlChangPlaybSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcBBack5SegsAltgB() As String
            Get
                Return ResourceManager.GetString("wttUcBBack5SegsAltgB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNForwa5SegsAltgN() As String
            Get
                Return ResourceManager.GetString("wttUcNForwa5SegsAltgN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRRestart() As String
            Get
                Return ResourceManager.GetString("wttUcRRestart", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCtrlCTimeCursor() As String
            Get
                Return ResourceManager.GetString("wttUcCtrlCTimeCursor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF1FitcImageToFillScreen() As String
            Get
                Return ResourceManager.GetString("wttUcF1FitcImageToFillScreen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMouseLeftDragOrAltArrowMove() As String
            Get
                Return ResourceManager.GetString("wttUcMouseLeftDragOrAltArrowMove", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMouseMiddlDcliOrAltHomeReset() As String
            Get
                Return ResourceManager.GetString("wttUcMouseMiddlDcliOrAltHomeReset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMouseMiddlDragOrAltKmZoom() As String
            Get
                Return ResourceManager.GetString("wttUcMouseMiddlDragOrAltKmZoom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMouseRightClickOrAltLReset() As String
            Get
                Return ResourceManager.GetString("wttUcMouseRightClickOrAltLReset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMouseLeftDcliCenteOnPointPositionzoom() As String
            Get
                Return ResourceManager.GetString("wttUcMouseLeftDcliCenteOnPointPositionzoom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShiftctrlMouseLeftDragHoldXOr() As String
            Get
                Return ResourceManager.GetString("wttUcShiftctrlMouseLeftDragHoldXOr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltHbChangImageGamma() As String
            Get
                Return ResourceManager.GetString("wttUcAltHbChangImageGamma", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltJnChangImageContrast() As String
            Get
                Return ResourceManager.GetString("wttUcAltJnChangImageContrast", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltGResetImageGammaAndContrast() As String
            Get
                Return ResourceManager.GetString("wttUcAltGResetImageGammaAndContrast", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF3ShowImageIn3dSterPair() As String
            Get
                Return ResourceManager.GetString("wttUcF3ShowImageIn3dSterPair", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF9ShowLeftOrRightCrossed() As String
            Get
                Return ResourceManager.GetString("wttUcF9ShowLeftOrRightCrossed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF10ChangSideOrTopbImages() As String
            Get
                Return ResourceManager.GetString("wttUcF10ChangSideOrTopbImages", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF2ShowSameImageOnLeftAnd() As String
            Get
                Return ResourceManager.GetString("wttUcF2ShowSameImageOnLeftAnd", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF8DisplSideStereOrTopbStereo() As String
            Get
                Return ResourceManager.GetString("wttUcF8DisplSideStereOrTopbStereo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltChangStereXparallax() As String
            Get
                Return ResourceManager.GetString("wttUcAltChangStereXparallax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAltResetStereXparallax() As String
            Get
                Return ResourceManager.GetString("wttUcAltResetStereXparallax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersTimeStampFromSourcFoldeWere() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersTimeStampFromSourcFoldeWere", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersNamesFromSourcFoldeWereCopied() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersNamesFromSourcFoldeWereCopied", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersOnlyInSourcFoldeWereCopied() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersOnlyInSourcFoldeWereCopied", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersTimeStampWereAlsoCopied() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersTimeStampWereAlsoCopied", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersOnlyInDestiFoldeWereDeleted() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersOnlyInDestiFoldeWereDeleted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFileNamesWereCopieFromSourcFolder() As String
            Get
                Return ResourceManager.GetString("wttUcFileNamesWereCopieFromSourcFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNewerTimeStampWereCopieFromSource() As String
            Get
                Return ResourceManager.GetString("wttUcNewerTimeStampWereCopieFromSource", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNewerFilesWereCopieFromSourcFolder() As String
            Get
                Return ResourceManager.GetString("wttUcNewerFilesWereCopieFromSourcFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesOnlyInSourcFoldeWereCopied() As String
            Get
                Return ResourceManager.GetString("wttUcFilesOnlyInSourcFoldeWereCopied", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesOnlyInSourcFoldeWereSearched() As String
            Get
                Return ResourceManager.GetString("wttUcFilesOnlyInSourcFoldeWereSearched", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesOnlyInDestiFoldeWereDeleted() As String
            Get
                Return ResourceManager.GetString("wttUcFilesOnlyInDestiFoldeWereDeleted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSuffixesHaveBeenAddedToDupliName() As String
            Get
                Return ResourceManager.GetString("wttUcSuffixesHaveBeenAddedToDupliName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDuplicateNameFoldeWereMergeInteractively() As String
            Get
                Return ResourceManager.GetString("wttUcDuplicateNameFoldeWereMergeInteractively", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFolderSuffiDupWereRemoved() As String
            Get
                Return ResourceManager.GetString("wttUcFolderSuffiDupWereRemoved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDuplicateFilesWereRestoToTheirOriginal() As String
            Get
                Return ResourceManager.GetString("wttUcDuplicateFilesWereRestoToTheirOriginal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDuplicate() As String
            Get
                Return ResourceManager.GetString("wttUcDuplicate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDuplicates() As String
            Get
                Return ResourceManager.GetString("wttUcDuplicates", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPaths() As String
            Get
                Return ResourceManager.GetString("wttUcPaths", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFiles() As String
            Get
                Return ResourceManager.GetString("wttUcFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAllFiles_() As String
            Get
                Return ResourceManager.GetString("wttUcAllFiles_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAll_() As String
            Get
                Return ResourceManager.GetString("wttUcAll_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAll() As String
            Get
                Return ResourceManager.GetString("wttUcAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMedia() As String
            Get
                Return ResourceManager.GetString("wttUcMedia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMusic() As String
            Get
                Return ResourceManager.GetString("wttUcMusic", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcVideo() As String
            Get
                Return ResourceManager.GetString("wttUcVideo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcImage() As String
            Get
                Return ResourceManager.GetString("wttUcImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPdf() As String
            Get
                Return ResourceManager.GetString("wttUcPdf", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPage() As String
            Get
                Return ResourceManager.GetString("wttUcPage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMusics() As String
            Get
                Return ResourceManager.GetString("wttUcMusics", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcVideos() As String
            Get
                Return ResourceManager.GetString("wttUcVideos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcImages() As String
            Get
                Return ResourceManager.GetString("wttUcImages", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPdfs() As String
            Get
                Return ResourceManager.GetString("wttUcPdfs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPages() As String
            Get
                Return ResourceManager.GetString("wttUcPages", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMove() As String
            Get
                Return ResourceManager.GetString("wttUcMove", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCopy() As String
            Get
                Return ResourceManager.GetString("wttUcCopy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPrefix() As String
            Get
                Return ResourceManager.GetString("wttUcPrefix", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRename() As String
            Get
                Return ResourceManager.GetString("wttUcRename", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCopyNameOf() As String
            Get
                Return ResourceManager.GetString("wttUcCopyNameOf", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFolders() As String
            Get
                Return ResourceManager.GetString("wttUcFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDragToMoveOrCopy() As String
            Get
                Return ResourceManager.GetString("wttUcDragToMoveOrCopy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcLaun_ch() As String
            Get
                Return ResourceManager.GetString("wttUcLaun_ch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc_Expand() As String
            Get
                Return ResourceManager.GetString("wttUc_Expand", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc_Files() As String
            Get
                Return ResourceManager.GetString("wttUc_Files", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcA_ll() As String
            Get
                Return ResourceManager.GetString("wttUcA_ll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMa_tch() As String
            Get
                Return ResourceManager.GetString("wttUcMa_tch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc_Name() As String
            Get
                Return ResourceManager.GetString("wttUc_Name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc_Size() As String
            Get
                Return ResourceManager.GetString("wttUc_Size", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc_Date() As String
            Get
                Return ResourceManager.GetString("wttUc_Date", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSource() As String
            Get
                Return ResourceManager.GetString("wttUcSource", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcExt() As String
            Get
                Return ResourceManager.GetString("wttUcExt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSize() As String
            Get
                Return ResourceManager.GetString("wttUcSize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcModifiedDateUtc() As String
            Get
                Return ResourceManager.GetString("wttUcModifiedDateUtc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDestination() As String
            Get
                Return ResourceManager.GetString("wttUcDestination", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSetAsSource() As String
            Get
                Return ResourceManager.GetString("wttUcSetAsSource", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSetAsDestination() As String
            Get
                Return ResourceManager.GetString("wttUcSetAsDestination", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSnapshotInHtml() As String
            Get
                Return ResourceManager.GetString("wttUcSnapshotInHtml", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcBack() As String
            Get
                Return ResourceManager.GetString("wttUcBack", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNewFolder() As String
            Get
                Return ResourceManager.GetString("wttUcNewFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDelete() As String
            Get
                Return ResourceManager.GetString("wttUcDelete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMoveFolder() As String
            Get
                Return ResourceManager.GetString("wttUcMoveFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCopyFolder() As String
            Get
                Return ResourceManager.GetString("wttUcCopyFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPasteFolder() As String
            Get
                Return ResourceManager.GetString("wttUcPasteFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcBackcolor() As String
            Get
                Return ResourceManager.GetString("wttUcBackcolor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcExplorer() As String
            Get
                Return ResourceManager.GetString("wttUcExplorer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcProperties() As String
            Get
                Return ResourceManager.GetString("wttUcProperties", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcLaunch() As String
            Get
                Return ResourceManager.GetString("wttUcLaunch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSwapPaths() As String
            Get
                Return ResourceManager.GetString("wttUcSwapPaths", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcLockPaths() As String
            Get
                Return ResourceManager.GetString("wttUcLockPaths", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCopyNames() As String
            Get
                Return ResourceManager.GetString("wttUcCopyNames", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPasteNames() As String
            Get
                Return ResourceManager.GetString("wttUcPasteNames", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMoveToNewFolder() As String
            Get
                Return ResourceManager.GetString("wttUcMoveToNewFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPaste() As String
            Get
                Return ResourceManager.GetString("wttUcPaste", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcUndo() As String
            Get
                Return ResourceManager.GetString("wttUcUndo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRedo() As String
            Get
                Return ResourceManager.GetString("wttUcRedo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFind() As String
            Get
                Return ResourceManager.GetString("wttUcFind", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcReplace() As String
            Get
                Return ResourceManager.GetString("wttUcReplace", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCut() As String
            Get
                Return ResourceManager.GetString("wttUcCut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSelectAll() As String
            Get
                Return ResourceManager.GetString("wttUcSelectAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFolders__Files() As String
            Get
                Return ResourceManager.GetString("wttUcFolders__Files", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCompact() As String
            Get
                Return ResourceManager.GetString("wttUcCompact", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAlwaysVisible() As String
            Get
                Return ResourceManager.GetString("wttUcAlwaysVisible", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcHideBorder() As String
            Get
                Return ResourceManager.GetString("wttUcHideBorder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFullscreen() As String
            Get
                Return ResourceManager.GetString("wttUcFullscreen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMediaDetails() As String
            Get
                Return ResourceManager.GetString("wttUcMediaDetails", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTimeStamp() As String
            Get
                Return ResourceManager.GetString("wttUcTimeStamp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcChangeCase() As String
            Get
                Return ResourceManager.GetString("wttUcChangeCase", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcUpperCase() As String
            Get
                Return ResourceManager.GetString("wttUcUpperCase", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcLowerCase() As String
            Get
                Return ResourceManager.GetString("wttUcLowerCase", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcProperCase() As String
            Get
                Return ResourceManager.GetString("wttUcProperCase", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSaveAs() As String
            Get
                Return ResourceManager.GetString("wttUcSaveAs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcWordWrap() As String
            Get
                Return ResourceManager.GetString("wttUcWordWrap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcKeepPosition() As String
            Get
                Return ResourceManager.GetString("wttUcKeepPosition", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSearchBing() As String
            Get
                Return ResourceManager.GetString("wttUcSearchBing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSearchGoogle() As String
            Get
                Return ResourceManager.GetString("wttUcSearchGoogle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMatchCase() As String
            Get
                Return ResourceManager.GetString("wttUcMatchCase", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcWholeWords() As String
            Get
                Return ResourceManager.GetString("wttUcWholeWords", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShowAll() As String
            Get
                Return ResourceManager.GetString("wttUcShowAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcReplaceAll() As String
            Get
                Return ResourceManager.GetString("wttUcReplaceAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTimeCursor() As String
            Get
                Return ResourceManager.GetString("wttUcTimeCursor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPlayPause() As String
            Get
                Return ResourceManager.GetString("wttUcPlayPause", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcStop() As String
            Get
                Return ResourceManager.GetString("wttUcStop", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPlaybackSpeed() As String
            Get
                Return ResourceManager.GetString("wttUcPlaybackSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSlow() As String
            Get
                Return ResourceManager.GetString("wttUcSlow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNormal() As String
            Get
                Return ResourceManager.GetString("wttUcNormal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFast() As String
            Get
                Return ResourceManager.GetString("wttUcFast", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNext() As String
            Get
                Return ResourceManager.GetString("wttUcNext", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPrevious() As String
            Get
                Return ResourceManager.GetString("wttUcPrevious", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNextFolder() As String
            Get
                Return ResourceManager.GetString("wttUcNextFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPreviousFolder() As String
            Get
                Return ResourceManager.GetString("wttUcPreviousFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAlbumArt__Details() As String
            Get
                Return ResourceManager.GetString("wttUcAlbumArt__Details", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMedia3dOnly() As String
            Get
                Return ResourceManager.GetString("wttUcMedia3dOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShowOnly() As String
            Get
                Return ResourceManager.GetString("wttUcShowOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPreviewMode() As String
            Get
                Return ResourceManager.GetString("wttUcPreviewMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPlayback() As String
            Get
                Return ResourceManager.GetString("wttUcPlayback", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcS() As String
            Get
                Return ResourceManager.GetString("wttLcS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcStartingAt() As String
            Get
                Return ResourceManager.GetString("wttUcStartingAt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPlaybackFlow() As String
            Get
                Return ResourceManager.GetString("wttUcPlaybackFlow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFolder() As String
            Get
                Return ResourceManager.GetString("wttUcFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAllFolders() As String
            Get
                Return ResourceManager.GetString("wttUcAllFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcXFiles() As String
            Get
                Return ResourceManager.GetString("wttLcXFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcXFilesByFolder() As String
            Get
                Return ResourceManager.GetString("wttLcXFilesByFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFolderSuffiFilesByFolder() As String
            Get
                Return ResourceManager.GetString("wttUcFolderSuffiFilesByFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRepeat() As String
            Get
                Return ResourceManager.GetString("wttUcRepeat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShuffle() As String
            Get
                Return ResourceManager.GetString("wttUcShuffle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAllAcross() As String
            Get
                Return ResourceManager.GetString("wttUcAllAcross", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersTree() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersTree", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTopFolders() As String
            Get
                Return ResourceManager.GetString("wttUcTopFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSearchYoutube() As String
            Get
                Return ResourceManager.GetString("wttUcSearchYoutube", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSearchInternet() As String
            Get
                Return ResourceManager.GetString("wttUcSearchInternet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcGoogle() As String
            Get
                Return ResourceManager.GetString("wttUcGoogle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcLyricsWithGoogle() As String
            Get
                Return ResourceManager.GetString("wttUcLyricsWithGoogle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcBing() As String
            Get
                Return ResourceManager.GetString("wttUcBing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcLyricsWithBing() As String
            Get
                Return ResourceManager.GetString("wttUcLyricsWithBing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcWikipedia() As String
            Get
                Return ResourceManager.GetString("wttUcWikipedia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcResetZoom() As String
            Get
                Return ResourceManager.GetString("wttUcResetZoom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcResetPan() As String
            Get
                Return ResourceManager.GetString("wttUcResetPan", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcResetGammacontrast() As String
            Get
                Return ResourceManager.GetString("wttUcResetGammacontrast", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSlideShow() As String
            Get
                Return ResourceManager.GetString("wttUcSlideShow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTime() As String
            Get
                Return ResourceManager.GetString("wttUcTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOpenViewerpaint() As String
            Get
                Return ResourceManager.GetString("wttUcOpenViewerpaint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcZoomToFill() As String
            Get
                Return ResourceManager.GetString("wttUcZoomToFill", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcStereo3d() As String
            Get
                Return ResourceManager.GetString("wttUcStereo3d", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSidebyside() As String
            Get
                Return ResourceManager.GetString("wttUcSidebyside", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTopbottom() As String
            Get
                Return ResourceManager.GetString("wttUcTopbottom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDisplay() As String
            Get
                Return ResourceManager.GetString("wttUcDisplay", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSwapLeftRight() As String
            Get
                Return ResourceManager.GetString("wttUcSwapLeftRight", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMonoPair() As String
            Get
                Return ResourceManager.GetString("wttUcMonoPair", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAllMediaTypes() As String
            Get
                Return ResourceManager.GetString("wttUcAllMediaTypes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOrganizeMedia() As String
            Get
                Return ResourceManager.GetString("wttUcOrganizeMedia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFindDuplicates() As String
            Get
                Return ResourceManager.GetString("wttUcFindDuplicates", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSynchronizePaths() As String
            Get
                Return ResourceManager.GetString("wttUcSynchronizePaths", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShowSelecButtons() As String
            Get
                Return ResourceManager.GetString("wttUcShowSelecButtons", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcHideTooltips() As String
            Get
                Return ResourceManager.GetString("wttUcHideTooltips", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMovecopySetOfMedia() As String
            Get
                Return ResourceManager.GetString("wttUcMovecopySetOfMedia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClassifyMediaAs3d() As String
            Get
                Return ResourceManager.GetString("wttUcClassifyMediaAs3d", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClassifyVideoAsGeneric() As String
            Get
                Return ResourceManager.GetString("wttUcClassifyVideoAsGeneric", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAdjustSubtiTime() As String
            Get
                Return ResourceManager.GetString("wttUcAdjustSubtiTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCreateSubti3d() As String
            Get
                Return ResourceManager.GetString("wttUcCreateSubti3d", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcIdiom() As String
            Get
                Return ResourceManager.GetString("wttUcIdiom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSetAsStart() As String
            Get
                Return ResourceManager.GetString("wttUcSetAsStart", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcParentAsStart() As String
            Get
                Return ResourceManager.GetString("wttUcParentAsStart", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOpenInWindows() As String
            Get
                Return ResourceManager.GetString("wttUcOpenInWindows", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOpenInPaint() As String
            Get
                Return ResourceManager.GetString("wttUcOpenInPaint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPause() As String
            Get
                Return ResourceManager.GetString("wttUcPause", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPlay() As String
            Get
                Return ResourceManager.GetString("wttUcPlay", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheMicroEdgeRuntiIsNotInstalled() As String
            Get
                Return ResourceManager.GetString("wttUcTheMicroEdgeRuntiIsNotInstalled", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDoYouWantToInstaItNow() As String
            Get
                Return ResourceManager.GetString("wttUcDoYouWantToInstaItNow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcInstallMsEdgeRuntime() As String
            Get
                Return ResourceManager.GetString("wttUcInstallMsEdgeRuntime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcThereArePendiTasksRunniYet() As String
            Get
                Return ResourceManager.GetString("wttUcThereArePendiTasksRunniYet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesCanBeLostPermaIfClosed() As String
            Get
                Return ResourceManager.GetString("wttUcFilesCanBeLostPermaIfClosed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcConfirmClose() As String
            Get
                Return ResourceManager.GetString("wttUcConfirmClose", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClose() As String
            Get
                Return ResourceManager.GetString("wttUcClose", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF() As String
            Get
                Return ResourceManager.GetString("wttUcF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSelect() As String
            Get
                Return ResourceManager.GetString("wttUcSelect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSelectADestiFoldeFor() As String
            Get
                Return ResourceManager.GetString("wttUcSelectADestiFoldeFor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcOrPasteAPathOnTextBox() As String
            Get
                Return ResourceManager.GetString("wttLcOrPasteAPathOnTextBox", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSettings() As String
            Get
                Return ResourceManager.GetString("wttUcSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSelectionMoveFileTo() As String
            Get
                Return ResourceManager.GetString("wttUcSelectionMoveFileTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSelectionCopyFileTo() As String
            Get
                Return ResourceManager.GetString("wttUcSelectionCopyFileTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSelectionPutPrefiIn() As String
            Get
                Return ResourceManager.GetString("wttUcSelectionPutPrefiIn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc_ButtonsOrKeys1To5() As String
            Get
                Return ResourceManager.GetString("wttUc_ButtonsOrKeys1To5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcInvalidMedia() As String
            Get
                Return ResourceManager.GetString("wttUcInvalidMedia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcInvalidFile() As String
            Get
                Return ResourceManager.GetString("wttUcInvalidFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcInvalidPdf() As String
            Get
                Return ResourceManager.GetString("wttUcInvalidPdf", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcUrl() As String
            Get
                Return ResourceManager.GetString("wttUcUrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcInvalidUrl() As String
            Get
                Return ResourceManager.GetString("wttUcInvalidUrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcLines() As String
            Get
                Return ResourceManager.GetString("wttUcLines", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcInvalidText() As String
            Get
                Return ResourceManager.GetString("wttUcInvalidText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSaveChang() As String
            Get
                Return ResourceManager.GetString("wttUcSaveChang", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSaveFile() As String
            Get
                Return ResourceManager.GetString("wttUcSaveFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCannotPerfoTheRequeOperation() As String
            Get
                Return ResourceManager.GetString("wttUcCannotPerfoTheRequeOperation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSaveTextAs() As String
            Get
                Return ResourceManager.GetString("wttUcSaveTextAs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOriginal() As String
            Get
                Return ResourceManager.GetString("wttUcOriginal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAFileWithTheSameNameAlready() As String
            Get
                Return ResourceManager.GetString("wttUcAFileWithTheSameNameAlready", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDoYouWantToReplaIt() As String
            Get
                Return ResourceManager.GetString("wttUcDoYouWantToReplaIt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesByFolder() As String
            Get
                Return ResourceManager.GetString("wttUcFilesByFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheActioCannoBeUndone() As String
            Get
                Return ResourceManager.GetString("wttUcTheActioCannoBeUndone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheFilesOrFoldeWereModifOr() As String
            Get
                Return ResourceManager.GetString("wttUcTheFilesOrFoldeWereModifOr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheExistFileWillBePermaDeleted() As String
            Get
                Return ResourceManager.GetString("wttUcTheExistFileWillBePermaDeleted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("wttUcCannotBeUndone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcConfirmOverw() As String
            Get
                Return ResourceManager.GetString("wttUcConfirmOverw", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheFileCannoBeOverwrited() As String
            Get
                Return ResourceManager.GetString("wttUcTheFileCannoBeOverwrited", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheFoldeCannoBeCreated() As String
            Get
                Return ResourceManager.GetString("wttUcTheFoldeCannoBeCreated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcLocked() As String
            Get
                Return ResourceManager.GetString("wttUcLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcOnlyFromSourcToDestiFolder() As String
            Get
                Return ResourceManager.GetString("wttLcOnlyFromSourcToDestiFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOk() As String
            Get
                Return ResourceManager.GetString("wttUcOk", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToSubfolder() As String
            Get
                Return ResourceManager.GetString("wttLcToSubfolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShiftOk() As String
            Get
                Return ResourceManager.GetString("wttUcShiftOk", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc3d() As String
            Get
                Return ResourceManager.GetString("wttUc3d", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMovedFiles() As String
            Get
                Return ResourceManager.GetString("wttUcMovedFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCopiedFiles() As String
            Get
                Return ResourceManager.GetString("wttUcCopiedFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClassifyVideoAsGenerIsToAdd() As String
            Get
                Return ResourceManager.GetString("wttUcClassifyVideoAsGenerIsToAdd", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRenameAllVideoFilesInSourcFolder() As String
            Get
                Return ResourceManager.GetString("wttUcRenameAllVideoFilesInSourcFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcReverseRename() As String
            Get
                Return ResourceManager.GetString("wttUcReverseRename", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClassifyMediaAs3dIsToAdjust() As String
            Get
                Return ResourceManager.GetString("wttUcClassifyMediaAs3dIsToAdjust", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcYes() As String
            Get
                Return ResourceManager.GetString("wttUcYes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRenameMediaInSourcFoldeAs3d() As String
            Get
                Return ResourceManager.GetString("wttUcRenameMediaInSourcFoldeAs3d", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNo() As String
            Get
                Return ResourceManager.GetString("wttUcNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRenameOnlyImageFrom() As String
            Get
                Return ResourceManager.GetString("wttUcRenameOnlyImageFrom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcTo() As String
            Get
                Return ResourceManager.GetString("wttLcTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShiftYesno() As String
            Get
                Return ResourceManager.GetString("wttUcShiftYesno", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcClassify3dMediaFiles() As String
            Get
                Return ResourceManager.GetString("wttUcClassify3dMediaFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRenamedFiles() As String
            Get
                Return ResourceManager.GetString("wttUcRenamedFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRenamedVideos() As String
            Get
                Return ResourceManager.GetString("wttUcRenamedVideos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTb() As String
            Get
                Return ResourceManager.GetString("wttUcTb", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSbs() As String
            Get
                Return ResourceManager.GetString("wttUcSbs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDestinationFolder() As String
            Get
                Return ResourceManager.GetString("wttUcDestinationFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSourceFolder() As String
            Get
                Return ResourceManager.GetString("wttUcSourceFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAdjustSubtiTimeIsToApplyA() As String
            Get
                Return ResourceManager.GetString("wttUcAdjustSubtiTimeIsToApplyA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcApplyATimeOffseOnSelecSrt() As String
            Get
                Return ResourceManager.GetString("wttUcApplyATimeOffseOnSelecSrt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToApply() As String
            Get
                Return ResourceManager.GetString("wttLcToApply", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShiftYes() As String
            Get
                Return ResourceManager.GetString("wttUcShiftYes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShiftNo() As String
            Get
                Return ResourceManager.GetString("wttUcShiftNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcIfFileAlreaHasAnOffseThe() As String
            Get
                Return ResourceManager.GetString("wttUcIfFileAlreaHasAnOffseThe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheNewSrtFileWillBeCreated() As String
            Get
                Return ResourceManager.GetString("wttUcTheNewSrtFileWillBeCreated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCreatedSubtiWithTimeOffset() As String
            Get
                Return ResourceManager.GetString("wttUcCreatedSubtiWithTimeOffset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCreateSubti3dIsToGenerNew() As String
            Get
                Return ResourceManager.GetString("wttUcCreateSubti3dIsToGenerNew", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCreateSubti3dFromSrtFilesIn() As String
            Get
                Return ResourceManager.GetString("wttUcCreateSubti3dFromSrtFilesIn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFormatSidebyside() As String
            Get
                Return ResourceManager.GetString("wttUcFormatSidebyside", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFormatTopbottom() As String
            Get
                Return ResourceManager.GetString("wttUcFormatTopbottom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheNewSrtFilesWillBeCreated() As String
            Get
                Return ResourceManager.GetString("wttUcTheNewSrtFilesWillBeCreated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcReadSubtiFiles() As String
            Get
                Return ResourceManager.GetString("wttUcReadSubtiFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCreated3dSubtitles() As String
            Get
                Return ResourceManager.GetString("wttUcCreated3dSubtitles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAllFiles() As String
            Get
                Return ResourceManager.GetString("wttUcAllFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSynchronizePathsReport() As String
            Get
                Return ResourceManager.GetString("wttUcSynchronizePathsReport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersOnlyInSourcFolder() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersOnlyInSourcFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersOnlyInDestiFolder() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersOnlyInDestiFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesOnlyInSourcFolder() As String
            Get
                Return ResourceManager.GetString("wttUcFilesOnlyInSourcFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesOnlyInDestiFolder() As String
            Get
                Return ResourceManager.GetString("wttUcFilesOnlyInDestiFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcSameName() As String
            Get
                Return ResourceManager.GetString("wttLcSameName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcSimilarNameOrCaseDifferent() As String
            Get
                Return ResourceManager.GetString("wttLcSimilarNameOrCaseDifferent", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNoMatch() As String
            Get
                Return ResourceManager.GetString("wttLcNoMatch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotRenamFoldeAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcNotRenamFoldeAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotCopieFoldeAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcNotCopieFoldeAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcTimeStampNotCopieFoldeAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcTimeStampNotCopieFoldeAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotDeletFoldeAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcNotDeletFoldeAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotCreatFoldeAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcNotCreatFoldeAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPathIn() As String
            Get
                Return ResourceManager.GetString("wttUcPathIn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPathOut() As String
            Get
                Return ResourceManager.GetString("wttUcPathOut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPreviewOnly() As String
            Get
                Return ResourceManager.GetString("wttUcPreviewOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNoFoldeToMatch() As String
            Get
                Return ResourceManager.GetString("wttUcNoFoldeToMatch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcName() As String
            Get
                Return ResourceManager.GetString("wttUcName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOrig() As String
            Get
                Return ResourceManager.GetString("wttUcOrig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDest() As String
            Get
                Return ResourceManager.GetString("wttUcDest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToRenamInDestiFolder() As String
            Get
                Return ResourceManager.GetString("wttLcToRenamInDestiFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToCopyFoldeStrucOnlyToDestination() As String
            Get
                Return ResourceManager.GetString("wttLcToCopyFoldeStrucOnlyToDestination", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToCopyFoldeAndItsFilesTo() As String
            Get
                Return ResourceManager.GetString("wttLcToCopyFoldeAndItsFilesTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToDeletInDestiFolder() As String
            Get
                Return ResourceManager.GetString("wttLcToDeletInDestiFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSummaryOfFoldeMatches() As String
            Get
                Return ResourceManager.GetString("wttUcSummaryOfFoldeMatches", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersRenamErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersRenamErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersCopyErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersCopyErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersCreatErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersCreatErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersTimeStampCopyErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersTimeStampCopyErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersDeletErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersDeletErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcDuplicateFile() As String
            Get
                Return ResourceManager.GetString("wttLcDuplicateFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcPossibleDupliFileSameSizeAndModified() As String
            Get
                Return ResourceManager.GetString("wttLcPossibleDupliFileSameSizeAndModified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcOlderAndNewerFile() As String
            Get
                Return ResourceManager.GetString("wttLcOlderAndNewerFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcOlderAndNewerFileSameSize() As String
            Get
                Return ResourceManager.GetString("wttLcOlderAndNewerFileSameSize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotRenamFileAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcNotRenamFileAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotCopieFileAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcNotCopieFileAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcTimeStampNotCopieFileAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcTimeStampNotCopieFileAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotDeletFileAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcNotDeletFileAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotFoundInParenFolder() As String
            Get
                Return ResourceManager.GetString("wttLcNotFoundInParenFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPathsIn() As String
            Get
                Return ResourceManager.GetString("wttUcPathsIn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPathsOut() As String
            Get
                Return ResourceManager.GetString("wttUcPathsOut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPathsMatched() As String
            Get
                Return ResourceManager.GetString("wttUcPathsMatched", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMatch() As String
            Get
                Return ResourceManager.GetString("wttUcMatch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDatetimeutc() As String
            Get
                Return ResourceManager.GetString("wttUcDatetimeutc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToCopyFileNamesToDestiFolder() As String
            Get
                Return ResourceManager.GetString("wttLcToCopyFileNamesToDestiFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToCopyNewerFilesTimeStampTo() As String
            Get
                Return ResourceManager.GetString("wttLcToCopyNewerFilesTimeStampTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToCopyNewerFilesToDestiFolder() As String
            Get
                Return ResourceManager.GetString("wttLcToCopyNewerFilesToDestiFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToTryToMoveFromParenFolder() As String
            Get
                Return ResourceManager.GetString("wttLcToTryToMoveFromParenFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToCopyToDestiFolder() As String
            Get
                Return ResourceManager.GetString("wttLcToCopyToDestiFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSummaryOfFilesMatches() As String
            Get
                Return ResourceManager.GetString("wttUcSummaryOfFilesMatches", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesRenamErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFilesRenamErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesCopyErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFilesCopyErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesNotInParent() As String
            Get
                Return ResourceManager.GetString("wttUcFilesNotInParent", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesTimeStampCopyErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFilesTimeStampCopyErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesDeletErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFilesDeletErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNoFilesMatched() As String
            Get
                Return ResourceManager.GetString("wttUcNoFilesMatched", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcGlobalStatistics() As String
            Get
                Return ResourceManager.GetString("wttUcGlobalStatistics", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesIn() As String
            Get
                Return ResourceManager.GetString("wttUcFilesIn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesOut() As String
            Get
                Return ResourceManager.GetString("wttUcFilesOut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersInSourcFolder() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersInSourcFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersInDestiFolder() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersInDestiFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcInSourcFolder() As String
            Get
                Return ResourceManager.GetString("wttLcInSourcFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcInDestiFolder() As String
            Get
                Return ResourceManager.GetString("wttLcInDestiFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMatchedFolders() As String
            Get
                Return ResourceManager.GetString("wttUcMatchedFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSimilarNameFolders() As String
            Get
                Return ResourceManager.GetString("wttUcSimilarNameFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNoFoldeOfInterMatched() As String
            Get
                Return ResourceManager.GetString("wttUcNoFoldeOfInterMatched", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMatchedPaths() As String
            Get
                Return ResourceManager.GetString("wttUcMatchedPaths", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMatchedFilesInMatchPaths() As String
            Get
                Return ResourceManager.GetString("wttUcMatchedFilesInMatchPaths", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSameSizeAndModifDateSimilName() As String
            Get
                Return ResourceManager.GetString("wttUcSameSizeAndModifDateSimilName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSameSizeAndModifDateDiffeName() As String
            Get
                Return ResourceManager.GetString("wttUcSameSizeAndModifDateDiffeName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSameSizeSameName() As String
            Get
                Return ResourceManager.GetString("wttUcSameSizeSameName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSameSizeSimilName() As String
            Get
                Return ResourceManager.GetString("wttUcSameSizeSimilName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSameNameOnly() As String
            Get
                Return ResourceManager.GetString("wttUcSameNameOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNoFilesOfInterMatched() As String
            Get
                Return ResourceManager.GetString("wttUcNoFilesOfInterMatched", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSelectedProceOptioWereApplied() As String
            Get
                Return ResourceManager.GetString("wttUcSelectedProceOptioWereApplied", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcReportSavedInDocuments() As String
            Get
                Return ResourceManager.GetString("wttUcReportSavedInDocuments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDuplicatesReport() As String
            Get
                Return ResourceManager.GetString("wttUcDuplicatesReport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToRemovSuffix() As String
            Get
                Return ResourceManager.GetString("wttLcToRemovSuffix", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToRestoDupliFilesToOrigiFolders() As String
            Get
                Return ResourceManager.GetString("wttLcToRestoDupliFilesToOrigiFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcSuffixNotAddedFoldeAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcSuffixNotAddedFoldeAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcSuffixNotRemovFoldeAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcSuffixNotRemovFoldeAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotRestoFoldeAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcNotRestoFoldeAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotMergeCanceByUser() As String
            Get
                Return ResourceManager.GetString("wttLcNotMergeCanceByUser", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotMergeFoldeAlreaMergeOrName() As String
            Get
                Return ResourceManager.GetString("wttLcNotMergeFoldeAlreaMergeOrName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotMergeFoldeAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcNotMergeFoldeAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNoFoldeToProceDuplicates() As String
            Get
                Return ResourceManager.GetString("wttUcNoFoldeToProceDuplicates", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToMergeInteractively() As String
            Get
                Return ResourceManager.GetString("wttLcToMergeInteractively", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToAddSuffix() As String
            Get
                Return ResourceManager.GetString("wttLcToAddSuffix", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSuffixesDuplicate() As String
            Get
                Return ResourceManager.GetString("wttUcSuffixesDuplicate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDuplicateFilesFolders() As String
            Get
                Return ResourceManager.GetString("wttUcDuplicateFilesFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToRemovSuffixes() As String
            Get
                Return ResourceManager.GetString("wttLcToRemovSuffixes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToRestoToOrigiFolders() As String
            Get
                Return ResourceManager.GetString("wttLcToRestoToOrigiFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSummaryOfDupliFolders() As String
            Get
                Return ResourceManager.GetString("wttUcSummaryOfDupliFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersMergeErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersMergeErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDuplicateFilesRestoErrors() As String
            Get
                Return ResourceManager.GetString("wttUcDuplicateFilesRestoErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCanceled() As String
            Get
                Return ResourceManager.GetString("wttUcCanceled", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcPossibleDupliFile() As String
            Get
                Return ResourceManager.GetString("wttLcPossibleDupliFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcSize() As String
            Get
                Return ResourceManager.GetString("wttLcSize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcOldernewer() As String
            Get
                Return ResourceManager.GetString("wttLcOldernewer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotMovedFileAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcNotMovedFileAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDate() As String
            Get
                Return ResourceManager.GetString("wttUcDate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNameOnly() As String
            Get
                Return ResourceManager.GetString("wttUcNameOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPath() As String
            Get
                Return ResourceManager.GetString("wttUcPath", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSince() As String
            Get
                Return ResourceManager.GetString("wttUcSince", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcUntil() As String
            Get
                Return ResourceManager.GetString("wttUcUntil", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesDates() As String
            Get
                Return ResourceManager.GetString("wttUcFilesDates", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNoFilesToProceDuplicates() As String
            Get
                Return ResourceManager.GetString("wttUcNoFilesToProceDuplicates", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToMoveToFolders() As String
            Get
                Return ResourceManager.GetString("wttLcToMoveToFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMovedToFolders() As String
            Get
                Return ResourceManager.GetString("wttUcMovedToFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcSameSize() As String
            Get
                Return ResourceManager.GetString("wttLcSameSize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcDifferentSize() As String
            Get
                Return ResourceManager.GetString("wttLcDifferentSize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSummaryOfDupliFiles() As String
            Get
                Return ResourceManager.GetString("wttUcSummaryOfDupliFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDuplicateFiles() As String
            Get
                Return ResourceManager.GetString("wttUcDuplicateFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSameSizeAndModifDate() As String
            Get
                Return ResourceManager.GetString("wttUcSameSizeAndModifDate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSameSizeSameOrSimilName() As String
            Get
                Return ResourceManager.GetString("wttUcSameSizeSameOrSimilName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesAccesErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFilesAccesErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNewer() As String
            Get
                Return ResourceManager.GetString("wttUcNewer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOlder() As String
            Get
                Return ResourceManager.GetString("wttUcOlder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcInteractivelyMergeSameNameFolders() As String
            Get
                Return ResourceManager.GetString("wttUcInteractivelyMergeSameNameFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcInteractivelyMergeSimilNameFolders() As String
            Get
                Return ResourceManager.GetString("wttUcInteractivelyMergeSimilNameFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDoYouWantToInterConfiAll() As String
            Get
                Return ResourceManager.GetString("wttUcDoYouWantToInterConfiAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersMergeAndFilesReplacement() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersMergeAndFilesReplacement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOnlyFilesReplacement() As String
            Get
                Return ResourceManager.GetString("wttUcOnlyFilesReplacement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMergeDupliFolders() As String
            Get
                Return ResourceManager.GetString("wttUcMergeDupliFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcConfirmMergeFolder() As String
            Get
                Return ResourceManager.GetString("wttUcConfirmMergeFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcWithExistFolder() As String
            Get
                Return ResourceManager.GetString("wttLcWithExistFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMergeFolder() As String
            Get
                Return ResourceManager.GetString("wttUcMergeFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTotalFolders() As String
            Get
                Return ResourceManager.GetString("wttUcTotalFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcInFolder() As String
            Get
                Return ResourceManager.GetString("wttLcInFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcInFolders() As String
            Get
                Return ResourceManager.GetString("wttLcInFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRemoved() As String
            Get
                Return ResourceManager.GetString("wttUcRemoved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRestored() As String
            Get
                Return ResourceManager.GetString("wttUcRestored", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSameNameFolders() As String
            Get
                Return ResourceManager.GetString("wttUcSameNameFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMergedInteractively() As String
            Get
                Return ResourceManager.GetString("wttUcMergedInteractively", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAddedSuffix() As String
            Get
                Return ResourceManager.GetString("wttUcAddedSuffix", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersSuffiErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersSuffiErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRenameReport() As String
            Get
                Return ResourceManager.GetString("wttUcRenameReport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToRename() As String
            Get
                Return ResourceManager.GetString("wttLcToRename", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRenamed() As String
            Get
                Return ResourceManager.GetString("wttUcRenamed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcFolder() As String
            Get
                Return ResourceManager.GetString("wttLcFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNameConflResolved() As String
            Get
                Return ResourceManager.GetString("wttLcNameConflResolved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNot() As String
            Get
                Return ResourceManager.GetString("wttLcNot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcFolderAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcFolderAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDepth() As String
            Get
                Return ResourceManager.GetString("wttUcDepth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersToRename() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersToRename", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNotChanged() As String
            Get
                Return ResourceManager.GetString("wttUcNotChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNameConflResolved() As String
            Get
                Return ResourceManager.GetString("wttUcNameConflResolved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersAccesErrors() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersAccesErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersRenamed() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersRenamed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNoValidTag() As String
            Get
                Return ResourceManager.GetString("wttUcNoValidTag", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesToRename() As String
            Get
                Return ResourceManager.GetString("wttUcFilesToRename", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToMove() As String
            Get
                Return ResourceManager.GetString("wttLcToMove", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesRenamed() As String
            Get
                Return ResourceManager.GetString("wttUcFilesRenamed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMoved() As String
            Get
                Return ResourceManager.GetString("wttUcMoved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTitleAndFileNameMatchToCheck() As String
            Get
                Return ResourceManager.GetString("wttUcTitleAndFileNameMatchToCheck", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcFile() As String
            Get
                Return ResourceManager.GetString("wttLcFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcFileAccesError() As String
            Get
                Return ResourceManager.GetString("wttLcFileAccesError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcCheck() As String
            Get
                Return ResourceManager.GetString("wttLcCheck", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTag() As String
            Get
                Return ResourceManager.GetString("wttUcTag", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcRequiredTagsOk() As String
            Get
                Return ResourceManager.GetString("wttLcRequiredTagsOk", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcRequiredTagsMissing() As String
            Get
                Return ResourceManager.GetString("wttLcRequiredTagsMissing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTitle() As String
            Get
                Return ResourceManager.GetString("wttUcTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPerformer() As String
            Get
                Return ResourceManager.GetString("wttUcPerformer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcAlbum() As String
            Get
                Return ResourceManager.GetString("wttUcAlbum", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcGenre() As String
            Get
                Return ResourceManager.GetString("wttUcGenre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTrack() As String
            Get
                Return ResourceManager.GetString("wttUcTrack", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcType() As String
            Get
                Return ResourceManager.GetString("wttUcType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcBitRate() As String
            Get
                Return ResourceManager.GetString("wttUcBitRate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSamplingFreq() As String
            Get
                Return ResourceManager.GetString("wttUcSamplingFreq", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcChannels() As String
            Get
                Return ResourceManager.GetString("wttUcChannels", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcStartByte() As String
            Get
                Return ResourceManager.GetString("wttUcStartByte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcHeader() As String
            Get
                Return ResourceManager.GetString("wttUcHeader", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNotRead() As String
            Get
                Return ResourceManager.GetString("wttLcNotRead", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOffsetBytes() As String
            Get
                Return ResourceManager.GetString("wttUcOffsetBytes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFileSize() As String
            Get
                Return ResourceManager.GetString("wttUcFileSize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcChecktags() As String
            Get
                Return ResourceManager.GetString("wttUcChecktags", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTitleNotInFileName() As String
            Get
                Return ResourceManager.GetString("wttUcTitleNotInFileName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcNewFileNameSmallThanOriginal() As String
            Get
                Return ResourceManager.GetString("wttLcNewFileNameSmallThanOriginal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMediaType() As String
            Get
                Return ResourceManager.GetString("wttUcMediaType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMatched() As String
            Get
                Return ResourceManager.GetString("wttUcMatched", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcI_nFolder() As String
            Get
                Return ResourceManager.GetString("wttLcI_nFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSs() As String
            Get
                Return ResourceManager.GetString("wttUcSs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcPendingTasks() As String
            Get
                Return ResourceManager.GetString("wttLcPendingTasks", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcPleaseWait() As String
            Get
                Return ResourceManager.GetString("wttLcPleaseWait", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc_Browse() As String
            Get
                Return ResourceManager.GetString("wttUc_Browse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShowing() As String
            Get
                Return ResourceManager.GetString("wttUcShowing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPreviewing() As String
            Get
                Return ResourceManager.GetString("wttUcPreviewing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPlaying() As String
            Get
                Return ResourceManager.GetString("wttUcPlaying", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcWindow() As String
            Get
                Return ResourceManager.GetString("wttUcWindow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcScreen() As String
            Get
                Return ResourceManager.GetString("wttUcScreen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcMode() As String
            Get
                Return ResourceManager.GetString("wttUcMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOn() As String
            Get
                Return ResourceManager.GetString("wttUcOn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcWriteTo() As String
            Get
                Return ResourceManager.GetString("wttUcWriteTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcWait() As String
            Get
                Return ResourceManager.GetString("wttLcWait", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTop() As String
            Get
                Return ResourceManager.GetString("wttUcTop", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSlideShowTime() As String
            Get
                Return ResourceManager.GetString("wttUcSlideShowTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcF12ToShowKeys() As String
            Get
                Return ResourceManager.GetString("wttUcF12ToShowKeys", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc3dVideos() As String
            Get
                Return ResourceManager.GetString("wttUc3dVideos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcPosition() As String
            Get
                Return ResourceManager.GetString("wttUcPosition", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcZoom() As String
            Get
                Return ResourceManager.GetString("wttUcZoom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc3dImages() As String
            Get
                Return ResourceManager.GetString("wttUc3dImages", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc2d() As String
            Get
                Return ResourceManager.GetString("wttUc2d", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcT() As String
            Get
                Return ResourceManager.GetString("wttUcT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcB() As String
            Get
                Return ResourceManager.GetString("wttUcB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcL() As String
            Get
                Return ResourceManager.GetString("wttUcL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcR() As String
            Get
                Return ResourceManager.GetString("wttUcR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFit() As String
            Get
                Return ResourceManager.GetString("wttUcFit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcGamma() As String
            Get
                Return ResourceManager.GetString("wttUcGamma", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcContrast() As String
            Get
                Return ResourceManager.GetString("wttUcContrast", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcStereo() As String
            Get
                Return ResourceManager.GetString("wttUcStereo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcXparallax() As String
            Get
                Return ResourceManager.GetString("wttUcXparallax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcDuration() As String
            Get
                Return ResourceManager.GetString("wttUcDuration", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNowInFolder() As String
            Get
                Return ResourceManager.GetString("wttUcNowInFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcAction() As String
            Get
                Return ResourceManager.GetString("wttLcAction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcActions() As String
            Get
                Return ResourceManager.GetString("wttLcActions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSelected() As String
            Get
                Return ResourceManager.GetString("wttUcSelected", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRenameFolder() As String
            Get
                Return ResourceManager.GetString("wttUcRenameFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcConfirm() As String
            Get
                Return ResourceManager.GetString("wttUcConfirm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToDestiFolder() As String
            Get
                Return ResourceManager.GetString("wttLcToDestiFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcNote() As String
            Get
                Return ResourceManager.GetString("wttUcNote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheFoldeWillBeMergeWithThe() As String
            Get
                Return ResourceManager.GetString("wttUcTheFoldeWillBeMergeWithThe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcSelectedMediaFilesInFolder() As String
            Get
                Return ResourceManager.GetString("wttLcSelectedMediaFilesInFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToFolder() As String
            Get
                Return ResourceManager.GetString("wttLcToFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesSelected() As String
            Get
                Return ResourceManager.GetString("wttUcFilesSelected", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcSelectedFilesInFolder() As String
            Get
                Return ResourceManager.GetString("wttLcSelectedFilesInFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcToSelecFilesInFolder() As String
            Get
                Return ResourceManager.GetString("wttLcToSelecFilesInFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSelectedFiles() As String
            Get
                Return ResourceManager.GetString("wttUcSelectedFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcRenameFile() As String
            Get
                Return ResourceManager.GetString("wttUcRenameFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCreateASnapsInHtmlOfThe() As String
            Get
                Return ResourceManager.GetString("wttUcCreateASnapsInHtmlOfThe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFilesTypes() As String
            Get
                Return ResourceManager.GetString("wttUcFilesTypes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheSnapsWillBeCreatInFolder() As String
            Get
                Return ResourceManager.GetString("wttUcTheSnapsWillBeCreatInFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCreateInTheSelecFolder() As String
            Get
                Return ResourceManager.GetString("wttUcCreateInTheSelecFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcShowOnlyFilesAndFoldeNames() As String
            Get
                Return ResourceManager.GetString("wttUcShowOnlyFilesAndFoldeNames", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOverwriteExistSnapshot() As String
            Get
                Return ResourceManager.GetString("wttUcOverwriteExistSnapshot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcExcludeSubfoWithoTheSelecFilesTypes() As String
            Get
                Return ResourceManager.GetString("wttUcExcludeSubfoWithoTheSelecFilesTypes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcIncludeAllSubfolders() As String
            Get
                Return ResourceManager.GetString("wttUcIncludeAllSubfolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcSnapshot() As String
            Get
                Return ResourceManager.GetString("wttUcSnapshot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheSnapsCannoBeCreatInSelected() As String
            Get
                Return ResourceManager.GetString("wttUcTheSnapsCannoBeCreatInSelected", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcMaybeNoWritePermiReadFoldeEtc() As String
            Get
                Return ResourceManager.GetString("wttLcMaybeNoWritePermiReadFoldeEtc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcHidden_file() As String
            Get
                Return ResourceManager.GetString("wttUcHidden_file", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcHidden_fold() As String
            Get
                Return ResourceManager.GetString("wttUcHidden_fold", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcHidden_files() As String
            Get
                Return ResourceManager.GetString("wttUcHidden_files", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcHidden_folds() As String
            Get
                Return ResourceManager.GetString("wttUcHidden_folds", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersList() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFoldersStructure() As String
            Get
                Return ResourceManager.GetString("wttUcFoldersStructure", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcFolderSnapshot() As String
            Get
                Return ResourceManager.GetString("wttUcFolderSnapshot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOnlyFoldeWithTheSelecFilesTypes() As String
            Get
                Return ResourceManager.GetString("wttUcOnlyFoldeWithTheSelecFilesTypes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcChange_FocuToFilesListAfterDo() As String
            Get
                Return ResourceManager.GetString("wttdUcChange_FocuToFilesListAfterDo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcActionToDoWithTheSelecButtons() As String
            Get
                Return ResourceManager.GetString("wttdUcActionToDoWithTheSelecButtons", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcPut_PrefInFileName() As String
            Get
                Return ResourceManager.GetString("wttdUcPut_PrefInFileName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_CopyFileToANewFolder() As String
            Get
                Return ResourceManager.GetString("wttdUc_CopyFileToANewFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_MoveFileToANewFolder() As String
            Get
                Return ResourceManager.GetString("wttdUc_MoveFileToANewFolder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcC_ancel() As String
            Get
                Return ResourceManager.GetString("wttdUcC_ancel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_Ok() As String
            Get
                Return ResourceManager.GetString("wttdUc_Ok", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcButtons() As String
            Get
                Return ResourceManager.GetString("wttdUcButtons", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcFoldersprefixes() As String
            Get
                Return ResourceManager.GetString("wttdUcFoldersprefixes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcNames() As String
            Get
                Return ResourceManager.GetString("wttdUcNames", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcButton4() As String
            Get
                Return ResourceManager.GetString("wttdUcButton4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcButton3() As String
            Get
                Return ResourceManager.GetString("wttdUcButton3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcButton2() As String
            Get
                Return ResourceManager.GetString("wttdUcButton2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcButton1() As String
            Get
                Return ResourceManager.GetString("wttdUcButton1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcOptimizedToUsePlayeRemotContrTo() As String
            Get
                Return ResourceManager.GetString("wttdUcOptimizedToUsePlayeRemotContrTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcDrag__DropFilesOrFoldeOn() As String
            Get
                Return ResourceManager.GetString("wttdUcDrag__DropFilesOrFoldeOn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcHints() As String
            Get
                Return ResourceManager.GetString("wttdUcHints", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcRightclickOnButtoAndFrameToOpen() As String
            Get
                Return ResourceManager.GetString("wttdUcRightclickOnButtoAndFrameToOpen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_StopAfterPlayiEachMusicOrVideo() As String
            Get
                Return ResourceManager.GetString("wttdUc_StopAfterPlayiEachMusicOrVideo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcShowAl_buArt__DetaiInMusic() As String
            Get
                Return ResourceManager.GetString("wttdUcShowAl_buArt__DetaiInMusic", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcUsePlaye_RemoContrFastPlayFastfor() As String
            Get
                Return ResourceManager.GetString("wttdUcUsePlaye_RemoContrFastPlayFastfor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcPrevie_wModePlayEachMusicOr() As String
            Get
                Return ResourceManager.GetString("wttdUcPrevie_wModePlayEachMusicOr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdLcSecsStartAtSec() As String
            Get
                Return ResourceManager.GetString("wttdLcSecsStartAtSec", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcUseMs_EdgeToViewPagesAnd() As String
            Get
                Return ResourceManager.GetString("wttdUcUseMs_EdgeToViewPagesAnd", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcKeepWindo_TaskVisibOnFullScreen() As String
            Get
                Return ResourceManager.GetString("wttdUcKeepWindo_TaskVisibOnFullScreen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcShowprocessHiddeFolders() As String
            Get
                Return ResourceManager.GetString("wttdUcShowprocessHiddeFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcShowprocessHiddeFiles() As String
            Get
                Return ResourceManager.GetString("wttdUcShowprocessHiddeFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSettings() As String
            Get
                Return ResourceManager.GetString("wttdUcSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcThe_BeforALetteSetIt() As String
            Get
                Return ResourceManager.GetString("wttUcThe_BeforALetteSetIt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcOnlyWillPutAnIncrePrefix() As String
            Get
                Return ResourceManager.GetString("wttUcOnlyWillPutAnIncrePrefix", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc_Good() As String
            Get
                Return ResourceManager.GetString("wttUc_Good", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcM_edium() As String
            Get
                Return ResourceManager.GetString("wttUcM_edium", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcWea_k() As String
            Get
                Return ResourceManager.GetString("wttUcWea_k", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUc_Other() As String
            Get
                Return ResourceManager.GetString("wttUc_Other", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcDuplicateFilesFindOptions() As String
            Get
                Return ResourceManager.GetString("wttdUcDuplicateFilesFindOptions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcOnlyFilesBetwe_Dates() As String
            Get
                Return ResourceManager.GetString("wttdUcOnlyFilesBetwe_Dates", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcIgn_oreFilesWithNamesWith() As String
            Get
                Return ResourceManager.GetString("wttdUcIgn_oreFilesWithNamesWith", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_DifferentSizeOlderModifDateUtcSame() As String
            Get
                Return ResourceManager.GetString("wttdUc_DifferentSizeOlderModifDateUtcSame", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSameSizeOld_eModifDateUtcSame() As String
            Get
                Return ResourceManager.GetString("wttdUcSameSizeOld_eModifDateUtcSame", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSameSizeSameModifDateU_tcDifferent() As String
            Get
                Return ResourceManager.GetString("wttdUcSameSizeSameModifDateU_tcDifferent", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSameSizeSameModifDateUtcSame() As String
            Get
                Return ResourceManager.GetString("wttdUcSameSizeSameModifDateUtcSame", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcCreate_Report() As String
            Get
                Return ResourceManager.GetString("wttdUcCreate_Report", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_PreviewOnly() As String
            Get
                Return ResourceManager.GetString("wttdUc_PreviewOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_ViewReport() As String
            Get
                Return ResourceManager.GetString("wttdUc_ViewReport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcOver_write() As String
            Get
                Return ResourceManager.GetString("wttdUcOver_write", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_IncludeAllSubfolders() As String
            Get
                Return ResourceManager.GetString("wttdUc_IncludeAllSubfolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcProcessD_uplicates() As String
            Get
                Return ResourceManager.GetString("wttdUcProcessD_uplicates", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcNo_Message() As String
            Get
                Return ResourceManager.GetString("wttdUcNo_Message", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcAll_FileTypes() As String
            Get
                Return ResourceManager.GetString("wttdUcAll_FileTypes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcDuplicateFoldeFindOptions() As String
            Get
                Return ResourceManager.GetString("wttdUcDuplicateFoldeFindOptions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcMer_geDupliFoldeInteractively() As String
            Get
                Return ResourceManager.GetString("wttdUcMer_geDupliFoldeInteractively", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcRemoveAll_SuffDuplicate() As String
            Get
                Return ResourceManager.GetString("wttdUcRemoveAll_SuffDuplicate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcRestoreDupliFilesToOrigiFolders() As String
            Get
                Return ResourceManager.GetString("wttdUcRestoreDupliFilesToOrigiFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcPut_SuffDupInDupliFolders() As String
            Get
                Return ResourceManager.GetString("wttdUcPut_SuffDupInDupliFolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcIgnore() As String
            Get
                Return ResourceManager.GetString("wttdUcIgnore", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSimilarN_ame() As String
            Get
                Return ResourceManager.GetString("wttdUcSimilarN_ame", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSameN_ameExact() As String
            Get
                Return ResourceManager.GetString("wttdUcSameN_ameExact", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcFo_lders() As String
            Get
                Return ResourceManager.GetString("wttdUcFo_lders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcFi_les() As String
            Get
                Return ResourceManager.GetString("wttdUcFi_les", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcFindDuplicates() As String
            Get
                Return ResourceManager.GetString("wttdUcFindDuplicates", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTrackPistaPisteFaixaTitelTraccia() As String
            Get
                Return ResourceManager.GetString("wttUcTrackPistaPisteFaixaTitelTraccia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcCdDvdDisc() As String
            Get
                Return ResourceManager.GetString("wttUcCdDvdDisc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcFilesMatchOptions() As String
            Get
                Return ResourceManager.GetString("wttdUcFilesMatchOptions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcOnlyFilesNamesWillBeCopieIn() As String
            Get
                Return ResourceManager.GetString("wttdUcOnlyFilesNamesWillBeCopieIn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcDeleteFilesOnlyIn_Destination() As String
            Get
                Return ResourceManager.GetString("wttdUcDeleteFilesOnlyIn_Destination", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcInsteadCopyTryToMoveFilesFrom() As String
            Get
                Return ResourceManager.GetString("wttdUcInsteadCopyTryToMoveFilesFrom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcNoMatch_DiffNameAndNot() As String
            Get
                Return ResourceManager.GetString("wttdUcNoMatch_DiffNameAndNot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcCopy_OnlyTimeStampNeweOnly() As String
            Get
                Return ResourceManager.GetString("wttdUcCopy_OnlyTimeStampNeweOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSameSize_OldeModifDateUtcSimilar() As String
            Get
                Return ResourceManager.GetString("wttdUcSameSize_OldeModifDateUtcSimilar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSameSize_OldeModifDateUtcSame() As String
            Get
                Return ResourceManager.GetString("wttdUcSameSize_OldeModifDateUtcSame", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSameSizeSameModifDateUtcDifferent() As String
            Get
                Return ResourceManager.GetString("wttdUcSameSizeSameModifDateUtcDifferent", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSameSizeSameModifDateUtcSimilar() As String
            Get
                Return ResourceManager.GetString("wttdUcSameSizeSameModifDateUtcSimilar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcFullMatchSameSizeSameModified() As String
            Get
                Return ResourceManager.GetString("wttdUcFullMatchSameSizeSameModified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_SynchronizePaths() As String
            Get
                Return ResourceManager.GetString("wttdUc_SynchronizePaths", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcFoldersMatchOptions() As String
            Get
                Return ResourceManager.GetString("wttdUcFoldersMatchOptions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcCopyTim_eStamps() As String
            Get
                Return ResourceManager.GetString("wttdUcCopyTim_eStamps", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcDeleteFold_OnlyInDestination() As String
            Get
                Return ResourceManager.GetString("wttdUcDeleteFold_OnlyInDestination", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcCopyOnlyFold_Structure() As String
            Get
                Return ResourceManager.GetString("wttdUcCopyOnlyFold_Structure", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcNoMatchDiffeNam_e() As String
            Get
                Return ResourceManager.GetString("wttdUcNoMatchDiffeNam_e", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSimilarNam_e() As String
            Get
                Return ResourceManager.GetString("wttdUcSimilarNam_e", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSameNam_eExact() As String
            Get
                Return ResourceManager.GetString("wttdUcSameNam_eExact", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcSynchronizePathsSourcFoldeToDestination() As String
            Get
                Return ResourceManager.GetString("wttdUcSynchronizePathsSourcFoldeToDestination", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcOrganizeMediaOptions() As String
            Get
                Return ResourceManager.GetString("wttdUcOrganizeMediaOptions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_Extension() As String
            Get
                Return ResourceManager.GetString("wttdUc_Extension", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcLower_Case() As String
            Get
                Return ResourceManager.GetString("wttdUcLower_Case", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcUpper_Case() As String
            Get
                Return ResourceManager.GetString("wttdUcUpper_Case", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcNoSpaceArounExist_Hyphens() As String
            Get
                Return ResourceManager.GetString("wttdUcNoSpaceArounExist_Hyphens", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcIfMediaNameStartWithANumber() As String
            Get
                Return ResourceManager.GetString("wttdUcIfMediaNameStartWithANumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_CapitalizeWordsExcept() As String
            Get
                Return ResourceManager.GetString("wttdUc_CapitalizeWordsExcept", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcN_umber() As String
            Get
                Return ResourceManager.GetString("wttdUcN_umber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcReplace_WordWhichContains() As String
            Get
                Return ResourceManager.GetString("wttdUcReplace_WordWhichContains", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcUseMediaTagsToMoveFilesTo() As String
            Get
                Return ResourceManager.GetString("wttdUcUseMediaTagsToMoveFilesTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcMusicOnly() As String
            Get
                Return ResourceManager.GetString("wttdUcMusicOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcReplace_Text() As String
            Get
                Return ResourceManager.GetString("wttdUcReplace_Text", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcUseMediaTagsToGenerNew_Names() As String
            Get
                Return ResourceManager.GetString("wttdUcUseMediaTagsToGenerNew_Names", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_Apply() As String
            Get
                Return ResourceManager.GetString("wttdUc_Apply", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_Overwrite() As String
            Get
                Return ResourceManager.GetString("wttdUc_Overwrite", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcShowMedia_Tags() As String
            Get
                Return ResourceManager.GetString("wttdUcShowMedia_Tags", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUc_IncludeActivSubfolders() As String
            Get
                Return ResourceManager.GetString("wttdUc_IncludeActivSubfolders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcTags() As String
            Get
                Return ResourceManager.GetString("wttdUcTags", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcTTitle() As String
            Get
                Return ResourceManager.GetString("wttdUcTTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcPPerformer() As String
            Get
                Return ResourceManager.GetString("wttdUcPPerformer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcAAlbum() As String
            Get
                Return ResourceManager.GetString("wttdUcAAlbum", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcDDate() As String
            Get
                Return ResourceManager.GetString("wttdUcDDate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcGGenre() As String
            Get
                Return ResourceManager.GetString("wttdUcGGenre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcNNumber() As String
            Get
                Return ResourceManager.GetString("wttdUcNNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcFi_leNames() As String
            Get
                Return ResourceManager.GetString("wttdUcFi_leNames", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcFol_derNames() As String
            Get
                Return ResourceManager.GetString("wttdUcFol_derNames", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttdUcOrganizeMedia() As String
            Get
                Return ResourceManager.GetString("wttdUcOrganizeMedia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcAAndAvecComConDaDe() As String
            Get
                Return ResourceManager.GetString("wttLcAAndAvecComConDaDe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttLcVous() As String
            Get
                Return ResourceManager.GetString("wttLcVous", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property wttUcTheTagTTitleMustBe() As String
            Get
                Return ResourceManager.GetString("wttUcTheTagTTitleMustBe", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
