<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBoxButtons = New EasyMediaSelection.GroupBoxB()
        Me.LabelNames = New System.Windows.Forms.Label()
        Me.LabelButton1 = New System.Windows.Forms.Label()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.LabelButton2 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.LabelButton3 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.LabelButton4 = New System.Windows.Forms.Label()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.LabelWordsHint = New System.Windows.Forms.Label()
        Me.GroupBoxAction = New EasyMediaSelection.GroupBoxB()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.chkChangeFocusToList = New System.Windows.Forms.CheckBox()
        Me.chkStopAfterPlay = New System.Windows.Forms.CheckBox()
        Me.chkPreviewMode = New System.Windows.Forms.CheckBox()
        Me.txtDurSecs = New System.Windows.Forms.TextBox()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.txtStartSec = New System.Windows.Forms.TextBox()
        Me.chkShowAlbumArt = New System.Windows.Forms.CheckBox()
        Me.chkUseRemCtrlAsSelector = New System.Windows.Forms.CheckBox()
        Me.chkKeepTaskBarVisible = New System.Windows.Forms.CheckBox()
        Me.chkShowHiddenFolds = New System.Windows.Forms.CheckBox()
        Me.chkShowHiddenFiles = New System.Windows.Forms.CheckBox()
        Me.chkUseEdgeWebViewer = New System.Windows.Forms.CheckBox()
        Me.GroupBoxHints = New EasyMediaSelection.GroupBoxB()
        Me.LabelHint1 = New System.Windows.Forms.Label()
        Me.LabelHint2 = New System.Windows.Forms.Label()
        Me.LabelHint3 = New System.Windows.Forms.Label()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.GroupBoxButtons.SuspendLayout()
        Me.GroupBoxAction.SuspendLayout()
        Me.GroupBoxHints.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxButtons
        '
        Me.GroupBoxButtons.Controls.Add(Me.LabelNames)
        Me.GroupBoxButtons.Controls.Add(Me.LabelButton1)
        Me.GroupBoxButtons.Controls.Add(Me.Text1)
        Me.GroupBoxButtons.Controls.Add(Me.LabelButton2)
        Me.GroupBoxButtons.Controls.Add(Me.Text2)
        Me.GroupBoxButtons.Controls.Add(Me.LabelButton3)
        Me.GroupBoxButtons.Controls.Add(Me.Text3)
        Me.GroupBoxButtons.Controls.Add(Me.LabelButton4)
        Me.GroupBoxButtons.Controls.Add(Me.Text4)
        Me.GroupBoxButtons.Controls.Add(Me.LabelWordsHint)
        Me.GroupBoxButtons.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxButtons.Location = New System.Drawing.Point(12, 10)
        Me.GroupBoxButtons.Name = "GroupBoxButtons"
        Me.GroupBoxButtons.Size = New System.Drawing.Size(616, 230)
        Me.GroupBoxButtons.TabIndex = 0
        Me.GroupBoxButtons.TabStop = False
        Me.GroupBoxButtons.Text = " " & ttdUcButtons & " "
        '
        'LabelNames
        '
        Me.LabelNames.AutoSize = True
        Me.LabelNames.Location = New System.Drawing.Point(120, 28)
        Me.LabelNames.Name = "LabelNames"
        Me.LabelNames.TabIndex = 0
        Me.LabelNames.Text = ttdUcNames & " ( " & ttdUcFoldersprefixes & " )"
        '
        'LabelButton1
        '
        Me.LabelButton1.AutoSize = True
        Me.LabelButton1.Location = New System.Drawing.Point(12, 56)
        Me.LabelButton1.Name = "LabelButton1"
        Me.LabelButton1.TabIndex = 1
        Me.LabelButton1.Text = ttdUcButton1
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(120, 52)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(480, 27)
        Me.Text1.TabIndex = 2
        '
        'LabelButton2
        '
        Me.LabelButton2.AutoSize = True
        Me.LabelButton2.Location = New System.Drawing.Point(12, 88)
        Me.LabelButton2.Name = "LabelButton2"
        Me.LabelButton2.TabIndex = 3
        Me.LabelButton2.Text = ttdUcButton2
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(120, 84)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(480, 27)
        Me.Text2.TabIndex = 4
        '
        'LabelButton3
        '
        Me.LabelButton3.AutoSize = True
        Me.LabelButton3.Location = New System.Drawing.Point(12, 120)
        Me.LabelButton3.Name = "LabelButton3"
        Me.LabelButton3.TabIndex = 5
        Me.LabelButton3.Text = ttdUcButton3
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(120, 116)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(480, 27)
        Me.Text3.TabIndex = 6
        '
        'LabelButton4
        '
        Me.LabelButton4.AutoSize = True
        Me.LabelButton4.Location = New System.Drawing.Point(12, 152)
        Me.LabelButton4.Name = "LabelButton4"
        Me.LabelButton4.TabIndex = 7
        Me.LabelButton4.Text = ttdUcButton4
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(120, 148)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(480, 27)
        Me.Text4.TabIndex = 8
        '
        'LabelWordsHint
        '
        Me.LabelWordsHint.Location = New System.Drawing.Point(12, 182)
        Me.LabelWordsHint.Name = "LabelWordsHint"
        Me.LabelWordsHint.Size = New System.Drawing.Size(590, 42)
        Me.LabelWordsHint.TabIndex = 9
        Me.LabelWordsHint.UseMnemonic = False
        Me.LabelWordsHint.Text = ttUcThe_BeforALetteSetIt & vbNewLine & ttdUcButton4 & " :  " & ttUcOnlyWillPutAnIncrePrefix
        '
        'GroupBoxAction
        '
        Me.GroupBoxAction.Controls.Add(Me.Option1)
        Me.GroupBoxAction.Controls.Add(Me.Option2)
        Me.GroupBoxAction.Controls.Add(Me.Option3)
        Me.GroupBoxAction.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxAction.Location = New System.Drawing.Point(12, 250)
        Me.GroupBoxAction.Name = "GroupBoxAction"
        Me.GroupBoxAction.Size = New System.Drawing.Size(616, 112)
        Me.GroupBoxAction.TabIndex = 1
        Me.GroupBoxAction.TabStop = False
        Me.GroupBoxAction.Text = " " & ttdUcActionToDoWithTheSelecButtons & " "
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Location = New System.Drawing.Point(14, 26)
        Me.Option1.Name = "Option1"
        Me.Option1.TabIndex = 0
        Me.Option1.TabStop = True
        Me.Option1.Text = ttdUc_MoveFileToANewFolder
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Location = New System.Drawing.Point(14, 54)
        Me.Option2.Name = "Option2"
        Me.Option2.TabIndex = 1
        Me.Option2.Text = ttdUc_CopyFileToANewFolder
        '
        'Option3
        '
        Me.Option3.AutoSize = True
        Me.Option3.Location = New System.Drawing.Point(14, 82)
        Me.Option3.Name = "Option3"
        Me.Option3.TabIndex = 2
        Me.Option3.Text = ttdUcPut_PrefInFileName
        '
        'chkChangeFocusToList
        '
        Me.chkChangeFocusToList.AutoSize = True
        Me.chkChangeFocusToList.Location = New System.Drawing.Point(22, 374)
        Me.chkChangeFocusToList.Name = "chkChangeFocusToList"
        Me.chkChangeFocusToList.TabIndex = 2
        Me.chkChangeFocusToList.Text = ttdUcChange_FocuToFilesListAfterDo
        '
        'chkStopAfterPlay
        '
        Me.chkStopAfterPlay.AutoSize = True
        Me.chkStopAfterPlay.Location = New System.Drawing.Point(22, 402)
        Me.chkStopAfterPlay.Name = "chkStopAfterPlay"
        Me.chkStopAfterPlay.TabIndex = 3
        Me.chkStopAfterPlay.Text = ttdUc_StopAfterPlayiEachMusicOrVideo
        '
        'chkPreviewMode
        '
        Me.chkPreviewMode.AutoSize = True
        Me.chkPreviewMode.Location = New System.Drawing.Point(22, 430)
        Me.chkPreviewMode.Name = "chkPreviewMode"
        Me.chkPreviewMode.TabIndex = 4
        Me.chkPreviewMode.Text = ttdUcPrevie_wModePlayEachMusicOr
        '
        'txtDurSecs
        '
        Me.txtDurSecs.Location = New System.Drawing.Point(300, 428)
        Me.txtDurSecs.Name = "txtDurSecs"
        Me.txtDurSecs.Size = New System.Drawing.Size(45, 27)
        Me.txtDurSecs.TabIndex = 5
        Me.txtDurSecs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.Location = New System.Drawing.Point(350, 431)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.TabIndex = 6
        Me.lblStart.Text = ttdLcSecsStartAtSec
        '
        'txtStartSec
        '
        Me.txtStartSec.Location = New System.Drawing.Point(480, 428)
        Me.txtStartSec.Name = "txtStartSec"
        Me.txtStartSec.Size = New System.Drawing.Size(45, 27)
        Me.txtStartSec.TabIndex = 7
        Me.txtStartSec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkShowAlbumArt
        '
        Me.chkShowAlbumArt.AutoSize = True
        Me.chkShowAlbumArt.Location = New System.Drawing.Point(22, 458)
        Me.chkShowAlbumArt.Name = "chkShowAlbumArt"
        Me.chkShowAlbumArt.TabIndex = 8
        Me.chkShowAlbumArt.Text = ttdUcShowAl_buArt__DetaiInMusic
        '
        'chkUseRemCtrlAsSelector
        '
        Me.chkUseRemCtrlAsSelector.AutoSize = True
        Me.chkUseRemCtrlAsSelector.Location = New System.Drawing.Point(22, 486)
        Me.chkUseRemCtrlAsSelector.Name = "chkUseRemCtrlAsSelector"
        Me.chkUseRemCtrlAsSelector.TabIndex = 9
        Me.chkUseRemCtrlAsSelector.Text = ttdUcUsePlaye_RemoContrFastPlayFastfor
        '
        'chkKeepTaskBarVisible
        '
        Me.chkKeepTaskBarVisible.AutoSize = True
        Me.chkKeepTaskBarVisible.Location = New System.Drawing.Point(22, 514)
        Me.chkKeepTaskBarVisible.Name = "chkKeepTaskBarVisible"
        Me.chkKeepTaskBarVisible.TabIndex = 10
        Me.chkKeepTaskBarVisible.Text = ttdUcKeepWindo_TaskVisibOnFullScreen
        '
        'chkShowHiddenFolds
        '
        Me.chkShowHiddenFolds.AutoSize = True
        Me.chkShowHiddenFolds.Location = New System.Drawing.Point(22, 542)
        Me.chkShowHiddenFolds.Name = "chkShowHiddenFolds"
        Me.chkShowHiddenFolds.TabIndex = 11
        Me.chkShowHiddenFolds.Text = ttdUcShowprocessHiddeFolders
        '
        'chkShowHiddenFiles
        '
        Me.chkShowHiddenFiles.AutoSize = True
        Me.chkShowHiddenFiles.Location = New System.Drawing.Point(22, 570)
        Me.chkShowHiddenFiles.Name = "chkShowHiddenFiles"
        Me.chkShowHiddenFiles.TabIndex = 12
        Me.chkShowHiddenFiles.Text = ttdUcShowprocessHiddeFiles
        '
        'chkUseEdgeWebViewer
        '
        Me.chkUseEdgeWebViewer.AutoSize = True
        Me.chkUseEdgeWebViewer.Location = New System.Drawing.Point(22, 598)
        Me.chkUseEdgeWebViewer.Name = "chkUseEdgeWebViewer"
        Me.chkUseEdgeWebViewer.TabIndex = 13
        Me.chkUseEdgeWebViewer.Text = ttdUcUseMs_EdgeToViewPagesAnd
        '
        'GroupBoxHints
        '
        Me.GroupBoxHints.Controls.Add(Me.LabelHint1)
        Me.GroupBoxHints.Controls.Add(Me.LabelHint2)
        Me.GroupBoxHints.Controls.Add(Me.LabelHint3)
        Me.GroupBoxHints.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxHints.Location = New System.Drawing.Point(12, 632)
        Me.GroupBoxHints.Name = "GroupBoxHints"
        Me.GroupBoxHints.Size = New System.Drawing.Size(616, 112)
        Me.GroupBoxHints.TabIndex = 14
        Me.GroupBoxHints.TabStop = False
        Me.GroupBoxHints.Text = " " & ttdUcHints & " "
        '
        'LabelHint1
        '
        Me.LabelHint1.AutoSize = True
        Me.LabelHint1.Location = New System.Drawing.Point(14, 28)
        Me.LabelHint1.Name = "LabelHint1"
        Me.LabelHint1.TabIndex = 0
        Me.LabelHint1.Text = ttdUcRightclickOnButtoAndFrameToOpen
        '
        'LabelHint2
        '
        Me.LabelHint2.AutoSize = True
        Me.LabelHint2.Location = New System.Drawing.Point(14, 55)
        Me.LabelHint2.Name = "LabelHint2"
        Me.LabelHint2.TabIndex = 1
        Me.LabelHint2.Text = ttdUcDrag__DropFilesOrFoldeOn
        '
        'LabelHint3
        '
        Me.LabelHint3.AutoSize = True
        Me.LabelHint3.Location = New System.Drawing.Point(14, 82)
        Me.LabelHint3.Name = "LabelHint3"
        Me.LabelHint3.TabIndex = 2
        Me.LabelHint3.Text = ttdUcOptimizedToUsePlayeRemotContrTo
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(278, 758)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(110, 40)
        Me.cmdOk.TabIndex = 15
        Me.cmdOk.Text = ttdUc_Ok
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(398, 758)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(110, 40)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = ttdUcC_ancel
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(518, 758)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(110, 40)
        Me.cmdApply.TabIndex = 17
        Me.cmdApply.Text = ttdUc_Apply
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(640, 812)
        Me.Controls.Add(Me.GroupBoxButtons)
        Me.Controls.Add(Me.GroupBoxAction)
        Me.Controls.Add(Me.chkChangeFocusToList)
        Me.Controls.Add(Me.chkStopAfterPlay)
        Me.Controls.Add(Me.chkPreviewMode)
        Me.Controls.Add(Me.txtDurSecs)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.txtStartSec)
        Me.Controls.Add(Me.chkShowAlbumArt)
        Me.Controls.Add(Me.chkUseRemCtrlAsSelector)
        Me.Controls.Add(Me.chkKeepTaskBarVisible)
        Me.Controls.Add(Me.chkShowHiddenFolds)
        Me.Controls.Add(Me.chkShowHiddenFiles)
        Me.Controls.Add(Me.chkUseEdgeWebViewer)
        Me.Controls.Add(Me.GroupBoxHints)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdApply)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " " & ttdUcSettings & " "
        Me.GroupBoxButtons.ResumeLayout(False)
        Me.GroupBoxButtons.PerformLayout()
        Me.GroupBoxAction.ResumeLayout(False)
        Me.GroupBoxAction.PerformLayout()
        Me.GroupBoxHints.ResumeLayout(False)
        Me.GroupBoxHints.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBoxButtons As GroupBoxB
    Friend WithEvents LabelNames As Label
    Friend WithEvents LabelButton1 As Label
    Friend WithEvents Text1 As TextBox
    Friend WithEvents LabelButton2 As Label
    Friend WithEvents Text2 As TextBox
    Friend WithEvents LabelButton3 As Label
    Friend WithEvents Text3 As TextBox
    Friend WithEvents LabelButton4 As Label
    Friend WithEvents Text4 As TextBox
    Friend WithEvents LabelWordsHint As Label
    Friend WithEvents GroupBoxAction As GroupBoxB
    Friend WithEvents Option1 As RadioButton
    Friend WithEvents Option2 As RadioButton
    Friend WithEvents Option3 As RadioButton
    Friend WithEvents chkChangeFocusToList As CheckBox
    Friend WithEvents chkStopAfterPlay As CheckBox
    Friend WithEvents chkPreviewMode As CheckBox
    Friend WithEvents txtDurSecs As TextBox
    Friend WithEvents lblStart As Label
    Friend WithEvents txtStartSec As TextBox
    Friend WithEvents chkShowAlbumArt As CheckBox
    Friend WithEvents chkUseRemCtrlAsSelector As CheckBox
    Friend WithEvents chkKeepTaskBarVisible As CheckBox
    Friend WithEvents chkShowHiddenFolds As CheckBox
    Friend WithEvents chkShowHiddenFiles As CheckBox
    Friend WithEvents chkUseEdgeWebViewer As CheckBox
    Friend WithEvents GroupBoxHints As GroupBoxB
    Friend WithEvents LabelHint1 As Label
    Friend WithEvents LabelHint2 As Label
    Friend WithEvents LabelHint3 As Label
    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdApply As Button
End Class
