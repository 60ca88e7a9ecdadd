Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

#Region "Declarations"


#End Region

    Private Sub checkFoldersChangesFSW_Changed(sender As Object, e As IO.FileSystemEventArgs) Handles checkFoldersChangesFSW.Created, checkFoldersChangesFSW.Deleted, checkFoldersChangesFSW.Renamed
        ' FileSystemWatcher raises these events on a worker thread, so each UI-touching call is
        ' marshalled to the form's thread. The order matters: the rescan is started before the
        ' tooltip and labels are refreshed.
        Invoke(New delegSub0par(AddressOf relatedFolders))
        Invoke(New delegSub0par(AddressOf updateTooltipFolderIn))
        Invoke(New delegSub0par(Sub() updateFullscreenMediaLabels(lastMediaFilePath, lastMediaFileName, lastMediaFileDetails)))
    End Sub


#Region "folders"
    Private Sub relatedFolders()
        relatedFolders(folderInBasePath, folderInPath)
    End Sub
    Private Sub relatedFolders(ByVal initPath As String)
        If LCase(initPath) <> LCase(folderInBasePath) Then relatedFolders(initPath, "")
    End Sub
    Private Sub relatedFolders(ByVal initPath As String, ByVal selPath As String)
        ' CancelAsync must reach the running worker before getAllSubFoldersAsync replaces the
        ' searchWorker field with a new one.
        If searchingPaths OrElse (searchWorker IsNot Nothing AndAlso searchWorker.IsBusy) Then searchWorker.CancelAsync()
        relatedFoldersAsync(initPath, selPath)
    End Sub

    Private Sub relatedFoldersAsync(ByVal initPath As String, ByVal selPath As String)
        ' A path that is not an existing folder, such as a file, is replaced by its parent folder.
        If Not IO.Directory.Exists(initPath) Then initPath = IO.Path.GetDirectoryName(initPath)
        folderInBasePath = initPath
        Dim OneUpFolder As String = IO.Path.GetDirectoryName(initPath)
        ' in case the path is the main drive (C:) there is no parent path
        ' so I have to set it to itself
        If OneUpFolder <> "" Then checkFoldersChangesFSW.Path = OneUpFolder Else checkFoldersChangesFSW.Path = initPath
        lastSelPath = selPath
        getAllSubFolders(initPath)
    End Sub
    Private Sub getAllSubFolders(ByVal inititalPath As String)
        getAllSubFoldersAsync(inititalPath)
    End Sub

    Private Sub getAllSubFoldersAsync(ByVal inititalPath As String)
        ' A new worker is made for each scan. Assigning it to the WithEvents field attaches the
        ' DoWork, ProgressChanged and RunWorkerCompleted handlers to it.
        searchWorker = New System.ComponentModel.BackgroundWorker

        ' Allow the user to cancel
        searchWorker.WorkerSupportsCancellation = True
        searchWorker.WorkerReportsProgress = True

        searchWorker.RunWorkerAsync(inititalPath)
    End Sub

    Private Sub searchWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles searchWorker.DoWork
        ' Set here and cleared only at the end of RunWorkerCompleted. The folder-stepping methods
        ' do nothing while it is True.
        searchingPaths = True
        Dim startPath As String = CStr(e.Argument)
        Dim theSender As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

        Dim pathColl As New List(Of String)

        ' initiate Stack
        Dim pathStack As New Stack(Of String)
        ' keep track of the depth
        Dim pathDepth As New Stack(Of Integer)
        ' node
        Dim nodesStack As New Stack(Of TreeNode)

        pathStack.Push(startPath)
        pathDepth.Push(0)
        Dim nodeCol As TreeNode = New TreeNode
        nodesStack.Push(nodeCol)
        basePathDepth = 0
        ' prepare the next folder to be chosen
        If shuffleFolders Then
            ' for shuffled folders has to be initialized at 0 to start from the first position
            ' of the shfuffled order array (that fortunately will start from InFolder)
            activeFolderShuffle = 0
        Else
            ' for the normal order folders listt, it can start from the InFolder position
            activeFolder = 0
        End If

        ' for the progress
        Dim foldersCount As Integer = 0

        ' Iterative depth-first walk. pathStack, pathDepth and nodesStack are always pushed and
        ' popped together, so the three popped values describe the same folder.
        While pathStack.Count > 0
            Dim path = pathStack.Pop()
            Dim depth = pathDepth.Pop()
            Dim nodePopped As TreeNode = nodesStack.Pop()
            Dim fi As IO.FileInfo
            Try
                fi = New IO.FileInfo(path)
                ' The start folder (depth 0) is always accepted, whatever its attributes. Deeper
                ' folders are skipped when they are reparse points (so junctions are never
                ' followed), system folders, or hidden folders while showHiddenFolds is off.
                If depth = 0 OrElse
                        (Not fi.Attributes.HasFlag(IO.FileAttributes.ReparsePoint) AndAlso
                         Not fi.Attributes.HasFlag(IO.FileAttributes.System) AndAlso
                         (showHiddenFolds OrElse Not fi.Attributes.HasFlag(IO.FileAttributes.Hidden))) Then
                    pathColl.Add(path)
                    foldersCount += 1
                    Dim fname As String = IO.Path.GetFileName(path)
                    ' if root use the path root in order to distinguish one drive from the others
                    nodePopped.Text = If(fname <> "", fname, IO.Path.GetPathRoot(path))
                    nodePopped.Tag = path
                    nodePopped.ContextMenuStrip = cmdsFolder

                    Try
                        ' successfully get to here only if it is possible to access
                        ' to the content of the folders, otherwise all the rest is skipped
                        ' and the next folder get analyzed
                        depth += 1
                        For Each path2 In IO.Directory.GetDirectories(path)
                            fi = New IO.FileInfo(path2)
                            If Not fi.Attributes.HasFlag(IO.FileAttributes.ReparsePoint) AndAlso
                                    Not fi.Attributes.HasFlag(IO.FileAttributes.System) AndAlso
                                    (showHiddenFolds OrElse Not fi.Attributes.HasFlag(IO.FileAttributes.Hidden)) Then
                                ' Every accepted child gets a tree node, even when its own
                                ' subfolders will not be scanned.
                                Dim nodeListed As New TreeNode
                                nodeListed.Text = IO.Path.GetFileName(path2)
                                nodeListed.Tag = path2
                                nodeListed.ContextMenuStrip = cmdsFolder

                                nodePopped.Nodes.Add(nodeListed)

                                ' In top-folders mode a child at depth treeMaxDepth is listed but
                                ' not descended into. For example, with treeMaxDepth = 1, the base
                                ' sits at depth 0 and its children at depth 1; since 1 < 1 is
                                ' false, the list holds the base plus its direct children only.
                                If modeTopFoldersOnly Then
                                    If depth < treeMaxDepth Then
                                        pathStack.Push(path2)
                                        pathDepth.Push(depth)
                                        nodesStack.Push(nodeListed)
                                    Else
                                        pathColl.Add(path2)
                                    End If
                                Else
                                    ' add full path regardless
                                    pathStack.Push(path2)
                                    pathDepth.Push(depth)
                                    nodesStack.Push(nodeListed)
                                End If
                                ' in any case await check the maximum level of depth
                                ' (does not take into account the depth of topfolders only
                                ' because the required depth from the leafs is as well displayed)
                                If depth > basePathDepth Then basePathDepth = depth
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
            End Try

            ' RunWorkerCompleted reads foldersList(Count - 1), so on cancel the list is cut back
            ' to the start folder and the tree to a single node, instead of being left half built.
            If theSender.CancellationPending Then
                ' cancel requested while searching, clear the collection and reinsert the folder in
                ' then drop to exit the loop
                pathColl.Clear()
                pathColl.Add(startPath)
                ' and reset the depth and the node tree
                basePathDepth = 0
                nodeCol = New TreeNode
                Dim tt As String = IO.Path.GetFileName(startPath)
                nodeCol.Text = If(tt <> "", tt, IO.Path.GetPathRoot(startPath))
                nodeCol.Tag = startPath
                nodeCol.ContextMenuStrip = cmdsFolder
                Exit While
            ElseIf foldersCount Mod 32 = 0 OrElse foldersCount = 1 Then
                theSender.ReportProgress(foldersCount)
            End If
        End While
        ' These fields are written only here, once the walk has finished. RunWorkerCompleted reads
        ' them on the UI thread.
        foldersList = pathColl
        foldersListCount = pathColl.Count
        foldersNodes = nodeCol
    End Sub

    Private Sub searchWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles searchWorker.ProgressChanged
        updateReadFolderFrame(e.ProgressPercentage)
    End Sub

    Private Sub searchWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles searchWorker.RunWorkerCompleted
        foldersList.Sort()
        foldersListLeafs = New List(Of String)()
        Dim ifnd As Integer
        Dim itm As String
        Dim curTop As String
        Dim selPath As String = foldersList(foldersList.Count - 1)
        foldersListLeafs.Add(selPath)
        ' Walking the sorted list backwards, an entry is a leaf when no leaf already kept lies
        ' beneath it. For "C:\a", "C:\a\b", "C:\c": "C:\c" and "C:\a\b" are leaves, but "C:\a\b"
        ' is inside "C:\a", so "C:\a" is not.
        For i As Integer = foldersList.Count - 2 To 0 Step -1
            Dim parentPrefix As String = foldersList(i).TrimEnd(pDSc) & pDSc
            If Not foldersListLeafs.Exists(Function(leaf) leaf.StartsWith(parentPrefix, StringComparison.Ordinal)) Then
                selPath = foldersList(i)
                foldersListLeafs.Add(selPath)
            End If
        Next
        foldersListLeafs.Sort()

        If lastSelPath = "" Then
            activeFolder = 0
        Else
            ' IndexOf is case-sensitive. On a miss, the deepest listed folder that is lastSelPath
            ' or one of its parents and still exists is taken; otherwise it falls back to index
            ' 0.
            ifnd = foldersList.IndexOf(lastSelPath)
            If ifnd < 0 Then
                ' default
                ifnd = 0
                curTop = foldersList(0)
                For i As Integer = foldersList.Count - 1 To 0 Step -1
                    itm = foldersList(i)
                    If (lastSelPath.TrimEnd(pDSc) & pDSc).StartsWith(itm.TrimEnd(pDSc) & pDSc, StringComparison.Ordinal) Then
                        If IO.Directory.Exists(itm) Then
                            ifnd = i
                            curTop = itm
                            Exit For
                        End If
                    End If
                Next
                ' if the above loop does not find any folder, means thet the folder is not anymore value however
                ' the closest top parent folder is in curTop and its position in ifnd: set it as InFolder
                folderInPath = curTop
                changePathIn(False)
            ElseIf lastSelPath.ToLower <> txtPath.Text.ToLower Then
                folderInPath = lastSelPath
                changePathIn(False)
            End If
            ' get the position
            activeFolder = ifnd
        End If

        ' prepare the next folder to be chosen, 
        ' which is the last selected or the first if no previous selected
        ' for the shuffle can start from the begining, for the active folder
        ' it starts from the last selected InFolder
        If shuffleFolders Then
            ' in case of shuffle, the first checked is the current 
            foldersShuffle = getOrder(foldersList.Count, activeFolder)
            activeFolderShuffle = 0
        Else
            foldersShuffle = Nothing
            ' -1 marks "no shuffle order". updateReadFolderFrame and updateReadFolderButtons use
            ' activeFolder instead.
            activeFolderShuffle = -1
        End If

        Dim selFolderSel As String
        If foldersTree.SelectedNode IsNot Nothing Then
            ' could be null when goes to fullscreen with a double click
            selFolderSel = CStr(foldersTree.SelectedNode.Tag)
        Else
            selFolderSel = foldersList(activeFolder)
        End If

        ' populate the tree
        foldersTree.BeginUpdate()
        foldersTree.Nodes.Clear()
        foldersTree.Nodes.Add(foldersNodes)
        'highlight the actual selected node
        ' if user selected the base path node then nothing will be selected
        If modeFolderTree Then
            ' if user selected the base path node then nothing will be selected
            foldersTree.SelectedNode = findTreeNodeByTag(selFolderSel, foldersNodes)
            ' if the node is not found in the tree (i.e. has been deleted)
            ' the select the node of of InFolder
            If foldersTree.SelectedNode Is Nothing Then foldersTree.SelectedNode = findTreeNodeByTag(foldersList(activeFolder), foldersNodes)
            If chkTreeExpandAll.Checked Then foldersTree.ExpandAll()
            foldersTree.SelectedNode.EnsureVisible()
            foldersTree.Focus()
        End If
        foldersTree.EndUpdate()

        ' This must be cleared before the caption update, otherwise the caption keeps showing the
        ' wait text.
        searchingPaths = False
        updateReadFolderFrameAndButtons()
        updateTooltipFolderIn()
        If showArtImage Then setArtProportion(True)
        refreshMediaLabels(True)
    End Sub


    Private Function getAllSubFoldersSync(ByVal inititalPath As String) As List(Of String)
        Dim pathColl As New List(Of String)
        ' initiate Stack
        Dim pathStack As New Stack(Of String)

        ' For a drive root, the root is added without the attribute test the loop applies; only
        ' its subfolders go through the filter. Unlike the async scan, this version has no depth
        ' limit and builds no tree.
        If IO.Path.GetPathRoot(inititalPath).ToUpper = inititalPath.ToUpper Then
            ' if is a drive, not too "deep" but would take a lot of time
            pathColl.Add(inititalPath)
            Dim SubFolders As List(Of String) = getNormalFolders(inititalPath)
            ' add the folders of the list to the stack
            For Each fldr As String In SubFolders
                pathStack.Push(fldr)
            Next
        Else
            pathStack.Push(inititalPath)
        End If

        While pathStack.Count > 0
            Dim path = pathStack.Pop()
            Dim fi As System.IO.FileInfo
            Try
                fi = New System.IO.FileInfo(path)
                If Not fi.Attributes.HasFlag(IO.FileAttributes.ReparsePoint) AndAlso
                        Not fi.Attributes.HasFlag(IO.FileAttributes.System) AndAlso
                        (showHiddenFolds OrElse Not fi.Attributes.HasFlag(IO.FileAttributes.Hidden)) Then
                    pathColl.Add(path)
                    Try
                        ' successfully get to here only if it is possible toa ccess to
                        ' the content of the folders, otherwise all the rest is skipped
                        ' and the next folder get analyzed
                        For Each path2 In IO.Directory.GetDirectories(path)
                            pathStack.Push(path2)
                        Next
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
            End Try
        End While
        Return pathColl
    End Function
#End Region

#Region "folders manipulations"
    Private Sub cmdPrevFold_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrevFold.Click
        ' The buttons are "disabled" by colour rather than by Enabled, so the click itself checks
        ' the colour. Ctrl gives ±10 and Ctrl+Shift gives ±50.
        If cmdPrevFold.ForeColor = notEnableForeColor Then Exit Sub
        If My.Computer.Keyboard.CtrlKeyDown Then
            If My.Computer.Keyboard.ShiftKeyDown Then
                changeFolder(-50)
            Else
                changeFolder(-10)
            End If
        Else
            changeFolder(-1)
        End If
    End Sub
    Private Sub cmdNextFold_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNextFold.Click
        If cmdNextFold.ForeColor = notEnableForeColor Then Exit Sub
        If My.Computer.Keyboard.CtrlKeyDown Then
            If My.Computer.Keyboard.ShiftKeyDown Then
                changeFolder(50)
            Else
                changeFolder(10)
            End If
        Else
            changeFolder(1)
        End If
    End Sub
    ''' <summary>
    ''' Steps are clamped at both ends of the list, never wrapped. In shuffle mode the step moves
    ''' through the shuffle order, and foldersShuffle maps that position to a list index.
    ''' </summary>
    Private Sub changeFolder(ByVal folderStep As Integer)
        If searchingPaths Then Exit Sub
        Dim oldFolder As Integer = activeFolder

        ' prepare the next folder to be chosen
        If shuffleFolders Then
            activeFolderShuffle += folderStep
            If activeFolderShuffle > foldersListCount - 1 Then
                activeFolderShuffle = foldersListCount - 1
            ElseIf activeFolderShuffle < 0 Then
                activeFolderShuffle = 0
            End If
            activeFolder = foldersShuffle(activeFolderShuffle)
        Else
            ' for the normal order folders listt, it can start from the InFolder position
            activeFolder += folderStep
            If activeFolder > foldersListCount - 1 Then
                activeFolder = foldersListCount - 1
            ElseIf activeFolder < 0 Then
                activeFolder = 0
            End If
        End If
        ' changeFolder moves to a different/next folder, if the requested step is already at the limit
        ' of the folders list and the folder is again the current does nothing
        If activeFolder > -1 AndAlso activeFolder <> oldFolder Then newActiveFolder()
    End Sub
    Private Sub newActiveFolder()
        updateReadFolderFrameAndButtons()
        ' The list can be stale, so a folder deleted since the scan is not opened. The caption and
        ' tree are still updated.
        If IO.Directory.Exists(foldersList(activeFolder)) Then
            folderInPath = foldersList(activeFolder)
            ' in a path change on a playByFolderFromFolderName mode is necessary
            ' to recalculate the playByFolderFromFolderName variable
            If playMode = ePlayFlow.nByFolderFromFolderName Then playByFolderFromFolderName = getFolderPlayNum()
            changePathIn(False)
        End If
        updateTooltipFolderIn()
        ' highlight the actual selected node on the tree
        If modeFolderTree Then
            If FormFoldersTree.WindowState = FormWindowState.Minimized Then FormFoldersTree.WindowState = FormWindowState.Normal
            Dim selNode As TreeNode = findTreeNodeByTag(folderInPath, foldersNodes)
            If selNode IsNot Nothing Then foldersTree.SelectedNode = selNode
        End If
        Application.DoEvents()
    End Sub

#End Region

#Region "treeview and tool tips"
    Private Function findTreeNodeByTag(ByVal strTag As String, ByVal subTree As TreeNode) As TreeNode
        ' Depth-first and case-insensitive. It returns the first matching node, or Nothing when no
        ' node in the subtree has that tag.
        If LCase(strTag) = LCase(CStr(subTree.Tag)) Then
            Return subTree
        Else
            For Each nd As TreeNode In subTree.Nodes
                Dim nodeFound As TreeNode = findTreeNodeByTag(strTag, nd)
                If nodeFound IsNot Nothing Then
                    Return nodeFound
                End If
            Next
        End If
        Return Nothing
    End Function
    Private Sub changeFolderDeepest(ByVal folderStep As Integer)
        ' find the node(s) the is located to a specific base+folderSep from the base
        If searchingPaths Then Exit Sub
        Dim oldFolder As Integer = activeFolder

        ' prepare the next folder to be chosen
        If shuffleFolders Then
        Else
            Dim roundstep As Integer = Math.Sign(folderStep)
            Dim ifold As Integer
            Dim itm As String
            Dim itmpath As String
            Dim depth As Integer
            Dim found As Boolean = False
            For ite As Integer = 1 To foldersListCount
                ' The step's magnitude is ignored; only its sign is used. The walk stops when the
                ' index wraps past either end of the list, so there is no wrap-around.
                ifold = (activeFolder + foldersListCount + ite * roundstep) Mod foldersListCount
                itm = foldersList(ifold)
                ' if the loop is going over the list start, stops 
                ' if the loop restarts, go out from the loop
                If Math.Sign(ifold - activeFolder) <> roundstep Then Exit For
                ' Depth is the number of separators left after removing the base path. With base
                ' "C:\m", the item "C:\m\a\b" becomes "\a\b", which is depth 2. Only folders at
                ' the deepest level (basePathDepth) qualify.
                itmpath = itm.TrimEnd(pDSc).Replace(folderInBasePath.TrimEnd(pDSc), "")
                depth = Len(itmpath) - Len(itmpath.Replace(pDSc, ""))
                If depth = basePathDepth Then
                    found = True
                    Exit For
                End If
            Next
            ' if no node is found leave the activeFolder unchanged
            If found Then
                activeFolder = ifold
            End If
        End If

        ' changeFolder moves to a different node then newActiveFolder() moves it to the folder
        ' if move/step parameter is -1 or 1 always changes
        ' else if step is superior than the folder range limit then it is set to the
        ' first or last folder
        ' so if it is at the limit and user continues the moving towards that limit the
        ' call to newActiveFolder is avoided
        If activeFolder > -1 AndAlso activeFolder <> oldFolder Then newActiveFolder()
    End Sub
    Private Sub changeFolderLeaf(ByVal folderStep As Integer)
        ' find the node(s) the is located to a specific base+folderSep from the base
        If searchingPaths Then Exit Sub
        Dim oldFolder As Integer = activeFolder

        ' prepare the next folder to be chosen
        If shuffleFolders Then
        Else
            ' if listed leafs is more one and current selected node is the base
            ' then the next will be the bottom leaf, if isn?t the base then it is not
            ' necessary to calculates the new node pos: it follows the parent pos
            Dim pos As Integer
            For i As Integer = 0 To foldersListLeafs.Count - 1
                ' the leaf is searched from each leaf then selects from the
                ' first leaf that starts with the current path in folder
                If (foldersListLeafs(i).TrimEnd(pDSc) & pDSc).StartsWith(folderInPath.TrimEnd(pDSc) & pDSc, StringComparison.Ordinal) Then
                    pos = i
                    Exit For
                End If
            Next
            ' then if the dsiplayed folder is not a leaf and 
            ' requested forward, changePathIn(True) 
            ' than changeNodeBottomLeavesPath will start to move from the parent
            ' folder, so substract 1
            If foldersListLeafs(pos) <> folderInPath AndAlso folderStep > 0 Then
                folderStep = folderStep - 1
            End If

            Dim posNext As Integer = pos + folderStep
            If posNext > foldersListLeafs.Count - 1 Then
                posNext = foldersListLeafs.Count - 1
            ElseIf posNext < 0 Then
                posNext = 0
            End If
            ' This maps the chosen leaf back to its index in foldersList, which is what
            ' newActiveFolder reads.
            activeFolder = foldersList.IndexOf(foldersListLeafs(posNext))

        End If

        ' changeFolder moves to a different node then newActiveFolder() moves it to the folder
        ' if move/step parameter is -1 or 1 always changes
        ' else if step is superior than the folder range limit then it is set to the
        ' first or last folder
        ' so if it is at the limit and user continues the moving towards that limit the
        ' call to newActiveFolder is avoided
        If activeFolder > -1 AndAlso activeFolder <> oldFolder Then newActiveFolder()
    End Sub

    Private Sub updateReadFolderFrameAndButtons()
        updateReadFolderFrameAndButtons(foldersListCount)
    End Sub
    Private Sub updateReadFolderFrameAndButtons(ByVal nfolders As Integer)
        updateReadFolderFrame(nfolders)
        updateReadFolderButtons(nfolders)
    End Sub

    Private Sub updateReadFolderFrame(ByVal nfolders As Integer)
        ' update the caption
        Dim caption As String = readFolderFrameCaption & "  -   " & ttUcNowInFolder & " "
        If shuffleFolders Then
            caption &= CStr(activeFolderShuffle + 1)
        Else
            caption &= CStr(activeFolder + 1)
        End If
        caption &= " "
        If shuffleFolders Then
            caption &= "X"
        Else
            caption &= ":"
        End If
        caption &= " " & nfolders & " "

        ' now print also the level, taking into account if top folders or full folders list mode
        Dim itmpath As String = folderInPath.TrimEnd(pDSc).Replace(folderInBasePath.TrimEnd(pDSc), "")
        Dim depth As Integer = Len(itmpath) - Len(itmpath.Replace(pDSc, ""))
        If modeTopFoldersOnly Then
            ' Top x : y : z where x is the top level of folder you see (not always the 1)
            ' so y current folder level, while z is the lowest level of all the tree
            ' when top level number is 0 shows only the base path level (1 for the system)
            caption &= " ( " & ttUcTop & If(treeMaxDepth > 1, " " & CStr(treeMaxDepth), "")
        Else
            ' : y : z only the current level (which is also the lowest is all the path)
            caption &= " ( " & strAllFolders
        End If
        caption &= " ) "

        If searchingPaths Then
            caption &= " " & ttLcWait & "... "
        Else
            ' if topfolders = 0 then the total folders are all the same depth, so the : x
            ' is unnecessary, at the same level
            If (Not modeTopFoldersOnly OrElse treeMaxDepth > 1) Then caption &= " " & depth & " : " & basePathDepth & " "
        End If
        ' The text is written only when the caption actually changed.
        If Frame1.Text <> caption Then Frame1.Text = caption
    End Sub

    Private Sub updateReadFolderButtons(ByVal nfolders As Integer)
        'update the status of the previous/next file row
        Dim curfolder As Integer
        If shuffleFolders Then
            curfolder = activeFolderShuffle
            cmdPrevFold.Text = "X<"
            cmdNextFold.Text = ">X"
        Else
            curfolder = activeFolder
            cmdPrevFold.Text = "<"
            cmdNextFold.Text = ">"
        End If

        ' In shuffle mode the limits apply to the position in the shuffle order, not to the folder
        ' index.
        If curfolder > 0 Then
            cmdPrevFold.ForeColor = getForeColor(cmdPrevFold.BackColor)
        Else
            cmdPrevFold.ForeColor = notEnableForeColor
        End If
        If curfolder < nfolders - 1 Then
            cmdNextFold.ForeColor = getForeColor(cmdNextFold.BackColor)
        Else
            cmdNextFold.ForeColor = notEnableForeColor
        End If

        If (cmdPrevFold.ForeColor <> notEnableForeColor) AndAlso modeShowTooltips Then 'enable tooltip if possible
            ToolTip1.SetToolTip(cmdPrevFold, CStr(cmdPrevFold.Tag))
        Else
            ToolTip1.SetToolTip(cmdPrevFold, "")
        End If
        If (cmdNextFold.ForeColor <> notEnableForeColor) AndAlso modeShowTooltips Then 'enable tooltip if possible
            ToolTip1.SetToolTip(cmdNextFold, CStr(cmdNextFold.Tag))
        Else
            ToolTip1.SetToolTip(cmdNextFold, "")
        End If
    End Sub

    Private Function getOrder(ByVal nItems As Integer, ByVal Optional startItem As Integer = -1) As Integer()
        Return getOrder(nItems, True, startItem)
    End Function
    Private Function getOrder(ByVal nItems As Integer, ByVal shuffle As Boolean, ByVal Optional startItem As Integer = -1) As Integer()
        ' returns a collection of numbers between 0 and n once random ordered
        Dim outColl(nItems - 1) As Integer
        Dim i0 As Integer
        Dim i1 As Integer
        If startItem > -1 Then
            outColl(0) = startItem
            For i = startItem + 1 To startItem + nItems - 1
                outColl(i - startItem) = i Mod nItems
            Next
            i0 = 1
        Else
            For i = 0 To nItems - 1
                outColl(i) = i
            Next
            i0 = 0
        End If

        If shuffle Then
            Randomize()
            Dim i2 As Integer
            Dim tmp As Integer
            For i1 = i0 To nItems - 2
                ' Rnd() is in [0, 1), so i2 falls in i1 .. nItems - 1. This is a Fisher-Yates
                ' swap, and each value appears exactly once.
                i2 = i1 + Int((nItems - i1) * Rnd())
                tmp = outColl(i1)
                outColl(i1) = outColl(i2)
                outColl(i2) = tmp
            Next
        End If
        Return outColl
    End Function

    ''' <summary>
    ''' Update CmdUndo property
    ''' </summary>
    Private Sub cmdUndo_EnabledChanged()
        Dim sinpl As String = " " & ttLcAction
        ' undoStackPointer counts actions minus one, so 0 shows "1" with the singular word.
        If undoStackPointer > 0 Then sinpl = " " & ttLcActions
        Dim tip As String
        If cmdUndo.ForeColor <> notEnableForeColor Then
            tip = ttUcUndo & vbCrLf & CStr(undoStackPointer + 1) & sinpl
        Else
            tip = ""
        End If
        If modeShowTooltips Then
            ToolTip1.SetToolTip(cmdUndo, tip)
        Else
            ' With tooltips off, the text is kept in Tag rather than shown.
            cmdUndo.Tag = tip
        End If
    End Sub


#End Region

#Region "media opening"
    Private Sub File1_MouseDoubleClick(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles File1.MouseDoubleClick
        If eventArgs.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

        openFileUserEvent()
    End Sub

    'play from a different flow
    Private Sub File1_MouseUp(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles File1.MouseUp
        ' Nothing to reset when the list is empty.
        If File1.Items.Count = 0 Then Exit Sub

        If eventArgs.Button = Windows.Forms.MouseButtons.Left Then
            resetPlayFlowCycle()
        End If
    End Sub

    Private Sub File1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles File1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter opens the selected file as a double-click does (with Shift, its properties).
                e.SuppressKeyPress = True
                openFileUserEvent()
            Case Keys.A To Keys.Z, Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9
                ' Mono's list selects by name when the key goes down, not from the typed
                ' character that File1_KeyPress refuses.
                e.Handled = True
        End Select
    End Sub

    Private Sub File1_KeyPress(ByVal sender As Object, e As KeyPressEventArgs) Handles File1.KeyPress
        ' Letters and digits are the program's shortcuts, so typing never selects a file by name.
        e.Handled = True
    End Sub

    Private Sub File1_MouseWheel(ByVal sender As Object, e As MouseEventArgs) Handles File1.MouseWheel
        ' As on the other wheels, one notch is one step: the file before or after the selected one.
        Dim newIndex As Integer = File1.SelectedIndex - Math.Sign(e.Delta)
        If newIndex >= 0 AndAlso newIndex < File1.Items.Count Then File1.SelectedIndex = newIndex
        If TypeOf e Is HandledMouseEventArgs Then CType(e, HandledMouseEventArgs).Handled = True
    End Sub

    Private Sub openFileUserEvent()
        If txtNowPlaying.Text = "" Then Exit Sub
        ' Shift alone shows the file properties. Any combination with Alt, or Shift with Ctrl,
        ' opens nothing.
        If My.Computer.Keyboard.ShiftKeyDown AndAlso Not My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.AltKeyDown Then
            showFileProps()
            Exit Sub
        End If

        If Not My.Computer.Keyboard.ShiftKeyDown AndAlso Not My.Computer.Keyboard.AltKeyDown Then
            ' Subtitle files go to their shell-associated program regardless of operMode.
            If IO.Path.GetExtension(txtNowPlaying.Text).ToLower = ".srt" Then
                Try
                    Process.Start(folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text)
                Catch ex As Exception
                End Try
            Else
                Select Case operMode
                    Case "i"
                        openImageEditor(folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text, My.Computer.Keyboard.CtrlKeyDown)
                    Case Else
                        focusToDocument(My.Computer.Keyboard.CtrlKeyDown)
                End Select
            End If
        End If
    End Sub

#Region "Image editors"
    Private Sub openImageEditor(ByVal file As String, ByVal usePaint As Boolean)
        ' The watcher is paused while the editor is open and switched back on in
        ' imageEditor_Exited.
        checkFilesChangesFSW.EnableRaisingEvents = False
        Dim ieditor As New Process
        If usePaint Then
            ieditor.StartInfo.FileName = "mspaint.exe"
            ieditor.StartInfo.Arguments = Chr(34) & file & Chr(34)
        Else
            ieditor.StartInfo.FileName = "rundll32.exe"
            ieditor.StartInfo.Arguments = "shimgvw.dll,ImageView_Fullscreen " & file
        End If
        ' This records which file was open, so on exit the current entry is reloaded only if it is
        ' still selected.
        curImgEditor = selectedFile
        AddHandler ieditor.Exited, New System.EventHandler(AddressOf imageEditor_Exited)
        ieditor.EnableRaisingEvents = True 'very important to raise the Exited event when the user closes the image editor
        ieditor.Start()
    End Sub

    Private Sub imageEditor_Exited(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Exited fires on a worker thread, hence the Invoke calls.
        Invoke(New delegSub0par(AddressOf refreshList))
        ' if no changes are made to the file causes an event lock of the watcher
        If selectedFile = curImgEditor Then
            Invoke(New delegSub0par(AddressOf txtNowPlaying_TextChanged))
        End If
        checkFilesChangesFSW.EnableRaisingEvents = True
    End Sub
#End Region

#Region "document and readers"
    Private Sub openUrlOrTextFile(ByVal urlOrTextFile As String)
        'html or notepad file
        If isHypertext Then
            Try
                ' this is just to do not refresh the web browser when lately added into autoview with addmedia
                If urlOrTextFile = blankPage Then Process.Start(folderInPath.TrimEnd(pDSc) & pDSc & txtNowPlaying.Text) Else Process.Start(urlOrTextFile)
            Catch ex As Exception
            End Try
        Else
            Try
                Process.Start("notepad.exe", urlOrTextFile)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub openReader(ByVal pdf As String)
        Try
            Process.Start(pdf)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub bkwSplash_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkwSplash.DoWork
        ' The splash flag is set only after splashDelay (700 ms).
        Threading.Thread.Sleep(splashDelay)
        splashDoneFlag = True
    End Sub
#End Region

#End Region

    Private Function showBytesAdj(ByVal bytes As Double) As String
        ' Returns a string of the form "#,### unit" or "#,###.# unit" or "#,###.## unit" (one or two decimal places, depending on value)
        ' depending on the number length and on its relative value compared to KB
        Dim dpsep As String = Mid(CStr(1 / 2), 2, 1)
        Const nBase As Double = 1024
        Dim logNBase As Double = 0.00341
        Dim sgn As String = "-"
        Select Case Math.Sign(bytes)
            Case -1
                ' negative number, recalls the function and add "-" at the beginning
                Return "-" & showBytesAdj(-bytes)
            Case 0
                ' "B " is padded to two characters like the other unit labels.
                Return "0 B "
            Case 1
                Dim ByteIndex As String() = {"B ", "KB", "MB", "GB", "TB", "PB", "EB", "ZB", "YB"}
                'find the larger unit that does not goes below the 0 dec number
                'e.g. 8901256032 is less a GB but more than 8.1 GB, so the label is "GB"
                Dim N As Integer = Int(logNBase + Math.Log(bytes, nBase))
                ' Adjust the number expressed on the unit details so 9999 byte
                ' than KB is inferior than (1000 - 0.5/1024)KB so displayed as 9.76 KB
                ' (in case of dpnum="0.00")

                ' and identify the correct number of decimal places
                Dim Ratio As Double = bytes / nBase ^ N
                ' Whole bytes get no decimals. Other units get two decimals below 10 and one
                ' decimal from 10 up.
                Dim dpnum As String = If(N > 0, If(Ratio < 10, "0.00", "0.0"), "0")

                ' Above the last unit, N is out of range and the initial "-" is returned.
                If N <= UBound(ByteIndex) Then sgn = Ratio.ToString(dpnum) & " " & ByteIndex(N)
        End Select
        'replace Chr(0.5) (UK and ITA) with a point, otherwise does not sort
        'e.g.  without 84.84 GB come before 999 B
        sgn = Replace(sgn, dpsep, ".")
        Return sgn
    End Function
End Class
