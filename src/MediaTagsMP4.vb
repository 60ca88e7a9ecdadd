' Reads audio properties and text tags from an MP4 stream. The stream must begin with an ftyp box;
' the code then finds the top-level moov box and walks its children. The first trak whose media
' info starts with smhd and holds an mp4a entry with an esds box supplies codec, sampling rate,
' bitrate and channels. A udta box holding meta/ilst supplies title, artist, album, year, track,
' genre and cover pictures. readAudioStsd passes decoded values to iterMoovBox through
' module-level fields, which each entry point resets first, and exceptions are swallowed so the
' tag can stay partly filled.
Imports System.Text
Module MediaTagsMP4
    ''' <summary>
    ''' These module-wide fields carry what readAudioStsd decodes from esds to the formatting code
    ''' in iterMoovBox, so two reads running at once would share and overwrite them.
    ''' </summary>
    Private isVBR As Boolean
    Private iSamplingFreq As Integer
    Private iAverBitRate As Integer
    Private iMaxBitRate As Integer
    Private iChannels As Integer
    Private iObjType As Integer
    Private iAudioObjectType As Integer
    ''' <summary>
    ''' The file is opened with ReadWrite sharing so a file that another process holds open for
    ''' writing can still be read; any failure, including the open itself, is silently ignored.
    ''' </summary>
    Private Sub GetMediaTagsMP4(ByVal file As String, ByRef tag As MediaTags.MediaTag)
        isVBR = False : iSamplingFreq = 0 : iAverBitRate = 0 : iMaxBitRate = 0 : iChannels = 0 : iObjType = 0 : iAudioObjectType = 0
        Try
            Dim inFile As IO.FileStream = IO.File.Open(file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            GetMediaTagsMP4(inFile, tag)
            inFile.Close() : inFile.Dispose()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' TagMajorVer starts at 0 and becomes 40 only when an ilst list is read, so callers can use it
    ''' to tell whether any MP4 tags were found.
    ''' </summary>
    Friend Sub GetMediaTagsMP4(ByVal inFile As IO.FileStream, ByRef tag As MediaTags.MediaTag)
        isVBR = False : iSamplingFreq = 0 : iAverBitRate = 0 : iMaxBitRate = 0 : iChannels = 0 : iObjType = 0 : iAudioObjectType = 0
        tag.TagMajorVer = 0
        Try
            Dim inFileBr As New IO.BinaryReader(inFile)
            Dim boxName As String = ""
            Dim boxLen As Long = 0
            readBox(inFileBr, boxName, boxLen)
            ' Anything other than ftyp as the first box means the stream is not handled as MP4,
            ' and the tag is left with TagMajorVer 0.
            If boxName <> "ftyp" Then Exit Sub
            ' readBox leaves the position just past the 8-byte header, so adding the data length
            ' lands on the next top-level box.
            inFileBr.BaseStream.Position += boxLen

            Dim fileLen As Long = inFileBr.BaseStream.Length
            Dim moovBoxLen As Long = 0
            ' On success the position sits at the start of moov's data, which is where iterMoovBox
            ' expects to begin.
            Dim found As Boolean = findBox(inFileBr, "moov", fileLen, moovBoxLen)
            If Not found Then Exit Sub

            iterMoovBox(inFileBr, tag, moovBoxLen)
        Catch
        End Try
    End Sub

    Private Sub iterMoovBox(ByVal inFileBr As IO.BinaryReader, ByRef tag As MediaTags.MediaTag, ByVal moovBoxDataLen As Long)
        ' parentEnd is the last byte of moov's data, e.g. data starting at 40 with length 1000
        ' gives 1039, and the loop runs while the position is before it.
        Dim parentEnd As Long = inFileBr.BaseStream.Position + moovBoxDataLen - 1
        Dim boxName As String = ""
        Dim boxLen As Long = 0
        Dim foundStrd As Boolean = False
        Do
            ' The child's header start is saved so the next sibling can be reached however far the
            ' nested readers moved the stream.
            Dim nextBoxStartPos = inFileBr.BaseStream.Position
            readBox(inFileBr, boxName, boxLen)

            If boxName = "trak" Then
                If Not foundStrd Then
                    Try
                        ' Only the first trak that yields audio info is used; a trak that throws
                        ' or returns False leaves foundStrd False, so the next trak is tried.
                        foundStrd = readAudioStsd(inFileBr, tag, boxLen)
                        If foundStrd Then
                            tag.strEncodeType = "MPEG 4"
                            If MediaTags.audioTypesMpeg4.ContainsKey(iAudioObjectType) Then
                                tag.strEncodeType &= " " & MediaTags.audioTypesMpeg4.Item(iAudioObjectType)
                            End If
                            ' iSamplingFreq is the 4-bit index taken from the decoder-specific
                            ' bytes and is looked up in the samplingFreqsMpeg4 table.
                            tag.strSamplingFreq = MediaTags.samplingFreqsMpeg4(iSamplingFreq) & " kHz"
                            ' The average bitrate is preferred and the maximum is the fallback,
                            ' e.g. average 0 and maximum 256000 give "256 kbps".
                            Dim bitRate As Integer = If(iAverBitRate > 0, iAverBitRate, iMaxBitRate)
                            ' Integer division truncates, so 127999 bits per second shows as "127
                            ' kbps".
                            tag.strBitRate = (bitRate \ 1000).ToString() & " kbps"
                            If isVBR Then tag.strBitRate &= " VBR"
                            Select Case iChannels
                                Case 0
                                Case 1 : tag.strChannels = "Mono"
                                Case 2 : tag.strChannels = "Stereo"
                                Case Else : tag.strChannels = iChannels.ToString.Trim & "-Ch"
                            End Select
                        End If
                    Catch
                    End Try
                End If
            ElseIf boxName = "udta" Then
                Dim foundIlst As Boolean
                Try
                    foundIlst = readIlst(inFileBr, tag, boxLen)
                    If foundIlst Then
                        tag.TagMajorVer = 40
                        tag.TagMinorVer = New Byte(0) {}
                    End If
                Catch
                End Try
            End If

            ' 8 covers the 4-byte size and 4-byte type of a standard header, so start + data
            ' length + 8 is the next sibling's header.
            inFileBr.BaseStream.Position = nextBoxStartPos + boxLen + 8
        Loop While inFileBr.BaseStream.Position < parentEnd
    End Sub

    ''' <summary>
    ''' Descends trak, mdia and minf, requires smhd as minf's first child, then descends stbl and
    ''' stsd to an mp4a entry and its esds box. It decodes the descriptors into the module fields.
    ''' Return Nothing in this Boolean function yields False.
    ''' </summary>
    Private Function readAudioStsd(ByVal inFileBr As IO.BinaryReader,
                              ByRef tag As MediaTags.MediaTag,
                              ByVal trakBoxDataLen As Long) As Boolean
        Dim foundStbl As Boolean = False
        Dim mdiaBoxDataLen As Long = 0
        ' Each findBox leaves the position at the found box's data, so the next search is scoped
        ' by that box's data length.
        Dim found As Boolean = findBox(inFileBr, "mdia", trakBoxDataLen, mdiaBoxDataLen)
        If Not found Then Return Nothing

        Dim minfBoxDataLen As Long = 0
        found = findBox(inFileBr, "minf", mdiaBoxDataLen, minfBoxDataLen)
        If Not found Then Return Nothing

        Dim boxName As String = ""
        Dim boxLen As Long = 0
        readBox(inFileBr, boxName, boxLen)
        ' Only the first child of minf is checked; a track whose first child is not smhd is
        ' rejected.
        If boxName = "smhd" Then
            inFileBr.BaseStream.Position += boxLen
        Else
            Return Nothing
        End If

        Dim stblBoxDataLen As Long = 0
        found = findBox(inFileBr, "stbl", minfBoxDataLen, stblBoxDataLen)
        If Not found Then Return Nothing

        Dim stsdBoxDataLen As Long = 0
        found = findBox(inFileBr, "stsd", stblBoxDataLen, stsdBoxDataLen)
        If Not found Then Return Nothing

        ' Skips stsd's 4 version/flags bytes, then reads the big-endian entry count.
        inFileBr.ReadBytes(4)
        Dim boxDtBytes As Byte() = inFileBr.ReadBytes(4)
        Array.Reverse(boxDtBytes)
        Dim numEntries As Integer = BitConverter.ToInt32(boxDtBytes, 0)

        'mp4 audio
        readBox(inFileBr, boxName, boxLen)
        If boxName = "mp4a" Then
            ' Skips the fixed mp4a sample-entry fields so the next header read is its first child
            ' box.
            inFileBr.BaseStream.Position += 28
        Else
            Return Nothing
        End If

        'read esds
        readBox(inFileBr, boxName, boxLen)
        ' endOfEsds is the last byte of esds's data and bounds the descriptor loop below.
        Dim endOfEsds As Long = inFileBr.BaseStream.Position + boxLen - 1
        If boxName <> "esds" Then Return Nothing
        'read es info
        inFileBr.ReadBytes(4)
        Dim counter As Integer = 0
        Do
            boxDtBytes = inFileBr.ReadBytes(4)
            ' Four bytes are compared, in the machine's byte order, against fixed markers; any
            ' other value consumes the 4 bytes, and the loop moves on.
            Select Case BitConverter.ToInt32(boxDtBytes, 0)
                Case -2139062269
                    inFileBr.ReadBytes(4)

                    'decoder config
                Case -2139062268
                    inFileBr.ReadByte()
                    ' The object-type byte is kept, 4 bytes are skipped, then the maximum and
                    ' average bitrates are read as big-endian 32-bit values.
                    iObjType = inFileBr.ReadByte()
                    inFileBr.ReadBytes(4)
                    boxDtBytes = inFileBr.ReadBytes(4)
                    Array.Reverse(boxDtBytes)
                    iMaxBitRate = BitConverter.ToInt32(boxDtBytes, 0)
                    boxDtBytes = inFileBr.ReadBytes(4)
                    Array.Reverse(boxDtBytes)
                    iAverBitRate = BitConverter.ToInt32(boxDtBytes, 0)
                    counter += 1

                    'decoder specific
                Case -2139062267
                    inFileBr.ReadByte()
                    boxDtBytes = inFileBr.ReadBytes(2)
                    Array.Reverse(boxDtBytes)
                    ' The 16 bits are split by division: the top 5 bits are the object type, the
                    ' next 4 are the sampling index, the next 4 are channels. E.g. 0x1210 = 4624
                    ' gives 4624\2048 = 2, (4624\128) And 15 = 4, (4624\8) And 15 = 2.
                    Dim intBytes As Integer = BitConverter.ToInt16(boxDtBytes, 0)
                    iAudioObjectType = (intBytes \ 2048) And 31
                    iSamplingFreq = (intBytes \ 128) And 15
                    iChannels = (intBytes \ 8) And 15 '4 bits -- there is 3 bits of padding
                    inFileBr.ReadBytes(3)
                    counter += 1

                    'sl configuration 
                Case -2139062266
                    inFileBr.ReadBytes(2)
            End Select
        Loop While inFileBr.BaseStream.Position < endOfEsds AndAlso counter < 2

        ' The loop ends after two recognised descriptors or at the end of esds; finding either one
        ' counts as success.
        Return counter > 0
    End Function

    ''' <summary>
    ''' Finds meta inside udta, skips meta's 4 version/flags bytes, finds ilst and reads each item
    ''' in it. Returns True once ilst is reached, even if no item matches.
    ''' </summary>
    Private Function readIlst(ByVal inFileBr As IO.BinaryReader,
                              ByRef tag As MediaTags.MediaTag,
                              ByVal udtaBoxDataLen As Long) As Boolean
        Dim foundStrd As Boolean = False
        Dim boxName As String = ""
        Dim boxLen As Long = 0
        Dim metaBoxDataLen As Long = 0
        Dim found As Boolean = findBox(inFileBr, "meta", udtaBoxDataLen, metaBoxDataLen)
        If Not found Then Return Nothing
        inFileBr.ReadBytes(4)

        Dim ilstBoxDataLen As Long = 0
        found = findBox(inFileBr, "ilst", metaBoxDataLen, ilstBoxDataLen)
        If Not found Then Return Nothing
        Dim parentEnd As Long = inFileBr.BaseStream.Position + ilstBoxDataLen - 1

        ' The picture list is replaced, so pictures from any earlier read are dropped.
        tag.lstPics = New List(Of MediaTags.TagPicture)
        Do
            readBox(inFileBr, boxName, boxLen)
            Dim itemDataStart As Long = inFileBr.BaseStream.Position
            Select Case boxName
                ' Item names are decoded as Windows-1252 by readString, so the single © byte in
                ' the file matches the © in these literals.
                Case "©nam" : tag.strTitle = readData(inFileBr)
                Case "©ART" : tag.strPerformer = readData(inFileBr)
                Case "aART" : tag.strPerformer2 = readData(inFileBr)
                Case "©alb" : tag.strAlbum = readData(inFileBr)
                Case "©day" : tag.strYear = readData(inFileBr)
                Case "trkn" : tag.strTrack = readData(inFileBr)
                Case "©gen" : tag.strGenre = readData(inFileBr)
                ' A cover is kept only when readData found a data atom of type 13 and filled in
                ' its bytes.
                Case "covr" : Dim tagPic As New MediaTags.TagPicture
                    readData(inFileBr, tagPic) : If tagPic.bytPicData IsNot Nothing Then tag.lstPics.Add(tagPic)
            End Select
            ' Every item, read or unknown, is left by its length, which keeps the loop on box
            ' boundaries.
            inFileBr.BaseStream.Position = itemDataStart + boxLen

        Loop While inFileBr.BaseStream.Position < parentEnd
        Return True
    End Function

    ''' <summary>
    ''' Scans sibling boxes from the current position within parentDataLen bytes. On a match it
    ''' returns the data length with the position at the box's data; otherwise it skips each box by
    ''' its data length. It returns False when the range is used up.
    ''' </summary>
    Private Function findBox(ByVal inFileBr As IO.BinaryReader,
                         ByVal boxName As String,
                         ByVal parentDataLen As Long,
                         ByRef dataLength As Long) As Boolean
        Dim parentEnd As Long = inFileBr.BaseStream.Position + parentDataLen - 1
        Dim bName As String = ""
        Dim boxLen As Long = 0

        Do
            readBox(inFileBr, bName, boxLen)
            If bName = boxName Then
                dataLength = boxLen
                Return True
            Else
                inFileBr.BaseStream.Position += boxLen
            End If
        Loop While inFileBr.BaseStream.Position < parentEnd
        Return False
    End Function
    Private Sub readBox(ByVal inFileBr As IO.BinaryReader,
                         ByRef boxName As String,
                         ByRef dataLength As Long)
        'Reading each container or box in the hierarchy
        'Read 4 bytes box size. 
        Dim boxSizeBytes() As Byte = inFileBr.ReadBytes(4)
        ' Big-endian 32-bit size that includes the 8 header bytes, e.g. 00 00 00 20 gives 32 and a
        ' data length of 24.
        Dim boxSize As Long = (((boxSizeBytes(0) * 256 + boxSizeBytes(1)) * 256 + boxSizeBytes(2)) * 256 + boxSizeBytes(3))
        'Get 4 bytes as ASCII string as box Name 
        dataLength = boxSize - 8 'not read -- 4 byte for length, 4 bytes for box type
        boxName = readString(inFileBr, 4)
        If boxSize = 1 Then
            ' A size of 1 means a 64-bit big-endian size follows the box type.
            Dim largeSizeBytes() As Byte = inFileBr.ReadBytes(8)
            Array.Reverse(largeSizeBytes)
            ' 16 is the 4-byte size, the 4-byte type and the 8-byte large size, all of which are
            ' counted in the 64-bit value.
            dataLength = BitConverter.ToInt64(largeSizeBytes, 0) - 16
        ElseIf boxSize = 0 Then
            ' A size of 0 means the box extends to the end of the file.
            dataLength = inFileBr.BaseStream.Length - inFileBr.BaseStream.Position
        End If
    End Sub
    ''' <summary>
    ''' Reads the data atom inside an ilst item: 3 skipped bytes, a type byte and 4 more skipped
    ''' bytes precede the value. That is why value lengths are dataLength - 8.
    ''' </summary>
    Private Function readData(ByVal inFileBr As IO.BinaryReader, Optional ByRef tagPic As MediaTags.TagPicture = Nothing) As String
        'Reading each container or box in the hierarchy
        'Read 4 bytes box size. 
        Dim boxSizeBytes() As Byte = inFileBr.ReadBytes(4)
        Dim boxSize As Integer = (((boxSizeBytes(0) * 256 + boxSizeBytes(1)) * 256 + boxSizeBytes(2)) * 256 + boxSizeBytes(3))
        'Get 4 bytes as ASCII string as box Name 
        Dim dataLength As Integer = boxSize - 8 'not read -- 4 byte for length, 4 bytes for box type
        Dim boxName As String = readString(inFileBr, 4)
        If boxName = "data" Then
            inFileBr.ReadBytes(3)
            Dim dataType As Byte = inFileBr.ReadByte
            inFileBr.ReadBytes(4)
            Select Case dataType
                Case 0 : Dim testBytes() As Byte = inFileBr.ReadBytes(8)
                    ' Type 0 returns the first 4 of 8 bytes as a big-endian number, e.g. 00 00 00
                    ' 07 00 0C 00 00 gives "7".
                    Return (((testBytes(0) * 256 + testBytes(1)) * 256 + testBytes(2)) * 256 + testBytes(3)).ToString
                Case 1 : Return readStringUTF8(inFileBr, dataLength - 8)
                Case 13
                    Dim testBytes() As Byte = inFileBr.ReadBytes(dataLength - 8)
                    ' Pictures come back through the ByRef tagPic, not the return value, which is
                    ' empty.
                    tagPic.mimeType = "" : tagPic.picType = 0 : tagPic.Desc = "" : tagPic.bytPicData = testBytes
                    Return ""
                Case Else : Return ""
            End Select
        Else
            Return ""
        End If
    End Function
    Private Function readString(ByVal inFileBr As IO.BinaryReader,
                                ByVal len As Integer) As String
        If len = 0 Then Return ""

        Dim bytString() As Byte = inFileBr.ReadBytes(len)
        ' Windows-1252 maps each byte to one character, so a 4-byte box type always becomes 4
        ' characters before trimming.
        Dim windows1252Encoding As Encoding = Encoding.GetEncoding(1252)
        Dim data As String = windows1252Encoding.GetString(bytString, 0, bytString.Length)
        ' Text stops at the first NUL; CR and LF are removed and semicolons become hyphens.
        Dim data0() As String = data.Split(vbNullChar)
        Dim data1 As String = data0(0).Replace(vbCr, "").Replace(vbLf, "").Replace(";", "-").Trim
        Return data1
    End Function
    Private Function readStringUTF8(ByVal inFileBr As IO.BinaryReader,
                                    ByVal len As Integer) As String
        If len = 0 Then Return ""

        Dim bytString() As Byte = inFileBr.ReadBytes(len)
        Dim Utf8Encoding As Encoding = Encoding.UTF8
        Dim data As String = Utf8Encoding.GetString(bytString, 0, bytString.Length)
        Dim data0() As String = data.Split(vbNullChar)
        ' Control characters 0x01-0x1F are removed and semicolons become hyphens, so embedded line
        ' breaks and tabs disappear.
        Dim data1 As String = System.Text.RegularExpressions.Regex.Replace(data0(0), "[\x01-\x1f]", "").Replace(";", "-").Trim
        Return data1
    End Function
End Module
