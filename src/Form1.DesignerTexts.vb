' Localizes the main form's visible texts and declares its event-wired components.
' localizeTextsDesigner reads each text from the WorldTexts resources and stores it in a form
' field, and reloadTextsDesigner copies those fields onto frame captions, buttons, option buttons,
' a label and tooltips. For a text change to show, localizeTextsDesigner must run before
' reloadTextsDesigner, since the second reads only what the first wrote. The remaining
' declarations are WithEvents fields for child forms, browser views, a rich text box, background
' workers, timers and file system watchers, which this code declares but never creates.
Partial Class Form1
    Inherits System.Windows.Forms.Form

    '##################################################################################################
    '##################################################################################################
    '##################################################################################################

    Friend Sub reloadTextsDesigner()
        '########################################################################################################
        Frame6.Text = " " & ttdUcOptionalDestiFoldeForMoveOr & "   " & ttdUcBrowseDropOrPastePathHere & " "
        ' Frame captions get one space on each side. Frame6 above also joins two texts with three
        ' spaces between them, so the texts "A" and "B" give the caption " A   B ".
        chkUseDestFolder.Text = " " & ttdUc_WriteInFolder & " "
        Frame4.Text = " " & ttdUcSelectionMoveFileTo & " "
        ' The four choice buttons are filled from cmdBtn4 down to cmdBtn1. Each takes its text as
        ' it is, with no padding, unlike the frame captions.
        cmdBtn4.Text = ttdUc_Other
        cmdBtn3.Text = ttdUcWea_k
        cmdBtn2.Text = ttdUcM_edium
        cmdBtn1.Text = ttdUc_Good
        '........................................................................................................
        Frame2.Text = " " & ttdUcPlaying & " "
        ' The rename button is the only control inside Frame2 that gets a text here.
        cmdRename.Text = ttdUc_Rename
        '........................................................................................................
        Frame1.Text = " " & ttdUcMedia_SourFolder & "   " & ttdUcBrowseDropOrPastePathHere & " "
        ' Label1 gets one leading space and two trailing spaces, unlike the one-and-one padding on
        ' the frames.
        Label1.Text = " " & ttdUcReadInFolder & "  "
        ' File1 gets its text as a tooltip through ToolTip3, not through a Text property. The
        ' title set further down on the same ToolTip3 therefore heads this tip too.
        ToolTip3.SetToolTip(File1, ttdUcFoldersOrFilesHere)
        ' Symbol captions here and on cmdSetButtons, cmdMenu and cmdSizeMode are fixed literals,
        ' not resource texts, so they look the same in every language.
        cmdPrevFold.Text = "<"
        cmdNextFold.Text = ">"
        cmdBrowseFolderOut.Text = ttdUcBrowse_Folder
        cmdBrowse.Text = ttdUc_BrowseMedia
        cmdSetButtons.Text = "☼"
        cmdMenu.Text = "↓"
        '########################################################################################################
        Frame5.Text = " " & ttdUcMediaType & " "
        ' Option5 to Option1 name the media types. The order of these assignments does not matter,
        ' because each control gets its own field.
        Option5.Text = ttdUcP_ages
        Option4.Text = ttdUc_Pdfs
        Option3.Text = ttdUc_Images
        Option2.Text = ttdUc_Videos
        Option1.Text = ttdUc_Musics
        '########################################################################################################
        ToolTip3.ToolTipTitle = ttdUcDragAndDrop
        cmdSizeMode.Text = "□"

        ' The window title is a fixed literal, so localizeTextsDesigner has no effect on it.
        Me.Text = " Easy Media Selection ! "
    End Sub
    ''' <summary>
    ''' Runs in three stages: read every resource text into a local, copy each local into a second
    ''' local, then assign the form fields. Because every field is assigned only after every
    ''' resource read, a read that throws leaves all fields unchanged.
    ''' </summary>
    Friend Sub localizeTextsDesigner()
        Dim lang As String

        ' Each resource property is named like its target field with a leading "w". A new text
        ' needs a resource entry, a field, a line in each of the three stages here, and a control
        ' assignment in reloadTextsDesigner.
        lang = My.Resources.WorldTexts.wttdUcOptionalDestiFoldeForMoveOr
        Dim ttdUcOptionalDestiFoldeForMoveOrLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcBrowseDropOrPastePathHere
        Dim ttdUcBrowseDropOrPastePathHereLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUc_WriteInFolder
        Dim ttdUc_WriteInFolderLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcSelectionMoveFileTo
        Dim ttdUcSelectionMoveFileToLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUc_Other
        Dim ttdUc_OtherLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcWea_k
        Dim ttdUcWea_kLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcM_edium
        Dim ttdUcM_ediumLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUc_Good
        Dim ttdUc_GoodLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcPlaying
        Dim ttdUcPlayingLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUc_Rename
        Dim ttdUc_RenameLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcMedia_SourFolder
        Dim ttdUcMedia_SourFolderLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcReadInFolder
        Dim ttdUcReadInFolderLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcFoldersOrFilesHere
        Dim ttdUcFoldersOrFilesHereLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcBrowse_Folder
        Dim ttdUcBrowse_FolderLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUc_BrowseMedia
        Dim ttdUc_BrowseMediaLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcMediaType
        Dim ttdUcMediaTypeLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcP_ages
        Dim ttdUcP_agesLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUc_Pdfs
        Dim ttdUc_PdfsLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUc_Images
        Dim ttdUc_ImagesLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUc_Videos
        Dim ttdUc_VideosLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUc_Musics
        Dim ttdUc_MusicsLocal1 As String = lang

        lang = My.Resources.WorldTexts.wttdUcDragAndDrop
        Dim ttdUcDragAndDropLocal1 As String = lang

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim ttdUcOptionalDestiFoldeForMoveOrLocal As String = ttdUcOptionalDestiFoldeForMoveOrLocal1
        ' The second stage only copies each value into another local. The strings are unchanged,
        ' so the fields end up holding exactly what the resources returned.
        Dim ttdUcBrowseDropOrPastePathHereLocal As String = ttdUcBrowseDropOrPastePathHereLocal1
        Dim ttdUc_WriteInFolderLocal As String = ttdUc_WriteInFolderLocal1
        Dim ttdUcSelectionMoveFileToLocal As String = ttdUcSelectionMoveFileToLocal1
        Dim ttdUc_OtherLocal As String = ttdUc_OtherLocal1
        Dim ttdUcWea_kLocal As String = ttdUcWea_kLocal1
        Dim ttdUcM_ediumLocal As String = ttdUcM_ediumLocal1
        Dim ttdUc_GoodLocal As String = ttdUc_GoodLocal1
        Dim ttdUcPlayingLocal As String = ttdUcPlayingLocal1
        Dim ttdUc_RenameLocal As String = ttdUc_RenameLocal1
        Dim ttdUcMedia_SourFolderLocal As String = ttdUcMedia_SourFolderLocal1
        Dim ttdUcReadInFolderLocal As String = ttdUcReadInFolderLocal1
        Dim ttdUcFoldersOrFilesHereLocal As String = ttdUcFoldersOrFilesHereLocal1
        Dim ttdUcBrowse_FolderLocal As String = ttdUcBrowse_FolderLocal1
        Dim ttdUc_BrowseMediaLocal As String = ttdUc_BrowseMediaLocal1
        Dim ttdUcMediaTypeLocal As String = ttdUcMediaTypeLocal1
        Dim ttdUcP_agesLocal As String = ttdUcP_agesLocal1
        Dim ttdUc_PdfsLocal As String = ttdUc_PdfsLocal1
        Dim ttdUc_ImagesLocal As String = ttdUc_ImagesLocal1
        Dim ttdUc_VideosLocal As String = ttdUc_VideosLocal1
        Dim ttdUc_MusicsLocal As String = ttdUc_MusicsLocal1
        Dim ttdUcDragAndDropLocal As String = ttdUcDragAndDropLocal1

        '####################################################################################################

        ttdUcOptionalDestiFoldeForMoveOr = ttdUcOptionalDestiFoldeForMoveOrLocal
        ' The fields are overwritten here without touching any control. Controls keep their old
        ' texts until reloadTextsDesigner runs.
        ttdUcBrowseDropOrPastePathHere = ttdUcBrowseDropOrPastePathHereLocal
        ttdUc_WriteInFolder = ttdUc_WriteInFolderLocal
        ttdUcSelectionMoveFileTo = ttdUcSelectionMoveFileToLocal
        ttdUc_Other = ttdUc_OtherLocal
        ttdUcWea_k = ttdUcWea_kLocal
        ttdUcM_edium = ttdUcM_ediumLocal
        ttdUc_Good = ttdUc_GoodLocal
        ttdUcPlaying = ttdUcPlayingLocal
        ttdUc_Rename = ttdUc_RenameLocal
        ttdUcMedia_SourFolder = ttdUcMedia_SourFolderLocal
        ttdUcReadInFolder = ttdUcReadInFolderLocal
        ttdUcFoldersOrFilesHere = ttdUcFoldersOrFilesHereLocal
        ttdUcBrowse_Folder = ttdUcBrowse_FolderLocal
        ttdUc_BrowseMedia = ttdUc_BrowseMediaLocal
        ttdUcMediaType = ttdUcMediaTypeLocal
        ttdUcP_ages = ttdUcP_agesLocal
        ttdUc_Pdfs = ttdUc_PdfsLocal
        ttdUc_Images = ttdUc_ImagesLocal
        ttdUc_Videos = ttdUc_VideosLocal
        ttdUc_Musics = ttdUc_MusicsLocal
        ' This is the title text that reloadTextsDesigner puts on ToolTip3.
        ttdUcDragAndDrop = ttdUcDragAndDropLocal
    End Sub

    '##################################################################################################
    '##################################################################################################
    '##################################################################################################

    Private WithEvents frmOrgMedia As FormOrgNames
    ''' <summary>
    ''' The child forms are declared WithEvents, so assigning a new instance to one of these fields
    ''' moves any Handles-bound handlers to that instance.
    ''' </summary>
    Private WithEvents frmFindDups As FormFindDups
    Private WithEvents frmMatchPaths As FormMatchPaths

    '###############################################################################################################

    Private WithEvents WebViewIePDF As System.Windows.Forms.WebBrowser
    ''' <summary>
    ''' These two fields hold one legacy WebBrowser and one WebView2 control for PDFs. This code
    ''' declares both but does not choose between them.
    ''' </summary>
    Private WithEvents WebViewEdgePDF As Microsoft.Web.WebView2.WinForms.WebView2

    '###############################################################################################################

    Private WithEvents WebViewIe As System.Windows.Forms.WebBrowser
    ''' <summary>
    ''' This is a second WebBrowser and WebView2 pair, separate from the PDF pair, so the two kinds
    ''' of views can be held at once.
    ''' </summary>
    Private WithEvents WebViewEdge As Microsoft.Web.WebView2.WinForms.WebView2

    '###############################################################################################################

    Private WithEvents TextBox1 As RichTextBox

    '###############################################################################################################


    Private WithEvents bkwSplash As System.ComponentModel.BackgroundWorker
    '###############################################################################################################

    Private WithEvents searchWorker As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' There are four Windows Forms timers in all, counting this one. Their Tick events are raised
    ''' on the UI thread, so handlers bound to them may touch controls directly.
    ''' </summary>
    Private WithEvents checkMediaEndedTimer As System.Windows.Forms.Timer
    Private WithEvents updateMediaCurTimeTimer As System.Windows.Forms.Timer

    Private WithEvents commandsToCtrlsTimer As System.Windows.Forms.Timer

    Private WithEvents slideShowTimer As System.Windows.Forms.Timer

    '###############################################################################################################

    Private WithEvents checkFilesChangesFSW As System.IO.FileSystemWatcher
    ''' <summary>
    ''' Three watchers are declared, one each for files, folders and the output folder.
    ''' FileSystemWatcher raises its events on a thread-pool thread unless a SynchronizingObject is
    ''' set.
    ''' </summary>
    Private WithEvents checkFoldersChangesFSW As System.IO.FileSystemWatcher
    Private WithEvents checkFolderOutChangesFSW As System.IO.FileSystemWatcher


    '###############################################################################################################

    '###############################################################################################################
    '###############################################################################################################

    ' mode 1

    '###############################################################################################################

    ' for toggle columns layout :


    ' for list width expand :

    '###############################################################################################################
    '###############################################################################################################
    '###############################################################################################################


    '###############################################################################################################
    '###############################################################################################################
    '###############################################################################################################

End Class
