' Provides the text viewer behaviour of Form1 around the rich text box TextBox1, plus the set-up
' of the image context menu. Files are written back using the encoding described by
' lastTextFileEncoding, lastTextFileIsUTF8 and lastTextFileHasBOM, and both save routines convert
' line breaks the same way. Keyboard shortcuts and the cmdsText menu lead to the same helpers:
' toggleFindReplace, saveTextAs, updateTextContext and the wrap and keep-position toggles. The
' find and replace routines build on textFindNext and textFindPrev, which work from the current
' selection. textFindReplMode records which panel mode is open (0 none, 1 find, 2 replace), and
' the panel and its visibility handler use it to stay in step with each other.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Web
Imports System.IO
Imports System.Data.OleDb
Imports System.Diagnostics.Process
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Runtime.CompilerServices

Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports Microsoft.WindowsAPICodePack.Shell

Imports WMPLib
Imports System.ComponentModel
Imports Microsoft.Web.WebView2.Core

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Asks whether to save TextBox1 back to lastUrlOrFile. When no encoding has been recorded,
    ''' nothing is written and the text is only marked as unmodified, so it is not treated as a
    ''' pending edit. The question defaults to No.
    ''' </summary>
    Private Sub TextBoxSaveText()
        If Me.lastTextFileEncoding Is Nothing Then
            Me.TextBox1.Modified = False
            Return
        End If
        Dim ans As MsgBoxResult = MsgBox(Me.ttUcSaveChang, MsgBoxStyle.Information Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Me.mainFormCaption & "- " + ttUcSaveFile + " ")
        If ans = MsgBoxResult.Yes Then
            Try
                ' UTF-8 without a BOM uses the WriteAllText overload with no encoding, which
                ' writes UTF-8 without a BOM; any other case passes the recorded encoding. The
                ' rich text box holds line breaks as LF, so each LF is turned into
                ' Environment.NewLine before writing.
                If Me.lastTextFileIsUTF8 AndAlso Me.lastTextFileHasBOM = False Then
                    ' Scrivo file testo senza BOM
                    System.IO.File.WriteAllText(Me.lastUrlOrFile, Me.TextBox1.Text.Replace(vbLf, Environment.NewLine))
                Else
                    ' Scrivo file testo con codifica intercettata
                    System.IO.File.WriteAllText(Me.lastUrlOrFile, Me.TextBox1.Text.Replace(vbLf, Environment.NewLine), Me.lastTextFileEncoding)
                End If
            Catch ex As Exception
                MsgBox(ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.mainFormCaption & "- " + ttUcSaveFile + " ")
            End Try
            Me.TextBox1.Modified = False
        End If

    End Sub

    ''' <summary>
    ''' Reads the URL from an Internet shortcut file laid out like an INI file. It skips lines until
    ''' the [InternetShortcut] header, then reads key=value lines until the upper-cased key equals
    ''' ttUcUrl. Only the first such header is searched, because the outer loop exits after the
    ''' inner one. Any I/O error is swallowed and rUp is returned as it stands.
    ''' </summary>
    Private Function readLinkFileURL(fileFullName As String) As String
        Dim rIn As String = ""
        Dim rUp As String = ""
        readLinkFileURL = ""

        Try
            FileOpen(1, fileFullName, OpenMode.Input, OpenAccess.Read) ' TOP job
            Do While Not EOF(1)

                rIn = LineInput(1)
                If rIn <> "[InternetShortcut]" Then Continue Do
                ' XXXXX === EccoIlLink ===
                 Do While Not EOF(1)
                    rUp = LineInput(1)
                    Dim curRec() As String
                    curRec = Split(rUp, "=")
                    If UCase(curRec(0)) = Me.ttUcUrl Then
                        rUp = ""
                        For i As Integer = 1 To UBound(curRec) - 1
                            rUp += curRec(i) & "="
                        Next
                        rUp += curRec(UBound(curRec))
                        Exit Do
                    End If
                Loop
                Exit Do
            Loop
            FileClose(1)
        Catch
        End Try
        readLinkFileURL = rUp

    End Function

    Private Function readLinkFileTXT(fileFullName As String) As String
        Dim rIn As String = ""
        Dim curURL As String = ""
        Dim curRec() As String
        readLinkFileTXT = ""

        Try
            FileOpen(1, fileFullName, OpenMode.Input, OpenAccess.Read) ' TOP job
            Do While Not EOF(1)

                rIn = Trim(LineInput(1))
                curRec = Split(rIn, ":")
                If UCase(curRec(0)) = "HTTP" OrElse UCase(curRec(0)) = "HTTPS" Then
                    curURL = rIn
                    Exit Do
                End If
            Loop
            FileClose(1)
        Catch
        End Try
        readLinkFileTXT = curURL

    End Function

    ''' <summary>
    ''' Stores the caret's line in keptTextPos only while keep-position is on and loadingText is
    ''' False. This stops selection changes made while text is loading from overwriting the stored
    ''' line. The status text is refreshed on every selection change.
    ''' </summary>
    Private Sub TextBox1_SelectionChanged(sender As Object, e As EventArgs) Handles TextBox1.SelectionChanged
        Dim selStart As Integer
        Dim lineIndex As Integer


        If Me.cmdTextKeepPos.Checked AndAlso Me.loadingText = False Then
            selStart = Me.TextBox1.SelectionStart
            lineIndex = Me.TextBox1.GetLineFromCharIndex(selStart)
            Me.keptTextPos = lineIndex

        End If

        Me.updateTextContext()

    End Sub

    Private Sub updateTextContext()
        ' The status frame caption is the base label, the suffix label and the caret position,
        ' joined in that order.
        Me.Frame2.Text = Me.textBaseStatusLabel + Me.textSuffixStatusLabel + Me.getTextContext()
    End Sub

    ''' <summary>
    ''' Builds the " :  line : column" part of the status, both 1-based. The column is the caret
    ''' index minus the index of its line's first character. Example: caret at index 12 on the
    ''' second line, which starts at index 10, gives lineIndex 1 and offset 2, so " :  2 : 3". With
    ''' keep-position on the line gets a "#" prefix, as in " :  #2 : 3".
    ''' </summary>
    Private Function getTextContext() As String
        Dim selStart As Integer
        Dim lineIndex As Integer
        Dim firstCharIndex As Integer
        Dim selOffset As Integer
        Dim ans As String

        selStart = Me.TextBox1.SelectionStart
        lineIndex = Me.TextBox1.GetLineFromCharIndex(selStart)
        firstCharIndex = Me.TextBox1.GetFirstCharIndexFromLine(lineIndex)
        selOffset = selStart - firstCharIndex

        ans = " :  " + If(Me.cmdTextKeepPos.Checked, "#", "") & CStr(lineIndex + 1) & " : " & CStr(selOffset + 1)
        Return ans
    End Function

    ''' <summary>
    ''' Handles Ctrl and Shift shortcuts in the text box. Each handled key sets SuppressKeyPress so
    ''' the key does not also reach the rich text box as input.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        ' 20211203 Si può cambiare la definizione dei modificatori con System.Windows.Forms.Control.ModifierKeys
        If (e.Modifiers = Keys.Control) Then
            Select Case e.KeyCode
                ' Ctrl+F and Ctrl+H are forwarded to the find box handler, which maps F to find
                ' mode 1 and H to replace mode 2.
                Case Keys.F, Keys.H
                    e.SuppressKeyPress = True
                    Me.findReplaceText_KeyDown(sender, e)
                    Return
                Case Keys.T
                    e.SuppressKeyPress = True
                    Me.TextBox1.SelectedText = Now.ToString(dateTimeTextFormat)
                Case Keys.W
                    e.SuppressKeyPress = True
                    Me.cmdTextWrap.Checked = Not Me.cmdTextWrap.Checked
                    ' Changing WordWrap is bracketed by saving and restoring Modified, so toggling
                    ' wrap is not counted as an edit of the text.
                    Dim saveModified As Boolean = Me.TextBox1.Modified
                    Me.TextBox1.WordWrap = Me.cmdTextWrap.Checked
                    Me.TextBox1.Modified = saveModified
                Case Keys.P
                    e.SuppressKeyPress = True
                    ' Turning keep-position on records the caret's current line right away,
                    ' because the selection handler only records it on the next selection change.
                    Me.cmdTextKeepPos.Checked = Not Me.cmdTextKeepPos.Checked
                    If Me.cmdTextKeepPos.Checked Then
                        Dim selStart As Integer
                        Dim lineIndex As Integer

                        selStart = Me.TextBox1.SelectionStart
                        lineIndex = Me.TextBox1.GetLineFromCharIndex(selStart)
                        Me.keptTextPos = lineIndex
                    End If
                    Me.updateTextContext()
                Case Keys.S
                    e.SuppressKeyPress = True
                    Me.saveTextAs()
                Case Keys.B
                    e.SuppressKeyPress = True
                    ' Online search runs only when there is selected text to search for.
                    If Me.TextBox1.SelectionLength > 0 Then Me.searchOnline("bing", Me.TextBox1.SelectedText)
                Case Keys.G
                    e.SuppressKeyPress = True
                    If Me.TextBox1.SelectionLength > 0 Then Me.searchOnline("goog", Me.TextBox1.SelectedText)
                Case Keys.Space
                    e.SuppressKeyPress = True
                    Me.toggleFolderTree(True)
            End Select
        ElseIf (e.Modifiers = Keys.Shift) Then
            Select Case e.KeyCode
                Case Keys.Enter
                    e.SuppressKeyPress = True
                    Me.showFileProps()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+F and Ctrl+H in the find or replace box switch the panel to mode 1 or 2.
    ''' toggleFindReplace also hides the panel when the same mode is asked for again and no text is
    ''' selected.
    ''' </summary>
    Private Sub findReplaceText_KeyDown(sender As Object, e As KeyEventArgs) Handles findText.KeyDown, replaceText.KeyDown
        ' 20211203 Si può cambiare la definizione dei modificatori con System.Windows.Forms.Control.ModifierKeys
        If (e.Modifiers = Keys.Control) Then
            Select Case e.KeyCode
                Case Keys.F
                    e.SuppressKeyPress = True
                    Me.toggleFindReplace(1)
                Case Keys.H
                    e.SuppressKeyPress = True
                    Me.toggleFindReplace(2)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Before the text menu opens, enables each edit item from the current state of the text box.
    ''' Cut, copy, delete, case and search need a non-empty selection. Paste needs plain text on the
    ''' clipboard, and properties needs at least one entry in File1.
    ''' </summary>
    Private Sub cmdsText_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmdsText.Opening
        Dim fileListO As Boolean = Me.File1.Items.Count > 0
        Dim textSelection As Boolean = Me.TextBox1.SelectionLength > 0

        Me.scrModeCheckedState(Me.cmdsText)

        With Me.cmdsText

            ' Edit Sub Menu
            .Items("undo").Enabled = Me.TextBox1.CanUndo
            .Items("redo").Enabled = Me.TextBox1.CanRedo
            .Items("cut").Enabled = textSelection
            .Items("copy").Enabled = textSelection
            .Items("paste").Enabled = Me.TextBox1.CanPaste(System.Windows.Forms.DataFormats.GetFormat(DataFormats.Text))
            .Items("del").Enabled = textSelection
            .Items("case").Enabled = textSelection
            .Items("bing").Enabled = textSelection
            .Items("goog").Enabled = textSelection
            .Items("props").Enabled = fileListO

        End With


    End Sub
    ''' <summary>
    ''' e.ClickedItem is converted to ToolStripMenuItem inside a Try. A clicked item of another
    ''' ToolStrip type makes the conversion throw, and the handler then returns without acting.
    ''' </summary>
    Private Sub cmdsText_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmdsText.ItemClicked
        Dim subItem As ToolStripMenuItem
        Dim selStart As Integer
        Dim selLength As Integer

        Try
            subItem = e.ClickedItem
        Catch
            Return
        End Try

        selStart = Me.TextBox1.SelectionStart
        selLength = Me.TextBox1.SelectionLength

        Select Case subItem.Name
            Case "undo"
                Me.TextBox1.Undo()
            Case "redo"
                Me.TextBox1.Redo()
            Case "find"
                Me.toggleFindReplace(1)
            Case "replace"
                Me.toggleFindReplace(2)
            Case "cut"
                Me.TextBox1.Cut()
            Case "copy"
                Me.TextBox1.Copy()
            Case "paste"
                Me.TextBox1.Paste()
            Case "del"
                Me.TextBox1.SelectedText = ""
            Case "selectall"
                Me.TextBox1.SelectAll()
            Case "treeview"
                Me.toggleFolderTree(True)

            ' Several branches hide the menu before opening a dialog or changing the window mode,
            ' so the open menu does not stay on top of what comes next.
            Case "compact"
                Me.cmdsText.Hide()
                Me.toggleMiniMode(False)

            Case "fullscr"
                Me.fullScreen(False)
            Case "details"
                Me.toggleMediaLabels(True)

            Case "time"
                Me.TextBox1.SelectedText = Now.ToString(dateTimeTextFormat)
            Case "saveas"
                Me.cmdsText.Hide()
                Me.saveTextAs()
            Case "wrap"
                Me.cmdTextWrap.Checked = Not Me.cmdTextWrap.Checked
                Dim saveModified As Boolean = Me.TextBox1.Modified
                Me.TextBox1.WordWrap = Me.cmdTextWrap.Checked
                Me.TextBox1.Modified = saveModified
            Case "keeppos"

                ' Same keep-position toggle as Ctrl+P in TextBox1_KeyDown. The line is captured
                ' when the option is turned on, then the status is refreshed.
                Me.cmdTextKeepPos.Checked = Not Me.cmdTextKeepPos.Checked
                If Me.cmdTextKeepPos.Checked Then
                    Dim selStart2 As Integer
                    Dim lineIndex As Integer

                    selStart2 = Me.TextBox1.SelectionStart
                    lineIndex = Me.TextBox1.GetLineFromCharIndex(selStart2)
                    Me.keptTextPos = lineIndex
                End If
                Me.updateTextContext()

            Case "bing", "goog"
                Me.cmdsText.Hide()
                Me.searchOnline(subItem.Name, Me.TextBox1.SelectedText)
            Case "colortext"
                Me.cmdsText.Hide()
                Me.changeTextBoxColor()
            ' Opens Explorer with the current file selected using the /select, switch. The file
            ' path is the folder with trailing pDSc characters trimmed, followed by one pDSc and
            ' the file name. With no current file, Explorer opens the folder itself.
            Case "explore"
                If Me.txtNowPlaying.Text <> "" Then
                    Start("explorer", "/select," & Me.folderInPath.TrimEnd(pDSc) & pDSc & Me.txtNowPlaying.Text)
                Else
                    Start("explorer", Me.folderInPath)
                End If

            Case "props"
                Me.showFileProps()

        End Select


    End Sub

    ''' <summary>
    ''' Applies upper, lower or proper case to the selection. SelectedText is replaced in place,
    ''' which collapses the selection. The saved start and length are then applied again so the
    ''' converted text stays selected.
    ''' </summary>
    Private Sub cmdsText_SubItemClicked(sender As Object, e As System.EventArgs)
        Dim subItem1 As ToolStripMenuItem
        Dim selStart As Integer
        Dim selLength As Integer

        subItem1 = CType(sender, ToolStripMenuItem)

        selStart = Me.TextBox1.SelectionStart
        selLength = Me.TextBox1.SelectionLength

        Select Case subItem1.Name
            Case "topmost"
                Me.toggleMiniModeTopMost()
            Case "hidebord"
                Me.toggleMiniModeHideBorder()
            Case "upper"
                Me.TextBox1.SelectedText = Me.TextBox1.SelectedText.ToUpper()
                Me.TextBox1.SelectionStart = selStart
                Me.TextBox1.SelectionLength = selLength
            Case "lower"
                Me.TextBox1.SelectedText = Me.TextBox1.SelectedText.ToLower()
                Me.TextBox1.SelectionStart = selStart
                Me.TextBox1.SelectionLength = selLength
            Case "proper"
                Me.TextBox1.SelectedText = getProperCase(Me.TextBox1.SelectedText)
                Me.TextBox1.SelectionStart = selStart
                Me.TextBox1.SelectionLength = selLength
        End Select

    End Sub

    ''' <summary>
    ''' newMode is 1 for find and 2 for replace. The replace controls are visible only in mode 2.
    ''' The panel is forced visible when a different non-zero mode is requested or when text is
    ''' selected, and otherwise its visibility is toggled. Hiding resets textFindReplMode to 0 and
    ''' returns focus to the text box. Showing copies any selected text into findText as the search
    ''' term.
    ''' </summary>
    Private Sub toggleFindReplace(ByVal newMode As Integer)
        Dim showReplace As Boolean = (newMode = 2)

        Me.replaceText.Visible = showReplace
        Me.textReplacePrevButton.Visible = showReplace
        Me.textReplaceNextButton.Visible = showReplace
        Me.replaceAll.Visible = showReplace

        If newMode > 0 AndAlso newMode <> Me.textFindReplMode Then
            Me.textFindReplacePanel.Visible = True
        ElseIf Me.TextBox1.SelectedText <> "" Then
            Me.textFindReplacePanel.Visible = True
        Else
            Me.textFindReplacePanel.Visible = Not Me.textFindReplacePanel.Visible
        End If

        If Me.textFindReplacePanel.Visible Then
            Me.textFindReplMode = newMode
            If Me.TextBox1.SelectedText <> "" Then
                Me.findText.Text = Me.TextBox1.SelectedText
            End If
            Me.findText.Focus()
            Me.textFindReplacePanel.BringToFront()
        Else
            Me.textFindReplMode = 0
            Me.TextBox1.Focus()
        End If
    End Sub

    Private Sub textFindButtonNext_Click(sender As Object, e As EventArgs) Handles textFindNextButton.Click
        Me.textFindNext()
    End Sub

    ''' <summary>
    ''' Searches forward from the end of the current selection with the case and whole-word options.
    ''' When nothing is found, it searches again from the start of the text, so the search wraps
    ''' around. A match is selected, and its index is returned, or -1 when the text has no match at
    ''' all.
    ''' </summary>
    Private Function textFindNext() As Integer
        Dim textToFind As String = Me.findText.Text
        Dim optionNext As RichTextBoxFinds = If(Me.findCase.Checked, RichTextBoxFinds.MatchCase, RichTextBoxFinds.None) _
                    Or If(Me.findWord.Checked, RichTextBoxFinds.WholeWord, RichTextBoxFinds.None)
        Dim selIndex As Integer = Me.TextBox1.Find(textToFind, Me.TextBox1.SelectionStart + Me.TextBox1.SelectionLength, -1, optionNext)
        If selIndex = -1 Then
            selIndex = Me.TextBox1.Find(textToFind, 0, -1, optionNext)
        End If
        If selIndex > -1 Then Me.TextBox1.Select(selIndex, textToFind.Length)
        Return selIndex
    End Function

    Private Sub textFindButtonPrev_Click(sender As Object, e As EventArgs) Handles textFindPrevButton.Click
        Me.textFindPrev()
    End Sub

    Private Function textFindPrev() As Integer
        Dim textToFind As String = Me.findText.Text
        Dim optionPrev As RichTextBoxFinds = If(Me.findCase.Checked, RichTextBoxFinds.MatchCase, RichTextBoxFinds.None) _
                Or If(Me.findWord.Checked, RichTextBoxFinds.WholeWord, RichTextBoxFinds.None) Or RichTextBoxFinds.Reverse

        ' A reverse search limited to the range from 0 to SelectionStart finds the last match
        ' before the selection. When there is none, a reverse search over the whole text wraps
        ' around to the last match in the document.
        Dim selIndex As Integer = Me.TextBox1.Find(textToFind, 0, Me.TextBox1.SelectionStart, optionPrev)
        If selIndex = -1 Then
            selIndex = Me.TextBox1.Find(textToFind, 0, -1, optionPrev)
        End If
        If selIndex > -1 Then Me.TextBox1.Select(selIndex, textToFind.Length)
        Return selIndex
    End Function

    Private Sub findAll_CheckedChanged(sender As Object, e As EventArgs) Handles findAll.CheckedChanged
        Me.textFindAll(True)
    End Sub

    ''' <summary>
    ''' Highlight-all is refreshed when the search box loses focus or an option changes, but only
    ''' while findAll is checked.
    ''' </summary>
    Private Sub findOpt_CheckedChanged(sender As Object, e As EventArgs) Handles findText.Leave, findCase.CheckedChanged, findWord.CheckedChanged
        If Me.findAll.Checked Then Me.textFindAll(True)
    End Sub


    ''' <summary>
    ''' Highlights every match with a green back colour and shows the count in findAllLabel; with
    ''' findAll unchecked it removes all highlighting instead. LockWindowUpdate suspends drawing of
    ''' the text box while the selection jumps between matches, and the call with IntPtr.Zero lets
    ''' it draw again. Modified and the user's selection are saved at the start and restored at the
    ''' end.
    ''' </summary>
    Private Sub textFindAll(Optional ByVal clearBefore As Boolean = False)
        Dim lockResult As Boolean = LockWindowUpdate(Me.TextBox1.Handle)
        Dim saveModified As Boolean = Me.TextBox1.Modified
        Dim selStart As Integer = Me.TextBox1.SelectionStart
        Dim selLength As Integer = Me.TextBox1.SelectionLength
        If Me.findAll.Checked Then

            Dim textToFind As String = Me.findText.Text
            Dim optionNext As RichTextBoxFinds = If(Me.findCase.Checked, RichTextBoxFinds.MatchCase, RichTextBoxFinds.None) _
                        Or If(Me.findWord.Checked, RichTextBoxFinds.WholeWord, RichTextBoxFinds.None)
            Dim selIndex As Integer = 0
            Dim newSelStart As Integer
            Dim selColor As Color
            ' Light green is used when getForeColor gives black for the current back colour,
            ' otherwise dark green, so the highlight differs from the background.
            If Me.getForeColor(Me.TextBox1.BackColor) = Color.Black Then
                selColor = Color.LightGreen
            Else
                selColor = Color.DarkGreen
            End If

            If clearBefore Then
                Me.TextBox1.SelectAll()
                Me.TextBox1.SelectionBackColor = Me.TextBox1.BackColor
                Me.TextBox1.DeselectAll()
            End If
            Dim numFound As Integer = 0
            Dim oldSelStart As Integer
            Dim selOK As Boolean

            newSelStart = 0
            ' Each pass searches from the end of the previous match. Find returns -1 on a miss,
            ' which makes newSelStart one less than the search length and so below oldSelStart,
            ' and that ends the loop. Example: finding "bc" in "abcabc" selects 1–3 and then 4–6,
            ' counts 2, and the third search gives -1+2=1, which is less than 6.
            Do
                oldSelStart = newSelStart
                newSelStart = Me.TextBox1.Find(textToFind, newSelStart, optionNext) + textToFind.Length
                If newSelStart >= textToFind.Length Then Me.TextBox1.Select(newSelStart - textToFind.Length, textToFind.Length)
                selOK = (Me.TextBox1.SelectionLength > 0)
                If selOK AndAlso newSelStart > oldSelStart Then
                    Me.TextBox1.SelectionBackColor = selColor
                    numFound += 1
                End If
            Loop While selOK AndAlso newSelStart > oldSelStart

            Me.findAllLabel.Text = numFound.ToString
        Else
            Me.TextBox1.SelectAll()
            Me.TextBox1.SelectionBackColor = Me.TextBox1.BackColor
            Me.TextBox1.DeselectAll()
            Me.findAllLabel.Text = ""
        End If
        ' The selection is first reset to 0/0, then the length is set, then the start. Setting
        ' SelectionStart keeps the current length, so this order brings back the user's original
        ' start and length.
        Me.TextBox1.SelectionStart = 0
        Me.TextBox1.SelectionLength = 0
        Me.TextBox1.SelectionLength = selLength
        Me.TextBox1.SelectionStart = selStart
        Me.TextBox1.Modified = saveModified
        lockResult = LockWindowUpdate(IntPtr.Zero)

    End Sub

    ''' <summary>
    ''' Replaces the previous match before the selection with the replacement text, then selects the
    ''' inserted text. After SelectedText is assigned the caret sits just after the insert, so
    ''' moving the start back by its length selects it. With replaceAll checked, everything is
    ''' replaced instead.
    ''' </summary>
    Private Sub textReplacePrevButton_Click(sender As Object, e As EventArgs) Handles textReplacePrevButton.Click
        If Me.replaceAll.Checked Then
            Me.textReplaceAll()
        Else
            Dim selIndex As Integer = Me.textFindPrev()
            If selIndex > -1 Then
                Dim selLength As Integer
                Me.TextBox1.SelectedText = Me.replaceText.Text
                selLength = Me.replaceText.Text.Length
                Me.TextBox1.SelectionStart -= selLength
                Me.TextBox1.SelectionLength = selLength
            End If
        End If
    End Sub

    Private Sub textReplaceNextButton_Click(sender As Object, e As EventArgs) Handles textReplaceNextButton.Click
        If Me.replaceAll.Checked Then
            Me.textReplaceAll()
        Else
            Dim selIndex As Integer
            ' Collapsing the selection first makes the search start at the selection's start
            ' instead of its end. A match that is already selected is therefore replaced instead
            ' of skipped.
            Me.TextBox1.SelectionLength = 0
            selIndex = Me.textFindNext()
            If selIndex > -1 Then
                Dim selLength As Integer
                Me.TextBox1.SelectedText = Me.replaceText.Text
                selLength = Me.replaceText.Text.Length
                Me.TextBox1.SelectionStart -= selLength
                Me.TextBox1.SelectionLength = selLength
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces every match, starting from the top of the text. nextStart is the caret just after
    ''' the latest replacement. The next search begins there, so inserted text is not searched
    ''' again. The loop stops once the search wraps around to an index before nextStart, or finds
    ''' nothing. Example: replacing "a" with "aa" in "a a" gives "aa aa", and the third search wraps
    ''' to 0, which is below 5.
    ''' </summary>
    Private Sub textReplaceAll()


        Dim lockResult As Boolean = LockWindowUpdate(Me.TextBox1.Handle)
        Dim nextStart As Integer = 0
        Me.TextBox1.SelectionStart = 0
        Me.TextBox1.SelectionLength = 0
        Dim foundIndex As Integer = Me.textFindNext()
        While foundIndex >= nextStart

            Me.TextBox1.SelectedText = Me.replaceText.Text
            nextStart = Me.TextBox1.SelectionStart
            foundIndex = Me.textFindNext()

        End While
        Me.TextBox1.SelectionStart = 0
        Me.TextBox1.SelectionLength = 0
        lockResult = LockWindowUpdate(IntPtr.Zero)
    End Sub

    ''' <summary>
    ''' Upper-cases a character when the character before it has no case difference, such as a
    ''' space, digit or apostrophe, and lower-cases it otherwise. The first character is always
    ''' upper-cased. Example: "hELLO o'neil 3d" becomes "Hello O'Neil 3D".
    ''' </summary>
    Private Function getProperCase(ByVal s As String) As String
        Select Case (s.Length)
            Case 0
                Return ""
            Case 1
                Return s.ToUpper()
        End Select

        Dim initialTest As Boolean = True : Dim ubOff As Integer = s.Length - 1
        Dim sb As New StringBuilder()
        For i As Integer = 0 To ubOff
            Dim c As String = s.Substring(i, 1).ToUpper()
            Dim l As String = c.ToLower()
            If initialTest Then sb.Append(c) Else sb.Append(l)
            initialTest = (l = c)
        Next

        getProperCase = sb.ToString()
    End Function

    ''' <summary>
    ''' Offers a Save As dialog seeded with the current folder and a non-colliding version of the
    ''' current file name. The dialog shows the name without its extension and has a single filter;
    ''' the original extension is appended after the dialog closes.
    ''' </summary>
    Private Sub saveTextAs()
        Dim saveTitle As String = Me.ttUcSaveTextAs
        Dim fileFolder As String = Me.folderInPath
        Dim fileName As String = Me.txtNowPlaying.Text
        Dim fileExtension As String = Path.GetExtension(fileName)

        Dim filePathFile As String = fileFolder.TrimEnd(pDSc) & pDSc & fileName
        Dim collCount As Integer = 0

        ' filePathFile and collCount are passed to getNoCollisionFilename, and the suggested name
        ' is taken from filePathFile after the call.
        Call getNoCollisionFilename(filePathFile, collCount)
        Dim start_name As String = Path.GetFileName(filePathFile)

        Dim filterByExt As String =
                                    Me.ttUcOriginal & "|"
        Dim saveFileDialog As New System.Windows.Forms.SaveFileDialog
        Dim fileSave = ""

        saveFileDialog.Title = saveTitle
        ' OK su path windows
        saveFileDialog.InitialDirectory = fileFolder

        saveFileDialog.FileName = System.IO.Path.GetFileNameWithoutExtension(start_name)
        saveFileDialog.Filter = filterByExt
        ' 20180502 Introdotto per non abilitare controllo di nome al salvataggio file
        saveFileDialog.OverwritePrompt = False

        Dim dlgRes As DialogResult = saveFileDialog.ShowDialog()

        If dlgRes = vbOK Then
            fileSave = saveFileDialog.FileName
            If fileSave <> "" Then
                ' Because the extension is added only after the dialog closes, the dialog's own
                ' overwrite prompt is turned off and the existence check is made here on the final
                ' name. The default answer to replacing an existing file is No.
                fileSave &= fileExtension
                Dim fileConfirmed As Boolean = True
                If System.IO.File.Exists(fileSave) Then
                    Dim ans As MsgBoxResult = MsgBox(Me.ttUcAFileWithTheSameNameAlready & vbCrLf & Me.ttUcDoYouWantToReplaIt, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Me.mainFormCaption & "- " + ttUcSaveFile + " ")
                    If ans <> MsgBoxResult.Yes Then fileConfirmed = False
                End If
                If fileConfirmed Then
                    Try
                        ' Uses the same encoding choice and LF to Environment.NewLine conversion
                        ' as TextBoxSaveText, but writes to the chosen path.
                        If Me.lastTextFileIsUTF8 AndAlso Me.lastTextFileHasBOM = False Then
                            ' Scrivo file testo senza BOM
                            System.IO.File.WriteAllText(fileSave, Me.TextBox1.Text.Replace(vbLf, Environment.NewLine))
                        Else
                            ' Scrivo file testo con codifica intercettata
                            System.IO.File.WriteAllText(fileSave, Me.TextBox1.Text.Replace(vbLf, Environment.NewLine), Me.lastTextFileEncoding)
                        End If
                    Catch ex As Exception
                        MsgBox(ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.mainFormCaption & "- " + ttUcSaveFile + " ")
                    End Try
                    Me.TextBox1.Modified = False
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The find panel follows the text box's visibility, but only while a find or replace mode is
    ''' active. Hiding it unchecks findAll, and the CheckedChanged handler then removes all
    ''' highlighting.
    ''' </summary>
    Private Sub TextBox1_VisibleChanged(sender As Object, e As EventArgs) Handles TextBox1.VisibleChanged
        Me.textFindReplacePanel.Visible = Me.TextBox1.Visible AndAlso Me.textFindReplMode > 0
        If Not Me.textFindReplacePanel.Visible Then
            Me.findAll.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Brings the image context menu up to date each time it opens. The shared helpers set the
    ''' checked states for full screen, navigation, screen mode, media properties, play flow,
    ''' shuffle and top folders. The slideshow item shows slideShowTime through FormatP with "0.0"
    ''' and a seconds suffix, and the delay box gets the raw value. cmdsImage_SShowCheckChanged is
    ''' called with Nothing as its event arguments. Opening an image is enabled only when File1 has
    ''' entries.
    ''' </summary>
    Private Sub cmdsImage_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmdsImage.Opening
        Dim cmd As ContextMenuStrip = sender
        Dim fileListO As Boolean = Me.File1.Items.Count > 0


        Dim subItem1 As ToolStripMenuItem

        Me.fullScreenCheckedStateImage(cmd)
        Me.navigationCheckedState(cmd)

        With CType(cmd.Items("sshow"), ToolStripMenuItem)
            .Checked = Me.slideShow
            .Text = "Slide Show :  " & FormatP(Me.slideShowTime, "0.0") & " s"
            DirectCast(CType(cmd.Items("sshow"), ToolStripMenuItem).DropDownItems("sshowdelay"), ToolStripTextBox).Text = Me.slideShowTime.ToString
            Me.cmdsImage_SShowCheckChanged(sender, Nothing)

            ' Tutti SCR mode in Menu contestuale
            Me.scrModeCheckedState(cmd)

            ' Tutti MediaProps in Menu contestuale
            Me.mediaPropsCheckedState(cmd)

            Me.playFlowCheckedState(cmd)
            Me.shuffleCheckedState(cmd)
            Me.topFoldersCheckedState(cmd)

        End With

        CType(cmd.Items("openimage"), ToolStripMenuItem).Enabled = fileListO

    End Sub

End Class
