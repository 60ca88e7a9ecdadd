' Reads audio metadata into a MediaTag by checking the file's first eight bytes and handing the
' open stream to a format-specific reader. When the bytes match no known signature, it falls back
' to the file extension. The stream is rewound to offset 0 before dispatch and is disposed in
' Finally whatever the reader does. Afterwards correctTags blanks placeholder titles, performers,
' albums and genres and normalises year and track, but only when a reader has set TagMajorVer
' above zero. MIDI files are handled here by scanning the first track chunk for meta text events.
Imports System.IO

Module MediaTags

    ''' <summary>
    ''' One file's tag fields plus decoded stream details, filled by the readers through ByRef;
    ''' TagMajorVer doubles as the format code found in tagsTypes, as the Flac reader's 20 and the
    ''' MIDI reader's 60 show.
    ''' </summary>
    Structure MediaTag
        Dim TagMajorVer As Byte
        Dim TagMinorVer() As Byte
        Dim strTitle As String
        Dim strPerformer As String
        Dim strPerformer2 As String
        Dim strAlbum As String
        Dim strYear As String
        Dim strComment As String
        Dim strTrack As String
        Dim strGenre As String
        Dim lstPics As List(Of TagPicture)
        Dim bytMp3Header() As Byte
        '---------------------------- Info Tag ------------------------
        Dim strEncodeType As String
        Dim strSamplingFreq As String
        Dim strBitRate As String
        Dim strChannels As String
        Dim strJointStereoMode As String
        '--------------------------------------------------------------
        Dim fileName As String
        Dim fileLen As Long
        Dim startPos As Long
        Dim bytesOffset As Integer

        ''' <summary>
        ''' Sets every string to an empty string rather than Nothing, which correctTags relies on
        ''' when it calls ToLower on title, performer and album; TagMinorVer gets two elements
        ''' (upper bound 1).
        ''' </summary>
        Public Sub New(ByVal majorVer As Byte)
            TagMajorVer = majorVer
            ReDim TagMinorVer(1)
            strTitle = "" : strPerformer = "" : strPerformer2 = "" : strAlbum = "" : strYear = "" : strComment = ""
            strTrack = "" : strGenre = ""
            lstPics = New List(Of TagPicture)
            bytMp3Header = Nothing
            strEncodeType = "" : strSamplingFreq = "" : strBitRate = "" : strChannels = "" : strJointStereoMode = ""
            startPos = 0
            bytesOffset = 0
        End Sub
    End Structure

    Structure TagPicture
        Dim mimeType As String
        Dim picType As Integer
        Dim Desc As String
        Dim bytPicData() As Byte
    End Structure

    '--------------------------------------------------------------------------------------
    '----------------------            Mp3 Header Info            -------------------------
    Friend mpegTypes() As String = {"2.5", "", "2", "1"}
    ''' <summary>
    ''' Like mpegTypes above, this has four entries, so an index from 0 to 3 selects one directly
    ''' and index 0 yields an empty string.
    ''' </summary>
    Friend layers() As String = {"", "Layer III", "Layer II", "Layer I"}

    ''' <summary>
    ''' Each bitrate table has 15 entries, indices 0 to 14, with 0 at index 0; an index of 15 falls
    ''' outside every table.
    ''' </summary>
    Friend bitRatesMpegV1L1() As Integer = {0, 32, 64, 96, 128, 160, 192, 224, 256, 288, 320, 352, 384, 416, 448}
    Friend bitRatesMpegV1L2() As Integer = {0, 32, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320, 384}
    Friend bitRatesMpegV1L3() As Integer = {0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320}
    Friend bitRatesMpegV2L1() As Integer = {0, 32, 48, 56, 64, 80, 96, 112, 128, 144, 160, 176, 192, 224, 256}
    Friend bitRatesMpegV2L2L3() As Integer = {0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160}

    ''' <summary>
    ''' The three four-entry sampling tables end in an empty string, so index 3 yields no text
    ''' instead of an error.
    ''' </summary>
    Friend samplingFreqsMpeg1() As String = {"44.1", "48", "32", ""}
    Friend samplingFreqsMpeg2() As String = {"22.05", "24", "16", ""}
    Friend samplingFreqsMpeg25() As String = {"11.025", "12", "8", ""}
    Friend samplingFreqsMpeg4() As String = {"96", "88.2", "64", "48", "44.1", "32"}

    Friend channelTypes() As String = {"Stereo", "Stereo Joint", "Dual", "Mono"}
    Friend jointStereoModes() As String = {"", "Intensity", "M-S", "M-S & Int"}
    Friend audioTypesMpeg4 As New Dictionary(Of Integer, String) From {
        {0, "Null"}, {1, "AAC"}, {2, "AAC LC"}, {3, "AAC SSR"}, {4, "AAC LTP"}, {5, "HE-AACv1"},
        {6, "AAC Scalable"}, {7, "TwinVQ"}, {15, "General MIDI"}, {17, "ER AAC LC"}, {19, "ER AAC LTP"},
        {20, "ER AAC Scalable"}, {21, "ER TwinVQ"}, {22, "ER BSAC"}, {23, "AAC LD"}, {29, "HE-AACv2"},
        {32, "MP3on4 Layer I"}, {33, "MP3on4 Layer II"}, {34, "MP3on4 Layer III"}, {35, "DST"},
        {36, "ALS"}, {37, "SLS"}}
    '---------------------------------------------------------------------------------
    '----------------------        Others            -------------------------

    Friend tagsTypes As New Dictionary(Of Integer, String) From {
        {0, ""}, {1, "ID3v1"}, {2, "ID3v2"}, {3, "ID3v2 & ID3v1"}, {10, "WMA"}, {20, "Flac"},
        {30, "MS Wave"}, {40, "MPEG 4"}, {50, "Ogg Vorbis"}, {60, "MIDI"}
    }
    ''' <summary>
    ''' Characters stripped from both ends of a genre by correctTags, so a prefix such as "(17)" or
    ''' trailing digits and hyphens disappear.
    ''' </summary>
    Friend trimNumbers() As Char = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "(", ")", "-", " "}

    ''' <summary>
    ''' Lower-case substrings that mark a title, performer or album as placeholder text; correctTags
    ''' blanks the whole field when any one appears anywhere in it.
    ''' </summary>
    Private invTags() As String = {"track", "unknown", "pista", "desconocido", "faixa", "desconhecido",
                                    "title", "www", ".com", ".net", ".org"}
    '----------------------------------------------------------------------
    '----------------------   Media Related Functions ---------------------


    Friend Sub GetMediaTags(file As String, ByRef tag As MediaTag)

        Dim inFile As FileStream = Nothing
        Try
            ' fileName and fileLen are set before anything can fail, so the caller has them even
            ' when the file is too short or a reader throws.
            tag.fileName = file
            Dim fInfo As New FileInfo(file)
            tag.fileLen = fInfo.Length
            ' Return inside Try still runs Finally, but it also skips correctTags below, so a file
            ' under 256 bytes comes back with only name and length set.
            If tag.fileLen < 256 Then Return

            ' ReadWrite sharing lets the file be opened while another process holds it open for
            ' writing.
            inFile = IO.File.Open(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

            Dim buffer(7) As Byte
            inFile.Read(buffer, 0, 8)
            ' Rewinding means each reader below receives the stream at offset 0 and reads the
            ' signature again itself.
            inFile.Position = 0
            Dim type As String = Text.Encoding.Default.GetString(buffer, 0, 4)
            Dim type1 As String = Text.Encoding.Default.GetString(buffer, 4, 4)
            ' Bytes 4 to 7 are checked because an MP4 file begins with a four-byte box size
            ' followed by the ftyp box type.
            If type1 = "ftyp" Then type = type1
            Dim mustCheckExt As Boolean = False

            Select Case type
                Case Chr(48) & Chr(38) & ChrW(178) & Chr(117)
                    Call MediaTagsWM.GetMediaTagsWM(inFile, tag)
                ' An ID3v2 header starts with "ID3" and a major version byte; versions 2, 3 and 4
                ' are accepted.
                Case "ID3" & Chr(2), "ID3" & Chr(3), "ID3" & Chr(4)
                    Call MediaTagsID3.GetMediaTagsID3(inFile, tag)
                Case "ftyp"
                    Call MediaTagsMP4.GetMediaTagsMP4(inFile, tag)
                Case "fLaC"
                    Call MediaTagsFlac.GetMediaTagsFlac(inFile, tag)
                Case "RIFF"
                    Call MediaTagsWAVE.GetMediaTagsWAVE(inFile, tag)
                Case "OggS"
                    Call MediaTagsOgg.GetMediaTagsOgg(inFile, tag)
                Case "MThd"
                    Call GetMediaTagsMidi(inFile, tag)
                Case Else
                    ' Try to read the tags with less used start by byte
                    Select Case buffer(0)
                        ' A leading 255 is the first byte of an MPEG audio frame sync, so MP3 data
                        ' without an ID3v2 header goes to the ID3 reader, which also receives
                        ' files starting with a zero byte.
                        Case 0, 255
                            Call MediaTagsID3.GetMediaTagsID3(inFile, tag)
                        Case 48
                            ' Repeats the first case byte by byte, so the WM reader is still
                            ' reached when the default encoding does not turn byte 178 into
                            ' ChrW(178) and the string comparison above fails.
                            If buffer(1) = 38 AndAlso buffer(2) = 178 AndAlso buffer(3) = 117 Then
                                Call MediaTagsWM.GetMediaTagsWM(inFile, tag)
                            Else
                                mustCheckExt = True
                            End If
                        Case Else
                            mustCheckExt = True
                    End Select
            End Select

            If mustCheckExt Then
                ' Check the extension
                Dim fExt As String = Path.GetExtension(file).ToLower()
                ' Substring(0, 3) needs at least three characters; a missing or shorter extension
                ' throws, and the empty Catch ends reading with the tag as passed in apart from
                ' fileName and fileLen.
                Select Case fExt.Substring(0, 3)
                    ' ".mpeg" and ".mp3" both start with ".mp" and reach the ID3 reader, while
                    ' ".m4a" gives ".m4" and does not.
                    Case ".mp", ".m3", ".m2", ".m1"
                        Call MediaTagsID3.GetMediaTagsID3(inFile, tag)
                    Case Else
                        ' An unrecognised file whose first byte is above 64 reports its first four
                        ' bytes as text for the encode type, so a file starting "ABCD" gets
                        ' "ABCD".
                        If buffer(0) > 64 Then tag.strEncodeType = type
                End Select
            End If
        Catch
        Finally
            If inFile IsNot Nothing Then inFile.Dispose()
        End Try

        ' Runs after the stream is closed and only when TagMajorVer is above zero, which is how
        ' the readers mark a recognised file.
        If tag.TagMajorVer > 0 Then correctTags(tag)

    End Sub

    ''' <summary>
    ''' Title and album are scanned against invTags unless the exemption check finds "soundtrack" or
    ''' "bonus track", so "Soundtrack Theme" survives though it contains "track", while "Track 01"
    ''' is cleared.
    ''' </summary>
    Private Sub correctTags(ByRef tag As MediaTag)
        Dim low_case As String
        If InStr(tag.strTitle.ToLower, "soundtrack") = 0 AndAlso InStr(tag.strAlbum.ToLower, "bonus track") = 0 Then
            For Each str As String In invTags
                low_case = tag.strTitle.ToLower
                If InStr(low_case, str) > 0 Then
                    tag.strTitle = ""
                    Exit For
                End If
            Next
        End If
        ' A performer equal to "artist" in any case is blanked outright; otherwise the invTags
        ' scan applies, so "Band.net Mix" is cleared because it contains ".net".
        If tag.strPerformer.ToLower = "artist" Then
            tag.strPerformer = ""
        Else
            For Each str0 As String In invTags
                low_case = tag.strPerformer.ToLower
                If InStr(low_case, str0) > 0 Then
                    tag.strPerformer = ""
                    Exit For
                End If
            Next
        End If

        If InStr(tag.strAlbum.ToLower, "soundtrack") = 0 AndAlso InStr(tag.strAlbum.ToLower, "bonus track") = 0 Then
            For Each str0 As String In invTags
                low_case = tag.strAlbum.ToLower
                If InStr(low_case, str0) > 0 Then
                    tag.strAlbum = ""
                    Exit For
                End If
            Next
        End If

        ' Corregir el genero
        If tag.TagMajorVer > 1 AndAlso Not tag.strGenre = "" Then
            ' Genres survive only for TagMajorVer above 1, so a value of 1 always loses its genre.
            ' For example, "_Other_" becomes " Other ", trims to "Other" and is cleared, while
            ' "(17)Rock" trims to "Rock".
            Dim tmpGenero As String = tag.strGenre
            tmpGenero = tmpGenero.Replace("_", " ")
            tmpGenero = tmpGenero.Replace(".", " ")
            tmpGenero = tmpGenero.Replace("  ", " ")
            tmpGenero = tmpGenero.Trim(trimNumbers)
            Dim invGens() As String = {"other", "unknown", "genre", "misc", "pending", "desconhecido", "desconocido"}
            For Each strG As String In invGens
                If InStr(tmpGenero.ToLower, strG) > 0 Then
                    tmpGenero = ""
                    Exit For
                End If
            Next
            tag.strGenre = tmpGenero
        Else
            tag.strGenre = ""
        End If

        ' Corregir el Año
        tag.strYear = tag.strYear.TrimStart("0")
        ' Leading zeros go first, then everything from the first hyphen on, and only a
        ' four-character result is kept: "0123" trims to "123" and is cleared, while a four-digit
        ' year followed by "-month-day" keeps just the year.
        If Not tag.strYear = "" Then
            tag.strYear = tag.strYear.Split("-")(0)
        End If
        If Not tag.strYear.Length = 4 Then tag.strYear = ""

        ' Corregir el número de la pista
        tag.strTrack = tag.strTrack.TrimStart("0")

    End Sub

    ''' <summary>
    ''' Reads the MThd header chunk and the first track chunk header to find where the first track
    ''' ends, then scans up to that offset for text.
    ''' </summary>
    Private Sub GetMediaTagsMidi(inFile As FileStream, ByRef tag As MediaTag)
        Dim oldPos As Long = 0
        Dim bytes(7) As Byte
        inFile.Read(bytes, 0, 8)
        ' Reversing all eight bytes moves the big-endian length in bytes 4 to 7 into little-endian
        ' order at positions 0 to 3, so 00 00 00 06 reads as 6.
        Array.Reverse(bytes)
        Dim lngTamanyo As Integer = BitConverter.ToInt32(bytes, 0)

        ' The read is capped at the bytes left in the file, so a header length past the end
        ' allocates no more than remains.
        Dim lngLeer As Integer = CInt(Math.Min(CLng(lngTamanyo), Math.Max(inFile.Length - inFile.Position, 0)))
        Dim bytesMidi As Byte() = New Byte(lngLeer - 1) {}
        inFile.Read(bytesMidi, 0, lngLeer)
        ' oldPos becomes the end offset of the header chunk, 8 + 6 = 14 for a six-byte header.
        oldPos += 8 + lngTamanyo

        Dim bytes2(7) As Byte
        inFile.Read(bytes2, 0, 8)
        Array.Reverse(bytes2)
        Dim lngTamanyo2 As Integer = BitConverter.ToInt32(bytes2, 0)
        ' Adding the first track chunk's 8 header bytes and its length gives the end of that
        ' track, so only the first track is scanned.
        oldPos += 8 + lngTamanyo2

        GetMidiTrackTags(inFile, tag, oldPos)

    End Sub
    ''' <summary>
    ''' Slides a three-byte window through the stream looking for 0, 255, 2. On each match it reads
    ''' a variable-length size and that many bytes of text, then appends them with a space. The
    ''' window starts as zeros, so the first passes only shift bytes in.
    ''' </summary>
    Private Sub GetMidiTrackTags(inFile As FileStream, ByRef tag As MediaTag, maxPos As Long)
        Dim tmpStr As String = ""

        Try
            Dim inFileBr As BinaryReader = New BinaryReader(inFile)
            Dim buffer(2) As Byte

            Do While inFile.Position < maxPos
                Select Case buffer(0)
                    Case 0
                        Select Case buffer(1)
                            Case 255
                                Select Case buffer(2)
                                    Case 2 ' Text string
                                        Dim lngLen As Integer = readVarLenQt(inFileBr)
                                        Dim strData As String = MediaTagsWAVE.readString(inFileBr, lngLen)
                                        tmpStr &= strData & " "
                                    Case Else
                                End Select
                            Case Else
                        End Select
                    Case Else
                End Select
                buffer(0) = buffer(1)
                buffer(1) = buffer(2)
                ' A zero-byte read means end of file, ending the scan even before maxPos.
                If inFile.Read(buffer, 2, 1) = 0 Then Exit Do
            Loop
        Catch
        End Try
        ' Hyphens are padded with spaces and the doubled spaces this creates are collapsed, so
        ' "A-B  C" becomes "A - B C".
        tmpStr = tmpStr.Replace("-", " - ")
        tmpStr = tmpStr.Replace("  ", " ")
        tmpStr = tmpStr.Replace("  ", " ").Trim
        ' All collected text goes into strPerformer, and TagMajorVer 60 matches the "MIDI" entry
        ' of tagsTypes and makes GetMediaTags run correctTags.
        tag.TagMajorVer = 60
        ReDim tag.TagMinorVer(1)
        tag.strPerformer = tmpStr
        tag.strEncodeType = "MIDI"
    End Sub
    ''' <summary>
    ''' Decodes a MIDI variable-length quantity, where each byte adds its low seven bits to the
    ''' running total times 128 and a set high bit means another byte follows: bytes 81 48 (hex)
    ''' give 1, then 1 × 128 + 72 = 200.
    ''' </summary>
    Private Function readVarLenQt(inFileBr As BinaryReader) As Integer
        Dim strlen As Integer = 0
        Dim tmpResp As Byte

        Do
            strlen *= 128
            tmpResp = inFileBr.ReadByte()
            strlen += (tmpResp And &H7F)
        Loop While (tmpResp >= &H80)

        Return strlen
    End Function
End Module
