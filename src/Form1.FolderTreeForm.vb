' Creates a separate folder-tree window and also fits controls on several other forms to the width
' of their localized text. createFormFoldersTree configures and adds the tree view, search boxes,
' arrow buttons, option checkboxes, overlay labels and two four-column file lists to
' FormFoldersTree, then calls reloadTextFormFoldersTree, which sets every caption and then calls
' adjPositionsFormFoldersTree. Captions are set before layout because the layout reads the Right
' edges of AutoSize checkboxes, and those edges depend on the text. resizeControlsWithText
' stretches text boxes beside variable-width captions, and the resizeFormsWithText overloads widen
' whole forms and their GroupBoxB containers to fit their widest control.
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    'main form settings

    'tree stuff


    'locals for resources

#Region "Windows Form Designer generated code "


#End Region

    ''' <summary>
    ''' Each control is configured and added to FormFoldersTree before captions and positions are
    ''' applied at the end. Controls.Add puts each new control at the back of the z-order, so the
    ''' list labels are brought to the front to draw above the tree and stay above the file lists
    ''' added after them.
    ''' </summary>
    Private Sub createFormFoldersTree()

        With FormFoldersTree
            .Icon = Me.Icon
            .Font = Me.Font
            .KeyPreview = True
            ' Manual means the window opens at whatever Location is set before it is shown, not at
            ' a system default position.
            .StartPosition = FormStartPosition.Manual
        End With

        With txtTreeFindFolder
            ' AutoSize is off so that adjPositionsFormFoldersTree can set Height to labelsHeight,
            ' making the box match the square buttons beside it.
            .AutoSize = False
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            .BorderStyle = BorderStyle.FixedSingle

        End With
        FormFoldersTree.Controls.Add(txtTreeFindFolder)

        With cmdTreeFindNextFolder
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            .Text = ">"
            .FlatStyle = FlatStyle.Flat
            .UseCompatibleTextRendering = True
        End With
        FormFoldersTree.Controls.Add(cmdTreeFindNextFolder)

        With cmdTreeFindPrevFolder
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            .Text = "<"
            .FlatStyle = FlatStyle.Flat
            .UseCompatibleTextRendering = True
        End With
        FormFoldersTree.Controls.Add(cmdTreeFindPrevFolder)

        With txtTreeFindFilesIn
            .AutoSize = False
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            .BorderStyle = BorderStyle.FixedSingle

        End With
        FormFoldersTree.Controls.Add(txtTreeFindFilesIn)

        With cmdTreeFindNextFilesIn
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            .Text = ">"
            .FlatStyle = FlatStyle.Flat
            .UseCompatibleTextRendering = True

        End With
        FormFoldersTree.Controls.Add(cmdTreeFindNextFilesIn)

        With cmdTreeFindPrevFilesIn
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            .Text = "<"
            .FlatStyle = FlatStyle.Flat
            .UseCompatibleTextRendering = True
        End With
        FormFoldersTree.Controls.Add(cmdTreeFindPrevFilesIn)

        With cmdTreeFindAllFilesIn
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            .Text = "»"
            .FlatStyle = FlatStyle.Flat
            .UseCompatibleTextRendering = True
        End With
        FormFoldersTree.Controls.Add(cmdTreeFindAllFilesIn)

        With txtTreeFindFilesOut
            .AutoSize = False
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            .BorderStyle = BorderStyle.FixedSingle
        End With
        FormFoldersTree.Controls.Add(txtTreeFindFilesOut)

        With cmdTreeFindNextFilesOut
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            .Text = ">"
            .FlatStyle = FlatStyle.Flat
            .UseCompatibleTextRendering = True

        End With
        FormFoldersTree.Controls.Add(cmdTreeFindNextFilesOut)

        With cmdTreeFindPrevFilesOut
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            .Text = "<"
            .FlatStyle = FlatStyle.Flat
            .UseCompatibleTextRendering = True
        End With
        FormFoldersTree.Controls.Add(cmdTreeFindPrevFilesOut)

        With cmdTreeFindAllFilesOut
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            .Text = "»"
            .FlatStyle = FlatStyle.Flat
            .UseCompatibleTextRendering = True
        End With
        FormFoldersTree.Controls.Add(cmdTreeFindAllFilesOut)

        With labelTree
            .AutoSize = True
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

        End With
        FormFoldersTree.Controls.Add(labelTree)

        With chkTreeLaunch
            .AutoSize = True
        End With
        FormFoldersTree.Controls.Add(chkTreeLaunch)

        With chkTreeExpandAll
            .AutoSize = True
        End With
        FormFoldersTree.Controls.Add(chkTreeExpandAll)

        With chkTreeShowFiles
            .AutoSize = True
        End With
        FormFoldersTree.Controls.Add(chkTreeShowFiles)

        With chkTreeAllFiles
            .AutoSize = True
            .BackColor = Me.BackColor
        End With
        setCheckEnabled(chkTreeAllFiles, False)
        FormFoldersTree.Controls.Add(chkTreeAllFiles)

        With chkMatch
            .Visible = False
            .AutoSize = True
        End With
        FormFoldersTree.Controls.Add(chkMatch)

        With chkMatchName
            .Visible = False
            .AutoSize = True
            ' The mode flag and Checked are set before the handler is attached, so this first
            ' assignment does not run chkMatchName_CheckedChanged.
            modeTreeMatchName = True
            .Checked = modeTreeMatchName
            AddHandler .CheckedChanged, AddressOf chkMatchName_CheckedChanged
        End With
        FormFoldersTree.Controls.Add(chkMatchName)

        With chkMatchSize
            .Visible = False
            .AutoSize = True
        End With
        FormFoldersTree.Controls.Add(chkMatchSize)


        With chkMatchDate
            .Visible = False
            .AutoSize = True
        End With
        FormFoldersTree.Controls.Add(chkMatchDate)

        With foldersTree
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom
            .AllowDrop = True
            .HideSelection = False
            .LabelEdit = True
            ' The tree fills the client width minus treeViewBorder on each side; its top and
            ' height are set later in adjPositionsFormFoldersTree.
            .Width = FormFoldersTree.ClientSize.Width - 2 * treeViewBorder
        End With
        FormFoldersTree.Controls.Add(foldersTree)

        With labelTreeListIn1
            .AutoSize = False
        End With

        With labelTreeListIn2
            .AutoSize = False
        End With

        With labelTreeListIn3
            .AutoSize = False
        End With

        With labelTreeListOut1
            .AutoSize = False
        End With

        With labelTreeListOut2
            .AutoSize = False
        End With

        With labelTreeListOut3
            .AutoSize = False
        End With

        With FormFoldersTree
            .Controls.Add(labelTreeListIn1)
            .Controls.Add(labelTreeListIn2)
            .Controls.Add(labelTreeListIn3)
            .Controls.Add(labelTreeListOut1)
            .Controls.Add(labelTreeListOut2)
            .Controls.Add(labelTreeListOut3)
        End With

        labelTreeListIn1.BringToFront()
        labelTreeListIn2.BringToFront()
        labelTreeListIn3.BringToFront()

        labelTreeListOut1.BringToFront()
        labelTreeListOut2.BringToFront()
        labelTreeListOut3.BringToFront()

        With treeFilesListIn
            .View = View.Details
            ' A width of -2 sizes each column to its header text. The columns are name, extension,
            ' right-aligned size and centred date, and reloadTextFormFoldersTree indexes all four,
            ' so they must exist before it runs.
            .Columns.Add("", -2, HorizontalAlignment.Left)
            .Columns.Add("", -2, HorizontalAlignment.Left)
            .Columns.Add("", -2, HorizontalAlignment.Right)
            .Columns.Add("", -2, HorizontalAlignment.Center)
            .AllowDrop = True
            .FullRowSelect = True
            .HideSelection = False
            .LabelEdit = True
            ' With no anchor, hidden and disabled, the list takes no part in the form's layout
            ' until it is shown.
            .Anchor = AnchorStyles.None
            .Font = File1.Font
            .Visible = False
            .Enabled = False
        End With
        FormFoldersTree.Controls.Add(treeFilesListIn)

        With treeFilesListOut
            .View = View.Details
            .Columns.Add("", -2, HorizontalAlignment.Left)
            .Columns.Add("", -2, HorizontalAlignment.Left)
            .Columns.Add("", -2, HorizontalAlignment.Right)
            .Columns.Add("", -2, HorizontalAlignment.Center)
            .AllowDrop = True
            .FullRowSelect = True
            .HideSelection = False
            .LabelEdit = True
            .Anchor = AnchorStyles.None
            .Font = File1.Font
            .Visible = False
            .Enabled = False
        End With

        FormFoldersTree.Controls.Add(treeFilesListOut)

        ' This must come after every control has been added, because it sets their captions and
        ' then lays them out.
        reloadTextFormFoldersTree()

    End Sub

    ''' <summary>
    ''' Running this again after the ttUc text variables change refreshes every caption and header
    ''' and then lays the form out again, because the AutoSize widths may have changed.
    ''' </summary>
    Private Sub reloadTextFormFoldersTree()
        FormFoldersTree.Text = " " & ttUcFolders & " "

        labelTree.Text = " " & ttUcDragToMoveOrCopy

        chkTreeLaunch.Text = ttUcLaun_ch

        chkTreeExpandAll.Text = ttUc_Expand

        chkTreeShowFiles.Text = ttUc_Files

        chkTreeAllFiles.Text = ttUcA_ll

        chkMatch.Text = ttUcMa_tch

        chkMatchName.Text = ttUc_Name

        chkMatchSize.Text = ttUc_Size

        chkMatchDate.Text = ttUc_Date

        With treeFilesListIn
            .Columns(0).Text = ttUcSource
            .Columns(1).Text = ttUcExt
            .Columns(2).Text = ttUcSize
            .Columns(3).Text = ttUcModifiedDateUtc
        End With

        With treeFilesListOut
            .Columns(0).Text = ttUcDestination
            .Columns(1).Text = ttUcExt
            .Columns(2).Text = ttUcSize
            .Columns(3).Text = ttUcModifiedDateUtc
        End With

        ' Layout comes last because the checkbox columns are placed from the Right edges that the
        ' new captions produce.
        adjPositionsFormFoldersTree()

    End Sub

    ''' <summary>
    ''' Every row is one labelsHeight tall. For example, if labelTree is 13 high, labelsHeight is
    ''' 17; with a client height of 400, labelTree sits at y 384 and the search row at 366. The tree
    ''' starts at treeViewBorder + 36 and is 400 - 2*treeViewBorder - 36 - 34 + 1 high.
    ''' </summary>
    Private Sub adjPositionsFormFoldersTree()
        Dim treeLabelsTop As Integer
        Dim treeFilesListTop As Integer

        ' The 4-pixel padding makes each bottom row and square button a little taller than the
        ' label text.
        labelsHeight = labelTree.Height + 4

        ' The minimum size is set only while the main form is not yet visible. Both dimensions
        ' come from the label width, so the bottom hint always fits.
        If Not (Me.Visible) Then
            FormFoldersTree.MinimumSize = New Size(labelTree.Width + 24, labelTree.Width + 35)
        End If

        labelTree.Location = New Point(0, FormFoldersTree.ClientSize.Height - labelsHeight + 1)

        treeLabelsTop = FormFoldersTree.ClientSize.Height - 2 * labelsHeight

        cmdTreeFindPrevFolder.Size = New Size(labelsHeight, labelsHeight)
        cmdTreeFindPrevFolder.Location = New Point(0, treeLabelsTop)

        cmdTreeFindNextFolder.Size = New Size(labelsHeight, labelsHeight)
        ' Starting one pixel before the previous button's edge makes the two flat single-pixel
        ' borders overlap into one line, and the text box follows the same rule.
        cmdTreeFindNextFolder.Location = New Point(labelsHeight - 1, treeLabelsTop)

        txtTreeFindFolder.Height = labelsHeight
        txtTreeFindFolder.Location = New Point(2 * labelsHeight - 1, treeLabelsTop)

        ' The file-search boxes and buttons get their sizes here but no location.
        txtTreeFindFilesIn.Height = labelsHeight

        cmdTreeFindNextFilesIn.Size = New Size(labelsHeight, labelsHeight)
        cmdTreeFindPrevFilesIn.Size = New Size(labelsHeight, labelsHeight)
        cmdTreeFindAllFilesIn.Size = New Size(labelsHeight, labelsHeight)

        txtTreeFindFilesOut.Height = labelsHeight
        cmdTreeFindNextFilesOut.Size = New Size(labelsHeight, labelsHeight)
        cmdTreeFindPrevFilesOut.Size = New Size(labelsHeight, labelsHeight)
        cmdTreeFindAllFilesOut.Size = New Size(labelsHeight, labelsHeight)

        ' The checkboxes form two rows near the top, each 2 pixels below its row start. Each
        ' column begins at the Right edge of the box to its left, so a longer caption pushes later
        ' columns right.
        chkTreeLaunch.Location = New Point(10, 0 * labelsHeight + 2)
        chkTreeExpandAll.Location = New Point(chkTreeLaunch.Right, 0 * labelsHeight + 2)

        chkTreeShowFiles.Location = New Point(10, 1 * labelsHeight + 2)
        chkTreeAllFiles.Location = New Point(chkTreeShowFiles.Right, 1 * labelsHeight + 2)

        ' Each new column starts at the wider of the two boxes before it, so the top and bottom
        ' rows stay aligned.
        Dim maxRightTree1 As Integer = Math.Max(chkTreeExpandAll.Right, chkTreeAllFiles.Right)

        chkMatch.Location = New Point(maxRightTree1, 0 * labelsHeight + 2)
        chkMatchSize.Location = New Point(maxRightTree1, 1 * labelsHeight + 2)

        Dim maxRightTree2 As Integer = Math.Max(chkMatch.Right, chkMatchSize.Right)

        chkMatchName.Location = New Point(maxRightTree2, 0 * labelsHeight + 2)
        chkMatchDate.Location = New Point(maxRightTree2, 1 * labelsHeight + 2)

        With foldersTree
            treeFilesListTop = 2 * labelsHeight + 2
            .Location = New Point(treeViewBorder, treeViewBorder + treeFilesListTop)
            .Height = FormFoldersTree.ClientSize.Height - 2 * treeViewBorder _
                        - treeFilesListTop - 2 * labelsHeight + 1
            '"+ 1" because could be presented some missing pixel line.
            '"- 2 * labelsHeight" because there are two labels on the bottom
        End With

    End Sub

    ''' <summary>
    ''' Text boxes are fitted to the space left after captions whose width varies with the loaded
    ''' text. Each box starts at its caption's Right edge and, where a margin is used, ends a fixed
    ''' number of pixels inside its container.
    ''' </summary>
    Private Sub resizeControlsWithText()
        Dim xc As Integer
        Dim deltax As Integer
        Dim wm As Integer
        Dim whz As Integer
        Dim mm As Integer
        Dim sepI As Integer
        Dim wx As Integer

        xc = Label1.Right
        txtPath.Left = xc
        txtPath.Width = Frame1.Width - 10 - xc

        xc = chkUseDestFolder.Right
        txtFolderOut.Left = xc
        txtFolderOut.Width = Frame6.Width - 10 - xc

        'centering elements
        deltax = Option1.Width + Option2.Width + Option3.Width + Option4.Width + Option5.Width
        ' The five options share the spare width as four equal integer gaps. For example, with
        ' Frame5 at 500 and options totalling 375, (500 - 25 - 375) \ 4 gives a 25-pixel gap.
        deltax = (Frame5.Width - 25 - deltax) \ 4
        Option2.Left = Option1.Right + deltax
        Option3.Left = Option2.Right + deltax
        Option4.Left = Option3.Right + deltax
        Option5.Left = Option4.Right + deltax

        'dims form2 here
        sepI = 5
        ' The settings controls are chained left to right, each starting sepI pixels after the
        ' previous one's Right edge.
        SettingsFrm.txtDurSecs.Left = SettingsFrm.chkPreviewMode.Right
        SettingsFrm.lblStart.Left = SettingsFrm.txtDurSecs.Right + sepI
        SettingsFrm.txtStartSec.Left = SettingsFrm.lblStart.Right + sepI

        'dims frmOrgMedia here
        wm = frmOrgMedia.GroupBox1.Width
        ' Two equal boxes share the space after the checkbox, with three sepI gaps plus a sepI
        ' right margin. For example, with wm 400 and the checkbox ending at 150: whz is 230 and wx
        ' is 115, so the boxes span 155 to 270 and 275 to 390, leaving 10 pixels.
        whz = wm - frmOrgMedia.CheckBoxRepText.Right - 4 * sepI
        wx = whz \ 2
        frmOrgMedia.TextBoxRepTxtOrig.Left = frmOrgMedia.CheckBoxRepText.Right + sepI
        frmOrgMedia.TextBoxRepTxtOrig.Width = wx
        frmOrgMedia.TextBoxRepTxtNew.Left = frmOrgMedia.TextBoxRepTxtOrig.Right + sepI
        frmOrgMedia.TextBoxRepTxtNew.Width = wx
        whz = wm - frmOrgMedia.CheckBoxRepWord.Right - 4 * sepI
        wx = whz \ 2
        frmOrgMedia.TextBoxRepWordOrig.Left = frmOrgMedia.CheckBoxRepWord.Right + sepI
        frmOrgMedia.TextBoxRepWordOrig.Width = wx
        frmOrgMedia.TextBoxRepWordNew.Left = frmOrgMedia.TextBoxRepWordOrig.Right + sepI
        frmOrgMedia.TextBoxRepWordNew.Width = wx

        ' A single box uses 3 * sepI: one gap before it and a 10-pixel right margin.
        mm = wm - frmOrgMedia.CheckBoxProperCase.Right - 3 * sepI
        frmOrgMedia.TextBoxCaseExcept.Left = frmOrgMedia.CheckBoxProperCase.Right + sepI
        frmOrgMedia.TextBoxCaseExcept.Width = mm
        ' Only the left edge of this box follows its checkbox; its width is unchanged.
        frmOrgMedia.TextBoxNumSep2.Left = frmOrgMedia.CheckBoxPutDotFile.Right + sepI

        'dims frmFindDups
        wm = frmFindDups.GroupBoxFiles.Width
        'frmFindDups.CheckBoxIgnoreFiles goes longer under resources
        mm = wm - frmFindDups.CheckBoxIgnoreFiles.Right - 3 * sepI
        frmFindDups.TextBoxIgnoreFilesWords.Left = frmFindDups.CheckBoxIgnoreFiles.Right + sepI
        frmFindDups.TextBoxIgnoreFilesWords.Width = mm

        whz = wm - frmFindDups.CheckBoxDateBounds.Right - 4 * sepI
        wx = whz \ 2
        frmFindDups.TextBoxDateMin.Left = frmFindDups.CheckBoxDateBounds.Right + sepI
        frmFindDups.TextBoxDateMin.Width = wx
        frmFindDups.TextBoxDateMax.Left = frmFindDups.TextBoxDateMin.Right + sepI
        frmFindDups.TextBoxDateMax.Width = wx

        'not do just for visible, because never visible initially
        frmOrgMedia.Refresh()
        frmFindDups.Refresh()
        frmMatchPaths.Refresh()

    End Sub

    ''' <summary>
    ''' The same fit-to-content sizing is applied to each of the three secondary forms.
    ''' </summary>
    Private Sub resizeFormsWithText()
        resizeFormsWithText(frmOrgMedia)
        resizeFormsWithText(frmFindDups)
        resizeFormsWithText(frmMatchPaths)
    End Sub

    ''' <summary>
    ''' The first pass finds the widest Right edge among the form's direct controls and, separately,
    ''' among non-TextBox children of GroupBoxB containers. Text boxes are skipped because their
    ''' width follows the group rather than their text, and labels that are not AutoSize are skipped
    ''' because their width does not reflect their text. fbb keeps the last GroupBoxB found, so the
    ''' form must contain at least one.
    ''' </summary>
    Private Sub resizeFormsWithText(f As Form)
        Dim currentX As Integer = 0
        Dim currentDeltaX As Integer = 0
        Dim fbb As GroupBoxB = Nothing
        For Each ctrlF As Control In f.Controls
            If TypeOf ctrlF Is GroupBoxB Then
                fbb = CType(ctrlF, GroupBoxB)
                For Each ctrlFb As Control In fbb.Controls
                    If TypeOf ctrlFb Is TextBox Then Continue For
                    If currentDeltaX < ctrlFb.Right Then currentDeltaX = ctrlFb.Right
                Next
            Else
                If TypeOf ctrlF Is Label Then
                    If Not CType(ctrlF, Label).AutoSize Then Continue For
                End If
                If currentX < ctrlF.Right Then currentX = ctrlF.Right
            End If
        Next

        ' Padding of 40 pixels for the form and 8 for the groups is added before the two needs are
        ' reconciled.
        currentX += 40
        currentDeltaX += 8

        ' frmDeltaX is the width outside the group. For example, with the form at 600 and the
        ' group at 560, frmDeltaX is 40. If the content needs are 340 and 508, their sum of 548
        ' beats 340, so the form becomes 548 and the groups 508. If the form needed 600, the
        ' groups would become 560 instead.
        Dim frmDeltaX As Integer = f.Width - fbb.Width
        Dim sumCurrentDeltaX As Integer = currentDeltaX + frmDeltaX
        If currentX < sumCurrentDeltaX Then
            currentX = sumCurrentDeltaX
        ElseIf currentX > sumCurrentDeltaX Then
            currentDeltaX = currentX - frmDeltaX
        End If

        For Each ctrlF As Control In f.Controls
            If TypeOf ctrlF Is GroupBoxB Then
                ' Every GroupBoxB gets the same width, not just the one measured for frmDeltaX.
                ctrlF.Width = currentDeltaX
            End If
        Next
        f.Width = currentX
        f.Refresh()

    End Sub

End Class
