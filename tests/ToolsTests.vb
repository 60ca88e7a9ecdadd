Imports System.Reflection
Imports System.Windows.Forms
Imports EasyMediaSelection

''' <summary>
''' The batch tool windows, each run with its own options on a folder made for it, with the
''' closing message turned off.
''' </summary>
<Collection("app")>
Public Class ToolsTests
    Private ReadOnly app As AppFixture

    Public Sub New(app As AppFixture)
        Me.app = app
    End Sub

    ''' <summary>
    ''' Creates the folder under the fixture's root. CreateDirectory does nothing if the folder is
    ''' already there, so files from an earlier run can still be inside it.
    ''' </summary>
    Private Function newFolder(name As String) As String
        Dim dir = Path.Combine(app.Root, name)
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' Lists every file under dir, including subfolders, as a path relative to dir with forward
    ''' slashes, sorted ordinally so the expected arrays are fixed. For example, dir\sub\a.mp3
    ''' becomes "sub/a.mp3". The +1 drops the separator after dir, so dir must not end with one.
    ''' </summary>
    Private Function files(dir As String) As String()
        Return Directory.GetFiles(dir, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(dir.Length + 1).Replace("\", "/")).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray
    End Function

    ''' <summary>
    ''' Reads the tool's private lastReportFile field by reflection, so a test can open the report a
    ''' run wrote or check that no new report appeared.
    ''' </summary>
    Private Shared Function lastReport(tool As Form) As String
        Return CStr(tool.GetType.GetField("lastReportFile", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(tool))
    End Function

    <Fact>
    Public Sub OrganizeNamesRenamesFilesFromTheirTagsAndResolvesClashes()
        Dim dir = newFolder("org")
        ' Both files get the same tags, so both map to the same new name and the second must be
        ' given a clash suffix.
        MediaTagsTests.writeMp3(Path.Combine(dir, "x.mp3"), "Blue", "Ann", "One")
        MediaTagsTests.writeMp3(Path.Combine(dir, "y.mp3"), "Blue", "Ann", "One")
        ' The text file has no tags and music-only is on, so it must keep its name.
        File.WriteAllText(Path.Combine(dir, "keep.txt"), "text")
        Dim tool = CType(app.Field("frmOrgMedia"), FormOrgNames)
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", dir)
            app.Key(Keys.Control Or Keys.O)
            app.Run(Sub()
                        tool.CheckBoxFiles.Checked = True
                        tool.CheckBoxMusicOnly.Checked = True
                        tool.CheckBoxTagsNames.Checked = True
                        tool.TextBoxTagsNames.Text = "PT"
                        tool.CheckBoxReport.Checked = False
                        tool.CheckBoxPreviewOnly.Checked = False
                        tool.CheckBoxNoMessage.Checked = True
                        tool.ButtonApply.PerformClick()
                    End Sub)
            app.Settle()
            ' The sort is ordinal, so "Ann - Blue (2).mp3" comes before "Ann - Blue.mp3": a space
            ' (0x20) sorts below a dot (0x2E).
            Assert.Equal({"Ann - Blue (2).mp3", "Ann - Blue.mp3", "keep.txt"}, files(dir))
        Finally
            ' Closes the tool and points the input path back at the music folder, so later tests
            ' in the shared "app" collection start from the same state.
            app.Run(Sub() tool.Close())
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
        End Try
    End Sub

    <Fact>
    Public Sub FindDuplicatesReportsExactlyTheDuplicatesAndMovesThemAside()
        Dim dir = newFolder("dups")
        Directory.CreateDirectory(Path.Combine(dir, "sub"))
        Dim a = MediaTagsTests.writeMp3(Path.Combine(dir, "a.mp3"), "A", "P", "L")
        ' The copy goes into a subfolder and takes the original's write time, so size, time and
        ' name all match and the pair counts as a duplicate.
        File.Copy(a, Path.Combine(dir, "sub", "a.mp3"))
        File.SetLastWriteTimeUtc(Path.Combine(dir, "sub", "a.mp3"), File.GetLastWriteTimeUtc(a))
        ' Only the title differs from a.mp3, and the report must not name b.mp3.
        MediaTagsTests.writeMp3(Path.Combine(dir, "b.mp3"), "Bee", "P", "L")
        Dim tool = CType(app.Field("frmFindDups"), FormFindDups)
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", dir)
            app.Key(Keys.Control Or Keys.K)
            ' The preview pass runs first and must only write a report. The second pass then acts
            ' on the files.
            For Each preview In {True, False}
                app.Run(Sub()
                            tool.CheckBoxFolders.Checked = False
                            tool.CheckBoxFiles.Checked = True
                            tool.CheckBoxSameSizeTimeName.Checked = True
                            tool.CheckBoxSameSizeTime.Checked = False
                            tool.CheckBoxSameSizeName.Checked = False
                            tool.CheckBoxSameNameOnly.Checked = False
                            tool.CheckBoxSubFolders.Checked = True
                            tool.CheckBoxReport.Checked = True
                            tool.CheckBoxOverwrite.Checked = True
                            tool.CheckBoxNoMessage.Checked = True
                            tool.CheckBoxPreview.Checked = preview
                            tool.ButtonProcess.PerformClick()
                        End Sub)
                app.Settle()
                If preview Then
                    Dim report = File.ReadAllText(lastReport(tool))
                    ' Carriage returns are removed so the check for the subfolder line passes with
                    ' either CRLF or LF line ends.
                    Assert.Contains(Path.Combine(dir, "sub") & vbLf, report.Replace(vbCr, ""))
                    Assert.Contains("| a.mp3", report)
                    Assert.DoesNotContain("b.mp3", report)
                    ' Preview must leave all three files where they were.
                    Assert.Equal({"a.mp3", "b.mp3", "sub/a.mp3"}, files(dir))
                End If
            Next
            ' After the real pass, three files remain: b.mp3, one copy of a.mp3 still in place,
            ' and the other moved into a folder whose name contains "=".
            Dim after = files(dir)
            Assert.Equal(3, after.Length)
            Assert.Contains("b.mp3", after)
            Assert.Equal(1, after.Count(Function(f) f = "a.mp3" OrElse f = "sub/a.mp3"))
            Assert.Single(after.Where(Function(f) f.Contains("=") AndAlso f.EndsWith("/a.mp3")))
        Finally
            app.Run(Sub() tool.Close())
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
        End Try
    End Sub

    <Fact>
    Public Sub SimilarNamesLeaveOutCopyWordsButTwoNamesOfCopyWordsAloneDiffer()
        ' The private shared comparer is called directly by reflection, with no window involved.
        Dim similar = GetType(Form1).GetMethod("areSimilarTextsDups", BindingFlags.Static Or BindingFlags.NonPublic)
        ' Case and the copy word are both ignored here, so these names match.
        Assert.True(CBool(similar.Invoke(Nothing, {"Holiday - copy", "holiday"})))
        ' Once the copy word is removed, the parts left ("Photos" and "Music") differ, so these
        ' names must not match.
        Assert.False(CBool(similar.Invoke(Nothing, {"Photos copy", "Music copy"})))
    End Sub

    <Fact>
    Public Sub SynchronizeCopiesWhatIsMissingAndDeletesWhatIsOnlyInTheDestination()
        Dim src = newFolder("sync-in")
        Dim dst = newFolder("sync-out")
        Directory.CreateDirectory(Path.Combine(src, "sub"))
        MediaTagsTests.writeMp3(Path.Combine(src, "a.mp3"), "A", "P", "L")
        MediaTagsTests.writeMp3(Path.Combine(src, "sub", "b.mp3"), "B", "P", "L")
        ' This file exists only in the destination, so the delete option must remove it.
        MediaTagsTests.writeMp3(Path.Combine(dst, "z.mp3"), "Zed only here", "P", "L")
        Dim tool = CType(app.Field("frmMatchPaths"), FormMatchPaths)
        Try
            app.Drop("txtPath", "dropPathIn_DragDrop", src)
            ' The destination folder option is turned on before the output path is dropped.
            app.Run(Sub() app.Form.chkUseDestFolder.CheckState = CheckState.Checked)
            app.Drop("txtFolderOut", "dropPathOut_DragDrop", dst)
            app.Key(Keys.Control Or Keys.J)
            app.Run(Sub()
                        tool.CheckBoxDelDiffOut.Checked = True
                        tool.CheckBoxReport.Checked = False
                        tool.CheckBoxNoMessage.Checked = True
                        tool.CheckBoxPreview.Checked = False
                        tool.ButtonProcess.PerformClick()
                    End Sub)
            app.Settle()
            ' The destination must mirror the source, including the subfolder, with z.mp3 gone,
            ' and the source must be untouched.
            Assert.Equal({"a.mp3", "sub/b.mp3"}, files(dst))
            Assert.Equal({"a.mp3", "sub/b.mp3"}, files(src))
        Finally
            app.Run(Sub() tool.Close())
            app.Run(Sub() app.Form.chkUseDestFolder.CheckState = CheckState.Unchecked)
            app.Drop("txtPath", "dropPathIn_DragDrop", app.Music)
        End Try
    End Sub

    <Fact>
    Public Sub FindDuplicatesRefusesADateBoundInAWrongForm()
        Dim tool = CType(app.Field("frmFindDups"), FormFindDups)
        ' The message count and report path are recorded first, so only what this run adds is
        ' checked.
        Dim seen As Integer = app.Messages.Count
        Dim report As String = lastReport(tool)
        Try
            app.Key(Keys.Control Or Keys.K)
            app.Run(Sub()
                        tool.CheckBoxFiles.Checked = True
                        tool.CheckBoxDateBounds.Checked = True
                        ' Month 13 makes the lower bound an invalid date, and the empty upper
                        ' bound leaves only one value to be rejected.
                        tool.TextBoxDateMin.Text = "2021-13"
                        tool.TextBoxDateMax.Text = ""
                        tool.ButtonProcess.PerformClick()
                    End Sub)
            ' The test waits a fixed time instead of settling, then expects exactly one new
            ' message naming the bad text.
            Threading.Thread.Sleep(600)
            Assert.Contains("2021-13", app.Messages.Skip(seen).Single)
            ' An unchanged report path shows that no processing ran after the refusal.
            Assert.Equal(report, lastReport(tool))
        Finally
            app.Run(Sub()
                        ' The date bounds are cleared so the shared tool does not reject later
                        ' runs.
                        tool.CheckBoxDateBounds.Checked = False
                        tool.Close()
                    End Sub)
        End Try
    End Sub
End Class
