Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

<Collection("app")>
Public Class DisplayTests
    Private ReadOnly app As AppFixture

    Public Sub New(app As AppFixture)
        Me.app = app
    End Sub

    Private Shared Function jpeg(c As Color) As Byte()
        Using bmp As New Bitmap(40, 30), g = Graphics.FromImage(bmp), ms As New MemoryStream
            g.Clear(c)
            bmp.Save(ms, ImageFormat.Jpeg)
            Return ms.ToArray
        End Using
    End Function

    Private Sub selectFile(name As String)
        Dim i = Array.IndexOf(app.Items(), name)
        Assert.True(i >= 0, name)
        app.Run(Sub() app.Form.File1.SelectedIndex = i)
    End Sub

    <Fact>
    Public Sub ImagesAndBothHalvesOfAnMpoAreShown()
        Dim dir = Path.Combine(app.Root, "images")
        Directory.CreateDirectory(dir)
        File.Copy(Path.Combine(app.Music, "photo.png"), Path.Combine(dir, "photo.png"))
        File.WriteAllBytes(Path.Combine(dir, "pair.mpo"), jpeg(Color.Red).Concat(jpeg(Color.Blue)).ToArray)
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", Path.Combine(dir, "photo.png"))
            Assert.Equal("i", CStr(app.Field("operMode")))
            Assert.NotNull(app.Run(Function() app.Form.Image1.Image))
            selectFile("pair.mpo")
            Dim left = CType(app.Field("mpoLeftImage"), Bitmap), right = CType(app.Field("mpoRightImage"), Bitmap)
            Assert.True(app.Run(Function() left.GetPixel(20, 15).R > 200 AndAlso right.GetPixel(20, 15).B > 200))
            Assert.NotNull(app.Run(Function() app.Form.Image1.Image))
        Finally
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
            app.Run(Sub() app.Form.Option1.Checked = True)
        End Try
    End Sub

    <Fact>
    Public Sub TextsShowInTheTextBoxAndPagesInTheWebViewer()
        Dim dir = Path.Combine(app.Root, "pages")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "a.txt"), "plain words")
        File.WriteAllText(Path.Combine(dir, "b.html"), "<html><body>a page</body></html>")
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", Path.Combine(dir, "a.txt"))
            Assert.Equal("b", CStr(app.Field("operMode")))
            Dim box = CType(app.Field("TextBox1"), TextBoxBase)
            Assert.Equal("plain words", app.Run(Function() box.Text))
            selectFile("b.html")
            Dim edge = CType(app.Field("WebViewEdge"), Control), ie = CType(app.Field("WebViewIe"), WebBrowser)
            Dim shown = app.Run(Function() If(edge.Visible, CType(edge, Object).Source, ie.Url))
            Assert.Equal(Path.Combine(dir, "b.html"), CType(shown, Uri).LocalPath)
        Finally
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
            app.Run(Sub() app.Form.Option1.Checked = True)
        End Try
    End Sub

    <Fact>
    Public Sub MusicIsLoadedIntoThePlayerWithItsTagsAndThePlayButtonPausesIt()
        selectFile("b.mp3")
        Dim player = app.Run(Function() app.Form.WindowsMediaPlayer1)
        Assert.Equal(Path.Combine(app.Music, "b.mp3"), app.Run(Function() player.URL))
        Assert.Contains("Song b", app.Run(Function() CType(app.Field("ArtLabel"), Label).Text))
        Dim before = app.Run(Function() player.playState)
        Dim play = app.Field("ToolBarPlay")
        app.Run(Sub() CType(play, Object).PerformClick())
        Assert.NotEqual(before, app.Run(Function() player.playState))
    End Sub

    <Fact>
    Public Sub AnMpoShowsAsAStereoPairInFullScreenAndF9SwapsTheViews()
        Dim dir = Path.Combine(app.Root, "stereo")
        Directory.CreateDirectory(dir)
        File.WriteAllBytes(Path.Combine(dir, "pair.mpo"), jpeg(Color.Red).Concat(jpeg(Color.Blue)).ToArray)
        Dim box = CType(app.Field("pictureBoxStereo"), PictureBox)
        Dim halves = Function() app.Run(Function()
                                            Dim bmp = CType(box.Image, Bitmap)
                                            Return {bmp.GetPixel(bmp.Width \ 4, bmp.Height \ 2), bmp.GetPixel(3 * bmp.Width \ 4, bmp.Height \ 2)}
                                        End Function)
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", Path.Combine(dir, "pair.mpo"))
            If Not CBool(app.Field("modeOnlyMedia3D")) Then app.Call0("toggleMode3D")
            If Not CBool(app.Field("mode3DImage")) Then app.Call0("toggleMode3DImage")
            Do While CInt(app.Field("fullScreenMode")) < 3
                app.Key(Keys.F11)
            Loop
            Dim shown = halves()
            Assert.True(shown(0).R > 200 AndAlso shown(1).B > 200)
            app.Key(Keys.F9)
            shown = halves()
            Assert.True(shown(0).B > 200 AndAlso shown(1).R > 200)
            app.Key(Keys.F9)
        Finally
            Do While CInt(app.Field("fullScreenMode")) > 0
                app.Key(Keys.F11)
            Loop
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
            app.Run(Sub() app.Form.Option1.Checked = True)
        End Try
    End Sub
End Class
