Imports System.Windows.Forms

<Collection("app")>
Public Class BrowsingTests
    Private ReadOnly app As AppFixture

    Public Sub New(app As AppFixture)
        Me.app = app
    End Sub

    <Fact>
    Public Sub ChoosingAMediaTypeListsOnlyThatTypesFiles()
        Try
            app.Run(Sub() app.Form.Option3.Checked = True)
            Assert.Equal({"photo.png"}, app.Items())
            app.Run(Sub() app.Form.Option2.Checked = True)
            Assert.Equal({"clip.mp4"}, app.Items())
        Finally
            app.Run(Sub() app.Form.Option1.Checked = True)
        End Try
        Assert.Equal({"a.mp3", "b.mp3", "c.mp3"}, app.Items())
    End Sub
End Class
