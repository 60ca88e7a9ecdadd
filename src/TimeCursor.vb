' Draws a playback progress bar on a black panel along the bottom of a host area, with start, end
' and current-position time labels. Pressing or dragging the left button over the click strip
' moves the bar and label without notifying the player. Releasing the button also calls the
' player-position callback. updatePos is the central path: it clamps the seconds, resizes the
' played bar, moves the centred label and, when a twin is linked through setTwinCursor, pushes the
' finished visual state to it. setMaxPos must be called whenever the duration changes, and it
' resets the position to zero.
Option Strict On

Imports System.Windows.Forms

Friend Class TimeCursor
    Inherits Panel


    ''' <summary>
    ''' Snapshot of one cursor's drawn result, so a twin can show the same bar and label without
    ''' recomputing them.
    ''' </summary>
    Private Structure quickState
        Public curPosSecs As Integer
        Public partPlayedSize As Size
        Public curPosLabelLoc As Point
        Public curPosLabelText As String
    End Structure

    Friend Delegate Function setPlayerPos(curPosSecs As Integer) As Boolean
    Private curPosSecs As Integer = 0
    Private maxPosSecs As Integer

    Private WithEvents clickArea As Panel
    Private partPlayed, cursorBack As Panel
    Private startLabel, endLabel, curPosLabel As Label
    Private labelHeight As Integer
    Private clickAreaSize As Size
    Private clickAreaLoc As Point
    Private cursorSize As Size
    Private cursorLoc As Point
    Private cursorHorizMargin As Integer
    Private cursorWidth As Integer
    Private setPlayerPosCallback As setPlayerPos
    Private twinTimeCursor As TimeCursor = Nothing

    Private Const halfLabelWidth As Integer = 60
    ''' <summary>
    ''' Layout is in units of border_cursorH (b) and labelHeight (L): height 5b+2L, click strip at
    ''' y=b+L spanning 3b, bar at y=2b+L with height b and a 5b inset on each side, and start/end
    ''' labels at y=4b+L; with defaults b=10 and fontHeight=20, L is 23 and the height is 96.
    ''' </summary>
    Sub New(hostSize As Size, maxPosSecs As Integer, setPlayerPosCallback As setPlayerPos, Optional modeStereo As Boolean = False, Optional modeTopBottom As Boolean = False, Optional isTwin As Boolean = False, Optional border_cursorH As Integer = 10, Optional fontHeight As Integer = 20)
        Me.BackColor = Color.Black
        Me.maxPosSecs = maxPosSecs
        Me.setPlayerPosCallback = setPlayerPosCallback
        labelHeight = fontHeight + 3
        ' Side-by-side stereo halves the width so two cursors fit next to each other.
        If modeStereo AndAlso Not modeTopBottom Then
            Me.Size = New Size(hostSize.Width \ 2, 5 * border_cursorH + 2 * labelHeight)
        Else
            Me.Size = New Size(hostSize.Width, 5 * border_cursorH + 2 * labelHeight)
        End If
        Dim fontLabels As Font
        Dim fontCurPos As Font
        Dim xThis As Integer = 0
        Dim yThis As Integer = 0
        ' Only the twin of a stereo pair is offset: it moves up by half the host height in
        ' top-bottom mode, or right by half the width otherwise.
        If modeStereo AndAlso isTwin Then If modeTopBottom Then yThis = hostSize.Height \ 2 Else xThis = hostSize.Width \ 2
        Me.Location = New Point(xThis, hostSize.Height - Me.Size.Height - yThis)
        clickAreaLoc = New Point(0, border_cursorH + labelHeight)
        clickAreaSize = New Size(Me.Size.Width, border_cursorH * 3)
        cursorHorizMargin = 5 * border_cursorH
        cursorLoc = New Point(cursorHorizMargin, 2 * border_cursorH + labelHeight)
        cursorSize = New Size(Me.Size.Width - 2 * cursorHorizMargin, border_cursorH)

        ' Cached bar width, used by updatePosX to map a click X to seconds.
        cursorWidth = cursorSize.Width

        clickArea = New Panel
        cursorBack = New Panel
        partPlayed = New Panel
        clickArea.BackColor = Color.Black
        cursorBack.BackColor = Color.Gray
        partPlayed.BackColor = Color.DarkRed
        cursorBack.Enabled = False
        partPlayed.Enabled = False
        clickArea.Location = clickAreaLoc
        clickArea.Size = clickAreaSize
        cursorBack.Location = cursorLoc
        cursorBack.Size = cursorSize
        partPlayed.Location = cursorLoc
        partPlayed.Size = New Size(0, cursorSize.Height)
        Me.Controls.Add(clickArea)
        Me.Controls.Add(cursorBack)
        Me.Controls.Add(partPlayed)
        ' Each BringToFront puts its control on top, so the final stacking is played part over
        ' gray background over click strip.
        clickArea.BringToFront()
        cursorBack.BringToFront()
        partPlayed.BringToFront()

        'Labels
        startLabel = New Label
        endLabel = New Label
        curPosLabel = New Label
        startLabel.Width = 120
        endLabel.Width = 120
        curPosLabel.Width = 120
        startLabel.Height = labelHeight
        endLabel.Height = labelHeight
        curPosLabel.Height = labelHeight
        startLabel.TextAlign = ContentAlignment.MiddleLeft
        endLabel.TextAlign = ContentAlignment.MiddleRight
        curPosLabel.TextAlign = ContentAlignment.MiddleCenter
        fontLabels = New Font(startLabel.Font.Name, fontHeight - 1, System.Drawing.GraphicsUnit.Pixel)
        fontCurPos = New Font(startLabel.Font.Name, fontHeight, System.Drawing.GraphicsUnit.Pixel)
        startLabel.Font = fontLabels
        endLabel.Font = fontLabels
        curPosLabel.Font = fontCurPos
        startLabel.ForeColor = Color.White
        endLabel.ForeColor = Color.White
        curPosLabel.ForeColor = Color.White
        startLabel.Text = posSecsToHMS(0, maxPosSecs)
        endLabel.Text = posSecsToHMS(maxPosSecs, maxPosSecs)
        curPosLabel.Text = posSecsToHMS(0, maxPosSecs)
        startLabel.Location = New Point(border_cursorH, 4 * border_cursorH + labelHeight)
        endLabel.Location = New Point(Me.Size.Width - border_cursorH - endLabel.Width, 4 * border_cursorH + labelHeight)
        ' Labels are 120 wide, so subtracting halfLabelWidth (60) centres the current-position
        ' label over the bar's left end.
        curPosLabel.Location = New Point(cursorHorizMargin - halfLabelWidth, border_cursorH)
        Me.Controls.Add(startLabel)
        Me.Controls.Add(endLabel)
        Me.Controls.Add(curPosLabel)
        startLabel.BringToFront()
        endLabel.BringToFront()
        curPosLabel.BringToFront()

    End Sub
    ''' <summary>
    ''' Played length is the bar width scaled by curPosSecs/maxPosSecs; for example, width 500 at 30
    ''' of 120 seconds gives 125. A max of zero or less leaves the bar empty and skips the division.
    ''' </summary>
    Private Sub redrawCursor()
        Dim partPlayedLen As Integer = 0
        Dim partPlayedRate As Double
        If maxPosSecs > 0 Then
            partPlayedRate = CDbl(curPosSecs) / maxPosSecs
            partPlayedLen = CInt(cursorSize.Width * partPlayedRate)
        End If
        partPlayed.Size = New Size(partPlayedLen, cursorSize.Height)
    End Sub
    ''' <summary>
    ''' Under an hour, the hours are dropped and the text is padded with two leading spaces and one
    ''' trailing space, so 75 s with a max of 600 gives "  01:15 ". Otherwise an "h:" field is
    ''' added, with a leading space below 36000 s, so 3725 s gives " 1:02:05".
    ''' </summary>
    Private Function posSecsToHMS(curPosSecs As Integer, maxDurSecs As Integer) As String
        Dim tsCur As TimeSpan = TimeSpan.FromSeconds(curPosSecs)
        Dim posSep As String = ""
        If curPosSecs < 36000 Then posSep = " " 'Keep centering
        Return CStr((IIf(maxDurSecs < 3600, "  ", posSep & Format(tsCur.Hours, "0:")))) & Format(tsCur.Minutes, "00:") & Format(tsCur.Seconds, "00") & CStr((IIf(maxDurSecs < 3600, " ", "")))
    End Function
    ''' <summary>
    ''' Resetting through updatePos(0) also pushes the empty bar to the twin, but it does not call
    ''' the player.
    ''' </summary>
    Friend Sub setMaxPos(maxPosSecs As Integer)
        Me.maxPosSecs = maxPosSecs
        endLabel.Text = posSecsToHMS(maxPosSecs, maxPosSecs)
        If twinTimeCursor IsNot Nothing Then twinTimeCursor.setTwinMaxPos(maxPosSecs)
        updatePos(0)
    End Sub
    Friend Sub updatePos(curPosSecs As Integer, Optional setPlayerPos As Boolean = False)
        ' Clamping to 0..maxPosSecs keeps the played bar inside the gray background.
        If curPosSecs > maxPosSecs Then curPosSecs = maxPosSecs
        If curPosSecs < 0 Then curPosSecs = 0
        Me.curPosSecs = curPosSecs
        redrawCursor()
        curPosLabel.Text = posSecsToHMS(curPosSecs, maxPosSecs)
        ' x = played width + margin - 60 keeps the label centred over the bar's end.
        curPosLabel.Location = New Point(partPlayed.Width + cursorHorizMargin - halfLabelWidth, curPosLabel.Location.Y)

        If twinTimeCursor IsNot Nothing Then
            Dim quick As quickState
            quick.curPosSecs = curPosSecs
            quick.partPlayedSize = partPlayed.Size
            quick.curPosLabelLoc = curPosLabel.Location
            quick.curPosLabelText = curPosLabel.Text
            twinTimeCursor.setTwinState(quick)
        End If

        ' The player is only seeked on request (mouse up), not on every drag move.
        If setPlayerPos Then setPlayerPosCallback(curPosSecs)
    End Sub
    ''' <summary>
    ''' Click X is shifted by the left margin, clamped to 0..cursorWidth and scaled; with margin 50,
    ''' width 500 and max 600, a click at 300 gives adjX 250 and 300 s.
    ''' </summary>
    Private Sub updatePosX(clickX As Integer, setPlayerPos As Boolean)
        Dim adjX As Integer = clickX - cursorHorizMargin
        If adjX > cursorWidth Then adjX = cursorWidth
        If adjX < 0 Then adjX = 0
        updatePos(CInt(maxPosSecs * adjX / cursorWidth), setPlayerPos)
    End Sub
    ''' <summary>
    ''' The link is one-way: a cursor only pushes to the twin it was given.
    ''' </summary>
    Friend Sub setTwinCursor(twinTimeCursor As TimeCursor)
        Me.twinTimeCursor = twinTimeCursor
    End Sub
    ''' <summary>
    ''' Unlike setMaxPos, this neither resets the position nor forwards to another twin.
    ''' </summary>
    Private Sub setTwinMaxPos(maxPosSecs As Integer)
        Me.maxPosSecs = maxPosSecs
        endLabel.Text = posSecsToHMS(maxPosSecs, maxPosSecs)
    End Sub
    ''' <summary>
    ''' Pixel sizes and positions are copied as they are, so they only line up if both cursors share
    ''' the same dimensions.
    ''' </summary>
    Private Sub setTwinState(qs As quickState)
        curPosSecs = qs.curPosSecs
        partPlayed.Size = qs.partPlayedSize
        curPosLabel.Location = qs.curPosLabelLoc
        curPosLabel.Text = qs.curPosLabelText
    End Sub
    ''' <summary>
    ''' Handling MouseMove as well makes a held left-button drag track the pointer.
    ''' </summary>
    Private Sub clickArea_MouseDown(sender As Object, e As MouseEventArgs) Handles clickArea.MouseDown, clickArea.MouseMove
        If e.Button = MouseButtons.Left Then updatePosX(e.Location.X, False)
    End Sub
    Private Sub clickArea_MouseUp(sender As Object, e As MouseEventArgs) Handles clickArea.MouseUp
        If e.Button = MouseButtons.Left Then updatePosX(e.Location.X, True)
    End Sub

End Class
