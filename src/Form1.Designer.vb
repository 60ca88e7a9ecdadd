Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdSetButtons As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseFolderOut As System.Windows.Forms.Button
    Friend WithEvents chkUseDestFolder As System.Windows.Forms.CheckBox
    Friend WithEvents txtFolderOut As System.Windows.Forms.TextBox
    Friend WithEvents Frame6 As EasyMediaSelection.GroupBoxB
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents Frame5 As EasyMediaSelection.GroupBoxB
    Friend WithEvents cmdUndo As System.Windows.Forms.Button
    Friend WithEvents cmdBtn4 As System.Windows.Forms.Button
    Friend WithEvents cmdBtn1 As System.Windows.Forms.Button
    Friend WithEvents cmdBtn2 As System.Windows.Forms.Button
    Friend WithEvents cmdBtn3 As System.Windows.Forms.Button
    Friend WithEvents Frame4 As EasyMediaSelection.GroupBoxB
    Friend WithEvents File1 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Friend WithEvents Frame3 As EasyMediaSelection.GroupBoxB
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents cmdMenu As System.Windows.Forms.Button
    Friend WithEvents txtNowPlayingEdit As System.Windows.Forms.TextBox
    Friend WithEvents cmdRename As System.Windows.Forms.Button
    Friend WithEvents txtNowPlaying As System.Windows.Forms.TextBox
    Friend WithEvents Frame2 As EasyMediaSelection.GroupBoxB
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Frame1 As EasyMediaSelection.GroupBoxB
    Friend WithEvents Image1 As System.Windows.Forms.PictureBox
    Friend WithEvents Image2 As System.Windows.Forms.PictureBox
    Friend WithEvents Image3 As System.Windows.Forms.PictureBox
End Class
