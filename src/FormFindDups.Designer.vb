<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFindDups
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
        Me.components = New System.ComponentModel.Container()
        Me.GroupBoxFolders = New EasyMediaSelection.GroupBoxB()
        Me.CheckBoxFolders = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFoldSameName = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFoldSimiName = New System.Windows.Forms.CheckBox()
        Me.RadioButtonFoldSuffix = New System.Windows.Forms.RadioButton()
        Me.RadioButtonFoldMerge = New System.Windows.Forms.RadioButton()
        Me.RadioButtonFoldRemoveSuffix = New System.Windows.Forms.RadioButton()
        Me.LabelFoldRestore = New System.Windows.Forms.Label()
        Me.CheckBoxIgnoreFolders = New System.Windows.Forms.CheckBox()
        Me.TextBoxIgnoreFoldersWords = New System.Windows.Forms.TextBox()
        Me.GroupBoxFiles = New EasyMediaSelection.GroupBoxB()
        Me.CheckBoxFiles = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSameSizeTimeName = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSameSizeTime = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSameSizeName = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSameNameOnly = New System.Windows.Forms.CheckBox()
        Me.CheckBoxIgnoreFiles = New System.Windows.Forms.CheckBox()
        Me.TextBoxIgnoreFilesWords = New System.Windows.Forms.TextBox()
        Me.CheckBoxDateBounds = New System.Windows.Forms.CheckBox()
        Me.TextBoxDateMin = New System.Windows.Forms.TextBox()
        Me.TextBoxDateMax = New System.Windows.Forms.TextBox()
        Me.GroupBoxOptions = New EasyMediaSelection.GroupBoxB()
        Me.CheckBoxSubFolders = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAllFileTypes = New System.Windows.Forms.CheckBox()
        Me.CheckBoxNoMessage = New System.Windows.Forms.CheckBox()
        Me.CheckBoxReport = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOverwrite = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPreview = New System.Windows.Forms.CheckBox()
        Me.ButtonProcess = New System.Windows.Forms.Button()
        Me.ButtonViewReport = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBoxFolders.SuspendLayout()
        Me.GroupBoxFiles.SuspendLayout()
        Me.GroupBoxOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxFolders
        '
        Me.GroupBoxFolders.Controls.Add(Me.CheckBoxFolders)
        Me.GroupBoxFolders.Controls.Add(Me.CheckBoxFoldSameName)
        Me.GroupBoxFolders.Controls.Add(Me.CheckBoxFoldSimiName)
        Me.GroupBoxFolders.Controls.Add(Me.RadioButtonFoldSuffix)
        Me.GroupBoxFolders.Controls.Add(Me.RadioButtonFoldMerge)
        Me.GroupBoxFolders.Controls.Add(Me.RadioButtonFoldRemoveSuffix)
        Me.GroupBoxFolders.Controls.Add(Me.LabelFoldRestore)
        Me.GroupBoxFolders.Controls.Add(Me.CheckBoxIgnoreFolders)
        Me.GroupBoxFolders.Controls.Add(Me.TextBoxIgnoreFoldersWords)
        Me.GroupBoxFolders.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxFolders.Location = New System.Drawing.Point(12, 8)
        Me.GroupBoxFolders.Name = "GroupBoxFolders"
        Me.GroupBoxFolders.Size = New System.Drawing.Size(600, 246)
        Me.GroupBoxFolders.TabIndex = 0
        Me.GroupBoxFolders.TabStop = False
        Me.GroupBoxFolders.Text = " Duplicate folders find options "
        '
        'CheckBoxFolders
        '
        Me.CheckBoxFolders.AutoSize = True
        Me.CheckBoxFolders.Location = New System.Drawing.Point(14, 26)
        Me.CheckBoxFolders.Name = "CheckBoxFolders"
        Me.CheckBoxFolders.TabIndex = 1
        Me.CheckBoxFolders.Text = "Fo&lders"
        Me.CheckBoxFolders.UseVisualStyleBackColor = True
        '
        'CheckBoxFoldSameName
        '
        Me.CheckBoxFoldSameName.AutoSize = True
        Me.CheckBoxFoldSameName.Checked = True
        Me.CheckBoxFoldSameName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxFoldSameName.Location = New System.Drawing.Point(34, 52)
        Me.CheckBoxFoldSameName.Name = "CheckBoxFoldSameName"
        Me.CheckBoxFoldSameName.TabIndex = 2
        Me.CheckBoxFoldSameName.Text = "Same n&ame (exact)"
        Me.CheckBoxFoldSameName.UseVisualStyleBackColor = True
        '
        'CheckBoxFoldSimiName
        '
        Me.CheckBoxFoldSimiName.AutoSize = True
        Me.CheckBoxFoldSimiName.Location = New System.Drawing.Point(34, 78)
        Me.CheckBoxFoldSimiName.Name = "CheckBoxFoldSimiName"
        Me.CheckBoxFoldSimiName.TabIndex = 3
        Me.CheckBoxFoldSimiName.Text = "Similar n&ame"
        Me.CheckBoxFoldSimiName.UseVisualStyleBackColor = True
        '
        'RadioButtonFoldSuffix
        '
        Me.RadioButtonFoldSuffix.AutoSize = True
        Me.RadioButtonFoldSuffix.Checked = True
        Me.RadioButtonFoldSuffix.Location = New System.Drawing.Point(34, 108)
        Me.RadioButtonFoldSuffix.Name = "RadioButtonFoldSuffix"
        Me.RadioButtonFoldSuffix.TabIndex = 4
        Me.RadioButtonFoldSuffix.Text = "&Put suffix (dup) in duplicate folders"
        Me.RadioButtonFoldSuffix.UseVisualStyleBackColor = True
        '
        'RadioButtonFoldMerge
        '
        Me.RadioButtonFoldMerge.AutoSize = True
        Me.RadioButtonFoldMerge.Location = New System.Drawing.Point(34, 134)
        Me.RadioButtonFoldMerge.Name = "RadioButtonFoldMerge"
        Me.RadioButtonFoldMerge.TabIndex = 5
        Me.RadioButtonFoldMerge.Text = "Mer&ge duplicate folders interactively"
        Me.RadioButtonFoldMerge.UseVisualStyleBackColor = True
        '
        'RadioButtonFoldRemoveSuffix
        '
        Me.RadioButtonFoldRemoveSuffix.AutoSize = True
        Me.RadioButtonFoldRemoveSuffix.Location = New System.Drawing.Point(34, 160)
        Me.RadioButtonFoldRemoveSuffix.Name = "RadioButtonFoldRemoveSuffix"
        Me.RadioButtonFoldRemoveSuffix.TabIndex = 6
        Me.RadioButtonFoldRemoveSuffix.Text = "Remove all &suffixes (duplicate)"
        Me.RadioButtonFoldRemoveSuffix.UseVisualStyleBackColor = True
        '
        'LabelFoldRestore
        '
        Me.LabelFoldRestore.AutoSize = True
        Me.LabelFoldRestore.Location = New System.Drawing.Point(54, 182)
        Me.LabelFoldRestore.Name = "LabelFoldRestore"
        Me.LabelFoldRestore.TabIndex = 7
        Me.LabelFoldRestore.Text = "Restore duplicate files to original folders"
        '
        'CheckBoxIgnoreFolders
        '
        Me.CheckBoxIgnoreFolders.AutoSize = True
        Me.CheckBoxIgnoreFolders.Location = New System.Drawing.Point(34, 208)
        Me.CheckBoxIgnoreFolders.Name = "CheckBoxIgnoreFolders"
        Me.CheckBoxIgnoreFolders.TabIndex = 8
        Me.CheckBoxIgnoreFolders.Text = "Ignore"
        Me.CheckBoxIgnoreFolders.UseVisualStyleBackColor = True
        '
        'TextBoxIgnoreFoldersWords
        '
        Me.TextBoxIgnoreFoldersWords.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIgnoreFoldersWords.Location = New System.Drawing.Point(120, 206)
        Me.TextBoxIgnoreFoldersWords.Name = "TextBoxIgnoreFoldersWords"
        Me.TextBoxIgnoreFoldersWords.Size = New System.Drawing.Size(460, 27)
        Me.TextBoxIgnoreFoldersWords.TabIndex = 9
        Me.TextBoxIgnoreFoldersWords.Text = ""
        '
        'GroupBoxFiles
        '
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxFiles)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxSameSizeTimeName)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxSameSizeTime)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxSameSizeName)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxSameNameOnly)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxIgnoreFiles)
        Me.GroupBoxFiles.Controls.Add(Me.TextBoxIgnoreFilesWords)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxDateBounds)
        Me.GroupBoxFiles.Controls.Add(Me.TextBoxDateMin)
        Me.GroupBoxFiles.Controls.Add(Me.TextBoxDateMax)
        Me.GroupBoxFiles.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxFiles.Location = New System.Drawing.Point(12, 262)
        Me.GroupBoxFiles.Name = "GroupBoxFiles"
        Me.GroupBoxFiles.Size = New System.Drawing.Size(600, 238)
        Me.GroupBoxFiles.TabIndex = 10
        Me.GroupBoxFiles.TabStop = False
        Me.GroupBoxFiles.Text = " Duplicate files find options "
        '
        'CheckBoxFiles
        '
        Me.CheckBoxFiles.AutoSize = True
        Me.CheckBoxFiles.Checked = True
        Me.CheckBoxFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxFiles.Location = New System.Drawing.Point(14, 26)
        Me.CheckBoxFiles.Name = "CheckBoxFiles"
        Me.CheckBoxFiles.TabIndex = 11
        Me.CheckBoxFiles.Text = "Fi&les"
        Me.CheckBoxFiles.UseVisualStyleBackColor = True
        '
        'CheckBoxSameSizeTimeName
        '
        Me.CheckBoxSameSizeTimeName.AutoSize = True
        Me.CheckBoxSameSizeTimeName.Checked = True
        Me.CheckBoxSameSizeTimeName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSameSizeTimeName.Location = New System.Drawing.Point(34, 52)
        Me.CheckBoxSameSizeTimeName.Name = "CheckBoxSameSizeTimeName"
        Me.CheckBoxSameSizeTimeName.TabIndex = 12
        Me.CheckBoxSameSizeTimeName.Text = "Same size, same modif. date UTC, same name"
        Me.CheckBoxSameSizeTimeName.UseVisualStyleBackColor = True
        '
        'CheckBoxSameSizeTime
        '
        Me.CheckBoxSameSizeTime.AutoSize = True
        Me.CheckBoxSameSizeTime.Checked = True
        Me.CheckBoxSameSizeTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSameSizeTime.Location = New System.Drawing.Point(34, 78)
        Me.CheckBoxSameSizeTime.Name = "CheckBoxSameSizeTime"
        Me.CheckBoxSameSizeTime.TabIndex = 13
        Me.CheckBoxSameSizeTime.Text = "Same size, same modif. date U&TC, different name"
        Me.CheckBoxSameSizeTime.UseVisualStyleBackColor = True
        '
        'CheckBoxSameSizeName
        '
        Me.CheckBoxSameSizeName.AutoSize = True
        Me.CheckBoxSameSizeName.Location = New System.Drawing.Point(34, 104)
        Me.CheckBoxSameSizeName.Name = "CheckBoxSameSizeName"
        Me.CheckBoxSameSizeName.TabIndex = 14
        Me.CheckBoxSameSizeName.Text = "Same size, old&er modif. date UTC, same name"
        Me.CheckBoxSameSizeName.UseVisualStyleBackColor = True
        '
        'CheckBoxSameNameOnly
        '
        Me.CheckBoxSameNameOnly.AutoSize = True
        Me.CheckBoxSameNameOnly.Location = New System.Drawing.Point(34, 130)
        Me.CheckBoxSameNameOnly.Name = "CheckBoxSameNameOnly"
        Me.CheckBoxSameNameOnly.TabIndex = 15
        Me.CheckBoxSameNameOnly.Text = "&Different size, older modif. date UTC, same name"
        Me.CheckBoxSameNameOnly.UseVisualStyleBackColor = True
        '
        'CheckBoxIgnoreFiles
        '
        Me.CheckBoxIgnoreFiles.AutoSize = True
        Me.CheckBoxIgnoreFiles.Location = New System.Drawing.Point(34, 164)
        Me.CheckBoxIgnoreFiles.Name = "CheckBoxIgnoreFiles"
        Me.CheckBoxIgnoreFiles.TabIndex = 16
        Me.CheckBoxIgnoreFiles.Text = "Ign&ore files with names with"
        Me.CheckBoxIgnoreFiles.UseVisualStyleBackColor = True
        '
        'TextBoxIgnoreFilesWords
        '
        Me.TextBoxIgnoreFilesWords.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIgnoreFilesWords.Location = New System.Drawing.Point(290, 162)
        Me.TextBoxIgnoreFilesWords.Name = "TextBoxIgnoreFilesWords"
        Me.TextBoxIgnoreFilesWords.Size = New System.Drawing.Size(290, 27)
        Me.TextBoxIgnoreFilesWords.TabIndex = 17
        Me.TextBoxIgnoreFilesWords.Text = ""
        '
        'CheckBoxDateBounds
        '
        Me.CheckBoxDateBounds.AutoSize = True
        Me.CheckBoxDateBounds.Location = New System.Drawing.Point(34, 198)
        Me.CheckBoxDateBounds.Name = "CheckBoxDateBounds"
        Me.CheckBoxDateBounds.TabIndex = 18
        Me.CheckBoxDateBounds.Text = "Only files betw&een dates"
        Me.CheckBoxDateBounds.UseVisualStyleBackColor = True
        '
        'TextBoxDateMin
        '
        Me.TextBoxDateMin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDateMin.Location = New System.Drawing.Point(290, 196)
        Me.TextBoxDateMin.Name = "TextBoxDateMin"
        Me.TextBoxDateMin.Size = New System.Drawing.Size(140, 27)
        Me.TextBoxDateMin.TabIndex = 19
        Me.TextBoxDateMin.Text = ""
        '
        'TextBoxDateMax
        '
        Me.TextBoxDateMax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDateMax.Location = New System.Drawing.Point(440, 196)
        Me.TextBoxDateMax.Name = "TextBoxDateMax"
        Me.TextBoxDateMax.Size = New System.Drawing.Size(140, 27)
        Me.TextBoxDateMax.TabIndex = 20
        Me.TextBoxDateMax.Text = ""
        '
        'GroupBoxOptions
        '
        Me.GroupBoxOptions.Controls.Add(Me.CheckBoxSubFolders)
        Me.GroupBoxOptions.Controls.Add(Me.CheckBoxAllFileTypes)
        Me.GroupBoxOptions.Controls.Add(Me.CheckBoxNoMessage)
        Me.GroupBoxOptions.Controls.Add(Me.CheckBoxReport)
        Me.GroupBoxOptions.Controls.Add(Me.CheckBoxOverwrite)
        Me.GroupBoxOptions.Controls.Add(Me.CheckBoxPreview)
        Me.GroupBoxOptions.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxOptions.Location = New System.Drawing.Point(12, 508)
        Me.GroupBoxOptions.Name = "GroupBoxOptions"
        Me.GroupBoxOptions.Size = New System.Drawing.Size(600, 112)
        Me.GroupBoxOptions.TabIndex = 21
        Me.GroupBoxOptions.TabStop = False
        Me.GroupBoxOptions.Text = " "
        '
        'CheckBoxSubFolders
        '
        Me.CheckBoxSubFolders.AutoSize = True
        Me.CheckBoxSubFolders.Checked = True
        Me.CheckBoxSubFolders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSubFolders.Location = New System.Drawing.Point(14, 24)
        Me.CheckBoxSubFolders.Name = "CheckBoxSubFolders"
        Me.CheckBoxSubFolders.TabIndex = 22
        Me.CheckBoxSubFolders.Text = "&Include all subfolders"
        Me.CheckBoxSubFolders.UseVisualStyleBackColor = True
        '
        'CheckBoxAllFileTypes
        '
        Me.CheckBoxAllFileTypes.AutoSize = True
        Me.CheckBoxAllFileTypes.Location = New System.Drawing.Point(14, 50)
        Me.CheckBoxAllFileTypes.Name = "CheckBoxAllFileTypes"
        Me.CheckBoxAllFileTypes.TabIndex = 23
        Me.CheckBoxAllFileTypes.Text = "All &file types"
        Me.CheckBoxAllFileTypes.UseVisualStyleBackColor = True
        '
        'CheckBoxNoMessage
        '
        Me.CheckBoxNoMessage.AutoSize = True
        Me.CheckBoxNoMessage.Location = New System.Drawing.Point(14, 76)
        Me.CheckBoxNoMessage.Name = "CheckBoxNoMessage"
        Me.CheckBoxNoMessage.TabIndex = 24
        Me.CheckBoxNoMessage.Text = "No &message"
        Me.CheckBoxNoMessage.UseVisualStyleBackColor = True
        '
        'CheckBoxReport
        '
        Me.CheckBoxReport.AutoSize = True
        Me.CheckBoxReport.Checked = True
        Me.CheckBoxReport.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxReport.Location = New System.Drawing.Point(300, 24)
        Me.CheckBoxReport.Name = "CheckBoxReport"
        Me.CheckBoxReport.TabIndex = 25
        Me.CheckBoxReport.Text = "Create &report"
        Me.CheckBoxReport.UseVisualStyleBackColor = True
        '
        'CheckBoxOverwrite
        '
        Me.CheckBoxOverwrite.AutoSize = True
        Me.CheckBoxOverwrite.Location = New System.Drawing.Point(300, 50)
        Me.CheckBoxOverwrite.Name = "CheckBoxOverwrite"
        Me.CheckBoxOverwrite.TabIndex = 26
        Me.CheckBoxOverwrite.Text = "O&verwrite"
        Me.CheckBoxOverwrite.UseVisualStyleBackColor = True
        '
        'CheckBoxPreview
        '
        Me.CheckBoxPreview.AutoSize = True
        Me.CheckBoxPreview.Checked = True
        Me.CheckBoxPreview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxPreview.Location = New System.Drawing.Point(300, 76)
        Me.CheckBoxPreview.Name = "CheckBoxPreview"
        Me.CheckBoxPreview.TabIndex = 27
        Me.CheckBoxPreview.Text = "&Preview only"
        Me.CheckBoxPreview.UseVisualStyleBackColor = True
        '
        'ButtonProcess
        '
        Me.ButtonProcess.Location = New System.Drawing.Point(12, 632)
        Me.ButtonProcess.Name = "ButtonProcess"
        Me.ButtonProcess.Size = New System.Drawing.Size(220, 38)
        Me.ButtonProcess.TabIndex = 28
        Me.ButtonProcess.Text = "Process d&uplicates"
        Me.ButtonProcess.UseVisualStyleBackColor = True
        '
        'ButtonViewReport
        '
        Me.ButtonViewReport.Location = New System.Drawing.Point(244, 632)
        Me.ButtonViewReport.Name = "ButtonViewReport"
        Me.ButtonViewReport.Size = New System.Drawing.Size(160, 38)
        Me.ButtonViewReport.TabIndex = 29
        Me.ButtonViewReport.Text = "&View report"
        Me.ButtonViewReport.UseVisualStyleBackColor = True
        '
        'FormFindDups
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(624, 682)
        Me.Controls.Add(Me.ButtonProcess)
        Me.Controls.Add(Me.ButtonViewReport)
        Me.Controls.Add(Me.GroupBoxFolders)
        Me.Controls.Add(Me.GroupBoxFiles)
        Me.Controls.Add(Me.GroupBoxOptions)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormFindDups"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = " Find duplicates "
        Me.GroupBoxFolders.ResumeLayout(False)
        Me.GroupBoxFolders.PerformLayout()
        Me.GroupBoxFiles.ResumeLayout(False)
        Me.GroupBoxFiles.PerformLayout()
        Me.GroupBoxOptions.ResumeLayout(False)
        Me.GroupBoxOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBoxFolders As GroupBoxB
    Friend WithEvents CheckBoxFolders As CheckBox
    Friend WithEvents CheckBoxFoldSameName As CheckBox
    Friend WithEvents CheckBoxFoldSimiName As CheckBox
    Friend WithEvents RadioButtonFoldSuffix As RadioButton
    Friend WithEvents RadioButtonFoldMerge As RadioButton
    Friend WithEvents RadioButtonFoldRemoveSuffix As RadioButton
    Friend WithEvents LabelFoldRestore As Label
    Friend WithEvents CheckBoxIgnoreFolders As CheckBox
    Friend WithEvents TextBoxIgnoreFoldersWords As TextBox
    Friend WithEvents GroupBoxFiles As GroupBoxB
    Friend WithEvents CheckBoxFiles As CheckBox
    Friend WithEvents CheckBoxSameSizeTimeName As CheckBox
    Friend WithEvents CheckBoxSameSizeTime As CheckBox
    Friend WithEvents CheckBoxSameSizeName As CheckBox
    Friend WithEvents CheckBoxSameNameOnly As CheckBox
    Friend WithEvents CheckBoxIgnoreFiles As CheckBox
    Friend WithEvents TextBoxIgnoreFilesWords As TextBox
    Friend WithEvents CheckBoxDateBounds As CheckBox
    Friend WithEvents TextBoxDateMin As TextBox
    Friend WithEvents TextBoxDateMax As TextBox
    Friend WithEvents GroupBoxOptions As GroupBoxB
    Friend WithEvents CheckBoxSubFolders As CheckBox
    Friend WithEvents CheckBoxAllFileTypes As CheckBox
    Friend WithEvents CheckBoxNoMessage As CheckBox
    Friend WithEvents CheckBoxReport As CheckBox
    Friend WithEvents CheckBoxOverwrite As CheckBox
    Friend WithEvents CheckBoxPreview As CheckBox
    Friend WithEvents ButtonProcess As Button
    Friend WithEvents ButtonViewReport As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class
