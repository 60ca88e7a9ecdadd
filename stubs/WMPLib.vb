' Stands in for the Windows Media Player type library (WMPLib, from tlbimp of wmp.dll) and its
' ActiveX wrapper (AxWMPLib.AxWindowsMediaPlayer, from aximp), which don't exist outside Windows.
' The player is a plain Control: it decodes nothing, but moves through the states a player
' would, so the program's play flow runs: a new URL opens (MediaChange) and, with autoStart, plays;
' the position runs with the clock; a .wav file ends after the duration in its header, other files
' have no known duration and play until stopped. Only the members the program calls are here.

Imports System.ComponentModel
Imports System.IO

Namespace Global.WMPLib

    ' Values as in the Windows Media Player SDK.
    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
        wmppsScanForward = 4
        wmppsScanReverse = 5
        wmppsBuffering = 6
        wmppsMediaEnded = 8
        wmppsReady = 10
    End Enum

    Public Enum WMPOpenState
        wmposUndefined = 0
        wmposMediaOpening = 12
        wmposMediaOpen = 13
    End Enum

    Public Interface IWMPControls
        Property currentPosition As Double
        Sub play()
        Sub pause()
        Sub [stop]()
        Sub fastForward()
        Sub fastReverse()
    End Interface

    Public Interface IWMPControls2
        Inherits IWMPControls
        Sub [step](lStep As Integer)
    End Interface

    ' Ctlcontrols: each call moves the player's state.
    Public Class WMPControls
        Implements IWMPControls2

        Private ReadOnly player As AxWMPLib.AxWindowsMediaPlayer

        Friend Sub New(owner As AxWMPLib.AxWindowsMediaPlayer)
            player = owner
        End Sub

        Public Property currentPosition As Double Implements IWMPControls.currentPosition
            Get
                Return player.position
            End Get
            Set(value As Double)
                player.position = value
            End Set
        End Property

        Public Sub play() Implements IWMPControls.play
            player.startPlaying(1)
        End Sub

        Public Sub pause() Implements IWMPControls.pause
            If player.URL <> "" Then player.holdAt(WMPPlayState.wmppsPaused, player.position)
        End Sub

        Public Sub [stop]() Implements IWMPControls.stop
            If player.URL <> "" Then player.holdAt(WMPPlayState.wmppsStopped, 0)
        End Sub

        Public Sub fastForward() Implements IWMPControls.fastForward
            player.startPlaying(5)
        End Sub

        Public Sub fastReverse() Implements IWMPControls.fastReverse
            player.startPlaying(-5)
        End Sub

        ' One frame on, staying paused (the stand-in takes 25 frames a second).
        Public Sub [step](lStep As Integer) Implements IWMPControls2.step
            If player.URL <> "" Then player.holdAt(WMPPlayState.wmppsPaused, player.position + lStep / 25)
        End Sub
    End Class

    Public Class WMPSettings
        Private ReadOnly player As AxWMPLib.AxWindowsMediaPlayer

        Friend Sub New(owner As AxWMPLib.AxWindowsMediaPlayer)
            player = owner
        End Sub

        Public Property autoStart As Boolean = True
        Public Property mute As Boolean
        Public Property volume As Integer = 50

        Public Property rate As Double
            Get
                Return player.playRate
            End Get
            Set(value As Double)
                ' the position reached so far is kept, the rate applies from now on
                player.position = player.position
                player.playRate = value
            End Set
        End Property

        ''' <summary>
        ''' Gives True only for "rate", in any letter case, and False for every other item; the real
        ''' settings object also reports other items, such as mute and volume, as available.
        ''' </summary>
        Public Function isAvailable(bstrItem As String) As Boolean
            Return LCase(bstrItem) = "rate"
        End Function
    End Class

    ' What is known of a file without decoding it: the duration of a PCM .wav from its header.
    Public Class WMPMedia
        Public ReadOnly Property duration As Double
        ''' <summary>
        ''' Both image sizes stay 0 for every file here, while the real media object gives the width
        ''' and height in pixels of a video's picture.
        ''' </summary>
        Public ReadOnly Property imageSourceWidth As Integer
        Public ReadOnly Property imageSourceHeight As Integer

        Friend Sub New(url As String)
            Try
                If Path.GetExtension(url).ToLower = ".wav" Then
                    Using br As New BinaryReader(File.OpenRead(url))
                        br.BaseStream.Position = 28
                        Dim byteRate As Integer = br.ReadInt32()
                        br.BaseStream.Position = 12
                        ' walk the chunks to "data"
                        Do While br.BaseStream.Position + 8 <= br.BaseStream.Length
                            Dim id As String = System.Text.Encoding.ASCII.GetString(br.ReadBytes(4))
                            Dim size As Long = br.ReadUInt32()
                            If id = "data" Then
                                If byteRate > 0 Then _duration = size / byteRate
                                Exit Do
                            End If
                            br.BaseStream.Position += size + (size And 1)
                        Loop
                    End Using
                End If
            Catch
            End Try
        End Sub

        Public ReadOnly Property durationString As String
            Get
                Dim ts As TimeSpan = TimeSpan.FromSeconds(Math.Round(duration))
                If ts.TotalHours >= 1 Then Return CInt(Math.Floor(ts.TotalHours)) & ":" & ts.ToString("mm\:ss")
                Return ts.ToString("mm\:ss")
            End Get
        End Property
    End Class

    Public Class WMPPlaylist
        Public Property name As String = ""

        ''' <summary>
        ''' Does nothing here, while the real clear empties the current playlist of its items.
        ''' </summary>
        Public Sub clear()
        End Sub
    End Class

    Public Class WMPNetwork
        ''' <summary>
        ''' Always 0 here, while the real network object reports the encoded frame rate of the video
        ''' being played.
        ''' </summary>
        Public ReadOnly Property encodedFrameRate As Integer
    End Class

End Namespace

Namespace Global.AxWMPLib

    Public Class _WMPOCXEvents_PlayStateChangeEvent
        Public newState As Integer
        Public Sub New(newState As Integer)
            Me.newState = newState
        End Sub
    End Class

    Public Class _WMPOCXEvents_MediaChangeEvent
        Public item As Object
        Public Sub New(item As Object)
            Me.item = item
        End Sub
    End Class

    Public Class _WMPOCXEvents_MediaErrorEvent
        Public pMediaObject As Object
        Public Sub New(pMediaObject As Object)
            Me.pMediaObject = pMediaObject
        End Sub
    End Class

    Public Class _WMPOCXEvents_MouseUpEvent
        Public nButton As Short
        Public nShiftState As Short
        Public fX As Integer
        Public fY As Integer
        Public Sub New(nButton As Short, nShiftState As Short, fX As Integer, fY As Integer)
            Me.nButton = nButton
            Me.nShiftState = nShiftState
            Me.fX = fX
            Me.fY = fY
        End Sub
    End Class

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize

        Public Event PlayStateChange(sender As Object, e As _WMPOCXEvents_PlayStateChangeEvent)
        Public Event MediaChange(sender As Object, e As _WMPOCXEvents_MediaChangeEvent)
        Public Event MediaError(sender As Object, e As _WMPOCXEvents_MediaErrorEvent)
        Public Event MouseUpEvent(sender As Object, e As _WMPOCXEvents_MouseUpEvent)

        Public ReadOnly Property Ctlcontrols As WMPLib.IWMPControls
        Public ReadOnly Property settings As WMPLib.WMPSettings
        Public ReadOnly Property currentMedia As WMPLib.WMPMedia
        Public ReadOnly Property currentPlaylist As New WMPLib.WMPPlaylist
        Public ReadOnly Property network As New WMPLib.WMPNetwork
        Public ReadOnly Property playState As WMPLib.WMPPlayState
        Public ReadOnly Property openState As WMPLib.WMPOpenState
        Public Property uiMode As String = "full"
        Public Property Ctlenabled As Boolean = True
        Public Property stretchToFit As Boolean
        Public Property enableContextMenu As Boolean = True
        Public Property OcxState As AxHost.State

        Private urlValue As String = ""
        ' the position is posBase plus the time played since posClock started, times playRate
        Private posBase As Double
        Private ReadOnly posClock As New Stopwatch
        Friend playRate As Double = 1
        ' opening and ending happen on ticks, after the call that caused them, as in a player
        Private WithEvents stateTimer As New System.Windows.Forms.Timer With {.Interval = 100}
        Private openPending As Boolean
        Private playWhenOpen As Boolean

        Public Sub New()
            Ctlcontrols = New WMPLib.WMPControls(Me)
            settings = New WMPLib.WMPSettings(Me)
            currentMedia = New WMPLib.WMPMedia("")
            BackColor = Color.Black
            ForeColor = Color.Gray
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ''' <summary>
        ''' Empty here, so OcxState is only held and never used; the real AxHost wrapper applies the
        ''' saved state to the ActiveX control when initialization ends.
        ''' </summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' Setting a file opens it; with autoStart it then plays.
        Public Property URL As String
            Get
                Return urlValue
            End Get
            Set(value As String)
                close()
                urlValue = If(value, "")
                If urlValue = "" Then Exit Property
                _currentMedia = New WMPLib.WMPMedia(urlValue)
                _openState = WMPLib.WMPOpenState.wmposMediaOpening
                openPending = True
                playWhenOpen = settings.autoStart
                stateTimer.Start()
                Invalidate()
            End Set
        End Property

        Public Sub close()
            stateTimer.Stop()
            openPending = False
            posClock.Reset()
            posBase = 0
            urlValue = ""
            _currentMedia = New WMPLib.WMPMedia("")
            _openState = WMPLib.WMPOpenState.wmposUndefined
            setPlayState(WMPLib.WMPPlayState.wmppsUndefined)
            Invalidate()
        End Sub

        Friend Property position As Double
            Get
                Dim p As Double = posBase + posClock.Elapsed.TotalSeconds * playRate * scanFactor
                If currentMedia.duration > 0 Then p = Math.Min(p, currentMedia.duration)
                Return Math.Max(p, 0)
            End Get
            Set(value As Double)
                posBase = Math.Max(value, 0)
                If posClock.IsRunning Then posClock.Restart()
            End Set
        End Property

        Private scanFactor As Double = 1

        Friend Sub startPlaying(factor As Double)
            If urlValue = "" Then Exit Sub
            If openPending Then
                playWhenOpen = True
                Exit Sub
            End If
            posBase = position
            scanFactor = factor
            posClock.Restart()
            stateTimer.Start()
            setPlayState(If(factor > 1, WMPLib.WMPPlayState.wmppsScanForward, If(factor < 0, WMPLib.WMPPlayState.wmppsScanReverse, WMPLib.WMPPlayState.wmppsPlaying)))
        End Sub

        Friend Sub holdAt(state As WMPLib.WMPPlayState, pos As Double)
            playWhenOpen = False
            posClock.Reset()
            posBase = Math.Max(pos, 0)
            scanFactor = 1
            If Not openPending Then setPlayState(state)
        End Sub

        Private Sub setPlayState(state As WMPLib.WMPPlayState)
            If _playState = state Then Exit Sub
            _playState = state
            Invalidate()
            RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent(state))
        End Sub

        Private Sub stateTimer_Tick(sender As Object, e As EventArgs) Handles stateTimer.Tick
            If openPending Then
                openPending = False
                If Not File.Exists(urlValue) Then
                    stateTimer.Stop()
                    ' The real event carries the media object that failed to open; here
                    ' pMediaObject is always Nothing, and the open state stays wmposMediaOpening.
                    RaiseEvent MediaError(Me, New _WMPOCXEvents_MediaErrorEvent(Nothing))
                    Exit Sub
                End If
                _openState = WMPLib.WMPOpenState.wmposMediaOpen
                RaiseEvent MediaChange(Me, New _WMPOCXEvents_MediaChangeEvent(currentMedia))
                If playWhenOpen Then
                    startPlaying(1)
                Else
                    setPlayState(WMPLib.WMPPlayState.wmppsStopped)
                End If
            ElseIf posClock.IsRunning Then
                ' the end is reached
                If currentMedia.duration > 0 AndAlso position >= currentMedia.duration Then
                    posClock.Reset()
                    posBase = 0
                    scanFactor = 1
                    stateTimer.Stop()
                    setPlayState(WMPLib.WMPPlayState.wmppsMediaEnded)
                    ' The real player passes through wmppsTransitioning between the end and the
                    ' stop; here the two states follow each other at once, with no state between
                    ' them.
                    setPlayState(WMPLib.WMPPlayState.wmppsStopped)
                End If
                Invalidate()
            End If
        End Sub

        ' Shows the file's name, state and position, as the picture a player would show.
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If urlValue = "" OrElse uiMode = "none" Then Exit Sub
            Dim pos As String = TimeSpan.FromSeconds(Math.Floor(position)).ToString("mm\:ss")
            TextRenderer.DrawText(e.Graphics, Path.GetFileName(urlValue) & vbLf & playState.ToString.Substring(5) & "  " & pos & " / " & currentMedia.durationString,
                                  Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End Sub

        ' The player's mouse up: nButton 1 left, 2 right, 4 middle.
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim button As Short = 0
            Select Case e.Button
                Case MouseButtons.Left : button = 1
                Case MouseButtons.Right : button = 2
                Case MouseButtons.Middle : button = 4
            End Select
            Dim shift As Short = 0
            If (ModifierKeys And Keys.Shift) <> 0 Then shift = shift Or 1S
            If (ModifierKeys And Keys.Control) <> 0 Then shift = shift Or 2S
            If (ModifierKeys And Keys.Alt) <> 0 Then shift = shift Or 4S
            RaiseEvent MouseUpEvent(Me, New _WMPOCXEvents_MouseUpEvent(button, shift, e.X, e.Y))
        End Sub

        ' As a player control does, it takes the keys and characters typed on it, so that none of
        ' them acts as a caption's mnemonic; the form still sees them first.
        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Return True
        End Function

        Protected Overrides Function IsInputChar(charCode As Char) As Boolean
            Return True
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then stateTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
