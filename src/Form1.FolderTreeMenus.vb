' Handles the context menus of the folder tree and of the two file lists (treeFilesListIn and
' treeFilesListOut), plus renaming files by label edit and starting drags. Cut and copy do not
' touch the disk. They only record a pending source path (cmdFromPath, cmdFileFromPath and
' cmdFileListSelec) and a kind code (cmdType or cmdFileType: 0 move, 1 copy, 3 copy name, -1
' none). A later paste reads that record and clears it. Each paste packs the work into a
' parsFileProc or parsFilesProc and runs it on a new BackgroundWorker. For file operations it
' first switches off checkFilesChangesFSW and sets processingFile. Renames are retried against
' briefly locked files and recorded on the undo stack.
Option Strict Off
Option Explicit On

Imports WMPLib
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.ComponentModel
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Threading
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.ToolTip
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System
Imports System.Collections.Generic
Imports System.Runtime.ExceptionServices
Imports System.Security

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    'folders tree commands
    '-----------------------------------------

    Private Sub folderCmds_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmdsFolder.ItemClicked

        ' Declared as ToolStripMenuItem while ClickedItem is a ToolStripItem, so under Option
        ' Strict Off the assignment below is a conversion checked at run time.
        Dim cmdItemClicked As ToolStripMenuItem

        ' The menu is closed before any command below shows a message box, opens a dialog or
        ' starts an in-place edit.
        cmdsFolder.Hide()

        ' Any clicked item that is not a ToolStripMenuItem fails the conversion, and the handler
        ' returns without running a command.
        Try
            cmdItemClicked = e.ClickedItem
        Catch
            Exit Sub
        End Try

        ' Dispatches on the item's Name, so menu item names must match these strings exactly; an
        ' unmatched name does nothing.
        Select Case cmdItemClicked.Name
            Case "launch"
                setSelectedAsSource()
            Case "setDest"
                setSelectedAsDestination()
            Case "html"
                snapshotInHtml("")
            Case "back"
                backFolderTree()
            Case "new"
                treeFoldersNew()
            Case "ren"
                ' Only starts the in-place edit, guarded against a missing selection and against
                ' calling BeginEdit on a node that is already being edited.
                If foldersTree.SelectedNode IsNot Nothing Then
                    If Not foldersTree.SelectedNode.IsEditing Then foldersTree.SelectedNode.BeginEdit()
                End If
            Case "del"
                deleteFolder()
            Case "move"
                treeFoldersMove()
            Case "copy"
                treeFoldersCopy()
            Case "paste"
                treeFoldersPaste()
            Case "colortree"
                changeFolderTreeColor()
            Case "explore"
                ' The node's Tag holds the folder's full path, passed as Explorer's argument.
                Process.Start("explorer", foldersTree.SelectedNode.Tag)
            Case "props"
                PropertiesDialogCls.showPropertiesDialog(foldersTree.SelectedNode.Tag)
        End Select

    End Sub

    ''' <summary>
    ''' Creates a subfolder of the selected node, named from cmdNew's caption. If that name exists,
    ''' a numeric suffix is added: "New folder" taken gives "New folder (2)", then "(3)", and so on.
    ''' x starts at 1 and is increased before use, so the first suffix is 2.
    ''' </summary>
    Private Sub treeFoldersNew()

        If foldersTree.SelectedNode IsNot Nothing Then
            Dim newFolderFullName As String

            ' Trailing pDSc characters are trimmed before one is appended, so a path that already
            ' ends in a separator does not produce a doubled one.
            newFolderFullName = CStr(foldersTree.SelectedNode.Tag).TrimEnd(pDSc) & pDSc & cmdNew.Text
            If System.IO.Directory.Exists(newFolderFullName) Then
                Dim x As Integer
                Dim yourFolderFullName As String
                x = 1
                Do
                    x += 1
                    yourFolderFullName = newFolderFullName & " (" & x & ")"
                Loop Until System.IO.Directory.Exists(yourFolderFullName) = False
                newFolderFullName = yourFolderFullName
            End If
            Try
                System.IO.Directory.CreateDirectory(newFolderFullName)

                ' In top-folders-only mode, treeMaxDepth tracks how deep created folders go below
                ' folderInBasePath. The depth is the number of pDSc characters left once the base
                ' path is removed.
                If modeTopFoldersOnly Then
                    Dim itemrel As String
                    Dim getLev As Integer
                    itemrel = newFolderFullName.TrimEnd(pDSc).Replace(folderInBasePath.TrimEnd(pDSc), "")
                    ' Depth is the length lost when every pDSc is removed. With base "D:\Music"
                    ' and new folder "D:\Music\A\B", the relative part "\A\B" gives 4 − 2 = 2, and
                    ' treeMaxDepth only grows.
                    getLev = Len(itemrel) - Len(itemrel.Replace(pDSc, ""))
                    If treeMaxDepth < getLev Then
                        treeMaxDepth = getLev
                    End If
                End If


            Catch ex As Exception
                Dim messaggeErr As String
                ' A failed create (permissions, invalid name, bad path) is reported in a critical
                ' message box; nothing else is changed.
                messaggeErr = ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message
                MsgBox(messaggeErr, MsgBoxStyle.Critical, mainFormCaption & "- " & ttUcNewFolder & " ")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Toggles the pending folder move: a second click cancels it. The copy mark is cleared first,
    ''' so at most one of move and copy is pending. cmdType 0 means move.
    ''' </summary>
    Private Sub treeFoldersMove()

        cmdCopy.Checked = False
        cmdMove.Checked = Not cmdMove.Checked

        If cmdMove.Checked Then
            cmdFromPath = foldersTree.SelectedNode.Tag
            cmdType = 0
        Else
            cmdFromPath = ""
            cmdType = -1
        End If

    End Sub

    ''' <summary>
    ''' Mirror of treeFoldersMove with cmdType 1 (copy); clearing the move mark keeps the two
    ''' exclusive.
    ''' </summary>
    Private Sub treeFoldersCopy()

        cmdMove.Checked = False
        cmdCopy.Checked = Not cmdCopy.Checked

        If cmdCopy.Checked Then
            cmdFromPath = foldersTree.SelectedNode.Tag
            cmdType = 1
        Else
            cmdFromPath = ""
            cmdType = -1
        End If

    End Sub

    ''' <summary>
    ''' Consumes the pending folder move or copy, with the selected node as destination. It does
    ''' nothing when nothing is pending (cmdType -1) or when the destination equals the source,
    ''' ignoring case.
    ''' </summary>
    Private Sub treeFoldersPaste()

        Dim toMoveFile As parsFileProc
        Dim bgkCpFolderMv As BackgroundWorker

        If cmdType < 0 Then
            Exit Sub
        End If

        ' Resets every field of toMoveFile to its default before the three fields below are
        ' filled.
        toMoveFile = Nothing
        toMoveFile.actionType = CShort(cmdType)
        toMoveFile.fromFullName = cmdFromPath
        toMoveFile.toFullName = foldersTree.SelectedNode.Tag

        If LCase(toMoveFile.toFullName) = LCase(toMoveFile.fromFullName) Then
            Exit Sub
        End If

        ' The worker gets only a DoWork handler here, unlike the file paste paths, which also
        ' attach a completion handler.
        bgkCpFolderMv = New BackgroundWorker
        AddHandler bgkCpFolderMv.DoWork, AddressOf bkwFolderMvCp_DoWork
        bgkCpFolderMv.RunWorkerAsync(toMoveFile)

        ' The pending state is cleared right after the worker starts, without waiting for it, so a
        ' second paste does not repeat the operation.
        cmdMove.Checked = False
        cmdCopy.Checked = False
        cmdFromPath = ""
        cmdType = -1

    End Sub
    'file cut/copy commands
    '-----------------------------------------
    Private Sub fileCmds_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmdsFile.Opening

        ' Enables the file menu items for whichever list opened the menu (SourceControl) and for
        ' its current selection.
        Dim curListView As ListView
        Dim haveFileSel As Boolean
        Dim haveOnlyOneFileSel As Boolean

        curListView = cmdsFile.SourceControl

        haveFileSel = (curListView.SelectedItems.Count > 0)
        haveOnlyOneFileSel = (curListView.SelectedItems.Count = 1)

        ' Launch applies only to the In list.
        cmdsFile.Items("launch").Enabled = (haveFileSel AndAlso curListView Is treeFilesListIn)
        cmdsFile.Items("swappaths").Enabled = txtFolderOut.Enabled
        cmdLockPaths.Enabled = txtFolderOut.Enabled
        cmdLockPaths.Checked = modeLockCommonPaths
        ' Evaluates to True only when exactly one item is selected.
        cmdsFile.Items("ren").Enabled = If(Not haveFileSel, False, haveOnlyOneFileSel)
        cmdsFile.Items("copyName").Enabled = haveFileSel
        ' Paste name also needs a selection in this list, because the pending names are paired
        ' one-to-one with the selected items.
        cmdsFile.Items("pasteName").Enabled = (haveFileSel AndAlso (cmdFileType = 3)) 'solo se si sono variati nomi di file con CTRL C
        cmdsFile.Items("del").Enabled = haveFileSel
        cmdsFile.Items("moveToNewFold").Enabled = haveFileSel
        cmdsFile.Items("move").Enabled = haveFileSel
        cmdsFile.Items("copy").Enabled = haveFileSel
        ' Paste ignores the selection because its destination is the list's folder; it needs a
        ' pending move (0) or copy (1).
        cmdsFile.Items("paste").Enabled = (cmdFileType = 0 OrElse cmdFileType = 1)
        ' undoStackPointer -1 means the undo stack is empty.
        cmdsFile.Items("undo").Enabled = undoStackPointer > -1

    End Sub

    Private Sub fileCmds_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmdsFile.ItemClicked

        Dim cmdItemClicked As ToolStripMenuItem
        Dim curListView As ListView

        curListView = cmdsFile.SourceControl
        ' If the menu's source list does not have focus, the click is ignored and the menu is left
        ' open.
        If curListView Is treeFilesListIn AndAlso Not treeFilesListIn.Focused Then Exit Sub
        If curListView Is treeFilesListOut AndAlso Not treeFilesListOut.Focused Then Exit Sub
        cmdsFile.Hide()

        Try
            cmdItemClicked = e.ClickedItem
        Catch
            Exit Sub
        End Try

        Select Case cmdItemClicked.Name
            Case "launch"
                launchSelFileListIn()
            Case "swappaths"
                toggleSwapPaths()
                FormFoldersTree.Focus()
            Case "lockpaths"
                toggleLockCommonPaths()
            Case "ren"
                If curListView.SelectedItems.Count > 0 Then
                    curListView.SelectedItems(0).BeginEdit()
                End If
            Case "copyName"
                treeFilesCopyName(curListView)
            Case "pasteName"
                treeFilesPasteName(curListView)
            Case "del"
                treeFilesDel(curListView)
            Case "moveToNewFold"
                treeFilesMoveToNewFolder(curListView)
            Case "move"
                treeFilesMove(curListView)
            Case "copy"
                treeFilesCopy(curListView)
            Case "paste"
                treeFilesPaste(curListView)
            Case "undo"
                treeFilesUndo()
            Case "explore"
                If curListView.SelectedItems.Count > 0 Then
                    ' With "/select," Explorer opens the file's folder with the file highlighted;
                    ' with no selection the list's own folder is opened instead.
                    Process.Start("explorer", "/select," & curListView.SelectedItems(0).Tag)
                Else
                    Select Case True
                        Case curListView Is treeFilesListIn
                            Process.Start("explorer", folderInPath)
                        Case curListView Is treeFilesListOut
                            Process.Start("explorer", folderOutPath)
                    End Select
                End If
            Case "props"
                If curListView.SelectedItems.Count > 0 Then
                    PropertiesDialogCls.showPropertiesDialog(curListView.SelectedItems(0).Tag)
                Else
                    Select Case True
                        Case curListView Is treeFilesListIn
                            PropertiesDialogCls.showPropertiesDialog(folderInPath)
                        Case curListView Is treeFilesListOut
                            PropertiesDialogCls.showPropertiesDialog(folderOutPath)
                    End Select
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Finds the selected In-list file by name in File1 and selects it there; findOnFileList
    ''' returning -1 means no match, and then nothing changes.
    ''' </summary>
    Private Sub launchSelFileListIn()

        Dim mFileName As String
        Dim itmFind As Integer

        If treeFilesListIn.Focused AndAlso treeFilesListIn.SelectedItems.Count > 0 Then
            mFileName = IO.Path.GetFileName(treeFilesListIn.SelectedItems(0).Tag)
            itmFind = findOnFileList(mFileName)
            If itmFind > -1 Then
                File1.SelectedIndex = itmFind
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles a pending copy-name (cmdFileType 3), recording the full paths of all selected items.
    ''' With nothing selected the check is undone, so the menu never shows a mark without a pending
    ''' list.
    ''' </summary>
    Private Sub treeFilesCopyName(ByVal curListView As ListView)

        Dim n As Integer

        cmdFileMove.Checked = False
        cmdFileCopy.Checked = False
        cmdFileCopyName.Checked = Not cmdFileCopyName.Checked

        If cmdFileCopyName.Checked Then
            If curListView.SelectedItems.Count > 0 Then
                ' Only the first selected item's folder is recorded as the source folder.
                cmdFileFromPath = System.IO.Path.GetDirectoryName(curListView.SelectedItems(0).Tag)
                ReDim cmdFileListSelec(curListView.SelectedItems.Count - 1)
                For n = 0 To curListView.SelectedItems.Count - 1
                    cmdFileListSelec(n) = curListView.SelectedItems(n).Tag
                Next
                cmdFileType = 3
            Else
                cmdFileCopyName.Checked = False
                cmdFileFromPath = ""
                cmdFileListSelec = Nothing
                cmdFileType = -1
            End If
        Else
            cmdFileFromPath = ""
            cmdFileListSelec = Nothing
            cmdFileType = -1
        End If

    End Sub

    ''' <summary>
    ''' Pairs the pending names (filesListIn) by position with the items selected now
    ''' (filesListOut). For example, three copied names against three selected files map 0→0, 1→1,
    ''' 2→2. Differing counts abort, as does a destination equal to the source folder.
    ''' </summary>
    Private Sub treeFilesPasteName(ByVal curListView As ListView)
        'serve solo per cambiare nome di file copiati/tagliati con CTRL C
        Dim n As Integer
        Dim toMoveFile As parsFilesProc
        Dim bgkCpFilesListMv As BackgroundWorker

        If cmdFileType <> 3 Then
            Exit Sub
        End If

        toMoveFile = Nothing
        toMoveFile.actionType = cmdFileType
        toMoveFile.fromFullName = cmdFileFromPath
        Select Case True
            Case curListView Is treeFilesListIn
                toMoveFile.toFullName = folderInPath
            Case curListView Is treeFilesListOut
                toMoveFile.toFullName = folderOutPath
        End Select

        ' When neither list matched, toFullName stays Nothing, and VB's = treats Nothing as equal
        ' to "", so this check also stops that case.
        If toMoveFile.toFullName = "" Then
            Exit Sub
        End If

        If LCase(toMoveFile.toFullName) = LCase(toMoveFile.fromFullName) Then
            Exit Sub
        End If

        If cmdFileListSelec.Count <> curListView.SelectedItems.Count Then
            Exit Sub
        End If

        toMoveFile.filesListIn = cmdFileListSelec

        ' Destination names are taken from the current selection in its SelectedItems order.
        Dim selectFilesListOut(curListView.SelectedItems.Count - 1) As String
        For n = 0 To curListView.SelectedItems.Count - 1
            selectFilesListOut(n) = curListView.SelectedItems(n).Tag
        Next
        toMoveFile.filesListOut = selectFilesListOut

        bgkCpFilesListMv = New BackgroundWorker
        AddHandler bgkCpFilesListMv.DoWork, AddressOf bkwFilesListMvCp_DoWork
        AddHandler bgkCpFilesListMv.RunWorkerCompleted, AddressOf bkwFilesListMvCp_RunWorkerCompleted
        ' The watcher is switched off and processingFile set before the worker starts, so the
        ' worker's own file changes are not raised as watcher events while it runs.
        checkFilesChangesFSW.EnableRaisingEvents = False
        processingFile = True
        updateListFrame()
        bgkCpFilesListMv.RunWorkerAsync(toMoveFile)

        ' Pending copy-name state is cleared as soon as the worker starts.
        cmdFileCopyName.Checked = False
        cmdFileFromPath = ""
        cmdFileListSelec = Nothing
        cmdFileType = -1

    End Sub

    ''' <summary>
    ''' Deletes the selection on the UI thread. The items are copied into an array first, so the
    ''' list deleteFiles works on is fixed before deletion begins. processingFile is set for the
    ''' duration, and the list is rebuilt afterwards.
    ''' </summary>
    Private Sub treeFilesDel(ByVal curListView As ListView)

        Dim selectedItemsL() As ListViewItem

        If curListView.SelectedItems.Count > 0 Then
            ReDim selectedItemsL(curListView.SelectedItems.Count - 1)
            curListView.SelectedItems.CopyTo(selectedItemsL, 0)
            processingFile = True
            updateListFrame()
            deleteFiles(selectedItemsL)
            processingFile = False
            refreshList()
        End If

    End Sub

    ''' <summary>
    ''' Moves every selected file into a newly created folder beside them. The folder name starts
    ''' from ttUcNewFolder and goes through getNoCollisionItemName before being joined to the source
    ''' folder.
    ''' </summary>
    Private Sub treeFilesMoveToNewFolder(ByVal curListView As ListView)
        Dim fromFolder, newFolder As String
        Dim selectFilesListIn() As String
        Dim n As Integer
        Dim toMoveFile As parsFilesProc
        Dim bgkCpFilesListMv As BackgroundWorker

        toMoveFile = Nothing

        If curListView.SelectedItems.Count > 0 Then
            fromFolder = System.IO.Path.GetDirectoryName(curListView.SelectedItems(0).Tag)
            ReDim selectFilesListIn(curListView.SelectedItems.Count - 1)
            For n = 0 To curListView.SelectedItems.Count - 1
                selectFilesListIn(n) = curListView.SelectedItems(n).Tag
            Next
        Else
            Exit Sub
        End If

        'deve essere un nome di folder non esistente -----------
        newFolder = ttUcNewFolder
        getNoCollisionItemName(fromFolder, newFolder, 0, True)
        newFolder = System.IO.Path.Combine(fromFolder, newFolder)

        Try
            System.IO.Directory.CreateDirectory(newFolder)

            ' Same depth bookkeeping as treeFoldersNew, so treeMaxDepth reflects the new folder.
            If modeTopFoldersOnly Then
                Dim itemrel As String
                Dim getLev As Integer
                itemrel = newFolder.TrimEnd(pDSc).Replace(folderInBasePath.TrimEnd(pDSc), "")
                getLev = Len(itemrel) - Len(itemrel.Replace(pDSc, ""))
                If treeMaxDepth < getLev Then
                    treeMaxDepth = getLev
                End If
            End If


        Catch ex As Exception
            Dim messaggeErr As String
            messaggeErr = ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message
            MsgBox(messaggeErr, MsgBoxStyle.Critical, mainFormCaption & "- " & ttUcMoveToNewFolder & " ")
            ' If the folder cannot be created, no file is moved.
            Exit Sub
        End Try

        toMoveFile.fromFullName = fromFolder
        toMoveFile.toFullName = newFolder
        ' actionType 0 is move and noAsk is set. Unlike paste, this leaves any pending cut or copy
        ' untouched.
        toMoveFile.actionType = 0
        toMoveFile.noAsk = True
        toMoveFile.filesListIn = selectFilesListIn

        bgkCpFilesListMv = New BackgroundWorker
        AddHandler bgkCpFilesListMv.DoWork, AddressOf bkwFilesListMvCp_DoWork
        AddHandler bgkCpFilesListMv.RunWorkerCompleted, AddressOf bkwFilesListMvCp_RunWorkerCompleted
        checkFilesChangesFSW.EnableRaisingEvents = False
        processingFile = True
        updateListFrame()
        bgkCpFilesListMv.RunWorkerAsync(toMoveFile)

    End Sub

    ''' <summary>
    ''' Toggles a pending move (cmdFileType 0) of the selected files. The other two marks are
    ''' cleared, so only one kind is pending at a time; with no selection the mark is undone.
    ''' </summary>
    Private Sub treeFilesMove(ByVal curListView As ListView)

        Dim n As Integer

        cmdFileCopyName.Checked = False
        cmdFileCopy.Checked = False
        cmdFileMove.Checked = Not cmdFileMove.Checked

        If cmdFileMove.Checked Then
            If curListView.SelectedItems.Count > 0 Then
                cmdFileFromPath = System.IO.Path.GetDirectoryName(curListView.SelectedItems(0).Tag)
                ReDim cmdFileListSelec(curListView.SelectedItems.Count - 1)
                For n = 0 To curListView.SelectedItems.Count - 1
                    cmdFileListSelec(n) = curListView.SelectedItems(n).Tag
                Next
                cmdFileType = 0
            Else
                cmdFileMove.Checked = False
                cmdFileFromPath = ""
                cmdFileListSelec = Nothing
                cmdFileType = -1
            End If
        Else
            cmdFileFromPath = ""
            cmdFileListSelec = Nothing
            cmdFileType = -1
        End If

    End Sub

    ''' <summary>
    ''' Mirror of treeFilesMove with cmdFileType 1 (copy).
    ''' </summary>
    Private Sub treeFilesCopy(ByVal curListView As ListView)

        Dim n As Integer

        cmdFileCopyName.Checked = False
        cmdFileMove.Checked = False
        cmdFileCopy.Checked = Not cmdFileCopy.Checked

        If cmdFileCopy.Checked Then
            If curListView.SelectedItems.Count > 0 Then
                cmdFileFromPath = System.IO.Path.GetDirectoryName(curListView.SelectedItems(0).Tag)
                ReDim cmdFileListSelec(curListView.SelectedItems.Count - 1)
                For n = 0 To curListView.SelectedItems.Count - 1
                    cmdFileListSelec(n) = curListView.SelectedItems(n).Tag
                Next
                cmdFileType = 1
            Else
                cmdFileCopy.Checked = False
                cmdFileFromPath = ""
                cmdFileListSelec = Nothing
                cmdFileType = -1
            End If
        Else
            cmdFileFromPath = ""
            cmdFileListSelec = Nothing
            cmdFileType = -1
        End If

    End Sub

    ''' <summary>
    ''' Runs a pending move or copy into the folder shown by this list. A pending copy-name (3) is
    ''' ignored here, and pasting into the source folder does nothing.
    ''' </summary>
    Private Sub treeFilesPaste(ByVal curListView As ListView)

        Dim toMoveFile As parsFilesProc
        Dim bgkCpFilesListMv As BackgroundWorker

        If Not (cmdFileType = 0 OrElse cmdFileType = 1) Then
            Exit Sub
        End If

        toMoveFile = Nothing
        toMoveFile.actionType = cmdFileType
        toMoveFile.fromFullName = cmdFileFromPath
        Select Case True
            Case curListView Is treeFilesListIn
                toMoveFile.toFullName = folderInPath
            Case curListView Is treeFilesListOut
                toMoveFile.toFullName = folderOutPath
        End Select

        If toMoveFile.toFullName = "" Then
            Exit Sub
        End If

        If LCase(toMoveFile.toFullName) = LCase(toMoveFile.fromFullName) Then
            Exit Sub
        End If

        toMoveFile.filesListIn = cmdFileListSelec

        bgkCpFilesListMv = New BackgroundWorker
        AddHandler bgkCpFilesListMv.DoWork, AddressOf bkwFilesListMvCp_DoWork
        AddHandler bgkCpFilesListMv.RunWorkerCompleted, AddressOf bkwFilesListMvCp_RunWorkerCompleted
        checkFilesChangesFSW.EnableRaisingEvents = False
        processingFile = True
        updateListFrame()
        bgkCpFilesListMv.RunWorkerAsync(toMoveFile)

        cmdFileMove.Checked = False
        cmdFileCopy.Checked = False
        cmdFileFromPath = ""
        cmdFileListSelec = Nothing
        cmdFileType = -1

    End Sub

    Private Sub treeFilesUndo()

        ' Availability is read from cmdUndo's ForeColor, compared with notEnableForeColor; the
        ' click handler is then called directly with Nothing as its event args.
        If cmdUndo.ForeColor <> notEnableForeColor Then
            cmdUndo_Click(cmdUndo, Nothing)
            FormFoldersTree.Focus()
        End If

    End Sub
    'file/folder cutpastedrop
    '-----------------------------------------
    Private Sub treeFilesListIn_AfterLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs) Handles treeFilesListIn.AfterLabelEdit, treeFilesListOut.AfterLabelEdit
        'file renaming
        e.CancelEdit = True

        ' The edit was cancelled above, so the ListView never applies the typed label itself. Text
        ' is set by this code only after the typed name is checked.
        Dim curListView As ListView

        curListView = sender

        If e.Label IsNot Nothing Then
            Dim newName As String
            ' Invalid file-name characters are removed. If nothing is left, the label keeps its
            ' old text and no rename happens.
            newName = ReplaceInvalidChars(e.Label, "")
            If newName = "" Then
                'protezione per toglimento di estensione
            Else
                Dim oldName As String
                oldName = curListView.SelectedItems(0).Text
                If newName <> oldName Then
                    ' The label shows the new name before the disk rename; the Catch below
                    ' restores it if the rename fails.
                    curListView.SelectedItems(0).Text = newName
                    curListView.Refresh()
                    Dim oldFullName, newFullName As String
                    oldFullName = curListView.SelectedItems(0).Tag
                    ' The original extension is always kept. For example, "D:\M\a.mp3" with "b"
                    ' typed becomes "D:\M\b.mp3".
                    newFullName = IO.Path.GetDirectoryName(oldFullName).TrimEnd(pDSc) & pDSc & newName & IO.Path.GetExtension(oldFullName)

                    ' A case-only change skips the collision check, since on a case-insensitive
                    ' file system File.Exists would find the file being renamed.
                    If newName.ToLower <> oldName.ToLower Then
                        If System.IO.File.Exists(newFullName) Then
                            Dim x As Integer = 0
                            ' newFullName goes through getNoCollisionFilename, with counter x
                            ' starting at 0, before the rename below uses it.
                            getNoCollisionFilename(newFullName, x)
                        End If
                    End If

                    Try
                        Dim ris As Boolean = False
                        ' Compares against folderInPath plus selectedFile, ignoring case, to
                        ' detect the file currently loaded as media. closeMedia is then run first
                        ' so the file is released.
                        Dim isMediaFile As Boolean = (LCase(oldFullName) = LCase(folderInPath.TrimEnd(pDSc) & pDSc & selectedFile))
                        If isMediaFile Then
                            Me.Invoke(New delegSub0par(AddressOf closeMedia))
                        End If
                        Dim ActionRenMF As New System.Action(Of String, String)(AddressOf MoveRenFileAllFS)
                        ' Up to 20 tries, 200 ms apart, because the file can still be held open
                        ' for a moment, for example just after closeMedia. Each failed try sleeps,
                        ' so a rename that never succeeds blocks the UI thread for about 19 × 200
                        ' = 3800 ms. The last try's error is passed to the outer handler, which
                        ' shows it and restores the old name.
                        For nTry As Integer = 1 To 20
                            Try
                                ActionRenMF(oldFullName, newFullName)
                                ris = True
                                Exit For
                            Catch When nTry < 20
                                Thread.Sleep(tryMoveDelay)
                            End Try
                        Next
                        ' Only after a successful rename are selectedFile, the item's Tag and the
                        ' undo stack updated. The undo entry (type 2) keeps the old and new paths
                        ' so the rename can be reversed.
                        If ris Then
                            If isMediaFile Then selectedFile = IO.Path.GetFileName(newFullName)
                            curListView.SelectedItems(0).Tag = newFullName
                            Dim aActionDone As sActionDone
                            aActionDone.actionType = 2 'rename
                            aActionDone.filename1 = oldFullName
                            aActionDone.filename2 = newFullName
                            Me.Invoke(New delegSub1par(AddressOf saveOnUndoStack), New Object() {aActionDone})
                        End If
                    Catch ex As Exception
                        Dim messaggeErr As String
                        messaggeErr = ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message
                        MsgBox(messaggeErr, MsgBoxStyle.Critical, mainFormCaption & "- " & ttUcRenameFile & " ")
                        ' The Tag is still the old path here, because it changes only on success,
                        ' so restoring Text brings the item fully back.
                        curListView.SelectedItems(0).Text = oldName
                        curListView.Refresh()
                    End Try
                Else
                    ' The typed name equals the current one, so the label is reset and nothing
                    ' touches the disk.
                    curListView.SelectedItems(0).Text = oldName
                    curListView.Refresh()
                End If
            End If
        Else
            'rinominamento annullato
        End If
    End Sub

    Private Sub treeFilesList_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles treeFilesListIn.ItemDrag, treeFilesListOut.ItemDrag
        'start drag
        Dim curListView As ListView

        curListView = sender
        ' The list's SelectedItems collection itself is the drag data, and both Copy and Move are
        ' offered; the drop target chooses the effect.
        curListView.DoDragDrop(curListView.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move)

    End Sub

End Class
