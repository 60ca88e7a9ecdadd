' Manages the folder-tree companion window and a set of folder-wide media operations.
' toggleFolderTree shows or hides that window. In Classic mode it sits just left of the main form;
' in full-screen modes it lies over Image1. The check-box handlers copy their state into modeTree*
' flags, which folderTreeNormalWidth, folderTreeResizeCtrls and folderTreeSelectCtrls then read to
' size the window and lay out one to three equal columns: the folder tree, the source file list
' and the destination file list. The resize handlers combine ResizeBegin/ResizeEnd tracking with
' window-state changes to choose between keeping the user's width and recomputing it. The lower
' methods ask for confirmation, then run moves, copies or renames on a BackgroundWorker, with
' processingFile and a disabled file watcher guarding the time in between.
Imports System.IO
Imports System.Threading
Imports System.ComponentModel

Imports EasyMediaSelection.My.Resources
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports System.Web


Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    '###############################################################################################
    ' Tree view methods 3.1
    '###############################################################################################
    Private Sub toggleFolderTree(Optional ByVal toggle As Boolean = True)
        ' When toggle is False, or folder shuffling is on, the window is forced closed instead of
        ' flipped.
        If toggle AndAlso Not shuffleFolders Then
            ' shuffle tree window mode
            modeFolderTree = Not modeFolderTree
        Else
            ' hide tree window (if open)
            modeFolderTree = False
        End If
        '
        If modeFolderTree AndAlso Not searchingPaths Then
            ' tree window visible
            Dim offsetX As Integer
            ' Position and size are computed first and applied together, so the window appears
            ' only once its geometry is final.
            Dim offsetY As Integer
            Dim curWidth As Integer
            Dim curHeight As Integer
            Dim lastOKSelectedFolder As TreeNode
            '
            If fullScreenMode = FullScreenModes.modeNormalScreen Then
                ' tree window mode in Classic mode
                If modeMiniMode Then
                    ' set inverted width scale factor
                    curTreeWindowWidthInvScale = treeWindowWidthInvScaleMiniMode
                Else
                    ' set inverted width scale factor
                    curTreeWindowWidthInvScale = treeWindowWidthInvScale
                End If
                '
                ' set last(saved/current) vs new(calc by scale factor) width
                If lastTreeWindowWidth = 0 Then
                    ' calculates new
                    treeWindowWidth = Me.ClientSize.Width \ curTreeWindowWidthInvScale
                Else
                    ' last 
                    treeWindowWidth = lastTreeWindowWidth
                End If
                '
                ' enforce minimum size
                If treeWindowWidth < formFoldersTree.MinimumSize.Width Then treeWindowWidth = formFoldersTree.MinimumSize.Width
                '
                ' get form borders width 
                Dim brdWidth As Integer = Me.Width - Me.ClientSize.Width
                '
                ' left side
                If OSVer.CompareTo(Win8ver) < 0 Then
                    ' Before Windows 8 only half the border is overlapped. Example: X = 200, tree
                    ' width 300, border 16 gives 200 - 300 + 8 = -92, so the tree is pinned at 0
                    ' and the main form moves right to 300 - 8 = 292 to stay beside it.
                    offsetX = Me.Location.X - treeWindowWidth + brdWidth \ 2
                    If offsetX < 0 Then
                        offsetX = 0
                        Me.Location = New Point(treeWindowWidth - brdWidth \ 2, Me.Location.Y)
                    End If
                Else
                    ' From Windows 8 on, the whole border width is overlapped. With the same
                    ' numbers, offsetX = -116, so the main form moves to X = 284.
                    offsetX = Me.Location.X - treeWindowWidth + brdWidth
                    If offsetX < 0 Then
                        offsetX = 0
                        Me.Location = New Point(treeWindowWidth - brdWidth, Me.Location.Y)
                    End If
                End If
                '
                ' set top and height
                offsetY = Me.Location.Y
                ' The tree takes the main form's top and full outer height, so the two windows
                ' line up edge to edge.
                curWidth = treeWindowWidth
                curHeight = Me.Height
            Else
                ' modeFolderTree AndAlso Not fullScreenMode = FULLNONE
                ' tree window mode in FullScreen modes Controls
                '
                ' set inverted width scale factor
                curTreeWindowWidthInvScale = treeWindowWidthInvScale
                '
                ' set last(saved/current) vs new(calc by scale factor) width
                If lastTreeWindowWidth = 0 Then
                    ' calculates new
                    treeWindowWidth = lastForm1ClientSizeWidth \ curTreeWindowWidthInvScale
                Else
                    ' last
                    treeWindowWidth = lastTreeWindowWidth
                End If
                '
                ' enforce minimum size
                If treeWindowWidth < formFoldersTree.MinimumSize.Width Then treeWindowWidth = formFoldersTree.MinimumSize.Width
                '
                offsetX = Image1.Location.X
                ' In full-screen modes the tree covers the image area from its top-left corner.
                ' Its width comes from the client width saved before full screen, not from the
                ' current ClientSize.
                offsetY = Image1.Location.Y
                curWidth = treeWindowWidth
                curHeight = Image1.Height
            End If
            '
            formFoldersTree.Location = New Point(offsetX, offsetY)
            ' lastTreeWindowWidth is used as given when non-zero. The minimum-width check above
            ' applies to it too, so a saved width never drops below MinimumSize.
            formFoldersTree.Size = New Size(curWidth, curHeight)
            '
            If formFoldersTree.WindowState <> FormWindowState.Normal Then
                ' Location and Size set on a maximized or minimized form only take effect after it
                ' returns to Normal, so the state is reset here.
                formFoldersTree.WindowState = FormWindowState.Normal
            End If
            '
            'take it from actual file
            lastOKSelectedFolder = findTreeNodeByTag(foldersList(activeFolder), foldersNodes)
            ' Selection follows the folder that is active in the main list. If no node carries
            ' that path as its tag, the previous selection stays.
            If lastOKSelectedFolder IsNot Nothing Then
                foldersTree.SelectedNode = lastOKSelectedFolder
            End If
            '
            ' expands all tree
            If chkTreeExpandAll.Checked Then foldersTree.ExpandAll()
            '
            formFoldersTree.Show()
            '
            foldersTree.Select()
            '
        Else
            '
            If formFoldersTree.WindowState <> FormWindowState.Normal Then
                ' Restoring Normal before reading Width below means the saved width is the
                ' normal-state width, not the maximized one.
                formFoldersTree.WindowState = FormWindowState.Normal
            End If
            '
            ' forces close tree file lists
            chkTreeShowFiles.Checked = False
            '
            lastTreeWindowWidth = formFoldersTree.Width
            ' Unchecking chkTreeShowFiles runs its handler, which relayouts the window without the
            ' file lists. The width saved here is reused by the next toggleFolderTree call.
            formFoldersTree.Hide()
            '
        End If
        '
        refreshMediaLabels(False)
        '
    End Sub

    ''' <summary>
    ''' The AfterSelect handler is called with chkTreeLaunch as sender and Nothing as event args, so
    ''' it can tell this call apart from a real tree selection.
    ''' </summary>
    Private Sub chkTreeLaunch_CheckedChanged(sender As Object, e As EventArgs) Handles chkTreeLaunch.CheckedChanged
        '
        foldersTree.Focus()
        '
        folderTree_AfterSelect(chkTreeLaunch, Nothing)
        '
    End Sub

    ''' <summary>
    ''' Expansion is applied through relatedFolders rather than here directly.
    ''' </summary>
    Private Sub chkTreeExpandAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkTreeExpandAll.CheckedChanged
        '
        foldersTree.Focus()
        '
        relatedFolders()
        '
    End Sub

    ''' <summary>
    ''' Order matters here: the flag is set first, then the layout is rebuilt, then DoEvents lets
    ''' the resize repaint before the lists are filled.
    ''' </summary>
    Private Sub chkTreeShowFiles_CheckedChanged(sender As Object, e As EventArgs) Handles chkTreeShowFiles.CheckedChanged
        '
        modeTreeShowFiles = chkTreeShowFiles.Checked
        '
        setCheckEnabled(chkTreeAllFiles, modeTreeShowFiles)
        ' The match option appears only when file lists are on, mini mode is off, and a usable
        ' destination folder is checked. Setting Visible fires chkMatch_CheckedChanged through its
        ' VisibleChanged handler.
        chkMatch.Visible = modeTreeShowFiles AndAlso Not modeMiniMode AndAlso getCheckEnabled(chkUseDestFolder) AndAlso chkUseDestFolder.Checked
        '
        foldersTree.Focus()
        '
        folderTreeAdjustLayout()
        '
        Application.DoEvents()
        '
        If modeTreeShowFiles Then refreshTreeLists(False)
        '
    End Sub

    ''' <summary>
    ''' Passing True to refreshTreeLists differs from the False passed when the lists are first
    ''' shown.
    ''' </summary>
    Private Sub chkTreeAllFiles_CheckedChanged(sender As Object, e As EventArgs) Handles chkTreeAllFiles.CheckedChanged
        '
        modeTreeAllFiles = chkTreeAllFiles.Checked
        '
        foldersTree.Focus()
        '
        refreshTreeLists(True)
        '
    End Sub

    ''' <summary>
    ''' This also runs on VisibleChanged, so hiding chkMatch clears modeTreeMatchFiles even while
    ''' the box stays checked.
    ''' </summary>
    Private Sub chkMatch_CheckedChanged(sender As Object, e As EventArgs) Handles chkMatch.CheckedChanged, chkMatch.VisibleChanged
        '
        modeTreeMatchFiles = chkMatch.Visible AndAlso chkMatch.Checked
        '
        chkMatchName.Visible = modeTreeMatchFiles
        ' The three criteria boxes are shown only while matching is active.
        chkMatchSize.Visible = modeTreeMatchFiles
        chkMatchDate.Visible = modeTreeMatchFiles
        '
        foldersTree.Focus()
        '
        If modeFolderTree Then refreshTreeMatchedLists()
        '
    End Sub

    ''' <summary>
    ''' Matched lists are refreshed with name matching changed, in the same way as the size and date
    ''' handlers below.
    ''' </summary>
    Private Sub chkMatchName_CheckedChanged(sender As Object, e As EventArgs)
        '
        modeTreeMatchName = chkMatchName.Checked
        '
        foldersTree.Focus()
        '
        refreshTreeMatchedLists()
        '
    End Sub

    ''' <summary>
    ''' Only the size-criterion flag changes here; the lists are then recomputed with every
    ''' criterion flag as it stands.
    ''' </summary>
    Private Sub chkMatchSize_CheckedChanged(sender As Object, e As EventArgs) Handles chkMatchSize.CheckedChanged
        '
        modeTreeMatchSize = chkMatchSize.Checked
        '
        foldersTree.Focus()
        '
        refreshTreeMatchedLists()
        '
    End Sub

    Private Sub chkMatchDate_CheckedChanged(sender As Object, e As EventArgs) Handles chkMatchDate.CheckedChanged
        '
        modeTreeMatchDate = chkMatchDate.Checked
        '
        foldersTree.Focus()
        '
        refreshTreeMatchedLists()
        '
    End Sub

    ''' <summary>
    ''' Relayouts the tree window after the file-list options change. A minimized window is left
    ''' untouched.
    ''' </summary>
    Private Sub folderTreeAdjustLayout()
        '
        formFoldersTree.SuspendLayout()
        ' In Normal state only the window width changes. That width change raises Resize, and
        ' FormFoldersTree_Resize rearranges the controls.
        Select Case formFoldersTree.WindowState
            Case FormWindowState.Normal
                folderTreeNormalWidth()
                formFoldersTree.Width = treeWindowWidth
            Case FormWindowState.Maximized
                ' A maximized window keeps its size, so its controls are placed first and then
                ' shown or hidden for the current options.
                folderTreeResizeCtrls()
                folderTreeSelectCtrls()
        End Select
        formFoldersTree.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Sets treeWindowWidth so each visible column gets one base width. Example: ClientSize 1200,
    ''' inverse scale 4, border 16, three lists gives base 300 and a width of 3*300 - 2*16 = 868.
    ''' Without file lists it gives 300; that branch does not apply the minimum size.
    ''' </summary>
    Private Sub folderTreeNormalWidth()
        '
        If modeTreeShowFiles Then
            ' normal mode with tree files lists
            '
            ' 2 or 3 Lists
            Dim listCount As Integer
            ' The third column, the destination list, is counted whenever the destination box is
            ' checked, even when that box is disabled.
            If chkUseDestFolder.Checked Then
                listCount = 3
            Else
                listCount = 2
            End If
            '
            Dim curWidth As Integer = Me.ClientSize.Width \ curTreeWindowWidthInvScale
            '
            If curWidth < formFoldersTree.MinimumSize.Width Then curWidth = formFoldersTree.MinimumSize.Width
            '
            treeWindowWidth = listCount * curWidth - (listCount - 1) * (Me.Width - Me.ClientSize.Width)
        Else
            ' normal mode without tree files lists
            treeWindowWidth = Me.ClientSize.Width \ curTreeWindowWidthInvScale
        End If
        '
    End Sub
    '
    Private Sub folderTreeSelectCtrls()
        '
        ' controls layout for windowed modeTreeShowFiles 
        '
        treeFilesListIn.Visible = modeTreeShowFiles
        ' Each control is both hidden and disabled, so a hidden search box or button cannot keep
        ' focus or take keys.
        treeFilesListIn.Enabled = modeTreeShowFiles
        labelTreeListIn1.Visible = modeTreeShowFiles
        labelTreeListIn1.Enabled = modeTreeShowFiles
        labelTreeListIn2.Visible = modeTreeShowFiles
        labelTreeListIn2.Enabled = modeTreeShowFiles
        labelTreeListIn3.Visible = modeTreeShowFiles
        labelTreeListIn3.Enabled = modeTreeShowFiles
        txtTreeFindFilesIn.Visible = modeTreeShowFiles
        txtTreeFindFilesIn.Enabled = modeTreeShowFiles
        cmdTreeFindNextFilesIn.Visible = modeTreeShowFiles
        cmdTreeFindNextFilesIn.Enabled = modeTreeShowFiles
        cmdTreeFindPrevFilesIn.Visible = modeTreeShowFiles
        cmdTreeFindPrevFilesIn.Enabled = modeTreeShowFiles
        cmdTreeFindAllFilesIn.Visible = modeTreeShowFiles
        cmdTreeFindAllFilesIn.Enabled = modeTreeShowFiles
        '
        Dim newChkState As Boolean
        '
        newChkState = modeTreeShowFiles AndAlso getCheckEnabled(chkUseDestFolder) AndAlso chkUseDestFolder.Checked
        ' The destination column has the same conditions as chkMatch's visibility, apart from mini
        ' mode.
        treeFilesListOut.Visible = newChkState
        treeFilesListOut.Enabled = newChkState
        labelTreeListOut1.Visible = newChkState
        labelTreeListOut1.Enabled = newChkState
        labelTreeListOut2.Visible = newChkState
        labelTreeListOut2.Enabled = newChkState
        labelTreeListOut3.Visible = newChkState
        labelTreeListOut3.Enabled = newChkState
        txtTreeFindFilesOut.Visible = newChkState
        txtTreeFindFilesOut.Enabled = newChkState
        cmdTreeFindNextFilesOut.Visible = newChkState
        cmdTreeFindNextFilesOut.Enabled = newChkState
        cmdTreeFindPrevFilesOut.Visible = newChkState
        cmdTreeFindPrevFilesOut.Enabled = newChkState
        cmdTreeFindAllFilesOut.Visible = newChkState
        cmdTreeFindAllFilesOut.Enabled = newChkState
        '
    End Sub

    ''' <summary>
    ''' Splits the tree window's client width into listCount equal columns. Column k starts at
    ''' k*eqWidth, and each list is inset by treeViewBorder on both sides.
    ''' </summary>
    Private Sub folderTreeResizeCtrls()
        '
        Dim listCount As Integer = 1
        ' The count is 1 for the tree alone, 2 with the source list, and 3 when the destination
        ' folder is also checked.
        If modeTreeShowFiles Then listCount += If(chkUseDestFolder.Checked, 2, 1)
        '
        Dim formClientWidth As Integer = formFoldersTree.ClientSize.Width
        ' Integer division drops the remainder. Example: client width 902 with 3 columns gives
        ' eqWidth 300, leaving 2 pixels unused at the right edge.
        Dim eqWidth As Integer = formClientWidth \ listCount
        ' Example: eqWidth 300 and treeViewBorder 2 give lists 296 pixels wide.
        Dim listSingleWidth As Integer = eqWidth - 2 * treeViewBorder
        '
        foldersTree.Width = listSingleWidth
        ' The folder search box gives up about two labelsHeight widths to the buttons on its row.
        txtTreeFindFolder.Width = listSingleWidth - 2 * labelsHeight + 1
        '
        If listCount > 1 Then
            '
            With treeFilesListIn
                .Width = listSingleWidth
                .Height = foldersTree.Height
                ' The source list starts one border inside column 1, at the tree's vertical
                ' position. Its height is copied from the tree, so the tree's height must already
                ' be set.
                .Location = New Point(eqWidth + treeViewBorder, foldersTree.Location.Y)
            End With
            '
            With labelTreeListIn1
                .Width = listSingleWidth
                .Height = labelsHeight
                .Location = New Point(eqWidth, labelTree.Location.Y)
            End With
            '
            With labelTreeListIn2
                .Width = listSingleWidth
                .Height = labelsHeight
                ' The three header labels stack from the top. Label 3 is at y = 2, label 2 at
                ' labelsHeight + 2, and label 1 matches labelTree's row.
                .Location = New Point(eqWidth, labelsHeight + 2)
            End With
            '
            With labelTreeListIn3
                .Width = listSingleWidth
                .Height = labelsHeight
                .Location = New Point(eqWidth, 2)
            End With
            '
            With cmdTreeFindAllFilesIn
                .Location = New Point(eqWidth, txtTreeFindFolder.Top)
            End With
            '
            With cmdTreeFindPrevFilesIn
                ' The find buttons step by labelsHeight - 1 pixels. Example: labelsHeight 20 puts
                ' All, Prev and Next at eqWidth, +19 and +38.
                .Location = New Point(eqWidth + labelsHeight - 1, txtTreeFindFolder.Top)
            End With
            '
            With cmdTreeFindNextFilesIn
                .Location = New Point(eqWidth + 2 * labelsHeight - 2, txtTreeFindFolder.Top)
            End With
            '
            With txtTreeFindFilesIn
                ' The search box fills the rest of the column after the three buttons. With
                ' eqWidth 300 and labelsHeight 20 it is 241 wide, starting at eqWidth + 58.
                .Width = eqWidth - 3 * labelsHeight + 1
                .Location = New Point(eqWidth + 3 * labelsHeight - 2, txtTreeFindFolder.Top)
            End With
            '
            If listCount > 2 Then
                '
                With treeFilesListOut
                    .Width = listSingleWidth
                    .Height = foldersTree.Height
                    ' The destination column repeats the source layout, shifted right by one more
                    ' eqWidth.
                    .Location = New Point(2 * eqWidth + treeViewBorder, foldersTree.Location.Y)
                End With
                '
                With labelTreeListOut1
                    .Width = listSingleWidth
                    .Height = labelsHeight
                    .Location = New Point(2 * eqWidth, labelTree.Location.Y)
                End With
                '
                With labelTreeListOut2
                    .Width = listSingleWidth
                    .Height = labelsHeight
                    .Location = New Point(2 * eqWidth, labelsHeight + 2)
                End With
                '
                With labelTreeListOut3
                    .Width = listSingleWidth
                    .Height = labelsHeight
                    .Location = New Point(2 * eqWidth, 2)
                End With
                '
                With cmdTreeFindAllFilesOut
                    .Location = New Point(2 * eqWidth, txtTreeFindFolder.Top)
                End With
                '
                With cmdTreeFindPrevFilesOut
                    .Location = New Point(2 * eqWidth + labelsHeight - 1, txtTreeFindFolder.Top)
                End With
                '
                With cmdTreeFindNextFilesOut
                    .Location = New Point(2 * eqWidth + 2 * labelsHeight - 2, txtTreeFindFolder.Top)
                End With
                '
                With txtTreeFindFilesOut
                    .Width = eqWidth - 3 * labelsHeight + 1
                    .Location = New Point(2 * eqWidth + 3 * labelsHeight - 2, txtTreeFindFolder.Top)
                End With
                '
            End If
            '
        End If

    End Sub

    ''' <summary>
    ''' The flag marks a drag by the user, as opposed to a size set by code.
    ''' </summary>
    Private Sub FormFoldersTree_ResizeBegin(sender As Object, e As EventArgs) Handles formFoldersTree.ResizeBegin
        '
        treeUserResize = True
        '
    End Sub

    Private Sub FormFoldersTree_ResizeEnd(sender As Object, e As EventArgs) Handles formFoldersTree.ResizeEnd
        '
        treeUserResize = False
        ' The follow-up correction started by a Maximized-to-Normal transition during a drag ends
        ' with the drag.
        doUserResizeAgain = False
        '
    End Sub

    ''' <summary>
    ''' Three cases are handled. A pending correction after leaving the maximized state reapplies
    ''' the computed width. A plain user drag keeps the user's width and only rearranges controls.
    ''' Other changes recompute the layout for the current window state.
    ''' </summary>
    Private Sub FormFoldersTree_Resize(sender As Object, e As EventArgs) Handles formFoldersTree.Resize
        '
        If doUserResizeAgain Then
            ' The correction repeats on later Resize events until the actual width equals
            ' treeWindowWidth.
            doUserResizeAgain = Not formFoldersTree.Width = treeWindowWidth
            FormFoldersTreeNormalResize(True)
        Else
            '
            Dim tMaxToNormResize As Boolean = False
            ' lastTreeFormState remembers the previous state, so a change of window state can be
            ' detected inside a single Resize event.
            Dim curTreeFormState As FormWindowState = formFoldersTree.WindowState
            '
            If Not lastTreeFormState = curTreeFormState Then
                '
                tMaxToNormResize = lastTreeFormState = FormWindowState.Maximized AndAlso _
                    curTreeFormState = FormWindowState.Normal
                '
                lastTreeFormState = curTreeFormState
                '
                doUserResizeAgain = treeUserResize AndAlso tMaxToNormResize
                '
            End If
            '
            If treeUserResize AndAlso Not tMaxToNormResize Then
                '
                formFoldersTree.SuspendLayout()
                ' The user's new width is kept; only the columns are redistributed inside it.
                folderTreeResizeCtrls()
                formFoldersTree.ResumeLayout()
                '
            Else
                '
                Select Case formFoldersTree.WindowState
                    ' Maximized windows keep their size, so only the controls move.
                    Case FormWindowState.Maximized
                        '
                        formFoldersTree.SuspendLayout()
                        folderTreeResizeCtrls()
                        formFoldersTree.ResumeLayout()
                        '
                    Case FormWindowState.Normal
                        '
                        FormFoldersTreeNormalResize(tMaxToNormResize)
                        '
                End Select
            End If
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Recomputes treeWindowWidth and applies it. With doubleResize, the Resize handler is detached
    ''' so the width assignments do not re-enter FormFoldersTree_Resize, and the width is set a
    ''' second time before the handler is attached again.
    ''' </summary>
    Private Sub FormFoldersTreeNormalResize(ByVal treeMaxToNormalResize As Boolean)
        '
        folderTreeNormalWidth()
        '
        Dim doubleResize As Boolean = treeMaxToNormalResize AndAlso Not formFoldersTree.Width = treeWindowWidth
        '
        formFoldersTree.SuspendLayout()
        '
        If doubleResize Then RemoveHandler formFoldersTree.Resize, AddressOf FormFoldersTree_Resize
        '
        formFoldersTree.Width = treeWindowWidth
        '
        If doubleResize Then formFoldersTree.Width = treeWindowWidth
        '
        folderTreeResizeCtrls()
        ' The controls are placed before their visibility is set, so newly shown lists already
        ' have their final bounds.
        folderTreeSelectCtrls()
        '
        If doubleResize Then AddHandler formFoldersTree.Resize, AddressOf FormFoldersTree_Resize
        '
        formFoldersTree.ResumeLayout()
        '
    End Sub

    ''' <summary>
    ''' Moves or copies the current media type from the source folder into a new subfolder of the
    ''' destination folder. The work runs on a BackgroundWorker. processingFile blocks a second run
    ''' until RunWorkerCompleted clears it.
    ''' </summary>
    Private Sub processFolderMvCpOnlyMedia(ByVal procMode As Integer)
        '
        If processingFile Then Exit Sub
        '
        If procMode > processModes.fileCopy Then procMode = processModes.fileCopy
        '
        Dim actionName As String = actionNames(procMode)
        ' Subfolder names come from the source path. Example: "D:\Media\Trip" offers "Trip" or
        ' "Media-Trip". "D:\Trip" offers "Trip" or "D:-Trip", which becomes "D-Trip" after the
        ' colon is stripped.
        Dim pathParts() As String = Split(folderInPath, CStr(pDSc))
        Dim subFolders() As String = {"", ""}
        subFolders(0) = pathParts.Last()
        subFolders(1) = pathParts(pathParts.Count() - 2) & "-" & pathParts.Last()
        subFolders(1) = subFolders(1).Replace(":", "")
        '
        Dim typeSuffix As String = If(Not autoModeState OrElse modeOnlyMedia3D, "-" & getCurTypeWord(True, True).Replace(" ", "-"), "")
        ' The suffix is added only outside auto mode or in 3D-only mode. The type word has its
        ' spaces turned into dashes, so a word "A B" adds "-A-B".
        subFolders(0) &= typeSuffix
        subFolders(1) &= typeSuffix
        '
        Dim msgText As String = ""
        msgText = actionName & " " & getCurTypeWord(True, True) & " " & ttLcOnlyFromSourcToDestiFolder & "," & vbCrLf & vbCrLf & _
            ttUcOk & " :  " & ttLcToSubfolder & ", " & vbCrLf & ".\" & subFolders(0) & vbCrLf & vbCrLf & _
            ttUcShiftOk & " :  " & ttLcToSubfolder & ", " & vbCrLf & ".\" & subFolders(1)
        Dim msgTitle As String = mainFormCaption & "- " & actionName & " " & getCurTypeWord(True, True) & " "
        ' OK takes the first name, Shift+OK the second, and Cancel stops the operation.
        Dim msgResult As MsgBoxResult = MsgBox(msgText, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, msgTitle)
        If msgResult = MsgBoxResult.Cancel Then Exit Sub
        '
        Dim subFolder As String
        ' The Shift key is read after the dialog closes, which is how Shift+OK picks the longer
        ' name.
        If My.Computer.Keyboard.ShiftKeyDown Then
            subFolder = subFolders(1)
        Else
            subFolder = subFolders(0)
        End If
        '
        Dim procPars As New parsFileProc
        procPars.actionType = procMode
        procPars.fromFullName = folderInPath
        ' Trailing separators are trimmed from the destination first, so exactly one separator
        ' joins it to the subfolder name.
        procPars.toFullName = folderOutPath.TrimEnd(pDSc) & CStr(pDSc) & subFolder
        '
        If LCase(procPars.toFullName) <> LCase(procPars.fromFullName) Then
            Dim bkwFolderMvCp As New BackgroundWorker
            AddHandler bkwFolderMvCp.DoWork, AddressOf bkwFolderMvCpOnlyMedia_DoWork
            AddHandler bkwFolderMvCp.RunWorkerCompleted, AddressOf bkwFolderMvCpOnlyMedia_RunWorkerCompleted
            ' The file watcher is paused, so the many file changes made by the worker do not each
            ' trigger a refresh. The completion handler turns it back on.
            checkFilesChangesFSW.EnableRaisingEvents = False
            processingFile = True
            updateListFrame()
            bkwFolderMvCp.RunWorkerAsync(procPars)
        End If
        '
    End Sub

    ''' <summary>
    ''' Builds the type label used in captions and subfolder names. Auto mode takes precedence over
    ''' plural; the 3D word is added only when requested and 3D-only mode is on.
    ''' </summary>
    Private Function getCurTypeWord(Optional ByVal getPlural As Boolean = False, Optional ByVal getState3D As Boolean = True) As String
        '
        Dim typeWord As String
        ' With no operating mode the result is empty, and no 3D word is added.
        If operMode Is Nothing Then
            typeWord = ""
        Else
            If autoModeState Then
                typeWord = typeWords("a")
            ElseIf getPlural Then
                typeWord = typeWordsPlural(operMode)
            Else
                typeWord = typeWords(operMode)
            End If
            If getState3D Then typeWord &= If(modeOnlyMedia3D, " " & ttUc3d, "")
        End If
        Return typeWord
        '
    End Function

    ''' <summary>
    ''' Runs on the worker thread. Source files that pass isProcessFile are moved or copied one at a
    ''' time, and the number processed is returned in e.Result.
    ''' </summary>
    Private Sub bkwFolderMvCpOnlyMedia_DoWork(sender As Object, e As DoWorkEventArgs)
        '
        Dim isProcessFile As Func(Of String, Boolean) = Function(fileName As String) As Boolean
                                                              Dim result As Boolean
                                                              Dim fileTypes As String = ""
                                                              Dim fileExt As String = LCase(Path.GetExtension(fileName))
                                                              If modeOnlyMedia3D Then
                                                                  Dim is3DImage As Boolean = False
                                                                  ' The extension is matched as a whole "*.ext;" entry
                                                                  ' of the type list. A file with no extension never
                                                                  ' matches.
                                                                  is3DImage = fileExt <> "" AndAlso InStr(image3DFilesTypes & ";", "*" & fileExt & ";") > 0
                                                                  Dim is3DVideo As Boolean = False
                                                                  ' 3D videos are detected by name tags, not
                                                                  ' extensions. The wildcards are removed and each
                                                                  ' remaining tag is searched for anywhere in the
                                                                  ' lower-cased file name.
                                                                  fileTypes = video3DFilesTypes.Replace("*", "")
                                                                  fileTypes = fileTypes.Replace("?", "")
                                                                  Dim videoTags() As String = Split(fileTypes, ";")
                                                                  For Each videoTag As String In videoTags
                                                                      If InStrRev(LCase(fileName), videoTag) > 0 Then
                                                                          is3DVideo = True
                                                                          Exit For
                                                                      End If
                                                                  Next
                                                                  ' Outside auto mode, only image ("i") and video
                                                                  ' ("v") modes can select files in 3D mode; any other
                                                                  ' mode leaves the result False.
                                                                  If autoModeState Then
                                                                      result = is3DImage OrElse is3DVideo
                                                                  Else
                                                                      Select Case operMode
                                                                          Case "i"
                                                                              result = is3DImage
                                                                          Case "v"
                                                                              result = is3DVideo
                                                                      End Select
                                                                  End If
                                                              Else
                                                                  If autoModeState Then
                                                                      fileTypes = mediaFilesTypes
                                                                  Else
                                                                      Select Case operMode
                                                                          Case "m"
                                                                              fileTypes = musicFilesTypes
                                                                          Case "v"
                                                                              fileTypes = videoFilesTypes
                                                                          Case "i"
                                                                              fileTypes = imageFilesTypes
                                                                          Case "p"
                                                                              fileTypes = PDFFilesTypes
                                                                          Case "b"
                                                                              fileTypes = browserFilesTypes
                                                                      End Select
                                                                  End If
                                                                  ' An unrecognised mode leaves fileTypes empty, so no
                                                                  ' extension matches.
                                                                  result = fileExt <> "" AndAlso InStr(fileTypes & ";", "*" & fileExt & ";") > 0
                                                              End If
                                                              Return result
                                                          End Function
        '
        Dim procPars As parsFileProc = CType(e.Argument, parsFileProc)
        Dim filesDone As Integer
        '
        If Not Directory.Exists(procPars.toFullName) Then
            ' If the destination cannot be created, the worker returns without setting a result.
            Try
                Directory.CreateDirectory(procPars.toFullName)
            Catch ex As Exception
                Exit Sub
            End Try
        End If
        '
        filesDone = 0
        If Directory.Exists(procPars.toFullName) Then
            Dim sourceFiles() As String = Directory.GetFiles(procPars.fromFullName)
            For Each sourceFile As String In sourceFiles
                Dim curFileName As String = Path.GetFileName(sourceFile)
                If isProcessFile(curFileName) Then
                    Try
                        Dim fileDone As Boolean = False
                        Select Case procPars.actionType
                            Case 0
                                ' A file open in the player is closed on the UI thread through
                                ' Invoke before it is moved, so its handle does not block the
                                ' move.
                                If LCase(curFileName) = LCase(selectedFile) Then Me.Invoke(New delegSub0par(AddressOf closeMedia))
                                ' A move is tried up to 20 times, waiting tryMoveDelay between
                                ' tries. If all tries fail, the file is skipped silently and not
                                ' counted.
                                For tryCount As Integer = 1 To 20
                                    Try
                                        File.Move(procPars.fromFullName.TrimEnd(pDSc) & CStr(pDSc) & curFileName, procPars.toFullName.TrimEnd(pDSc) & CStr(pDSc) & curFileName)
                                        fileDone = True
                                        Exit For
                                    Catch ex As Exception
                                        Thread.Sleep(tryMoveDelay)
                                    End Try
                                Next
                            Case 1
                                ' Copying never overwrites. An existing destination file raises an
                                ' exception, the outer Catch reports it, and the loop goes on with
                                ' the next file.
                                File.Copy(procPars.fromFullName.TrimEnd(pDSc) & CStr(pDSc) & curFileName, procPars.toFullName.TrimEnd(pDSc) & CStr(pDSc) & curFileName, False)
                                fileDone = True
                        End Select
                        If fileDone Then filesDone += 1
                    Catch ex As Exception
                        ' The error box is shown from the worker thread and blocks the loop until
                        ' it is dismissed.
                        Dim msgText As String = ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message
                        Dim msgTitle As String = mainFormCaption & "- " & actionNames(procPars.actionType) & " " & getCurTypeWord(True, True) & " "
                        MsgBox(msgText, MsgBoxStyle.Critical, msgTitle)
                    End Try
                End If
            Next
        End If
        '
        procPars.selectedFileInSuccess = CStr(filesDone)
        ' selectedFileInSuccess carries the processed-file count as text back to the completion
        ' handler.
        e.Result = procPars
        '
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It clears the busy flag, reloads the list, resumes the file watcher,
    ''' and then reports the count.
    ''' </summary>
    Private Sub bkwFolderMvCpOnlyMedia_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        '
        processingFile = False
        refreshList()
        checkFilesChangesFSW.EnableRaisingEvents = True
        '
        Dim procPars As parsFileProc = CType(e.Result, parsFileProc)
        ' Action type 0 is reported as a move; any other type is reported as a copy.
        Dim msgText As String = If(procPars.actionType = 0, ttUcMovedFiles, ttUcCopiedFiles) & " :  " & procPars.selectedFileInSuccess & vbCrLf
        Dim msgTitle As String = mainFormCaption & "- " & actionNames(procPars.actionType) & " " & getCurTypeWord(True, True) & " "
        MsgBox(msgText, MsgBoxStyle.Information, msgTitle)
        '
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then has bkwRenameMedia_DoWork rename video files in the source
    ''' folder in place. Source and destination are both folderInPath.
    ''' </summary>
    Private Sub processVideoToGeneric()
        '
        If processingFile Then Exit Sub
        '
        Dim renameInfo As String = ""
        renameInfo = renameInfo & Space(5) & String.Format("{0, -12}", ttUcVideos & " :") & vbCrLf & Space(10) & "*.<ext>  ->  *.<ext>.dv" & vbCrLf
        '
        Dim msgText As String = ttUcClassifyVideoAsGenerIsToAdd & vbCrLf & vbCrLf
        msgText = msgText & ttUcOk & " :  " & ttUcRenameAllVideoFilesInSourcFolder & "," & vbCrLf & vbCrLf & renameInfo & vbCrLf & ttUcShiftOk & " :  " & ttUcReverseRename
        Dim msgTitle As String = mainFormCaption & "- " & ttUcClassifyVideoAsGeneric & " "
        Dim msgResult As MsgBoxResult = MsgBox(msgText, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, msgTitle)
        If msgResult = MsgBoxResult.Cancel Then Exit Sub
        '
        Dim procPars As New parsFileProc
        ' Action 2 is the forward rename. Holding Shift as the dialog closes adds 8, giving 10,
        ' which the dialog offers as the reverse rename.
        procPars.actionType = 2
        Dim bkwRename As BackgroundWorker
        If My.Computer.Keyboard.ShiftKeyDown Then procPars.actionType += 8
        procPars.fromFullName = folderInPath
        procPars.toFullName = folderInPath
        '
        bkwRename = New BackgroundWorker
        AddHandler bkwRename.DoWork, AddressOf bkwRenameMedia_DoWork
        AddHandler bkwRename.RunWorkerCompleted, AddressOf bkwVideoToGeneric_RunWorkerCompleted
        checkFilesChangesFSW.EnableRaisingEvents = False
        processingFile = True
        updateListFrame()
        bkwRename.RunWorkerAsync(procPars)
        '
    End Sub

    ''' <summary>
    ''' Asks which 3D rename to run on the source folder, then starts bkwRenameMedia_DoWork on a
    ''' BackgroundWorker.
    ''' </summary>
    Private Sub processMediaTo3D()
        '
        If processingFile Then Exit Sub
        '
        Dim imagesInfo As String = ""
        Dim videosInfo As String = ""
        ' The help text lists image rules only in image or auto mode, and video rules only in
        ' video or auto mode.
        If operMode = "i" OrElse autoModeState Then imagesInfo = imagesInfo & Space(5) & String.Format("{0, -12}", ttUcImages & " :") & vbCrLf & Space(10) & "*.jpg  ->  *.jpe        *.png  ->  *.pns" & vbCrLf & vbCrLf
        If operMode = "v" OrElse autoModeState Then videosInfo = videosInfo & Space(5) & String.Format("{0, -12}", ttUcVideos & " :") & vbCrLf & Space(10) & "*.<ext>  ->  *.S.<ext>" & vbCrLf & vbCrLf
        '
        Dim withImages As Boolean
        Dim msgText As String = ttUcClassifyMediaAs3dIsToAdjust & vbCrLf & vbCrLf
        ' When images are involved, a Yes/No/Cancel dialog gives the extra No choice; otherwise
        ' OK/Cancel is shown.
        withImages = operMode = "i" OrElse autoModeState
        msgText = msgText & If(withImages, ttUcYes, ttUcOk) & " :  " & ttUcRenameMediaInSourcFoldeAs3d & "," & vbCrLf & vbCrLf & imagesInfo & videosInfo
        If withImages Then
            msgText = msgText & ttUcNo & " :  " & ttUcRenameOnlyImageFrom & "  *.jps  " & ttLcTo & "  *.jpe" & vbCrLf & vbCrLf & ttUcShiftYesno & " :  " & ttUcReverseRename
        Else
            msgText = msgText & ttUcShiftOk & " :  " & ttUcReverseRename
        End If
        Dim msgTitle As String = mainFormCaption & "- " & ttUcClassify3dMediaFiles & " "
        Dim msgResult As MsgBoxResult = MsgBox(msgText, MsgBoxStyle.Information Or If(withImages, MsgBoxStyle.YesNoCancel, MsgBoxStyle.OkCancel), msgTitle)
        If msgResult = MsgBoxResult.Cancel Then Exit Sub
        '
        Dim procPars As New parsFileProc
        ' No selects action 0, the image-only rename the dialog describes. Yes or OK selects
        ' action 1, the full rename.
        If msgResult = MsgBoxResult.No Then
            procPars.actionType = 0
        Else
            procPars.actionType = 1
        End If
        Dim bkwRename As BackgroundWorker
        ' Shift adds 8 to the action type, giving 8 or 9, which the dialog describes as the
        ' reverse rename.
        If My.Computer.Keyboard.ShiftKeyDown Then procPars.actionType += 8
        procPars.fromFullName = folderInPath
        procPars.toFullName = folderInPath
        '
        bkwRename = New BackgroundWorker
        AddHandler bkwRename.DoWork, AddressOf bkwRenameMedia_DoWork
        AddHandler bkwRename.RunWorkerCompleted, AddressOf bkwMediaTo3D_RunWorkerCompleted
        checkFilesChangesFSW.EnableRaisingEvents = False
        processingFile = True
        updateListFrame()
        bkwRename.RunWorkerAsync(procPars)
        '
    End Sub

End Class
