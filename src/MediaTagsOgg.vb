' Reads Ogg Vorbis audio properties and comment tags from the start of a stream. Ogg pages are
' read and their lacing segments rejoined into packets, including packets that continue across
' pages, until at least two complete packets are collected. A packet with type byte 1 supplies
' channels, sampling rate and bitrates, and one with type byte 3 supplies the tags and pictures.
' The values pass through module-level fields that each entry point resets, and any exception ends
' the read with the tag partly filled.
Imports System.Text
Module MediaTagsOgg
    ''' <summary>
    ''' Module-wide state filled by readStreamInfo and formatted at the end of GetMediaTagsOgg, so
    ''' reads running at once would share it.
    ''' </summary>
    Private isVBR As Boolean
    Private iSamplingFreq As Integer
    Private iBitRate As Integer
    Private iChannels As Integer
    ''' <summary>
    ''' Opens with ReadWrite sharing and ignores any failure, including the open itself.
    ''' </summary>
    Private Sub GetMediaTagsOgg(ByVal file As String, ByRef tag As MediaTags.MediaTag)
        isVBR = False : iSamplingFreq = 0 : iBitRate = 0 : iChannels = 0
        Try
            Dim inFile As IO.FileStream = IO.File.Open(file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            GetMediaTagsOgg(inFile, tag)
            inFile.Close() : inFile.Dispose()
        Catch
        End Try
    End Sub

    Friend Sub GetMediaTagsOgg(ByVal inFile As IO.FileStream, ByRef tag As MediaTags.MediaTag)
        isVBR = False : iSamplingFreq = 0 : iBitRate = 0 : iChannels = 0
        ' TagMajorVer stays 0 unless the header packets are collected and parsed, because a page
        ' without the OggS capture exits early.
        tag.TagMajorVer = 0
        Try
            Dim inFileBr As New IO.BinaryReader(inFile)
            Dim baHeaderFirstPage As New List(Of Byte())
            Dim baSegments As List(Of Byte()) = Nothing
            Dim addNext As Boolean = False
            Dim baSegmentsPrev() As Byte = {}
            Dim baSegmentsCurrent As Byte()
            Dim addNextInSeg As Boolean
            Dim readResult As Boolean

            ' Two complete packets are enough because only the identification and comment packets
            ' are parsed; later packets are never read.
            Do
                readResult = readOggPage(inFileBr, baSegments, addNextInSeg)
                If Not readResult Then Exit Sub

                ' When the previous page ended mid-packet, its held bytes are prepended to this
                ' page's first packet.
                If addNext Then
                    ' New Byte(n) has n + 1 elements, so the upper bound is the joined length
                    ' minus one.
                    baSegmentsCurrent = New Byte(baSegmentsPrev.Length + baSegments(0).Length - 1) {}
                    baSegmentsPrev.CopyTo(baSegmentsCurrent, 0)
                    baSegments(0).CopyTo(baSegmentsCurrent, baSegmentsPrev.Length)
                    ' If that joined packet is the only one on the page and it still continues, it
                    ' is held again. A packet spanning three pages grows this way until its last
                    ' part arrives.
                    If addNextInSeg AndAlso baSegments.Count = 1 Then
                        baSegmentsPrev = baSegmentsCurrent
                    Else
                        baHeaderFirstPage.Add(baSegmentsCurrent)
                        For i = 1 To baSegments.Count - 1
                            If addNextInSeg AndAlso i = baSegments.Count - 1 Then
                                baSegmentsPrev = baSegments(i)
                            Else
                                baHeaderFirstPage.Add(baSegments(i))
                            End If
                        Next
                    End If
                Else
                    ' Every packet except the last is complete; the last is held when addNextInSeg
                    ' shows it continues on the next page.
                    For i = 0 To baSegments.Count - 2
                        baHeaderFirstPage.Add(baSegments(i))
                    Next
                    If addNextInSeg Then
                        baSegmentsPrev = baSegments(baSegments.Count - 1)
                    Else
                        baHeaderFirstPage.Add(baSegments(baSegments.Count - 1))
                    End If
                End If

                addNext = addNextInSeg
                ' An empty array clears the held bytes, so nothing leaks into the next page's
                ' first packet.
                If Not addNext Then baSegmentsPrev = New Byte(-1) {}
            Loop While baHeaderFirstPage.Count < 2

            tag.lstPics = New List(Of MediaTags.TagPicture)
            For x = 0 To baHeaderFirstPage.Count - 1
                Dim bytPage As Byte() = baHeaderFirstPage(x)
                ' The first byte of each packet is its Vorbis packet type.
                Select Case bytPage(0)
                    Case 1 'stream info
                        readStreamInfo(bytPage)
                    Case 3 'comments
                        Dim cStream As New IO.MemoryStream(baHeaderFirstPage(x))
                        Dim cbr As New IO.BinaryReader(cStream)
                        readOggVorbisComment(cbr, tag)
                End Select
            Next

            ' TagMajorVer 50 marks Ogg Vorbis tags as read.
            tag.TagMajorVer = 50
            tag.TagMinorVer = New Byte(0) {}
            tag.strEncodeType = "Ogg Vorbis"

            ' Sampling rate uses floating division, e.g. 44100 gives "44.1 kHz", while bitrate
            ' truncates, e.g. 128000 gives "128 kbps".
            tag.strSamplingFreq = If(iSamplingFreq > 0, (iSamplingFreq / 1000).ToString & " kHz", "")
            tag.strBitRate = If(iBitRate > 0, (iBitRate \ 1000).ToString & " kbps", "")
            If isVBR Then tag.strBitRate &= " VBR"
            Select Case iChannels
                Case 0
                Case 1 : tag.strChannels = "Mono"
                Case 2 : tag.strChannels = "Stereo"
                Case Else : tag.strChannels = iChannels.ToString.Trim & "-Ch"
            End Select
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads one page: the 27-byte header, its lacing table, then the segment data grouped into
    ''' packets. Lacing values are summed until one is below 255, e.g. 255, 255, 10 gives one
    ''' 520-byte packet. Returns False only when the capture pattern is missing.
    ''' </summary>
    Private Function readOggPage(ByVal inFileBr As IO.BinaryReader,
                                 ByRef baSegments As List(Of Byte()),
                                 ByRef addNext As Boolean) As Boolean
        Dim readResult As Boolean = False
        Dim bytHeader As Byte() = inFileBr.ReadBytes(27)
        Dim bytSegmentCount As Byte
        Dim bytSegmentLength As Byte()
        Dim segLength As Integer
        Dim buffer As Byte()

        'first 4 bytes ogg indicator
        Dim sogg = Text.Encoding.Default.GetString(New Byte() {bytHeader(0), bytHeader(1), bytHeader(2), bytHeader(3)})
        ' The page does not start with "OggS", so it is not an Ogg page and the caller stops.
        If sogg <> "OggS" Then Return readResult

        'byte 26 - Page segments
        bytSegmentCount = bytHeader(26)
        bytSegmentLength = inFileBr.ReadBytes(bytSegmentCount)

        baSegments = New List(Of Byte())
        segLength = 0

        ' Segment bytes are read only when a packet closes; the running sum carries across
        ' 255-valued entries.
        For i = 0 To bytSegmentCount - 1
            segLength += bytSegmentLength(i)
            If bytSegmentLength(i) < 255 Then
                buffer = inFileBr.ReadBytes(segLength)
                baSegments.Add(buffer)
                segLength = 0
            End If
        Next

        ' A final lacing value of 255 means the packet continues on the next page, so its partial
        ' bytes are returned and addNext tells the caller to hold them.
        If bytSegmentCount > 0 AndAlso bytSegmentLength(bytSegmentCount - 1) = 255 Then
            buffer = inFileBr.ReadBytes(segLength)
            baSegments.Add(buffer)
            addNext = True
        Else
            addNext = False
        End If

        readResult = True
        Return readResult
    End Function

    Private Sub readStreamInfo(ByVal bytStreamInfo() As Byte)
        ' Bytes 1-6 must read "vorbis"; otherwise no stream values are set and they stay 0.
        Dim s As String = Text.Encoding.Default.GetString(bytStreamInfo, 1, 6)
        If s <> "vorbis" Then Exit Sub
        'Beginning packet type: 1 byte.
        'Codec identifier: Six bytes, always 'vorbis' in an ASCII encoding.
        iChannels = bytStreamInfo(11)
        ' Channels are at byte 11, then rate, maximum, nominal and minimum bitrates at 12, 16, 20
        ' and 24, read with BitConverter in the machine's byte order.
        iSamplingFreq = BitConverter.ToInt32(bytStreamInfo, 12)
        Dim maxBitrate As Integer = BitConverter.ToInt32(bytStreamInfo, 16)
        iBitRate = BitConverter.ToInt32(bytStreamInfo, 20)
        Dim minBitrate As Integer = BitConverter.ToInt32(bytStreamInfo, 24)
        ' Constant bitrate is reported only when the nominal rate is positive and equals both the
        ' maximum and the minimum. E.g. 128000 for all three is not VBR, while a maximum of 0 is
        ' VBR.
        isVBR = Not (iBitRate > 0 AndAlso iBitRate = maxBitrate) OrElse Not (iBitRate = minBitrate)
    End Sub

    ''' <summary>
    ''' Parses a comment packet: a 7-byte packet-type and "vorbis" prefix, a length-prefixed vendor
    ''' string, a comment count and then length-prefixed TAG=value comments.
    ''' </summary>
    Private Sub readOggVorbisComment(ByVal inFileBr As IO.BinaryReader, ByRef tag As MediaTags.MediaTag)
        'Beginning packet type: 1 byte.
        'Codec identifier: Six bytes, always 'vorbis' in an ASCII encoding.
        Dim buffer As Byte() = inFileBr.ReadBytes(7)
        Dim s As String = Text.Encoding.Default.GetString(buffer, 1, 6)
        If s <> "vorbis" Then Exit Sub
        'Vendor length: 32bit unsigned number. This is followed by an UTF-8 vendor string (not null terminated) with the specified length in bytes.
        Dim vendorLength As UInt32 = inFileBr.ReadUInt32()
        ' BinaryReader reads the lengths little-endian, and the vendor bytes are read only to move
        ' past them.
        Dim bytVendorBuffer As Byte() = inFileBr.ReadBytes(vendorLength)
        'User Comment List Length: 32bit number. This is followed by the length of each user comment.
        Dim userCommentListLength As UInt32 = inFileBr.ReadUInt32()
        'User Comment List: Comments, in this format: 'TAG=value'. These are UTF-8, and the tag is case-insensitive. 
        'Each user comment begins with a 32bit number of the comment length.
        'After the last comment a framing-bit-flag is set. See Header Framing on how to read the framing-bit-flag.
        'This means every comment must have a leading comment length, including the first one. 

        For ucmt As UInteger = 1 To userCommentListLength
            Dim userCommentLength As UInt32 = inFileBr.ReadUInt32()
            Dim userComment As String = MediaTagsFlac.readStringUTF8(inFileBr, userCommentLength)
            ' A count of 2 splits only at the first "=", so "TITLE=a=b" keeps "a=b" as the value.
            Dim userCommentSplit = userComment.Split(New Char() {"="c}, 2)
            ' Field names are matched case-insensitively through ToUpperInvariant.
            Select Case userCommentSplit(0).ToUpperInvariant()
                Case "TITLE"
                    tag.strTitle = userCommentSplit(1)
                Case "ARTIST"
                    tag.strPerformer = userCommentSplit(1)
                Case "ALBUM ARTIST"
                    tag.strPerformer2 = userCommentSplit(1)
                Case "ALBUM"
                    tag.strAlbum = userCommentSplit(1)
                Case "DATE"
                    tag.strYear = userCommentSplit(1)
                Case "TRACKNUMBER"
                    tag.strTrack = userCommentSplit(1)
                Case "GENRE"
                    tag.strGenre = userCommentSplit(1)
                Case "METADATA_BLOCK_PICTURE"
                    ' The value is base64 text; the decoded bytes are wrapped in a reader and
                    ' handed to MediaTagsFlac.readPictureFlac with the tag.
                    Dim baPic As Byte() = Convert.FromBase64String(userCommentSplit(1))
                    Dim picStream As New IO.MemoryStream(baPic)
                    Dim picBr As New IO.BinaryReader(picStream)
                    MediaTagsFlac.readPictureFlac(picBr, tag)
            End Select
        Next
    End Sub

End Module
