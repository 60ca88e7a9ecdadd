Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.Image2 = New System.Windows.Forms.PictureBox()
        Me.Frame6 = New EasyMediaSelection.GroupBoxB()
        Me.chkUseDestFolder = New System.Windows.Forms.CheckBox()
        Me.txtFolderOut = New System.Windows.Forms.TextBox()
        Me.Frame4 = New EasyMediaSelection.GroupBoxB()
        Me.cmdUndo = New System.Windows.Forms.Button()
        Me.cmdBtn4 = New System.Windows.Forms.Button()
        Me.cmdBtn3 = New System.Windows.Forms.Button()
        Me.cmdBtn2 = New System.Windows.Forms.Button()
        Me.cmdBtn1 = New System.Windows.Forms.Button()
        Me.Frame2 = New EasyMediaSelection.GroupBoxB()
        Me.txtNowPlayingEdit = New System.Windows.Forms.TextBox()
        Me.cmdRename = New System.Windows.Forms.Button()
        Me.txtNowPlaying = New System.Windows.Forms.TextBox()
        Me.Frame1 = New EasyMediaSelection.GroupBoxB()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame3 = New EasyMediaSelection.GroupBoxB()
        Me.File1 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.cmdPrevFold = New System.Windows.Forms.Button()
        Me.cmdNextFold = New System.Windows.Forms.Button()
        Me.cmdBrowseFolderOut = New System.Windows.Forms.Button()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cmdSetButtons = New System.Windows.Forms.Button()
        Me.WindowsMediaPlayer1 = New AxWMPLib.AxWindowsMediaPlayer()
        Me.cmdMenu = New System.Windows.Forms.Button()
        Me.Image3 = New System.Windows.Forms.PictureBox()
        Me.Image4 = New System.Windows.Forms.PictureBox()
        Me.Image5 = New System.Windows.Forms.PictureBox()
        Me.Frame5 = New EasyMediaSelection.GroupBoxB()
        Me.Option5 = New System.Windows.Forms.RadioButton()
        Me.Option4 = New System.Windows.Forms.RadioButton()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip3 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelForPDF = New System.Windows.Forms.Panel()
        Me.PanelForBrowser = New System.Windows.Forms.Panel()
        Me.cmdSizeMode = New System.Windows.Forms.Button()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame6.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.WindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = updateMediaCurTimeDelay
        Me.ToolTip1.ReshowDelay = 100
        '
        'Image1
        '
        Me.Image1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Image1.BackColor = System.Drawing.SystemColors.Window
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Enabled = False
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(10, 198)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(544, 306)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image1.TabIndex = 22
        Me.Image1.TabStop = False
        Me.Image1.Visible = False
        '
        'Image2
        '
        Me.Image2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image2.Enabled = False
        Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
        Me.Image2.Location = New System.Drawing.Point(10, 198)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(544, 244)
        Me.Image2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image2.TabIndex = 23
        Me.Image2.TabStop = False
        Me.Image2.Visible = False
        '
        'Frame6
        '
        Me.Frame6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame6.Controls.Add(Me.chkUseDestFolder)
        Me.Frame6.Controls.Add(Me.txtFolderOut)
        Me.Frame6.ForeColor = System.Drawing.Color.Black
        Me.Frame6.Location = New System.Drawing.Point(10, 70)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(772, 56)
        Me.Frame6.TabIndex = 6
        Me.Frame6.TabStop = False
        Me.Frame6.Text = " " & ttdUcOptionalDestiFoldeForMoveOr & "   " & ttdUcBrowseDropOrPastePathHere & " "
        '
        'chkUseDestFolder
        '
        Me.chkUseDestFolder.AutoSize = True
        Me.chkUseDestFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseDestFolder.ForeColor = System.Drawing.Color.Black
        Me.chkUseDestFolder.Location = New System.Drawing.Point(artBorder, 25)
        Me.chkUseDestFolder.Name = "chkUseDestFolder"
        Me.chkUseDestFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseDestFolder.Size = New System.Drawing.Size(137, 24)
        Me.chkUseDestFolder.TabIndex = 0
        Me.chkUseDestFolder.Text = " " & ttdUc_WriteInFolder & " "
        Me.chkUseDestFolder.UseVisualStyleBackColor = False
        '
        'txtFolderOut
        '
        Me.txtFolderOut.AcceptsReturn = True
        Me.txtFolderOut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolderOut.BackColor = System.Drawing.SystemColors.Window
        Me.txtFolderOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFolderOut.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFolderOut.ForeColor = System.Drawing.Color.Black
        Me.txtFolderOut.Location = New System.Drawing.Point(178, 25)
        Me.txtFolderOut.MaxLength = 0
        Me.txtFolderOut.Name = "txtFolderOut"
        Me.txtFolderOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFolderOut.Size = New System.Drawing.Size(584, 20)
        Me.txtFolderOut.TabIndex = 1
        '
        'Frame4
        '
        Me.Frame4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame4.Controls.Add(Me.cmdUndo)
        Me.Frame4.Controls.Add(Me.cmdBtn4)
        Me.Frame4.Controls.Add(Me.cmdBtn3)
        Me.Frame4.Controls.Add(Me.cmdBtn2)
        Me.Frame4.Controls.Add(Me.cmdBtn1)
        Me.Frame4.ForeColor = System.Drawing.Color.Black
        Me.Frame4.Location = New System.Drawing.Point(562, 438)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(437, 67)
        Me.Frame4.TabIndex = X_OriginOffsetToolsForms
        Me.Frame4.TabStop = False
        Me.Frame4.Text = " " & ttdUcSelectionMoveFileTo & " "
        '
        'cmdUndo
        '
        Me.cmdUndo.BackColor = System.Drawing.SystemColors.Window
        Me.cmdUndo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUndo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUndo.Location = New System.Drawing.Point(382, 20)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUndo.Size = New System.Drawing.Size(49, 38)
        Me.cmdUndo.TabIndex = 4
        Me.cmdUndo.UseVisualStyleBackColor = False
        '
        'cmdBtn4
        '
        Me.cmdBtn4.BackColor = System.Drawing.SystemColors.Window
        Me.cmdBtn4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBtn4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBtn4.Location = New System.Drawing.Point(288, 20)
        Me.cmdBtn4.Name = "cmdBtn4"
        Me.cmdBtn4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBtn4.Size = New System.Drawing.Size(94, 38)
        Me.cmdBtn4.TabIndex = 3
        Me.cmdBtn4.Text = ttdUc_Other
        Me.cmdBtn4.UseVisualStyleBackColor = False
        '
        'cmdBtn3
        '
        Me.cmdBtn3.BackColor = System.Drawing.SystemColors.Window
        Me.cmdBtn3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBtn3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBtn3.Location = New System.Drawing.Point(194, 20)
        Me.cmdBtn3.Name = "cmdBtn3"
        Me.cmdBtn3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBtn3.Size = New System.Drawing.Size(94, 38)
        Me.cmdBtn3.TabIndex = 2
        Me.cmdBtn3.Text = ttdUcWea_k
        Me.cmdBtn3.UseVisualStyleBackColor = False
        '
        'cmdBtn2
        '
        Me.cmdBtn2.BackColor = System.Drawing.SystemColors.Window
        Me.cmdBtn2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBtn2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBtn2.Location = New System.Drawing.Point(100, 20)
        Me.cmdBtn2.Name = "cmdBtn2"
        Me.cmdBtn2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBtn2.Size = New System.Drawing.Size(94, 38)
        Me.cmdBtn2.TabIndex = 1
        Me.cmdBtn2.Text = ttdUcM_edium
        Me.cmdBtn2.UseVisualStyleBackColor = False
        '
        'cmdBtn1
        '
        Me.cmdBtn1.BackColor = System.Drawing.SystemColors.Window
        Me.cmdBtn1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBtn1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBtn1.Location = New System.Drawing.Point(6, 20)
        Me.cmdBtn1.Name = "cmdBtn1"
        Me.cmdBtn1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBtn1.Size = New System.Drawing.Size(94, 38)
        Me.cmdBtn1.TabIndex = 0
        Me.cmdBtn1.Text = ttdUc_Good
        Me.cmdBtn1.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame2.Controls.Add(Me.txtNowPlayingEdit)
        Me.Frame2.Controls.Add(Me.cmdRename)
        Me.Frame2.Controls.Add(Me.txtNowPlaying)
        Me.Frame2.ForeColor = System.Drawing.Color.Black
        Me.Frame2.Location = New System.Drawing.Point(10, 130)
        Me.Frame2.Margin = New System.Windows.Forms.Padding(2)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(544, 56)
        Me.Frame2.TabIndex = artBorder
        Me.Frame2.TabStop = False
        Me.Frame2.Text = " " & ttdUcPlaying & " "
        '
        'txtNowPlayingEdit
        '
        Me.txtNowPlayingEdit.AcceptsReturn = True
        Me.txtNowPlayingEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNowPlayingEdit.BackColor = System.Drawing.SystemColors.Window
        Me.txtNowPlayingEdit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNowPlayingEdit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNowPlayingEdit.ForeColor = System.Drawing.Color.Black
        Me.txtNowPlayingEdit.Location = New System.Drawing.Point(11, 25)
        Me.txtNowPlayingEdit.MaxLength = 0
        Me.txtNowPlayingEdit.Name = "txtNowPlayingEdit"
        Me.txtNowPlayingEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNowPlayingEdit.Size = New System.Drawing.Size(410, 20)
        Me.txtNowPlayingEdit.TabIndex = 0
        '
        'cmdRename
        '
        Me.cmdRename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRename.BackColor = System.Drawing.SystemColors.Window
        Me.cmdRename.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRename.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRename.Location = New System.Drawing.Point(427, 17)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRename.Size = New System.Drawing.Size(110, 33)
        Me.cmdRename.TabIndex = 1
        Me.cmdRename.Text = ttdUc_Rename
        Me.cmdRename.UseVisualStyleBackColor = False
        '
        'txtNowPlaying
        '
        Me.txtNowPlaying.AcceptsReturn = True
        Me.txtNowPlaying.BackColor = System.Drawing.SystemColors.Window
        Me.txtNowPlaying.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNowPlaying.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNowPlaying.ForeColor = System.Drawing.Color.Black
        Me.txtNowPlaying.Location = New System.Drawing.Point(10, 25)
        Me.txtNowPlaying.MaxLength = 0
        Me.txtNowPlaying.Name = "txtNowPlaying"
        Me.txtNowPlaying.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNowPlaying.Size = New System.Drawing.Size(tryMoveDelay, 20)
        Me.txtNowPlaying.TabIndex = 2
        Me.txtNowPlaying.TabStop = False
        Me.txtNowPlaying.Visible = False
        '
        'Frame1
        '
        Me.Frame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame1.Controls.Add(Me.txtPath)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.ForeColor = System.Drawing.Color.Black
        Me.Frame1.Location = New System.Drawing.Point(10, 10)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(772, 56)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        Me.Frame1.Text = " " & ttdUcMedia_SourFolder & "   " & ttdUcBrowseDropOrPastePathHere & " "
        '
        'txtPath
        '
        Me.txtPath.AcceptsReturn = True
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtPath.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPath.ForeColor = System.Drawing.Color.Black
        Me.txtPath.Location = New System.Drawing.Point(146, 25)
        Me.txtPath.MaxLength = 0
        Me.txtPath.Name = "txtPath"
        Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPath.Size = New System.Drawing.Size(616, 20)
        Me.txtPath.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(10, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(117, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = " " & ttdUcReadInFolder & "  "
        '
        'Frame3
        '
        Me.Frame3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame3.Controls.Add(Me.File1)
        Me.Frame3.ForeColor = System.Drawing.Color.Black
        Me.Frame3.Location = New System.Drawing.Point(562, 189)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(437, 249)
        Me.Frame3.TabIndex = 14
        Me.Frame3.TabStop = False
        '
        'File1
        '
        Me.File1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.File1.BackColor = System.Drawing.SystemColors.Window
        Me.File1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.File1.Cursor = System.Windows.Forms.Cursors.Default
        Me.File1.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.File1.ForeColor = System.Drawing.Color.Black
        Me.File1.FormattingEnabled = True
        Me.File1.Location = New System.Drawing.Point(11, 23)
        Me.File1.Margin = New System.Windows.Forms.Padding(2)
        Me.File1.Name = "File1"
        Me.File1.Pattern = "*.*"
        Me.File1.Size = New System.Drawing.Size(416, tryMoveDelay)
        Me.File1.TabIndex = 0
        Me.ToolTip3.SetToolTip(Me.File1, ttdUcFoldersOrFilesHere)
        '
        'cmdPrevFold
        '
        Me.cmdPrevFold.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrevFold.BackColor = System.Drawing.SystemColors.Window
        Me.cmdPrevFold.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevFold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrevFold.Location = New System.Drawing.Point(916, 19)
        Me.cmdPrevFold.Name = "cmdPrevFold"
        Me.cmdPrevFold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevFold.Size = New System.Drawing.Size(42, 47)
        Me.cmdPrevFold.TabIndex = 8
        Me.cmdPrevFold.Text = "<"
        Me.cmdPrevFold.UseVisualStyleBackColor = False
        '
        'cmdNextFold
        '
        Me.cmdNextFold.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNextFold.BackColor = System.Drawing.SystemColors.Window
        Me.cmdNextFold.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNextFold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNextFold.Location = New System.Drawing.Point(957, 19)
        Me.cmdNextFold.Name = "cmdNextFold"
        Me.cmdNextFold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNextFold.Size = New System.Drawing.Size(42, 47)
        Me.cmdNextFold.TabIndex = 9
        Me.cmdNextFold.Text = ">"
        Me.cmdNextFold.UseVisualStyleBackColor = False
        '
        'cmdBrowseFolderOut
        '
        Me.cmdBrowseFolderOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseFolderOut.BackColor = System.Drawing.SystemColors.Window
        Me.cmdBrowseFolderOut.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseFolderOut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseFolderOut.Location = New System.Drawing.Point(787, 79)
        Me.cmdBrowseFolderOut.Name = "cmdBrowseFolderOut"
        Me.cmdBrowseFolderOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseFolderOut.Size = New System.Drawing.Size(126, 47)
        Me.cmdBrowseFolderOut.TabIndex = 7
        Me.cmdBrowseFolderOut.Text = ttdUcBrowse_Folder
        Me.cmdBrowseFolderOut.UseVisualStyleBackColor = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Window
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Location = New System.Drawing.Point(787, 19)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowse.Size = New System.Drawing.Size(126, 47)
        Me.cmdBrowse.TabIndex = 4
        Me.cmdBrowse.Text = ttdUc_BrowseMedia
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'cmdSetButtons
        '
        Me.cmdSetButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetButtons.BackColor = System.Drawing.SystemColors.Window
        Me.cmdSetButtons.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetButtons.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetButtons.Location = New System.Drawing.Point(945, 79)
        Me.cmdSetButtons.Name = "cmdSetButtons"
        Me.cmdSetButtons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetButtons.Size = New System.Drawing.Size(32, 47)
        Me.cmdSetButtons.TabIndex = 11
        Me.cmdSetButtons.Text = "☼"
        Me.cmdSetButtons.UseVisualStyleBackColor = False
        '
        'WindowsMediaPlayer1
        '
        Me.WindowsMediaPlayer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.WindowsMediaPlayer1.Enabled = True
        Me.WindowsMediaPlayer1.Location = New System.Drawing.Point(10, 198)
        Me.WindowsMediaPlayer1.Name = "WindowsMediaPlayer1"
        Me.WindowsMediaPlayer1.OcxState = CType(resources.GetObject("WindowsMediaPlayer1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.WindowsMediaPlayer1.Size = New System.Drawing.Size(544, 306)
        Me.WindowsMediaPlayer1.TabIndex = 20
        '
        'cmdMenu
        '
        Me.cmdMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMenu.BackColor = System.Drawing.SystemColors.Window
        Me.cmdMenu.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMenu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMenu.Location = New System.Drawing.Point(916, 79)
        Me.cmdMenu.Name = "cmdMenu"
        Me.cmdMenu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMenu.Size = New System.Drawing.Size(30, 47)
        Me.cmdMenu.TabIndex = 10
        Me.cmdMenu.Text = "↓"
        Me.cmdMenu.UseVisualStyleBackColor = False
        '
        'Image3
        '
        Me.Image3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Image3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image3.Enabled = False
        Me.Image3.Location = New System.Drawing.Point(10, 198)
        Me.Image3.Name = "Image3"
        Me.Image3.Size = New System.Drawing.Size(544, 306)
        Me.Image3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image3.TabIndex = 24
        Me.Image3.TabStop = False
        Me.Image3.Visible = False
        '
        'Image4
        '
        Me.Image4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Image4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image4.Enabled = False
        Me.Image4.Image = CType(resources.GetObject("Image4.Image"), System.Drawing.Image)
        Me.Image4.Location = New System.Drawing.Point(10, 198)
        Me.Image4.Name = "Image4"
        Me.Image4.Size = New System.Drawing.Size(544, 244)
        Me.Image4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image4.TabIndex = 25
        Me.Image4.TabStop = False
        Me.Image4.Visible = False
        '
        'Image5
        '
        Me.Image5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Image5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image5.Enabled = False
        Me.Image5.Image = CType(resources.GetObject("Image5.Image"), System.Drawing.Image)
        Me.Image5.Location = New System.Drawing.Point(10, 198)
        Me.Image5.Name = "Image5"
        Me.Image5.Size = New System.Drawing.Size(544, 244)
        Me.Image5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image5.TabIndex = 26
        Me.Image5.TabStop = False
        Me.Image5.Visible = False
        '
        'Frame5
        '
        Me.Frame5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame5.Controls.Add(Me.Option5)
        Me.Frame5.Controls.Add(Me.Option4)
        Me.Frame5.Controls.Add(Me.Option3)
        Me.Frame5.Controls.Add(Me.Option2)
        Me.Frame5.Controls.Add(Me.Option1)
        Me.Frame5.ForeColor = System.Drawing.Color.Black
        Me.Frame5.Location = New System.Drawing.Point(562, 130)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(437, 56)
        Me.Frame5.TabIndex = 0
        Me.Frame5.TabStop = False
        Me.Frame5.Text = " " & ttdUcMediaType & " "
        '
        'Option5
        '
        Me.Option5.AutoSize = True
        Me.Option5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option5.ForeColor = System.Drawing.Color.Black
        Me.Option5.Location = New System.Drawing.Point(346, 22)
        Me.Option5.Name = "Option5"
        Me.Option5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option5.Size = New System.Drawing.Size(68, 24)
        Me.Option5.TabIndex = 5
        Me.Option5.TabStop = True
        Me.Option5.Text = ttdUcP_ages
        Me.Option5.UseVisualStyleBackColor = False
        '
        'Option4
        '
        Me.Option4.AutoSize = True
        Me.Option4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option4.ForeColor = System.Drawing.Color.Black
        Me.Option4.Location = New System.Drawing.Point(274, 22)
        Me.Option4.Name = "Option4"
        Me.Option4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option4.Size = New System.Drawing.Size(wmpHeightInArtMode, 24)
        Me.Option4.TabIndex = 4
        Me.Option4.TabStop = True
        Me.Option4.Text = ttdUc_Pdfs
        Me.Option4.UseVisualStyleBackColor = False
        '
        'Option3
        '
        Me.Option3.AutoSize = True
        Me.Option3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option3.ForeColor = System.Drawing.Color.Black
        Me.Option3.Location = New System.Drawing.Point(186, 22)
        Me.Option3.Name = "Option3"
        Me.Option3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option3.Size = New System.Drawing.Size(78, 24)
        Me.Option3.TabIndex = 3
        Me.Option3.TabStop = True
        Me.Option3.Text = ttdUc_Images
        Me.Option3.UseVisualStyleBackColor = False
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option2.ForeColor = System.Drawing.Color.Black
        Me.Option2.Location = New System.Drawing.Point(101, 22)
        Me.Option2.Name = "Option2"
        Me.Option2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option2.Size = New System.Drawing.Size(75, 24)
        Me.Option2.TabIndex = 2
        Me.Option2.TabStop = True
        Me.Option2.Text = ttdUc_Videos
        Me.Option2.UseVisualStyleBackColor = False
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option1.ForeColor = System.Drawing.Color.Black
        Me.Option1.Location = New System.Drawing.Point(17, 22)
        Me.Option1.Name = "Option1"
        Me.Option1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option1.Size = New System.Drawing.Size(74, 24)
        Me.Option1.TabIndex = 1
        Me.Option1.TabStop = True
        Me.Option1.Text = ttdUc_Musics
        Me.Option1.UseVisualStyleBackColor = False
        '
        'ToolTip2
        '
        Me.ToolTip2.AutomaticDelay = 1
        Me.ToolTip2.AutoPopDelay = 5000
        Me.ToolTip2.InitialDelay = 1
        Me.ToolTip2.ReshowDelay = 0
        '
        'ToolTip3
        '
        Me.ToolTip3.AutoPopDelay = 2000
        Me.ToolTip3.InitialDelay = updateMediaCurTimeDelay
        Me.ToolTip3.ReshowDelay = 100
        Me.ToolTip3.ToolTipTitle = ttdUcDragAndDrop
        '
        'PanelForPDF
        '
        Me.PanelForPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelForPDF.BackgroundImage = CType(resources.GetObject("PanelForPDF.BackgroundImage"), System.Drawing.Image)
        Me.PanelForPDF.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PanelForPDF.Location = New System.Drawing.Point(0, 188)
        Me.PanelForPDF.Name = "PanelForPDF"
        Me.PanelForPDF.Size = New System.Drawing.Size(564, 326)
        Me.PanelForPDF.TabIndex = 28
        '
        'PanelForBrowser
        '
        Me.PanelForBrowser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelForBrowser.BackgroundImage = CType(resources.GetObject("PanelForBrowser.BackgroundImage"), System.Drawing.Image)
        Me.PanelForBrowser.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PanelForBrowser.Location = New System.Drawing.Point(10, 198)
        Me.PanelForBrowser.Name = "PanelForBrowser"
        Me.PanelForBrowser.Size = New System.Drawing.Size(544, 306)
        Me.PanelForBrowser.TabIndex = 29
        '
        'cmdSizeMode
        '
        Me.cmdSizeMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSizeMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmdSizeMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSizeMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSizeMode.Location = New System.Drawing.Point(977, 79)
        Me.cmdSizeMode.Name = "cmdSizeMode"
        Me.cmdSizeMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSizeMode.Size = New System.Drawing.Size(22, 47)
        Me.cmdSizeMode.TabIndex = 12
        Me.cmdSizeMode.Text = "□"
        Me.cmdSizeMode.UseVisualStyleBackColor = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1009, 514)
        Me.Controls.Add(Me.cmdNextFold)
        Me.Controls.Add(Me.cmdPrevFold)
        Me.Controls.Add(Me.cmdSetButtons)
        Me.Controls.Add(Me.cmdBrowseFolderOut)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.cmdSizeMode)
        Me.Controls.Add(Me.cmdMenu)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.WindowsMediaPlayer1)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me.Image2)
        Me.Controls.Add(Me.Image3)
        Me.Controls.Add(Me.Image4)
        Me.Controls.Add(Me.Image5)
        Me.Controls.Add(Me.PanelForPDF)
        Me.Controls.Add(Me.PanelForBrowser)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(32, 32)
        Me.MinimumSize = New System.Drawing.Size(910, 432)
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = " Easy Media Selection ! "
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        CType(Me.WindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
