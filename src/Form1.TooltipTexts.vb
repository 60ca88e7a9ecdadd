' Rebuilds the hint text on the main form's controls from the current settings and form state.
' When modeShowTooltips is true, each text is registered with ToolTip1 so it pops up; otherwise it
' is stored in the control's Tag and no popup is set. The first block assigns a base text to every
' control, and later blocks overwrite some of them according to operMode, showArtImage,
' fullScreenState, shuffle flags, list contents, button colours and undo depth. Because later
' assignments win, the order of the blocks decides the final text each control shows.
Imports System.IO
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports Microsoft.VisualBasic.FileIO 'used for FileSystem object which accepts string arrays
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms

Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region "Tooltips and fixed text for reloadTooltips, enhances performance"
#End Region

#Region "reloadTooltips"

    ' *** used when change "show tooltips" mode setting - which saves code duplication elsewhere
    Friend Sub reloadTooltips()
        ' Gets its value from the operMode Select below; each branch, including Case Else, assigns
        ' it, so it is never used unset.
        Dim renameToolText As String

        ' Base pass: sets the default text for each control in one of two places, ToolTip1 or the
        ' control's Tag, and the blocks that follow refine it.
        If modeShowTooltips Then
            ToolTip1.SetToolTip(Me, MeToolTip)
            ToolTip1.SetToolTip(Frame5, selectMediaTooltip)
            ToolTip1.SetToolTip(Frame5.label, selectMediaTooltip)
            ToolTip1.SetToolTip(Frame3, listTooltip)
            ToolTip1.SetToolTip(Frame3.label, listTooltip)
            ToolTip1.SetToolTip(Frame4, selectBtnsTooltip)
            ToolTip1.SetToolTip(Frame4.label, selectBtnsTooltip)
            ToolTip1.SetToolTip(Frame1, readFolderTooltip)
            ToolTip1.SetToolTip(Frame1.label, readFolderTooltip)
            ToolTip1.SetToolTip(Frame6, writeFolderTooltip)
            ToolTip1.SetToolTip(Frame6.label, writeFolderTooltip)
            ToolTip1.SetToolTip(Image1, image1ToolTip)
            ToolTip1.SetToolTip(cmdBrowse, cmdBrowseToolTip)
            ToolTip1.SetToolTip(cmdPrevFold, prevFolderToolTip)
            ' Tag is filled even in popup mode because the folder-button blocks near the end read
            ' their text back from Tag.
            cmdPrevFold.Tag = prevFolderToolTip
            ToolTip1.SetToolTip(cmdNextFold, nextFolderToolTip)
            cmdNextFold.Tag = nextFolderToolTip
            ToolTip1.SetToolTip(cmdBrowseFolderOut, cmdBrowseFolderOutToolTip)
            cmdBrowseFolderOut.Tag = cmdBrowseFolderOutToolTip
            ToolTip1.SetToolTip(WindowsMediaPlayer1, playerToolTip)
            ToolTip1.SetToolTip(Image2, albumArtToolTip)
            ToolTip1.SetToolTip(cmdSetButtons, cmdSetButtonsToolTip)
            ToolTip1.SetToolTip(cmdMenu, cmdMenuToolTip)
            ToolTip1.SetToolTip(cmdSizeMode, cmdSizeModeToolTip)
        Else
            ' With popups off, the text is parked in Tag so it is not lost when the mode is
            ' switched.
            Me.Tag = MeToolTip
            Frame5.Tag = selectMediaTooltip
            Frame5.label.Tag = selectMediaTooltip
            Frame3.Tag = listTooltip
            Frame3.label.Tag = listTooltip
            Frame4.Tag = selectBtnsTooltip
            Frame4.label.Tag = selectBtnsTooltip
            Frame1.Tag = readFolderTooltip
            Frame1.label.Tag = readFolderTooltip
            Frame6.Tag = writeFolderTooltip
            Frame6.label.Tag = writeFolderTooltip
            Image1.Tag = image1ToolTip
            cmdBrowse.Tag = cmdBrowseToolTip
            cmdPrevFold.Tag = prevFolderToolTip
            cmdNextFold.Tag = nextFolderToolTip
            cmdBrowseFolderOut.Tag = cmdBrowseFolderOutToolTip
            WindowsMediaPlayer1.Tag = playerToolTip
            Image2.Tag = albumArtToolTip
            cmdSetButtons.Tag = cmdSetButtonsToolTip
            cmdMenu.Tag = cmdMenuToolTip
            cmdSizeMode.Tag = cmdSizeModeToolTip
        End If

        Dim readTooltip As String = readFolderTooltip

        ' Music and video modes append their extra rename text on a new line, image mode uses its
        ' own text alone, and any other mode gets the plain text.
        Select Case operMode
            Case "i"
                renameToolText = renameTooltipImages
            Case "m", "v"
                renameToolText = renameTooltip & vbCrLf & renameTooltipMusVid
            Case Else
                renameToolText = renameTooltip
        End Select

        If modeShowTooltips Then
            ToolTip1.SetToolTip(Frame1, readTooltip)
            ToolTip1.SetToolTip(Frame1.label, readTooltip)
            ToolTip1.SetToolTip(Frame2, renameToolText)
            ToolTip1.SetToolTip(Frame2.label, renameToolText)
        Else
            Frame1.Tag = readTooltip
            Frame1.label.Tag = readTooltip
            Frame2.Tag = renameToolText
            Frame2.label.Tag = renameToolText
        End If

        ' Modes not listed here leave fileListTooltip unchanged, so it keeps whatever value it
        ' held before.
        Select Case operMode
            Case "m", "v"
                fileListTooltip = mediaListTooltip
            Case "i"
                fileListTooltip = imageListTooltip
            Case "p"
                fileListTooltip = PDFListTooltip
            Case "b"
                fileListTooltip = urlListTooltip
        End Select
        ' Only one of the player and the album art image gets a hint, the one currently shown, and
        ' the other is cleared. In full screen, mediaLabelTooltip is appended to that hint.
        If showArtImage Then
            If modeShowTooltips Then
                ToolTip1.SetToolTip(WindowsMediaPlayer1, "")
                If fullScreenState Then
                    ToolTip1.SetToolTip(Image2, albumArtToolTip & mediaLabelTooltip)
                Else
                    ToolTip1.SetToolTip(Image2, albumArtToolTip)
                End If
            Else
                WindowsMediaPlayer1.Tag = ""
                If fullScreenState Then
                    Image2.Tag = albumArtToolTip & mediaLabelTooltip
                Else
                    Image2.Tag = albumArtToolTip
                End If
            End If
        Else
            If modeShowTooltips Then
                If fullScreenState Then
                    ToolTip1.SetToolTip(WindowsMediaPlayer1, playerToolTip & mediaLabelTooltip)
                Else
                    ToolTip1.SetToolTip(WindowsMediaPlayer1, playerToolTip)
                End If
                ToolTip1.SetToolTip(Image2, "")
            Else
                If fullScreenState Then
                    WindowsMediaPlayer1.Tag = playerToolTip & mediaLabelTooltip
                Else
                    WindowsMediaPlayer1.Tag = playerToolTip
                End If
                Image2.Tag = ""
            End If
        End If

        ' This else branch runs whenever either condition is false, so the Frame6 popup is cleared
        ' when tooltips are off as well. Frame6.Tag keeps the text set in the base pass.
        If chkUseDestFolder.Checked AndAlso modeShowTooltips Then  '*** for folder fixing
            ToolTip1.SetToolTip(Frame6, writeFolderTooltip)
            ToolTip1.SetToolTip(Frame6.label, writeFolderTooltip)
        Else
            ToolTip1.SetToolTip(Frame6, "")
            ToolTip1.SetToolTip(Frame6.label, "")
        End If

        If modeShowTooltips Then
            ' When useEdgeWebViewer is true, the panel's hint is blanked in both modes.
            If useEdgeWebViewer Then
                ' *** disable as new PDF viewer covering up the original panel (**remove tooltips not working as overlap control)
                ToolTip1.SetToolTip(PanelForPDF, "")
            Else
                ToolTip1.SetToolTip(PanelForPDF, pdfPanelTooltip)
            End If
        Else
            If useEdgeWebViewer Then
                PanelForPDF.Tag = ""
            Else
                PanelForPDF.Tag = pdfPanelTooltip
            End If
        End If
        ' While files or folders are shuffled, the disabled notice is set on ToolTip1 whatever
        ' modeShowTooltips is. Otherwise the normal selection-button text goes to the popup or to
        ' Tag.
        If shuffleFiles OrElse shuffleFolders Then            '*** option 02: if shuffle on then display message 
            ToolTip1.SetToolTip(Frame4, selectBtnsDisabledTooltip)
            ToolTip1.SetToolTip(Frame4.label, selectBtnsDisabledTooltip)
        Else
            If modeShowTooltips Then
                ToolTip1.SetToolTip(Frame4, selectBtnsTooltip)
                ToolTip1.SetToolTip(Frame4.label, selectBtnsTooltip)
            Else
                Frame4.Tag = selectBtnsTooltip
                Frame4.label.Tag = selectBtnsTooltip
            End If
        End If

        ' When WarningOff3Dactive is true, Image1 keeps the text it was given in the base pass,
        ' without the full-screen addition.
        If Not WarningOff3Dactive Then
            If modeShowTooltips Then
                If fullScreenState Then
                    ToolTip1.SetToolTip(Image1, image1ToolTip & mediaLabelTooltip)
                Else
                    ToolTip1.SetToolTip(Image1, image1ToolTip)
                End If
            Else
                If fullScreenState Then
                    Image1.Tag = image1ToolTip & mediaLabelTooltip
                Else
                    Image1.Tag = image1ToolTip
                End If
            End If
        End If

        ' ToolTip1 and ToolTip3 work as a pair on the list: a non-empty list gets the
        ' mode-specific hint and ToolTip3 is switched off, while an empty list has its ToolTip1
        ' text cleared and ToolTip3 switched on.
        If File1.Items.Count > 0 Then
            ToolTip3.Active = False
            If modeShowTooltips Then
                ToolTip1.SetToolTip(File1, fileListTooltip)
            Else
                File1.Tag = fileListTooltip
            End If
        Else
            If modeShowTooltips Then
                ToolTip1.SetToolTip(File1, "")
            Else
                File1.Tag = ""
            End If
            ToolTip3.Active = True
        End If

        ' A button counts as disabled when its ForeColor equals notEnableForeColor. The text is
        ' read back from the Tag filled in the base pass, and the popup is cleared if the button
        ' is greyed out or tooltips are off.
        If cmdPrevFold.ForeColor <> notEnableForeColor AndAlso modeShowTooltips Then
            ToolTip1.SetToolTip(cmdPrevFold, CStr(cmdPrevFold.Tag))
            ' *** don't reuse cmd buttons enable/disable - just disables tooltips!!
        Else
            ToolTip1.SetToolTip(cmdPrevFold, "")
        End If

        If cmdNextFold.ForeColor <> notEnableForeColor AndAlso modeShowTooltips Then
            ToolTip1.SetToolTip(cmdNextFold, CStr(cmdNextFold.Tag))
            ' *** don't reuse cmd buttons enable/disable - just disables tooltips!!
        Else
            ToolTip1.SetToolTip(cmdNextFold, "")
        End If

        Dim undoTT As String
        ' The count shown is undoStackPointer + 1. For example, a pointer of 0 gives "1" with the
        ' singular word, and a pointer of 2 gives "3" with the plural word.
        Dim undoActionsText As String = " " & ttLcAction
        If undoStackPointer > 0 Then undoActionsText = " " & ttLcActions

        ' A greyed-out undo button gets an empty hint, which is written to the popup or to Tag
        ' like the other texts.
        If cmdUndo.ForeColor <> notEnableForeColor Then
            undoTT = ttUcUndo & vbCrLf & CStr(undoStackPointer + 1) & undoActionsText
        Else
            undoTT = ""
        End If
        If modeShowTooltips Then
            ToolTip1.SetToolTip(cmdUndo, undoTT)
        Else
            cmdUndo.Tag = undoTT
        End If

        ' In PDF mode, the panel hint is applied again here, but only while PDFmodeIsActive is
        ' true and the panel is enabled. It follows the same Edge viewer rule as the earlier panel
        ' block.
        Select Case operMode
            Case "p"
                If PDFmodeIsActive Then
                    If PanelForPDF.Enabled Then
                        If modeShowTooltips Then
                            If useEdgeWebViewer Then
                                ' *** disable as new PDF viewer covering up the original panel (**remove tooltips not working as overlap control)
                                ToolTip1.SetToolTip(PanelForPDF, "")
                            Else
                                ToolTip1.SetToolTip(PanelForPDF, pdfPanelTooltip)
                            End If
                        Else
                            If useEdgeWebViewer Then
                                PanelForPDF.Tag = ""
                            Else
                                PanelForPDF.Tag = pdfPanelTooltip
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub
#End Region

End Class
