Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

<Collection("app")>
Public Class DisplayTests
    Private ReadOnly app As AppFixture

    Public Sub New(app As AppFixture)
        Me.app = app
    End Sub

    ''' <summary>
    ''' Builds a 40 by 30 JPEG filled with one colour. Two of these joined end to end make the MPO
    ''' files below, one colour per view, so each view can be told apart by a single pixel.
    ''' </summary>
    Private Shared Function jpeg(c As Color) As Byte()
        Using bmp As New Bitmap(40, 30), g = Graphics.FromImage(bmp), ms As New MemoryStream
            g.Clear(c)
            bmp.Save(ms, ImageFormat.Jpeg)
            Return ms.ToArray
        End Using
    End Function

    ''' <summary>
    ''' Selects a file of the current listing by name. The test fails, with that name as its
    ''' message, when the file is not listed.
    ''' </summary>
    Private Sub selectFile(name As String)
        Dim i = Array.IndexOf(app.Items(), name)
        Assert.True(i >= 0, name)
        app.Run(Sub() app.Form.File1.SelectedIndex = i)
    End Sub

    <Fact>
    Public Sub ImagesAndBothHalvesOfAnMpoAreShown()
        Dim dir = Path.Combine(app.Root, "images")
        Directory.CreateDirectory(dir)
        ' The folder mixes a plain image with an MPO. Dropping the image makes this folder the
        ' source, so the MPO can then be selected from the same listing.
        File.Copy(Path.Combine(app.Music, "photo.png"), Path.Combine(dir, "photo.png"))
        File.WriteAllBytes(Path.Combine(dir, "pair.mpo"), jpeg(Color.Red).Concat(jpeg(Color.Blue)).ToArray)
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", Path.Combine(dir, "photo.png"))
            Assert.Equal("i", CStr(app.Field("operMode")))
            Assert.NotNull(app.Run(Function() app.Form.Image1.Image))
            selectFile("pair.mpo")
            Dim left = CType(app.Field("mpoLeftImage"), Bitmap), right = CType(app.Field("mpoRightImage"), Bitmap)
            ' Pixel 20,15 is the middle of each 40 by 30 view. A high red in the left image and a
            ' high blue in the right shows the two JPEGs were split in file order.
            Assert.True(app.Run(Function() left.GetPixel(20, 15).R > 200 AndAlso right.GetPixel(20, 15).B > 200))
            Assert.NotNull(app.Run(Function() app.Form.Image1.Image))
        Finally
            ' Restoring the music folder and the first media option leaves the listing the other
            ' tests expect.
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
            app.Run(Sub() app.Form.Option1.Checked = True)
        End Try
    End Sub

    <Fact>
    Public Sub TextsShowInTheTextBoxAndPagesInTheWebViewer()
        Dim dir = Path.Combine(app.Root, "pages")
        Directory.CreateDirectory(dir)
        ' Two texts and a page: a.txt is edited, c.txt is only looked at, and b.html goes to
        ' whichever web viewer is visible.
        File.WriteAllText(Path.Combine(dir, "a.txt"), "plain words")
        File.WriteAllText(Path.Combine(dir, "c.txt"), "more words")
        File.WriteAllText(Path.Combine(dir, "b.html"), "<html><body>a page</body></html>")
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", Path.Combine(dir, "a.txt"))
            Assert.Equal("b", CStr(app.Field("operMode")))
            Dim box = CType(app.Field("TextBox1"), TextBoxBase)
            Assert.Equal("plain words", app.Run(Function() box.Text))
            ' An edit is offered for saving when the next file is shown, and refused; that file, only
            ' looked at, is not offered again.
            app.Run(Sub() box.Modified = True)
            ' The message count before the switch is the baseline. It must rise by one for the
            ' edited a.txt, and not again when the unchanged c.txt is left.
            Dim seen As Integer = app.Messages.Count
            selectFile("c.txt")
            Threading.Thread.Sleep(600)
            Assert.Equal(seen + 1, app.Messages.Count)
            selectFile("a.txt")
            Threading.Thread.Sleep(600)
            Assert.Equal(seen + 1, app.Messages.Count)
            selectFile("b.html")
            Dim edge = CType(app.Field("WebViewEdge"), Control), ie = CType(app.Field("WebViewIe"), WebBrowser)
            ' The Edge viewer is held as a Control, so its Source is read late-bound through
            ' Object. Either way, the shown address must point at b.html on disk.
            Dim shown = app.Run(Function() If(edge.Visible, CType(edge, Object).Source, ie.Url))
            Assert.Equal(Path.Combine(dir, "b.html"), CType(shown, Uri).LocalPath)
        Finally
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
            app.Run(Sub() app.Form.Option1.Checked = True)
        End Try
    End Sub

    <Fact>
    Public Sub FindSelectsEachMatchCountsThemAllAndReplaceChangesTheFoundOne()
        Dim dir = Path.Combine(app.Root, "find")
        Directory.CreateDirectory(dir)
        ' In "hello world, hello world" the first world starts at index 6 and is 5 long, and the
        ' second starts at 19. The two Find Next clicks must select these in turn.
        File.WriteAllText(Path.Combine(dir, "f.txt"), "hello world, hello world")
        Dim box = CType(app.Field("TextBox1"), RichTextBox)
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", Path.Combine(dir, "f.txt"))
            app.Call0("toggleFindReplace", 2)
            app.Run(Sub() CType(app.Field("findText"), TextBox).Text = "world")
            app.Run(Sub() CType(app.Field("textFindNextButton"), Button).PerformClick())
            Assert.Equal({6, 5}, app.Run(Function() {box.SelectionStart, box.SelectionLength}))
            app.Run(Sub() CType(app.Field("textFindNextButton"), Button).PerformClick())
            Assert.Equal(19, app.Run(Function() box.SelectionStart))
            ' Checking findAll counts every match into its label, here 2. It is unchecked again so
            ' that Replace Next works on the current selection only.
            app.Run(Sub() CType(app.Field("findAll"), CheckBox).Checked = True)
            Assert.Equal("2", app.Run(Function() CType(app.Field("findAllLabel"), Label).Text))
            app.Run(Sub() CType(app.Field("findAll"), CheckBox).Checked = False)
            app.Run(Sub() CType(app.Field("replaceText"), TextBox).Text = "earth")
            app.Run(Sub() CType(app.Field("textReplaceNextButton"), Button).PerformClick())
            ' Replace Next changes only the selected match at 19, so the first world stays.
            Assert.Equal("hello world, hello earth", app.Run(Function() box.Text))
        Finally
            ' Clearing Modified keeps the replaced text from raising a save offer when the music
            ' folder is shown again.
            app.Run(Sub() box.Modified = False)
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
            app.Run(Sub() app.Form.Option1.Checked = True)
        End Try
    End Sub

    <Fact>
    Public Sub ASideBySideJpsWithoutAResolutionShowsItsHalf()
        Dim dir = Path.Combine(app.Root, "jps")
        Directory.CreateDirectory(dir)
        Dim bytes As Byte()
        ' An 80 by 30 side-by-side JPS has halves 40 pixels wide, the width the shown image must
        ' have once 3D mode is on.
        Using bmp As New Bitmap(80, 30), ms As New MemoryStream
            bmp.Save(ms, ImageFormat.Jpeg)
            bytes = ms.ToArray
        End Using
        ' The JFIF header gives no unit and a density of 1 (an aspect ratio only).
        bytes(13) = 0 : bytes(14) = 0 : bytes(15) = 1 : bytes(16) = 0 : bytes(17) = 1
        File.WriteAllBytes(Path.Combine(dir, "pair.jps"), bytes)
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", Path.Combine(dir, "pair.jps"))
            ' 3D mode is switched on only when it is off, and the Finally switches it off only
            ' when it is on, so the test ends with the mode off.
            If Not CBool(app.Field("modeOnlyMedia3D")) Then app.Call0("toggleMode3D")
            Assert.Equal(40, app.Run(Function() app.Form.Image1.Image.Width))
        Finally
            If CBool(app.Field("modeOnlyMedia3D")) Then app.Call0("toggleMode3D")
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
            app.Run(Sub() app.Form.Option1.Checked = True)
        End Try
    End Sub

    <Fact>
    Public Sub MusicIsLoadedIntoThePlayerWithItsTagsAndThePlayButtonPausesIt()
        selectFile("b.mp3")
        Dim player = app.Run(Function() app.Form.WindowsMediaPlayer1)
        ' Selecting b.mp3 must load that file's path into the player and show its tags in the art
        ' label.
        Assert.Equal(Path.Combine(app.Music, "b.mp3"), app.Run(Function() player.URL))
        Assert.Contains("Song b", app.Run(Function() CType(app.Field("ArtLabel"), Label).Text))
        Dim before = app.Run(Function() player.playState)
        Dim play = app.Field("ToolBarPlay")
        ' The play button is clicked late-bound through Object. Only a change of playState is
        ' asserted, not which state it becomes.
        app.Run(Sub() CType(play, Object).PerformClick())
        Assert.NotEqual(before, app.Run(Function() player.playState))
    End Sub

    <Fact>
    Public Sub AnMpoShowsAsAStereoPairInFullScreenAndF9SwapsTheViews()
        Dim dir = Path.Combine(app.Root, "stereo")
        Directory.CreateDirectory(dir)
        File.WriteAllBytes(Path.Combine(dir, "pair.mpo"), jpeg(Color.Red).Concat(jpeg(Color.Blue)).ToArray)
        Dim box = CType(app.Field("pictureBoxStereo"), PictureBox)
        ' Reads two pixels of the stereo picture box, halfway down, at a quarter and at three
        ' quarters of the width: one inside each half of the shown pair.
        Dim halves = Function() app.Run(Function()
                                            Dim bmp = CType(box.Image, Bitmap)
                                            Return {bmp.GetPixel(bmp.Width \ 4, bmp.Height \ 2), bmp.GetPixel(3 * bmp.Width \ 4, bmp.Height \ 2)}
                                        End Function)
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", Path.Combine(dir, "pair.mpo"))
            If Not CBool(app.Field("modeOnlyMedia3D")) Then app.Call0("toggleMode3D")
            If Not CBool(app.Field("mode3DImage")) Then app.Call0("toggleMode3DImage")
            ' F11 steps through the full-screen modes. It is pressed until mode 3 or higher is
            ' reached, and the Finally presses it until the mode is back to 0.
            Do While CInt(app.Field("fullScreenMode")) < 3
                app.Key(Keys.F11)
            Loop
            Dim shown = halves()
            ' Red on the left and blue on the right matches the file order of the pair. After F9
            ' the colours must have traded sides, and the second F9 restores the order.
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
