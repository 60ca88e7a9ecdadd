Imports System.Windows.Forms

<Collection("app")>
Public Class TreeTests
    Private ReadOnly app As AppFixture

    Public Sub New(app As AppFixture)
        Me.app = app
    End Sub

    ''' <summary>
    ''' Returns the item texts of the named ListView, read inside app.Run.
    ''' </summary>
    Private Function rows(listName As String) As String()
        Dim list = CType(app.Field(listName), ListView)
        Return app.Run(Function() list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
    End Function

    <Fact>
    Public Sub TheTreeWindowShowsTheFolderTreeAndItsFilesAndMatchesThemWithTheDestination()
        Dim dst = Path.Combine(app.Root, "tree-out")
        Directory.CreateDirectory(dst)
        ' The destination gets a copy of b.mp3 with the same write time, so it has a file that can
        ' be matched with the source.
        File.Copy(Path.Combine(app.Music, "b.mp3"), Path.Combine(dst, "b.mp3"))
        File.SetLastWriteTimeUtc(Path.Combine(dst, "b.mp3"), File.GetLastWriteTimeUtc(Path.Combine(app.Music, "b.mp3")))
        Dim tree = CType(app.Field("FormFoldersTree"), Form)
        Try
            ' The same shortcut is pressed again in Finally to put the tree window back.
            app.Key(Keys.Control Or Keys.T)
            Assert.True(app.Run(Function() tree.Visible))
            app.Run(Sub() CType(app.Field("chkTreeShowFiles"), CheckBox).CheckState = CheckState.Checked)
            ' The music folder's files are expected to be listed as "a", "b" and "c".
            Assert.Equal({"a", "b", "c"}, rows("treeFilesListIn"))
            Assert.NotEqual(0, app.Run(Function() CType(app.Field("foldersTree"), TreeView).Nodes.Count))
            app.Run(Sub() app.Form.chkUseDestFolder.CheckState = CheckState.Checked)
            app.Drop("txtFolderOut", "dropPathOut_DragDrop", dst)
            app.Run(Sub() CType(app.Field("chkMatch"), CheckBox).CheckState = CheckState.Checked)
            Dim inRows = rows("treeFilesListIn"), outRows = rows("treeFilesListOut")
            ' With matching on, both lists have the same number of rows and b sits on the same row
            ' in each, even though the destination holds only b.mp3.
            Assert.Equal(inRows.Length, outRows.Length)
            Assert.Equal(Array.IndexOf(inRows, "b"), Array.IndexOf(outRows, "b"))
        Finally
            ' The match, destination and window settings are undone in this order so later tests
            ' see the defaults.
            app.Run(Sub() CType(app.Field("chkMatch"), CheckBox).CheckState = CheckState.Unchecked)
            app.Run(Sub() app.Form.chkUseDestFolder.CheckState = CheckState.Unchecked)
            app.Key(Keys.Control Or Keys.T)
        End Try
    End Sub

    <Fact>
    Public Sub TheHtmlSnapshotWritesTheFolderStructureWithItsFiles()
        Dim dir = Path.Combine(app.Root, "snap")
        Directory.CreateDirectory(Path.Combine(dir, "inner"))
        MediaTagsTests.writeMp3(Path.Combine(dir, "inner", "deep.mp3"), "D", "P", "L")
        ' The snapshot is written into the folder itself, so exactly one .htm file is expected
        ' there, named after the folder.
        app.Call0("folderImageToFile", dir, True, True, False, False, True, False)
        Dim page = Directory.GetFiles(dir, "*.htm").Single
        Assert.StartsWith("snap - ", Path.GetFileName(page))
        Dim html = File.ReadAllText(page)
        Assert.Contains("inner", html)
        Assert.Contains("deep.mp3", html)
    End Sub
End Class
