<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMatchPaths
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
        Me.CheckBoxFoldDiffName = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFoldOnlyStruct = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFoldDelDiffOut = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFoldCopyTime = New System.Windows.Forms.CheckBox()
        Me.GroupBoxFiles = New EasyMediaSelection.GroupBoxB()
        Me.CheckBoxFiles = New System.Windows.Forms.CheckBox()
        Me.CheckBoxMatchAll = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSameSizeTimeSimiName = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSameSizeTime = New System.Windows.Forms.CheckBox()
        Me.LabelFilesNote = New System.Windows.Forms.Label()
        Me.CheckBoxSameSizeName = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSameSizeSimiName = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSameSizeNameCopyTime = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSameNameOnly = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDiffSizeTimeName = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTryMoveFromParent = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDelDiffOut = New System.Windows.Forms.CheckBox()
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
        Me.GroupBoxFolders.Controls.Add(Me.CheckBoxFoldDiffName)
        Me.GroupBoxFolders.Controls.Add(Me.CheckBoxFoldOnlyStruct)
        Me.GroupBoxFolders.Controls.Add(Me.CheckBoxFoldDelDiffOut)
        Me.GroupBoxFolders.Controls.Add(Me.CheckBoxFoldCopyTime)
        Me.GroupBoxFolders.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxFolders.Location = New System.Drawing.Point(12, 8)
        Me.GroupBoxFolders.Name = "GroupBoxFolders"
        Me.GroupBoxFolders.Size = New System.Drawing.Size(600, 216)
        Me.GroupBoxFolders.TabIndex = 0
        Me.GroupBoxFolders.TabStop = False
        Me.GroupBoxFolders.Text = " Folders match options "
        '
        'CheckBoxFolders
        '
        Me.CheckBoxFolders.AutoSize = True
        Me.CheckBoxFolders.Checked = True
        Me.CheckBoxFolders.CheckState = System.Windows.Forms.CheckState.Checked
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
        Me.CheckBoxFoldSameName.Text = "Same nam&e (exact)"
        Me.CheckBoxFoldSameName.UseVisualStyleBackColor = True
        '
        'CheckBoxFoldSimiName
        '
        Me.CheckBoxFoldSimiName.AutoSize = True
        Me.CheckBoxFoldSimiName.Checked = True
        Me.CheckBoxFoldSimiName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxFoldSimiName.Location = New System.Drawing.Point(34, 78)
        Me.CheckBoxFoldSimiName.Name = "CheckBoxFoldSimiName"
        Me.CheckBoxFoldSimiName.TabIndex = 3
        Me.CheckBoxFoldSimiName.Text = "Similar nam&e"
        Me.CheckBoxFoldSimiName.UseVisualStyleBackColor = True
        '
        'CheckBoxFoldDiffName
        '
        Me.CheckBoxFoldDiffName.AutoSize = True
        Me.CheckBoxFoldDiffName.Checked = True
        Me.CheckBoxFoldDiffName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxFoldDiffName.Location = New System.Drawing.Point(34, 104)
        Me.CheckBoxFoldDiffName.Name = "CheckBoxFoldDiffName"
        Me.CheckBoxFoldDiffName.TabIndex = 4
        Me.CheckBoxFoldDiffName.Text = "No match (different nam&e)"
        Me.CheckBoxFoldDiffName.UseVisualStyleBackColor = True
        '
        'CheckBoxFoldOnlyStruct
        '
        Me.CheckBoxFoldOnlyStruct.AutoSize = True
        Me.CheckBoxFoldOnlyStruct.Location = New System.Drawing.Point(54, 130)
        Me.CheckBoxFoldOnlyStruct.Name = "CheckBoxFoldOnlyStruct"
        Me.CheckBoxFoldOnlyStruct.TabIndex = 5
        Me.CheckBoxFoldOnlyStruct.Text = "Copy only folders &structure"
        Me.CheckBoxFoldOnlyStruct.UseVisualStyleBackColor = True
        '
        'CheckBoxFoldDelDiffOut
        '
        Me.CheckBoxFoldDelDiffOut.AutoSize = True
        Me.CheckBoxFoldDelDiffOut.Location = New System.Drawing.Point(54, 156)
        Me.CheckBoxFoldDelDiffOut.Name = "CheckBoxFoldDelDiffOut"
        Me.CheckBoxFoldDelDiffOut.TabIndex = 6
        Me.CheckBoxFoldDelDiffOut.Text = "Delete folders only in &destination"
        Me.CheckBoxFoldDelDiffOut.UseVisualStyleBackColor = True
        '
        'CheckBoxFoldCopyTime
        '
        Me.CheckBoxFoldCopyTime.AutoSize = True
        Me.CheckBoxFoldCopyTime.Checked = True
        Me.CheckBoxFoldCopyTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxFoldCopyTime.Location = New System.Drawing.Point(34, 182)
        Me.CheckBoxFoldCopyTime.Name = "CheckBoxFoldCopyTime"
        Me.CheckBoxFoldCopyTime.TabIndex = 7
        Me.CheckBoxFoldCopyTime.Text = "Copy tim&e stamps"
        Me.CheckBoxFoldCopyTime.UseVisualStyleBackColor = True
        '
        'GroupBoxFiles
        '
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxFiles)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxMatchAll)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxSameSizeTimeSimiName)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxSameSizeTime)
        Me.GroupBoxFiles.Controls.Add(Me.LabelFilesNote)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxSameSizeName)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxSameSizeSimiName)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxSameSizeNameCopyTime)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxSameNameOnly)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxDiffSizeTimeName)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxTryMoveFromParent)
        Me.GroupBoxFiles.Controls.Add(Me.CheckBoxDelDiffOut)
        Me.GroupBoxFiles.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxFiles.Location = New System.Drawing.Point(12, 232)
        Me.GroupBoxFiles.Name = "GroupBoxFiles"
        Me.GroupBoxFiles.Size = New System.Drawing.Size(600, 340)
        Me.GroupBoxFiles.TabIndex = 8
        Me.GroupBoxFiles.TabStop = False
        Me.GroupBoxFiles.Text = " Files match options "
        '
        'CheckBoxFiles
        '
        Me.CheckBoxFiles.AutoSize = True
        Me.CheckBoxFiles.Checked = True
        Me.CheckBoxFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxFiles.Location = New System.Drawing.Point(14, 26)
        Me.CheckBoxFiles.Name = "CheckBoxFiles"
        Me.CheckBoxFiles.TabIndex = 9
        Me.CheckBoxFiles.Text = "Fi&les"
        Me.CheckBoxFiles.UseVisualStyleBackColor = True
        '
        'CheckBoxMatchAll
        '
        Me.CheckBoxMatchAll.AutoSize = True
        Me.CheckBoxMatchAll.Checked = True
        Me.CheckBoxMatchAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxMatchAll.Location = New System.Drawing.Point(34, 52)
        Me.CheckBoxMatchAll.Name = "CheckBoxMatchAll"
        Me.CheckBoxMatchAll.TabIndex = 10
        Me.CheckBoxMatchAll.Text = "Full match (same size, same modified date UTC, same name)"
        Me.CheckBoxMatchAll.UseVisualStyleBackColor = True
        '
        'CheckBoxSameSizeTimeSimiName
        '
        Me.CheckBoxSameSizeTimeSimiName.AutoSize = True
        Me.CheckBoxSameSizeTimeSimiName.Checked = True
        Me.CheckBoxSameSizeTimeSimiName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSameSizeTimeSimiName.Location = New System.Drawing.Point(34, 78)
        Me.CheckBoxSameSizeTimeSimiName.Name = "CheckBoxSameSizeTimeSimiName"
        Me.CheckBoxSameSizeTimeSimiName.TabIndex = 11
        Me.CheckBoxSameSizeTimeSimiName.Text = "Same size, same modif. date UTC, similar name"
        Me.CheckBoxSameSizeTimeSimiName.UseVisualStyleBackColor = True
        '
        'CheckBoxSameSizeTime
        '
        Me.CheckBoxSameSizeTime.AutoSize = True
        Me.CheckBoxSameSizeTime.Location = New System.Drawing.Point(34, 104)
        Me.CheckBoxSameSizeTime.Name = "CheckBoxSameSizeTime"
        Me.CheckBoxSameSizeTime.TabIndex = 12
        Me.CheckBoxSameSizeTime.Text = "Same size, same modif. date UTC, different name"
        Me.CheckBoxSameSizeTime.UseVisualStyleBackColor = True
        '
        'LabelFilesNote
        '
        Me.LabelFilesNote.AutoSize = True
        Me.LabelFilesNote.Location = New System.Drawing.Point(54, 128)
        Me.LabelFilesNote.Name = "LabelFilesNote"
        Me.LabelFilesNote.TabIndex = 13
        Me.LabelFilesNote.Text = "Only files names will be copied in destination"
        '
        'CheckBoxSameSizeName
        '
        Me.CheckBoxSameSizeName.AutoSize = True
        Me.CheckBoxSameSizeName.Checked = True
        Me.CheckBoxSameSizeName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSameSizeName.Location = New System.Drawing.Point(34, 152)
        Me.CheckBoxSameSizeName.Name = "CheckBoxSameSizeName"
        Me.CheckBoxSameSizeName.TabIndex = 14
        Me.CheckBoxSameSizeName.Text = "Same size, &older modif. date UTC, same name"
        Me.CheckBoxSameSizeName.UseVisualStyleBackColor = True
        '
        'CheckBoxSameSizeSimiName
        '
        Me.CheckBoxSameSizeSimiName.AutoSize = True
        Me.CheckBoxSameSizeSimiName.Location = New System.Drawing.Point(34, 178)
        Me.CheckBoxSameSizeSimiName.Name = "CheckBoxSameSizeSimiName"
        Me.CheckBoxSameSizeSimiName.TabIndex = 15
        Me.CheckBoxSameSizeSimiName.Text = "Same size, &older modif. date UTC, similar name"
        Me.CheckBoxSameSizeSimiName.UseVisualStyleBackColor = True
        '
        'CheckBoxSameSizeNameCopyTime
        '
        Me.CheckBoxSameSizeNameCopyTime.AutoSize = True
        Me.CheckBoxSameSizeNameCopyTime.Location = New System.Drawing.Point(54, 204)
        Me.CheckBoxSameSizeNameCopyTime.Name = "CheckBoxSameSizeNameCopyTime"
        Me.CheckBoxSameSizeNameCopyTime.TabIndex = 16
        Me.CheckBoxSameSizeNameCopyTime.Text = "Copy &only time stamp (newer only)"
        Me.CheckBoxSameSizeNameCopyTime.UseVisualStyleBackColor = True
        '
        'CheckBoxSameNameOnly
        '
        Me.CheckBoxSameNameOnly.AutoSize = True
        Me.CheckBoxSameNameOnly.Location = New System.Drawing.Point(34, 230)
        Me.CheckBoxSameNameOnly.Name = "CheckBoxSameNameOnly"
        Me.CheckBoxSameNameOnly.TabIndex = 17
        Me.CheckBoxSameNameOnly.Text = "&Different size, older modif. date UTC, same name"
        Me.CheckBoxSameNameOnly.UseVisualStyleBackColor = True
        '
        'CheckBoxDiffSizeTimeName
        '
        Me.CheckBoxDiffSizeTimeName.AutoSize = True
        Me.CheckBoxDiffSizeTimeName.Checked = True
        Me.CheckBoxDiffSizeTimeName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxDiffSizeTimeName.Location = New System.Drawing.Point(34, 256)
        Me.CheckBoxDiffSizeTimeName.Name = "CheckBoxDiffSizeTimeName"
        Me.CheckBoxDiffSizeTimeName.TabIndex = 18
        Me.CheckBoxDiffSizeTimeName.Text = "No match (&different name and not same size and date)"
        Me.CheckBoxDiffSizeTimeName.UseVisualStyleBackColor = True
        '
        'CheckBoxTryMoveFromParent
        '
        Me.CheckBoxTryMoveFromParent.AutoSize = True
        Me.CheckBoxTryMoveFromParent.Location = New System.Drawing.Point(54, 282)
        Me.CheckBoxTryMoveFromParent.Name = "CheckBoxTryMoveFromParent"
        Me.CheckBoxTryMoveFromParent.TabIndex = 19
        Me.CheckBoxTryMoveFromParent.Text = "Instead of copy, try to move files from parent folder"
        Me.CheckBoxTryMoveFromParent.UseVisualStyleBackColor = True
        '
        'CheckBoxDelDiffOut
        '
        Me.CheckBoxDelDiffOut.AutoSize = True
        Me.CheckBoxDelDiffOut.Location = New System.Drawing.Point(54, 308)
        Me.CheckBoxDelDiffOut.Name = "CheckBoxDelDiffOut"
        Me.CheckBoxDelDiffOut.TabIndex = 20
        Me.CheckBoxDelDiffOut.Text = "Delete files only in &destination"
        Me.CheckBoxDelDiffOut.UseVisualStyleBackColor = True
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
        Me.GroupBoxOptions.Location = New System.Drawing.Point(12, 580)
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
        Me.CheckBoxAllFileTypes.Checked = True
        Me.CheckBoxAllFileTypes.CheckState = System.Windows.Forms.CheckState.Checked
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
        Me.ButtonProcess.Location = New System.Drawing.Point(12, 704)
        Me.ButtonProcess.Name = "ButtonProcess"
        Me.ButtonProcess.Size = New System.Drawing.Size(220, 38)
        Me.ButtonProcess.TabIndex = 28
        Me.ButtonProcess.Text = "&Synchronize paths"
        Me.ButtonProcess.UseVisualStyleBackColor = True
        '
        'ButtonViewReport
        '
        Me.ButtonViewReport.Location = New System.Drawing.Point(244, 704)
        Me.ButtonViewReport.Name = "ButtonViewReport"
        Me.ButtonViewReport.Size = New System.Drawing.Size(160, 38)
        Me.ButtonViewReport.TabIndex = 29
        Me.ButtonViewReport.Text = "&View report"
        Me.ButtonViewReport.UseVisualStyleBackColor = True
        '
        'FormMatchPaths
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(624, 754)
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
        Me.Name = "FormMatchPaths"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = " Synchronize paths (source folder to destination) "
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
    Friend WithEvents CheckBoxFoldDiffName As CheckBox
    Friend WithEvents CheckBoxFoldOnlyStruct As CheckBox
    Friend WithEvents CheckBoxFoldDelDiffOut As CheckBox
    Friend WithEvents CheckBoxFoldCopyTime As CheckBox
    Friend WithEvents GroupBoxFiles As GroupBoxB
    Friend WithEvents CheckBoxFiles As CheckBox
    Friend WithEvents CheckBoxMatchAll As CheckBox
    Friend WithEvents CheckBoxSameSizeTimeSimiName As CheckBox
    Friend WithEvents CheckBoxSameSizeTime As CheckBox
    Friend WithEvents LabelFilesNote As Label
    Friend WithEvents CheckBoxSameSizeName As CheckBox
    Friend WithEvents CheckBoxSameSizeSimiName As CheckBox
    Friend WithEvents CheckBoxSameSizeNameCopyTime As CheckBox
    Friend WithEvents CheckBoxSameNameOnly As CheckBox
    Friend WithEvents CheckBoxDiffSizeTimeName As CheckBox
    Friend WithEvents CheckBoxTryMoveFromParent As CheckBox
    Friend WithEvents CheckBoxDelDiffOut As CheckBox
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
