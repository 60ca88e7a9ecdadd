' Handles the main form's window messages, focus and mouse events, and the close events of its
' helper windows, and formats ratio and number text independent of the regional decimal separator.
' WndProc turns remote-control and extra mouse-button commands into the same actions as buttons,
' keys and player controls, while the processingWinMsg flag blocks re-entry. PDF support is chosen
' by adjustModePDFs from PDFreaderIsOk and useEdgeWebViewer, and that choice later drives
' focusToDocument and the PDF panel. The helper windows cancel their own close so the matching
' toggle routine can hide them and keep the form objects alive.
Option Strict On
Option Explicit On
Option Infer Off
Imports WMPLib
Imports System.IO
Imports System.ComponentModel
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Runtime.InteropServices
Imports Microsoft.Web.WebView2


Partial Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns a width-to-height ratio into a label such as "16 : 9". The ratio is rounded to four
    ''' decimals and compared as text, so 16/9 = 1.77777 becomes "1.7778" and matches. A ratio not
    ''' in the table, such as 2.35, is shown as "(2.3500)". With showAlsoNumber a match gives
    ''' "(1.7778)   16 : 9". The table maps 1.6 to "16 : 10", not "8 : 5".
    ''' </summary>
    Private Function showRatioAdjusted(ratio As Double, Optional showAlsoNumber As Boolean = False) As String
        Dim scrn As String = ""
        Dim ratioTxt As String
        Dim strChar As String

        ' The second character of 0.5 formatted under the current culture is the decimal
        ' separator, "." or ",". It is read here so the text can be normalised below.
        strChar = Mid$(CStr(0.5), 2, 1)

        ratioTxt = Format$(ratio, "0.0000")
        ' After this the Case strings match under any regional setting, because "1,7778" also
        ' becomes "1.7778".
        ratioTxt = Replace(ratioTxt, strChar, ".")

        Select Case ratioTxt
            Case "1.0000" : scrn = "1 : 1"
            Case "1.2000" : scrn = "6 : 5"
            Case "1.2500" : scrn = "5 : 4"
            Case "1.3333" : scrn = "4 : 3"
            Case "1.3750" : scrn = "11 : 8"
            Case "1.5000" : scrn = "3 : 2"
            Case "1.6000" : scrn = "16 : 10"
            Case "1.6667" : scrn = "5 : 3"
            Case "1.7778" : scrn = "16 : 9"
            Case "2.0000" : scrn = "2 : 1"
            Case "3.0000" : scrn = "3 : 1"
            Case "4.0000" : scrn = "4 : 1"
            Case "5.0000" : scrn = "5 : 1"
            Case "6.0000" : scrn = "6 : 1"
            Case "7.0000" : scrn = "7 : 1"
            Case "8.0000" : scrn = "8 : 1"
            Case "9.0000" : scrn = "9 : 1"
            Case "10.0000" : scrn = "10 : 1"
            Case "0.8333" : scrn = "5 : 6"
            Case "0.8000" : scrn = "4 : 5"
            Case "0.7500" : scrn = "3 : 4"
            Case "0.7273" : scrn = "8 : 11"
            Case "0.6667" : scrn = "2 : 3"
            Case "0.6250" : scrn = "10 : 16"
            Case "0.6000" : scrn = "3 : 5"
            Case "0.5625" : scrn = "9 : 16"
            Case "0.5000" : scrn = "1 : 2"
            Case "0.3333" : scrn = "1 : 3"
            Case "0.2500" : scrn = "1 : 4"
            Case "0.2000" : scrn = "1 : 5"
            Case "0.1667" : scrn = "1 : 6"
            Case "0.1429" : scrn = "1 : 7"
            Case "0.1250" : scrn = "1 : 8"
            Case "0.1111" : scrn = "1 : 9"
            Case "0.1000" : scrn = "1 : 10"
        End Select
        If scrn = "" Then
            scrn = "(" & ratioTxt & ")"
        Else
            If showAlsoNumber Then scrn = "(" & ratioTxt & ")   " & scrn
        End If
        Return scrn
    End Function

    ''' <summary>
    ''' Every comma in the formatted text becomes a dot. For example, 1.5 with form "0.00" gives
    ''' "1,50" under a comma-decimal culture and is returned as "1.50".
    ''' </summary>
    Private Function FormatP(num As Double, form As String) As String
        'for making independent external Performance package/module number format from current set CultureInfo setting .
        'Uses: Format command for converting numeric valuables to strings
        'where determination of decimal symbol is that from System Clock and Cultures setting of Windows Regional Settings

        Return Replace(Format$(num, form), ",", ".")

    End Function

    Protected Overrides Sub WndProc(ByRef msg As System.Windows.Forms.Message)
        'WndProc function is from ancestor (Form) and could install a msgHook  that Microsoft .Net Framework will use in Windows events.
        'So it Is a way to detect some kind of Windows system or/and Applications broadcasted  messages

        'skip here because function could be also called again inside itself
        If Not processingWinMsg AndAlso Not processingKey Then

            ' This flag is cleared again after the Try, even when a handler throws, because the
            ' empty Catch swallows the error. While either flag is set, later messages skip the
            ' custom handling below and only reach the base WndProc.
            processingWinMsg = True

            Try
                Select Case msg.Msg
                    Case WM_APPCOMMAND
                        ' The high word of LParam carries the device and command bits. Example: a
                        ' high word of &H8001 sets the &H8000 bit, so isMouseCommand is True, and gives
                        ' appCommand = 1, which calls changeFolder(-1).
                        Dim keyState As Integer = CInt(msg.LParam.ToInt64() And &HFFFF)
                        Dim commandWord As Integer = CInt((msg.LParam.ToInt64() >> 16) And &HFFFF)
                        Dim appCommand As Integer = commandWord And &HFFF
                        Dim isMouseCommand As Boolean = (commandWord And &H8000) = &H8000

                        ' Code 1 means "back" when the mouse bit is set and the red remote button
                        ' when it is not, so the two cases must be split here first.
                        If isMouseCommand Then
                            Select Case CStr(appCommand)
                                Case "1"   'BROWSER_BACKWARD
                                    changeFolder(-1)
                                Case "2"   'BROWSER_FORWARD
                                    changeFolder(1)
                            End Select

                        Else
                            ' Codes 51 and 52 toggle 3D and auto mode whichever remote setting is
                            ' active.
                            Select Case CStr(appCommand)
                                Case "51"  '(SpecialType7)
                                    toggleMode3D()
                                Case "52"  '(SpecialType8)
                                    toggleAutoMode()
                            End Select

                            ' With useRemCtrlAsSelector the coloured buttons act as the three
                            ' command buttons and undo. Red fires undo only when its fore colour
                            ' is not notEnableForeColor, since that colour is what marks undo as
                            ' unavailable.
                            If useRemCtrlAsSelector Then
                                Select Case CStr(appCommand)
                                    Case "50"   '(Remote Media center Blue)
                                        cmdBtn1.Focus()
                                        cmdBtn_Click(cmdBtn1, Nothing)
                                    Case "46"   '(Remote Media center Yellow)
                                        cmdBtn2.Focus()
                                        cmdBtn_Click(cmdBtn2, Nothing)
                                    Case "49"   '(Remote Media center Green)
                                        cmdBtn3.Focus()
                                        cmdBtn_Click(cmdBtn3, Nothing)
                                    Case "1"   '(Remote Media center Red)
                                        If cmdUndo.ForeColor <> notEnableForeColor Then
                                            cmdUndo.Focus()
                                            cmdUndo_Click(cmdUndo, Nothing)
                                        End If
                                End Select
                            Else
                                'treat as a key because we don't know if a key has this command as Shortcut command
                                'so it's the only possibility
                                'just relay to same procedure as a key.
                                Select Case CStr(appCommand)
                                    Case "1" '(Remote Media center Red)
                                        fullScreen(False)
                                End Select

                                'If we don't use Always Keys to control Media Player
                                'we can do with MediaEvents of WMP by sending in any mode
                                If (operMode = "m") OrElse (operMode = "v") Then
                                    Select Case CStr(appCommand)
                                        Case "46"  '(Remote Media center Yellow)
                                            WindowsMediaPlayer1.Ctlcontrols.play()
                                        Case "47"
                                            WindowsMediaPlayer1.Ctlcontrols.pause()
                                        Case "49"  '(Remote Media center Green)
                                            WindowsMediaPlayer1.Ctlcontrols.fastForward()
                                        Case "50"
                                            WindowsMediaPlayer1.Ctlcontrols.fastReverse()
                                    End Select
                                End If
                            End If
                        End If
                End Select

                ' Masking with &HFFF0 clears the low four bits of the message number, so any
                ' message in the same block of sixteen matches this case.
                Select Case msg.Msg And &HFFF0
                    Case WM_AppComm_User

                        Dim lParamLow As Int32 = CInt(msg.LParam.ToInt64() And &HFFFF)
                        Dim lParamHigh As Int32 = CInt((msg.LParam.ToInt64() >> 16) And &HFFFF)
                        Dim intVirtKey As Int32
                        ' Both the &H100 and &H200 bits of the high word must be set, or the
                        ' virtual key is ignored.
                        Dim flagEnable As Boolean = (lParamHigh And &H300) = &H300

                        'lParamHigh>>16 means the scancode of the key (don't need)

                        intVirtKey = lParamLow And &HFFF

                        If flagEnable Then
                            Select Case CStr(intVirtKey)
                                Case "521"   'VK_FOCUS
                                    ' Key 521 moves focus back to the list and shows the media
                                    ' labels.
                                    List_Focus()
                                    toggleMediaLabels(True)
                            End Select
                        End If

                End Select

            Catch
            End Try

            processingWinMsg = False
        End If

        'to allow Windows Core also to treat This message (because now we are not proccessing a message but could for some reason be a new),
        'with its normal procedure
        Try
            ' The base handler always runs, even while the custom part is skipped. An IOException
            ' from it marks the PDF reader as unusable, and adjustModePDFs(True) then leaves PDF
            ' mode, unless the Edge viewer is in use, by starting mode "i".
            MyBase.WndProc(msg)
        Catch ex As System.IO.IOException
            PDFreaderIsOk = False
            adjustModePDFs(True)
        End Try
    End Sub

    ''' <summary>
    ''' When the main form is activated, a visible but minimized folder-tree window is restored too,
    ''' so both windows come back together. Without the tree window, focus returns to the list.
    ''' </summary>
    Private Sub Form1_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Refresh()
        If FormFoldersTree.Visible Then
            If FormFoldersTree.WindowState = FormWindowState.Minimized Then
                FormFoldersTree.WindowState = FormWindowState.Normal
            End If
        Else
            List_Focus()
        End If

    End Sub

    Private Sub Form1_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Minimizing the main form closes the organize-names, find-duplicates and match-paths
        ' modes, so their windows do not stay open on their own.
        If WindowState = FormWindowState.Minimized Then
            If modeOrgNames Then toggleOrgNames(False)
            If modeFindDups Then toggleFindDups(False)
            If modeMatchPaths Then toggleMatchPaths(False)
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' All six frames are repainted on any frame hover. Only Frame1 is checked for Nothing, and the
    ''' others are assumed to exist with it.
    ''' </summary>
    Private Sub Form1_MouseHover(sender As System.Object, e As System.EventArgs) Handles Frame1.MouseHover, Frame2.MouseHover, Frame3.MouseHover, Frame4.MouseHover, Frame5.MouseHover, Frame6.MouseHover
        'seems Strange but or no more refresh of Form and some controls works or refresh it work's .
        If Frame1 IsNot Nothing Then
            Frame1.Refresh()
            Frame2.Refresh()
            Frame3.Refresh()
            Frame4.Refresh()
            Frame5.Refresh()
            Frame6.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' This is the reverse of Form1_Activated: bringing up the folder tree also restores a
    ''' minimized main form.
    ''' </summary>
    Private Sub FormFolderTree_Activated(sender As System.Object, e As System.EventArgs) Handles FormFoldersTree.Activated
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Polls the Shift key on each tick. Holding Shift while no text box has focus disables the
    ''' embedded PDF or hypertext panel and gives focus back to the list, so keys reach the list
    ''' again instead of the viewer.
    ''' </summary>
    Private Sub commandsToCtrlsTimer_Tick(sender As System.Object, e As System.EventArgs) Handles commandsToCtrlsTimer.Tick
        If My.Computer.Keyboard.ShiftKeyDown Then
            If Not txtPath.Focused AndAlso Not txtFolderOut.Focused AndAlso Not txtNowPlayingEdit.Focused Then
                Select Case operMode
                    Case "p"
                        If PanelForPDF.Enabled Then
                            PanelForPDF.Enabled = False
                            List_Focus()
                        End If
                    Case "b"
                        If PanelForBrowser.Enabled Then
                            If isHypertext Then
                                PanelForBrowser.Enabled = False
                                List_Focus()
                            End If
                        End If
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' A mouse-down on the disabled panel leaves the viewer and returns focus to the list.
    ''' focusToDocument enables the panel again.
    ''' </summary>
    Private Sub PanelForPDF_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelForPDF.MouseDown
        PanelForPDF.Enabled = False
        List_Focus()
    End Sub

    Private Sub adjustModePDFs(Optional doStartOperMode As Boolean = False)
        ' PDF mode is available with a working PDF reader or with the Edge viewer. The Option4
        ' radio button follows that state.
        PDFmodeIsActive = PDFreaderIsOk OrElse useEdgeWebViewer
        setRadioEnabled(Option4, PDFmodeIsActive)

        If PDFmodeIsActive Then
            ' The two filter lists are the same except that this one also contains *.pdf.
            mediaFilesTypes = "*.mp3;*.wma;*.wav;*.flac;*.mid;*.m4a;*.m3a;*.m2a;*.m1a;*.mka;*.snd;*.au;*.aac;" & _
            "*.aif;*.aiff;*.aifc;*.adt;*.adts;*.mp2;*.mp1;*.rmi;*.ogg;*.oga;*.midi;*.ape;*.mpc;*.opus;*.wv;" & _
            "*.dv;*.mp4;*.wmv;*.mpg;*.avi;*.mts;*.mkv;*.mov;*.flv;*.vob;*.ogv;*.3gp;*.3g2;*.mp4s;*.wmvs;*.mpgs;" & _
            "*.avis;*.avs;*.m2ts;*.mk3d;*.m4v;*.mp4v;*.asf;*.m2t;*.ts;*.tts;*.wtv;*.mpeg;*.m1v;*.m2v;*.mod;*.mpa;" & _
            "*.mpe;*.webm;*.f4v;*.ogm;*.3gp2;*.3gpp;*.mxf;*.ivf;*.evo;*.hdmov;*.qt;*.rm;*.video;*.srt;*.jpg;*.png;" & _
            "*.bmp;*.gif;*.tif;*.ico;*.jps;*.jpe;*.mpo;*.jpeg;*.jfif;*.pns;*.tiff;*.pdf;*.mht;*.htm;*.html;*.xml;" & _
            "*.url;*.uri;*.txt;*.asc;*.csv;*.log;*.bat;*.ps1;*.vbs;*.vb;*.cs;*.vbproj;*.csproj;*.user;*.sln;" & _
            "*.myapp;*.config;*.manifest"

        Else
            mediaFilesTypes = "*.mp3;*.wma;*.wav;*.flac;*.mid;*.m4a;*.m3a;*.m2a;*.m1a;*.mka;*.snd;*.au;*.aac;" & _
            "*.aif;*.aiff;*.aifc;*.adt;*.adts;*.mp2;*.mp1;*.rmi;*.ogg;*.oga;*.midi;*.ape;*.mpc;*.opus;*.wv;" & _
            "*.dv;*.mp4;*.wmv;*.mpg;*.avi;*.mts;*.mkv;*.mov;*.flv;*.vob;*.ogv;*.3gp;*.3g2;*.mp4s;*.wmvs;*.mpgs;" & _
            "*.avis;*.avs;*.m2ts;*.mk3d;*.m4v;*.mp4v;*.asf;*.m2t;*.ts;*.tts;*.wtv;*.mpeg;*.m1v;*.m2v;*.mod;*.mpa;" & _
            "*.mpe;*.webm;*.f4v;*.ogm;*.3gp2;*.3gpp;*.mxf;*.ivf;*.evo;*.hdmov;*.qt;*.rm;*.video;*.srt;*.jpg;*.png;" & _
            "*.bmp;*.gif;*.tif;*.ico;*.jps;*.jpe;*.mpo;*.jpeg;*.jfif;*.pns;*.tiff;*.mht;*.htm;*.html;*.xml;" & _
            "*.url;*.uri;*.txt;*.asc;*.csv;*.log;*.bat;*.ps1;*.vbs;*.vb;*.cs;*.vbproj;*.csproj;*.user;*.sln;" & _
            "*.myapp;*.config;*.manifest"
        End If

        ' Only a caller that passes True, such as the IOException path in WndProc, switches away
        ' from a PDF mode that is no longer available.
        If doStartOperMode Then
            If Not PDFmodeIsActive Then
                startOperMode("i")
            End If
        End If
    End Sub

    Private Sub Form1_MouseDoubleClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then toggleMiniMode(False)
    End Sub

    ''' <summary>
    ''' playersArea is reused as a rectangle with the browser panel's bounds. A click inside it
    ''' focuses the open document when something is playing. A right-click outside it opens the
    ''' form's command menu at the pointer.
    ''' </summary>
    Private Sub Form1_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        playersArea.Location = PanelForBrowser.Location
        playersArea.Size = PanelForBrowser.Size
        If playersArea.Contains(e.Location) Then
            If txtNowPlaying.Text <> "" Then
                focusToDocument(False)
            End If
        Else
            If e.Button = Windows.Forms.MouseButtons.Right Then
                cmdsMainForm.Show(Me, e.X, e.Y)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves keyboard focus into the viewer for the current operMode ("m"/"v" player, "p" PDF, "b"
    ''' browser or text), or opens the current PDF, URL or file in an outside program when
    ''' openAsExternal is True. The second Select then sets the PDF panel tooltip.
    ''' </summary>
    Private Sub focusToDocument(Optional openAsExternal As Boolean = False)
        Dim prevMouseLoc As Point
        Select Case operMode
            Case "m", "v"
                WindowsMediaPlayer1.Focus()

            Case "p"
                Dim flagMouseSet As Boolean
                Dim newPanelLocation As Point
                Dim ptClick As Drawing.Point

                If PDFmodeIsActive Then

                    If openAsExternal Then
                        openReader(lastPDFFullname)
                    Else
                        PanelForPDF.Enabled = True

                        If useEdgeWebViewer Then
                            WebViewEdgePDF.Select()
                        Else
                            WebViewIePDF.Select()
                        End If

                        ' DoEvents lets the enabled panel and the selected viewer process pending
                        ' messages before the synthetic click is sent.
                        Application.DoEvents()
                        newPanelLocation = PanelForPDF.Location
                        ptClick = Me.PointToScreen(newPanelLocation)

                        'it's Not a bug or incertainty, it's when running with a modified Width by setting a Larger noninteger number
                        'the Width of rectangle requested may or may not be the one returned By Windows due to some reason ( antialiasing, bad smoothing, shapping etc )
                        'so we can$t be absolutelly certain we are inside the rectangle, there is an error margin .
                        flagMouseSet = GetCursorPos(prevMouseLoc)
                        ' The click point is 32 pixels right and down from the panel location,
                        ' taken as form client coordinates and converted to screen. Example: a
                        ' panel at (10, 50) on a form whose client origin is at screen (200, 100)
                        ' is clicked at (242, 182).
                        flagMouseSet = SetCursorPos(ptClick.X + 32, ptClick.Y + 32)

                        ' The left down/up pair is sent only when the cursor was moved. The cursor
                        ' is then put back where GetCursorPos found it, so the user sees no jump.
                        If flagMouseSet Then
                            mouse_event(MouseEventFlags.MOUSEEVENTF_LEFTDOWN, 0, 0, 0, 0)
                            mouse_event(MouseEventFlags.MOUSEEVENTF_LEFTUP, 0, 0, 0, 0)
                            flagMouseSet = SetCursorPos(prevMouseLoc.X, prevMouseLoc.Y)
                        End If
                    End If
                End If

            Case "b"
                If openAsExternal Then
                    openUrlOrTextFile(lastUrlOrFile)
                Else
                    If isHypertext Then
                        PanelForBrowser.Enabled = True
                        ' Errors while showing or focusing either web viewer are swallowed, and
                        ' the panel stays enabled.
                        Try
                            If useEdgeWebViewer Then
                                With WebViewEdge
                                    .Show()
                                    .Select()
                                End With
                            Else
                                With WebViewIe
                                    .Show()
                                    .Select()
                                    .Document.Focus()
                                End With
                            End If

                        Catch : End Try
                    Else
                        ' Content that is not hypertext is shown in TextBox1, so that box gets the
                        ' focus.
                        TextBox1.Focus()
                    End If
                End If
        End Select

        Select Case operMode
            Case "p"
                If PDFmodeIsActive Then
                    If PanelForPDF.Enabled Then
                        ' With tooltips on, the panel gets an empty tip under Edge and
                        ' pdfPanelTooltip otherwise. With tooltips off, the same text is stored in
                        ' the panel's Tag instead.
                        If modeShowTooltips Then
                            If useEdgeWebViewer Then
                                ToolTip1.SetToolTip(PanelForPDF, "")
                            Else
                                ToolTip1.SetToolTip(PanelForPDF, pdfPanelTooltip)
                            End If

                        Else

                            If useEdgeWebViewer Then
                                PanelForPDF.Tag = ""
                            Else
                                PanelForPDF.Tag = pdfPanelTooltip
                            End If

                        End If
                    End If
                End If

        End Select

    End Sub

    Private Sub WarningLabels_MouseAction(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles leftWarnOffLabel.MouseDown, rightWarnOnLabel.MouseDown, leftWarnOnLabel.MouseDown, rightWarnOffLabel.MouseDown
        ' A left click on any of the four 3D warning labels hides all four and clears both warning
        ' flags.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            WarningOff3Dactive = False
            leftWarnOffLabel.Visible = False
            rightWarnOffLabel.Visible = False
            WarningOn3Dactive = False
            leftWarnOnLabel.Visible = False
            rightWarnOnLabel.Visible = False
        End If
    End Sub

    Private Sub frmOrgMedia_Closing(ByVal sender As Object, e As CancelEventArgs) Handles frmOrgMedia.Closing
        ' The close is cancelled so the form object survives. toggleOrgNames(False) then leaves
        ' the mode, and the next two handlers do the same for their own modes.
        e.Cancel = True
        toggleOrgNames(False)
    End Sub
    Private Sub frmFindDups_Closing(ByVal sender As Object, e As CancelEventArgs) Handles frmFindDups.Closing
        e.Cancel = True
        toggleFindDups(False)
    End Sub
    Private Sub frmMatchPaths_Closing(ByVal sender As Object, e As CancelEventArgs) Handles frmMatchPaths.Closing
        e.Cancel = True
        toggleMatchPaths(False)
    End Sub

    Private Sub FormFolderTree_Closing(ByVal sender As Object, e As CancelEventArgs) Handles FormFoldersTree.Closing
        ' The folder-tree window is kept alive the same way and hidden through
        ' toggleFolderTree(False).
        e.Cancel = True
        toggleFolderTree(False)
    End Sub
    Private Sub folderTree_MouseUp(ByVal sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles foldersTree.MouseUp
        ' Find Node for right clicked item and set Selected Node
        If e.Button = Windows.Forms.MouseButtons.Right Then
            'fixing needed in case clicked outside aynthing from nodes
            Dim tv As TreeView = CType(sender, TreeView)
            Dim p As New Point(e.X, e.Y)
            Dim node As TreeNode = tv.GetNodeAt(p)
            ' Only a right-click on empty tree space opens the folder command menu here. A
            ' right-click on a node is handled by NodeMouseClick, which selects that node first.
            If node Is Nothing Then
                'we don't allow the situation that has To be clicked first inside a folder bofe opening the normal folders commands
                Me.cmdsFolder.Show(Me.foldersTree, e.X, e.Y)
            End If

        End If
    End Sub
    Private Sub folderTree_NodeMouseClick(ByVal sender As Object, e As TreeNodeMouseClickEventArgs) Handles foldersTree.NodeMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Selecting the node on right-click makes the node under the pointer the SelectedNode,
            ' not the one that was highlighted before.
            foldersTree.SelectedNode = e.Node
        End If
    End Sub
    Private Sub folderTree_MouseDoubleClick(ByVal sender As Object, e As MouseEventArgs) Handles foldersTree.MouseDoubleClick
        ' A left double-click uses the selected folder through setFolderTree.
        If e.Button = Windows.Forms.MouseButtons.Left Then setFolderTree()
    End Sub
    Private Sub foldersTree_KeyPress(ByVal sender As Object, e As KeyPressEventArgs) Handles foldersTree.KeyPress
        ' Marking every key press handled keeps typed characters from reaching the tree's default
        ' handling.
        e.Handled = True
    End Sub
End Class    'Form1
