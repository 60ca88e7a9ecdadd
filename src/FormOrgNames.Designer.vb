<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOrgNames
    Inherits System.Windows.Forms.Form

    'The form overrides Dispose to clean up the component list.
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New GroupBoxB()
        Me.CheckBoxFiles = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFolders = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSubFolders = New System.Windows.Forms.CheckBox()
        Me.CheckBoxMusicOnly = New System.Windows.Forms.CheckBox()
        Me.CheckBoxRepText = New System.Windows.Forms.CheckBox()
        Me.TextBoxRepTxtOrig = New System.Windows.Forms.TextBox()
        Me.TextBoxRepTxtNew = New System.Windows.Forms.TextBox()
        Me.CheckBoxRepWord = New System.Windows.Forms.CheckBox()
        Me.TextBoxRepWordOrig = New System.Windows.Forms.TextBox()
        Me.TextBoxRepWordNew = New System.Windows.Forms.TextBox()
        Me.CheckBoxProperCase = New System.Windows.Forms.CheckBox()
        Me.TextBoxCaseExcept = New System.Windows.Forms.TextBox()
        Me.CheckBoxLowerCase = New System.Windows.Forms.CheckBox()
        Me.CheckBoxUpperCase = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExtension = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHyphens = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPutDotFile = New System.Windows.Forms.CheckBox()
        Me.TextBoxNumSep2 = New System.Windows.Forms.TextBox()
        Me.GroupBoxTags = New GroupBoxB()
        Me.CheckBoxTagsNames = New System.Windows.Forms.CheckBox()
        Me.TextBoxTagsNames = New System.Windows.Forms.TextBox()
        Me.CheckBoxTagsMove = New System.Windows.Forms.CheckBox()
        Me.TextBoxTagsMove = New System.Windows.Forms.TextBox()
        Me.LabelTagsLetters = New System.Windows.Forms.Label()
        Me.CheckBoxShowTags = New System.Windows.Forms.CheckBox()
        Me.CheckBoxReport = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPreviewOnly = New System.Windows.Forms.CheckBox()
        Me.CheckBoxNoMessage = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOverwrite = New System.Windows.Forms.CheckBox()
        Me.ButtonApply = New System.Windows.Forms.Button()
        Me.ButtonViewReport = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxTags.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxFiles)
        Me.GroupBox1.Controls.Add(Me.CheckBoxFolders)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSubFolders)
        Me.GroupBox1.Controls.Add(Me.CheckBoxMusicOnly)
        Me.GroupBox1.Controls.Add(Me.CheckBoxRepText)
        Me.GroupBox1.Controls.Add(Me.TextBoxRepTxtOrig)
        Me.GroupBox1.Controls.Add(Me.TextBoxRepTxtNew)
        Me.GroupBox1.Controls.Add(Me.CheckBoxRepWord)
        Me.GroupBox1.Controls.Add(Me.TextBoxRepWordOrig)
        Me.GroupBox1.Controls.Add(Me.TextBoxRepWordNew)
        Me.GroupBox1.Controls.Add(Me.CheckBoxProperCase)
        Me.GroupBox1.Controls.Add(Me.TextBoxCaseExcept)
        Me.GroupBox1.Controls.Add(Me.CheckBoxLowerCase)
        Me.GroupBox1.Controls.Add(Me.CheckBoxUpperCase)
        Me.GroupBox1.Controls.Add(Me.CheckBoxExtension)
        Me.GroupBox1.Controls.Add(Me.CheckBoxHyphens)
        Me.GroupBox1.Controls.Add(Me.CheckBoxPutDotFile)
        Me.GroupBox1.Controls.Add(Me.TextBoxNumSep2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(560, 250)
        Me.GroupBox1.TabIndex = 0
        '
        'CheckBoxFiles
        '
        Me.CheckBoxFiles.AutoSize = True
        Me.CheckBoxFiles.Checked = True
        Me.CheckBoxFiles.Location = New System.Drawing.Point(15, 28)
        Me.CheckBoxFiles.Name = "CheckBoxFiles"
        Me.CheckBoxFiles.TabIndex = 1
        '
        'CheckBoxFolders
        '
        Me.CheckBoxFolders.AutoSize = True
        Me.CheckBoxFolders.Location = New System.Drawing.Point(150, 28)
        Me.CheckBoxFolders.Name = "CheckBoxFolders"
        Me.CheckBoxFolders.TabIndex = 2
        '
        'CheckBoxSubFolders
        '
        Me.CheckBoxSubFolders.AutoSize = True
        Me.CheckBoxSubFolders.Location = New System.Drawing.Point(285, 28)
        Me.CheckBoxSubFolders.Name = "CheckBoxSubFolders"
        Me.CheckBoxSubFolders.TabIndex = 3
        '
        'CheckBoxMusicOnly
        '
        Me.CheckBoxMusicOnly.AutoSize = True
        Me.CheckBoxMusicOnly.Location = New System.Drawing.Point(15, 53)
        Me.CheckBoxMusicOnly.Name = "CheckBoxMusicOnly"
        Me.CheckBoxMusicOnly.TabIndex = 4
        '
        'CheckBoxRepText
        '
        Me.CheckBoxRepText.AutoSize = True
        Me.CheckBoxRepText.Location = New System.Drawing.Point(15, 80)
        Me.CheckBoxRepText.Name = "CheckBoxRepText"
        Me.CheckBoxRepText.TabIndex = 5
        '
        'TextBoxRepTxtOrig
        '
        Me.TextBoxRepTxtOrig.Location = New System.Drawing.Point(200, 78)
        Me.TextBoxRepTxtOrig.Name = "TextBoxRepTxtOrig"
        Me.TextBoxRepTxtOrig.Size = New System.Drawing.Size(170, 22)
        Me.TextBoxRepTxtOrig.TabIndex = 6
        '
        'TextBoxRepTxtNew
        '
        Me.TextBoxRepTxtNew.Location = New System.Drawing.Point(375, 78)
        Me.TextBoxRepTxtNew.Name = "TextBoxRepTxtNew"
        Me.TextBoxRepTxtNew.Size = New System.Drawing.Size(170, 22)
        Me.TextBoxRepTxtNew.TabIndex = 7
        '
        'CheckBoxRepWord
        '
        Me.CheckBoxRepWord.AutoSize = True
        Me.CheckBoxRepWord.Location = New System.Drawing.Point(15, 106)
        Me.CheckBoxRepWord.Name = "CheckBoxRepWord"
        Me.CheckBoxRepWord.TabIndex = 8
        '
        'TextBoxRepWordOrig
        '
        Me.TextBoxRepWordOrig.Location = New System.Drawing.Point(200, 104)
        Me.TextBoxRepWordOrig.Name = "TextBoxRepWordOrig"
        Me.TextBoxRepWordOrig.Size = New System.Drawing.Size(170, 22)
        Me.TextBoxRepWordOrig.TabIndex = 9
        '
        'TextBoxRepWordNew
        '
        Me.TextBoxRepWordNew.Location = New System.Drawing.Point(375, 104)
        Me.TextBoxRepWordNew.Name = "TextBoxRepWordNew"
        Me.TextBoxRepWordNew.Size = New System.Drawing.Size(170, 22)
        Me.TextBoxRepWordNew.TabIndex = 10
        '
        'CheckBoxProperCase
        '
        Me.CheckBoxProperCase.AutoSize = True
        Me.CheckBoxProperCase.Location = New System.Drawing.Point(15, 132)
        Me.CheckBoxProperCase.Name = "CheckBoxProperCase"
        Me.CheckBoxProperCase.TabIndex = 11
        '
        'TextBoxCaseExcept
        '
        Me.TextBoxCaseExcept.Location = New System.Drawing.Point(200, 130)
        Me.TextBoxCaseExcept.Name = "TextBoxCaseExcept"
        Me.TextBoxCaseExcept.Size = New System.Drawing.Size(345, 22)
        Me.TextBoxCaseExcept.TabIndex = 12
        '
        'CheckBoxLowerCase
        '
        Me.CheckBoxLowerCase.AutoSize = True
        Me.CheckBoxLowerCase.Location = New System.Drawing.Point(15, 158)
        Me.CheckBoxLowerCase.Name = "CheckBoxLowerCase"
        Me.CheckBoxLowerCase.TabIndex = 13
        '
        'CheckBoxUpperCase
        '
        Me.CheckBoxUpperCase.AutoSize = True
        Me.CheckBoxUpperCase.Location = New System.Drawing.Point(150, 158)
        Me.CheckBoxUpperCase.Name = "CheckBoxUpperCase"
        Me.CheckBoxUpperCase.TabIndex = 14
        '
        'CheckBoxExtension
        '
        Me.CheckBoxExtension.AutoSize = True
        Me.CheckBoxExtension.Location = New System.Drawing.Point(285, 158)
        Me.CheckBoxExtension.Name = "CheckBoxExtension"
        Me.CheckBoxExtension.TabIndex = 15
        '
        'CheckBoxHyphens
        '
        Me.CheckBoxHyphens.AutoSize = True
        Me.CheckBoxHyphens.Location = New System.Drawing.Point(15, 184)
        Me.CheckBoxHyphens.Name = "CheckBoxHyphens"
        Me.CheckBoxHyphens.TabIndex = 16
        '
        'CheckBoxPutDotFile
        '
        Me.CheckBoxPutDotFile.AutoSize = True
        Me.CheckBoxPutDotFile.Location = New System.Drawing.Point(15, 210)
        Me.CheckBoxPutDotFile.Name = "CheckBoxPutDotFile"
        Me.CheckBoxPutDotFile.TabIndex = 17
        '
        'TextBoxNumSep2
        '
        Me.TextBoxNumSep2.Location = New System.Drawing.Point(300, 208)
        Me.TextBoxNumSep2.Name = "TextBoxNumSep2"
        Me.TextBoxNumSep2.Size = New System.Drawing.Size(40, 22)
        Me.TextBoxNumSep2.TabIndex = 18
        Me.TextBoxNumSep2.Text = " - "
        '
        'GroupBoxTags
        '
        Me.GroupBoxTags.Controls.Add(Me.CheckBoxTagsNames)
        Me.GroupBoxTags.Controls.Add(Me.TextBoxTagsNames)
        Me.GroupBoxTags.Controls.Add(Me.CheckBoxTagsMove)
        Me.GroupBoxTags.Controls.Add(Me.TextBoxTagsMove)
        Me.GroupBoxTags.Controls.Add(Me.LabelTagsLetters)
        Me.GroupBoxTags.Controls.Add(Me.CheckBoxShowTags)
        Me.GroupBoxTags.Location = New System.Drawing.Point(12, 272)
        Me.GroupBoxTags.Name = "GroupBoxTags"
        Me.GroupBoxTags.Size = New System.Drawing.Size(560, 135)
        Me.GroupBoxTags.TabIndex = 19
        '
        'CheckBoxTagsNames
        '
        Me.CheckBoxTagsNames.AutoSize = True
        Me.CheckBoxTagsNames.Location = New System.Drawing.Point(15, 28)
        Me.CheckBoxTagsNames.Name = "CheckBoxTagsNames"
        Me.CheckBoxTagsNames.TabIndex = 20
        '
        'TextBoxTagsNames
        '
        Me.TextBoxTagsNames.Location = New System.Drawing.Point(375, 26)
        Me.TextBoxTagsNames.Name = "TextBoxTagsNames"
        Me.TextBoxTagsNames.Size = New System.Drawing.Size(80, 22)
        Me.TextBoxTagsNames.TabIndex = 21
        Me.TextBoxTagsNames.Text = "NPT"
        '
        'CheckBoxTagsMove
        '
        Me.CheckBoxTagsMove.AutoSize = True
        Me.CheckBoxTagsMove.Location = New System.Drawing.Point(15, 54)
        Me.CheckBoxTagsMove.Name = "CheckBoxTagsMove"
        Me.CheckBoxTagsMove.TabIndex = 22
        '
        'TextBoxTagsMove
        '
        Me.TextBoxTagsMove.Location = New System.Drawing.Point(375, 52)
        Me.TextBoxTagsMove.Name = "TextBoxTagsMove"
        Me.TextBoxTagsMove.Size = New System.Drawing.Size(80, 22)
        Me.TextBoxTagsMove.TabIndex = 23
        Me.TextBoxTagsMove.Text = "PA"
        '
        'LabelTagsLetters
        '
        Me.LabelTagsLetters.AutoSize = True
        Me.LabelTagsLetters.Location = New System.Drawing.Point(15, 80)
        Me.LabelTagsLetters.Name = "LabelTagsLetters"
        Me.LabelTagsLetters.TabIndex = 24
        '
        'CheckBoxShowTags
        '
        Me.CheckBoxShowTags.AutoSize = True
        Me.CheckBoxShowTags.Location = New System.Drawing.Point(15, 104)
        Me.CheckBoxShowTags.Name = "CheckBoxShowTags"
        Me.CheckBoxShowTags.TabIndex = 25
        '
        'CheckBoxReport
        '
        Me.CheckBoxReport.AutoSize = True
        Me.CheckBoxReport.Checked = True
        Me.CheckBoxReport.Location = New System.Drawing.Point(27, 420)
        Me.CheckBoxReport.Name = "CheckBoxReport"
        Me.CheckBoxReport.TabIndex = 26
        '
        'CheckBoxPreviewOnly
        '
        Me.CheckBoxPreviewOnly.AutoSize = True
        Me.CheckBoxPreviewOnly.Checked = True
        Me.CheckBoxPreviewOnly.Location = New System.Drawing.Point(162, 420)
        Me.CheckBoxPreviewOnly.Name = "CheckBoxPreviewOnly"
        Me.CheckBoxPreviewOnly.TabIndex = 27
        '
        'CheckBoxNoMessage
        '
        Me.CheckBoxNoMessage.AutoSize = True
        Me.CheckBoxNoMessage.Location = New System.Drawing.Point(297, 420)
        Me.CheckBoxNoMessage.Name = "CheckBoxNoMessage"
        Me.CheckBoxNoMessage.TabIndex = 28
        '
        'CheckBoxOverwrite
        '
        Me.CheckBoxOverwrite.AutoSize = True
        Me.CheckBoxOverwrite.Location = New System.Drawing.Point(432, 420)
        Me.CheckBoxOverwrite.Name = "CheckBoxOverwrite"
        Me.CheckBoxOverwrite.TabIndex = 29
        '
        'ButtonApply
        '
        Me.ButtonApply.Location = New System.Drawing.Point(27, 455)
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Size = New System.Drawing.Size(250, 32)
        Me.ButtonApply.TabIndex = 30
        '
        'ButtonViewReport
        '
        Me.ButtonViewReport.Location = New System.Drawing.Point(297, 455)
        Me.ButtonViewReport.Name = "ButtonViewReport"
        Me.ButtonViewReport.Size = New System.Drawing.Size(250, 32)
        Me.ButtonViewReport.TabIndex = 31
        '
        'FormOrgNames
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 500)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBoxTags)
        Me.Controls.Add(Me.CheckBoxReport)
        Me.Controls.Add(Me.CheckBoxPreviewOnly)
        Me.Controls.Add(Me.CheckBoxNoMessage)
        Me.Controls.Add(Me.CheckBoxOverwrite)
        Me.Controls.Add(Me.ButtonApply)
        Me.Controls.Add(Me.ButtonViewReport)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOrgNames"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxTags.ResumeLayout(False)
        Me.GroupBoxTags.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As GroupBoxB
    Friend WithEvents CheckBoxFiles As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFolders As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSubFolders As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxMusicOnly As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxRepText As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxRepTxtOrig As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxRepTxtNew As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxRepWord As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxRepWordOrig As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxRepWordNew As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxProperCase As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxCaseExcept As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxLowerCase As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUpperCase As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExtension As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxHyphens As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPutDotFile As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxNumSep2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxTags As GroupBoxB
    Friend WithEvents CheckBoxTagsNames As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxTagsNames As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxTagsMove As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxTagsMove As System.Windows.Forms.TextBox
    Friend WithEvents LabelTagsLetters As System.Windows.Forms.Label
    Friend WithEvents CheckBoxShowTags As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxReport As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPreviewOnly As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxNoMessage As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOverwrite As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonApply As System.Windows.Forms.Button
    Friend WithEvents ButtonViewReport As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
