' Fills the captions and shortcut hints of the form's menus from translated text fields, so the
' menus show the current interface language. A single routine walks nine menus in turn, from
' cmdsFolder through cmdsList. In each one it finds every entry by its Name key and assigns its
' Text from a ttUc or ttLc string. For menu items it also assigns ShortcutKeyDisplayString, built
' from k key-name fields joined with literal separators such as "+". Nested entries are reached
' through the DropDownItems of their parent menu item, and only display text is written: no
' handler, check state or real key binding is touched.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Microsoft.WindowsAPICodePack

Partial Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every call overwrites the Text and hint of each listed entry, so running it again after the
    ''' tt and k fields change makes the menus show the new values. Entries are looked up by Name
    ''' through the collection's string indexer, which returns Nothing for an unknown key. The
    ''' following .Text then throws NullReferenceException and the rest of the Sub is skipped,
    ''' leaving later entries and menus with their old text. An item renamed in the designer must
    ''' therefore be renamed here as well.
    ''' </summary>
    Friend Sub reloadTextsMenus()

        ' Folder menu. The outer With object is the menu itself, so each inner .Items("key") looks
        ' up one entry in this menu's own collection. The same keys reused in other menus, such as
        ' "explore", "props" or "del", address different items.
        With cmdsFolder
            ' The inner With binds to the ToolStripItem returned by the lookup, so .Text below is
            ' that item's caption. Entries that get no hint, like this one, need no cast.
            With .Items("launch")
                .Text = ttUcSetAsSource
            End With
            With .Items("setDest")
                .Text = ttUcSetAsDestination
            End With
            With .Items("html")
                .Text = ttUcSnapshotInHtml
                ' ShortcutKeyDisplayString exists only on ToolStripMenuItem, not on the
                ' ToolStripItem the indexer returns, so the entry is fetched again by name and
                ' cast. An entry of another item type would throw InvalidCastException here. The
                ' string is only drawn beside the item and does not make the key combination work.
                ' With kCtrl holding "Ctrl", the hint reads "Ctrl+H".
                DirectCast(cmdsFolder.Items("html"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl & "+H"
            End With
            With .Items("back")
                .Text = ttUcBack
                ' The hint here is a literal arrow character rather than a k field, so it stays
                ' the same whatever text the k fields hold.
                DirectCast(cmdsFolder.Items("back"), ToolStripMenuItem).ShortcutKeyDisplayString = "←"
            End With
            With .Items("new")
                .Text = ttUcNewFolder
                DirectCast(cmdsFolder.Items("new"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl & "+F1"
            End With
            With .Items("ren")
                .Text = ttUcRename
            End With
            With .Items("del")
                .Text = ttUcDelete
                ' kDelete is used alone, with no modifier prefix, so the hint is exactly that
                ' field's text.
                DirectCast(cmdsFolder.Items("del"), ToolStripMenuItem).ShortcutKeyDisplayString = kDelete
            End With
            With .Items("move")
                .Text = ttUcMoveFolder
                DirectCast(cmdsFolder.Items("move"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl & "+X"
            End With
            ' Folder copy, move and paste use kCtrl with C, X and V. The file and text menus
            ' assign the same hints through their own entries, so changing one menu leaves the
            ' others as they were.
            With .Items("copy")
                .Text = ttUcCopyFolder
                DirectCast(cmdsFolder.Items("copy"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl & "+C"
            End With
            With .Items("paste")
                .Text = ttUcPasteFolder
                DirectCast(cmdsFolder.Items("paste"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl & "+V"
            End With
            With .Items("colortree")
                .Text = ttUcBackcolor
                DirectCast(cmdsFolder.Items("colortree"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl & "+F12"
            End With
            With .Items("explore")
                .Text = ttUcExplorer
            End With
            With .Items("props")
                .Text = ttUcProperties
                ' The properties hint is built from three parts: kShift, a literal "+" and kEnter.
                ' The folder, file, text, player, image and list menus repeat this composition for
                ' their "props" entries, while the two path menus use function keys instead.
                DirectCast(cmdsFolder.Items("props"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift & "+" & kEnter
            End With
        End With

        ' File menu. Its "launch" entry gets a different caption from the folder menu's "launch",
        ' so a shared key does not mean a shared label.
        With cmdsFile
            With .Items("launch")
                .Text = ttUcLaunch
            End With
            With .Items("swappaths")
                .Text = ttUcSwapPaths
                ' This gives the same hint as "swappaths" in cmdsPathOut. Both menus are set
                ' separately, so a new key text has to be applied in both places.
                DirectCast(cmdsFile.Items("swappaths"), ToolStripMenuItem).ShortcutKeyDisplayString = kInsert
            End With
            With .Items("lockpaths")
                .Text = ttUcLockPaths
                DirectCast(cmdsFile.Items("lockpaths"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift & "+" & kInsert
            End With
            With .Items("ren")
                .Text = ttUcRename
            End With
            With .Items("copyName")
                .Text = ttUcCopyNames
                ' Here the text is joined with + instead of &. When kShift is a String, both
                ' operators produce the same text, for example "Shift+F2" for kShift = "Shift".
                DirectCast(cmdsFile.Items("copyName"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift + "+F2"
            End With
            With .Items("pasteName")
                .Text = ttUcPasteNames
                DirectCast(cmdsFile.Items("pasteName"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl & "+F2"
            End With
            With .Items("del")
                .Text = ttUcDelete
                DirectCast(cmdsFile.Items("del"), ToolStripMenuItem).ShortcutKeyDisplayString = kDelete
            End With
            With .Items("moveToNewFold")
                .Text = ttUcMoveToNewFolder
                ' moveToNewFold shows the same kCtrl-plus-F1 hint as the folder menu's "new"
                ' entry.
                DirectCast(cmdsFile.Items("moveToNewFold"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+F1"
            End With
            With .Items("move")
                .Text = ttUcMove
                DirectCast(cmdsFile.Items("move"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+X"
            End With
            With .Items("copy")
                .Text = ttUcCopy
                DirectCast(cmdsFile.Items("copy"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+C"
            End With
            With .Items("paste")
                .Text = ttUcPaste
                DirectCast(cmdsFile.Items("paste"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+V"
            End With
            With .Items("undo")
                .Text = ttUcUndo
                DirectCast(cmdsFile.Items("undo"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+Z"
            End With
            With .Items("explore")
                .Text = ttUcExplorer
            End With
            With .Items("props")
                .Text = ttUcProperties
                DirectCast(cmdsFile.Items("props"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift & "+" & kEnter
            End With
        End With

        ' Text editor menu. Besides its top-level entries, it reaches into two submenus, "compact"
        ' and "case". Their children are found through the parent's DropDownItems, not through
        ' cmdsText.Items.
        With cmdsText
            With .Items("undo")
                .Text = ttUcUndo
                DirectCast(cmdsText.Items("undo"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+Z"
            End With
            With .Items("redo")
                .Text = ttUcRedo
                DirectCast(cmdsText.Items("redo"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+Y"
            End With
            With .Items("find")
                ' An ellipsis is appended to the translated word here and for "replace", "saveas"
                ' and the main menu's "about". Those tt strings must not end with "..."
                ' themselves, or the dots would appear twice.
                .Text = ttUcFind & "..."
                DirectCast(cmdsText.Items("find"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl & "+F"
            End With
            With .Items("replace")
                .Text = ttUcReplace & "..."
                DirectCast(cmdsText.Items("replace"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl & "+H"
            End With
            With .Items("cut")
                .Text = ttUcCut
                DirectCast(cmdsText.Items("cut"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+X"
            End With
            With .Items("copy")
                .Text = ttUcCopy
                DirectCast(cmdsText.Items("copy"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+C"
            End With
            With .Items("paste")
                .Text = ttUcPaste
                DirectCast(cmdsText.Items("paste"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+V"
            End With
            With .Items("del")
                .Text = ttUcDelete
                DirectCast(cmdsText.Items("del"), ToolStripMenuItem).ShortcutKeyDisplayString = kDelete
            End With
            With .Items("selectall")
                .Text = ttUcSelectAll
                DirectCast(cmdsText.Items("selectall"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+A"
            End With
            With .Items("treeview")
                .Text = ttUcFolders__Files
                ' The hint puts a literal "+" between kCtrl and kSpace; with "Ctrl" and "Space" it
                ' reads "Ctrl+Space".
                DirectCast(cmdsText.Items("treeview"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+" + kSpace
            End With
            With .Items("compact")
                .Text = ttUcCompact
                ' The inner With binds to the "topmost" child inside the "compact" submenu. The
                ' parent is cast to ToolStripMenuItem because only that type exposes
                ' DropDownItems, and the child is cast again on the next line to set its hint.
                With DirectCast(cmdsText.Items("compact"), ToolStripMenuItem).DropDownItems("topmost")
                    .Text = ttUcAlwaysVisible
                    DirectCast(DirectCast(cmdsText.Items("compact"), ToolStripMenuItem).DropDownItems("topmost"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+A"
                End With
                With DirectCast(cmdsText.Items("compact"), ToolStripMenuItem).DropDownItems("hidebord")
                    .Text = ttUcHideBorder
                    DirectCast(DirectCast(cmdsText.Items("compact"), ToolStripMenuItem).DropDownItems("hidebord"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+W"
                End With
            End With
            With .Items("fullscr")
                .Text = ttUcFullscreen
                ' The hint is built left to right from kShift, "+", kSpace, "/" and "F11". With
                ' "Shift" and "Space" it becomes "Shift+Space/F11", with the slash separating two
                ' alternative keys.
                DirectCast(cmdsText.Items("fullscr"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift & "+" & kSpace & "/" & "F11"
            End With
            With .Items("details")
                .Text = ttUcMediaDetails
                ' "(-)" here and "(+)" in the player and image menus are fixed literals in
                ' parentheses, not built from any k field.
                DirectCast(cmdsText.Items("details"), ToolStripMenuItem).ShortcutKeyDisplayString = "(-)"
            End With
            With .Items("time")
                .Text = ttUcTimeStamp
                DirectCast(cmdsText.Items("time"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+T"
            End With
            With .Items("case")
                .Text = ttUcChangeCase
                ' The three case entries only receive captions. None is given a hint, so any
                ' ShortcutKeyDisplayString they already hold is left unchanged.
                With DirectCast(cmdsText.Items("case"), ToolStripMenuItem).DropDownItems("upper")
                    .Text = ttUcUpperCase
                End With
                With DirectCast(cmdsText.Items("case"), ToolStripMenuItem).DropDownItems("lower")
                    .Text = ttUcLowerCase
                End With
                With DirectCast(cmdsText.Items("case"), ToolStripMenuItem).DropDownItems("proper")
                    .Text = ttUcProperCase
                End With
            End With
            With .Items("saveas")
                .Text = ttUcSaveAs & "..."
                DirectCast(cmdsText.Items("saveas"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+S"
            End With
            With .Items("wrap")
                .Text = ttUcWordWrap
                DirectCast(cmdsText.Items("wrap"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+W"
            End With
            With .Items("keeppos")
                .Text = ttUcKeepPosition
                DirectCast(cmdsText.Items("keeppos"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+P"
            End With
            With .Items("bing")
                .Text = ttUcSearchBing
                DirectCast(cmdsText.Items("bing"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+B"
            End With
            With .Items("goog")
                .Text = ttUcSearchGoogle
                DirectCast(cmdsText.Items("goog"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+G"
            End With
            With .Items("colortext")
                ' colortext gets only a caption, unlike the folder's "colortree" and the main
                ' menu's "colorform", which also get a kCtrl-plus-F12 hint.
                .Text = ttUcBackcolor
            End With
            With .Items("explore")
                .Text = ttUcExplorer
            End With
            With .Items("props")
                .Text = ttUcProperties
                DirectCast(cmdsText.Items("props"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift & "+" & kEnter
            End With
        End With

        ' Player menu, the longest block. It sets top-level entries and the children of seven
        ' submenus: playrate, compact, preview, flow, shuf, tree and net.
        With cmdsPlayer
            With .Items("timecursor")
                .Text = ttUcTimeCursor
                DirectCast(cmdsPlayer.Items("timecursor"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl & "+C"
            End With
            With .Items("play")
                .Text = ttUcPlayPause
                DirectCast(cmdsPlayer.Items("play"), ToolStripMenuItem).ShortcutKeyDisplayString = kSpace
            End With
            With .Items("stop")
                .Text = ttUcStop
            End With
            With .Items("playrate")
                .Text = ttUcPlaybackSpeed
                With DirectCast(cmdsPlayer.Items("playrate"), ToolStripMenuItem).DropDownItems("slow")
                    .Text = ttUcSlow
                    ' Each of the three playback-speed children is explicitly assigned an empty
                    ' literal as its hint rather than being left untouched, so a reload replaces
                    ' whatever hint text it had before.
                    DirectCast(DirectCast(cmdsPlayer.Items("playrate"), ToolStripMenuItem).DropDownItems("slow"), ToolStripMenuItem).ShortcutKeyDisplayString = ""
                End With
                With DirectCast(cmdsPlayer.Items("playrate"), ToolStripMenuItem).DropDownItems("normal")
                    .Text = ttUcNormal
                    DirectCast(DirectCast(cmdsPlayer.Items("playrate"), ToolStripMenuItem).DropDownItems("normal"), ToolStripMenuItem).ShortcutKeyDisplayString = ""
                End With
                With DirectCast(cmdsPlayer.Items("playrate"), ToolStripMenuItem).DropDownItems("fast")
                    .Text = ttUcFast
                    DirectCast(DirectCast(cmdsPlayer.Items("playrate"), ToolStripMenuItem).DropDownItems("fast"), ToolStripMenuItem).ShortcutKeyDisplayString = ""
                End With
            End With
            With .Items("next")
                .Text = ttUcNext
                ' kDown is used for next and kUp for previous, the same pairing as in the image
                ' menu.
                DirectCast(cmdsPlayer.Items("next"), ToolStripMenuItem).ShortcutKeyDisplayString = kDown
            End With
            With .Items("prev")
                .Text = ttUcPrevious
                DirectCast(cmdsPlayer.Items("prev"), ToolStripMenuItem).ShortcutKeyDisplayString = kUp
            End With
            With .Items("nextFold")
                .Text = ttUcNextFolder
            End With
            With .Items("prevFold")
                .Text = ttUcPreviousFolder
            End With
            ' The text, player, image and main menus each have their own "treeview" entry with the
            ' same caption and the same kCtrl-plus-kSpace hint. Each one must be edited
            ' separately.
            With .Items("treeview")
                .Text = ttUcFolders__Files
                DirectCast(cmdsPlayer.Items("treeview"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+" + kSpace
            End With
            With .Items("compact")
                .Text = ttUcCompact
                With DirectCast(cmdsPlayer.Items("compact"), ToolStripMenuItem).DropDownItems("topmost")
                    .Text = ttUcAlwaysVisible
                    DirectCast(DirectCast(cmdsPlayer.Items("compact"), ToolStripMenuItem).DropDownItems("topmost"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+A"
                End With
                With DirectCast(cmdsPlayer.Items("compact"), ToolStripMenuItem).DropDownItems("hidebord")
                    .Text = ttUcHideBorder
                    DirectCast(DirectCast(cmdsPlayer.Items("compact"), ToolStripMenuItem).DropDownItems("hidebord"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+W"
                End With
            End With
            With .Items("fullscr")
                .Text = ttUcFullscreen
                DirectCast(cmdsPlayer.Items("fullscr"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift + "+" + kSpace + "/F11"
            End With
            With .Items("albumart")
                .Text = ttUcAlbumArt__Details
            End With
            With .Items("details")
                .Text = ttUcMediaDetails
                DirectCast(cmdsPlayer.Items("details"), ToolStripMenuItem).ShortcutKeyDisplayString = "(-)"
            End With
            With .Items("media3D")
                .Text = ttUcMedia3dOnly
                DirectCast(cmdsPlayer.Items("media3D"), ToolStripMenuItem).ShortcutKeyDisplayString = "(+)"
            End With
            With .Items("showonly")
                .Text = ttUcShowOnly
                DirectCast(cmdsPlayer.Items("showonly"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+L"
            End With
            With .Items("preview")
                .Text = ttUcPreviewMode
                With DirectCast(cmdsPlayer.Items("preview"), ToolStripMenuItem).DropDownItems("prevdurlbl")
                    ' This preview child is only given a caption and is never cast, so it may be
                    ' any ToolStripItem type. The text is built as ttUcPlayback, " (", ttLcS and
                    ' ") :"; with values A and B it reads "A (B) :".
                    .Text = ttUcPlayback + " (" + ttLcS + ") :"
                End With
                With DirectCast(cmdsPlayer.Items("preview"), ToolStripMenuItem).DropDownItems("prevstartlbl")
                    .Text = ttUcStartingAt + " (" + ttLcS + ") :"
                End With
            End With
            With .Items("flow")
                .Text = ttUcPlaybackFlow
                ' Within the flow submenu only "fold" gets a hint; the other four children receive
                ' captions only.
                With DirectCast(cmdsPlayer.Items("flow"), ToolStripMenuItem).DropDownItems("fold")
                    .Text = ttUcFolder
                    ' The hint is wrapped in parentheses: "(", kShift, "+", kLeft, "/", kRight,
                    ' ")". With the values S, L and R it reads "(S+L/R)".
                    DirectCast(DirectCast(cmdsPlayer.Items("flow"), ToolStripMenuItem).DropDownItems("fold"), ToolStripMenuItem).ShortcutKeyDisplayString = "(" + kShift + "+" + kLeft + "/" + kRight + ")"
                End With
                With DirectCast(cmdsPlayer.Items("flow"), ToolStripMenuItem).DropDownItems("allfold")
                    .Text = ttUcAllFolders
                End With
                With DirectCast(cmdsPlayer.Items("flow"), ToolStripMenuItem).DropDownItems("xfiles")
                    .Text = ttLcXFiles ' x Files, like '2 Files'
                End With
                With DirectCast(cmdsPlayer.Items("flow"), ToolStripMenuItem).DropDownItems("xfilesby")
                    .Text = ttLcXFilesByFolder ' x Files, like '2 Files'
                End With
                With DirectCast(cmdsPlayer.Items("flow"), ToolStripMenuItem).DropDownItems("suffby")
                    .Text = ttUcFolderSuffiFilesByFolder ' Folder * Files, like ' _ * Files'
                End With
            End With
            ' Repeat shows kCtrl plus R, the same as the image menu's "repeat" entry.
            With .Items("repeat")
                .Text = ttUcRepeat
                DirectCast(cmdsPlayer.Items("repeat"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+R"
            End With
            With .Items("shuf")
                .Text = ttUcShuffle
                ' Each shuffle child gets a kCtrl-based hint, while the "shuf" parent gets only
                ' its caption.
                With DirectCast(cmdsPlayer.Items("shuf"), ToolStripMenuItem).DropDownItems("shuffiles")
                    .Text = ttUcFiles
                    DirectCast(DirectCast(cmdsPlayer.Items("shuf"), ToolStripMenuItem).DropDownItems("shuffiles"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+X"
                End With
                With DirectCast(cmdsPlayer.Items("shuf"), ToolStripMenuItem).DropDownItems("shuffold")
                    .Text = ttUcFolders
                    DirectCast(DirectCast(cmdsPlayer.Items("shuf"), ToolStripMenuItem).DropDownItems("shuffold"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+D"
                End With
                With DirectCast(cmdsPlayer.Items("shuf"), ToolStripMenuItem).DropDownItems("shufall")
                    .Text = ttUcAllAcross
                    DirectCast(DirectCast(cmdsPlayer.Items("shuf"), ToolStripMenuItem).DropDownItems("shufall"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+Z"
                End With
            End With
            With .Items("tree")
                .Text = ttUcFoldersTree
                With DirectCast(cmdsPlayer.Items("tree"), ToolStripMenuItem).DropDownItems("treeall")
                    .Text = ttUcAllFolders
                    ' kAltGr is the modifier for the all-folders tree entry here and in the image
                    ' and path-in menus. The top-folders sibling is explicitly assigned an empty
                    ' literal instead.
                    DirectCast(DirectCast(cmdsPlayer.Items("tree"), ToolStripMenuItem).DropDownItems("treeall"), ToolStripMenuItem).ShortcutKeyDisplayString = kAltGr + "+F7"
                End With
                With DirectCast(cmdsPlayer.Items("tree"), ToolStripMenuItem).DropDownItems("treetop")
                    .Text = ttUcTopFolders
                    DirectCast(DirectCast(cmdsPlayer.Items("tree"), ToolStripMenuItem).DropDownItems("treetop"), ToolStripMenuItem).ShortcutKeyDisplayString = ""
                End With
            End With
            ' The YouTube search entry gets only a caption.
            With .Items("yout")
                .Text = ttUcSearchYoutube
            End With
            With .Items("net")
                .Text = ttUcSearchInternet
                ' The net search children get captions only. They are reached through the "net"
                ' parent's DropDownItems, so their keys "goog" and "bing" are separate from the
                ' text menu's top-level entries with the same names.
                With DirectCast(cmdsPlayer.Items("net"), ToolStripMenuItem).DropDownItems("goog")
                    .Text = ttUcGoogle
                End With
                With DirectCast(cmdsPlayer.Items("net"), ToolStripMenuItem).DropDownItems("goog-lyr")
                    .Text = ttUcLyricsWithGoogle
                End With
                With DirectCast(cmdsPlayer.Items("net"), ToolStripMenuItem).DropDownItems("bing")
                    .Text = ttUcBing
                End With
                With DirectCast(cmdsPlayer.Items("net"), ToolStripMenuItem).DropDownItems("bing-lyr")
                    .Text = ttUcLyricsWithBing
                End With
                With DirectCast(cmdsPlayer.Items("net"), ToolStripMenuItem).DropDownItems("wiki")
                    .Text = ttUcWikipedia
                End With
            End With
            With .Items("colorplayer")
                .Text = ttUcBackcolor
            End With
            With .Items("explore")
                .Text = ttUcExplorer
            End With
            With .Items("props")
                .Text = ttUcProperties
                DirectCast(cmdsPlayer.Items("props"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift & "+" & kEnter
            End With
        End With

        ' Image menu. It repeats the player menu's navigation, compact, flow, shuffle and tree
        ' blocks, and adds zoom, pan and gamma reset entries, a slideshow label, and a group of
        ' stereo image entries at the end.
        With cmdsImage
            With .Items("resetzoom")
                .Text = ttUcResetZoom
                ' The reset entries use kAlt rather than kCtrl as the modifier; the pan reset
                ' pairs it with kHome.
                DirectCast(cmdsImage.Items("resetzoom"), ToolStripMenuItem).ShortcutKeyDisplayString = kAlt & "+L"
            End With
            With .Items("resetpan")
                .Text = ttUcResetPan
                DirectCast(cmdsImage.Items("resetpan"), ToolStripMenuItem).ShortcutKeyDisplayString = kAlt & "+" & kHome
            End With
            With .Items("resetgamcon")
                .Text = ttUcResetGammacontrast
                DirectCast(cmdsImage.Items("resetgamcon"), ToolStripMenuItem).ShortcutKeyDisplayString = kAlt & "+G"
            End With
            With .Items("next")
                .Text = ttUcNext
                DirectCast(cmdsImage.Items("next"), ToolStripMenuItem).ShortcutKeyDisplayString = kDown
            End With
            With .Items("prev")
                .Text = ttUcPrevious
                DirectCast(cmdsImage.Items("prev"), ToolStripMenuItem).ShortcutKeyDisplayString = kUp
            End With
            With .Items("nextFold")
                .Text = ttUcNextFolder
            End With
            With .Items("prevFold")
                .Text = ttUcPreviousFolder
            End With
            With .Items("treeview")
                .Text = ttUcFolders__Files
                DirectCast(cmdsImage.Items("treeview"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+" + kSpace
            End With
            With .Items("compact")
                .Text = ttUcCompact
                With DirectCast(cmdsImage.Items("compact"), ToolStripMenuItem).DropDownItems("topmost")
                    .Text = ttUcAlwaysVisible
                    DirectCast(DirectCast(cmdsImage.Items("compact"), ToolStripMenuItem).DropDownItems("topmost"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+A"
                End With
                With DirectCast(cmdsImage.Items("compact"), ToolStripMenuItem).DropDownItems("hidebord")
                    .Text = ttUcHideBorder
                    DirectCast(DirectCast(cmdsImage.Items("compact"), ToolStripMenuItem).DropDownItems("hidebord"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+W"
                End With
            End With
            With .Items("fullscr")
                .Text = ttUcFullscreen
                DirectCast(cmdsImage.Items("fullscr"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift + "+" + kSpace + "/" + "F11"
            End With
            With .Items("details")
                .Text = ttUcMediaDetails
                DirectCast(cmdsImage.Items("details"), ToolStripMenuItem).ShortcutKeyDisplayString = "(-)"
            End With
            With .Items("media3D")
                .Text = ttUcMedia3dOnly
                DirectCast(cmdsImage.Items("media3D"), ToolStripMenuItem).ShortcutKeyDisplayString = "(+)"
            End With
            With .Items("sshow")
                .Text = ttUcSlideShow
                With DirectCast(cmdsImage.Items("sshow"), ToolStripMenuItem).DropDownItems("sshowdelaylbl")
                    ' The slideshow label follows the same " (" ... ") :" pattern as the player's
                    ' preview labels, starting from ttUcTime.
                    .Text = ttUcTime + " (" + ttLcS + ") :"
                End With
            End With
            With .Items("flow")
                .Text = ttUcPlaybackFlow
                With DirectCast(cmdsImage.Items("flow"), ToolStripMenuItem).DropDownItems("fold")
                    .Text = ttUcFolder
                    DirectCast(DirectCast(cmdsImage.Items("flow"), ToolStripMenuItem).DropDownItems("fold"), ToolStripMenuItem).ShortcutKeyDisplayString = "(" + kShift + "+" + kLeft + "/" + kRight + ")"
                End With
                With DirectCast(cmdsImage.Items("flow"), ToolStripMenuItem).DropDownItems("allfold")
                    .Text = ttUcAllFolders
                End With
                With DirectCast(cmdsImage.Items("flow"), ToolStripMenuItem).DropDownItems("xfiles")
                    .Text = ttLcXFiles ' x Files, like '2 Files'
                End With
                With DirectCast(cmdsImage.Items("flow"), ToolStripMenuItem).DropDownItems("xfilesby")
                    .Text = ttLcXFilesByFolder ' x Files, like '2 Files'
                End With
                With DirectCast(cmdsImage.Items("flow"), ToolStripMenuItem).DropDownItems("suffby")
                    .Text = ttUcFolderSuffiFilesByFolder ' Folder * Files, like ' _ * Files'
                End With
            End With
            With .Items("repeat")
                .Text = ttUcRepeat
                DirectCast(cmdsImage.Items("repeat"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+R"
            End With
            With .Items("shuf")
                .Text = ttUcShuffle
                With DirectCast(cmdsImage.Items("shuf"), ToolStripMenuItem).DropDownItems("shuffiles")
                    .Text = ttUcFiles
                    DirectCast(DirectCast(cmdsImage.Items("shuf"), ToolStripMenuItem).DropDownItems("shuffiles"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+X"
                End With
                With DirectCast(cmdsImage.Items("shuf"), ToolStripMenuItem).DropDownItems("shuffold")
                    .Text = ttUcFolders
                    DirectCast(DirectCast(cmdsImage.Items("shuf"), ToolStripMenuItem).DropDownItems("shuffold"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+D"
                End With
                With DirectCast(cmdsImage.Items("shuf"), ToolStripMenuItem).DropDownItems("shufall")
                    .Text = ttUcAllAcross
                    DirectCast(DirectCast(cmdsImage.Items("shuf"), ToolStripMenuItem).DropDownItems("shufall"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+Z"
                End With
            End With
            With .Items("tree")
                .Text = ttUcFoldersTree
                With DirectCast(cmdsImage.Items("tree"), ToolStripMenuItem).DropDownItems("treeall")
                    .Text = ttUcAllFolders
                    DirectCast(DirectCast(cmdsImage.Items("tree"), ToolStripMenuItem).DropDownItems("treeall"), ToolStripMenuItem).ShortcutKeyDisplayString = kAltGr + "+F7"
                End With
                With DirectCast(cmdsImage.Items("tree"), ToolStripMenuItem).DropDownItems("treetop")
                    .Text = ttUcTopFolders
                    DirectCast(DirectCast(cmdsImage.Items("tree"), ToolStripMenuItem).DropDownItems("treetop"), ToolStripMenuItem).ShortcutKeyDisplayString = ""
                End With
            End With
            ' The image background-color entry gets only a caption, like the player's
            ' "colorplayer" and the text menu's "colortext".
            With .Items("colorimage")
                .Text = ttUcBackcolor
            End With
            With .Items("openimage")
                .Text = ttUcOpenViewerpaint
                ' The hint is "/" followed by kCtrl and "+", with no key after the plus; with
                ' kCtrl = "Ctrl" it reads "/Ctrl+".
                DirectCast(cmdsImage.Items("openimage"), ToolStripMenuItem).ShortcutKeyDisplayString = "/" + kCtrl + "+"
            End With
            With .Items("explore")
                .Text = ttUcExplorer
            End With
            With .Items("props")
                .Text = ttUcProperties
                DirectCast(cmdsImage.Items("props"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift & "+" & kEnter
            End With
            With .Items("zoom")
                .Text = ttUcZoomToFill
            End With
            With .Items("stereo")
                .Text = ttUcStereo3d
            End With
            With .Items("readas")
                ' " : " is appended to the captions of the readas and displayas parents. Their
                ' children use the same two tt strings, so both submenus list the same pair of
                ' captions.
                .Text = ttUcImage + " : "
                With DirectCast(cmdsImage.Items("readas"), ToolStripMenuItem).DropDownItems("readsidebyside")
                    .Text = ttUcSidebyside
                End With
                With DirectCast(cmdsImage.Items("readas"), ToolStripMenuItem).DropDownItems("readtopbottom")
                    .Text = ttUcTopbottom
                End With
            End With
            With .Items("displayas")
                .Text = ttUcDisplay + " : "
                With DirectCast(cmdsImage.Items("displayas"), ToolStripMenuItem).DropDownItems("dispsidebyside")
                    .Text = ttUcSidebyside
                End With
                With DirectCast(cmdsImage.Items("displayas"), ToolStripMenuItem).DropDownItems("disptopbottom")
                    .Text = ttUcTopbottom
                End With
            End With
            With .Items("swapstereo")
                .Text = ttUcSwapLeftRight
            End With
            With .Items("mono")
                .Text = ttUcMonoPair
            End With
        End With

        ' Main form menu. Its "compact" entry gets only a caption; no children of it are set here,
        ' unlike the compact submenus of the text, player and image menus.
        With cmdsMainForm
            With .Items("compact")
                .Text = ttUcCompact
            End With
            With .Items("fullscr")
                .Text = ttUcFullscreen
                DirectCast(cmdsMainForm.Items("fullscr"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift + "+" + kSpace + "/" + "F11"
            End With
            With .Items("automode")
                .Text = ttUcAllMediaTypes
                ' Another fixed literal hint, set without any k field.
                DirectCast(cmdsMainForm.Items("automode"), ToolStripMenuItem).ShortcutKeyDisplayString = "( . )"
            End With
            With .Items("treeview")
                .Text = ttUcFolders__Files
                DirectCast(cmdsMainForm.Items("treeview"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+" + kSpace
            End With
            With .Items("orgnames")
                .Text = ttUcOrganizeMedia
                DirectCast(cmdsMainForm.Items("orgnames"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+O"
            End With
            With .Items("finddups")
                .Text = ttUcFindDuplicates
                DirectCast(cmdsMainForm.Items("finddups"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+K"
            End With
            With .Items("matchpaths")
                .Text = ttUcSynchronizePaths
                DirectCast(cmdsMainForm.Items("matchpaths"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+J"
            End With
            With .Items("showselec")
                .Text = ttUcShowSelecButtons
                DirectCast(cmdsMainForm.Items("showselec"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+H"
            End With
            With .Items("showtips")
                .Text = ttUcHideTooltips
                DirectCast(cmdsMainForm.Items("showtips"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+I"
            End With
            With .Items("mvcpmedia")
                .Text = ttUcMovecopySetOfMedia
                DirectCast(cmdsMainForm.Items("mvcpmedia"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+F"
            End With
            With .Items("class3D")
                .Text = ttUcClassifyMediaAs3d
                DirectCast(cmdsMainForm.Items("class3D"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+3"
            End With
            With .Items("classgener")
                .Text = ttUcClassifyVideoAsGeneric
                DirectCast(cmdsMainForm.Items("classgener"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+G"
            End With
            ' The subtitle entries follow the same kCtrl-plus-character pattern as the
            ' classification entries above, where "class3D" uses the digit 3.
            With .Items("subsoffsets")
                .Text = ttUcAdjustSubtiTime
                DirectCast(cmdsMainForm.Items("subsoffsets"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+Y"
            End With
            With .Items("subs3D")
                .Text = ttUcCreateSubti3d
                DirectCast(cmdsMainForm.Items("subs3D"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+U"
            End With
            With .Items("idiom")
                .Text = ttUcIdiom
            End With
            With .Items("colorform")
                .Text = ttUcBackcolor
                DirectCast(cmdsMainForm.Items("colorform"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+F12"
            End With
            With .Items("donate")
                ' Two spaces separate the translated word from the extra character, which ChrW
                ' builds from its code point.
                .Text = ttUcDonate & "  " & ChrW(&H2665) ' ♥
            End With
            With .Items("about")
                .Text = ttUcAbout & "..."
            End With
        End With

        ' Input path menu. Its tree parent is explicitly assigned an empty literal as its hint,
        ' while the player and image tree parents are not assigned one. Its children follow the
        ' same pattern as in those menus.
        With cmdsPathIn
            With .Items("start")
                .Text = ttUcSetAsStart
                DirectCast(cmdsPathIn.Items("start"), ToolStripMenuItem).ShortcutKeyDisplayString = kAltGr + "+F6"
            End With
            With .Items("parentstart")
                .Text = ttUcParentAsStart
                DirectCast(cmdsPathIn.Items("parentstart"), ToolStripMenuItem).ShortcutKeyDisplayString = kAltGr + "+F5"
            End With
            With .Items("tree")
                .Text = ttUcFoldersTree
                DirectCast(cmdsPathIn.Items("tree"), ToolStripMenuItem).ShortcutKeyDisplayString = ""
                With DirectCast(cmdsPathIn.Items("tree"), ToolStripMenuItem).DropDownItems("treeall")
                    .Text = ttUcAllFolders
                    DirectCast(DirectCast(cmdsPathIn.Items("tree"), ToolStripMenuItem).DropDownItems("treeall"), ToolStripMenuItem).ShortcutKeyDisplayString = kAltGr + "+F7"
                End With
                With DirectCast(cmdsPathIn.Items("tree"), ToolStripMenuItem).DropDownItems("treetop")
                    .Text = ttUcTopFolders
                    DirectCast(DirectCast(cmdsPathIn.Items("tree"), ToolStripMenuItem).DropDownItems("treetop"), ToolStripMenuItem).ShortcutKeyDisplayString = ""
                End With
            End With
            With .Items("html")
                .Text = ttUcSnapshotInHtml
                ' The html entries use kCtrl with F7 here and F8 in the output path menu. The
                ' props entries use kShift with the same F7 and F8 pair, so each path menu is tied
                ' to its own function key.
                DirectCast(cmdsPathIn.Items("html"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+F7"
            End With
            With .Items("explore")
                .Text = ttUcExplorer
            End With
            With .Items("props")
                .Text = ttUcProperties
                DirectCast(cmdsPathIn.Items("props"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift + "+F7"
            End With
        End With

        ' Output path menu. The swap and lock entries repeat the hints given to the same keys in
        ' the file menu.
        With cmdsPathOut
            With .Items("swappaths")
                .Text = ttUcSwapPaths
                DirectCast(cmdsPathOut.Items("swappaths"), ToolStripMenuItem).ShortcutKeyDisplayString = kInsert
            End With
            With .Items("lockpaths")
                .Text = ttUcLockPaths
                DirectCast(cmdsPathOut.Items("lockpaths"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift + "+" + kInsert
            End With
            With .Items("html")
                .Text = ttUcSnapshotInHtml
                DirectCast(cmdsPathOut.Items("html"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+F8"
            End With
            With .Items("explore")
                .Text = ttUcExplorer
            End With
            With .Items("props")
                .Text = ttUcProperties
                DirectCast(cmdsPathOut.Items("props"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift + "+F8"
            End With
        End With

        ' List menu. "open" and "openimage" receive the same caption but different hints: kCtrl
        ' plus kEnter for one and kEnter alone for the other. "openpaint" repeats the
        ' kCtrl-plus-kEnter hint.
        With cmdsList
            With .Items("open")
                .Text = ttUcOpenInWindows
                DirectCast(cmdsList.Items("open"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+" + kEnter
            End With
            With .Items("openimage")
                .Text = ttUcOpenInWindows
                DirectCast(cmdsList.Items("openimage"), ToolStripMenuItem).ShortcutKeyDisplayString = kEnter
            End With
            With .Items("openpaint")
                .Text = ttUcOpenInPaint
                DirectCast(cmdsList.Items("openpaint"), ToolStripMenuItem).ShortcutKeyDisplayString = kCtrl + "+" + kEnter
            End With
            With .Items("explore")
                .Text = ttUcExplorer
            End With
            With .Items("props")
                .Text = ttUcProperties
                DirectCast(cmdsList.Items("props"), ToolStripMenuItem).ShortcutKeyDisplayString = kShift + "+" + kEnter
            End With
        End With

    End Sub

End Class
