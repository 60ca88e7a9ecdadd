' Refreshes the checked, enabled, visible and text state of context-menu items from the form's
' current mode fields just before a menu is shown. cmdsPlayer_Opening is the player menu's Opening
' handler. It first runs the video full-screen pass, which gives every plain item and separator
' one visibility and then restores a fixed subset. It then calls the smaller helpers for play
' rate, navigation, screen mode, media properties, play flow, shuffle and tree depth. Several
' helpers set the Visible of items the first pass already set, so the order of calls decides the
' final visibility. Items are looked up by key, so every key used must name an item of the cast
' type, or the property access fails on Nothing.
Imports System.Security.Permissions
Imports System.ComponentModel
Imports System.Collections.ObjectModel 'to access Collections
Imports System.Drawing.Text
Imports System.Drawing
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports System.Math
Imports Microsoft.VisualBasic.CallType
Imports WMPLib
Imports Microsoft.Web.WebView2
Imports Microsoft.Web.WebView2.Core
Imports System.Web

Partial Class Form1

    Inherits System.Windows.Forms.Form

    'sample than translate all

    'translate image popup

    'translate display

    'translate files to play

    ''****************************
    Private Sub fullScreenCheckedStateImage(ByVal curMenu As ContextMenuStrip)
        ' fullScreenMode is compared by the ordering of FullScreenModes: values below fullScreen
        ' count as color and exactly fullScreen as mono. Any value above fullScreen leaves both
        ' flags False, which hides the color items and the mono-only items alike.
        Dim imgIsColor As Boolean = fullScreenMode < FullScreenModes.fullScreen
        Dim imgIsMono As Boolean = fullScreenMode = FullScreenModes.fullScreen
        ' isShow3D is False only when all four hold: mono mode, modeOnlyMedia3D, mode3DImage and
        ' modeTopBotDisplay; that case builds the reduced menu. Example: with mode3DImage False
        ' the expression is True and the full menu is built.
        Dim isShow3D As Boolean = Not (imgIsMono AndAlso modeOnlyMedia3D AndAlso mode3DImage) OrElse Not modeTopBotDisplay
        ' GetType() Is compares exact types, so only items that are exactly ToolStripMenuItem or
        ' ToolStripSeparator get the blanket visibility. Derived item types and text boxes keep
        ' theirs, and the named items below then override it.
        For ind = 0 To curMenu.Items.Count - 1
            Select Case True
                Case curMenu.Items(ind).GetType() Is GetType(ToolStripMenuItem) : DirectCast(curMenu.Items(ind), ToolStripMenuItem).Visible = isShow3D
                Case curMenu.Items(ind).GetType() Is GetType(ToolStripSeparator) : DirectCast(curMenu.Items(ind), ToolStripSeparator).Visible = isShow3D
            End Select
        Next

        If isShow3D Then
            ' In the full menu, the color items and their separator show only when imgIsColor
            ' holds.
            DirectCast(curMenu.Items("colorimage"), ToolStripMenuItem).Visible = imgIsColor
            DirectCast(curMenu.Items("colorimage-sep"), ToolStripSeparator).Visible = imgIsColor
            DirectCast(curMenu.Items("openimage"), ToolStripMenuItem).Visible = imgIsColor
            DirectCast(curMenu.Items("explore"), ToolStripMenuItem).Visible = imgIsColor
            DirectCast(curMenu.Items("props"), ToolStripMenuItem).Visible = imgIsColor

        Else ' this part for made always visible all details
            DirectCast(curMenu.Items("details"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("details-sep"), ToolStripSeparator).Visible = True
            ' for slideshow and 3D
            DirectCast(curMenu.Items("sshow"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("sshow-sep"), ToolStripSeparator).Visible = True
            DirectCast(curMenu.Items("media3D"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("media3D-sep"), ToolStripSeparator).Visible = True
        End If

        ' These lines run in both branches, so in the reduced menu, where imgIsMono is True, the
        ' reset, zoom and 3D items come back visible after the loop hid them.
        DirectCast(curMenu.Items("resetzoom"), ToolStripMenuItem).Visible = imgIsMono
        DirectCast(curMenu.Items("resetpan"), ToolStripMenuItem).Visible = imgIsMono
        DirectCast(curMenu.Items("resetgamcon"), ToolStripMenuItem).Visible = imgIsMono
        DirectCast(curMenu.Items("reset-sep"), ToolStripSeparator).Visible = imgIsMono

        DirectCast(curMenu.Items("zoom"), ToolStripMenuItem).Visible = imgIsMono
        ' change visibility of 3D items
        DirectCast(curMenu.Items("stereo"), ToolStripMenuItem).Visible = imgIsMono AndAlso modeOnlyMedia3D
        DirectCast(curMenu.Items("readas"), ToolStripMenuItem).Visible = imgIsMono AndAlso modeOnlyMedia3D
        DirectCast(curMenu.Items("displayas"), ToolStripMenuItem).Visible = imgIsMono AndAlso modeOnlyMedia3D
        DirectCast(curMenu.Items("swapstereo"), ToolStripMenuItem).Visible = imgIsMono AndAlso modeOnlyMedia3D
        DirectCast(curMenu.Items("mono"), ToolStripMenuItem).Visible = imgIsMono AndAlso modeOnlyMedia3D

        ' enable/disable Apply to Read As menu items if 3D is available/unavailable
        DirectCast(curMenu.Items("displayas"), ToolStripMenuItem).Enabled = mode3DImage
        ' displayas and mono stay visible but greyed out when mode3DImage is False; stereo's
        ' Enabled is not changed here.
        DirectCast(curMenu.Items("mono"), ToolStripMenuItem).Enabled = mode3DImage

        DirectCast(curMenu.Items("zoom"), ToolStripMenuItem).Checked = modeZoomImage
        DirectCast(curMenu.Items("stereo"), ToolStripMenuItem).Checked = mode3DImage
        DirectCast(curMenu.Items("swapstereo"), ToolStripMenuItem).Checked = modeCrossedImage
        DirectCast(curMenu.Items("mono"), ToolStripMenuItem).Checked = modeMonoImage

        ' Each parent caption ends with the current layout. For example, modeTopBotImage True puts
        ' ttUcTopbottom after ttUcImage.
        DirectCast(curMenu.Items("readas"), ToolStripMenuItem).Text = ttUcImage & " :  " & If(modeTopBotImage, ttUcTopbottom, ttUcSidebyside)
        DirectCast(curMenu.Items("displayas"), ToolStripMenuItem).Text = ttUcDisplay & " :  " & If(modeTopBotDisplay, ttUcTopbottom, ttUcSidebyside)

        Dim toolStItem As ToolStripMenuItem
        ' Each pair of sub-items is driven by one flag, so exactly one of side-by-side and
        ' top-bottom is checked in each pair.
        toolStItem = DirectCast(DirectCast(curMenu.Items("readas"), ToolStripMenuItem).DropDownItems("readsidebyside"), ToolStripMenuItem)
        toolStItem.Checked = Not modeTopBotImage
        toolStItem = DirectCast(DirectCast(curMenu.Items("readas"), ToolStripMenuItem).DropDownItems("readtopbottom"), ToolStripMenuItem)
        toolStItem.Checked = modeTopBotImage
        toolStItem = DirectCast(DirectCast(curMenu.Items("displayas"), ToolStripMenuItem).DropDownItems("dispsidebyside"), ToolStripMenuItem)
        toolStItem.Checked = Not modeTopBotDisplay
        toolStItem = DirectCast(DirectCast(curMenu.Items("displayas"), ToolStripMenuItem).DropDownItems("disptopbottom"), ToolStripMenuItem)
        toolStItem.Checked = modeTopBotDisplay


    End Sub
    ''****************************

    Private Sub navigationCheckedState(ByVal curMenu As ContextMenuStrip)
        Dim itemscount As Integer = File1.Items.Count
        ' With shuffle on, position comes from filesShuffleSelecIndex, otherwise from
        ' selectedIndex. Example: with 5 files and index 4, Previous is enabled and Next disabled.
        ' An empty list makes itemscount - 1 equal -1, so Next is disabled whenever the index is
        ' -1 or higher.
        Dim hasPrevFile As Boolean = If(shuffleFiles, (filesShuffleSelecIndex > 0), (selectedIndex > 0))
        Dim hasNextFile As Boolean = If(shuffleFiles, (filesShuffleSelecIndex < itemscount - 1), (selectedIndex < itemscount - 1))
        DirectCast(curMenu.Items("prev"), ToolStripMenuItem).Enabled = hasPrevFile
        DirectCast(curMenu.Items("next"), ToolStripMenuItem).Enabled = hasNextFile

        ' Folder navigation follows the same rule, with shuffleFolders choosing between
        ' activeFolderShuffle and activeFolder, bounded by foldersListCount.
        Dim hasPrevFolder As Boolean = If(shuffleFolders, (activeFolderShuffle > 0), (activeFolder > 0))
        Dim hasNextFolder As Boolean = If(shuffleFolders, (activeFolderShuffle < foldersListCount - 1), (activeFolder < foldersListCount - 1))
        DirectCast(curMenu.Items("prevFold"), ToolStripMenuItem).Enabled = hasPrevFolder
        DirectCast(curMenu.Items("nextFold"), ToolStripMenuItem).Enabled = hasNextFolder

    End Sub
    ''****************************
    Private Sub cmdsPlayer_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmdsPlayer.Opening
        ' The sender is cast to ContextMenuStrip, so this handler only serves a menu of that type.
        ' The video pass must run before the other helpers because it sets one blanket visibility
        ' that the later calls then refine.
        Dim curMenu As ContextMenuStrip = DirectCast(sender, ContextMenuStrip)

        ' fix for permit to have also netStream button
        fullScreenCheckedStateVideo(curMenu)

        ' Play shows checked while playing or scanning in either direction; paused, stopped and
        ' every other playState leave it unchecked.
        Select Case WindowsMediaPlayer1.playState
            Case WMPPlayState.wmppsPlaying, WMPPlayState.wmppsScanForward, WMPPlayState.wmppsScanReverse
                DirectCast(curMenu.Items("play"), ToolStripMenuItem).Checked = True
            Case Else
                DirectCast(curMenu.Items("play"), ToolStripMenuItem).Checked = False
        End Select

        ' Play and Stop are disabled while File1 is empty.
        Dim listHasContent As Boolean = (File1.Items.Count > 0)
        ' The time cursor shows only in modeFullScreenOverTopFolders, reassigning the visibility
        ' the video pass gave it.
        DirectCast(curMenu.Items("timecursor"), ToolStripMenuItem).Visible = (fullScreenMode = FullScreenModes.modeFullScreenOverTopFolders)
        DirectCast(curMenu.Items("timecursor"), ToolStripMenuItem).Checked = showTimeCursor
        DirectCast(curMenu.Items("play"), ToolStripMenuItem).Enabled = listHasContent
        DirectCast(curMenu.Items("stop"), ToolStripMenuItem).Enabled = listHasContent

        playRateCheckedState(curMenu)

        navigationCheckedState(curMenu)

        DirectCast(curMenu.Items("preview"), ToolStripMenuItem).Checked = previewMode
        ' The preview text boxes are refilled from durSecs and startSec each time the menu opens.
        DirectCast(DirectCast(curMenu.Items("preview"), ToolStripMenuItem).DropDownItems("prevdur"), ToolStripTextBox).Text = durSecs.ToString
        DirectCast(DirectCast(curMenu.Items("preview"), ToolStripMenuItem).DropDownItems("prevstart"), ToolStripTextBox).Text = startSec.ToString()
        ' The preview check handler is called directly with the menu as sender and Nothing as
        ' event args.
        cmdsPlayer_PreviewCheckChanged(sender, Nothing)

        DirectCast(curMenu.Items("albumart"), ToolStripMenuItem).Checked = showArtImage
        ' Album art is offered only when operMode is "m".
        DirectCast(curMenu.Items("albumart"), ToolStripMenuItem).Visible = (operMode = "m")

        DirectCast(curMenu.Items("showonly"), ToolStripMenuItem).Checked = Not modeAutoPlay

        ' scrModeCheckedState and mediaPropsCheckedState set the Visible of details and media3D
        ' from their own conditions, replacing the forced visibility the reduced menu gave them.
        scrModeCheckedState(curMenu)
        mediaPropsCheckedState(curMenu)

        playFlowCheckedState(curMenu)
        shuffleCheckedState(curMenu)
        topFoldersCheckedState(curMenu)

        DirectCast(curMenu.Items("yout"), ToolStripMenuItem).Enabled = listHasContent
        DirectCast(curMenu.Items("net"), ToolStripMenuItem).Enabled = listHasContent
        ' colorplayer is enabled only while album art is shown.
        DirectCast(curMenu.Items("colorplayer"), ToolStripMenuItem).Enabled = showArtImage

    End Sub ' cmdsPlayer_Opening
    ''****************************
    Private Sub fullScreenCheckedStateVideo(ByVal curMenu As ContextMenuStrip)
        ' show2D is False only when the video full-screen mode, modeOnlyMedia3D and
        ' modeTopBotDisplay all hold. In that case every plain item and separator is hidden, and
        ' only the playback, navigation, details, 3D and show-only items below are shown again.
        Dim isVideo As Boolean = fullScreenMode = FullScreenModes.modeFullScreenOverTopFolders
        Dim show2D As Boolean = Not (isVideo AndAlso modeOnlyMedia3D) OrElse Not modeTopBotDisplay
        ' As in the image pass, exact type matching leaves derived item types and text boxes
        ' untouched.
        For ind = 0 To curMenu.Items.Count - 1
            Select Case True
                Case curMenu.Items(ind).GetType() Is GetType(ToolStripMenuItem) : DirectCast(curMenu.Items(ind), ToolStripMenuItem).Visible = show2D
                Case curMenu.Items(ind).GetType() Is GetType(ToolStripSeparator) : DirectCast(curMenu.Items(ind), ToolStripSeparator).Visible = show2D
            End Select
        Next

        If Not show2D Then
            DirectCast(curMenu.Items("timecursor"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("play"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("stop"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("stop-sep"), ToolStripSeparator).Visible = True
            DirectCast(curMenu.Items("playrate"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("playrate-sep"), ToolStripSeparator).Visible = True
            DirectCast(curMenu.Items("next"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("prev"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("nextFold"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("prevFold"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("prevFold-sep"), ToolStripSeparator).Visible = True
            DirectCast(curMenu.Items("details"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("details-sep"), ToolStripSeparator).Visible = True
            DirectCast(curMenu.Items("media3D"), ToolStripMenuItem).Visible = True
            DirectCast(curMenu.Items("media3D-sep"), ToolStripSeparator).Visible = True
            DirectCast(curMenu.Items("showonly"), ToolStripMenuItem).Visible = True
        End If
    End Sub
    ' play rate
    Private Sub playRateCheckedState(ByVal curMenu As ContextMenuStrip)
        ' The caption appends playRate formatted by FormatP with the pattern "0.0 x".
        DirectCast(curMenu.Items("playrate"), ToolStripMenuItem).Text = ttUcPlaybackSpeed & " :  " & FormatP(playRate, "0.0 x")

        With DirectCast(DirectCast(curMenu.Items("playrate"), ToolStripMenuItem).DropDownItems("slow"), ToolStripMenuItem)
            ' Comparing with 1 splits the rate into three cases, so exactly one of slow, normal
            ' and fast is checked. For example, playRate 0.5 checks slow and 1.5 checks fast.
            .Checked = playRate < 1
            ' ShortcutKeyDisplayString only changes the hint text and binds no key. The X, C and V
            ' hints appear only when fullScreenMode is above modeTopFolders.
            .ShortcutKeyDisplayString = If(fullScreenMode > FullScreenModes.modeTopFolders, "X", "")
        End With
        With DirectCast(DirectCast(curMenu.Items("playrate"), ToolStripMenuItem).DropDownItems("normal"), ToolStripMenuItem)
            .Checked = playRate = 1
            .ShortcutKeyDisplayString = If(fullScreenMode > FullScreenModes.modeTopFolders, "C", "")
        End With
        With DirectCast(DirectCast(curMenu.Items("playrate"), ToolStripMenuItem).DropDownItems("fast"), ToolStripMenuItem)
            .Checked = playRate > 1
            .ShortcutKeyDisplayString = If(fullScreenMode > FullScreenModes.modeTopFolders, "V", "")
        End With
    End Sub
    ' set mode screen state
    Private Sub scrModeCheckedState(ByVal curMenu As ContextMenuStrip)
        DirectCast(curMenu.Items("treeview"), ToolStripMenuItem).Checked = modeFolderTree
        DirectCast(curMenu.Items("compact"), ToolStripMenuItem).Checked = modeMiniMode
        ' The topmost and hide-border sub-items are shown only in mini mode, and their checks
        ' mirror Me.TopMost and formBorderHidden.
        With DirectCast(DirectCast(curMenu.Items("compact"), ToolStripMenuItem).DropDownItems("topmost"), ToolStripMenuItem)
            .Visible = modeMiniMode
            .Checked = Me.TopMost
        End With
        With DirectCast(DirectCast(curMenu.Items("compact"), ToolStripMenuItem).DropDownItems("hidebord"), ToolStripMenuItem)
            .Visible = modeMiniMode
            .Checked = formBorderHidden
        End With
        DirectCast(curMenu.Items("fullscr"), ToolStripMenuItem).Checked = fullScreenState
        ' Details is offered only in full screen or mini mode, and never while album art is shown.
        DirectCast(curMenu.Items("details"), ToolStripMenuItem).Visible = (fullScreenState OrElse modeMiniMode) AndAlso Not showArtImage
        DirectCast(curMenu.Items("details"), ToolStripMenuItem).Checked = modeShowMediaDetails
    End Sub
    ''****************************
    ' set media properties state
    Private Sub mediaPropsCheckedState(ByVal curMenu As ContextMenuStrip)
        Dim listHasContent As Boolean = (File1.Items.Count > 0)
        DirectCast(curMenu.Items("repeat"), ToolStripMenuItem).Checked = repeatMode
        DirectCast(curMenu.Items("media3D"), ToolStripMenuItem).Checked = modeOnlyMedia3D
        ' The 3D item and its separator show only for operMode "i" or "v".
        Dim is3DAplicable As Boolean = (operMode = "i" OrElse operMode = "v")
        DirectCast(curMenu.Items("media3D"), ToolStripMenuItem).Visible = is3DAplicable
        DirectCast(curMenu.Items("media3D-sep"), ToolStripSeparator).Visible = is3DAplicable
        ' Properties is enabled only when File1 holds at least one item.
        DirectCast(curMenu.Items("props"), ToolStripMenuItem).Enabled = listHasContent
    End Sub
    ''****************************
    ' set top tree max display
    Private Sub topFoldersCheckedState(curMenu As ContextMenuStrip)
        ' All-folders and top-folders are both checked from the single modeTopFoldersOnly flag, so
        ' exactly one of them is checked.
        DirectCast(DirectCast(curMenu.Items("tree"), ToolStripMenuItem).DropDownItems("treeall"), ToolStripMenuItem).Checked = Not modeTopFoldersOnly
        With DirectCast(DirectCast(curMenu.Items("tree"), ToolStripMenuItem).DropDownItems("treetop"), ToolStripMenuItem)
            .Checked = modeTopFoldersOnly
            .Text = ttUcTopFolders & " :  " & treeMaxDepth
        End With
        ' The depth text box and the treetop caption both show treeMaxDepth; a depth of 3 makes
        ' the caption end in 3.
        DirectCast(DirectCast(DirectCast(curMenu.Items("tree"), ToolStripMenuItem).DropDownItems("treetop"), ToolStripMenuItem).DropDownItems("treedepth"), ToolStripTextBox).Text = treeMaxDepth.ToString
    End Sub
    ''****************************
    ' set shuffle state
    Private Sub shuffleCheckedState(curMenu As ContextMenuStrip)
        ' The parent is checked if any shuffle flag is set. With shuffleAllAcross on, only shufall
        ' is checked, even if shuffleFiles or shuffleFolders is also True.
        DirectCast(curMenu.Items("shuf"), ToolStripMenuItem).Checked = shuffleFiles OrElse shuffleFolders OrElse shuffleAllAcross
        DirectCast(DirectCast(curMenu.Items("shuf"), ToolStripMenuItem).DropDownItems("shuffiles"), ToolStripMenuItem).Checked = shuffleFiles AndAlso Not shuffleAllAcross
        DirectCast(DirectCast(curMenu.Items("shuf"), ToolStripMenuItem).DropDownItems("shuffold"), ToolStripMenuItem).Checked = shuffleFolders AndAlso Not shuffleAllAcross
        DirectCast(DirectCast(curMenu.Items("shuf"), ToolStripMenuItem).DropDownItems("shufall"), ToolStripMenuItem).Checked = shuffleAllAcross
    End Sub
    ''****************************
    ' set play flow state
    Private Sub playFlowCheckedState(curMenu As ContextMenuStrip)
        ' Each flow sub-item is checked when playMode equals its own ePlayFlow value.
        DirectCast(DirectCast(curMenu.Items("flow"), ToolStripMenuItem).DropDownItems("fold"), ToolStripMenuItem).Checked = playMode = ePlayFlow.allInFolder
        DirectCast(DirectCast(curMenu.Items("flow"), ToolStripMenuItem).DropDownItems("allfold"), ToolStripMenuItem).Checked = playMode = ePlayFlow.allByFolder
        With DirectCast(DirectCast(curMenu.Items("flow"), ToolStripMenuItem).DropDownItems("xfiles"), ToolStripMenuItem)
            .Checked = playMode = ePlayFlow.nInFolder
            .Text = playInFolder & " " & ttUcFiles
        End With
        ' The xfiles caption and its text box both show playInFolder; for example, 5 gives a
        ' caption of 5 followed by ttUcFiles.
        DirectCast(DirectCast(DirectCast(curMenu.Items("flow"), ToolStripMenuItem).DropDownItems("xfiles"), ToolStripMenuItem).DropDownItems("flowxfiles"), ToolStripTextBox).Text = playInFolder.ToString
        With DirectCast(DirectCast(curMenu.Items("flow"), ToolStripMenuItem).DropDownItems("xfilesby"), ToolStripMenuItem)
            .Checked = playMode = ePlayFlow.nByFolder
            .Text = playByFolder & " " & ttUcFilesByFolder
        End With
        ' The xfilesby text box mirrors playByFolder, the same count its caption starts with.
        DirectCast(DirectCast(DirectCast(curMenu.Items("flow"), ToolStripMenuItem).DropDownItems("xfilesby"), ToolStripMenuItem).DropDownItems("flowxfilesby"), ToolStripTextBox).Text = playByFolder.ToString
        ' suffby is checked only for the nByFolderFromFolderName flow.
        Dim suffMenu As ToolStripMenuItem = DirectCast(DirectCast(curMenu.Items("flow"), ToolStripMenuItem).DropDownItems("suffby"), ToolStripMenuItem)
        suffMenu.Checked = playMode = ePlayFlow.nByFolderFromFolderName
    End Sub
End Class ' Form1
