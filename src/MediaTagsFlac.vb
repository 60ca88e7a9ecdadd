' Reads a FLAC file's metadata from an open stream by checking the fLaC signature and then walking
' block headers until one carries the last-block flag. It fills the tag with Vorbis comment
' fields, embedded pictures and stream details. readStreamInfo stores rate, channels, bits per
' sample and duration in module-level fields, which GetMediaTagsFlac resets on each call and then
' uses to derive the average bitrate. Variable-length reads go through readBytesBounded, and
' exceptions are swallowed, leaving TagMajorVer at 0 if one occurs before the walk ends.
Imports System.IO

Module MediaTagsFlac
    Private isVBR As Boolean
    Private iSamplingFreq, iBitRate, iChannels, iBitsPerSample As Integer
    Private dDuration As Double
    Private lDataLen As Long
    ''' <summary>
    ''' Opens the path itself, delegates to the stream overload and closes the stream afterwards; a
    ''' failure to open is swallowed.
    ''' </summary>
    Private Sub GetMediaTagsFlac(file As String, ByRef tag As MediaTag)
        isVBR = False
        iSamplingFreq = 0 : iBitRate = 0 : iChannels = 0
        iBitsPerSample = 0 : dDuration = 0 : lDataLen = 0

        Try
            Dim inFile As FileStream = IO.File.Open(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            GetMediaTagsFlac(inFile, tag)
            inFile.Close()
            inFile.Dispose()
        Catch
        End Try

    End Sub
    Friend Sub GetMediaTagsFlac(inFile As FileStream, ByRef tag As MediaTag)
        isVBR = False
        iSamplingFreq = 0 : iBitRate = 0 : iChannels = 0
        iBitsPerSample = 0 : dDuration = 0 : lDataLen = 0
        ' Reset to 0 first, so a non-FLAC stream or an early exception leaves the tag marked
        ' unrecognised and GetMediaTags skips correctTags.
        tag.TagMajorVer = 0
        Try
            Dim inFileBr As BinaryReader = New BinaryReader(inFile)
            Dim fLen As Long = inFile.Length

            Dim posInicio() As Byte = inFileBr.ReadBytes(4)
            Dim idEtiq() As Byte = {posInicio(0), posInicio(1), posInicio(2), posInicio(3)}
            Dim signature As String = System.Text.Encoding.Default.GetString(idEtiq)
            If signature <> "fLaC" Then Return

            ' A fresh picture list for each call keeps pictures from an earlier read out of this
            ' tag.
            tag.lstPics = New List(Of TagPicture)
            Dim tagType As Byte
            Do
                Dim firstInfo() As Byte = inFileBr.ReadBytes(4)
                tagType = firstInfo(0)
                Dim blockLen As Byte() = {firstInfo(1), firstInfo(2), firstInfo(3)}
                ' A block header is one byte of flag and type plus a 24-bit big-endian length: 84
                ' 00 01 10 (hex) gives type 4, the last-block flag, and length (0 × 256 + 1) × 256
                ' + 16 = 272.
                Dim blockLength As Integer = (blockLen(0) * 256 + blockLen(1)) * 256 + blockLen(2)

                Select Case tagType And &H7F
                    Case 0
                        readStreamInfo(inFileBr, blockLength)
                    Case 4
                        ' These readers advance by their own length fields and not by blockLength.
                        readVorbisComment(inFileBr, tag)
                    Case 6
                        readPictureFlac(inFileBr, tag)
                    Case Else
                        ' Unhandled block types are skipped by seeking past their length.
                        inFile.Position += blockLength
                End Select
            Loop While tagType < 128
            ' Everything after the last metadata block counts as audio, and bitrate is bytes × 8 /
            ' seconds, so 30,000,000 bytes over 200 s give 1,200,000 and the text "1200 kbps".
            lDataLen = fLen - inFile.Position
            If dDuration > 0 Then
                iBitRate = CInt(lDataLen * 8 / dDuration)
            End If

            tag.TagMajorVer = 20
            ReDim tag.TagMinorVer(0)
            tag.strEncodeType = "FLAC"
            ' A rate of 44100 prints as "44.1 kHz"; with no STREAMINFO block, both rate and
            ' bitrate show 0.
            tag.strSamplingFreq = (iSamplingFreq / 1000).ToString & " kHz"
            tag.strBitRate = (iBitRate \ 1000).ToString & " kbps"
            If isVBR Then tag.strBitRate &= " VBR"
            ' Zero channels leaves strChannels as it was.
            Select Case iChannels
                Case 0
                Case 1
                    tag.strChannels = "Mono"
                Case 2
                    tag.strChannels = "Stereo"
                Case Else
                    tag.strChannels = iChannels.ToString.Trim & "-Ch"
            End Select
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Clamps the request to the bytes left, so asking for 500 with 200 remaining returns 200 bytes
    ''' and callers can get a shorter array than requested.
    ''' </summary>
    Private Function readBytesBounded(inFileBr As BinaryReader, len As Long) As Byte()
        Dim remaining As Long = inFileBr.BaseStream.Length - inFileBr.BaseStream.Position
        If len > remaining Then len = Math.Max(remaining, 0)
        Return inFileBr.ReadBytes(CInt(len))
    End Function

    Private Sub readStreamInfo(inFileBr As BinaryReader, blockLen As Integer)
        Dim buff() As Byte = readBytesBounded(inFileBr, blockLen)

        ' Sample rate is the 20 bits starting at byte 10, so 0A C4 4x (hex) gives 10 × 4096 + 196
        ' × 16 + 4 = 44100. Channels and bits per sample are stored minus one, hence the + 1.
        iSamplingFreq = buff(10) * 256 * 16 + buff(11) * 16 + (buff(12) \ 16)
        iChannels = ((buff(12) And &HE) \ 2) + 1
        iBitsPerSample = ((buff(12) And &H1) * 16) + ((buff(13) And &HF0) \ 16) + 1

        ' Total samples is a 36-bit value made of the low nibble of byte 13 followed by bytes 14
        ' to 17, shifted in a byte at a time into a Long.
        Dim lSamples As Long = buff(13) And &HF
        For i As Integer = 0 To 3
            lSamples <<= 8
            lSamples += buff(14 + i)
        Next

        ' A zero rate leaves dDuration at 0, which then keeps the bitrate at 0; a block shorter
        ' than 18 bytes throws on the indexing above and ends the walk.
        If iSamplingFreq > 0 Then
            dDuration = lSamples / iSamplingFreq
        End If

    End Sub
    ''' <summary>
    ''' Vorbis lengths are little-endian, unlike the big-endian FLAC headers. Field names match in
    ''' any case.
    ''' </summary>
    Private Sub readVorbisComment(inFileBr As BinaryReader, ByRef tag As MediaTag)
        Dim vendorLength As UInt32 = inFileBr.ReadUInt32()
        ' The vendor string is read only to move past it.
        Dim vendor_str() As Byte = readBytesBounded(inFileBr, vendorLength)

        Dim userCommentCount As UInt32 = inFileBr.ReadUInt32()

        Dim len As UInt32
        For i As UInt32 = 1 To userCommentCount
            len = inFileBr.ReadUInt32()
            Dim inStr As String = readStringUTF8(inFileBr, len)
            ' The field name ends at the first "=".
            Dim vals() As String = inStr.Split(New Char() {"="c}, 2)
            Select Case vals(0).ToUpperInvariant()
                Case "TITLE"
                    ' A comment with no "=" has no vals(1), so a bare matching key throws and ends
                    ' the walk; a value keeps any later "=", so "TITLE=A=B" gives "A=B".
                    tag.strTitle = vals(1)
                Case "ARTIST"
                    tag.strPerformer = vals(1)
                Case "ALBUM ARTIST"
                    tag.strPerformer2 = vals(1)
                Case "ALBUM"
                    tag.strAlbum = vals(1)
                Case "DATE"
                    tag.strYear = vals(1)
                Case "TRACKNUMBER"
                    tag.strTrack = vals(1)
                Case "GENRE"
                    tag.strGenre = vals(1)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Text after the first NUL is dropped, characters 1 to 31 are removed and ";" becomes "-", so
    ''' "Rock;Pop" followed by NUL and "x" returns "Rock-Pop".
    ''' </summary>
    Friend Function readStringUTF8(inFileBr As BinaryReader, len As Integer) As String
        If len = 0 Then Return ""
        Dim buff() As Byte = readBytesBounded(inFileBr, len)
        Dim encoding = System.Text.Encoding.UTF8
        Dim titChar As String = encoding.GetString(buff, 0, buff.Length)
        Dim strTemp() As String = titChar.Split(vbNullChar)
        Return System.Text.RegularExpressions.Regex.Replace(strTemp(0), "[\x01-\x1f]", "").Replace(";", "-").Trim
    End Function

    ''' <summary>
    ''' PICTURE block lengths are big-endian and are assembled by hand because BinaryReader reads
    ''' little-endian; only the low byte of the 32-bit picture type is kept.
    ''' </summary>
    Friend Sub readPictureFlac(inFileBr As BinaryReader, ByRef tag As MediaTag)
        Dim picType() As Byte = inFileBr.ReadBytes(4)
        Dim mimeLen As Byte() = inFileBr.ReadBytes(4)
        Dim mimeBytes As Integer = ((mimeLen(0) * 256 + mimeLen(1)) * 256 + mimeLen(2)) * 256 + mimeLen(3)
        Dim mimeType As String = readStringUTF8(inFileBr, mimeBytes)

        Dim descLen As Byte() = inFileBr.ReadBytes(4)
        Dim descBytes As Integer = ((descLen(0) * 256 + descLen(1)) * 256 + descLen(2)) * 256 + descLen(3)
        Dim Desc As String = readStringUTF8(inFileBr, descBytes)

        ' Skips the four 32-bit fields that sit between the description and the data length.
        inFileBr.BaseStream.Position += 16

        Dim picLen As Byte() = inFileBr.ReadBytes(4)
        Dim picBytes As Integer = ((picLen(0) * 256 + picLen(1)) * 256 + picLen(2)) * 256 + picLen(3)
        ' Picture bytes are clamped to what remains, and the entry goes into the list
        ' GetMediaTagsFlac created for this call.
        Dim bytPicData() As Byte = readBytesBounded(inFileBr, picBytes)

        Dim currPicData As New TagPicture With {
            .mimeType = mimeType, .picType = picType(3), .Desc = Desc, .bytPicData = bytPicData
        }

        tag.lstPics.Add(currPicData)
    End Sub
End Module
