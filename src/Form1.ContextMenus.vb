' Builds all of Form1's right-click menus in one pass, along with the floating find-and-replace
' panel that sits over the browser area. Each menu is a ContextMenuStrip filled in display order
' with captions and key hints. Every entry carries a short Name string that identifies it, and the
' same names, such as "explore", "props" or "treeview", recur across menus for matching actions.
' Submenu entries and embedded text or combo boxes get their event handlers wired here, with
' clicks routed to a shared dispatcher for each family of menus. The finished strips are then
' attached to their controls, and a few entries are also kept in form fields for direct access.
' Until createContextMenus runs, the target controls carry no menu from this code and the find
' panel has no children.
Option Strict On
Option Explicit On
Imports System.Web.HttpUtility
Imports AxWMPLib.AxWindowsMediaPlayer
Imports WMPLib
Imports System.Threading.Thread, System.Threading.Timeout
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices.Marshal


Partial Friend Class Form1
    Inherits Form

#Region "Dynamic content of context menus"

    ''' <summary>
    ''' Creates nine strips in a fixed order and stores each in its form field, replacing whatever
    ''' strip that field held before. ShortcutKeyDisplayString only sets the hint text drawn at the
    ''' right of an entry and binds no key. A hint such as "F3" or Ctrl+X therefore does nothing
    ''' unless keys are handled separately, and changing a hint here changes only what the user
    ''' reads.
    ''' </summary>
    Private Sub createContextMenus()
        '*******************     CmdsFolder
        cmdsFolder = New ContextMenuStrip
        ' The folder-tree strip is only stored in cmdsFolder and, unlike most strips here, is not
        ' attached to any control in this method.
        With cmdsFolder
            ' The Name "launch" also marks the first entry of cmdsFile, which has a different
            ' caption and hint, so a handler keyed on Name receives the same string from both
            ' menus.
            .Items.Add(New ToolStripMenuItem(ttUcSetAsSource) With {.Name = "launch", .ShortcutKeyDisplayString = "F3"})
            .Items.Add(New ToolStripMenuItem(ttUcSetAsDestination) With {.Name = "setDest", .ShortcutKeyDisplayString = "F4"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcSnapshotInHtml) With {.Name = "html", .ShortcutKeyDisplayString = kCtrl & "+H"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcBack) With {.Name = "back", .ShortcutKeyDisplayString = "←"})
            .Items.Add(New ToolStripSeparator)
            ' cmdNew, cmdMove and cmdCopy are created into form fields before being added, so
            ' other code can reach these exact items without searching Items by Name; the stored
            ' object and the displayed entry are one and the same.
            cmdNew = New ToolStripMenuItem(ttUcNewFolder) With {.Name = "new", .ShortcutKeyDisplayString = kCtrl & "+F1"}
            .Items.Add(cmdNew)
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcRename) With {.Name = "ren", .ShortcutKeyDisplayString = "F2"})
            .Items.Add(New ToolStripMenuItem(ttUcDelete) With {.Name = "del", .ShortcutKeyDisplayString = kDelete})
            .Items.Add(New ToolStripSeparator)
            cmdMove = New ToolStripMenuItem(ttUcMoveFolder) With {.Name = "move", .ShortcutKeyDisplayString = kCtrl & "+X"}
            .Items.Add(cmdMove)
            cmdCopy = New ToolStripMenuItem(ttUcCopyFolder) With {.Name = "copy", .ShortcutKeyDisplayString = kCtrl & "+C"}
            .Items.Add(cmdCopy)
            .Items.Add(New ToolStripMenuItem(ttUcPasteFolder) With {.Name = "paste", .ShortcutKeyDisplayString = kCtrl & "+V"})
            .Items.Add(New ToolStripSeparator)
            ' The same ttUcBackcolor caption gets a distinct Name in each menu ("colortree",
            ' "colortext", "colorplayer", "colorimage", "colorform"), so a dispatcher working only
            ' from the Name can tell which area's colour is meant.
            .Items.Add(New ToolStripMenuItem(ttUcBackcolor) With {.Name = "colortree", .ShortcutKeyDisplayString = kCtrl & "+F12"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcExplorer) With {.Name = "explore", .ShortcutKeyDisplayString = "F9"})
            .Items.Add(New ToolStripMenuItem(ttUcProperties) With {.Name = "props", .ShortcutKeyDisplayString = kShift & "+" & kEnter})
        End With

        '*******************     CmdsFile
        cmdsFile = New ContextMenuStrip
        ' The file strip combines path commands (swap and lock) with rename, delete, move, copy,
        ' paste and undo for the file trees it is attached to below.
        With cmdsFile
            .Items.Add(New ToolStripMenuItem(ttUcLaunch) With {.Name = "launch", .ShortcutKeyDisplayString = "F1"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcSwapPaths) With {.Name = "swappaths", .ShortcutKeyDisplayString = kInsert})
            ' cmdLockPaths refers only to this entry; the path-out menu builds its own "lockpaths"
            ' item, which is not stored in any field, so changing the field's Checked or Text
            ' leaves that other item untouched.
            cmdLockPaths = New ToolStripMenuItem(ttUcLockPaths) With {.Name = "lockpaths", .ShortcutKeyDisplayString = kShift & "+" & kInsert}
            .Items.Add(cmdLockPaths)
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcRename) With {.Name = "ren", .ShortcutKeyDisplayString = "F2"})
            ' cmdFileCopyName, cmdFileMove and cmdFileCopy are kept in fields the same way as the
            ' folder entries, so their state can be changed directly.
            cmdFileCopyName = New ToolStripMenuItem(ttUcCopyNames) With {.Name = "copyName", .ShortcutKeyDisplayString = kShift & "+F2"}
            .Items.Add(cmdFileCopyName)
            .Items.Add(New ToolStripMenuItem(ttUcPasteNames) With {.Name = "pasteName", .ShortcutKeyDisplayString = kCtrl & "+F2"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcDelete) With {.Name = "del", .ShortcutKeyDisplayString = kDelete})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcMoveToNewFolder) With {.Name = "moveToNewFold", .ShortcutKeyDisplayString = kCtrl & "+F1"})
            cmdFileMove = New ToolStripMenuItem(ttUcMove) With {.Name = "move", .ShortcutKeyDisplayString = kCtrl & "+X"}
            .Items.Add(cmdFileMove)
            cmdFileCopy = New ToolStripMenuItem(ttUcCopy) With {.Name = "copy", .ShortcutKeyDisplayString = kCtrl & "+C"}
            .Items.Add(cmdFileCopy)
            .Items.Add(New ToolStripMenuItem(ttUcPaste) With {.Name = "paste", .ShortcutKeyDisplayString = kCtrl & "+V"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcUndo) With {.Name = "undo", .ShortcutKeyDisplayString = kCtrl & "+Z"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcExplorer) With {.Name = "explore", .ShortcutKeyDisplayString = "F9"})
            .Items.Add(New ToolStripMenuItem(ttUcProperties) With {.Name = "props", .ShortcutKeyDisplayString = kShift & "+" & kEnter})
        End With
        ' Both file trees share one strip instance. A handler can tell which tree opened it only
        ' through the strip's SourceControl, and any change made to an item (checked, enabled,
        ' caption) appears in both trees.
        treeFilesListIn.ContextMenuStrip = cmdsFile
        treeFilesListOut.ContextMenuStrip = cmdsFile

        '*******************     CmdsText
        cmdsText = New ContextMenuStrip
        ' The text strip serves TextBox1. Its submenu entries go to cmdsText_SubItemClicked, while
        ' the top-level entries get no handler in this method.
        With cmdsText
            .Items.Add(New ToolStripMenuItem(ttUcUndo) With {.Name = "undo", .ShortcutKeyDisplayString = kCtrl & "+Z"})
            .Items.Add(New ToolStripMenuItem(ttUcRedo) With {.Name = "redo", .ShortcutKeyDisplayString = kCtrl & "+Y"})
            .Items.Add(New ToolStripSeparator)
            ' The ellipsis is appended by concatenation, so the caption variable itself stays free
            ' of "...".
            .Items.Add(New ToolStripMenuItem(ttUcFind & "...") With {.Name = "find", .ShortcutKeyDisplayString = kCtrl & "+F"})
            .Items.Add(New ToolStripMenuItem(ttUcReplace & "...") With {.Name = "replace", .ShortcutKeyDisplayString = kCtrl & "+H"})
            .Items.Add(New ToolStripSeparator)
            cmdTextCut = New ToolStripMenuItem(ttUcCut) With {.Name = "cut", .ShortcutKeyDisplayString = kCtrl & "+X"}
            .Items.Add(cmdTextCut)
            cmdTextCopy = New ToolStripMenuItem(ttUcCopy) With {.Name = "copy", .ShortcutKeyDisplayString = kCtrl & "+C"}
            .Items.Add(cmdTextCopy)
            .Items.Add(New ToolStripMenuItem(ttUcPaste) With {.Name = "paste", .ShortcutKeyDisplayString = kCtrl & "+V"})
            .Items.Add(New ToolStripMenuItem(ttUcDelete) With {.Name = "del", .ShortcutKeyDisplayString = kDelete})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcSelectAll) With {.Name = "selectall", .ShortcutKeyDisplayString = kCtrl & "+A"})
            .Items.Add(New ToolStripSeparator)
            ' "treeview" appears with the same caption and hint in the text, player, image and
            ' main-form strips, so a single Name covers that action from every area.
            .Items.Add(New ToolStripMenuItem(ttUcFolders__Files) With {.Name = "treeview", .ShortcutKeyDisplayString = kCtrl & "+" & kSpace})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcCompact) With {.Name = "compact", .ShortcutKeyDisplayString = "F12"})
            ' The DirectCast fetches the entry just added. This works only because the preceding
            ' Add was a ToolStripMenuItem; if a separator or a box were added in between, the cast
            ' would throw InvalidCastException. Inside this inner With, leading dots refer to that
            ' item, so .DropDownItems is its submenu and the strip's Items are out of reach until
            ' End With.
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                ' The names "topmost" and "hidebord" are built again for the player and image
                ' strips, but those copies go to cmdsMedia_SubItemClicked. Which handler runs, not
                ' the Name, is what separates the text case from the media case.
                Dim subitem As New ToolStripMenuItem(ttUcAlwaysVisible) With {.Name = "topmost", .ShortcutKeyDisplayString = kCtrl & "+A"}
                ' Each Dim inside a With block is scoped to that block, so "subitem" can be
                ' declared again in every later block; reassigning it before each New is what lets
                ' one variable wire and add several entries in turn.
                AddHandler subitem.Click, AddressOf cmdsText_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcHideBorder) With {.Name = "hidebord", .ShortcutKeyDisplayString = kCtrl & "+W"}
                AddHandler subitem.Click, AddressOf cmdsText_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripMenuItem(ttUcFullscreen) With {.Name = "fullscr", .ShortcutKeyDisplayString = kShift & "+" & kSpace & "/F11"})
            .Items.Add(New ToolStripMenuItem(ttUcMediaDetails) With {.Name = "details", .ShortcutKeyDisplayString = "(-)"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcTimeStamp) With {.Name = "time", .ShortcutKeyDisplayString = kCtrl & "+T"})
            .Items.Add(New ToolStripSeparator)

            ' An empty ShortcutKeyDisplayString shows no hint. This parent gets no Click handler
            ' here, so it only opens its submenu of upper, lower and proper case choices, each
            ' routed to the text dispatcher.
            .Items.Add(New ToolStripMenuItem(ttUcChangeCase) With {.Name = "case", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As New ToolStripMenuItem(ttUcUpperCase) With {.Name = "upper", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsText_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcLowerCase) With {.Name = "lower", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsText_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcProperCase) With {.Name = "proper", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsText_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripSeparator)

            ' "saveas" carries the Ctrl+S hint. Like "find" and "replace", its caption is built
            ' with a trailing "..." appended to the caption variable.
            .Items.Add(New ToolStripMenuItem(ttUcSaveAs & "...") With {.Name = "saveas", .ShortcutKeyDisplayString = kCtrl & "+S"})
            .Items.Add(New ToolStripSeparator)

            ' cmdTextWrap and cmdTextKeepPos are stored in fields so their state can be set
            ' directly. Their hints, Ctrl+W and Ctrl+P, sit in the same strip where "hidebord"
            ' also shows Ctrl+W.
            cmdTextWrap = New ToolStripMenuItem(ttUcWordWrap) With {.Name = "wrap", .ShortcutKeyDisplayString = kCtrl & "+W"}
            .Items.Add(cmdTextWrap)
            cmdTextKeepPos = New ToolStripMenuItem(ttUcKeepPosition) With {.Name = "keeppos", .ShortcutKeyDisplayString = kCtrl & "+P"}
            .Items.Add(cmdTextKeepPos)
            .Items.Add(New ToolStripSeparator)

            ' Top-level entries such as "bing" and "goog" get no Click handler in this method.
            ' Among parent entries, only "preview" and "sshow" receive one here.
            .Items.Add(New ToolStripMenuItem(ttUcSearchBing) With {.Name = "bing", .ShortcutKeyDisplayString = kCtrl & "+B"})
            .Items.Add(New ToolStripMenuItem(ttUcSearchGoogle) With {.Name = "goog", .ShortcutKeyDisplayString = kCtrl & "+G"})
            .Items.Add(New ToolStripSeparator)

            .Items.Add(New ToolStripMenuItem(ttUcBackcolor) With {.Name = "colortext", .ShortcutKeyDisplayString = ""})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcExplorer) With {.Name = "explore", .ShortcutKeyDisplayString = ""}) 'Ctrl+Enter would open documents but don't expose it...
            .Items.Add(New ToolStripMenuItem(ttUcProperties) With {.Name = "props", .ShortcutKeyDisplayString = kShift & "+" & kEnter})
        End With
        ' Assigning a strip replaces the standard edit menu a TextBox shows by default, so undo,
        ' cut, copy, paste and select all reach the user only through the entries above.
        TextBox1.ContextMenuStrip = cmdsText

        ' The panel's children are positioned from the sizes and locations of siblings already
        ' configured, so each block must come after the controls whose Location, Width or Height
        ' it reads. Reordering the blocks would place controls using sizes that are not yet set.
        With textFindReplacePanel
            'textFindReplacePanel
            .BorderStyle = BorderStyle.FixedSingle
            ' The Top and Right anchor keeps the panel at a fixed distance from the browser
            ' panel's right edge as that panel resizes. Visible is False, so the panel stays
            ' hidden until other code shows it.
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Visible = False
            ' panelMargin is the spacing between controls and from the panel border, 6 pixels.
            ' txtMargin drops text boxes one pixel lower than the buttons on the same row.
            ' boxWidth is shared by the find and replace boxes. With these values findText lands
            ' at (6, 7).
            Const panelMargin As Int32 = 6, txtMargin As Int32 = 1, boxWidth As Int32 = 164
            With findText
                ' Both text boxes take File1's font. Their height follows that font, and every row
                ' below is placed from findText.Height, so a larger list font pushes the whole
                ' layout down.
                .Font = File1.Font
                .Width = boxWidth
                .Location = New Point(panelMargin, panelMargin + txtMargin)
            End With
            .Controls.Add(findText)

            With textFindPrevButton
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
                .Text = "<"
                ' With the constants, X = 6 + 164 + 6 = 176. Y is 6, one pixel above the find box
                ' at 7.
                .Location = New Point(findText.Location.X + findText.Width + panelMargin, panelMargin)
            End With
            .Controls.Add(textFindPrevButton)

            With textFindNextButton
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
                .Text = ">"
                ' The next button sits at 176 + the previous button's Width + 6, so its position
                ' depends on the width the autosized "<" button reports at this point.
                .Location = New Point(textFindPrevButton.Location.X + textFindPrevButton.Width + panelMargin, panelMargin)
            End With
            .Controls.Add(textFindNextButton)

            With findCase
                .AutoSize = True
                .Text = ttUcMatchCase
                ' The second row starts at Y = 6 + findText.Height + 6; for example, a
                ' 20-pixel-high box puts the checkboxes at Y = 32.
                .Location = New Point(panelMargin, panelMargin + findText.Height + panelMargin)
            End With
            .Controls.Add(findCase)

            With findWord
                .AutoSize = True
                .Text = ttUcWholeWords
                ' findWord shares findCase's row and starts 6 pixels past findCase's right edge: 6
                ' + findCase.Width + 6.
                .Location = New Point(panelMargin + findCase.Width + panelMargin, panelMargin + findText.Height + panelMargin)
            End With
            .Controls.Add(findWord)

            With findAll
                .AutoSize = True
                .Text = ttUcShowAll
                ' The third row begins below findWord's bottom edge plus a margin, with findAll at
                ' the left border.
                .Location = New Point(panelMargin, findWord.Location.Y + findWord.Height + panelMargin)
            End With
            .Controls.Add(findAll)

            With findAllLabel
                .AutoSize = True
                ' findAllLabel takes findWord's X and findAll's Y, so it sits in findWord's column
                ' on the "show all" row. No text is set here, so its content comes only from later
                ' assignments.
                .Location = New Point(findWord.Location.X, findWord.Location.Y + findWord.Height + panelMargin)
            End With
            .Controls.Add(findAllLabel)

            With replaceText
                .Font = File1.Font
                .Width = boxWidth
                ' The replace box starts below findAll plus panelMargin plus txtMargin, so it gets
                ' the same one-pixel drop as the find box on its row.
                .Location = New Point(panelMargin, findAll.Location.Y + findAll.Height + panelMargin + txtMargin)
            End With
            .Controls.Add(replaceText)

            With textReplacePrevButton
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
                .Text = "<"
                ' The replace buttons reuse the find buttons' X positions, keeping the two button
                ' columns aligned. They omit txtMargin, so they sit one pixel above replaceText
                ' just as the find buttons do.
                .Location = New Point(textFindPrevButton.Location.X, findAll.Location.Y + findAll.Height + panelMargin)
            End With
            .Controls.Add(textReplacePrevButton)

            With textReplaceNextButton
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
                .Text = ">"
                .Location = New Point(textFindNextButton.Location.X, findAll.Location.Y + findAll.Height + panelMargin)
            End With
            .Controls.Add(textReplaceNextButton)

            With replaceAll
                .AutoSize = True
                .Text = ttUcReplaceAll
                ' replaceAll forms the last row, 6 pixels below replaceText's bottom edge, and
                ' determines how tall the autosized panel becomes.
                .Location = New Point(panelMargin, replaceText.Location.Y + replaceText.Height + panelMargin)
            End With
            .Controls.Add(replaceAll)

            ' With AutoSize and GrowAndShrink, the panel sizes itself to wrap its children,
            ' growing or shrinking. The Width read when placing the panel below is taken from this
            ' autosized panel.
            .AutoSize = True
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
        End With
        PanelForBrowser.Controls.Add(textFindReplacePanel)
        ' X = browser panel width − find panel width − scroll-bar width, so the panel hugs the
        ' right side without covering a vertical scroll bar. For example, 800 − 260 − 17 = 523
        ' puts its right edge at 783. Y = 0 pins it to the top.
        textFindReplacePanel.Location = New Point(PanelForBrowser.Width - textFindReplacePanel.Width - SystemInformation.VerticalScrollBarWidth, 0)

        '*******************     CmdsPlayer
        cmdsPlayer = New ContextMenuStrip
        ' The player strip is shared by Image2 and ArtLabel. Its submenu entries and boxes route
        ' to the media handlers rather than the text ones.
        With cmdsPlayer
            .Items.Add(New ToolStripMenuItem(ttUcTimeCursor) With {.Name = "timecursor", .ShortcutKeyDisplayString = kCtrl & "+C"})
            .Items.Add(New ToolStripMenuItem(ttUcPlayPause) With {.Name = "play", .ShortcutKeyDisplayString = kSpace})
            .Items.Add(New ToolStripMenuItem(ttUcStop) With {.Name = "stop", .ShortcutKeyDisplayString = ""})
            ' This separator is named after the entry above it plus "-sep", as are several others
            ' below. An entry and its separator can therefore be looked up by name together, while
            ' unnamed separators have an empty Name and cannot be.
            .Items.Add(New ToolStripSeparator With {.Name = "stop-sep"})
            ' The playback-speed parent opens "slow", "normal" and "fast", each of which is sent
            ' to cmdsMedia_SubItemClicked.
            .Items.Add(New ToolStripMenuItem(ttUcPlaybackSpeed) With {.Name = "playrate", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As New ToolStripMenuItem(ttUcSlow) With {.Name = "slow", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcNormal) With {.Name = "normal", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcFast) With {.Name = "fast", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripSeparator With {.Name = "playrate-sep"})
            .Items.Add(New ToolStripMenuItem(ttUcNext) With {.Name = "next", .ShortcutKeyDisplayString = kDown})
            .Items.Add(New ToolStripMenuItem(ttUcPrevious) With {.Name = "prev", .ShortcutKeyDisplayString = kUp})
            .Items.Add(New ToolStripMenuItem(ttUcNextFolder) With {.Name = "nextFold", .ShortcutKeyDisplayString = "F6"})
            .Items.Add(New ToolStripMenuItem(ttUcPreviousFolder) With {.Name = "prevFold", .ShortcutKeyDisplayString = "F5"})
            .Items.Add(New ToolStripSeparator With {.Name = "prevFold-sep"})
            .Items.Add(New ToolStripMenuItem(ttUcFolders__Files) With {.Name = "treeview", .ShortcutKeyDisplayString = kCtrl & "+" & kSpace})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcCompact) With {.Name = "compact", .ShortcutKeyDisplayString = "F12"})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As New ToolStripMenuItem(ttUcAlwaysVisible) With {.Name = "topmost", .ShortcutKeyDisplayString = kCtrl & "+A"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcHideBorder) With {.Name = "hidebord", .ShortcutKeyDisplayString = kCtrl & "+W"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripMenuItem(ttUcFullscreen) With {.Name = "fullscr", .ShortcutKeyDisplayString = kShift & "+" & kSpace & "/F11"})
            .Items.Add(New ToolStripMenuItem(ttUcAlbumArt__Details) With {.Name = "albumart", .ShortcutKeyDisplayString = ""})
            .Items.Add(New ToolStripMenuItem(ttUcMediaDetails) With {.Name = "details", .ShortcutKeyDisplayString = "(-)"})
            .Items.Add(New ToolStripSeparator With {.Name = "details-sep"})
            .Items.Add(New ToolStripMenuItem(ttUcMedia3dOnly) With {.Name = "media3D", .ShortcutKeyDisplayString = "(+)"})
            .Items.Add(New ToolStripSeparator With {.Name = "media3D-sep"})
            .Items.Add(New ToolStripMenuItem(ttUcShowOnly) With {.Name = "showonly", .ShortcutKeyDisplayString = kCtrl & "+L"})
            .Items.Add(New ToolStripMenuItem(ttUcPreviewMode) With {.Name = "preview", .ShortcutKeyDisplayString = ""})
            ' The Click handler attaches to the "preview" parent itself, fetched as the last item.
            ' The same DirectCast is repeated on the next line to open its With, which relies on
            ' no item being added in between.
            AddHandler DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem).Click, AddressOf cmdsPlayer_PreviewCheckChanged
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As ToolStripMenuItem
                ' The "...lbl" entries are plain menu items with no handler, serving as captions
                ' above the box that follows. Their text joins a caption, a unit string in
                ' parentheses and a trailing colon.
                subitem = New ToolStripMenuItem(ttUcPlayback & " (" & ttLcS & ") :") With {.Name = "prevdurlbl", .ShortcutKeyDisplayString = ""}
                .DropDownItems.Add(subitem)
                ' The constructor argument of ToolStripTextBox is the item's name, not its text;
                ' the initializer then sets Name, so the box starts empty. MaxLength 5 caps typing
                ' at five characters, so "12345" fits and a sixth key is refused. The typed value
                ' is read when the box loses focus, while key presses go to the shared key
                ' handler.
                Dim tbox As New ToolStripTextBox("") With {.Name = "prevdur", .MaxLength = 5}
                AddHandler tbox.LostFocus, AddressOf cmdsMedia_TextBoxLeave
                AddHandler tbox.KeyDown, AddressOf cmdsAll_BoxTypeKeyDown
                .DropDownItems.Add(tbox)
                subitem = New ToolStripMenuItem(ttUcStartingAt & " (" & ttLcS & ") :") With {.Name = "prevstartlbl", .ShortcutKeyDisplayString = ""}
                .DropDownItems.Add(subitem)
                tbox = New ToolStripTextBox("") With {.Name = "prevstart", .MaxLength = 5}
                AddHandler tbox.LostFocus, AddressOf cmdsMedia_TextBoxLeave
                AddHandler tbox.KeyDown, AddressOf cmdsAll_BoxTypeKeyDown
                .DropDownItems.Add(tbox)
            End With
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcPlaybackFlow) With {.Name = "flow", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As ToolStripMenuItem
                ' The hint is built as "(Shift+Left/Right)" from key-name strings and is wrapped
                ' in parentheses like the other hints that are not single keys.
                subitem = New ToolStripMenuItem(ttUcFolder) With {.Name = "fold", .ShortcutKeyDisplayString = "(" & kShift & "+" & kLeft & "/" & kRight & ")"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcAllFolders) With {.Name = "allfold", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)

                ' CheckOnClick makes each click flip this entry's Checked state automatically,
                ' while the other flow entries leave Checked to code.
                subitem = New ToolStripMenuItem(ttLcXFiles) With {.Name = "xfiles", .ShortcutKeyDisplayString = ""}
                subitem.CheckOnClick = True
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)

                Dim tbox As New ToolStripTextBox With {.Name = "flowxfiles", .MaxLength = 5}
                AddHandler tbox.LostFocus, AddressOf cmdsMedia_TextBoxLeave
                AddHandler tbox.KeyDown, AddressOf cmdsAll_BoxTypeKeyDown
                ' The box is added to subitem.DropDownItems, not to the flow parent's list, so it
                ' appears one level deeper, in the "xfiles" entry's own submenu.
                subitem.DropDownItems.Add(tbox)

                ' "xfilesby" follows the same pattern as "xfiles": it is a check-on-click entry
                ' with its own five-character box nested one level down.
                subitem = New ToolStripMenuItem(ttLcXFilesByFolder) With {.Name = "xfilesby", .ShortcutKeyDisplayString = ""}
                subitem.CheckOnClick = True
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)

                tbox = New ToolStripTextBox With {.Name = "flowxfilesby", .MaxLength = 5}
                AddHandler tbox.LostFocus, AddressOf cmdsMedia_TextBoxLeave
                AddHandler tbox.KeyDown, AddressOf cmdsAll_BoxTypeKeyDown
                subitem.DropDownItems.Add(tbox)

                ' "suffby" has no CheckOnClick and no box, so it behaves like the plain "fold" and
                ' "allfold" entries.
                subitem = New ToolStripMenuItem(ttUcFolderSuffiFilesByFolder) With {.Name = "suffby", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            ' "repeat" carries the Ctrl+R hint and gets no handler in this method.
            .Items.Add(New ToolStripMenuItem(ttUcRepeat) With {.Name = "repeat", .ShortcutKeyDisplayString = kCtrl & "+R"})
            .Items.Add(New ToolStripSeparator)

            .Items.Add(New ToolStripMenuItem(ttUcShuffle) With {.Name = "shuf", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                ' The shuffle submenu hints Ctrl+X, Ctrl+D and Ctrl+Z are display text only. The
                ' same keys appear with other meanings in the file strip, and which action runs
                ' depends on key handling outside these strips.
                Dim subitem As New ToolStripMenuItem(ttUcFiles) With {.Name = "shuffiles", .ShortcutKeyDisplayString = kCtrl & "+X"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcFolders) With {.Name = "shuffold", .ShortcutKeyDisplayString = kCtrl & "+D"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcAllAcross) With {.Name = "shufall", .ShortcutKeyDisplayString = kCtrl & "+Z"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripSeparator)

            ' The folder-tree parent opens "treeall" and "treetop". A depth box sits in
            ' "treetop"'s own submenu, one level below.
            .Items.Add(New ToolStripMenuItem(ttUcFoldersTree) With {.Name = "tree", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As New ToolStripMenuItem(ttUcAllFolders) With {.Name = "treeall", .ShortcutKeyDisplayString = kAltGr & "+F7"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcTopFolders) With {.Name = "treetop", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                ' A box named "treedepth" is built separately for the player, image and path-in
                ' strips, so three distinct boxes share one Name and one LostFocus handler, which
                ' receives the specific box as its sender.
                Dim tbox As New ToolStripTextBox With {.Name = "treedepth", .MaxLength = 5}
                AddHandler tbox.LostFocus, AddressOf cmdsMedia_TextBoxLeave
                AddHandler tbox.KeyDown, AddressOf cmdsAll_BoxTypeKeyDown
                subitem.DropDownItems.Add(tbox)
            End With
            .Items.Add(New ToolStripSeparator)

            ' "yout" is a top-level entry with no handler here. "net" opens a submenu of five
            ' search choices routed to the media dispatcher.
            .Items.Add(New ToolStripMenuItem(ttUcSearchYoutube) With {.Name = "yout", .ShortcutKeyDisplayString = ""})
            .Items.Add(New ToolStripMenuItem(ttUcSearchInternet) With {.Name = "net", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As New ToolStripMenuItem(ttUcGoogle) With {.Name = "goog", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcLyricsWithGoogle) With {.Name = "goog-lyr", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcBing) With {.Name = "bing", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcLyricsWithBing) With {.Name = "bing-lyr", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcWikipedia) With {.Name = "wiki", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripSeparator)

            ' "colorplayer" and its named separator follow the same naming pattern as the other
            ' named separators in this strip.
            .Items.Add(New ToolStripMenuItem(ttUcBackcolor) With {.Name = "colorplayer", .ShortcutKeyDisplayString = ""})
            .Items.Add(New ToolStripSeparator With {.Name = "colorplayer-sep"})
            .Items.Add(New ToolStripMenuItem(ttUcExplorer) With {.Name = "explore", .ShortcutKeyDisplayString = ""}) 'Ctrl+Enter would open documents but don't expose it...
            .Items.Add(New ToolStripMenuItem(ttUcProperties) With {.Name = "props", .ShortcutKeyDisplayString = kShift & "+" & kEnter})
        End With
        ' One strip instance serves both controls, so a handler must use SourceControl to know
        ' whether Image2 or ArtLabel was clicked.
        Image2.ContextMenuStrip = cmdsPlayer
        ArtLabel.ContextMenuStrip = cmdsPlayer

        '*******************     CmdsImage
        cmdsImage = New ContextMenuStrip
        ' The image strip repeats most of the player strip's structure, including flow, shuffle,
        ' tree and display entries, and adds zoom, pan, gamma and stereo layout commands.
        With cmdsImage
            ' The three reset entries show Alt-based hints and are followed by a named "reset-sep"
            ' separator.
            .Items.Add(New ToolStripMenuItem(ttUcResetZoom) With {.Name = "resetzoom", .ShortcutKeyDisplayString = kAlt & "+L"})
            .Items.Add(New ToolStripMenuItem(ttUcResetPan) With {.Name = "resetpan", .ShortcutKeyDisplayString = kAlt & "+" & kHome})
            .Items.Add(New ToolStripMenuItem(ttUcResetGammacontrast) With {.Name = "resetgamcon", .ShortcutKeyDisplayString = kAlt & "+G"})
            .Items.Add(New ToolStripSeparator With {.Name = "reset-sep"})
            .Items.Add(New ToolStripMenuItem(ttUcNext) With {.Name = "next", .ShortcutKeyDisplayString = kDown})
            .Items.Add(New ToolStripMenuItem(ttUcPrevious) With {.Name = "prev", .ShortcutKeyDisplayString = kUp})
            .Items.Add(New ToolStripMenuItem(ttUcNextFolder) With {.Name = "nextFold", .ShortcutKeyDisplayString = "F6"})
            .Items.Add(New ToolStripMenuItem(ttUcPreviousFolder) With {.Name = "prevFold", .ShortcutKeyDisplayString = "F5"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcFolders__Files) With {.Name = "treeview", .ShortcutKeyDisplayString = kCtrl & "+" & kSpace})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcCompact) With {.Name = "compact", .ShortcutKeyDisplayString = "F12"})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As New ToolStripMenuItem(ttUcAlwaysVisible) With {.Name = "topmost", .ShortcutKeyDisplayString = kCtrl & "+A"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcHideBorder) With {.Name = "hidebord", .ShortcutKeyDisplayString = kCtrl & "+W"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripMenuItem(ttUcFullscreen) With {.Name = "fullscr", .ShortcutKeyDisplayString = kShift & "+" & kSpace & "/F11"})
            .Items.Add(New ToolStripMenuItem(ttUcMediaDetails) With {.Name = "details", .ShortcutKeyDisplayString = "(-)"})
            .Items.Add(New ToolStripSeparator With {.Name = "details-sep"})
            .Items.Add(New ToolStripMenuItem(ttUcMedia3dOnly) With {.Name = "media3D", .ShortcutKeyDisplayString = "(+)"})
            .Items.Add(New ToolStripSeparator With {.Name = "media3D-sep"})
            .Items.Add(New ToolStripMenuItem(ttUcSlideShow) With {.Name = "sshow", .ShortcutKeyDisplayString = ""})
            ' The "sshow" parent gets its own Click handler, mirroring "preview" in the player
            ' strip, while its submenu holds a caption entry and a delay box.
            AddHandler DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem).Click, AddressOf cmdsImage_SShowCheckChanged
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As ToolStripMenuItem
                subitem = New ToolStripMenuItem(ttUcTime & " (" & ttLcS & ") :") With {.Name = "sshowdelaylbl", .ShortcutKeyDisplayString = ""}
                .DropDownItems.Add(subitem)
                ' The slide-show delay box uses the same five-character cap and the same leave and
                ' key handlers as the preview boxes.
                Dim tbox As New ToolStripTextBox("") With {.Name = "sshowdelay", .MaxLength = 5}
                AddHandler tbox.LostFocus, AddressOf cmdsMedia_TextBoxLeave
                AddHandler tbox.KeyDown, AddressOf cmdsAll_BoxTypeKeyDown
                .DropDownItems.Add(tbox)
            End With
            .Items.Add(New ToolStripSeparator With {.Name = "sshow-sep"})

            .Items.Add(New ToolStripMenuItem(ttUcPlaybackFlow) With {.Name = "flow", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As ToolStripMenuItem
                subitem = New ToolStripMenuItem(ttUcFolder) With {.Name = "fold", .ShortcutKeyDisplayString = "(" & kShift & "+" & kLeft & "/" & kRight & ")"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcAllFolders) With {.Name = "allfold", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)

                subitem = New ToolStripMenuItem(ttLcXFiles) With {.Name = "xfiles", .ShortcutKeyDisplayString = ""}
                subitem.CheckOnClick = True
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)

                Dim tbox As New ToolStripTextBox With {.Name = "flowxfiles", .MaxLength = 5}
                AddHandler tbox.LostFocus, AddressOf cmdsMedia_TextBoxLeave
                AddHandler tbox.KeyDown, AddressOf cmdsAll_BoxTypeKeyDown
                subitem.DropDownItems.Add(tbox)

                subitem = New ToolStripMenuItem(ttLcXFilesByFolder) With {.Name = "xfilesby", .ShortcutKeyDisplayString = ""}
                subitem.CheckOnClick = True
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)

                tbox = New ToolStripTextBox With {.Name = "flowxfilesby", .MaxLength = 5}
                AddHandler tbox.LostFocus, AddressOf cmdsMedia_TextBoxLeave
                AddHandler tbox.KeyDown, AddressOf cmdsAll_BoxTypeKeyDown
                subitem.DropDownItems.Add(tbox)

                subitem = New ToolStripMenuItem(ttUcFolderSuffiFilesByFolder) With {.Name = "suffby", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripMenuItem(ttUcRepeat) With {.Name = "repeat", .ShortcutKeyDisplayString = kCtrl & "+R"})
            .Items.Add(New ToolStripSeparator)

            .Items.Add(New ToolStripMenuItem(ttUcShuffle) With {.Name = "shuf", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As New ToolStripMenuItem(ttUcFiles) With {.Name = "shuffiles", .ShortcutKeyDisplayString = kCtrl & "+X"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcFolders) With {.Name = "shuffold", .ShortcutKeyDisplayString = kCtrl & "+D"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcAllAcross) With {.Name = "shufall", .ShortcutKeyDisplayString = kCtrl & "+Z"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripSeparator)

            .Items.Add(New ToolStripMenuItem(ttUcFoldersTree) With {.Name = "tree", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As New ToolStripMenuItem(ttUcAllFolders) With {.Name = "treeall", .ShortcutKeyDisplayString = kAltGr & "+F7"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcTopFolders) With {.Name = "treetop", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                Dim tbox As New ToolStripTextBox With {.Name = "treedepth", .MaxLength = 5}
                AddHandler tbox.LostFocus, AddressOf cmdsMedia_TextBoxLeave
                AddHandler tbox.KeyDown, AddressOf cmdsAll_BoxTypeKeyDown
                subitem.DropDownItems.Add(tbox)
            End With
            .Items.Add(New ToolStripSeparator)

            .Items.Add(New ToolStripMenuItem(ttUcBackcolor) With {.Name = "colorimage", .ShortcutKeyDisplayString = ""})
            .Items.Add(New ToolStripSeparator With {.Name = "colorimage-sep"})
            ' "openimage" is also used as a Name in cmdsList, so a Name-based dispatcher sees this
            ' string from both strips.
            .Items.Add(New ToolStripMenuItem(ttUcOpenViewerpaint) With {.Name = "openimage", .ShortcutKeyDisplayString = "/" & kCtrl & "+"})
            .Items.Add(New ToolStripMenuItem(ttUcExplorer) With {.Name = "explore", .ShortcutKeyDisplayString = ""}) 'Ctrl+Enter would open documents but don't expose it...
            .Items.Add(New ToolStripMenuItem(ttUcProperties) With {.Name = "props", .ShortcutKeyDisplayString = kShift & "+" & kEnter})
            .Items.Add(New ToolStripMenuItem(ttUcZoomToFill) With {.Name = "zoom", .ShortcutKeyDisplayString = "F1"})
            .Items.Add(New ToolStripMenuItem(ttUcStereo3d) With {.Name = "stereo", .ShortcutKeyDisplayString = "F3"})
            ' "readas" and "displayas" each open a side-by-side and a top-bottom choice. Both
            ' choices in a pair show the same hint key (F10 for reading, F8 for display), and the
            ' entry Name is what distinguishes them.
            .Items.Add(New ToolStripMenuItem(ttUcImage & " : ") With {.Name = "readas", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As New ToolStripMenuItem(ttUcSidebyside) With {.Name = "readsidebyside", .ShortcutKeyDisplayString = "F10"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcTopbottom) With {.Name = "readtopbottom", .ShortcutKeyDisplayString = "F10"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripMenuItem(ttUcDisplay & " : ") With {.Name = "displayas", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As New ToolStripMenuItem(ttUcSidebyside) With {.Name = "dispsidebyside", .ShortcutKeyDisplayString = "F8"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcTopbottom) With {.Name = "disptopbottom", .ShortcutKeyDisplayString = "F8"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripMenuItem(ttUcSwapLeftRight) With {.Name = "swapstereo", .ShortcutKeyDisplayString = "F9"})
            .Items.Add(New ToolStripMenuItem(ttUcMonoPair) With {.Name = "mono", .ShortcutKeyDisplayString = "F2"})

        End With
        ' Image1 gets the image strip. Image2 uses the player strip, so the two image controls
        ' show different menus.
        Image1.ContextMenuStrip = cmdsImage

        '*******************     CmdsMainForm
        cmdsMainForm = New ContextMenuStrip
        ' The main-form strip is stored only in cmdsMainForm and is not attached to a control in
        ' this method.
        With cmdsMainForm
            .Items.Add(New ToolStripMenuItem(ttUcCompact) With {.Name = "compact", .ShortcutKeyDisplayString = "F12"})
            .Items.Add(New ToolStripMenuItem(ttUcFullscreen) With {.Name = "fullscr", .ShortcutKeyDisplayString = kShift & "+" & kSpace & "/F11"})
            .Items.Add(New ToolStripSeparator)
            ' The "( . )" hint follows the same parenthesized style as "(-)" and "(+)" for keys
            ' outside plain modifier combinations.
            .Items.Add(New ToolStripMenuItem(ttUcAllMediaTypes) With {.Name = "automode", .ShortcutKeyDisplayString = "( . )"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcFolders__Files) With {.Name = "treeview", .ShortcutKeyDisplayString = kCtrl & "+" & kSpace})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcOrganizeMedia) With {.Name = "orgnames", .ShortcutKeyDisplayString = kCtrl & "+O"})
            .Items.Add(New ToolStripMenuItem(ttUcFindDuplicates) With {.Name = "finddups", .ShortcutKeyDisplayString = kCtrl & "+K"})
            .Items.Add(New ToolStripMenuItem(ttUcSynchronizePaths) With {.Name = "matchpaths", .ShortcutKeyDisplayString = kCtrl & "+J"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcShowSelecButtons) With {.Name = "showselec", .ShortcutKeyDisplayString = kCtrl & "+H"})
            .Items.Add(New ToolStripMenuItem(ttUcHideTooltips) With {.Name = "showtips", .ShortcutKeyDisplayString = kCtrl & "+I"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcMovecopySetOfMedia) With {.Name = "mvcpmedia", .ShortcutKeyDisplayString = kCtrl & "+F"})
            .Items.Add(New ToolStripMenuItem(ttUcClassifyMediaAs3d) With {.Name = "class3D", .ShortcutKeyDisplayString = kCtrl & "+3"})
            .Items.Add(New ToolStripMenuItem(ttUcClassifyVideoAsGeneric) With {.Name = "classgener", .ShortcutKeyDisplayString = kCtrl & "+G"})
            .Items.Add(New ToolStripMenuItem(ttUcAdjustSubtiTime) With {.Name = "subsoffsets", .ShortcutKeyDisplayString = kCtrl & "+Y"})
            .Items.Add(New ToolStripMenuItem(ttUcCreateSubti3d) With {.Name = "subs3D", .ShortcutKeyDisplayString = kCtrl & "+U"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcIdiom) With {.Name = "idiom", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                ' DropDownList style lets the user pick only listed entries and type no free text.
                ' DropDownHeight caps the open list at 145 pixels, so longer lists scroll.
                Dim subitem As New ToolStripComboBox With {.Name = "idiomslist", .DropDownStyle = ComboBoxStyle.DropDownList, .DropDownHeight = 145}
                ' The list is filled from IdiomsCulturesNames' keys, in that collection's key
                ' order; an empty collection gives an empty list.
                subitem.Items.AddRange(IdiomsCulturesNames.Keys.ToArray)
                AddHandler subitem.LostFocus, AddressOf cmdsAll_ComboBoxLeave
                ' LostFocus and SelectedIndexChanged both go to cmdsAll_ComboBoxLeave, so a pick
                ' followed by leaving the box calls it twice for one change.
                AddHandler subitem.SelectedIndexChanged, AddressOf cmdsAll_ComboBoxLeave
                AddHandler subitem.KeyDown, AddressOf cmdsAll_BoxTypeKeyDown
                .DropDownItems.Add(subitem)
            End With
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcBackcolor) With {.Name = "colorform", .ShortcutKeyDisplayString = kCtrl & "+F12"})
            .Items.Add(New ToolStripSeparator)
            ' cmdDonate is stored in a field, and its caption has two spaces and a heart appended
            ' after the caption variable.
            cmdDonate = New ToolStripMenuItem(ttUcDonate & "  ♥") With {.Name = "donate", .ShortcutKeyDisplayString = ""}
            .Items.Add(cmdDonate)
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcAbout & "...") With {.Name = "about", .ShortcutKeyDisplayString = ""})
        End With

        '*******************     CmdsPathIn
        cmdsPathIn = New ContextMenuStrip
        ' The path-in strip carries start-folder and tree commands. Its hints use AltGr with F5 to
        ' F7, and its explorer and properties entries use F7.
        With cmdsPathIn
            .Items.Add(New ToolStripMenuItem(ttUcSetAsStart) With {.Name = "start", .ShortcutKeyDisplayString = kAltGr & "+F6"})
            .Items.Add(New ToolStripMenuItem(ttUcParentAsStart) With {.Name = "parentstart", .ShortcutKeyDisplayString = kAltGr & "+F5"})
            .Items.Add(New ToolStripMenuItem(ttUcFoldersTree) With {.Name = "tree", .ShortcutKeyDisplayString = ""})
            With DirectCast(.Items(.Items.Count - 1), ToolStripMenuItem)
                Dim subitem As New ToolStripMenuItem(ttUcAllFolders) With {.Name = "treeall", .ShortcutKeyDisplayString = kAltGr & "+F7"}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                subitem = New ToolStripMenuItem(ttUcTopFolders) With {.Name = "treetop", .ShortcutKeyDisplayString = ""}
                AddHandler subitem.Click, AddressOf cmdsMedia_SubItemClicked
                .DropDownItems.Add(subitem)
                Dim tbox As New ToolStripTextBox With {.Name = "treedepth", .MaxLength = 5}
                AddHandler tbox.LostFocus, AddressOf cmdsMedia_TextBoxLeave
                AddHandler tbox.KeyDown, AddressOf cmdsAll_BoxTypeKeyDown
                subitem.DropDownItems.Add(tbox)
            End With
            .Items.Add(New ToolStripSeparator)
            ' The HTML snapshot shows Ctrl+F7 here and Ctrl+F8 in the path-out strip, following
            ' the F7/F8 split between the two path strips.
            .Items.Add(New ToolStripMenuItem(ttUcSnapshotInHtml) With {.Name = "html", .ShortcutKeyDisplayString = kCtrl & "+F7"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcExplorer) With {.Name = "explore", .ShortcutKeyDisplayString = "F7"})
            .Items.Add(New ToolStripMenuItem(ttUcProperties) With {.Name = "props", .ShortcutKeyDisplayString = kShift & "+F7"})
        End With
        ' Frame1 gets the path-in strip and Frame6 the path-out strip, so each path area shows
        ' only its own commands.
        Frame1.ContextMenuStrip = cmdsPathIn

        '*******************     cmdsPathOut
        cmdsPathOut = New ContextMenuStrip
        ' This "lockpaths" entry is a separate object from cmdLockPaths in the file strip, so the
        ' two must be updated separately to stay in step.
        With cmdsPathOut
            .Items.Add(New ToolStripMenuItem(ttUcSwapPaths) With {.Name = "swappaths", .ShortcutKeyDisplayString = kInsert})
            .Items.Add(New ToolStripMenuItem(ttUcLockPaths) With {.Name = "lockpaths", .ShortcutKeyDisplayString = kShift & "+" & kInsert})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcSnapshotInHtml) With {.Name = "html", .ShortcutKeyDisplayString = kCtrl & "+F8"})
            .Items.Add(New ToolStripSeparator)
            .Items.Add(New ToolStripMenuItem(ttUcExplorer) With {.Name = "explore", .ShortcutKeyDisplayString = "F8"})
            .Items.Add(New ToolStripMenuItem(ttUcProperties) With {.Name = "props", .ShortcutKeyDisplayString = kShift & "+F8"})
        End With
        Frame6.ContextMenuStrip = cmdsPathOut

        '*******************     Cmdslist 
        cmdsList = New ContextMenuStrip
        ' "open" and "openimage" share the same caption and differ only in Name and hint.
        ' "openpaint" shows the same Ctrl+Enter hint as "open".
        With cmdsList
            .Items.Add(New ToolStripMenuItem(ttUcOpenInWindows) With {.Name = "open", .ShortcutKeyDisplayString = kCtrl & "+" & kEnter})
            .Items.Add(New ToolStripMenuItem(ttUcOpenInWindows) With {.Name = "openimage", .ShortcutKeyDisplayString = kEnter})
            .Items.Add(New ToolStripMenuItem(ttUcOpenInPaint) With {.Name = "openpaint", .ShortcutKeyDisplayString = kCtrl & "+" & kEnter})
            .Items.Add(New ToolStripMenuItem(ttUcExplorer) With {.Name = "explore", .ShortcutKeyDisplayString = ""})
            .Items.Add(New ToolStripMenuItem(ttUcProperties) With {.Name = "props", .ShortcutKeyDisplayString = kShift & "+" & kEnter})
        End With
        ' File1 gets the list strip, completing the assignments; cmdsFolder and cmdsMainForm
        ' remain unattached here.
        File1.ContextMenuStrip = cmdsList

    End Sub
#End Region

End Class
