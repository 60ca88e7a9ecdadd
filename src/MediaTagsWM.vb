Imports System.IO
Imports System.IO.BinaryReader
Imports System.Text.RegularExpressions
Imports System.Text

''' <summary>
''' The stream flags and audio values are module-level, filled by GetStreamProps and
''' GetExtendedTags, and reset at the start of each GetMediaTagsWM call.
''' </summary>
Module MediaTagsWM


    ''' <summary>
    ''' These are compared with GUIDs built by readGUID, which match this text form.
    ''' </summary>
    Private AsfHdrObjGUID As New Guid("75B22630-668E-11CF-A6D9-00AA0062CE6C")
    Private stdContentDescGUID As New Guid("75B22633-668E-11CF-A6D9-00AA0062CE6C")
    Private extContentDescGUID As New Guid("D2D0A440-E307-11D2-97F0-00A0C95EA850")
    Private filePropsGUID As New Guid("8CABDCA1-A947-11CF-8EE4-00C00C205365")
    Private streamPropsGUID As New Guid("B7DC0791-A9B7-11CF-8EE6-00C00C205365")
    Private ASF_Audio_Media As New Guid("F8699E40-5B4D-11CF-A8FD-00805F5C442B")
    Private ASF_Video_Media As New Guid("BC19EFC0-5B4D-11CF-A8FD-00805F5C442B")
    Private hasAudio, hasVideo, isVBR As Boolean
    Private uiSamplingFreq, uiBitRate As UInteger
    Private usChannels As UShort


    Private Structure WMExtFrame
        Public Tag As String
        Public DataType As UShort
        Public Size As Integer
        Public Data1 As Object
        Public Data2 As String
    End Structure


    Friend Sub GetMediaTagsWM(inFile As FileStream,
                                ByRef tag As MediaTags.MediaTag)

        'Extended Metadata should be coded as WM/unicode type and byte size, content

        hasAudio = False
        hasVideo = False
        isVBR = False
        uiSamplingFreq = 0
        uiBitRate = 0
        usChannels = 0
        tag.TagMajorVer = 0

        Try
            Dim inFileBr As New BinaryReader(inFile)
            Dim totLength As Long = inFile.Length

            'Signature 
            'ASF header object: GUID, bytesize
            'some number, a content GUID size
            Dim aGuid As New Guid
            readGUID(inFileBr, aGuid)
            If aGuid <> AsfHdrObjGUID Then Exit Sub


            Dim ui64TotalSize As UInt64 = inFileBr.ReadUInt64
            Dim ui32NumHdrObjs As UInt32 = inFileBr.ReadUInt32
            ' The header object's own fields take 30 bytes (16 GUID, 8 size, 4 count, 2 reserved),
            ' hence the check below.
            inFileBr.ReadBytes(2) 'reserved

            If ui64TotalSize < 30 Then Exit Sub

            'Read sequence of objects
            'GUID, bytesize, content
            Dim haveStdTags, haveExtTags As Boolean
            Dim objDataSize As Long
            ' Objects are found only by counting, so each handler must leave the stream at the
            ' start of the next object.
            For i As UInt32 = 1 To ui32NumHdrObjs

                readGUID(inFileBr, aGuid)
                objDataSize = inFileBr.ReadInt64
                Select Case True
                    Case aGuid = stdContentDescGUID
                        'standard data settings
                        haveStdTags = True
                        ' Reads no size and relies on consuming exactly the body: five lengths
                        ' plus their strings.
                        GetStandardTags(inFileBr, tag)

                    Case aGuid = extContentDescGUID
                        'extended content field settings
                        haveExtTags = True
                        GetExtendedTags(inFileBr, tag, objDataSize)

                    Case aGuid = streamPropsGUID
                        GetStreamProps(inFileBr, tag, objDataSize)

                    Case Else
                        'Skip to next object
                        objDataSize -= 24 'length includes GUID and size fields which are already read
                        ' objDataSize counts the 16-byte GUID and 8-byte size just read.
                        inFileBr.BaseStream.Position += objDataSize

                End Select

            Next

            'Done if not seen WM/ IDs then use older standrd tags
            If haveStdTags AndAlso haveExtTags Then
                'Dummy up major and minor version numbers to say it has both tag blocks
                tag.TagMajorVer = 10.0
                ' Version 10 with a one-element minor array marks that both content blocks were
                ' found. With only one, TagMajorVer stays 0 though its fields are filled.
                ReDim tag.TagMinorVer(0)
            End If

            ' Video takes precedence, so a file with both stream kinds shows as WMV with the audio
            ' details still filled.
            If hasVideo Then
                tag.strEncodeType = "WMV"
            ElseIf hasAudio Then
                tag.strEncodeType = "WMA"
            End If

            If hasAudio Then
                ' Example: 44100 Hz gives "44.1 kHz", and 128,000 bit/s gives "128 kbps".
                tag.strSamplingFreq = ((uiSamplingFreq / 1000).ToString) & " kHz"
                tag.strBitRate = ((uiBitRate \ 1000).ToString) & " kbps"
                If isVBR Then tag.strBitRate &= " VBR"
                Select Case usChannels
                    Case 0
                    Case 1 : tag.strChannels = "Mono"
                    Case 2 : tag.strChannels = "Stereo"
                    Case Else : tag.strChannels = usChannels.ToString.Trim & "-Ch"
                End Select
            End If

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' After the 24-byte object head, the audio path reads 54 fixed bytes, then the type-specific
    ''' data (only its first 12 bytes parsed), then the error-correction data, ending at the object
    ''' end. Other streams skip tagLen - 40: the object size less its head and the stream-type GUID.
    ''' </summary>
    Private Sub GetStreamProps(inFileBr As BinaryReader,
                          ByRef tag As MediaTags.MediaTag,
                          tagLen As Long)

        'This object will only have one entry
        'Record if it is a Video in the file or Audio, for later display since
        'we cannot carry props over from one mediafile to another
        '9+12+4+4+2+8..= 39 bytes read

        'stream type GUID  (16 bytes)
        Dim aGuid As New Guid, aGuid2 As New Guid
        readGUID(inFileBr, aGuid)
        If aGuid = ASF_Audio_Media Then
            'set top reprsent this is on audio file
            hasAudio = True

            'error Correction type (16 bytes)
            readGUID(inFileBr, aGuid2)

            'Skip 
            'time offset (8 bytes)
            'type field lenth (4 bytes)
            'add'l data length (4 bytes)
            'Flags (2 bytes)
            'reserved (4 bytes)
            Dim ui64TimeOffset As UInt64 = inFileBr.ReadUInt64
            Dim ui32TypeLen As Int32 = inFileBr.ReadInt32
            Dim ui32DataLen As Int32 = inFileBr.ReadInt32
            inFileBr.ReadBytes(2) 'Flags
            Dim ui32Reserve As Int32 = inFileBr.ReadInt32

            'Get a sub-set of wavefile type data we need, 
            'note type field lengths vary, always ignore extras

            'all are simple WAVEFORMAT, same first 18 bytes, length 18 plus any
            Dim wFormatTag As UInt16 = inFileBr.ReadUInt16
            Dim wChannels As UInt16 = inFileBr.ReadUInt16
            usChannels = wChannels
            Dim dwSamplesPerSec As UInt32 = inFileBr.ReadUInt32
            uiSamplingFreq = dwSamplesPerSec
            ' Bytes per second times 8, e.g. 16,000 B/s is 128,000 bit/s.
            Dim dwAvgBytesPerSec As UInt32 = inFileBr.ReadUInt32
            'encoded bytes per sec not sampling rate
            uiBitRate = 8 * dwAvgBytesPerSec
            'skip remainder, read mandated minimum
            inFileBr.ReadBytes(ui32TypeLen - 12)
            'skip any additional depending on actual stream
            inFileBr.ReadBytes(ui32DataLen)

        ElseIf aGuid = ASF_Video_Media Then
            'just record it is a video stream present in the file
            hasVideo = True
            'can skip further processing
            inFileBr.BaseStream.Position += tagLen - 40
        Else
            'skip
            inFileBr.BaseStream.Position += tagLen - 40

        End If
    End Sub


    Private Sub GetStandardTags(inFileBr As BinaryReader,
                                ByRef tag As MediaTags.MediaTag)

        'Gather important standard Tags allowed in this Content Object

        Dim usTitleLength As UInt16 = inFileBr.ReadUInt16
        Dim usPerfLength As UInt16 = inFileBr.ReadUInt16
        Dim usCopyRightLength As UInt16 = inFileBr.ReadUInt16
        Dim usCommentLength As UInt16 = inFileBr.ReadUInt16
        Dim usAuthorLength As UInt16 = inFileBr.ReadUInt16

        'UNICODE strings
        Dim sTitle As String = readUnicodeString(inFileBr, usTitleLength)
        tag.strTitle = sTitle.Trim
        Dim sPerformer As String = readUnicodeString(inFileBr, usPerfLength)
        tag.strPerformer = sPerformer.Trim
        Dim sCopyRight As String = readUnicodeString(inFileBr, usCopyRightLength)
        Dim sComment As String = readUnicodeString(inFileBr, usCommentLength)
        tag.strComment = sComment.Trim
        Dim sAuthor As String = readUnicodeString(inFileBr, usAuthorLength)

    End Sub

    ''' <summary>
    ''' len counts bytes of UTF-16 little-endian text, two per character. Text after the first null
    ''' is dropped, control characters 0x01-0x1F are removed, and ";" becomes "-".
    ''' </summary>
    Private Function readUnicodeString(inFileBr As BinaryReader,
                                       len As UInt16) As String

        'Read a UNICODE STRING
        'Get content bytes, then convert to string, code pages are obsolete in UNICODE
        If len = 0 Then Return ""
        Dim bytData() As Byte = inFileBr.ReadBytes(len)
        'NOTE. Strings are NOT \0 null teminated
        Dim enc As System.Text.Encoding = System.Text.Encoding.Unicode
        Dim s = enc.GetString(bytData, 0, bytData.Length)
        'Remove non printables in accent table, remove nulls, strip out semi-colons
        Dim sa() As String = s.Split(vbNullChar)
        Dim t As String = Regex.Replace(sa(0), "[\x01-\x1f]", "")
        Return t.Replace(";", "-").Trim
    End Function

    ''' <summary>
    ''' Replaces any picture list already on the tag.
    ''' </summary>
    Private Sub GetExtendedTags(inFileBr As BinaryReader,
                                ByRef tag As MediaTags.MediaTag,
                                tagLen As Long)

        'Gather important standard Tags allowed in this Content Object

        tag.lstPics = New List(Of MediaTags.TagPicture)
        Dim frame As WMExtFrame
        Dim iFrames As UInt16 = inFileBr.ReadUInt16
        Dim descriptorIndex As Integer = 0
        Do While descriptorIndex < iFrames
            frame = GetExtFrame(inFileBr)
            descriptorIndex += 1
            'Get items used to populate MP3 v2 Tags
            Select Case frame.Tag
                Case "WM/Track", "WM/TrackNumber"
                    tag.strTrack = frame.Data2
                Case "WM/AlbumTitle"
                    tag.strAlbum = frame.Data2
                Case "WM/Genre"
                    tag.strGenre = frame.Data2
                Case "WM/Year"
                    tag.strYear = frame.Data2
                Case "IsVBR"
                    ' Data1 holds a Boolean only for value type 2, and this converts it at run
                    ' time.
                    isVBR = frame.Data1
                Case "WM/Picture"
                    ' GetExtFrame builds a TagPicture only for a "WM/Picture" value of type 1.
                    tag.lstPics.Add(frame.Data1)
            End Select

        Loop


    End Sub

    ''' <summary>
    ''' Layout: name byte length, UTF-16 name, value type, value byte length, value. Data1 holds the
    ''' value as an object and Data2 its text. Read errors are swallowed here, returning the frame
    ''' as filled so far.
    ''' </summary>
    Private Function GetExtFrame(inFileBr As BinaryReader) As WMExtFrame
        'Gather important Tags
        'Extended Metadata should be coded as WM/unicode type and byte size, content
        Dim bytData() As Byte

        GetExtFrame = New WMExtFrame
        Try
            Dim us As UShort

            'Tag Name, data type, size
            'Name if a Unicode string
            us = inFileBr.ReadUInt16
            GetExtFrame.Tag = readUnicodeString(inFileBr, us)
            'NOT SURE about other ids

            'Data type
            us = inFileBr.ReadUInt16
            GetExtFrame.DataType = us

            'Size always in bytes
            us = inFileBr.ReadUInt16
            GetExtFrame.Size = us

            ' A zero-length value leaves Data1 and Data2 Nothing, so a matching field is set to
            ' Nothing.
            If us > 0 Then

                Select Case GetExtFrame.DataType
                    Case 0 'Unicode
                        GetExtFrame.Data2 = readUnicodeString(inFileBr, us)
                    Case 1 'byte array
                        'Can be important Cover Pictures and .NET thumbnails
                        If GetExtFrame.Tag = "WM/Picture" Then
                            'convert to TagPicture
                            Dim bytPType As Byte
                            bytPType = inFileBr.ReadByte
                            Dim usImageSize As UInt16
                            ' The 3 subtracted below is the type byte plus this 2-byte size. The
                            ' image is taken as the last usImageSize bytes of the value, e.g. a
                            ' 5000-byte value with a 4900-byte image skips 97 bytes.
                            usImageSize = inFileBr.ReadUInt16

                            ' skip type descript UNICODE string and the remainder
                            ' of the descriptor, just need to populate field, not
                            ' actually create picture itself
                            inFileBr.ReadBytes(us - usImageSize - 3)

                            'Read image data
                            bytData = inFileBr.ReadBytes(usImageSize)
                            Dim tp As New MediaTags.TagPicture
                            tp.mimeType = ""
                            tp.picType = 0
                            tp.Desc = ""
                            tp.bytPicData = bytData
                            GetExtFrame.Data1 = tp

                        Else
                            'Just byte array
                            bytData = inFileBr.ReadBytes(us)
                            GetExtFrame.Data1 = bytData
                        End If
                    ' Data2 gets the Boolean's text, "True" or "False".
                    Case 2 'bool (actually UINT32 + zero vs non-zero)
                        GetExtFrame.Data1 = inFileBr.ReadUInt32 <> 0
                        GetExtFrame.Data2 = GetExtFrame.Data1
                    Case 3 '32 bit uint
                        GetExtFrame.Data2 = inFileBr.ReadUInt32.ToString
                    Case 4 '64 bit unit 
                        GetExtFrame.Data2 = inFileBr.ReadUInt64.ToString
                    Case 5 '16 bit unit 
                        GetExtFrame.Data2 = inFileBr.ReadUInt16.ToString
                    Case Else  'not string
                        bytData = inFileBr.ReadBytes(us)
                        GetExtFrame.Data1 = bytData
                End Select

            End If

        Catch

        End Try

    End Function

    ''' <summary>
    ''' The first three fields are little-endian and the last eight as-is, the same layout Guid
    ''' uses.
    ''' </summary>
    Private Sub readGUID(inFileBr As BinaryReader, ByRef g As Guid)
        'size and field breakdown varies from GUID structure so have to reassemble
        Dim i1 As Int32
        Dim i2 As Int16
        Dim bytData() As Byte

        i1 = inFileBr.ReadInt32
        i2 = inFileBr.ReadInt16
        Dim i3 As Int16 = inFileBr.ReadInt16
        bytData = inFileBr.ReadBytes(8)
        g = New Guid(i1, i2, i3, bytData)

    End Sub

End Module
