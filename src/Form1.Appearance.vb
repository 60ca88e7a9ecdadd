' Advances playback through the file list and folders according to the play mode and the shuffle
' and repeat settings, and applies appearance changes to this form and the tool forms: tooltips,
' visibility, fonts and colour themes. processPlayFlow reads and writes shared position state:
' File1.SelectedIndex, selectedIndex, filesShuffleSelecIndex, curPlayInCycle, activeFolder and
' activeFolderShuffle. It relies on changeFolder to move by a relative offset and refill File1.
' changeFormColor(Color) derives a black or white text colour from the chosen background with
' getForeColor, then recolours each listed form through overloads for controls, context menus and
' menu items. The check box and radio button helpers store a disabled state in two different ways
' for light and dark backgrounds, and convert between them when the theme flips. File system
' watcher handlers pass their work to the UI thread through Invoke.
Imports System.IO
Imports System.Security.Permissions
Imports Microsoft.Web.WebView2.Core
Imports System.Web

Partial Class Form1
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Picks the next item to play. With shuffleAllAcross it jumps randomly. Otherwise it first
  ''' decides whether the current cycle has ended for the play mode. An ended cycle restarts when
  ''' repeatMode is set, or else stops any slide show. A cycle that has not ended steps to the next
  ''' file, or to the next non-empty folder.
  ''' </summary>
  Private Sub processPlayFlow()
    If shuffleAllAcross Then
      Dim nByFolder As Boolean
      ' Half the time, or whenever the current list is empty, a random folder is chosen instead of
      ' stepping through the shuffled file order, since an empty list has no file to step to.
      nByFolder = Rnd() < 0.5 OrElse File1.Items.Count = 0
      If nByFolder Then
        Dim tryCount As Integer
        tryCount = 0
        Do
          Dim newFolder As Integer
          Do
            ' Rnd returns a value in [0, 1), so newFolder falls between 0 and foldersListCount -
            ' 1; for example, 5 folders and Rnd 0.73 give 3. The loop rejects the current folder,
            ' except when there is only one folder, which would otherwise loop forever.
            newFolder = Math.Floor(Rnd() * foldersListCount)
          Loop Until newFolder <> activeFolderShuffle OrElse foldersListCount <= 1
          ' changeFolder takes an offset, so passing newFolder minus activeFolderShuffle lands on
          ' newFolder; for example, current 1 and new 3 give changeFolder(2).
          changeFolder(newFolder - activeFolderShuffle)

          ' Empty folders cause another random pick, up to Math.Max(foldersListCount, 10) retries;
          ' with 3 folders that allows 10 retries, so 11 picks in all.
          If File1.Items.Count = 0 AndAlso tryCount < Math.Max(foldersListCount, 10) Then
            tryCount += 1
          Else
            Exit Do
          End If
        Loop
      Else
        ' Steps through the shuffled order and wraps with Mod; with 4 files, position 3 goes to 0.
        ' filesShuffle maps a shuffle position to a list index.
        filesShuffleSelecIndex += 1
        filesShuffleSelecIndex = filesShuffleSelecIndex Mod filesShuffle.Count
        File1.SelectedIndex = filesShuffle(filesShuffleSelecIndex)
      End If
    Else
      ' Cycle-end detection. For allInFolder the cycle ends at the last position, either in the
      ' shuffle order or in the plain list order.
      Select Case playMode
        Case ePlayFlow.allInFolder
          If shuffleFiles Then
            cycleEnded = (filesShuffleSelecIndex = File1.Items.Count - 1)
          Else
            cycleEnded = (selectedIndex = File1.Items.Count - 1)
          End If
        Case ePlayFlow.nInFolder
          ' The cycle ends after playInFolder items, capped at the list size; playInFolder 5 with
          ' only 3 items ends after 3.
          cycleEnded = (curPlayInCycle = Math.Min(playInFolder, File1.Items.Count))
        Case ePlayFlow.allByFolder
          Dim activeF As Integer
          ' Uses the shuffled folder position or the sequential one, matching how changeFolder is
          ' moving through folders.
          activeF = If(shuffleFolders, activeFolderShuffle, activeFolder)
          If shuffleFiles Then
            ' The cycle ends only when the last folder and its last file are both reached.
            cycleEnded = (activeF = foldersListCount - 1) AndAlso filesShuffleSelecIndex = File1.Items.Count - 1
          Else
            cycleEnded = (activeF = foldersListCount - 1) AndAlso selectedIndex = File1.Items.Count - 1
          End If
        Case ePlayFlow.nByFolder, ePlayFlow.nByFolderFromFolderName
          Dim byFolder As Integer
          Select Case playMode
            Case ePlayFlow.nByFolder
              byFolder = playByFolder
            Case ePlayFlow.nByFolderFromFolderName
              ' A count of zero or less means no per-folder limit. curPlayInCycle never reaches
              ' Integer.MaxValue, so only the end of the folder counts.
              byFolder = If(playByFolderFromFolderName > 0, playByFolderFromFolderName, Integer.MaxValue)
          End Select
          Dim activeF As Integer
          activeF = If(shuffleFolders, activeFolderShuffle, activeFolder)
          If shuffleFiles Then
            ' In the last folder, either running out of files or reaching the per-folder quota
            ' ends the cycle.
            cycleEnded = (activeF = foldersListCount - 1) AndAlso (filesShuffleSelecIndex = File1.Items.Count - 1 OrElse curPlayInCycle = byFolder)
          Else
            cycleEnded = (activeF = foldersListCount - 1) AndAlso (selectedIndex = File1.Items.Count - 1 OrElse curPlayInCycle = byFolder)
          End If
      End Select
      If cycleEnded Then
        If Me.operMode = "m" OrElse Me.operMode = "v" Then
          WindowsMediaPlayer1.Ctlcontrols.stop()
        End If
        ' The first item of the next cycle counts as 1.
        curPlayInCycle = 1

        If repeatMode Then
          Dim iniFolder As Integer
          Dim iniIdx As Integer
          ' The position before the restart is saved so the code can tell afterwards whether the
          ' restart landed on the same item.
          iniFolder = activeFolder
          iniIdx = File1.SelectedIndex
          Select Case playMode
            Case ePlayFlow.allInFolder
              If File1.Items.Count > 0 Then
                If shuffleFiles Then
                  ' Each repeat of allInFolder builds a new shuffle order and starts at its first
                  ' position.
                  filesShuffle = getOrder(File1.Items.Count, -1)
                  filesShuffleSelecIndex = 0
                  File1.SelectedIndex = filesShuffle(filesShuffleSelecIndex)
                Else
                  File1.SelectedIndex = 0
                End If
              End If
            Case ePlayFlow.nInFolder
              If File1.Items.Count > 0 Then
                If shuffleFiles Then
                  ' nInFolder repeats the same block from startIndexInCycle instead of
                  ' reshuffling.
                  filesShuffleSelecIndex = startIndexInCycle
                  File1.SelectedIndex = filesShuffle(filesShuffleSelecIndex)
                Else
                  File1.SelectedIndex = startIndexInCycle
                End If
              End If
            Case ePlayFlow.allByFolder, ePlayFlow.nByFolder, ePlayFlow.nByFolderFromFolderName
              If shuffleFolders Then
                ' An offset of minus the current position returns to the first folder. Empty
                ' folders are then skipped forward until a non-empty one, the last folder, or a
                ' held Shift key stops the loop.
                changeFolder(-activeFolderShuffle)
                Do While File1.Items.Count = 0 AndAlso activeFolderShuffle < foldersListCount - 1 AndAlso Not My.Computer.Keyboard.ShiftKeyDown
                  ' List is currently empty
                  ' Try next folder
                  changeFolder(1)
                Loop
              Else
                changeFolder(-activeFolder)
                Do While File1.Items.Count = 0 AndAlso activeFolder < foldersListCount - 1 AndAlso Not My.Computer.Keyboard.ShiftKeyDown
                  ' List is currently empty
                  ' Try next folder
                  changeFolder(1)
                Loop
              End If
          End Select
          ' If folder and index are the same as before the restart, the selection did not change,
          ' so txtNowPlaying_TextChanged is called directly.
          If Me.operMode = "m" OrElse Me.operMode = "v" Then
            ' Change play
            If iniFolder = activeFolder AndAlso iniIdx = File1.SelectedIndex Then
              txtNowPlaying_TextChanged()
            End If
          End If
        Else
          ' Without repeat, an ended cycle that has a slide show running calls
          ' toggleSlideShow(True).
          If slideShow Then
            toggleSlideShow(True)
          End If
        End If
      Else
        ' The cycle has not ended, so playback steps forward within the current mode.
        Select Case playMode
          Case ePlayFlow.allInFolder
            If File1.Items.Count > 0 Then
              If shuffleFiles Then
                If filesShuffleSelecIndex < File1.Items.Count - 1 Then
                  filesShuffleSelecIndex += 1
                  File1.SelectedIndex = filesShuffle(filesShuffleSelecIndex)
                End If
              Else
                If selectedIndex < File1.Items.Count - 1 Then
                  selectedIndex += 1
                  File1.SelectedIndex = selectedIndex
                End If
              End If
            End If
          Case ePlayFlow.nInFolder
            If File1.Items.Count > 0 Then
              ' curPlayInCycle counts the items played in this block.
              If curPlayInCycle < playInFolder Then
                curPlayInCycle += 1
                Dim newIdxInFolder As Integer
                ' The index wraps past the end of the list. With startIndexInCycle 8,
                ' curPlayInCycle now 3 and 10 items, (8 + 3 - 1) Mod 10 gives 0. With shuffle on,
                ' the same number is used as a shuffle position.
                newIdxInFolder = ((startIndexInCycle + curPlayInCycle) - 1) Mod File1.Items.Count
                If shuffleFiles Then
                  filesShuffleSelecIndex = newIdxInFolder
                  File1.SelectedIndex = filesShuffle(filesShuffleSelecIndex)
                Else
                  File1.SelectedIndex = newIdxInFolder
                End If
              End If
            End If
          Case ePlayFlow.allByFolder
            If shuffleFiles Then
              If filesShuffleSelecIndex < File1.Items.Count - 1 Then
                filesShuffleSelecIndex += 1
                File1.SelectedIndex = filesShuffle(filesShuffleSelecIndex)
              Else
                ' At the end of the folder, moves on one folder at a time. The empty If branch
                ' keeps looping past empty folders until a non-empty one, the last folder, or a
                ' held Shift key.
                Do
                  changeFolder(1)
                  Dim activeF As Integer
                  activeF = If(shuffleFolders, activeFolderShuffle, activeFolder)
                  If File1.Items.Count = 0 AndAlso activeF < foldersListCount - 1 AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then
                  Else
                    Exit Do
                  End If
                Loop
              End If
            Else
              If selectedIndex < File1.Items.Count - 1 Then
                selectedIndex += 1
                File1.SelectedIndex = selectedIndex
              Else
                Do
                  changeFolder(1)
                  Dim activeF As Integer
                  activeF = If(shuffleFolders, activeFolderShuffle, activeFolder)
                  If File1.Items.Count = 0 AndAlso activeF < foldersListCount - 1 AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then
                  Else
                    Exit Do
                  End If
                Loop
              End If
            End If
          Case ePlayFlow.nByFolder, ePlayFlow.nByFolderFromFolderName
            ' Resolves the per-folder quota in the same way as the cycle-end check above, so both
            ' use the same limit.
            Dim byFolder As Integer
            Select Case playMode
              Case ePlayFlow.nByFolder
                byFolder = playByFolder
              Case ePlayFlow.nByFolderFromFolderName
                byFolder = If(playByFolderFromFolderName > 0, playByFolderFromFolderName, Integer.MaxValue)
            End Select
            If shuffleFiles Then
              ' Stays in the folder while files and quota both remain; otherwise moves to the next
              ' non-empty folder.
              If filesShuffleSelecIndex < File1.Items.Count - 1 AndAlso curPlayInCycle < byFolder Then
                filesShuffleSelecIndex += 1
                File1.SelectedIndex = filesShuffle(filesShuffleSelecIndex)
                curPlayInCycle += 1
              Else
                If shuffleFolders Then
                  Do
                    changeFolder(1)
                    If File1.Items.Count = 0 AndAlso activeFolderShuffle < foldersListCount - 1 AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then
                    Else
                      Exit Do
                    End If
                  Loop
                Else
                  Do
                    changeFolder(1)
                    If File1.Items.Count = 0 AndAlso activeFolder < foldersListCount - 1 AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then
                    Else
                      Exit Do
                    End If
                  Loop
                End If
                ' The new folder's first file counts as item 1 of its quota.
                curPlayInCycle = 1
              End If
            Else
              If selectedIndex < File1.Items.Count - 1 AndAlso curPlayInCycle < byFolder Then
                selectedIndex += 1
                File1.SelectedIndex = selectedIndex
                curPlayInCycle += 1
              Else
                If shuffleFolders Then
                  Do
                    changeFolder(1)
                    If File1.Items.Count = 0 AndAlso activeFolderShuffle < foldersListCount - 1 AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then
                    Else
                      Exit Do
                    End If
                  Loop
                Else
                  Do
                    changeFolder(1)
                    If File1.Items.Count = 0 AndAlso activeFolder < foldersListCount - 1 AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then
                    Else
                      Exit Do
                    End If
                  Loop
                End If
                curPlayInCycle = 1
              End If
            End If
        End Select

        ' If advancing ended on an empty list, for example an empty last folder, repeat mode wraps
        ' to the first folder and skips empty ones forward.
        If File1.Items.Count = 0 AndAlso repeatMode Then
          Select Case playMode
            Case ePlayFlow.allByFolder, ePlayFlow.nByFolder, ePlayFlow.nByFolderFromFolderName
              If shuffleFolders Then
                changeFolder(-activeFolderShuffle)
                Do While File1.Items.Count = 0 AndAlso activeFolderShuffle < foldersListCount - 1 AndAlso Not My.Computer.Keyboard.ShiftKeyDown
                  ' List is currently empty
                  ' Try next folder
                  changeFolder(1)
                Loop
              Else
                changeFolder(-activeFolder)
                Do While File1.Items.Count = 0 AndAlso activeFolder < foldersListCount - 1 AndAlso Not My.Computer.Keyboard.ShiftKeyDown
                  ' List is currently empty
                  ' Try next folder
                  changeFolder(1)
                Loop
              End If
          End Select
        End If
      End If
    End If
  End Sub
  ''' <summary>
  ''' Looks up the culture name for the idiom key in IdiomsCulturesNames and relocalizes the
  ''' application with it.
  ''' </summary>
  Private Sub changeAppIdiom(ByVal idiom As String)
    Dim newCulture As String = IdiomsCulturesNames(idiom)
    Me.localizeApplication(newCulture, True)
  End Sub
  ''' <summary>
  ''' Tooltip text is moved into Tag when hiding and restored from Tag when showing. Hiding must
  ''' therefore come before showing, or showing sets whatever Tag already holds. Only top-level
  ''' controls are visited. The form and File1 are passed with checkType False so they bypass the
  ''' type filter.
  ''' </summary>
  Private Sub changeFormTooltips(ByVal curform As Form, ByVal visibleState As Boolean)
    Dim curControl As Control
    For Each curControl In curform.Controls
      changeFormTooltips(curControl, visibleState)
    Next
    changeFormTooltips(Me, visibleState, False)
    changeFormTooltips(File1, visibleState, False)
  End Sub
  Private Sub changeFormTooltips(ByVal curcontrol As Control, ByVal visibleState As Boolean, Optional checkType As Boolean = True)
    Dim okObj As Boolean

    okObj = False
    If checkType Then
      Select Case True
        ' A GroupBoxB's label gets the same treatment, and so does the group box itself.
        Case TypeOf (curcontrol) Is GroupBoxB
          changeFormTooltips(DirectCast(curcontrol, GroupBoxB).label, visibleState, False)
          okObj = True
        ' Only panels, buttons, picture boxes and the media player qualify; their child controls
        ' are not visited here.
        Case TypeOf (curcontrol) Is Panel, TypeOf (curcontrol) Is Button, TypeOf (curcontrol) Is PictureBox, curcontrol Is WindowsMediaPlayer1
          okObj = True
      End Select
    Else
      okObj = True
    End If

    If okObj Then
      If visibleState Then
        ' Set tooltips
        ToolTip1.SetToolTip(curcontrol, curcontrol.Tag)
      Else
        ' Remove tooltips
        curcontrol.Tag = ToolTip1.GetToolTip(curcontrol)
        ToolTip1.SetToolTip(curcontrol, "")
      End If
    End If
  End Sub
  ''' <summary>
  ''' Shows or hides group boxes, buttons and File1 at the top level. When showing, the three layout
  ''' buttons appear only in the modeTopFolders full screen mode, and Frame4 follows modeSelect,
  ''' overriding the blanket show.
  ''' </summary>
  Private Sub changeFormVisibility(ByVal curform As Form, ByVal visibleState As Boolean)
    Dim curControl As Control
    For Each curControl In curform.Controls
      changeFormVisibility(curControl, visibleState)
    Next

    If visibleState Then
      Dim fullScreenButtonsState As Boolean
      fullScreenButtonsState = fullScreenMode = FullScreenModes.modeTopFolders
      cmdMode1ToggleLayout.Visible = fullScreenButtonsState
      cmdMode1DecListWidth.Visible = fullScreenButtonsState
      cmdMode1IncListWidth.Visible = fullScreenButtonsState
      Frame4.Visible = modeSelect
    End If
    curform.Refresh()
  End Sub

  Private Sub changeFormVisibility(ByVal curcontrol As Control, ByVal visibleState As Boolean)
    If TypeOf (curcontrol) Is GroupBoxB OrElse TypeOf (curcontrol) Is System.Windows.Forms.Button OrElse curcontrol Is File1 Then
      curcontrol.Visible = visibleState
    End If
  End Sub

  ''' <summary>
  ''' Only TextBox controls get the new font, on this form and SettingsFrm, whether at top level or
  ''' inside GroupBoxB containers at any depth.
  ''' </summary>
  Private Sub changeAppFont(ByVal newFont As Font)
    changeAppFont(Me, newFont)
    changeAppFont(SettingsFrm, newFont)
  End Sub
  Private Sub changeAppFont(ByVal curForm As Form, ByVal newFont As Font)
    Dim curcontrol As Control

    For Each curcontrol In curForm.Controls
      changeAppFont(curcontrol, newFont)
    Next
  End Sub
  Private Sub changeAppFont(ByVal curControl As Control, ByVal newFont As Font)
    If TypeOf (curControl) Is TextBox Then
      curControl.Font = newFont
    ElseIf TypeOf (curControl) Is GroupBoxB Then
      For Each ctl As Control In curControl.Controls
        changeAppFont(ctl, newFont)
      Next
    End If
  End Sub
  Private Sub changeImageColor()
    ' The dialog opens on the current colour; cancelling leaves all colours unchanged.
    ColorDialog1.Color = Image1.BackColor
    If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
      Image1.BackColor = ColorDialog1.Color
      logoImages3D.BackColor = ColorDialog1.Color
    End If
  End Sub
  Private Sub changeAlbumArtColor()
    ColorDialog1.Color = Image2.BackColor
    If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
      Image2.BackColor = ColorDialog1.Color
      ArtLabel.BackColor = ColorDialog1.Color
      ' Text colour is derived from the new background so the label stays readable.
      ArtLabel.ForeColor = getForeColor(ColorDialog1.Color)
    End If
  End Sub
  Private Sub changeTextBoxColor()
    ColorDialog1.Color = TextBox1.BackColor
    If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
      Dim savedModify As Boolean
      ' The edit flag is saved and restored around the colour change, so TextBox1.Modified keeps
      ' its value.
      savedModify = TextBox1.Modified
      TextBox1.BackColor = ColorDialog1.Color
      TextBox1.ForeColor = getForeColor(ColorDialog1.Color)
      TextBox1.Modified = savedModify
    End If
  End Sub
  Private Sub changeFormColor()
    ColorDialog1.Color = Me.BackColor
    If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
      changeFormColor(ColorDialog1.Color)
    End If
  End Sub
  ''' <summary>
  ''' Applies one background to every listed form. The text colour is derived from it, and the
  ''' result is remembered in lastFormsColor.
  ''' </summary>
  Private Sub changeFormColor(ByVal curBackcolor As Color)
    Me.SuspendLayout()
    Dim savedModify As Boolean

    Dim okResult As Boolean
    ' LockWindowUpdate freezes drawing of this window while many controls change. The call with
    ' IntPtr.Zero releases it, and DoEvents then lets pending repaints run.
    okResult = LockWindowUpdate(Me.Handle)
    lastFormsColor = curBackcolor

    savedModify = TextBox1.Modified

    Dim curForecolor As Color
    curForecolor = getForeColor(curBackcolor)

    ' The undo icon is swapped to the variant matching the text colour only while the undo stack
    ' has entries.
    If undoStackPointer > -1 Then
      Select Case curForecolor
        Case Color.Black
          cmdUndo.BackgroundImage = My.Resources.Undo_Bl.ToBitmap
        Case Color.White
          cmdUndo.BackgroundImage = My.Resources.Undo_Wi.ToBitmap
      End Select
    End If

    changeFormColor(Me, curBackcolor, curForecolor)
    changeFormColor(SettingsFrm, curBackcolor, curForecolor)
    changeFormColor(FormFoldersTree, curBackcolor, curForecolor)
    changeFormColor(frmOrgMedia, curBackcolor, curForecolor)
    changeFormColor(frmFindDups, curBackcolor, curForecolor)
    changeFormColor(frmMatchPaths, curBackcolor, curForecolor)
    changeFormColor(AboutBox, curBackcolor, curForecolor)
    changeFormColor(cmdsFolder, curBackcolor, curForecolor)
    changeFormColor(cmdsPlayer, curBackcolor, curForecolor)
    changeFormColor(cmdsImage, curBackcolor, curForecolor)
    changeFormColor(cmdsMainForm, curBackcolor, curForecolor)

    Image1.BackColor = curBackcolor
    logoImages3D.BackColor = curBackcolor

    ' The browser panel follows the text box's new colour only while the text box is visible.
    If TextBox1.Visible Then
      PanelForBrowser.BackColor = TextBox1.BackColor
    End If

    TextBox1.Modified = savedModify

    ' Link and donate colours are chosen per theme so they stay readable against the background.
    If curForecolor = Color.Black Then
      cmdDonate.ForeColor = Color.DarkGreen
      AboutBox.LinkLabelHome.LinkColor = Color.Blue
      AboutBox.LinkLabelFAQs.LinkColor = Color.Blue
      AboutBox.LinkLabelDonate.LinkColor = Color.Blue
    Else
      cmdDonate.ForeColor = Color.LightGreen
      AboutBox.LinkLabelHome.LinkColor = Color.DeepSkyBlue
      AboutBox.LinkLabelFAQs.LinkColor = Color.DeepSkyBlue
      AboutBox.LinkLabelDonate.LinkColor = Color.DeepSkyBlue
    End If

    Me.ResumeLayout()

    okResult = LockWindowUpdate(IntPtr.Zero)
    Application.DoEvents()
  End Sub

  ''' <summary>
  ''' Averages the R, G and B channels using integer division. CInt widens to Integer, because
  ''' adding three Byte values overflows. (30,30,30) averages 30 and gives White; (200,180,160)
  ''' averages 180 and gives Black.
  ''' </summary>
  Friend Shared Function getForeColor(ByVal backColor As Color) As Color
    Dim grayValue As Integer
    grayValue = (CInt(backColor.R) + backColor.G + backColor.B) \ 3
    If grayValue < 128 Then
      Return Color.White
    Else
      Return Color.Black
    End If
  End Function
  ''' <summary>
  ''' Children are recoloured before the form's own colours are set.
  ''' </summary>
  Private Sub changeFormColor(ByVal curform As Form, ByVal curBackcolor As Color, ByVal curForecolor As Color)
    Dim curControl As Control
    For Each curControl In curform.Controls
      changeFormColor(curControl, curBackcolor, curForecolor)
    Next

    curform.BackColor = curBackcolor
    curform.ForeColor = curForecolor
  End Sub
  Private Sub changeFormColor(ByVal curcontrol As Control, ByVal curBackcolor As Color, ByVal curForecolor As Color)
    ' These label types keep their own colours.
    If TypeOf (curcontrol) Is LabelMedia OrElse TypeOf (curcontrol) Is LabelWarning OrElse TypeOf (curcontrol) Is LabelTags Then Exit Sub

    Dim grayValue As Integer
    Dim backColorForMessageBoxes As Color


    If TypeOf (curcontrol) Is System.Windows.Forms.Label Then
      curcontrol.BackColor = curBackcolor
      curcontrol.ForeColor = curForecolor
    ElseIf TypeOf (curcontrol) Is System.Windows.Forms.CheckBox Then
      ' The enabled-state conversion runs before BackColor changes, because it compares against
      ' the colour derived from the old background.
      adjCheckEnabledMode(curcontrol, curForecolor)
      curcontrol.BackColor = curBackcolor

      If DirectCast(curcontrol, CheckBox).AutoCheck Then
        curcontrol.ForeColor = curForecolor
      Else
        ' On dark themes a disabled box is shown with AutoCheck False and the notEnableForeColor
        ' text colour.
        curcontrol.ForeColor = notEnableForeColor
      End If
    ElseIf TypeOf (curcontrol) Is System.Windows.Forms.RadioButton Then
      adjRadioEnabledMode(curcontrol, curForecolor)
      curcontrol.BackColor = curBackcolor

      If DirectCast(curcontrol, RadioButton).AutoCheck Then
        curcontrol.ForeColor = curForecolor
      Else
        curcontrol.ForeColor = notEnableForeColor
      End If
    Else
      grayValue = (CInt(curBackcolor.R) + curBackcolor.G + curBackcolor.B) \ 3
      backColorForMessageBoxes = curBackcolor
      ' Near-white backgrounds (average 232 or more) become pure White for buttons, text boxes,
      ' lists and menus; (240,240,240) averages 240 and turns white.
      If grayValue >= 232 Then
        backColorForMessageBoxes = Color.White
      End If

      If TypeOf (curcontrol) Is System.Windows.Forms.Button Then
        ' Buttons already showing the disabled colour keep it.
        If curcontrol.ForeColor <> notEnableForeColor Then
          curcontrol.ForeColor = curForecolor
        End If
        curcontrol.BackColor = backColorForMessageBoxes
      ElseIf TypeOf (curcontrol) Is System.Windows.Forms.TextBox OrElse TypeOf (curcontrol) Is System.Windows.Forms.RichTextBox OrElse TypeOf (curcontrol) Is TreeView OrElse TypeOf (curcontrol) Is ListView OrElse TypeOf (curcontrol) Is ContextMenuStrip OrElse curcontrol Is File1 Then
        curcontrol.ForeColor = curForecolor
        curcontrol.BackColor = backColorForMessageBoxes

        ' A control's attached context menu is recoloured with the same input-area background.
        If TypeOf (curcontrol) Is ContextMenuStrip Then
          changeFormColor(DirectCast(curcontrol, ContextMenuStrip), backColorForMessageBoxes, curForecolor)
        ElseIf Not curcontrol.ContextMenuStrip Is Nothing Then
          changeFormColor(curcontrol.ContextMenuStrip, backColorForMessageBoxes, curForecolor)
        End If
      ElseIf TypeOf (curcontrol) Is GroupBoxB OrElse TypeOf (curcontrol) Is Panel Then
        Dim curControlChild As Control
        For Each curControlChild In curcontrol.Controls
          changeFormColor(curControlChild, curBackcolor, curForecolor)
        Next
        If Not curcontrol.ContextMenuStrip Is Nothing Then
          changeFormColor(curcontrol.ContextMenuStrip, backColorForMessageBoxes, curForecolor)
        End If

        curcontrol.BackColor = curBackcolor
        curcontrol.ForeColor = curForecolor
      End If
    End If
  End Sub
  Private Sub changeFormColor(ByVal cms As ContextMenuStrip, ByVal curBackcolor As Color, ByVal curForecolor As Color)
    cms.ForeColor = curForecolor
    cms.BackColor = curBackcolor

    For ix As Integer = 0 To cms.Items.Count - 1
      Dim rawItem As ToolStripItem = cms.Items(ix)
      changeFormColor(rawItem, curBackcolor, curForecolor)
    Next
  End Sub
  ''' <summary>
  ''' Menu items recolour their drop-down and recurse into its entries. Text and combo boxes are
  ''' recoloured directly. Other item types are left unchanged.
  ''' </summary>
  Private Sub changeFormColor(ByVal rawItem As ToolStripItem, ByVal curBackcolor As Color, ByVal curForecolor As Color)
    Select Case True
      Case TypeOf (rawItem) Is ToolStripMenuItem
        Dim curItem As ToolStripMenuItem
        curItem = rawItem
        curItem.DropDown.ForeColor = curForecolor
        curItem.DropDown.BackColor = curBackcolor
        For ix As Integer = 0 To curItem.DropDown.Items.Count - 1
          Dim rawItemChild As ToolStripItem = curItem.DropDown.Items(ix)
          changeFormColor(rawItemChild, curBackcolor, curForecolor)
        Next
      Case TypeOf (rawItem) Is ToolStripTextBox
        Dim curItem As ToolStripTextBox
        curItem = rawItem
        curItem.ForeColor = curForecolor
        curItem.BackColor = curBackcolor
      Case TypeOf (rawItem) Is ToolStripComboBox
        Dim curItem As ToolStripComboBox
        curItem = rawItem
        curItem.ForeColor = curForecolor
        curItem.BackColor = curBackcolor
    End Select
  End Sub
  ''' <summary>
  ''' Two encodings of "disabled". With dark text it uses Enabled False. With white text it uses
  ''' Enabled True, AutoCheck False and notEnableForeColor. getCheckEnabled accepts either encoding
  ''' because it requires both flags.
  ''' </summary>
  Friend Shared Sub setCheckEnabled(ByVal chkBox As CheckBox, ByVal enabled As Boolean)
    Dim backColor As Color
    backColor = getForeColor(chkBox.BackColor)

    If backColor = Color.Black Then
      chkBox.AutoCheck = True
      chkBox.Enabled = enabled
      chkBox.ForeColor = Color.Black
    Else
      chkBox.Enabled = True
      chkBox.AutoCheck = enabled
      chkBox.ForeColor = If(enabled, Color.White, Form1.notEnableForeColor)
    End If
  End Sub
  Friend Shared Function getCheckEnabled(ByVal chkBox As CheckBox) As Boolean
    Return chkBox.Enabled AndAlso chkBox.AutoCheck
  End Function
  ''' <summary>
  ''' Converts between the two encodings when the theme flips, and does nothing if the current
  ''' background already yields curForecolor. Going from light to dark, a box with Enabled False
  ''' becomes Enabled True with AutoCheck False.
  ''' </summary>
  Friend Shared Sub adjCheckEnabledMode(ByVal chkBox As CheckBox, ByVal curForecolor As Color)
    If getForeColor(chkBox.BackColor) = curForecolor Then Exit Sub

    Dim curState As Boolean

    If curForecolor = Color.Black Then
      curState = chkBox.AutoCheck
      chkBox.AutoCheck = True
      chkBox.Enabled = curState
    Else
      curState = chkBox.Enabled
      chkBox.Enabled = True
      chkBox.AutoCheck = curState
    End If
  End Sub

  ''' <summary>
  ''' Same two encodings as setCheckEnabled, applied to radio buttons.
  ''' </summary>
  Friend Shared Sub setRadioEnabled(ByVal radBut As RadioButton, ByVal enabled As Boolean)
    Dim backColor As Color
    backColor = getForeColor(radBut.BackColor)

    If backColor = Color.Black Then
      radBut.AutoCheck = True
      radBut.Enabled = enabled
      radBut.ForeColor = Color.Black
    Else
      radBut.Enabled = True
      radBut.AutoCheck = enabled
      radBut.ForeColor = If(enabled, Color.White, Form1.notEnableForeColor)
    End If
  End Sub
  ''' <summary>
  ''' Same conversion as adjCheckEnabledMode, applied to radio buttons.
  ''' </summary>
  Friend Shared Sub adjRadioEnabledMode(ByVal radBut As RadioButton, ByVal curForecolor As Color)
    If getForeColor(radBut.BackColor) = curForecolor Then Exit Sub

    Dim curState As Boolean

    If curForecolor = Color.Black Then
      curState = radBut.AutoCheck
      radBut.AutoCheck = True
      radBut.Enabled = curState
    Else
      curState = radBut.Enabled
      radBut.Enabled = True
      radBut.AutoCheck = curState
    End If
  End Sub
  Private Sub resetColorDialog(colordiag As ColorDialog)
    ' The dialog holds sixteen custom colour slots, indexed 0 to 15.
    Dim myCustomColors(15) As Integer
    Dim nextColor As Color = Color.FromArgb(&HFFF4EA)
    myCustomColors(0) = nextColor.ToArgb
    nextColor = Color.FromArgb(&HFFFFEA)
    myCustomColors(1) = nextColor.ToArgb
    nextColor = Color.FromArgb(&HF4FFEA)
    myCustomColors(2) = nextColor.ToArgb
    nextColor = Color.FromArgb(&HEAFFEA)
    myCustomColors(3) = nextColor.ToArgb
    nextColor = Color.FromArgb(&HEAFFF4)
    myCustomColors(4) = nextColor.ToArgb
    nextColor = Color.FromArgb(&HEAFFFF)
    myCustomColors(5) = nextColor.ToArgb
    nextColor = Color.FromArgb(&HEAF4FF)
    myCustomColors(6) = nextColor.ToArgb
    nextColor = Color.FromArgb(&HEAEAFF)
    myCustomColors(7) = nextColor.ToArgb
    nextColor = Color.FromArgb(&HF4EAFF)
    myCustomColors(8) = nextColor.ToArgb
    nextColor = Color.FromArgb(&HFFEAFF)
    myCustomColors(9) = nextColor.ToArgb
    nextColor = Color.FromArgb(&HFFEAF4)
    myCustomColors(10) = nextColor.ToArgb
    nextColor = Color.FromArgb(&HFFEAEA)
    myCustomColors(11) = nextColor.ToArgb
    nextColor = Color.FromArgb(&H1E1E1E)
    myCustomColors(12) = nextColor.ToArgb
    nextColor = Color.FromArgb(&H141414)
    myCustomColors(13) = nextColor.ToArgb
    ' Slot 14 takes all three colour channels from X_OriginOffsetToolsForms.
    nextColor = Color.FromArgb(0, X_OriginOffsetToolsForms, X_OriginOffsetToolsForms, X_OriginOffsetToolsForms)
    myCustomColors(14) = nextColor.ToArgb
    nextColor = Color.FromArgb(&H0A0A0A)
    myCustomColors(15) = nextColor.ToArgb
    colordiag.CustomColors = myCustomColors
    colordiag.AllowFullOpen = True
    ' FullOpen shows the custom colour section already expanded.
    colordiag.FullOpen = True
  End Sub

  ''' <summary>
  ''' A parameterless delegate used to run work on the UI thread through Invoke.
  ''' </summary>
  Private Delegate Sub delegSub0par()

  ''' <summary>
  ''' Watcher events arrive on a worker thread, so Invoke runs refreshList on the UI thread and
  ''' waits for it. Only Created, Deleted and Renamed are handled.
  ''' </summary>
  Private Sub checkFilesChangesFSW_Changed(sender As Object, e As FileSystemEventArgs) Handles checkFilesChangesFSW.Created, checkFilesChangesFSW.Deleted, checkFilesChangesFSW.Renamed
    Me.Invoke(New delegSub0par(AddressOf refreshList))

  End Sub

  Private Sub checkFilesChangesFSW_Error(sender As Object, e As ErrorEventArgs) Handles checkFilesChangesFSW.Error
    ' After a watcher error, the list is refreshed only if the watched folder still exists.
    If Directory.Exists(checkFilesChangesFSW.Path) Then
      ' Temporarily buffer overflowed
      Me.Invoke(New delegSub0par(AddressOf refreshList))
    End If
  End Sub
  Private Sub checkFolderOutChangesFSW_Changed(sender As Object, e As FileSystemEventArgs) Handles checkFolderOutChangesFSW.Created, checkFolderOutChangesFSW.Deleted, checkFolderOutChangesFSW.Renamed
    ' Three separate Invoke calls run in order on the UI thread. The lambda reads the last-media
    ' fields when it runs.
    Me.Invoke(New delegSub0par(AddressOf updateTooltipFolderOut))
    Me.Invoke(New delegSub0par(Sub() updateFullscreenMediaLabels(lastMediaFilePath, lastMediaFileName, lastMediaFileDetails)))
    Me.Invoke(New delegSub0par(AddressOf refreshTreeListOut))
  End Sub

End Class
