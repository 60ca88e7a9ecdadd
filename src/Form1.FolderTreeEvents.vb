' Handles the folder tree and the two file lists of the main form: name search in the lists,
' selection-count labels, folder navigation, deleting and renaming, drag-and-drop move or copy of
' folders, and moving, copying or renaming selected files. These handlers share several pieces of
' state. folderInPath, folderInBasePath and activeFolder name the open folder. msgLaunchTreePath
' and renameDone tell folderTree_AfterSelect to make the selected folder active.
' checkFilesChangesFSW is turned off while files change on disk. Before the open folder or the
' playing file is moved or deleted, closeMedia runs first, and folderInPath is then rebased onto
' the new location.
Imports Microsoft.Web.WebView2
Imports Microsoft.Web.WebView2.WinForms

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Searches upward from the first selected item and wraps to the bottom, matching
    ''' case-insensitively. A leading "*" means the text may match anywhere in the name; otherwise
    ''' it must match at the start. Example: items "a","b","ab","c" with "c" (index 3) selected and
    ''' text "a": the first loop checks index 2, "ab", where InStr gives 1, so index 2 is selected.
    ''' </summary>
    Private Sub treeFindPrevFiles(ByRef list As ListViewScroll, ByVal txtBox As TextBox)

        Dim s As String = txtBox.Text.ToLower

        If s = "" Then Exit Sub

        Dim matchAtStart As Boolean

        ' A lone "*" leaves s empty, and InStr returns 1 for an empty search string, so every item
        ' then matches.
        If s.Substring(0, 1) = "*" Then
            matchAtStart = False
            s = s.Substring(1)
        Else
            matchAtStart = True
        End If

        Dim found As Boolean = False
        Dim found2 As Boolean = False

        ' With nothing selected, iFound is Count, so the first loop covers the whole list and the
        ' wrap-around loop is empty.
        Dim iFound As Integer = list.Items.Count

        ' The search starts just above the first selected item; with nothing selected it starts at
        ' the last item.
        If list.SelectedIndices.Count > 0 Then iFound = list.SelectedIndices.Item(0)

        Dim iSelect As Integer = iFound

        For i As Integer = iFound - 1 To 0 Step -1
            'verifica se o texto procurado existe em algum ponto do nome
            Dim find As Integer = InStr(list.Items(i).Text.ToLower, s)
            If find > 0 Then
                If matchAtStart Then
                    If find = 1 Then
                        found = True
                        iSelect = i
                        Exit For
                    End If
                Else
                    found = True
                    iSelect = i
                    Exit For
                End If
            End If
        Next

        ' The wrap-around pass runs from the last item down to just below the start point, so the
        ' item the search started from is never tested. When it is the only match, the selection
        ' stays as it was.
        If Not found Then

            For i As Integer = list.Items.Count - 1 To iFound + 1 Step -1
                'verifica se o texto procurado existe em algum ponto do nome
                Dim find As Integer = InStr(list.Items(i).Text.ToLower, s)
                If find > 0 Then
                    If matchAtStart Then
                        If find = 1 Then
                            found2 = True
                            iSelect = i
                            Exit For
                        End If
                    Else
                        found2 = True
                        iSelect = i
                        Exit For
                    End If
                End If
            Next

        End If

        ' The selection is replaced only when a match exists, so a failed search leaves the
        ' current selection untouched.
        If found OrElse found2 Then
            list.SelectedItems.Clear()
            list.Items(iSelect).Selected = True
            list.EnsureVisible(iSelect)
        End If

    End Sub

    ''' <summary>
    ''' Selects every item that matches, using the same rules as treeFindPrevFiles: a leading "*"
    ''' allows a match anywhere, otherwise the name must start with the text. BeginUpdate and
    ''' EndUpdate keep the list from redrawing for each item.
    ''' </summary>
    Private Sub treeFindAllFiles(ByRef list As ListViewScroll, ByVal text As String)

        Dim s As String = text.ToLower

        If s = "" Then Exit Sub

        Dim matchAtStart As Boolean

        If s.Substring(0, 1) = "*" Then
            matchAtStart = False
            s = s.Substring(1)
        Else
            matchAtStart = True
        End If

        list.BeginUpdate()
        ' The old selection is cleared even when nothing matches, so a failed search ends with no
        ' item selected.
        list.SelectedItems.Clear()

        Dim startDone As Integer = -1
        Dim endDone As Integer = -1

        For i As Integer = 0 To list.Items.Count - 1
            'verifica se o texto procurado existe em algum ponto do nome
            Dim find As Integer = InStr(list.Items(i).Text.ToLower, s)
            If find > 0 Then
                If matchAtStart Then
                    If find = 1 Then
                        list.Items(i).Selected = True
                        If startDone < 0 Then startDone = i
                        endDone = i
                    End If
                Else
                    list.Items(i).Selected = True
                    If startDone < 0 Then startDone = i
                    endDone = i
                End If
            End If
        Next

        list.Select()
        ' The list scrolls to the last match first and then to the first, so the first match is
        ' surely in view and as much of the range as fits follows it.
        If endDone > -1 Then list.EnsureVisible(endDone)
        If startDone > -1 Then list.EnsureVisible(startDone)
        list.EndUpdate()

    End Sub

    ''' <summary>
    ''' ItemSelectionChanged fires for each item whose state changes, so the label follows every
    ''' change. It shows a count only for two or more selected items and is blank for zero or one.
    ''' </summary>
    Private Sub treeFilesListIn_ItemSelectionChanged(ByVal sender As Object, ByVal e As ListViewItemSelectionChangedEventArgs) Handles treeFilesListIn.ItemSelectionChanged
        Dim sel As Integer = treeFilesListIn.SelectedIndices.Count

        If sel > 1 Then
            labelTreeListIn3.Text = ttUcSelected & ": " & sel
        Else
            labelTreeListIn3.Text = ""
        End If

    End Sub

    Private Sub treeFilesListOut_ItemSelectionChanged(ByVal sender As Object, ByVal e As ListViewItemSelectionChangedEventArgs) Handles treeFilesListOut.ItemSelectionChanged
        Dim sel As Integer = treeFilesListOut.SelectedIndices.Count

        If sel > 1 Then
            labelTreeListOut3.Text = ttUcSelected & ": " & sel
        Else
            labelTreeListOut3.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' The flag makes folderTree_AfterSelect make the selected folder active even when Shift and
    ''' the launch option would not.
    ''' </summary>
    Private Sub setFolderTree()
        If Me.foldersTree.SelectedNode Is Nothing Then Exit Sub
        msgLaunchTreePath = True
        relatedFolders(CStr(foldersTree.SelectedNode.Tag))
    End Sub

    ''' <summary>
    ''' When the root node is selected, the tree is rebuilt around the parent of its path. At a
    ''' drive root GetDirectoryName returns Nothing, which VB string comparison treats as equal to
    ''' "", so nothing happens. For any other node, selecting the root with the flag set makes the
    ''' root folder active.
    ''' </summary>
    Private Sub backFolderTree()
        If Me.foldersTree.SelectedNode Is Nothing Then Exit Sub
        If foldersTree.SelectedNode Is foldersTree.Nodes(0) Then

            Dim path As String = System.IO.Path.GetDirectoryName(CStr(foldersTree.SelectedNode.Tag))
            If path <> "" Then
                msgLaunchTreePath = True
                relatedFolders(path, CStr(foldersTree.SelectedNode.Tag))
            End If

        Else
            msgLaunchTreePath = True
            foldersTree.SelectedNode = foldersTree.Nodes(0)
        End If
    End Sub

    ''' <summary>
    ''' True when path is folder or lies inside it, ignoring case. A sibling whose name only starts
    ''' with the folder's name, such as "C:\a b" for "C:\a", is not inside it.
    ''' </summary>
    Private Function isSameOrInside(path As String, folder As String) As Boolean
        ' Trimming and then appending pDSc gives the same prefix whether or not folder ends with a
        ' separator, so "C:\a\" and "C:\a" both test against "C:\a" followed by pDSc.
        Return path.ToLower = folder.ToLower OrElse path.ToLower.StartsWith(folder.ToLower.TrimEnd(pDSc) & pDSc)
    End Function

    ''' <summary>
    ''' Drive roots are never deleted. When the open folder is the deleted one or lies inside it,
    ''' playback is closed first, because a folder still in use may fail to delete. The folder goes
    ''' to the recycle bin with the standard dialogs. Cancelling raises OperationCanceledException,
    ''' and the empty Catch swallows it together with every other failure.
    ''' </summary>
    Private Sub deleteFolder()
        Dim sNode As String = CStr(foldersTree.SelectedNode.Tag)
        If System.IO.Path.GetPathRoot(sNode).ToLower = sNode.ToLower Then Exit Sub
        If isSameOrInside(folderInPath, sNode) Then closeMedia()
        Try
            Microsoft.VisualBasic.FileIO.FileSystem.DeleteDirectory(CStr(foldersTree.SelectedNode.Tag), Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
            ' Only a path box that equals the deleted folder is moved to its parent and re-read
            ' through its Leave handler; a box pointing inside the folder is left as it is.
            If txtPath.Text.ToLower = sNode.ToLower Then
                txtPath.Text = Microsoft.VisualBasic.FileIO.FileSystem.GetParentPath(sNode)
                txtPath_Leave(Nothing, New EventArgs)

            End If
            If txtFolderOut.Text.ToLower = sNode.ToLower Then
                txtFolderOut.Text = Microsoft.VisualBasic.FileIO.FileSystem.GetParentPath(sNode)
                txtFolderOut_Leave(Nothing, New EventArgs)
            End If
        Catch
        End Try
        FormFoldersTree.Focus()

    End Sub

    ''' <summary>
    ''' Each item's Tag holds a full path. The playing file's full path is built from folderInPath
    ''' and txtNowPlaying, and when it matches, playback is closed before that file is deleted. A
    ''' cancelled or failed delete is skipped silently and the loop goes on with the next file.
    ''' </summary>
    Private Sub deleteFiles(items As ListViewItem())
        For Each item In items
            If Strings.LCase(folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text) = Strings.LCase(CStr(item.Tag)) Then closeMedia()
            Try
                Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(CStr(item.Tag), Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
            Catch
            End Try

        Next

    End Sub

    Private Sub folderTree_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles foldersTree.AfterLabelEdit

        ' The edit is always cancelled, so the tree never applies the typed label on its own. The
        ' code writes the node text itself after checking the name and restores oldName on any
        ' failure.
        e.CancelEdit = True

        ' A Nothing label means the user abandoned the edit.
        If e.Label Is Nothing OrElse searchingPaths Then Exit Sub

        Dim sNode As String = CStr(foldersTree.SelectedNode.Tag)
        If System.IO.Path.GetPathRoot(sNode).ToLower = sNode.ToLower Then Exit Sub

        ' renameDone is cleared before any work and set only after a successful move, so
        ' folderTree_AfterSelect reloads the folder only after a real rename.
        renameDone = False

        Dim newName As String = ReplaceInvalidChars(e.Label, "")

        If newName = "" Then Exit Sub

        Dim oldName As String = foldersTree.SelectedNode.Text
        If newName = oldName Then Exit Sub
        Dim OkVar As Boolean = True

        foldersTree.SelectedNode.Text = newName
        foldersTree.Refresh()

        Dim oldFullname As String = CStr(foldersTree.SelectedNode.Tag)

        ' The new full path keeps the old parent folder. Example: "C:\m\old" renamed to "new"
        ' gives "C:\m\new".
        Dim newFullname As String = System.IO.Path.GetDirectoryName(oldFullname).TrimEnd(pDSc) & pDSc & newName
        Dim oldPathIn As String = folderInPath

        ' Paths that differ only in case are not treated as a merge. Directory.Exists would report
        ' the folder itself on a case-insensitive file system.
        Dim targetExists As Boolean = oldFullname.ToLower <> newFullname.ToLower AndAlso System.IO.Directory.Exists(newFullname)

        If targetExists Then
            Dim msgTitle As String = ttUcRenameFolder & " "
            Dim Bdy As String = ttUcConfirmMergeFolder & " : " & vbNewLine & vbNewLine & ">  " & System.IO.Path.GetFileName(oldFullname) & " " & vbNewLine & System.IO.Path.GetDirectoryName(oldFullname) & vbNewLine & vbNewLine & ttLcWithExistFolder & " : " & vbNewLine & vbNewLine & ">  " & System.IO.Path.GetFileName(newFullname) & " " & vbNewLine & System.IO.Path.GetDirectoryName(newFullname)
            Dim res As MsgBoxResult = MsgBox(Bdy, MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, mainFormCaption & "- " & msgTitle)
            ' Answering No to the merge prompt skips the move and only restores the label.
            If res = MsgBoxResult.No Then OkVar = False
        End If

        If OkVar Then

            'desativa fswatch e controle de alterações de arquivos
            Me.checkFilesChangesFSW.EnableRaisingEvents = False

            Dim inClose As Boolean = False
            Try

                ' When the open folder is the renamed one or lies inside it, playback is closed
                ' first. folderInPath keeps its tail under the new name. Example: "C:\m\old\cd1",
                ' with "C:\m\old" renamed to "C:\m\new", becomes "C:\m\new\cd1". When activeFolder
                ' is 0, the base path follows too.
                If isSameOrInside(folderInPath, oldFullname) Then
                    closeMedia()
                    folderInPath = newFullname & folderInPath.Substring(oldFullname.Length)
                    If activeFolder = 0 Then folderInBasePath = folderInPath
                    inClose = True
                End If

                ' A merge goes through MoveDirectory, which combines the two folders. A plain
                ' rename calls MoveRenFoldAllFS up to 30 times, sleeping tryMoveDelay between
                ' tries. After the last failure an Exception with an empty message is thrown, and
                ' the general Catch below reports it.
                If targetExists Then
                    Microsoft.VisualBasic.FileIO.FileSystem.MoveDirectory(oldFullname, newFullname, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                Else
                    Dim ok As Boolean = False
                    Dim act As Func(Of String, String, Boolean) = AddressOf MoveRenFoldAllFS
                    For i As Integer = 1 To 30
                        ok = act(oldFullname, newFullname)
                        If ok Then Exit For
                        Threading.Thread.Sleep(tryMoveDelay)
                    Next
                    If Not ok Then Throw New Exception("")
                End If

                renameDone = True
                ' The watcher is pointed at the possibly rebased open folder only after the move
                ' succeeded.
                checkFilesChangesFSW.Path = folderInPath

            Catch ex As OperationCanceledException
                foldersTree.SelectedNode.Text = oldName
                foldersTree.Refresh()
                If inClose Then
                    folderInPath = oldPathIn
                    If activeFolder = 0 Then folderInBasePath = oldPathIn
                End If
            Catch ex As Exception

                Dim msg As String = ttUcCannotPerfoTheRequeOperation & vbNewLine & vbNewLine & ex.Message
                Dim msgTitle As String = ttUcRenameFolder & " "
                MsgBox(msg, MsgBoxStyle.Critical, mainFormCaption & "- " & msgTitle)

                foldersTree.SelectedNode.Text = oldName
                foldersTree.Refresh()

                If inClose Then
                    folderInPath = oldPathIn
                    If activeFolder = 0 Then folderInBasePath = oldPathIn
                End If
            End Try

            ' Neither Catch rethrows, so the watcher is re-enabled after both success and failure.
            checkFilesChangesFSW.EnableRaisingEvents = True

        Else
            foldersTree.SelectedNode.Text = oldName
            foldersTree.Refresh()
        End If

    End Sub

    Private Sub folderTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles foldersTree.AfterSelect

        foldersTree.BeginUpdate()

        ' With expand-all off, the tree stays compact. Both the new and the last selected paths
        ' are made relative to folderInBasePath. When the first-level subfolder changes, the old
        ' branch is collapsed. Example: base "C:\m", old "C:\m\a\x" gives oldBase "\a\x" and first
        ' "a". A new selection "C:\m\b" gives "\b", whose first part is "b", so the node tagged
        ' "C:\m\a" collapses.
        If Not Me.chkTreeExpandAll.Checked Then

            Dim newBase As String = ""
            Dim oldBase As String = ""
            If foldersTree.SelectedNode IsNot Nothing Then

                newBase = CStr(foldersTree.SelectedNode.Tag).TrimEnd(pDSc).ToLower
                newBase = newBase.Replace(folderInBasePath.TrimEnd(pDSc).ToLower, "")

            End If

            If lastFoldersTreeSelNode IsNot Nothing Then

                oldBase = CStr(lastFoldersTreeSelNode.Tag).TrimEnd(pDSc).ToLower
                oldBase = oldBase.Replace(folderInBasePath.TrimEnd(pDSc).ToLower, "")

            End If

            ' The leading-separator check makes sure Split yields an element at index 1, since
            ' index 0 is the empty text before the separator.
            If oldBase <> "" AndAlso oldBase.Substring(0, 1) = pDSc Then
                'colapsa o primeiro nó differente
                Dim first As String = oldBase.Split(pDSc)(1)

                If newBase = "" OrElse newBase.Split(pDSc)(1) <> first Then
                    Dim nodeBase As TreeNode = findTreeNodeByTag(folderInBasePath.TrimEnd(pDSc) & pDSc & first, foldersNodes)
                    If nodeBase IsNot Nothing Then nodeBase.Collapse(False)
                End If
            End If

            If Not (foldersTree.SelectedNode Is Nothing) Then
                ' A node below the base is expanded fully; the base itself (newBase empty) is
                ' expanded only one level.
                If newBase <> "" Then foldersTree.SelectedNode.ExpandAll() Else foldersTree.SelectedNode.Expand()
                foldersTree.SelectedNode.EnsureVisible()
            End If

        End If

        lastFoldersTreeSelNode = foldersTree.SelectedNode

        If foldersTree.SelectedNode IsNot Nothing Then
            ' The folder becomes active on an explicit request (msgLaunchTreePath), or when the
            ' tree form is active and exactly one of Shift or the launch option is on. Xor makes
            ' Shift invert the option.
            If msgLaunchTreePath OrElse (System.Windows.Forms.Form.ActiveForm Is Me.FormFoldersTree AndAlso (My.Computer.Keyboard.ShiftKeyDown Xor chkTreeLaunch.Checked)) Then

                ' A folder missing from foldersList falls back to index 0.
                Dim newFolder As Integer = foldersList.IndexOf(CStr(foldersTree.SelectedNode.Tag))
                If newFolder < 0 Then newFolder = 0

                ' newActiveFolder runs only when the index changes, or after a rename or an
                ' explicit request. Both flags are cleared here so each takes effect once.
                If activeFolder <> newFolder OrElse renameDone OrElse msgLaunchTreePath Then

                    renameDone = False
                    msgLaunchTreePath = False
                    activeFolder = newFolder
                    newActiveFolder()

                End If

                If Not (foldersTree.Focused) Then foldersTree.Focus()

            End If
        End If

        foldersTree.EndUpdate()

    End Sub

    Private Sub folderTree_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles foldersTree.ItemDrag

        ' DragOver changes the selection as the pointer moves, and each change raises AfterSelect.
        ' Turning expand-all on stops that handler from collapsing branches during the drag.
        chkTreeExpandAll.Checked = True

        DoDragDrop(e.Item, System.Windows.Forms.DragDropEffects.Copy Or System.Windows.Forms.DragDropEffects.Move)

    End Sub

    Private Sub folderTree_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles foldersTree.DragEnter

        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then

            ' KeyState 9 is the left button (1) plus Ctrl (8).
            If e.KeyState = 9 Then 'ctrl
                e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Else
                e.Effect = System.Windows.Forms.DragDropEffects.Move
            End If

        Else
            e.Effect = System.Windows.Forms.DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' The node under the pointer becomes the selection, and later the drop target. Dropping is
    ''' refused on the source's own parent, where nothing would move, and on the source or any node
    ''' below it, which the parent walk detects. The effect is recomputed only when the target
    ''' changes; otherwise the previous effect stands.
    ''' </summary>
    Private Sub folderTree_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles foldersTree.DragOver

        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then

            Dim tv As TreeView = CType(sender, TreeView)
            Dim p As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))

            Dim tnTarget As TreeNode = tv.GetNodeAt(p)
            If tv.SelectedNode IsNot tnTarget Then

                tv.SelectedNode = tnTarget

                Dim tnSource As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

                If tnTarget Is tnSource.Parent Then
                    e.Effect = System.Windows.Forms.DragDropEffects.None
                    Exit Sub
                End If

                While tnTarget IsNot Nothing
                    If tnTarget Is tnSource Then
                        e.Effect = System.Windows.Forms.DragDropEffects.None
                        Exit Sub
                    End If
                    tnTarget = tnTarget.Parent
                End While

                If e.KeyState = 9 Then 'ctrl
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy
                Else
                    e.Effect = System.Windows.Forms.DragDropEffects.Move
                End If

            End If

            ' Within 10 pixels of the top edge, the tree scrolls up one line on each DragOver so
            ' higher folders can be reached.
            If p.Y < 10 Then
                SendMessage(foldersTree.Handle, WM_VSCROLL, New IntPtr(SB_LINEUP), IntPtr.Zero)
            End If

        End If

    End Sub

    Private Sub folderTree_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles foldersTree.DragDrop

        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then

            Dim tv As TreeView = CType(sender, TreeView)
            Dim tnSource As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
            Dim tnTarget As TreeNode = tv.SelectedNode

            ' The target is the node DragOver last selected.
            If tnTarget Is Nothing Then Exit Sub

            Dim pars As parsFileProc = New parsFileProc
            ' At drop time the mouse button is already up, so Ctrl alone gives KeyState 8, which
            ' selects copy (1); anything else selects move (0).
            pars.actionType = If(e.KeyState = 8, 1, 0)
            pars.fromFullName = CStr(tnSource.Tag)
            pars.toFullName = CStr(tnTarget.Tag)

            ' The folder work runs on a BackgroundWorker, off the UI thread, with only DoWork
            ' attached.
            Dim bkwMv As New System.ComponentModel.BackgroundWorker
            AddHandler bkwMv.DoWork, AddressOf bkwFolderMvCp_DoWork

            bkwMv.RunWorkerAsync(pars)

        End If

    End Sub

    Private Sub bkwFolderMvCp_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim parsF As parsFileProc = CType(e.Argument, parsFileProc)
        ' actionType is clamped to 0 or 1, so it stays a valid index into actionNames: 0 moves and
        ' 1 copies.
        If parsF.actionType > 1 Then parsF.actionType = 1

        Dim destFullName As String = ""
        Dim destExists As Boolean = False
        Try
            ' The destination is the target folder plus the source's own name. Example: "C:\a\x"
            ' dropped on "C:\b" gives "C:\b\x". A path error ends the work quietly.
            destFullName = parsF.toFullName.TrimEnd(pDSc) & pDSc & System.IO.Path.GetFileName(parsF.fromFullName)
            destExists = System.IO.Directory.Exists(destFullName)
        Catch : Exit Sub
        End Try

        Dim actName As String = actionNames(parsF.actionType)
        Dim msg As String = ttUcConfirm & " " & actName & " " & ttUcFolder & " " & vbNewLine & "  ' " & parsF.fromFullName & " " & "' " & vbNewLine & vbNewLine & ttLcToDestiFolder & " " & vbNewLine & "  ' " & parsF.toFullName & " " & "' " & If(destExists, vbNewLine & vbNewLine & "- " & ttUcNote & ": " & ttUcTheFoldeWillBeMergeWithThe & " -", "")
        Dim msgTitle As String = mainFormCaption & "- " & actName & " " & ttUcFolder & " "
        Dim res As MsgBoxResult = MsgBox(msg, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, msgTitle)

        ' On Cancel the work stops before the watcher is turned off.
        If res = MsgBoxResult.Cancel Then Exit Sub

        'disabilita FileSys watch

        Me.checkFilesChangesFSW.EnableRaisingEvents = False

        Try

            If modeTopFoldersOnly Then
                'para controle de pasta selecionada e expand all
                Dim txtPath As String = destFullName.TrimEnd(pDSc).Replace(folderInBasePath.TrimEnd(pDSc), "")
                ' The depth is the count of separators in the destination path relative to the
                ' base. Example: base "C:\m" and destination "C:\m\a\x" give "\a\x", so the depth
                ' is 2, and treeMaxDepth only grows.
                Dim deep As Integer = Len(txtPath) - Len(txtPath.Replace(CStr(pDSc), ""))
                If treeMaxDepth < deep Then treeMaxDepth = deep
            End If

            If parsF.actionType = 0 Then 'move folder

                Dim inMoved As Boolean = isSameOrInside(folderInPath, parsF.fromFullName)
                ' closeMedia runs on the UI thread through Invoke. After the move, folderInPath
                ' keeps its tail under destFullName, just as in a rename.
                If inMoved Then Invoke(New delegSub0par(AddressOf closeMedia))
                Microsoft.VisualBasic.FileIO.FileSystem.MoveDirectory(parsF.fromFullName, destFullName, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                If inMoved Then
                    folderInPath = destFullName & folderInPath.Substring(parsF.fromFullName.Length)
                    If activeFolder = 0 Then folderInBasePath = folderInPath
                    checkFilesChangesFSW.Path = folderInPath
                End If

            Else 'copiar pasta

                Microsoft.VisualBasic.FileIO.FileSystem.CopyDirectory(parsF.fromFullName, destFullName, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)

            End If

        Catch ex As OperationCanceledException

        Catch ex As Exception

            msg = ttUcCannotPerfoTheRequeOperation & vbNewLine & vbNewLine & ex.Message
            msgTitle = mainFormCaption & "- " & actName & " " & ttUcFolder & " "
            MsgBox(msg, MsgBoxStyle.Critical, msgTitle)
        End Try
        checkFilesChangesFSW.EnableRaisingEvents = True

    End Sub
    ''' <summary>
    ''' Processes each pair of files from parsF. Type 3 renames filesListOut(f) in its own folder to
    ''' the name taken from filesListIn(f). Types 0 and 1 move or copy filesListIn(f) into
    ''' toFullName. When noAsk is False, one confirmation covers the whole batch. Each success is
    ''' counted and pushed onto the undo stack.
    ''' </summary>
    Private Sub bkwFilesListMvCp_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim parsF As parsFilesProc = CType(e.Argument, parsFilesProc)

        Dim actName As String = actionNamesTree(parsF.actionType)

        If parsF.noAsk = False Then

            Dim msg As String = ""

            Select Case parsF.actionType

                Case 3

                    msg = ttUcConfirm & " " & actName & " " & ttLcSelectedFilesInFolder & " " & vbNewLine & "  ' " & parsF.fromFullName & " " & "' " & vbNewLine & vbNewLine & ttLcToSelecFilesInFolder & " " & vbNewLine & "  ' " & parsF.toFullName & " " & "' " & vbNewLine & vbNewLine & ttUcFilesSelected & " :  " & parsF.filesListIn.Count


                Case 0, 1

                    msg = ttUcConfirm & " " & actName & " " & ttLcSelectedMediaFilesInFolder & " " & vbNewLine & "  ' " & parsF.fromFullName & " " & "' " & vbNewLine & vbNewLine & ttLcToFolder & " " & vbNewLine & "  ' " & parsF.toFullName & " " & "' " & vbNewLine & vbNewLine & ttUcFilesSelected & " :  " & parsF.filesListIn.Count


            End Select


            Dim msgTitle As String = mainFormCaption & "- " & actName & " " & ttUcSelectedFiles & " "
            Dim res As MsgBoxResult = MsgBox(msg, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, msgTitle)

            If res = MsgBoxResult.Cancel Then Exit Sub

        End If

        Dim filesDone As Integer = 0

        For f As Integer = 0 To parsF.filesListIn.Count - 1

            Dim fileInFullName As String = ""
            Dim fileOutFullName As String = ""

            Select Case parsF.actionType

                Case 3

                    'verify of top/bottom move the file
                    fileInFullName = parsF.filesListOut(f)
                    fileOutFullName = System.IO.Path.GetDirectoryName(fileInFullName).TrimEnd(pDSc) & pDSc & System.IO.Path.GetFileName(parsF.filesListIn(f))
                    ' For type 3, a name that differs only in case is still renamed, and no
                    ' collision check is made because the target is the file itself. An identical
                    ' name is skipped and not counted.
                    If System.IO.Path.GetFileName(fileInFullName).ToLower <> System.IO.Path.GetFileName(fileOutFullName).ToLower Then

                        If System.IO.File.Exists(fileOutFullName) Then
                            Dim n As Integer = 0 : getNoCollisionFilename(fileOutFullName, n)
                        End If
                    Else
                        If System.IO.Path.GetFileName(fileInFullName) = System.IO.Path.GetFileName(fileOutFullName) Then
                            Continue For
                        End If
                    End If

                Case 0, 1

                    fileInFullName = parsF.filesListIn(f)
                    fileOutFullName = parsF.toFullName.TrimEnd(pDSc) & pDSc & System.IO.Path.GetFileName(fileInFullName)

                    ' When the target already exists, getNoCollisionFilename is called with it and
                    ' a counter starting at 0.
                    If System.IO.File.Exists(fileOutFullName) Then
                        Dim n As Integer = 0 : getNoCollisionFilename(fileOutFullName, n)
                    End If

            End Select

            Try

                Dim ok As Boolean = False

                Select Case parsF.actionType

                    ' Up to 20 tries with tryMoveDelay between them; after the last failure its
                    ' error is raised and reported by the catch below, with no undo entry.
                    Case 0, 3 'Move

                        ' When the file to move is the selected file in the open folder, playback
                        ' is closed on the UI thread first.
                        If Strings.LCase(fileInFullName) = Strings.LCase(folderInPath.TrimEnd(pDSc) & pDSc & selectedFile) Then Invoke(New delegSub0par(AddressOf closeMedia))

                        Dim act As Action(Of String, String) = AddressOf MoveRenFileAllFS
                        Dim lastMoveEx As Exception = Nothing
                        For i As Integer = 1 To 20
                            Try
                                act(fileInFullName, fileOutFullName)
                                ok = True
                                Exit For
                            Catch exMv As Exception
                                lastMoveEx = exMv
                                Threading.Thread.Sleep(tryMoveDelay)
                            End Try
                        Next
                        If Not ok Then Throw lastMoveEx

                    Case 1 'Copy

                        ' A copy never overwrites; File.Copy throws when the target exists, and
                        ' that error is reported below.
                        System.IO.File.Copy(fileInFullName, fileOutFullName, False)
                        ok = True

                End Select

                If ok Then

                    filesDone += 1

                    Dim action As sActionDone

                    With action
                        .actionType = parsF.actionType
                        .filename1 = fileInFullName
                        .filename2 = fileOutFullName

                    End With

                    ' Each successful file gets its own undo entry holding the source and target
                    ' names, pushed on the UI thread through Invoke.
                    Invoke(New delegSub1par(AddressOf saveOnUndoStack), action)

                End If

            Catch ex As Exception

                ' A failure is shown for that file alone, and the loop goes on with the rest.
                Dim msg As String = ttUcCannotPerfoTheRequeOperation & vbNewLine & vbNewLine & ex.Message
                Dim msgTitle As String = mainFormCaption & "- " & actName & " " & ttUcSelectedFiles & " "
                MsgBox(msg, MsgBoxStyle.Critical, msgTitle)

            End Try

        Next

        parsF.success = filesDone
        ' The count of finished files goes back through e.Result for the completed handler.
        e.Result = parsF

    End Sub

    Private Sub bkwFilesListMvCp_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        ' The watcher is turned back on here, after the worker ends, and not inside DoWork.
        processingFile = False
        refreshList()
        checkFilesChangesFSW.EnableRaisingEvents = True

    End Sub

    Private Sub setSelectedAsSource()

        Me.msgLaunchTreePath = True
        ' Calling the handler directly with the flag set makes the selected folder active at once;
        ' e is not used there, so Nothing is enough.
        folderTree_AfterSelect(cmdsFolder, Nothing)

    End Sub

    Private Sub setSelectedAsDestination()

        If foldersTree.SelectedNode Is Nothing Then Exit Sub

        ' The selected folder becomes the output folder, and the Leave handler processes the new
        ' path.
        Me.txtFolderOut.Text = CStr(foldersTree.SelectedNode.Tag)
        txtFolderOut_Leave(Nothing, New EventArgs)

    End Sub

    Private Sub folderCmds_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmdsFolder.Opening

        ' "setDest" follows whether the output path box is enabled, and "paste" is enabled only
        ' when cmdType is 0 or 1.
        Me.cmdsFolder.Items("setDest").Enabled = Me.txtFolderOut.Enabled
        Me.cmdsFolder.Items("paste").Enabled = cmdType = 0 OrElse cmdType = 1

    End Sub

End Class
