''' <summary>
''' The album-art text: the tags shown in place of the art picture.
''' </summary>
Friend Class LabelTags
    Inherits Label

    Public Sub New()
        AutoSize = False
        TextAlign = ContentAlignment.MiddleCenter
        Padding = New Padding(10)
    End Sub
End Class
