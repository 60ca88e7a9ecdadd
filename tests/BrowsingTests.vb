Imports System.Windows.Forms

<Collection("app")>
Public Class BrowsingTests
    Private ReadOnly app As AppFixture

    Public Sub New(app As AppFixture)
        Me.app = app
    End Sub

    <Fact>
    Public Sub ChoosingAMediaTypeListsOnlyThatTypesFiles()
        ' Each media-type option narrows the music folder's listing to that type's files. The
        ' Finally puts Option1 back even when an assert fails. The last assert checks that this
        ' restores the three songs the other tests in the collection expect.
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

    <Fact>
    Public Sub ATypedLetterLeavesTheListAsItIsAndEachWheelNotchStepsOneFile()
        Dim list = app.Form.File1
        app.Run(Sub() list.SelectedIndex = 0)
        ' A key as the list's window gets it: the form's key preview, then the list itself.
        Dim wndProc = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        app.Run(Sub() wndProc.Invoke(list, {Message.Create(list.Handle, &H100, New IntPtr(Keys.C), IntPtr.Zero)}))
        ' Starting on a.mp3 at index 0 makes the outcome traceable. A list box that jumped on
        ' typing would land on c.mp3, so index 0 after the C key shows the key was not taken as a
        ' search.
        Assert.Equal(0, app.Run(Function() list.SelectedIndex))
        Dim onWheel = GetType(Control).GetMethod("OnMouseWheel", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        ' A delta of -120 is one notch down, which moves the selection from a.mp3 at index 0 to
        ' b.mp3 at index 1. The now-playing box follows the selection.
        app.Run(Sub() onWheel.Invoke(list, {New HandledMouseEventArgs(MouseButtons.None, 0, 0, 0, -120)}))
        Assert.Equal("b.mp3", app.Run(Function() app.Form.txtNowPlaying.Text))
        ' A delta of 360 is three notches up from index 1. The target, -2, is held at the top, so
        ' index 0 is expected rather than a wrap to the end of the list.
        app.Run(Sub() onWheel.Invoke(list, {New HandledMouseEventArgs(MouseButtons.None, 0, 0, 0, 360)}))
        Assert.Equal(0, app.Run(Function() list.SelectedIndex))
    End Sub

    <Fact>
    Public Sub TheFolderKeysStepThroughTheFoldersOfTheSourceTree()
        ' The tree has two subfolders, a and b, each holding one song, so each folder step can be
        ' checked by the single file it lists.
        Dim tree = Path.Combine(app.Root, "tree")
        For Each n In {"a", "b"}
            Directory.CreateDirectory(Path.Combine(tree, n))
            MediaTagsTests.writeMp3(Path.Combine(tree, n, n & ".mp3"), n, "P", "L")
        Next
        Try
            ' Once the tree root is the source, F6 moves into the first subfolder and then into
            ' the next, and F5 steps back to a. The Finally drops the music folder back as the
            ' source for the other tests.
            app.Drop("txtPath", "dropPathIn_DragDrop", tree)
            app.Key(Keys.F6)
            Assert.Equal(Path.Combine(tree, "a"), CStr(app.Field("folderInPath")))
            Assert.Equal({"a.mp3"}, app.Items())
            app.Key(Keys.F6)
            Assert.Equal({"b.mp3"}, app.Items())
            app.Key(Keys.F5)
            Assert.Equal(Path.Combine(tree, "a"), CStr(app.Field("folderInPath")))
        Finally
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
        End Try
    End Sub

    <Fact>
    Public Sub TheLeafKeysVisitAFolderWhoseSiblingStartsWithItsName()
        Dim tree = Path.Combine(app.Root, "leaves")
        ' The folder names y and y b are chosen so that one begins with the other. The two
        ' Alt+Right presses must still reach y and then y b, in that order.
        For Each n In {"y", "y b"}
            Directory.CreateDirectory(Path.Combine(tree, n))
            MediaTagsTests.writeMp3(Path.Combine(tree, n, "s.mp3"), n, "P", "L")
        Next
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", tree)
            app.Key(Keys.Alt Or Keys.Right)
            Assert.Equal(Path.Combine(tree, "y"), CStr(app.Field("folderInPath")))
            app.Key(Keys.Alt Or Keys.Right)
            Assert.Equal(Path.Combine(tree, "y b"), CStr(app.Field("folderInPath")))
        Finally
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
        End Try
    End Sub

    <Fact>
    Public Sub AFileCountTypedInThePlayerMenuIsTakenWhenTheMenuClosedFirst()
        ' The count box sits two menu levels down, inside the flow item's xfiles submenu, and is
        ' looked up by item name.
        Dim menu = CType(app.Field("cmdsPlayer"), ContextMenuStrip)
        Dim xfiles = app.Run(Function() CType(CType(menu.Items("flow"), ToolStripMenuItem).DropDownItems("xfiles"), ToolStripMenuItem))
        Dim box = app.Run(Function() xfiles.DropDownItems("flowxfiles"))
        ' The starting count is kept so the Finally can type it back and leave the box again,
        ' restoring both the field and the caption.
        Dim count0 = CInt(app.Field("playInFolder"))
        Try
            ' Enter in the box hides the menu before the box loses the focus.
            app.Run(Sub() box.Text = CStr(count0 + 4))
            ' Calling the leave handler directly stands for the box losing the focus after the
            ' menu has already closed. The count must still be taken, and shown at the start of
            ' the xfiles caption followed by a space.
            app.Call0("cmdsMedia_TextBoxLeave", box, EventArgs.Empty)
            Assert.Equal(count0 + 4, CInt(app.Field("playInFolder")))
            Assert.StartsWith((count0 + 4) & " ", app.Run(Function() xfiles.Text))
        Finally
            app.Run(Sub() box.Text = CStr(count0))
            app.Call0("cmdsMedia_TextBoxLeave", box, EventArgs.Empty)
        End Try
    End Sub

    <Fact>
    Public Sub ThePlayFlowKeysCycleThroughTheModesAndTheListCaptionFollows()
        Dim mode0 = CInt(app.Field("playMode"))
        Dim caption0 = app.Run(Function() app.Form.Frame3.Text)
        app.Key(Keys.Shift Or Keys.Right)
        ' Shift+Right moves to the next of five modes and wraps, so mode 4 goes to 0. Shift+Left
        ' must land back on the starting mode and restore its caption exactly.
        Assert.Equal((mode0 + 1) Mod 5, CInt(app.Field("playMode")))
        Assert.NotEqual(caption0, app.Run(Function() app.Form.Frame3.Text))
        app.Key(Keys.Shift Or Keys.Left)
        Assert.Equal(mode0, CInt(app.Field("playMode")))
        Assert.Equal(caption0, app.Run(Function() app.Form.Frame3.Text))
    End Sub

    <Fact>
    Public Sub APathTypedIntoTheSourceBoxIsTakenWhenTheBoxIsLeft()
        ' The typed folder holds one song, t.mp3, so taking the path is confirmed by the list
        ' showing only that file.
        Dim dir = Path.Combine(app.Root, "typed")
        Directory.CreateDirectory(dir)
        MediaTagsTests.writeMp3(Path.Combine(dir, "t.mp3"), "T", "P", "L")
        ' The new folder makes the folder watcher rescan the tree; that rescan ends first.
        Threading.Thread.Sleep(500)
        app.Settle()
        Try
            ' Enter in the box only moves the focus on; leaving the box takes the path. Focus is not
            ' dependable without a window manager, so the box is left by its handler.
            app.Run(Sub() app.Form.txtPath.Text = dir)
            app.Call0("txtPath_Leave", app.Form.txtPath, EventArgs.Empty)
            Assert.Equal({"t.mp3"}, app.Items())
        Finally
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
        End Try
    End Sub
End Class
