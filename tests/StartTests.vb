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
        ' Frame3's caption must mention 3, the number of songs listed.
        Assert.Contains("3", frame3)
        Assert.All(app.Run(Function() {app.Form.cmdBtn1.Text, app.Form.Frame1.Text, app.Form.Option1.Text, app.Form.cmdRename.Text}), Sub(t) Assert.False(String.IsNullOrWhiteSpace(t)))
    End Sub

    <Fact>
    Public Sub TheAboutBoxOpensWithTheProgramsNameAndVersion()
        Dim about = app.Run(Function()
                                ' The About box is the My.Forms default instance. It is hidden,
                                ' not closed, when the test ends.
                                Dim f = EasyMediaSelection.My.MyProject.Forms.AboutBox
                                f.Show()
                                Return f
                            End Function)
        Try
            Assert.Equal("Easy Media Selection", app.Run(Function() about.LabelProductName.Text))
            Assert.Contains("1.0.0.0", app.Run(Function() about.LabelVersion.Text))
        Finally
            app.Run(Sub() about.Hide())
        End Try
    End Sub

    <Fact>
    Public Sub TheCommandLineNamesAFolderOrAMediaFileToOpen()
        Dim q As String = Chr(34)
        ' The array is the argument list, so the folder or file and its kind, as set by the
        ' method, are read back from args(1) and args(2). Quotes around a path are stripped, a
        ' bare song path is kind m, and a missing folder leaves args(1) empty.
        Dim args As Object() = {q & app.Music & q, "", ""}
        app.Call0("getFirstMediaFileOrFolderFromCmd", args)
        Assert.Equal({app.Music, "folder"}, {args(1), args(2)})
        Dim song = Path.Combine(app.Music, "b.mp3")
        args = {song, "", ""}
        app.Call0("getFirstMediaFileOrFolderFromCmd", args)
        Assert.Equal({song, "m"}, {args(1), args(2)})
        args = {q & Path.Combine(app.Root, "missing") & q, "", ""}
        app.Call0("getFirstMediaFileOrFolderFromCmd", args)
        Assert.Equal("", args(1))
    End Sub
End Class
