Imports System.IO
Imports System.IO.File
Imports System.Text
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Worker body. It turns the action code and the current mode into a per-file rename rule,
    ''' applies the rule to every file in fromFullName, and moves each file that gets a new name
    ''' into toFullName.
    ''' </summary>
    Private Sub bkwRenameMedia_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim procPars As parsFileProc
        Dim rename1File As Func(Of String, String)
        Dim successes As Integer
        Dim reallyMove As Boolean
        ' Maps a lower-case extension to its replacement. rxtsToChange holds the reverse pairs, so
        ' the same lookup code can undo a rename.
        Dim extsToChange As Dictionary(Of String, String)
        Dim rxtsToChange As Dictionary(Of String, String)
        extsToChange = New Dictionary(Of String, String)
        extsToChange.Add(".jpg", ".jpe")
        extsToChange.Add(".png", ".pns") ' pns is the stereo PNG image format
        rxtsToChange = New Dictionary(Of String, String)
        rxtsToChange.Add(".jpe", ".jpg")
        rxtsToChange.Add(".pns", ".png")

        procPars = CType(e.Argument, parsFileProc)
        ' Bit 8 of actionType asks for the reverse rename. For example, action 9 becomes
        ' reallyMove = True with action 1.
        reallyMove = procPars.actionType >= 8
        procPars.actionType = procPars.actionType And 7 ' Equals 7 (0111 in binary)

        ' The action picks the renames: 0 only .jps to .jpe; 1 images .jpg/.png to .jpe/.pns and
        ' videos *.<ext> to *.S.<ext>; 2 videos *.<ext> to *.<ext>.dv. reallyMove (+8, Shift)
        ' renames backwards. Images and videos follow the current type, both in auto mode.
        Dim withImages As Boolean = operMode = "i" OrElse autoModeState
        Dim withVideos As Boolean = operMode = "v" OrElse autoModeState
        ' videoFilesTypes is a pattern list such as "*.mp4;*.srt". Removing the asterisks and
        ' splitting on ";" gives bare extensions, and .srt is dropped so subtitles are never
        ' renamed as videos.
        Dim videoExts As List(Of String) = Split(videoFilesTypes.Replace("*", ""), ";").Where(Function(x) x <> ".srt").ToList
        If procPars.actionType = 0 Then
            ' Action 0 replaces both maps with the single .jps/.jpe pair, before any reversal is
            ' applied.
            extsToChange = New Dictionary(Of String, String) From {{".jps", ".jpe"}}
            rxtsToChange = New Dictionary(Of String, String) From {{".jpe", ".jps"}}
        End If
        ' For a reverse run the forward map is swapped for the reverse one, so .jpe goes back to
        ' .jpg, or to .jps under action 0.
        If reallyMove Then extsToChange = rxtsToChange

        ' "" means the file is skipped.
        rename1File = Function(fileShortName As String) As String
                          ' The extension is lower-cased for the lookups, but the base name keeps
                          ' its case. A video's original extension is re-read from fileShortName,
                          ' so its case is kept too.
                          Dim ext As String = LCase(Path.GetExtension(fileShortName))
                          Dim baseName As String = Path.GetFileNameWithoutExtension(fileShortName)
                          Select Case procPars.actionType
                              Case 0, 1
                                  ' Action 0 renames images even when the current type is video.
                                  ' Action 1 renames them only when images are in scope.
                                  If (procPars.actionType = 0 OrElse withImages) AndAlso extsToChange.ContainsKey(ext) Then Return baseName & extsToChange(ext)
                                  ' Extensions that are 3D already (.mp4s, .m2ts, ...) keep their name.
                                  If procPars.actionType = 1 AndAlso withVideos AndAlso videoExts.Contains(ext) AndAlso InStr(";" & video3DFilesTypes & ";", ";*" & ext & ";") = 0 Then
                                      ' A video counts as already marked when the part before its
                                      ' extension ends in ".S". For example, "clip.S.mp4" has base
                                      ' "clip.S", whose extension is ".S".
                                      Dim is3D As Boolean = LCase(Path.GetExtension(baseName)) = ".s"
                                      ' Forward, "clip.mp4" becomes "clip.S.mp4". A file that is
                                      ' already marked returns "" and is skipped.
                                      If Not reallyMove AndAlso Not is3D Then Return baseName & ".S" & Path.GetExtension(fileShortName)
                                      ' Reverse, "clip.S.mp4" becomes "clip.mp4" by stripping the
                                      ' ".S" from the base name.
                                      If reallyMove AndAlso is3D Then Return Path.GetFileNameWithoutExtension(baseName) & Path.GetExtension(fileShortName)
                                  End If
                              Case 2
                                  ' Forward, "clip.mp4" becomes "clip.mp4.dv". Reverse,
                                  ' "clip.mp4.dv" returns to "clip.mp4", but only when the inner
                                  ' extension is a known video type.
                                  If Not reallyMove AndAlso ext <> ".dv" AndAlso videoExts.Contains(ext) Then Return fileShortName & ".dv"
                                  If reallyMove AndAlso ext = ".dv" AndAlso videoExts.Contains(LCase(Path.GetExtension(baseName))) Then Return baseName
                          End Select
                          Return ""
                      End Function

        successes = 0
        If Directory.Exists(procPars.toFullName) Then
            Dim existingFiles As String()
            existingFiles = Directory.GetFiles(procPars.fromFullName)
            For Each fromFileFullName As String In existingFiles
                Dim fromFileName As String, toFileName As String
                fromFileName = Path.GetFileName(fromFileFullName)
                toFileName = rename1File(fromFileName)
                ' Files whose new name differs only in letter case from the old one are not moved.
                If toFileName <> "" AndAlso LCase(toFileName) <> LCase(fromFileName) Then
                    ' If the file about to move is the one now open, closeMedia is called through
                    ' Invoke. The call runs on the UI thread because this handler runs on a worker
                    ' thread.
                    If LCase(fromFileName) = LCase(selectedFile) Then
                        Invoke(New delegSub0par(AddressOf closeMedia))
                    End If
                    Dim fileMoved As Boolean
                    fileMoved = False
                    Dim i As Integer
                    ' The move is tried up to 20 times, sleeping tryMoveDelay after each failure.
                    ' A file that still cannot be moved is left in place and is not counted.
                    For i = 1 To 20 ' num of tries
                        Try
                            File.Move(procPars.fromFullName.TrimEnd(pDSc) + pDSc + fromFileName,
                                      procPars.toFullName.TrimEnd(pDSc) + pDSc + toFileName)
                            fileMoved = True
                        Catch
                            Threading.Thread.Sleep(tryMoveDelay)
                            Continue For
                        End Try
                        Exit For
                    Next
                    If fileMoved Then successes += 1
                End If
            Next
        End If

        ' The success count travels back as a string in selectedFileInSuccess, and the completion
        ' handler puts it in its message.
        procPars.selectedFileInSuccess = CType(successes, String)
        e.Result = procPars
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the rename worker ends. It clears processingFile, reloads the
    ''' list and turns the file watcher back on before reporting how many files were renamed.
    ''' </summary>
    Private Sub bkwMediaTo3D_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim procPars As parsFileProc
        Dim msg, cap As String

        processingFile = False
        refreshList()
        checkFilesChangesFSW.EnableRaisingEvents = True

        procPars = CType(e.Result, parsFileProc)
        msg = ttUcRenamedFiles + " :  " + procPars.selectedFileInSuccess + vbNewLine
        cap = mainFormCaption + "- " + ttUcClassifyMediaAs3d + " "
        MsgBox(msg, vbInformation, cap)
    End Sub

    ''' <summary>
    ''' Same steps as bkwMediaTo3D_RunWorkerCompleted, but with the texts for the video-to-generic
    ''' renaming.
    ''' </summary>
    Private Sub bkwVideoToGeneric_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim procPars As parsFileProc
        Dim msg, cap As String

        processingFile = False
        refreshList()
        checkFilesChangesFSW.EnableRaisingEvents = True

        procPars = CType(e.Result, parsFileProc)
        msg = ttUcRenamedVideos + " :  " + procPars.selectedFileInSuccess + vbNewLine
        cap = mainFormCaption + "- " + ttUcClassifyVideoAsGeneric + " "
        MsgBox(msg, vbInformation, cap)
    End Sub

    Private Sub processSubtitlesTimeOffset()
        Dim msg, offset, where, cap, appliedOffset As String
        Dim answer As MsgBoxResult
        Dim curSubtiFName As String
        Dim toShift As Boolean

        ' Only the wording changes here. The new file is always written to folderOutPath.
        If getCheckEnabled(chkUseDestFolder) AndAlso chkUseDestFolder.Checked = True Then
            where = ttUcDestinationFolder
        Else
            where = ttUcSourceFolder
        End If

        msg = ttUcAdjustSubtiTimeIsToApplyA + vbNewLine + vbNewLine
        msg += ttUcApplyATimeOffseOnSelecSrt + "," + vbNewLine + vbNewLine +
            ttUcYes + " :  " + ttLcToApply + "  +1.0 " + ttLcS + " ,  " + ttUcShiftYes + " :  " + ttLcToApply + "  +0.5 " + ttLcS + vbNewLine + vbNewLine +
            ttUcNo + " :  " + ttLcToApply + "   -1.0 " + ttLcS + " ,  " + ttUcShiftNo + " :  " + ttLcToApply + "   -0.5 " + ttLcS + vbNewLine + vbNewLine +
            ttUcIfFileAlreaHasAnOffseThe + vbNewLine + vbNewLine +
            ttUcTheNewSrtFileWillBeCreated + " " + where + "."
        cap = mainFormCaption + "- " + ttUcAdjustSubtiTime + " "
        ' The style adds vbOKCancel (1) and vbAbortRetryIgnore (2) to get 3, the Yes/No/Cancel
        ' button set. The Yes and No buttons pick the sign of the shift.
        answer = MsgBox(msg, vbInformation + vbOKCancel + vbAbortRetryIgnore, cap)
        ' The Shift key is read once the dialog has closed, so holding Shift while clicking halves
        ' the step to 0.5 s.
        toShift = My.Computer.Keyboard.ShiftKeyDown
        If answer = vbCancel Then
            Return
        ElseIf answer = vbNo Then
            offset = "-"
        Else
            offset = "+"
        End If

        If toShift Then
            ' The offset is built with a comma decimal, such as "+0,5", to match the "(+0,5)"
            ' file-name suffix. applySrtTimeOffset turns the comma into a dot before calling Val.
            offset = offset + "0,5"
        Else
            offset = offset + "1,0"
        End If


        ' The subtitle shifted is the file named in txtNowPlaying, inside the input folder.
        curSubtiFName = folderInPath.TrimEnd(pDSc) + pDSc + txtNowPlaying.Text
        appliedOffset = applySrtTimeOffset(curSubtiFName, folderOutPath, offset)

        File1.Refresh()
        ' The file list is refreshed so the new .srt shows up, and then the previous selection
        ' index is restored.
        File1.SelectedIndex = selectedIndex

        If appliedOffset <> "" Then
            msg = ttUcCreatedSubtiWithTimeOffset + " :  " + appliedOffset + " s"
            cap = mainFormCaption + "- " + ttUcAdjustSubtiTime + " "
            MsgBox(msg, vbInformation, cap)
        End If
    End Sub

    ''' <summary>
    ''' Shifts every cue of srtFileIn by timeOffsetStr seconds and writes a renumbered copy to
    ''' folderOutPath. The copy's name records the total offset. It returns the offset text used, or
    ''' "" when nothing was written.
    ''' </summary>
    Private Function applySrtTimeOffset(srtFileIn As String, folderOutPath As String, timeOffsetStr As String) As String
        Dim suffixTemp, OoffsetStr, fullNameoutOri, OextOri, outFName As String
        Dim suffix As Boolean
        Dim srtIn() As String
        Dim srtOut As List(Of String)
        Dim timeOffset As Double
        Dim readOk As Boolean
        Dim cnt, cntOut As Integer

        applySrtTimeOffset = ""

        ' Val always reads "." as the decimal point, so "+1,0" is read as 1.0 only after the comma
        ' is replaced.
        timeOffset = Val(timeOffsetStr.Replace(",", "."))
        fullNameoutOri = Path.GetFileNameWithoutExtension(srtFileIn)
        OextOri = Path.GetExtension(fullNameoutOri)
        suffix = True
        OoffsetStr = ""
        ' The name is checked for a suffix left by an earlier run. For "Movie.en(+1,0).srt",
        ' OextOri is ".en(+1,0)". Splitting on "(" gives ".en" and the offset "+1,0".
        If InStr(OextOri, "(") > 0 Then
            Dim prt() As String
            prt = OextOri.Split("("c)
            OextOri = prt(0)
            If OextOri = "." Then OextOri = ""
            OoffsetStr = prt(1).Split(")"c)(0)
            ' A suffix is accepted only in the four-character form sign, digit, comma, digit, such
            ' as "+1,0" or "-0,5". Any other bracketed text is kept as part of the name.
            If OoffsetStr.Length = 4 Then
                Select Case OoffsetStr.Substring(0, 1)
                    Case "+", "-"
                    Case Else
                        suffix = False
                End Select
                Select Case OoffsetStr.Substring(2, 1)
                    Case ","
                    Case Else
                        suffix = False
                End Select
            Else
                suffix = False
            End If
        Else
            suffix = False
        End If
        outFName = fullNameoutOri
        If suffix Then
            Dim OTimeOffset, newTimeOffset As Double
            OTimeOffset = Val(OoffsetStr.Replace(",", "."))
            ' The file being read already carries the old shift, so only the new step is applied
            ' to its cues. The name, however, shows the running total. For example, an old "+1,0"
            ' plus a step of -0.5 gives "+0,5", and the result is named "Movie.en(+0,5).srt".
            newTimeOffset = OTimeOffset + timeOffset
            ' When the total would reach 10 s or more, the routine returns "" and writes nothing.
            ' Such a total cannot be written in the four-character form that the check above
            ' accepts.
            If Math.Abs(newTimeOffset) < 10 Then
                outFName = System.IO.Path.GetFileNameWithoutExtension(outFName) + OextOri
                timeOffsetStr = If(newTimeOffset >= 0, "+", "") + newTimeOffset.ToString("0.0").Replace(".", ",")
            Else
                Return applySrtTimeOffset
            End If
        End If
        ' No dot is added before the bracket when the inner extension is three characters long, as
        ' in ".en", or ends with the side-by-side or top-bottom suffix. In any other case a dot
        ' goes in first.
        suffixTemp = If(OextOri.Length = 3 OrElse Microsoft.VisualBasic.Right(OextOri, 3) = suf_SBS OrElse Microsoft.VisualBasic.Right(OextOri, 2) = suf_TB, "", ".")
        outFName = outFName + suffixTemp + "(" + timeOffsetStr + ").srt"

        srtOut = New List(Of String)
        readOk = True
        cnt = 0
        cntOut = 0

        Try
            srtIn = IO.File.ReadAllLines(srtFileIn, System.Text.Encoding.Default)
            If srtIn.Count > 3 Then
                ' After the leading blank lines, cnt points at the first cue number. Each pass
                ' then steps over the number line, takes the timing line, and leaves cnt on the
                ' first text line.
                While srtIn(cnt) = "" : cnt += 1 : End While
                While cnt < srtIn.Count - 2
                    Dim curOutLine, timeStamp As String
                    cnt += 1 : timeStamp = srtIn(cnt) : cnt += 1
                    curOutLine = ""
                    ' If any cue lacks a " --> " timing line, the whole file is treated as
                    ' unreadable and no output is written.
                    If InStr(timeStamp, " --> ") = 0 Then
                        readOk = False
                        Exit While
                    End If
                    timeStamp = timeStamp.Replace(",", ".")

                    Dim tss, tsHMS0, tsHMS1 As String()
                    Dim de As List(Of String)
                    Dim tot0, tot1 As Double

                    tss = Microsoft.VisualBasic.Split(timeStamp, " --> ")
                    tsHMS0 = tss(0).Split(":"c)
                    tsHMS1 = tss(1).Split(":"c)

                    ' Worked example: "00:01:02,500" becomes "00:01:02.500", and splitting on ":"
                    ' gives 0*3600 + 1*60 + 2.5 = 62.5 s. With a +1.0 offset this is 63.5 s.
                    tot0 = Val(tsHMS0(0)) * 3600.0 + Val(tsHMS0(1)) * 60.0 + Val(tsHMS0(2)) + timeOffset
                    tot1 = Val(tsHMS1(0)) * 3600.0 + Val(tsHMS1(1)) * 60.0 + Val(tsHMS1(2)) + timeOffset

                    ' Times pushed below zero are clamped to 0, so early cues start at
                    ' 00:00:00,000 and are not dropped.
                    If tot0 < 0 Then tot0 = 0
                    If tot1 < 0 Then tot1 = 0

                    Dim time0, time1 As DateTime
                    ' Adding the seconds to an empty DateTime and formatting it as "HH:mm:ss,fff"
                    ' writes the time back in SRT form. For example, 63.5 s becomes
                    ' "00:01:03,500".
                    time0 = New DateTime().AddSeconds(tot0)
                    time1 = New DateTime().AddSeconds(tot1)

                    curOutLine = time0.ToString("HH:mm:ss,fff") + " --> " + time1.ToString("HH:mm:ss,fff")
                    de = New List(Of String)
                    ' The first text line is always taken, even if empty, and more lines are added
                    ' up to the next blank line. The blank lines after that are skipped, leaving
                    ' cnt on the next cue number.
                    de.Add(srtIn(cnt)) : cnt += 1
                    While cnt < srtIn.Count AndAlso srtIn(cnt) <> "" : de.Add(srtIn(cnt)) : cnt += 1 : End While
                    While cnt < srtIn.Count AndAlso srtIn(cnt) = "" : cnt += 1 : End While
                    cntOut += 1
                    ' Cues are renumbered from 1, and a blank line is added after each cue so the
                    ' output keeps the SRT block layout.
                    srtOut.Add(cntOut) : srtOut.Add(curOutLine)
                    srtOut.AddRange(de)
                    srtOut.Add("") ' will be separator
                End While
            Else
                'a void file is no matter
            End If
        Catch ex As Exception
            readOk = False
            Dim msg, cap As String
            msg = ttUcCannotPerfoTheRequeOperation + vbNewLine + vbNewLine + ex.Message
            cap = mainFormCaption
            MsgBox(msg, MsgBoxStyle.Critical, cap)
        End Try

        ' The file is written only if reading succeeded and at least one cue was produced, so an
        ' empty or short input creates no file.
        If readOk AndAlso cntOut > 0 Then
            Try
                IO.File.WriteAllLines(folderOutPath.TrimEnd(pDSc) + pDSc + outFName, srtOut, System.Text.Encoding.Default)
                applySrtTimeOffset = timeOffsetStr
            Catch ex As Exception
                Dim msg, cap As String
                msg = ttUcCannotPerfoTheRequeOperation + vbNewLine + vbNewLine + ex.Message
                cap = mainFormCaption
                MsgBox(msg, MsgBoxStyle.Critical, cap)
                Return applySrtTimeOffset
            End Try
        End If

        Return applySrtTimeOffset
    End Function


    ''' <summary>
    ''' Converts every .srt file at the top level of the input folder and reports how many were read
    ''' and how many were created. Stereo files made on an earlier run already carry \pos tags, so
    ''' they are counted as read but not converted again.
    ''' </summary>
    Private Sub processSubtitlesTo3D()
        Dim msg, where, cap As String
        Dim answer As MsgBoxResult
        Dim subtis() As String
        Dim count As Integer
        Dim toShift As Boolean

        If getCheckEnabled(chkUseDestFolder) AndAlso chkUseDestFolder.Checked = True Then
            where = ttUcDestinationFolder
        Else
            where = ttUcSourceFolder
        End If

        msg = ttUcCreateSubti3dIsToGenerNew + vbNewLine + vbNewLine
        msg += ttUcCreateSubti3dFromSrtFilesIn + "," + vbNewLine + vbNewLine
        msg += ttUcOk + " :  " + ttUcFormatSidebyside + vbNewLine + vbNewLine + ttUcShiftOk + " :  " + ttUcFormatTopbottom
        msg += vbNewLine + vbNewLine + ttUcTheNewSrtFilesWillBeCreated + " " + where + "."
        cap = mainFormCaption + "- " + ttUcCreateSubti3d + " "
        answer = MsgBox(msg, vbOKCancel + vbInformation, cap)

        ' The Shift state when the dialog closes picks top-bottom instead of side-by-side for the
        ' whole batch.
        toShift = My.Computer.Keyboard.ShiftKeyDown

        If answer = vbCancel Then Return

        subtis = IO.Directory.GetFiles(folderInPath, "*.srt", SearchOption.TopDirectoryOnly)
        count = 0
        For Each subti In subtis
            If convertSrtToStereo(subti, folderOutPath, toShift) Then
                count += 1
            End If
        Next
        File1.Refresh()
        File1.SelectedIndex = selectedIndex

        msg = ttUcReadSubtiFiles + " :  " + CType(subtis.Count, String) + vbNewLine + vbNewLine + ttUcCreated3dSubtitles + " " + If(toShift, ttUcTopbottom, ttUcSidebyside) + " :  " + CType(count, String)
        cap = mainFormCaption + "- " + ttUcCreateSubti3d + " "
        MsgBox(msg, vbInformation, cap)
    End Sub

    ''' <summary>
    ''' Writes a stereo copy of one .srt file in which each cue appears twice, once positioned and
    ''' squeezed for each eye. It returns True only when the copy was written.
    ''' </summary>
    Private Function convertSrtToStereo(srtFileIn As String, folderOutPath As String, topBottom As Boolean) As Boolean
        Dim fullNameOutOri, OextOri, foName As String
        Dim srtIn() As String
        Dim srtOut As List(Of String)
        Dim readOk, writeOk As Boolean
        Dim cnt, sCOut, sCTB As Integer

        fullNameOutOri = Path.GetFileNameWithoutExtension(srtFileIn)
        OextOri = Path.GetExtension(fullNameOutOri)
        ' The name is chosen by the length of the inner extension. Three characters (".en") gives
        ' "Movie.S.en-<suffix>.srt". Nine characters (".en(+1,0)") gives
        ' "Movie.S.en-<suffix>(+1,0).srt", keeping the offset tag. Seven characters (".(+1,0)")
        ' gives "Movie.S.<suffix>(+1,0).srt". Any other length appends ".S.<suffix>".
        Select Case OextOri.Length
            Case 3, 9
                foName = Path.GetFileNameWithoutExtension(fullNameOutOri) + ".S" + OextOri.Substring(0, 3) + "-" + If(topBottom, suf_TB, suf_SBS) + OextOri.Substring(3) + ".srt"
            Case 7
                foName = Path.GetFileNameWithoutExtension(fullNameOutOri) + ".S." + If(topBottom, suf_TB, suf_SBS) + OextOri.Substring(1) + ".srt"
            Case Else
                foName = fullNameOutOri + ".S." + If(topBottom, suf_TB + ".srt", suf_SBS + ".srt")
        End Select

        srtOut = New List(Of String)
        readOk = True
        cnt = 0
        sCOut = 0
        sCTB = 0

        Try
            srtIn = IO.File.ReadAllLines(srtFileIn, System.Text.Encoding.Default)
            If srtIn.Count > 3 Then
                While srtIn(cnt) = "" : cnt += 1 : End While
                While cnt < srtIn.Count - 2
                    Dim timeStamp As String
                    cnt += 1 : timeStamp = srtIn(cnt) : cnt += 1
                    ' A cue without "-->" in its timing line, or one already carrying a \pos tag,
                    ' stops the conversion. No file is written and the function returns False.
                    If InStr(timeStamp, "-->") = 0 Then
                        readOk = False
                        Exit While
                    End If
                    Dim de As List(Of String)
                    If InStr(srtIn(cnt), "\pos") > 0 Then
                        ' if it has a position do not add the whole dialog, not to mingle the intervals:
                        readOk = False
                        Exit While
                    End If
                    de = New List(Of String)
                    de.Add(srtIn(cnt)) : cnt += 1
                    While cnt < srtIn.Count AndAlso srtIn(cnt) <> "" : de.Add(srtIn(cnt)) : cnt += 1 : End While
                    While cnt < srtIn.Count AndAlso srtIn(cnt) = "" : cnt += 1 : End While
                    sCTB += 1
                    sCOut += 1
                    ' Each source cue becomes two cues with the same timing. Side-by-side keeps y
                    ' at 280, puts them at x 96 and 288 and scales width to 60%. Top-bottom keeps
                    ' x at 192, puts them at y 140 and 284 and scales height to 60%.
                    srtOut.Add(sCOut) : srtOut.Add(timeStamp) : srtOut.Add(If(topBottom, "{\pos(192,140)\fscy60}", "{\pos(96,280)\fscx60}")) : srtOut.AddRange(de) : srtOut.Add("") ' will be separator
                    sCOut += 1
                    srtOut.Add(sCOut) : srtOut.Add(timeStamp) : srtOut.Add(If(topBottom, "{\pos(192,284)\fscy60}", "{\pos(288,280)\fscx60}")) : srtOut.AddRange(de) : srtOut.Add("") ' will be separator
                End While
            Else
                'a void file is no matter
            End If
        Catch ex As Exception
            readOk = False
        End Try

        If readOk AndAlso sCOut > 0 Then
            Try
                IO.File.WriteAllLines(folderOutPath.TrimEnd(pDSc) + pDSc + foName, srtOut, System.Text.Encoding.Default)
                writeOk = True
            Catch ex As Exception
                Dim msg, cap As String
                msg = ttUcCannotPerfoTheRequeOperation + vbNewLine + vbNewLine + ex.Message
                cap = mainFormCaption
                MsgBox(msg, MsgBoxStyle.Critical, cap)
                Return convertSrtToStereo
            End Try
        End If

        Return writeOk
    End Function

    ''' <summary>
    ''' Splits a full path into folder and file name, then asks getNoCollisionItemName for a free
    ''' name. On a collision curFile is rewritten in place and num receives the number used.
    ''' </summary>
    Private Function getNoCollisionFilename(ByRef curFile As String, ByRef num As Integer) As Boolean
        Dim pat As String = Path.GetDirectoryName(curFile)
        Dim fil As String = Path.GetFileName(curFile)
        If getNoCollisionItemName(pat, fil, num, False) Then
            curFile = Path.Combine(pat, fil)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' When the name is taken by either a file or a folder, numbers are tried starting at 2. For
    ''' example, "report.txt" becomes "report (2).txt", then "report (3).txt", until a free name is
    ''' found. Any exception is swallowed, and the flag is returned as it stood.
    ''' </summary>
    Private Function getNoCollisionItemName(curDirectoryName As String, ByRef curItemName As String, ByRef num As Integer, Optional isFolder As Boolean = False) As Boolean
        Dim collision As Boolean

        collision = False
        Try
            Dim title As String
            Dim ext As String
            Dim newFilePath As String

            If isFolder Then
                title = curItemName
                ext = ""
            Else
                title = Path.GetFileNameWithoutExtension(curItemName)
                ext = Path.GetExtension(curItemName)
            End If

            newFilePath = Path.Combine(curDirectoryName, title + ext)
            If File.Exists(newFilePath) OrElse Directory.Exists(newFilePath) Then
                collision = True

                Dim i As Integer, coll As Boolean
                i = 1
                Do
                    i = i + 1
                    newFilePath = Path.Combine(curDirectoryName, title + " (" + CType(i, String) + ")" + ext)
                    coll = File.Exists(newFilePath) OrElse Directory.Exists(newFilePath)
                Loop While coll

                curItemName = FileIO.FileSystem.GetName(newFilePath)
                num = i
            End If
        Catch
        End Try

        Return collision
    End Function

    ''' <summary>
    ''' The replacement repeats until the length stops changing, because one pass only halves each
    ''' run. For example, "a----b" becomes "a--b", then "a-b", and a third pass changes nothing.
    ''' </summary>
    Friend Function removeRepeatedStrs(str As String, repStr As String) As String
        Dim prevLen As Integer
        Do
            prevLen = str.Length
            str = str.Replace(repStr + repStr, repStr)
        Loop Until str.Length = prevLen
        Return str
    End Function

    ''' <summary>
    ''' Starts the path-matching worker. It does nothing while another file job runs or when the
    ''' input and output folders are the same, ignoring letter case.
    ''' </summary>
    Friend Sub processMatchPaths(ByRef procPars As parsMatchPaths)
        If processingFile Then Return

        If folderInPath.ToLower = folderOutPath.ToLower Then Return

        procPars.fromDirectory = folderInPath
        procPars.toDirectory = folderOutPath
        Dim ft As String
        ft = If(procPars.AllFilesTypes(0) = "1", ttUcAllFiles, getCurTypeWord(True, True))
        ' The report goes in the user's documents folder, named "#" plus the input folder name,
        ' the file-type word and the report title.
        procPars.reportFile = getUserDocsFolderPath().TrimEnd(pDSc) + pDSc +
            "#" + System.IO.Path.GetFileName(folderInPath) + "-" + ft + "-" + ttUcSynchronizePathsReport + ".txt"
        Dim overwrEll As Boolean
        overwrEll = procPars.OverwriteRep(0) = "1"
        ' Unless the overwrite flag is "1", an existing report is kept and the new one gets a
        ' numbered name.
        If Not overwrEll Then getNoCollisionFilename(procPars.reportFile, 0)
        Dim bkwMatchPaths As New System.ComponentModel.BackgroundWorker
        AddHandler bkwMatchPaths.DoWork, AddressOf bkwMatchPaths_DoWork
        AddHandler bkwMatchPaths.RunWorkerCompleted, AddressOf bkwMatchPaths_RunWorkerCompleted
        ' The folder watcher is turned off and processingFile is set before the worker starts, so
        ' the worker's own file changes do not trigger list updates, and a second job is refused
        ' at the guard above.
        checkFilesChangesFSW.EnableRaisingEvents = False
        processingFile = True
        updateListFrame()
        bkwMatchPaths.RunWorkerAsync(procPars)
    End Sub

    ''' <summary>
    ''' Only the last path component is reversed. For example, "C:\a\Movies" becomes "C:\a\seivoM".
    ''' </summary>
    Private Shared Function reverseDirectoryName(fullName As String) As String
        Return Path.Combine(FileIO.FileSystem.GetParentPath(fullName), StrReverse(FileIO.FileSystem.GetName(fullName)))
    End Function

    ''' <summary>
    ''' Texts match, ignoring letter case, when one contains the other. Otherwise they match when
    ''' more than half of the tokens of the text with more tokens occur inside the other text.
    ''' Tokens are split on the listed separators, and either text being empty gives False.
    ''' </summary>
    Private Shared Function areSimilarTexts(text0 As String, text1 As String, Optional compareLastNumber As Boolean = False) As Boolean
        Dim similar As Boolean
        If text0 = "" OrElse text1 = "" Then
            similar = False
        Else
            Dim value As String, shorterValueArr As String()
            Dim numEqValues As Integer, valueLastNum, shorterValueLastNum As Integer

            text0 = text0.ToLower
            text1 = text1.ToLower

            similar = InStr(text0, text1) > 0 OrElse InStr(text1, text0) > 0
            If similar Then
                similar = True
            Else
                Dim separators As String() = {"_", "-", ".", " ", "(", ")", "[", "]"}
                Dim values As String(), shorterValues As String()
                values = text0.Split(separators, StringSplitOptions.RemoveEmptyEntries)
                shorterValues = text1.Split(separators, StringSplitOptions.RemoveEmptyEntries)
                ' With compareLastNumber, two positive trailing numbers that differ rule out a
                ' match. Val reads leading digits, so "1080p" counts as 1080.
                If compareLastNumber Then
                    valueLastNum = CType(Val(values.Last), Integer)
                    If valueLastNum > 0 Then
                        shorterValueLastNum = CType(Val(shorterValues.Last), Integer)
                        If shorterValueLastNum > 0 Then If valueLastNum <> shorterValueLastNum Then Return False
                    End If
                End If
                ' Worked example: "the.big.movie.2010" against "big movie 1080p" gives four tokens
                ' against three. The four are searched for in "big movie 1080p" and two are found.
                ' Since 2 is not more than 4 \ 2 = 2, the texts are not similar.
                If values.Count > shorterValues.Count Then
                    value = text1
                    shorterValueArr = values
                Else
                    value = text0
                    shorterValueArr = shorterValues
                End If
                numEqValues = 0
                For Each sval As String In shorterValueArr
                    If InStr(value, sval) > 0 Then numEqValues += 1
                Next
                If numEqValues > 0 Then similar = numEqValues > shorterValueArr.Count \ 2
            End If
        End If
        Return similar
    End Function

    ''' <summary>
    ''' Centres the title, padded with two spaces on each side, in a line of dashes reportLineLen
    ''' long. An odd leftover dash goes on the right. For example, "Files" becomes nine characters,
    ''' and in a 40-character line the 31 dashes split 15 to the left and 16 to the right.
    ''' </summary>
    Private Function reportTitleLine(title As String) As String
        Dim titLnT As Integer
        Dim tD2 As Integer
        title = "  " + title + "  "
        titLnT = reportLineLen - title.Length
        tD2 = titLnT \ 2
        Return New String("-"c, tD2) + title + New String("-"c, titLnT - tD2)
    End Function


End Class
