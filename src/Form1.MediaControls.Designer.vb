Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Image4 As PictureBox
    Friend WithEvents Image5 As PictureBox
    Friend WithEvents WindowsMediaPlayer1 As AxWMPLib.AxWindowsMediaPlayer
End Class
