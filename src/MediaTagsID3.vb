Imports System.IO
Imports System.Text

Module MediaTagsID3
#Region "********************  Perform ID3 reading  ********************"
    Private Sub GetMediaTagsID3(file As String, ByRef tag As MediaTags.MediaTag)
        Try
            ' FileShare.ReadWrite lets files that other programs have open still be read. Any
            ' error leaves the tag as filled so far.
            Dim fs As FileStream = System.IO.File.Open(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            GetMediaTagsID3(fs, tag)
            fs.Close()
            fs.Dispose()
        Catch
        End Try
    End Sub

    Friend Sub GetMediaTagsID3(inFile As FileStream, ByRef tag As MediaTags.MediaTag)
        GetMediaTagsID3v2(inFile, tag)
        If tag.TagMajorVer = 0 Then
            GetMediaTagsID3v1(inFile, tag)
        Else
            ' ID3v1 is read only when title, performer, album or year is empty, or when the track
            ' is empty.
            If Not (tag.strTitle <> "" AndAlso tag.strPerformer <> "" AndAlso tag.strAlbum <> "" AndAlso tag.strYear <> "") _
                OrElse tag.strTrack = "" Then
                Dim tagIDv1 As New MediaTags.MediaTag(0)
                GetMediaTagsID3v1(inFile, tagIDv1)
                ' TagMajorVer is above 0 only when a "TAG" block was found.
                If tagIDv1.TagMajorVer > 0 Then
                    If tag.strTitle = "" AndAlso tagIDv1.strTitle <> "" Then
                        tag.strTitle = tagIDv1.strTitle
                        ' Any field taken from ID3v1 marks the result as version 3 with minor byte
                        ' 0.
                        tag.TagMajorVer = 3
                        tag.TagMinorVer = New Byte() {&H0}
                    End If
                    If tag.strPerformer = "" AndAlso tagIDv1.strPerformer <> "" Then
                        tag.strPerformer = tagIDv1.strPerformer
                        tag.TagMajorVer = 3
                        tag.TagMinorVer = New Byte() {&H0}
                    End If
                    If tag.strAlbum = "" AndAlso tagIDv1.strAlbum <> "" Then
                        tag.strAlbum = tagIDv1.strAlbum
                        tag.TagMajorVer = 3
                        tag.TagMinorVer = New Byte() {&H0}
                    End If
                    If tag.strYear = "" AndAlso tagIDv1.strYear <> "" Then
                        tag.strYear = tagIDv1.strYear
                        tag.TagMajorVer = 3
                        tag.TagMinorVer = New Byte() {&H0}
                    End If
                    If tag.strTrack = "" AndAlso tagIDv1.strTrack <> "" Then
                        tag.strTrack = tagIDv1.strTrack
                        tag.TagMajorVer = 3
                        tag.TagMinorVer = New Byte() {&H0}
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both tags are read from one stream. The ID3v1 reader seeks to the end by itself, so the
    ''' order of the two reads does not matter.
    ''' </summary>
    Private Sub GetMediaTagsID3(file As String, ByRef tagv1 As MediaTags.MediaTag, ByRef tagv2 As MediaTags.MediaTag)
        Try
            Dim fs As FileStream = System.IO.File.Open(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            GetMediaTagsID3v2(fs, tagv2)
            GetMediaTagsID3v1(fs, tagv1)
            fs.Close()
            fs.Dispose()
        Catch
        End Try
    End Sub

    Private Sub GetMediaTagsID3v2(inFile As FileStream, ByRef tagv2 As MediaTags.MediaTag)
        Dim v2Header As String
        Dim dataLen As Integer
        Dim bytFirstByte As Byte

        tagv2.TagMajorVer = 0
        Try
            Dim fileLength As Long = inFile.Length
            v2Header = getID3v2Header(inFile, bytFirstByte, dataLen, tagv2)

            If v2Header <> "ID3" Then
                ' The header read consumed 10 bytes, so the search for the MPEG frame starts again
                ' from the beginning.
                inFile.Position = 0
                getMP3Header(inFile, tagv2)
                Exit Sub
            End If

            If dataLen = 0 Then     'No ID3v2 frames - get first Frame in MP3
                getMP3Header(inFile, tagv2)
                Exit Sub
            End If

            tagv2.lstPics = New List(Of MediaTags.TagPicture)
            Dim frame As ID3Frame
            Do
                ' TagMinorVer(0) is the version byte from the ID3v2 header (2, 3 or 4), which
                ' decides the frame layout.
                frame = GetFrame(inFile, tagv2.TagMinorVer(0))
                Select Case frame.Tag
                    Case "TIT2", "TT2"
                        tagv2.strTitle = frame.Data2
                    Case "TPE1", "TP1"
                        tagv2.strPerformer = frame.Data2
                    Case "TPE2", "TP2"
                        tagv2.strPerformer2 = frame.Data2
                    Case "TALB", "TAL"
                        tagv2.strAlbum = frame.Data2
                    Case "TYER", "TYE", "TDRC"
                        tagv2.strYear = frame.Data2
                    Case "TRCK", "TRK"
                        tagv2.strTrack = frame.Data2
                    Case "TCON", "TCO"
                        tagv2.strGenre = frame.Data2
                    Case "APIC", "PIC"
                        tagv2.lstPics.Add(frame.Data1)
                End Select
            Loop While inFile.Position < dataLen AndAlso frame.Tag <> "" AndAlso frame.Tag.Substring(0, 1) <> vbNullChar

            ' TagMajorVer 2 marks an ID3v2 tag as read; 0 means none was found.
            tagv2.TagMajorVer = 2

            'Should be positioned at end of frames - Tag size in Header does not include the 10 bytes of the header
            If inFile.Position <> dataLen + 10 Then
                ' This assumes the tag began at offset 0, so frames end at the tag size plus the
                ' 10 header bytes.
                inFile.Position = dataLen + 10
            End If

            'Very few songs have 2 ID3v2 tags -- Except for Leo Sayer's 
            Dim tagNext As MediaTags.MediaTag
            ' Skips any further ID3v2 tags placed back to back. Each one found is passed over
            ' using its own synchsafe size.
            Do
                dataLen = 0
                tagNext = New MediaTags.MediaTag(0)
                v2Header = getID3v2Header(inFile, bytFirstByte, dataLen, tagNext)
                If v2Header = "ID3" Then
                    inFile.Position += dataLen
                End If
            Loop While (v2Header = "ID3")
            ' Each getID3v2Header call consumes 10 bytes. This rewind leaves the stream on the
            ' first byte after the last ID3v2 tag.
            inFile.Position -= 10        'Back up - as we didn't pick up another ID3v2 tag

            ' bytFirstByte is only set when the 10 bytes read were not an ID3 header. &H52 is "R",
            ' the first letter of "RIFF".
            If bytFirstByte <> &H52 Then         'Didn't go directly to Frames - Did not find a ID3Tag - So no TrackNo
                getMP3Header(inFile, tagv2)
            Else
                If v2Header = "RIFF" Then        'This is WAV/AVI - store the data
                    ' startPos marks where the RIFF data begins, for the WAVE reader.
                    tagv2.startPos = inFile.Position
                    MediaTagsWAVE.GetMediaTagsWAVE(inFile, tagv2)
                End If
            End If
        Catch
            ' On failure, startPos records where reading stopped.
            tagv2.startPos = inFile.Position
        End Try
    End Sub

    Private Function getID3v2Header(inFile As FileStream,
                                    ByRef firstByte As Byte, ByRef dataLen As Integer, ByRef tag As MediaTags.MediaTag) As String
        dataLen = 0
        Dim result As String
        Dim bytes(9) As Byte
        inFile.Read(bytes, 0, 10)

        Dim abyte() As Byte = {bytes(0), bytes(1), bytes(2)}
        Dim tagStr As String = Encoding.Default.GetString(abyte)
        If tagStr <> "ID3" Then
            firstByte = bytes(0)
            abyte = {bytes(0), bytes(1), bytes(2), bytes(3)}
            tag.bytMp3Header = abyte
            result = Encoding.Default.GetString(abyte)
        Else
            result = tagStr

            Dim abyte2() As Byte = {bytes(3), bytes(4)}
            tag.TagMinorVer = abyte2
            Dim abyte3() As Byte = {bytes(6), bytes(7), bytes(8), bytes(9)}
            ' The ID3v2 size is synchsafe: each of the four bytes carries only its low 7 bits, so
            ' bytes 00 00 02 01 give 2*128 + 1 = 257. The size leaves out the 10-byte header.
            dataLen = (((((abyte3(0) * 128 + abyte3(1)) * 128 + abyte3(2)) * 128 + abyte3(3))))
        End If

        Return result
    End Function

    Private Sub getMP3Header(inFile As FileStream, ByRef tag As MediaTags.MediaTag)
        Dim layerIndex As Integer
        Dim bitRateIndex As Integer
        Dim samplingFreqIndex As Integer
        Dim channelIndex As Integer
        Dim jointStereoIndex As Integer
        Dim mpegVersion As Integer
        Dim isVBR As Boolean = False
        Dim bytFirstMp3 As Boolean

        Dim bytMp3Header(3) As Byte
        Dim bytVBRHeader(25) As Byte
        Dim lenVBRHeader As Integer
        Dim offset As Integer
        Dim averFrameSize As Double = 0
        Dim isVBRHeaderFnd As Boolean = False

        findMP3header(inFile, bytMp3Header, offset, tag, bytFirstMp3)

        If Not bytFirstMp3 Then
            Dim mp3Header As String = Encoding.Default.GetString(bytMp3Header)
            If mp3Header = "Xing" OrElse mp3Header = "VBRI" Then
                bytVBRHeader(0) = bytMp3Header(0)
                bytVBRHeader(1) = bytMp3Header(1)
                bytVBRHeader(2) = bytMp3Header(2)
                bytVBRHeader(3) = bytMp3Header(3)
                inFile.Read(bytVBRHeader, 4, 22)

                lenVBRHeader = getMP3VBRHeader(bytVBRHeader, averFrameSize, isVBR)

                ' The stream is 26 bytes past the start of the tag, so those 26 are subtracted. A
                ' Xing tag with the frames and bytes fields has length 16, so this skips 16 - 26 +
                ' 64 = 54 bytes.
                inFile.Position += (lenVBRHeader - 26 + 64)        'Immediately follows 64 byte VBR Header
                findMP3header(inFile, bytMp3Header, offset, tag, bytFirstMp3)
                isVBRHeaderFnd = True
            End If
        End If

        If bytFirstMp3 Then
            decodeMP3Header(bytMp3Header, mpegVersion, layerIndex, bitRateIndex, samplingFreqIndex, channelIndex, jointStereoIndex)
            Dim offsetAvgFrms As Integer
            ' The Xing/Info tag sits after the side information that follows the 4-byte header.
            ' That block is 32 bytes (stereo) or 17 (mono) for MPEG 1, and 17 or 9 for MPEG 2/2.5.
            ' channelIndex 3 is mono. For the reserved version 1 the offset stays 0.
            Select Case mpegVersion
                Case 0, 2
                    If channelIndex < 3 Then
                        offsetAvgFrms = 17
                    Else
                        offsetAvgFrms = 9
                    End If
                Case 3
                    If channelIndex < 3 Then
                        offsetAvgFrms = 32
                    Else
                        offsetAvgFrms = 17
                    End If
            End Select
            If Not isVBRHeaderFnd Then              'Didn't already find VBR header (ex - Xing at end of 144 byte)
                ' The stream is already just past the 4 header bytes read by findMP3header, so
                ' only the side information is skipped here.
                inFile.Position += offsetAvgFrms
                inFile.Read(bytVBRHeader, 0, 26)
                lenVBRHeader = getMP3VBRHeader(bytVBRHeader, averFrameSize, isVBR)
            End If
            If averFrameSize > 0 Then
                getAverBitRate(mpegVersion, samplingFreqIndex, averFrameSize, isVBR, tag)
            End If

            tag.strEncodeType = "MPEG " & MediaTags.mpegTypes(mpegVersion) & " " & MediaTags.layers(layerIndex)
            ' A bitrate already set from the VBR average takes precedence over the header's index.
            If tag.strBitRate = "" Then
                ' Index 15 is invalid and leaves the field empty. Index 0 is reported as "VBR".
                If bitRateIndex < 15 Then
                    If bitRateIndex = 0 Then
                        tag.strBitRate = "VBR"
                    Else
                        Select Case mpegVersion
                            Case 1      'Don't use this... either Mpeg 2 or Mpeg 1
                                tag.strBitRate = ""
                            Case 0, 2
                                Select Case layerIndex
                                    Case 1, 2   'Mpeg 2, Layer 2 or 3
                                        tag.strBitRate = MediaTags.bitRatesMpegV2L2L3(bitRateIndex).ToString & " kbps"
                                    Case 3      'Mpeg 2, Layer 1
                                        tag.strBitRate = MediaTags.bitRatesMpegV2L1(bitRateIndex).ToString & " kbps"
                                End Select
                            Case 3      'Mpeg 1
                                Select Case layerIndex
                                    Case 1      'Mpeg 1, Layer 3
                                        tag.strBitRate = MediaTags.bitRatesMpegV1L3(bitRateIndex).ToString & " kbps"
                                    Case 2      'Mpeg 1, Layer 2
                                        tag.strBitRate = MediaTags.bitRatesMpegV1L2(bitRateIndex).ToString & " kbps"
                                    Case 3      'Mpeg 1, Layer 1
                                        tag.strBitRate = MediaTags.bitRatesMpegV1L1(bitRateIndex).ToString & " kbps"
                                End Select
                        End Select
                    End If
                Else
                    tag.strBitRate = ""
                End If
            End If

            ' Frequency index 3 is reserved and leaves the field untouched.
            If samplingFreqIndex < 3 Then
                Select Case mpegVersion
                    Case 1
                        tag.strSamplingFreq = ""
                    Case 0      'Mpeg 2.5
                        tag.strSamplingFreq = MediaTags.samplingFreqsMpeg25(samplingFreqIndex) & " kHz"
                    Case 2      'Mpeg 2
                        tag.strSamplingFreq = MediaTags.samplingFreqsMpeg2(samplingFreqIndex) & " kHz"
                    Case 3      'Mpeg 1
                        tag.strSamplingFreq = MediaTags.samplingFreqsMpeg1(samplingFreqIndex) & " kHz"
                End Select
            End If

            tag.strChannels = MediaTags.channelTypes(channelIndex)
            ' The mode extension bits only mean something in joint stereo (channel 1).
            If channelIndex = 1 Then
                If layerIndex = 1 Then           'Joint Stereo - only looks to apply to Layer 3
                    'Per the Lame Specifications:
                    '   Joint Stereo mode 00 (Stereo) is encoded as Channel Mode 00 (Stereo). Joint Stereo mode 01 (MS-Stereo) is encoded 
                    '       as Channel Mode 01 (Joint Stereo), however, Joint Stereo 00 (Stereo) is either encoded as Channel Mode 01 (Joint Stereo), 
                    '       or Channel Mode 00 (Stereo).
                    '   LAME will use M/S Stereo, when set to Joint Stereo 01, not when 00 (in 00 mode LAME will decide if M/S can or should 
                    '       be used and encodes this to Channel Mode 01). LAME only uses Normal Stereo (not to be confused with Channel Mode 
                    '       00) in constant bit rate modes, because of technical limitations of the file format.
                    '   -j, --joint-stereo M/S Stereo switches on more intelligent mid/side coding. The encoder will decide between M/S and normal 
                    '       stereo on a per frame basis. This method needs to analyze the audio frame before the encoder can determine the best 
                    '       stereo method, and is the default.
                    '   -m, --force-ms Force M/S stereo on all frames. Note that on frames where the left and right channel are very different, 
                    '       using this option may lead to audible distortion (thereby the name of this option). This option may save some bits 
                    '       on files with a stereo image that seldom exceeds the M/S threshold.
                    '   -s, --force-js This forces the encoder to use Joint Stereo on all frames. Unlike in M/S Stereo, if the encoder decides 
                    '       that one or more frames will sound better by using Normal Stereo, sounds images could shift between left/right. If 
                    '       you don't like this effect, this setting is recommended.
                    'So -- based on the above, 0=Stereo and Channel Mode 0=Stereo, 1=Mid-Side,M/S and Channel Mode=Joint Stereo
                    'The other values, 2=LR and 3=L/R Lt-Rt are for stereo and are already handled by the Channel Mode
                    tag.strJointStereoMode = MediaTags.jointStereoModes(jointStereoIndex)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Splits the 4-byte frame header into its bit fields. FF FB 90 64 gives version 3 (MPEG 1),
    ''' layer 1 (Layer III), bitrate index 9, frequency index 0, channel 1, mode extension 2.
    ''' </summary>
    Private Sub decodeMP3Header(bytMp3Header() As Byte,
                                ByRef mpegVersion As Integer, ByRef layerIndex As Integer, ByRef bitRateIndex As Integer,
                                ByRef samplingFreqIndex As Integer, ByRef channelIndex As Integer, ByRef jointStereoIndex As Integer)
        'Per MPEG Audio Frame Header @ MultimediaWiki:  http://wiki.multimedia.cx/index.php?title=MPEG_Audio_Frame_Header
        mpegVersion = (bytMp3Header(1) >> 3) And 3
        layerIndex = (bytMp3Header(1) >> 1) And 3
        bitRateIndex = (bytMp3Header(2) >> 4) And 15
        samplingFreqIndex = (bytMp3Header(2) >> 2) And 3
        channelIndex = (bytMp3Header(3) >> 6) And 3
        jointStereoIndex = (bytMp3Header(3) >> 4) And 3
    End Sub

    Private Sub findMP3header(inFile As FileStream, ByRef bytMp3Header() As Byte, ByRef offset As Integer, ByRef tag As MediaTags.MediaTag, ByRef validHeader As Boolean)
        'MP3 Frame Sync: 11111111 111xxx   MSB:    7FF0 = 0xFFE0
        'First 8 bits set 11111111  = FF
        'Next 4 of 8 bits to be set 1111xxxx = F0
        tag.startPos = inFile.Position
        ReDim bytMp3Header(3)
        inFile.Read(bytMp3Header, 0, 4)
        Dim isVBR As Boolean = False
        offset = 0
        Dim lastOffset As Long = Math.Min(inFile.Length - 5, 102400)       '<-- Only go for 100K
        ' Slides a 4-byte window one byte at a time until it finds a frame sync. The candidate
        ' must also have no reserved layer, a bitrate index other than 0 and 15, a frequency index
        ' other than 3, and an emphasis other than 2. The scan also stops near the end of the
        ' stream or after about 100 KB.
        Do While (Not (bytMp3Header(0) = &HFF _
            AndAlso (bytMp3Header(1) And &HE0) = &HE0 _
            AndAlso (bytMp3Header(1) And &H18) <> &H8 _
            AndAlso (bytMp3Header(1) And &H6) <> 0 _
            AndAlso (bytMp3Header(2) And &HF0) <> &HF0 _
            AndAlso (bytMp3Header(2) And &HF0) <> 0 _
            AndAlso (bytMp3Header(2) And &HC) <> &HC _
            AndAlso (bytMp3Header(3) And 3) <> 2) _
            AndAlso offset <= lastOffset)

            ' &H56 and &H58 are "V" and "X". The string is only built when a Xing or VBRI tag
            ' could start here.
            If bytMp3Header(0) = &H56 OrElse bytMp3Header(0) = &H58 Then
                Select Case Encoding.Default.GetString(bytMp3Header)
                    Case "Xing", "VBRI"
                        isVBR = True
                        Exit Do         'Found a VBR header
                End Select
            End If
            bytMp3Header(0) = bytMp3Header(1)
            bytMp3Header(1) = bytMp3Header(2)
            bytMp3Header(2) = bytMp3Header(3)
            inFile.Read(bytMp3Header, 3, 1)
            offset += 1
        Loop
        ' The header bytes are kept on the tag even when no valid frame was found.
        tag.bytMp3Header = {bytMp3Header(0), bytMp3Header(1), bytMp3Header(2), bytMp3Header(3)}
        tag.bytesOffset = offset
        ' False when the scan hit a Xing/VBRI tag first or ran out of range. The caller then reads
        ' the tag, or leaves the audio fields unset.
        validHeader = (Not isVBR AndAlso offset < lastOffset)
    End Sub

    Private Function getMP3VBRHeader(bytVBRHeader() As Byte, ByRef averFrameSize As Double, ByRef isVBR As Boolean) As Integer
        Dim lenVBRHeader As Integer = 0
        Dim mp3Header As String
        Dim abyte() As Byte = {bytVBRHeader(0), bytVBRHeader(1), bytVBRHeader(2), bytVBRHeader(3)}

        'HX files are possibly ok as Xing -- VX Files are not always ok as VBRI.
        mp3Header = Encoding.Default.GetString(abyte)
        If mp3Header = "Xing" OrElse mp3Header = "VBRI" Then
            Dim frameCnt() As Byte = {0, 0, 0, 0}
            Dim sizeBKdata() As Byte = {0, 0, 0, 0}

            If mp3Header = "Xing" Then
                Dim flgHeaderFrames As Byte
                Dim bytVBRValidator() As Byte = {
                    bytVBRHeader(4),
                    bytVBRHeader(5),
                    bytVBRHeader(6),
                    bytVBRHeader(7)}
                ' Xing length is the 4-byte ID and 4 flag bytes, plus 4 for frames, 4 for bytes,
                ' 100 for the TOC and 4 for quality. With flags 0x0F that is 8+4+4+100+4 = 120.
                lenVBRHeader += 8

                ' Only the lowest flag byte is examined; the other three flag bytes are ignored.
                flgHeaderFrames = bytVBRValidator(3)
                If (flgHeaderFrames And &H1) = &H1 Then
                    ' The Xing fields are big-endian. They are reversed because BitConverter reads
                    ' in machine order, which is little-endian on the usual Windows platforms.
                    frameCnt = {bytVBRHeader(11), bytVBRHeader(10), bytVBRHeader(9), bytVBRHeader(8)}
                    lenVBRHeader += 4
                End If
                If (flgHeaderFrames And &H2) = &H2 Then
                    sizeBKdata = {bytVBRHeader(15), bytVBRHeader(14), bytVBRHeader(13), bytVBRHeader(12)}
                    lenVBRHeader += 4
                End If
                If (flgHeaderFrames And &H4) = &H4 Then
                    lenVBRHeader += 100
                End If
                If (flgHeaderFrames And &H8) = &H8 Then
                    lenVBRHeader += 4
                End If
            Else        'mp3Header = "VBRI")
                sizeBKdata = {bytVBRHeader(13), bytVBRHeader(12), bytVBRHeader(11), bytVBRHeader(10)}
                frameCnt = {bytVBRHeader(17), bytVBRHeader(16), bytVBRHeader(15), bytVBRHeader(14)}
                Dim tocEntryCount As Int16 = BitConverter.ToInt16({bytVBRHeader(19), bytVBRHeader(18)}, 0)
                Dim tocEntrySize As Int16 = BitConverter.ToInt16({bytVBRHeader(23), bytVBRHeader(22)}, 0)
                ' The VBRI length is its fixed 26 bytes plus the seek table, entries times entry
                ' size.
                lenVBRHeader += (26 + (tocEntryCount * tocEntrySize))
            End If

            Dim mp3FrameCnt As UInteger = BitConverter.ToUInt32(frameCnt, 0)        'Number of frames in VBR
            Dim mp3SizeBKdata As UInteger = BitConverter.ToUInt32(sizeBKdata, 0)    'Number of bytes in data
            averFrameSize = 0
            ' Without both a frame count and a byte count, averFrameSize stays 0 and no average
            ' bitrate is computed.
            If mp3FrameCnt > 0 AndAlso mp3SizeBKdata > 0 Then _
                averFrameSize = mp3SizeBKdata / mp3FrameCnt

            isVBR = (mp3Header = "Xing" OrElse mp3Header = "VBRI")
        End If

        Return lenVBRHeader
    End Function

    Private Sub getAverBitRate(mpegVersion As Integer, samplingFreqIndex As Integer, averFrameSize As Double, isVBR As Boolean, ByRef tag As MediaTags.MediaTag)
        Dim mp3SamplingFreq As Double = 0
        Select Case mpegVersion
            Case 0      'Mpeg 2.5
                mp3SamplingFreq = Val(MediaTags.samplingFreqsMpeg25(samplingFreqIndex))
            Case 2      'Mpeg 2
                mp3SamplingFreq = Val(MediaTags.samplingFreqsMpeg2(samplingFreqIndex))
            Case 3      'Mpeg 1
                mp3SamplingFreq = Val(MediaTags.samplingFreqsMpeg1(samplingFreqIndex))
        End Select
        ' Layer III frame size = 144 * bitrate / sample rate (72 for MPEG 2 and 2.5). With the rate
        ' in kHz this gives kbps directly: 417.96 bytes * 44.1 / 144 = 128. The assignment to
        ' Integer rounds the result.
        Dim avgBitRate As Integer = averFrameSize * mp3SamplingFreq / If(mpegVersion = 3, 144, 72)
        tag.strBitRate = avgBitRate.ToString & " kbps" & If(isVBR, " VBR", "")
    End Sub

    Private Structure ID3Frame
        Public Tag As String
        Public Flag() As Byte
        Public Size As Integer
        Public Data1 As Object
        Public Data2 As String
    End Structure

    Private Function GetFrame(inFile As FileStream, ver As Integer) As ID3Frame
        Dim header As New ID3Frame
        Try
            Dim len As Integer
            Dim lenS As Integer
            Dim lenF As Integer
            ' Only versions 2, 3 and 4 set a header length.
            Select Case ver
                Case 2          'One encoder has been found with Ver 2 labeling encoded frame header as in Ver 3
                    lenS = 3
                    lenF = 3
                    len = lenS + lenF
                Case 3
                    lenS = 4
                    lenF = 4
                    len = lenS + lenF + 2
                Case 4
                    lenS = 4
                    lenF = 4
                    len = lenS + lenF + 2
            End Select
            Dim bytes(len - 1) As Byte
            Dim frameSize As Integer

            Dim encoding0 As System.Text.Encoding = System.Text.Encoding.Default
            Dim encoding1 As System.Text.Encoding = System.Text.Encoding.Unicode


            inFile.Read(bytes, 0, len)
            header.Tag = encoding0.GetString(bytes).Substring(0, lenS)
            Select Case ver
                Case 2
                    ' ID3v2.2 frames have a 3-byte big-endian size and no flag bytes. For example,
                    ' 00 01 00 gives 256.
                    frameSize = bytes(3) * 256 * 256 + bytes(4) * 256 + bytes(5)
                Case 3
                    ' In ID3v2.3 the frame size is a plain 32-bit big-endian number. For example,
                    ' 00 00 01 00 gives 256.
                    frameSize = bytes(4) * 256 * 256 * 256 +
                                bytes(5) * 256 * 256 +
                                bytes(6) * 256 +
                                bytes(7)
                Case 4
                    ' In ID3v2.4 frame sizes are synchsafe like the tag size, 7 bits per byte. For
                    ' example, 00 00 01 00 gives 128, not 256.
                    frameSize = bytes(4) * 128 * 128 * 128 +
                            bytes(5) * 128 * 128 +
                            bytes(6) * 128 +
                            bytes(7)
            End Select

            header.Size = frameSize
            Select Case ver
                Case 3, 4
                    ReDim header.Flag(1)
                    header.Flag(0) = bytes(8)
                    header.Flag(1) = bytes(9)
            End Select

            ' A frame starting with a zero byte is padding. Neither it nor an empty frame has its
            ' body read.
            If bytes(0) <> 0 AndAlso frameSize > 0 Then
                ReDim bytes(frameSize - 1)
                inFile.Read(bytes, 0, frameSize)
                If header.Tag.Substring(0, 1) = "T" Then
                    Select Case bytes(0)
                        Case 1          'Needs BOM.. 0 = ASCII
                            If bytes.Length > 1 Then
                                ' UTF-16 text is decoded from after the encoding byte, as big-endian
                                ' when it starts with FE FF and little-endian otherwise, and its first
                                ' character (normally the BOM) is dropped. A remaining BOM of either
                                ' order is then removed too.
                                header.Data2 = If(bytes.Length > 2 AndAlso bytes(1) = &HFE AndAlso bytes(2) = &HFF, System.Text.Encoding.BigEndianUnicode, encoding1).GetString(bytes, 1, bytes.Length - 1).Substring(1)
                                If header.Data2.Substring(0, 1) = ChrW(&HFEFF) OrElse header.Data2.Substring(0, 1) = ChrW(&HFFFE) Then
                                    header.Data2 = header.Data2.Substring(1)
                                End If
                            Else
                                header.Data2 = ""
                            End If

                        Case Else
                            ' Encoding byte 2 is UTF-16BE and 3 is UTF-8. Other encoding bytes are
                            ' decoded with the system default code page.
                            header.Data2 = If(bytes(0) = 3, System.Text.Encoding.UTF8, If(bytes(0) = 2, System.Text.Encoding.BigEndianUnicode, encoding0)).GetString(bytes, 1, bytes.Length - 1)
                    End Select
                    If header.Data2 <> "" Then
                        header.Data2 = cleanName(header.Data2)
                    End If
                ElseIf header.Tag = "APIC" OrElse header.Tag = "PIC" Then
                    Dim idxEncoding As Integer = 0
                    Dim lenEncoding As Integer = 1
                    Dim lastEncoding As Boolean = (bytes(0) > 0)
                    Dim idxMimeType As Integer = idxEncoding + lenEncoding
                    Dim lenPicType As Integer = 1
                    Dim lenMimeType As Integer
                    Dim idxDescStart As Integer
                    Select Case ver
                        Case 2
                            lenMimeType = 3
                            idxDescStart = idxMimeType + lenMimeType
                        ' In v2.3/2.4 the MIME type is null-terminated. In v2.2 it is a fixed
                        ' 3-character image format.
                        Case 3, 4
                            lenMimeType = System.Array.IndexOf(bytes, Convert.ToByte(0), idxMimeType) - idxMimeType
                            idxDescStart = idxMimeType + lenMimeType + 1
                    End Select

                    Dim idxDescription As Integer = idxDescStart + lenPicType
                    Dim lenDescription As Integer

                    ' For a non-zero text encoding the description may contain single zero bytes.
                    ' The scan skips past them until it meets a zero followed by another zero.
                    Do
                        lenDescription = System.Array.IndexOf(bytes, Convert.ToByte(0), idxDescription) - idxDescription
                        'Description is not null terminated - so if it is last one then done
                        If lastEncoding AndAlso idxDescription < frameSize Then
                            If bytes(idxDescription + lenDescription + 1) <> &H0 Then
                                idxDescription += lenDescription + 1
                            Else
                                Exit Do
                            End If
                        Else
                            Exit Do
                        End If
                    Loop
                    Dim idxBinBegin As Integer = idxDescription + lenDescription + 1
                    Dim lenBinData As Integer = frameSize - idxBinBegin

                    ' Marking the frame "####" makes the caller ignore it while frame reading
                    ' carries on.
                    If lenBinData < 256 Then    'Give up... image smaller than 16x16
                        header.Tag = "####"
                        Return header
                    End If

                    Dim patternType As Byte = bytes(idxEncoding)
                    Dim mimeType As String = encoding0.GetString(bytes, idxMimeType, lenMimeType)
                    Dim picType As Byte = bytes(idxDescStart)
                    Dim desc As String = encoding0.GetString(bytes, idxDescription, lenDescription)
                    Dim idx As Integer = 0
                    ' Leading zero bytes left over from the terminator are skipped, so the picture
                    ' data starts at its first real byte.
                    Do While idx < lenBinData AndAlso bytes(idxBinBegin + idx) = &H0
                        idx += 1
                    Loop

                    If idx < lenBinData Then
                        Dim bytPicData((lenBinData - idx) - 1) As Byte
                        Array.Copy(bytes, idxBinBegin + idx, bytPicData, 0, lenBinData - idx)

                        Dim tagPicture As New MediaTags.TagPicture With
                            {.mimeType = mimeType, .picType = picType, .Desc = desc, .bytPicData = bytPicData}
                        header.Data1 = tagPicture
                    Else
                        header.Tag = "####"
                    End If

                End If
            End If
        Catch
        End Try

        ' If reading fails before Tag is set, Tag is Nothing. VB compares Nothing equal to "",
        ' which ends the caller's frame loop.
        Return header
    End Function


    ''' <summary>
    ''' ID3v1 is the last 128 bytes: "TAG", then title 30, artist 30, album 30, year 4, comment 28,
    ''' two track bytes and genre 1. Files of 128 bytes or less have no tag.
    ''' </summary>
    Private Sub GetMediaTagsID3v1(inFile As FileStream, ByRef tagv1 As MediaTags.MediaTag)
        tagv1.TagMajorVer = 0
        Try
            Dim fileLength As Long = inFile.Length
            If fileLength <= 128 Then
                Exit Sub
            Else
                inFile.Position = fileLength - 128 'tagIDver1Start
            End If

            Dim bytes(2) As Byte
            inFile.Read(bytes, 0, 3)
            Dim abyte() As Byte = {bytes(0), bytes(1), bytes(2)}
            Dim tagStr As String = Encoding.Default.GetString(abyte)
            If tagStr <> "TAG" Then Exit Sub

            Dim rawTitle() As Byte
            Dim rawArtist() As Byte
            Dim rawAlbum() As Byte
            Dim rawYear() As Byte
            Dim rawComment() As Byte
            Dim rawTrack() As Byte
            Dim rawTrackNo() As Byte
            Dim rawGenre() As Byte
            ReDim rawTitle(29) : ReDim rawArtist(29) : ReDim rawAlbum(29) : ReDim rawYear(3)
            ReDim rawComment(27) : ReDim rawTrack(0) : ReDim rawTrackNo(0) : ReDim rawGenre(0)

            Dim title As String
            Dim artist As String
            Dim album As String
            Dim year As String
            Dim comment As String

            inFile.Read(rawTitle, 0, 30)
            inFile.Read(rawArtist, 0, 30)
            inFile.Read(rawAlbum, 0, 30)
            inFile.Read(rawYear, 0, 4)
            inFile.Read(rawComment, 0, 28)    'Check to see if following null character the track number (v1.1)
            inFile.Read(rawTrack, 0, 1)
            inFile.Read(rawTrackNo, 0, 1)      'Check to see if zero - has to be zero or ver1.0
            inFile.Read(rawGenre, 0, 1)

            title = Encoding.Default.GetString(rawTitle)
            artist = Encoding.Default.GetString(rawArtist)
            album = Encoding.Default.GetString(rawAlbum)
            year = Encoding.Default.GetString(rawYear)
            comment = Encoding.Default.GetString(rawComment)

            tagv1.strTitle = cleanName(title)
            tagv1.strPerformer = cleanName(artist)
            tagv1.strAlbum = cleanName(album)
            tagv1.strYear = cleanName(year)
            tagv1.strComment = comment
            tagv1.strTrack = ""
            ' A zero at comment byte 29 marks v1.1, with the next byte as the track (0 means
            ' none). Otherwise both bytes belong to a 30-byte v1.0 comment.
            If rawTrack(0) = 0 Then
                ReDim tagv1.TagMinorVer(0)
                tagv1.TagMinorVer(0) = 1
                If rawTrackNo(0) > 0 Then
                    tagv1.strTrack = rawTrackNo(0).ToString
                End If
            Else
                ReDim tagv1.TagMinorVer(0)
                tagv1.strComment &= Chr(rawTrack(0)) & Chr(rawTrackNo(0))
            End If
            tagv1.strComment = cleanName(tagv1.strComment)
            ' The genre is kept as its numeric byte value in text form.
            tagv1.strGenre = rawGenre(0)
            tagv1.TagMajorVer = 1

        Catch
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Cuts at the first null, removes control characters and turns ";" into "-".
    ''' </summary>
    Private Function cleanName(rawStr As String) As String
        Dim arStr() As String = rawStr.Split(vbNullChar)
        Dim cleanStr As String = Text.RegularExpressions.Regex.Replace(arStr(0), "[\x01-\x1f]", "")
        Return cleanStr.Replace(";", "-").Trim
    End Function

End Module
