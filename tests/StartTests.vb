Imports System.Windows.Forms

<Collection("app")>
Public Class StartTests
    Private ReadOnly app As AppFixture

    Public Sub New(app As AppFixture)
        Me.app = app
    End Sub

    <Fact>
    Public Sub TheMainWindowListsTheMusicOfTheSourceFolderWithItsCaptions()
        Assert.Equal({"a.mp3", "b.mp3", "c.mp3"}, app.Items())
        Dim frame3 As String = app.Run(Function() app.Form.Frame3.Text)
        Assert.Contains("3", frame3)
        Assert.All(app.Run(Function() {app.Form.cmdBtn1.Text, app.Form.Frame1.Text, app.Form.Option1.Text, app.Form.cmdRename.Text}), Sub(t) Assert.False(String.IsNullOrWhiteSpace(t)))
    End Sub
End Class
