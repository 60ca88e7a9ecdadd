''' <summary>
''' The 3D on/off warning over each half of the screen; Form1 sets its colour, size, place and text.
''' </summary>
Friend Class LabelWarning
    Inherits Label

    Public Sub New()
        AutoSize = False
        TextAlign = ContentAlignment.MiddleCenter
        ForeColor = Color.White
        Font = New Font(Font.FontFamily, Form1.fontSizeLabelWarning, FontStyle.Bold)
        Visible = False
    End Sub
End Class
