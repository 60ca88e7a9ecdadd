Imports System.Windows.Forms

<Collection("app")>
Public Class SortingTests
    Private ReadOnly app As AppFixture

    Public Sub New(app As AppFixture)
        Me.app = app
    End Sub

    ''' <summary>
    ''' Creates a folder of songs under the fixture root, makes it the source by a drop, and returns
    ''' its path.
    ''' </summary>
    Private Function newFolder(name As String, ParamArray songs() As String) As String
        Dim dir = Path.Combine(app.Root, name)
        Directory.CreateDirectory(dir)
        For Each s In songs
            MediaTagsTests.writeMp3(Path.Combine(dir, s & ".mp3"), s, "P", "L")
        Next
        app.Drop("txtPath", "dropPathIn_DragDrop", dir)
        Return dir
    End Function

    Private Function selected() As String
        Return app.Run(Function() app.Form.txtNowPlaying.Text)
    End Function

    <Fact>
    Public Sub TheFirstButtonMovesTheFileIntoItsWordsFolderAndUndoTakesItBack()
        Try
            Dim dir = newFolder("sort-move", "a", "b", "c")
            ' The folder the first button moves into is named by the button's caption with the
            ' ampersand removed, so Keep&ers would give Keepers.
            Dim good = Path.Combine(dir, CStr(app.Run(Function() app.Form.cmdBtn1.Text)).Replace("&", ""))
            Directory.CreateDirectory(good)
            ' A b.mp3 already in that folder makes the second move collide with an existing name.
            File.WriteAllText(Path.Combine(good, "b.mp3"), "already there")
            Assert.Equal("a.mp3", selected())
            app.Run(Sub() app.Form.cmdBtn1.PerformClick())
            Assert.True(File.Exists(Path.Combine(good, "a.mp3")))
            ' After a.mp3 moves out, the listing shrinks and the selection passes to the next
            ' file, b.mp3.
            Assert.Equal({"b.mp3", "c.mp3"}, app.Items())
            Assert.Equal("b.mp3", selected())
            ' A name that is taken gets a new one; nothing is overwritten.
            app.Run(Sub() app.Form.cmdBtn1.PerformClick())
            Assert.Equal("already there", File.ReadAllText(Path.Combine(good, "b.mp3")))
            Assert.True(File.Exists(Path.Combine(good, "b (2).mp3")))
            ' Two undos reverse both moves. Afterwards the target folder must hold only its
            ' original b.mp3, so the b (2).mp3 copy went back as b.mp3 in the source folder.
            app.Run(Sub() app.Form.cmdUndo.PerformClick())
            app.Settle()
            app.Run(Sub() app.Form.cmdUndo.PerformClick())
            app.Settle()
            Assert.True(File.Exists(Path.Combine(dir, "a.mp3")))
            Assert.True(File.Exists(Path.Combine(dir, "b.mp3")))
            Assert.Equal({"b.mp3"}, Directory.GetFiles(good).Select(Function(f) Path.GetFileName(f)).ToArray)
        Finally
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
        End Try
    End Sub

    <Fact>
    Public Sub UndoingACopyIntoTheDestinationRootKeepsThatFolder()
        Dim dest = Path.Combine(app.Root, "sort-dest")
        Directory.CreateDirectory(dest)
        ' The process mode is kept as an object so the Finally can press Ctrl+F1 until Equals
        ' finds it again.
        Dim mode0 = app.Field("processMode")
        Try
            app.Run(Sub() app.Form.chkUseDestFolder.CheckState = CheckState.Checked)
            app.Drop("txtFolderOut", "dropPathOut_DragDrop", dest)
            app.Run(Sub() app.Form.File1.SelectedIndex = 0)
            ' One Ctrl+F1 must reach mode 1 from the starting mode. Ctrl+Insert then processes the
            ' first file, a.mp3, into the destination root.
            app.Key(Keys.Control Or Keys.F1)
            Assert.Equal(1, CInt(app.Field("processMode")))
            app.Key(Keys.Control Or Keys.Insert)
            app.Settle()
            Assert.True(File.Exists(Path.Combine(dest, "a.mp3")))
            app.Run(Sub() app.Form.cmdUndo.PerformClick())
            app.Settle()
            Assert.False(File.Exists(Path.Combine(dest, "a.mp3")))
            ' Undo removes the copied file, but the destination root itself must still exist.
            Assert.True(Directory.Exists(dest))
        Finally
            While Not Equals(app.Field("processMode"), mode0)
                app.Key(Keys.Control Or Keys.F1)
            End While
            app.Run(Sub() app.Form.chkUseDestFolder.CheckState = CheckState.Unchecked)
        End Try
    End Sub

    <Fact>
    Public Sub RenameKeepsTheExtensionAndRefusesANameThatExists()
        Try
            Dim dir = newFolder("sort-rename", "a", "b")
            ' Typing b, a name already used by b.mp3, must leave a.mp3 unrenamed and record a
            ' message. A free name then gets the .mp3 extension added.
            app.Run(Sub() app.Form.txtNowPlayingEdit.Text = "b")
            app.Run(Sub() app.Form.cmdRename.PerformClick())
            Assert.True(File.Exists(Path.Combine(dir, "a.mp3")))
            Assert.NotEmpty(app.Messages)
            app.Run(Sub() app.Form.txtNowPlayingEdit.Text = "first song")
            app.Run(Sub() app.Form.cmdRename.PerformClick())
            Assert.Equal({"b.mp3", "first song.mp3"}, Directory.GetFiles(dir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray)
        Finally
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
        End Try
    End Sub

    <Fact>
    Public Sub ClassifyingImagesAs3DRenamesThemAndShiftRenamesThemBack()
        Try
            Dim dir = Path.Combine(app.Root, "sort-3d")
            Directory.CreateDirectory(dir)
            Using bmp As New Drawing.Bitmap(8, 8)
                bmp.Save(Path.Combine(dir, "a.jpg"), Drawing.Imaging.ImageFormat.Jpeg)
                bmp.Save(Path.Combine(dir, "b.png"), Drawing.Imaging.ImageFormat.Png)
            End Using
            app.Drop("txtPath", "dropPathIn_DragDrop", dir)
            ' As processMediaTo3D hands it on after Yes, then after Shift+Yes (+8).
            For Each run In {(1, "a.jpe b.pns"), (1 + 8, "a.jpg b.png")}
                Dim procPars As New EasyMediaSelection.parsFileProc With {.actionType = run.Item1, .fromFullName = dir, .toFullName = dir}
                app.Call0("bkwRenameMedia_DoWork", Nothing, New System.ComponentModel.DoWorkEventArgs(procPars))
                Assert.Equal(run.Item2, String.Join(" ", Directory.GetFiles(dir).Select(AddressOf Path.GetFileName).OrderBy(Function(f) f)))
            Next
        Finally
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
        End Try
    End Sub

    <Fact>
    Public Sub TheDeleteKeySendsTheFileToTheTrash()
        Try
            ' A GUID in the first name keeps the trashed file from meeting one left by an earlier
            ' run. The selected name is read before the key, since the file then leaves the
            ' listing.
            Dim dir = newFolder("sort-delete", "gone" & Guid.NewGuid.ToString("N"), "zz")
            Dim name = selected()
            app.Key(Keys.Delete)
            Assert.False(File.Exists(Path.Combine(dir, name)))
            ' The trashed copy is looked for in the files folder of a Trash folder under the local
            ' application data folder, the freedesktop layout. It is then removed so copies do not
            ' pile up.
            Dim trash = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Trash", "files", name)
            Assert.True(File.Exists(trash))
            File.Delete(trash)
        Finally
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
        End Try
    End Sub
End Class
