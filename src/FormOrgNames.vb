''' <summary>
''' The "Organize media" tool window: renames the names of the source folder as its options say,
''' through Form1.processOrgNames. Closing only hides it (Form1 cancels Closing).
''' </summary>
Friend Class FormOrgNames

    ''' <summary>
    ''' The designer texts. localizeTextsDesigner fills them from the WorldTexts resources and
    ''' reloadTextsDesigner copies them onto the controls, so the fill must come first or the
    ''' controls read unset fields.
    ''' </summary>
    Private ttdUcOrganizeMedia As String
    Private ttdUcOrganizeMediaOptions As String
    Private ttdUcFi_leNames As String
    Private ttdUcFol_derNames As String
    Private ttdUc_IncludeActivSubfolders As String
    Private ttdUcMusicOnly As String
    Private ttdUcReplace_Text As String
    Private ttdUcReplace_WordWhichContains As String
    Private ttdUc_CapitalizeWordsExcept As String
    Private ttdUcLower_Case As String
    Private ttdUcUpper_Case As String
    Private ttdUc_Extension As String
    Private ttdUcNoSpaceArounExist_Hyphens As String
    Private ttdUcIfMediaNameStartWithANumber As String
    Private ttdUcTags As String
    Private ttdUcUseMediaTagsToGenerNew_Names As String
    Private ttdUcUseMediaTagsToMoveFilesTo As String
    Private ttdUcShowMedia_Tags As String
    Private ttdUcTTitle As String
    Private ttdUcPPerformer As String
    Private ttdUcAAlbum As String
    Private ttdUcGGenre As String
    Private ttdUcNNumber As String
    Private ttdUcDDate As String
    Private ttdUcCreate_Report As String
    Private ttdUc_PreviewOnly As String
    Private ttdUcNo_Message As String
    Private ttdUc_Overwrite As String
    Private ttdUc_Apply As String
    Private ttdUc_ViewReport As String

    ''' <summary>
    ''' The language-dependent texts, filled by localizeTexts. reloadTextsOrgNames and the tag check
    ''' in ButtonApply_Click read them, and the same text serves as both the tooltip and the warning
    ''' box.
    ''' </summary>
    Private ttLcAAndAvecComConDaDe As String
    Private ttLcVous As String
    Private ttUcTheTagTTitleMustBe As String

    ''' <summary>
    ''' The report of the last run, opened by the view-report button.
    ''' </summary>
    Private lastReportFile As String = ""

    ''' <summary>
    ''' Form1 localizes this form again only for a language other than English, so the texts are
    ''' loaded here once.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Both localize calls fill fields before reloadTextsDesigner reads them. The ttLc and ttUc
        ' fields are also read later, at Load, by reloadTextsOrgNames.
        localizeTextsDesigner()
        localizeTexts()
        reloadTextsDesigner()
    End Sub

    ''' <summary>
    ''' Load runs after the constructor has returned, so every text field is set by the time the
    ''' tooltips and the default exceptions are applied.
    ''' </summary>
    Private Sub FormOrgNames_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The tooltips read Form1, which is not ready while it creates this form.
        reloadTextsOrgNames()
    End Sub

    ''' <summary>
    ''' Each field takes the WorldTexts resource whose name is the field name with a leading "w".
    ''' Calling it again after the resource culture changes reloads every designer text, which must
    ''' then be pushed to the controls by reloadTextsDesigner.
    ''' </summary>
    Friend Sub localizeTextsDesigner()
        ttdUcOrganizeMedia = My.Resources.WorldTexts.wttdUcOrganizeMedia
        ttdUcOrganizeMediaOptions = My.Resources.WorldTexts.wttdUcOrganizeMediaOptions
        ttdUcFi_leNames = My.Resources.WorldTexts.wttdUcFi_leNames
        ttdUcFol_derNames = My.Resources.WorldTexts.wttdUcFol_derNames
        ttdUc_IncludeActivSubfolders = My.Resources.WorldTexts.wttdUc_IncludeActivSubfolders
        ttdUcMusicOnly = My.Resources.WorldTexts.wttdUcMusicOnly
        ttdUcReplace_Text = My.Resources.WorldTexts.wttdUcReplace_Text
        ttdUcReplace_WordWhichContains = My.Resources.WorldTexts.wttdUcReplace_WordWhichContains
        ttdUc_CapitalizeWordsExcept = My.Resources.WorldTexts.wttdUc_CapitalizeWordsExcept
        ttdUcLower_Case = My.Resources.WorldTexts.wttdUcLower_Case
        ttdUcUpper_Case = My.Resources.WorldTexts.wttdUcUpper_Case
        ttdUc_Extension = My.Resources.WorldTexts.wttdUc_Extension
        ttdUcNoSpaceArounExist_Hyphens = My.Resources.WorldTexts.wttdUcNoSpaceArounExist_Hyphens
        ttdUcIfMediaNameStartWithANumber = My.Resources.WorldTexts.wttdUcIfMediaNameStartWithANumber
        ttdUcTags = My.Resources.WorldTexts.wttdUcTags
        ttdUcUseMediaTagsToGenerNew_Names = My.Resources.WorldTexts.wttdUcUseMediaTagsToGenerNew_Names
        ttdUcUseMediaTagsToMoveFilesTo = My.Resources.WorldTexts.wttdUcUseMediaTagsToMoveFilesTo
        ttdUcShowMedia_Tags = My.Resources.WorldTexts.wttdUcShowMedia_Tags
        ttdUcTTitle = My.Resources.WorldTexts.wttdUcTTitle
        ttdUcPPerformer = My.Resources.WorldTexts.wttdUcPPerformer
        ttdUcAAlbum = My.Resources.WorldTexts.wttdUcAAlbum
        ttdUcGGenre = My.Resources.WorldTexts.wttdUcGGenre
        ttdUcNNumber = My.Resources.WorldTexts.wttdUcNNumber
        ttdUcDDate = My.Resources.WorldTexts.wttdUcDDate
        ttdUcCreate_Report = My.Resources.WorldTexts.wttdUcCreate_Report
        ttdUc_PreviewOnly = My.Resources.WorldTexts.wttdUc_PreviewOnly
        ttdUcNo_Message = My.Resources.WorldTexts.wttdUcNo_Message
        ttdUc_Overwrite = My.Resources.WorldTexts.wttdUc_Overwrite
        ttdUc_Apply = My.Resources.WorldTexts.wttdUc_Apply
        ttdUc_ViewReport = My.Resources.WorldTexts.wttdUc_ViewReport
    End Sub

    ''' <summary>
    ''' Fills only the three texts that reloadTextsOrgNames and the Apply check use. It is kept
    ''' apart from localizeTextsDesigner so they can be reloaded on their own.
    ''' </summary>
    Friend Sub localizeTexts()
        ttLcAAndAvecComConDaDe = My.Resources.WorldTexts.wttLcAAndAvecComConDaDe
        ttLcVous = My.Resources.WorldTexts.wttLcVous
        ttUcTheTagTTitleMustBe = My.Resources.WorldTexts.wttUcTheTagTTitleMustBe
    End Sub

    ''' <summary>
    ''' Pushes the designer texts to the controls. The window title and both group-box captions get
    ''' one space on each side; the check boxes and buttons take their texts unchanged.
    ''' </summary>
    Friend Sub reloadTextsDesigner()
        Me.Text = " " & ttdUcOrganizeMedia & " "
        GroupBox1.Text = " " & ttdUcOrganizeMediaOptions & " "
        CheckBoxFiles.Text = ttdUcFi_leNames
        CheckBoxFolders.Text = ttdUcFol_derNames
        CheckBoxSubFolders.Text = ttdUc_IncludeActivSubfolders
        CheckBoxMusicOnly.Text = ttdUcMusicOnly
        CheckBoxRepText.Text = ttdUcReplace_Text
        CheckBoxRepWord.Text = ttdUcReplace_WordWhichContains
        CheckBoxProperCase.Text = ttdUc_CapitalizeWordsExcept
        CheckBoxLowerCase.Text = ttdUcLower_Case
        CheckBoxUpperCase.Text = ttdUcUpper_Case
        CheckBoxExtension.Text = ttdUc_Extension
        CheckBoxHyphens.Text = ttdUcNoSpaceArounExist_Hyphens
        CheckBoxPutDotFile.Text = ttdUcIfMediaNameStartWithANumber
        GroupBoxTags.Text = " " & ttdUcTags & " "
        CheckBoxTagsNames.Text = ttdUcUseMediaTagsToGenerNew_Names
        CheckBoxTagsMove.Text = ttdUcUseMediaTagsToMoveFilesTo
        ' The six texts ttdUcTTitle through ttdUcDDate are joined in this order with three spaces
        ' between each pair. Six texts therefore give five gaps, e.g. "T   P   A   G   N   D" for
        ' one-letter texts.
        LabelTagsLetters.Text = String.Join("   ", {ttdUcTTitle, ttdUcPPerformer, ttdUcAAlbum, ttdUcGGenre, ttdUcNNumber, ttdUcDDate})
        CheckBoxShowTags.Text = ttdUcShowMedia_Tags
        CheckBoxReport.Text = ttdUcCreate_Report
        CheckBoxPreviewOnly.Text = ttdUc_PreviewOnly
        CheckBoxNoMessage.Text = ttdUcNo_Message
        CheckBoxOverwrite.Text = ttdUc_Overwrite
        ButtonApply.Text = ttdUc_Apply
        ButtonViewReport.Text = ttdUc_ViewReport
    End Sub

    ''' <summary>
    ''' The texts that depend on the language: the default exceptions of the capitalisation.
    ''' </summary>
    Friend Sub reloadTextsOrgNames()
        ' Overwrites whatever is in the exceptions box with the two defaults joined by one space.
        ' Each reload (at Load and on any relocalization) discards the user's edits.
        TextBoxCaseExcept.Text = ttLcAAndAvecComConDaDe & " " & ttLcVous
        ' The view-report tooltip is taken from Form1 rather than from this form's own fields, so
        ' it follows whatever text Form1 holds when this runs.
        ToolTip1.SetToolTip(ButtonViewReport, Form1.viewReportsTooltip)
        ToolTip1.SetToolTip(TextBoxTagsNames, ttUcTheTagTTitleMustBe)
    End Sub

    ''' <summary>
    ''' Builds the flag array a parsOrgNames field expects: element 0 is "1" or "0" from the box,
    ''' and the texts follow in the order given. For example, a checked box with "a" and "b" gives
    ''' {"1","a","b"}, and an unchecked box with no texts gives {"0"}. The texts are passed even
    ''' when the box is off.
    ''' </summary>
    Private Function flag(chk As CheckBox, ParamArray texts() As String) As String()
        Dim res As New List(Of String) From {If(chk.Checked, "1", "0")}
        res.AddRange(texts)
        Return res.ToArray
    End Function

    ''' <summary>
    ''' Validates the tag option, packs every option into a parsOrgNames through flag, hands it to
    ''' Form1.processOrgNames, and then keeps the report path for the view button.
    ''' </summary>
    Private Sub ButtonApply_Click(sender As Object, e As EventArgs) Handles ButtonApply.Click
        ' While Form1 is busy with a file, the click is ignored entirely: no check, no run and no
        ' message.
        If Form1.processingFile Then Exit Sub
        ' Only when tag-naming is on, the pattern must contain a T in either case, because the
        ' text is uppercased before InStr looks for "T". For example, "pn" becomes "PN", InStr
        ' returns 0, the warning shows and nothing runs, while "tp" passes.
        If CheckBoxTagsNames.Checked AndAlso InStr(TextBoxTagsNames.Text.ToUpper, "T") = 0 Then
            MsgBox(ttUcTheTagTTitleMustBe, MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        ' fromDirectory, toDirectory and reportFile are not set here; the counters start at 0 as
        ' in any new structure.
        Dim pars As New parsOrgNames
        With pars
            .ProcFiles = flag(CheckBoxFiles)
            .ProcFolders = flag(CheckBoxFolders)
            .IncludeSubFolders = flag(CheckBoxSubFolders)
            .MusicOnly = flag(CheckBoxMusicOnly)
            ' The two replace options carry their from-text and to-text in elements 1 and 2, in
            ' that order.
            .procRepText = flag(CheckBoxRepText, TextBoxRepTxtOrig.Text, TextBoxRepTxtNew.Text)
            .procRepWord = flag(CheckBoxRepWord, TextBoxRepWordOrig.Text, TextBoxRepWordNew.Text)
            .procProperCase = flag(CheckBoxProperCase, TextBoxCaseExcept.Text)
            .procLowerCase = flag(CheckBoxLowerCase)
            .procUpperCase = flag(CheckBoxUpperCase)
            .procExtension = flag(CheckBoxExtension)
            .procHyphens = flag(CheckBoxHyphens)
            .procNumSep = flag(CheckBoxPutDotFile, TextBoxNumSep2.Text)
            ' The tag patterns are uppercased here, the same way the T check above sees them, so
            ' the worker gets the letters in one case.
            .procTagsNames = flag(CheckBoxTagsNames, TextBoxTagsNames.Text.ToUpper)
            .procTagsMove = flag(CheckBoxTagsMove, TextBoxTagsMove.Text.ToUpper)
            .procShowTags = flag(CheckBoxShowTags)
            .DoReport = flag(CheckBoxReport)
            .PreviewOnly = flag(CheckBoxPreviewOnly)
            .NoMessage = flag(CheckBoxNoMessage)
            .OverwriteRep = flag(CheckBoxOverwrite)
        End With
        ' reportFile is read from pars after this call.
        Form1.processOrgNames(pars)
        ' When Create report is unchecked, lastReportFile keeps the earlier report path, so the
        ' button still opens the last report that was made.
        If CheckBoxReport.Checked Then lastReportFile = pars.reportFile
    End Sub

    ''' <summary>
    ''' A click opens the last report; a right click opens the documents folder of the reports.
    ''' </summary>
    Private Sub ButtonViewReport_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonViewReport.MouseUp
        ' Any exception from Process.Start, such as a missing folder or no program for the file
        ' type, is swallowed and the click simply does nothing.
        Try
            ' A right click always opens the documents folder. Any other button opens the report
            ' only if the file still exists, so before any report has been made, or after it was
            ' deleted, nothing happens.
            If e.Button = MouseButtons.Right Then
                Process.Start(Form1.getUserDocsFolderPath())
            ElseIf IO.File.Exists(lastReportFile) Then
                ' Process.Start with a file path opens the report in the program the shell
                ' associates with its type.
                Process.Start(lastReportFile)
            End If
        Catch
        End Try
    End Sub

End Class
