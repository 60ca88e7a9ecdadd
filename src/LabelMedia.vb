''' <summary>
''' The media-details overlay in full screen and mini mode; Form1 sets its place, font and text.
''' </summary>
Friend Class LabelMedia
    Inherits Label

    Public Sub New()
        AutoSize = True
        BackColor = Color.Black
        ForeColor = Color.White
        Visible = False
    End Sub
End Class
