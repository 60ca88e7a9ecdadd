<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutBox
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutBox))
        Me.PictureLogo = New System.Windows.Forms.PictureBox()
        Me.LabelProductName = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.LabelCopyright = New System.Windows.Forms.Label()
        Me.LabelCompanyName = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.LinkLabelFAQs = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelDonate = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelHome = New System.Windows.Forms.LinkLabel()
        Me.LabelDescription = New System.Windows.Forms.Label()
        CType(Me.PictureLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureLogo
        '
        Me.PictureLogo.ErrorImage = Nothing
        Me.PictureLogo.Image = CType(resources.GetObject("PictureLogo.Image"), System.Drawing.Image)
        Me.PictureLogo.InitialImage = Nothing
        Me.PictureLogo.Location = New System.Drawing.Point(70, 45)
        Me.PictureLogo.Name = "PictureLogo"
        Me.PictureLogo.Size = New System.Drawing.Size(225, 225)
        Me.PictureLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureLogo.TabIndex = 0
        Me.PictureLogo.TabStop = False
        '
        'LabelProductName
        '
        Me.LabelProductName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelProductName.Location = New System.Drawing.Point(320, 40)
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.Size = New System.Drawing.Size(295, 25)
        Me.LabelProductName.TabIndex = 4
        Me.LabelProductName.Text = "Product Name"
        Me.LabelProductName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelVersion
        '
        Me.LabelVersion.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelVersion.Location = New System.Drawing.Point(320, 70)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(295, 25)
        Me.LabelVersion.TabIndex = 5
        Me.LabelVersion.Text = "Version"
        Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelCopyright
        '
        Me.LabelCopyright.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCopyright.Location = New System.Drawing.Point(320, 130)
        Me.LabelCopyright.Name = "LabelCopyright"
        Me.LabelCopyright.Size = New System.Drawing.Size(295, 25)
        Me.LabelCopyright.TabIndex = 7
        Me.LabelCopyright.Text = "Copyright"
        Me.LabelCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelCompanyName
        '
        Me.LabelCompanyName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCompanyName.Location = New System.Drawing.Point(320, 100)
        Me.LabelCompanyName.Name = "LabelCompanyName"
        Me.LabelCompanyName.Size = New System.Drawing.Size(295, 25)
        Me.LabelCompanyName.TabIndex = 6
        Me.LabelCompanyName.Text = "Company Name"
        Me.LabelCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Location = New System.Drawing.Point(510, 307)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(110, 40)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&Ok"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'LinkLabelFAQs
        '
        Me.LinkLabelFAQs.AutoSize = True
        Me.LinkLabelFAQs.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelFAQs.Location = New System.Drawing.Point(78, 315)
        Me.LinkLabelFAQs.Name = "LinkLabelFAQs"
        Me.LinkLabelFAQs.Size = New System.Drawing.Size(42, 20)
        Me.LinkLabelFAQs.TabIndex = 1
        Me.LinkLabelFAQs.TabStop = True
        Me.LinkLabelFAQs.Text = "FAQs"
        '
        'LinkLabelDonate
        '
        Me.LinkLabelDonate.AutoSize = True
        Me.LinkLabelDonate.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelDonate.Location = New System.Drawing.Point(378, 315)
        Me.LinkLabelDonate.Name = "LinkLabelDonate"
        Me.LinkLabelDonate.Size = New System.Drawing.Size(78, 20)
        Me.LinkLabelDonate.TabIndex = 3
        Me.LinkLabelDonate.TabStop = True
        Me.LinkLabelDonate.Text = "Donate  ♥"
        '
        'LinkLabelHome
        '
        Me.LinkLabelHome.AutoSize = True
        Me.LinkLabelHome.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelHome.Location = New System.Drawing.Point(185, 315)
        Me.LinkLabelHome.Name = "LinkLabelHome"
        Me.LinkLabelHome.Size = New System.Drawing.Size(131, 20)
        Me.LinkLabelHome.TabIndex = 2
        Me.LinkLabelHome.TabStop = True
        Me.LinkLabelHome.Text = "Easy Apps && Tools"
        Me.LinkLabelHome.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelDescription
        '
        Me.LabelDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescription.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.LabelDescription.Location = New System.Drawing.Point(320, 172)
        Me.LabelDescription.Name = "LabelDescription"
        Me.LabelDescription.Size = New System.Drawing.Size(295, 115)
        Me.LabelDescription.TabIndex = 8
        Me.LabelDescription.Text = "Description"
        Me.LabelDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AboutBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(647, 371)
        Me.Controls.Add(Me.LabelDescription)
        Me.Controls.Add(Me.LinkLabelDonate)
        Me.Controls.Add(Me.LinkLabelHome)
        Me.Controls.Add(Me.LinkLabelFAQs)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.LabelCompanyName)
        Me.Controls.Add(Me.LabelCopyright)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelProductName)
        Me.Controls.Add(Me.PictureLogo)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        CType(Me.PictureLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureLogo As PictureBox
    Friend WithEvents LabelProductName As Label
    Friend WithEvents LabelVersion As Label
    Friend WithEvents LabelCopyright As Label
    Friend WithEvents LabelCompanyName As Label
    Friend WithEvents OKButton As Button
    Friend WithEvents LinkLabelFAQs As LinkLabel
    Friend WithEvents LinkLabelDonate As LinkLabel
    Friend WithEvents LinkLabelHome As LinkLabel
    Friend WithEvents LabelDescription As Label
End Class
