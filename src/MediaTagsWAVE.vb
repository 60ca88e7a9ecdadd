Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' These values are module-level and filled by the chunk readers, so each call resets them before
''' reading a file.
''' </summary>
Module MediaTagsWAVE
    'All WAVE multi-byte fields are little-endian
    Private isVBR As Boolean
    Private iSamplingFreq, iBitRate, iChannels, iBlockAlign As Integer
    Private dDuration As Double
    Private lDataLen, parity As Long

    Friend Sub GetMediaTagsWAVE(inFile As System.IO.FileStream,
                                ByRef tag As MediaTags.MediaTag)
        'WAVE file format
        'RIFF form is list of chunks of data, each chunk is ID, size of thet chunk, contents
        'Designed for little-endian multiple bytes

        isVBR = False
        iSamplingFreq = 0
        iBitRate = 0
        iChannels = 0
        iBlockAlign = 0
        dDuration = 0
        lDataLen = 0
        tag.TagMajorVer = 0

        Try
            ' Pad bytes are judged against the starting offset's parity. With a start at 0, a
            ' chunk ending at offset 37 is followed by one pad byte, and the next header is read
            ' at 38.
            parity = inFile.Position Mod 2 'get initial alignment
            Dim inFileBr As New BinaryReader(inFile)
            Dim totLength As Long = inFile.Length

            'RIFF header: first chunk (4 bytes of literal "RIFF", 4 bytes for length of file, 4 bytes literal "WAVE")
            'Read fixed-size first 12 bytes 
            Dim bytHeader() As Byte = inFileBr.ReadBytes(12)

            'Get signature of first block
            Dim bytData(3) As Byte
            bytData(0) = bytHeader(0)
            bytData(1) = bytHeader(1)
            bytData(2) = bytHeader(2)
            bytData(3) = bytHeader(3)
            Dim sChunkName As String = Encoding.Default.GetString(bytData)
            tag.bytMp3Header = bytData 'for testing and viewing

            If sChunkName <> "RIFF" Then Exit Sub

            Dim dListLength As Long
            dListLength = BitConverter.ToUInt32(bytHeader, 4)

            ReDim bytData(3)
            bytData(0) = bytHeader(8)
            bytData(1) = bytHeader(9)
            bytData(2) = bytHeader(10)
            bytData(3) = bytHeader(11)
            Dim sFileType As String = Encoding.Default.GetString(bytData)

            If sFileType <> "WAVE" Then Exit Sub

            'read successive chunks to end of file
            'first 4 bytes ID, next 4 bytes size field, then content
            tag.lstPics = New List(Of MediaTags.TagPicture)
            Dim sName As String
            Dim hasTags As Boolean = False
            Do
                ' At the end of the file this returns fewer than 8 bytes and the conversions below
                ' throw. The Catch then ends the read, and the summary fields set after the loop
                ' stay as they were.
                Dim bytBlockHead() As Byte = inFileBr.ReadBytes(8)
                sName = Encoding.Default.GetString(bytBlockHead, 0, 4)
                Dim blockLen As Integer = BitConverter.ToInt32(bytBlockHead, 4)

                'check for trailing nulls or ID3v1 Tag
                If bytBlockHead(0) = 0 Then Exit Do
                ' An appended ID3v1 block starts with "TAG" and is not a RIFF chunk, so reading
                ' stops there.
                Dim sTag As String = sName.Substring(0, 3)
                If sTag = "TAG" Then Exit Do

                ' A size of 2 GB or more reads as negative in an Int32.
                If blockLen < 0 Then Exit Do

                Select Case sName
                    Case "fmt "
                        'standard at start of data
                        '32 bytes, some formats vary
                        readStreamInfo(inFileBr, blockLen)
                    Case "LIST"
                        'stadard AVI tags as "INFO" and then pairs off field+length and data
                        '36 bytes
                        readWaveTags(inFileBr, tag, blockLen)
                        hasTags = True
                    Case "data"
                        'actual data content size , just record it and skip beyond it
                        lDataLen = blockLen
                        ' Needs a "fmt " chunk before "data", or iBlockAlign is 0, the division
                        ' throws and the Catch ends the read. Example: 1,764,000 bytes / 4 =
                        ' 441,000 samples, / 44,100 Hz = 10 s, giving 1,411,200 bit/s below.
                        Dim iSamples As Integer = blockLen \ iBlockAlign
                        If iSamplingFreq > 0 Then dDuration = iSamples / iSamplingFreq
                        inFile.Position += blockLen
                    Case Else
                        'ignore everything else
                        inFile.Position += blockLen
                End Select

                'Check for the one pad byte required to keep 16-bit alignment
                inFile.Position += (inFile.Position - parity) Mod 2
            Loop Until inFile.Position >= totLength

            'Calculate Bit rate
            'Divide compresed audio length / duration 
            If dDuration > 0 Then iBitRate = CInt((lDataLen * 8) / dDuration)

            'mark as containing tags
            If hasTags Then
                'Dummy up major and minor version numbers to say it has a Tag block
                tag.TagMajorVer = 30
                ReDim tag.TagMinorVer(0)
            End If

            tag.strEncodeType = "MS Wave"
            ' Floating division keeps the fraction, so 44100 gives "44.1 kHz". The bit rate uses
            ' integer division, so 1,411,200 gives "1411 kbps".
            If iSamplingFreq > 0 Then tag.strSamplingFreq = ((iSamplingFreq / 1000).ToString) & " kHz"
            If iBitRate > 0 Then tag.strBitRate = ((iBitRate \ 1000).ToString) & " kbps"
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
    ''' Channels are at offset 2, rate at 4 and block align at 12. Reading exactly blockLen bytes
    ''' leaves the stream at the chunk end. A body under 14 bytes throws.
    ''' </summary>
    Private Sub readStreamInfo(inFileBr As BinaryReader, blockLen As Integer)
        'Block with general information about stream
        'All fields little-endian
        'blocklen must be 18 to 32

        Dim bytData() As Byte 'generic holder for byte arrays
        bytData = inFileBr.ReadBytes(blockLen)
        iChannels = BitConverter.ToInt16(bytData, 2)
        iSamplingFreq = BitConverter.ToInt32(bytData, 4)
        iBlockAlign = BitConverter.ToInt16(bytData, 12)

        'ignore remaining internal fields

    End Sub


    ''' <summary>
    ''' blockLen counts down by the list type, each 8-byte field header and its content, while pad
    ''' bytes are tallied in iSkipped. Example: 36 leaves 32 after "INFO", and a 5-byte INAM leaves
    ''' 19 plus one pad. Since 19 - 1 &gt; 0, another field is read.
    ''' </summary>
    Private Sub readWaveTags(
             inFileBr As BinaryReader,
             ByRef tag As MediaTags.MediaTag,
             blockLen As Integer)


        'Block of Tag Information
        'All fields little-endian

        'get type of LIST
        Dim bytData(3) As Byte 'generic holder for byte arrays
        bytData = inFileBr.ReadBytes(4)
        blockLen -= 4
        Dim sBlockTitle As String = Encoding.Default.GetString(bytData)

        If sBlockTitle <> "INFO" Then 'only handle INFO for now
            inFileBr.BaseStream.Position += blockLen 'skip rest of the list
            Exit Sub
        End If

        'read size of string and string, repeat until end of list
        Dim sFieldType, sFieldContent As String
        Dim iSkipped As Integer
        Dim lenField As Integer
        Do
            sFieldType = readString(inFileBr, 4) 'fixed length string
            lenField = inFileBr.ReadInt32()
            blockLen -= 8
            sFieldContent = readString(inFileBr, lenField) 'var-length string 
            blockLen -= lenField
            Select Case sFieldType
                Case "INAM" : tag.strTitle = sFieldContent
                Case "IART" : tag.strPerformer = sFieldContent
                Case "IPRD" : tag.strAlbum = sFieldContent
                Case "ICRD" : tag.strYear = sFieldContent
                Case "ITRK" : tag.strTrack = sFieldContent
                Case "IGNR" : tag.strGenre = sFieldContent
            End Select
            If inFileBr.BaseStream.Position Mod 2 = 1 - parity Then
                'skip padding 0 if required for 16-bit alignment
                iSkipped += 1
                inFileBr.BaseStream.Position += 1
            End If
            If blockLen - iSkipped <= 0 Then Exit Do
        Loop

    End Sub

    ''' <summary>
    ''' Decodes with the default ANSI code page and keeps text up to the first null. It drops
    ''' control characters 0x01-0x1F and turns ";" into "-". A zero length returns "" without
    ''' reading.
    ''' </summary>
    Friend Function readString(inFileBr As BinaryReader,
                               len As Integer) As String
        'Read a character String at end of the Tag
        'Strings maybe null terminated but do not need to be, use the fixed field length
        If len = 0 Then Return ""
        Dim bytData() As Byte = inFileBr.ReadBytes(len)
        's = text field
        Dim enc As System.Text.Encoding = System.Text.Encoding.Default
        Dim s = enc.GetString(bytData, 0, bytData.Length)
        'trim at first null
        Dim sa() As String = s.Split(vbNullChar)
        Dim t As String = Regex.Replace(sa(0), "[\x01-\x1f]", "")
        Return t.Replace(";", "-").Trim
    End Function

End Module
