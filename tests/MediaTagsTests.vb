Imports EasyMediaSelection.MediaTags

Public Class MediaTagsTests

    ''' <summary>
    ''' Builds an ID3v2.3 text frame: the four-letter id, a big-endian size, two zero flag bytes and
    ''' a zero encoding byte, then the text. The size counts the encoding byte, so a 9-character
    ''' title gives size 10.
    ''' </summary>
    Private Shared Function id3Frame(id As String, text As String) As Byte()
        Dim body As Byte() = System.Text.Encoding.GetEncoding(28591).GetBytes(text)
        Dim size As Integer = body.Length + 1
        Dim res As New List(Of Byte)(System.Text.Encoding.ASCII.GetBytes(id))
        res.AddRange({CByte(size >> 24), CByte((size >> 16) And 255), CByte((size >> 8) And 255), CByte(size And 255), 0, 0, 0})
        res.AddRange(body)
        Return res.ToArray
    End Function

    ''' <summary>
    ''' Writes a small MP3 with title, artist and album frames plus 64 zero bytes of padding. It
    ''' returns the path it was given, so callers can use the call inline.
    ''' </summary>
    Friend Shared Function writeMp3(path As String, title As String, artist As String, album As String) As String
        Dim frames As New List(Of Byte)
        frames.AddRange(id3Frame("TIT2", title))
        frames.AddRange(id3Frame("TPE1", artist))
        frames.AddRange(id3Frame("TALB", album))
        frames.AddRange(New Byte(63) {})
        Dim size As Integer = frames.Count
        Dim data As New List(Of Byte)(System.Text.Encoding.ASCII.GetBytes("ID3"))
        ' The tag size is written as four 7-bit groups. For the test's three frames (20, 22 and 22
        ' bytes) plus 64 of padding the size is 128, written as 0, 0, 1, 0.
        data.AddRange({3, 0, 0, CByte((size >> 21) And 127), CByte((size >> 14) And 127), CByte((size >> 7) And 127), CByte(size And 127)})
        data.AddRange(frames)
        ' MPEG-1 Layer III, 128 kbit/s, 44.1 kHz frames after the tag.
        For i = 1 To 3
            data.AddRange({255, 251, 144, 100})
            data.AddRange(New Byte(413) {})
        Next
        File.WriteAllBytes(path, data.ToArray)
        Return path
    End Function

    <Fact>
    Public Sub ReadsTitleArtistAndAlbumFromAnId3v2Tag()
        ' A GUID in the name keeps repeated runs from sharing a file, and the Finally deletes it
        ' even when an assert fails.
        Dim mp3 = writeMp3(Path.Combine(Path.GetTempPath(), "ems-tag-" & Guid.NewGuid.ToString("N") & ".mp3"), "Blue Song", "The Players", "First Album")
        Try
            Dim tag As New MediaTag(0)
            GetMediaTags(mp3, tag)
            Assert.Equal("Blue Song", tag.strTitle)
            Assert.Equal("The Players", tag.strPerformer)
            Assert.Equal("First Album", tag.strAlbum)
        Finally
            File.Delete(mp3)
        End Try
    End Sub


    <Fact>
    Public Sub ReadsFlacCommentsFromTheLastBlockWithFieldNamesInAnyCase()
        ' This is the Vorbis comment body: a zero vendor length, then the entry count 2, both as
        ' little-endian 32-bit numbers, followed by each entry's length and UTF-8 text, 50 bytes
        ' in all.
        Dim comment As New List(Of Byte)({0, 0, 0, 0, 2, 0, 0, 0})
        ' The lower-case title and the second = in its value check two things: that field names
        ' match in any case, and that only the first = splits the name from the value.
        For Each c In {"title=Blue=Green", "Artist=The Players"}
            comment.AddRange(BitConverter.GetBytes(c.Length))
            comment.AddRange(System.Text.Encoding.UTF8.GetBytes(c))
        Next
        Dim data As New List(Of Byte)(System.Text.Encoding.ASCII.GetBytes("fLaC"))
        ' The first block, STREAMINFO, is not the last block and is 34 bytes long, given as a
        ' 24-bit length.
        data.AddRange({0, 0, 0, 34})
        data.AddRange(New Byte(33) {})
        ' The comment is the last metadata block, so its type byte carries the last-block bit.
        data.AddRange({&H84, 0, 0, CByte(comment.Count)})
        data.AddRange(comment)
        data.AddRange(New Byte(511) {})
        Dim flac = Path.Combine(Path.GetTempPath(), "ems-tag-" & Guid.NewGuid.ToString("N") & ".flac")
        File.WriteAllBytes(flac, data.ToArray)
        Try
            Dim tag As New MediaTag(0)
            GetMediaTags(flac, tag)
            Assert.Equal("Blue=Green", tag.strTitle)
            Assert.Equal("The Players", tag.strPerformer)
        Finally
            File.Delete(flac)
        End Try
    End Sub
End Class
