''' <summary>
''' "Find duplicates" tool window. Form1 creates it once, shows and hides it (toggleFindDups) and
''' cancels its closing, so it is only ever hidden. The options go to Form1.processFindDups as
''' parsFindDups flags, each a string array whose element 0 is "1" when on.
''' </summary>
Friend Class FormFindDups

    ' Captions, loaded by localizeTextsDesigner and put on the controls by reloadTextsDesigner.
    Private ttdUcFindDuplicates As String
    Private ttdUcDuplicateFoldeFindOptions As String
    Private ttdUcFo_lders As String
    Private ttdUcSameN_ameExact As String
    Private ttdUcSimilarN_ame As String
    Private ttdUcPut_SuffDupInDupliFolders As String
    Private ttdUcMer_geDupliFoldeInteractively As String
    Private ttdUcRemoveAll_SuffDuplicate As String
    Private ttdUcRestoreDupliFilesToOrigiFolders As String
    Private ttdUcIgnore As String
    Private ttdUcDuplicateFilesFindOptions As String
    Private ttdUcFi_les As String
    Private ttdUcSameSizeSameModifDateUtcSame As String
    Private ttdUcSameSizeSameModifDateU_tcDifferent As String
    Private ttdUcSameSizeOld_eModifDateUtcSame As String
    Private ttdUc_DifferentSizeOlderModifDateUtcSame As String
    Private ttdUcIgn_oreFilesWithNamesWith As String
    Private ttdUcOnlyFilesBetwe_Dates As String
    Private ttdUc_IncludeAllSubfolders As String
    Private ttdUcAll_FileTypes As String
    Private ttdUcNo_Message As String
    Private ttdUcCreate_Report As String
    Private ttdUcOver_write As String
    Private ttdUc_PreviewOnly As String
    Private ttdUcProcessD_uplicates As String
    Private ttdUc_ViewReport As String

    ' Message and tooltip texts, loaded by localizeTexts.
    Private ttUcInvalidText As String
    Private ttUcFilesDates As String
    Private ttUcSince As String
    Private ttUcUntil As String

    ''' <summary>
    ''' The report of the last run started with "Create report", opened by "View report".
    ''' </summary>
    Private lastReportFile As String = ""

    ''' <summary>
    ''' Form1 creates this form in its own constructor and localizes it again only for a language
    ''' other than English, so the texts are loaded here once.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        localizeTextsDesigner()
        localizeTexts()
        reloadTextsDesigner()
    End Sub

    Friend Sub localizeTextsDesigner()
        ttdUcFindDuplicates = My.Resources.WorldTexts.wttdUcFindDuplicates
        ttdUcDuplicateFoldeFindOptions = My.Resources.WorldTexts.wttdUcDuplicateFoldeFindOptions
        ttdUcFo_lders = My.Resources.WorldTexts.wttdUcFo_lders
        ttdUcSameN_ameExact = My.Resources.WorldTexts.wttdUcSameN_ameExact
        ttdUcSimilarN_ame = My.Resources.WorldTexts.wttdUcSimilarN_ame
        ttdUcPut_SuffDupInDupliFolders = My.Resources.WorldTexts.wttdUcPut_SuffDupInDupliFolders
        ttdUcMer_geDupliFoldeInteractively = My.Resources.WorldTexts.wttdUcMer_geDupliFoldeInteractively
        ttdUcRemoveAll_SuffDuplicate = My.Resources.WorldTexts.wttdUcRemoveAll_SuffDuplicate
        ttdUcRestoreDupliFilesToOrigiFolders = My.Resources.WorldTexts.wttdUcRestoreDupliFilesToOrigiFolders
        ttdUcIgnore = My.Resources.WorldTexts.wttdUcIgnore
        ttdUcDuplicateFilesFindOptions = My.Resources.WorldTexts.wttdUcDuplicateFilesFindOptions
        ttdUcFi_les = My.Resources.WorldTexts.wttdUcFi_les
        ttdUcSameSizeSameModifDateUtcSame = My.Resources.WorldTexts.wttdUcSameSizeSameModifDateUtcSame
        ttdUcSameSizeSameModifDateU_tcDifferent = My.Resources.WorldTexts.wttdUcSameSizeSameModifDateU_tcDifferent
        ttdUcSameSizeOld_eModifDateUtcSame = My.Resources.WorldTexts.wttdUcSameSizeOld_eModifDateUtcSame
        ttdUc_DifferentSizeOlderModifDateUtcSame = My.Resources.WorldTexts.wttdUc_DifferentSizeOlderModifDateUtcSame
        ttdUcIgn_oreFilesWithNamesWith = My.Resources.WorldTexts.wttdUcIgn_oreFilesWithNamesWith
        ttdUcOnlyFilesBetwe_Dates = My.Resources.WorldTexts.wttdUcOnlyFilesBetwe_Dates
        ttdUc_IncludeAllSubfolders = My.Resources.WorldTexts.wttdUc_IncludeAllSubfolders
        ttdUcAll_FileTypes = My.Resources.WorldTexts.wttdUcAll_FileTypes
        ttdUcNo_Message = My.Resources.WorldTexts.wttdUcNo_Message
        ttdUcCreate_Report = My.Resources.WorldTexts.wttdUcCreate_Report
        ttdUcOver_write = My.Resources.WorldTexts.wttdUcOver_write
        ttdUc_PreviewOnly = My.Resources.WorldTexts.wttdUc_PreviewOnly
        ttdUcProcessD_uplicates = My.Resources.WorldTexts.wttdUcProcessD_uplicates
        ttdUc_ViewReport = My.Resources.WorldTexts.wttdUc_ViewReport
    End Sub

    Friend Sub localizeTexts()
        ttUcInvalidText = My.Resources.WorldTexts.wttUcInvalidText
        ttUcFilesDates = My.Resources.WorldTexts.wttUcFilesDates
        ttUcSince = My.Resources.WorldTexts.wttUcSince
        ttUcUntil = My.Resources.WorldTexts.wttUcUntil
    End Sub

    Friend Sub reloadTextsDesigner()
        Me.Text = " " & ttdUcFindDuplicates & " "
        ' The spaces around group box captions keep the text clear of the frame line.
        GroupBoxFolders.Text = " " & ttdUcDuplicateFoldeFindOptions & " "
        CheckBoxFolders.Text = ttdUcFo_lders
        CheckBoxFoldSameName.Text = ttdUcSameN_ameExact
        CheckBoxFoldSimiName.Text = ttdUcSimilarN_ame
        RadioButtonFoldSuffix.Text = ttdUcPut_SuffDupInDupliFolders
        RadioButtonFoldMerge.Text = ttdUcMer_geDupliFoldeInteractively
        RadioButtonFoldRemoveSuffix.Text = ttdUcRemoveAll_SuffDuplicate
        ' Removing the suffixes also merges the marker folders of moved files back into their
        ' parents; this line under the option says so.
        LabelFoldRestore.Text = ttdUcRestoreDupliFilesToOrigiFolders
        CheckBoxIgnoreFolders.Text = ttdUcIgnore
        GroupBoxFiles.Text = " " & ttdUcDuplicateFilesFindOptions & " "
        CheckBoxFiles.Text = ttdUcFi_les
        CheckBoxSameSizeTimeName.Text = ttdUcSameSizeSameModifDateUtcSame
        CheckBoxSameSizeTime.Text = ttdUcSameSizeSameModifDateU_tcDifferent
        CheckBoxSameSizeName.Text = ttdUcSameSizeOld_eModifDateUtcSame
        CheckBoxSameNameOnly.Text = ttdUc_DifferentSizeOlderModifDateUtcSame
        CheckBoxIgnoreFiles.Text = ttdUcIgn_oreFilesWithNamesWith
        CheckBoxDateBounds.Text = ttdUcOnlyFilesBetwe_Dates
        CheckBoxSubFolders.Text = ttdUc_IncludeAllSubfolders
        CheckBoxAllFileTypes.Text = ttdUcAll_FileTypes
        CheckBoxNoMessage.Text = ttdUcNo_Message
        CheckBoxReport.Text = ttdUcCreate_Report
        CheckBoxOverwrite.Text = ttdUcOver_write
        CheckBoxPreview.Text = ttdUc_PreviewOnly
        ButtonProcess.Text = ttdUcProcessD_uplicates
        ButtonViewReport.Text = ttdUc_ViewReport
    End Sub

    Friend Sub reloadTextsFindDups()
        ' The date boxes show the accepted form, for example "Since :  yyyy-MM-dd".
        ToolTip1.SetToolTip(TextBoxDateMin, ttUcSince & " :  " & Form1.dateFormat)
        ToolTip1.SetToolTip(TextBoxDateMax, ttUcUntil & " :  " & Form1.dateFormat)
        ToolTip1.SetToolTip(ButtonViewReport, Form1.viewReportsTooltip)
    End Sub

    ''' <summary>
    ''' Form1 lays out the files group's text boxes after its check boxes; the folders group's
    ''' box is placed here the same way, whenever Form1 gives the group its width.
    ''' </summary>
    Private Sub GroupBoxFolders_Resize(sender As Object, e As EventArgs) Handles GroupBoxFolders.Resize
        TextBoxIgnoreFoldersWords.Left = CheckBoxIgnoreFolders.Right + 5
        TextBoxIgnoreFoldersWords.Width = GroupBoxFolders.Width - TextBoxIgnoreFoldersWords.Left - 10
    End Sub

    Private Sub FormFindDups_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The tooltips read Form1, which is not ready while it creates this form.
        reloadTextsFindDups()
        CheckBoxFolders_CheckedChanged(CheckBoxFolders, Nothing)
        CheckBoxFolders_CheckedChanged(CheckBoxFiles, Nothing)
    End Sub

    ''' <summary>
    ''' The sub-options of Folders and Files are greyed while their main option is off.
    ''' </summary>
    Private Sub CheckBoxFolders_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFolders.CheckedChanged, CheckBoxFiles.CheckedChanged
        Dim mainBox As CheckBox = CType(sender, CheckBox)
        For Each ctrl As Control In mainBox.Parent.Controls
            If ctrl Is mainBox Then Continue For
            If TypeOf ctrl Is CheckBox Then
                Form1.setCheckEnabled(CType(ctrl, CheckBox), mainBox.Checked)
            ElseIf TypeOf ctrl Is RadioButton Then
                Form1.setRadioEnabled(CType(ctrl, RadioButton), mainBox.Checked)
            End If
        Next
    End Sub

    ''' <summary>
    ''' "1" when the box is checked and not greyed.
    ''' </summary>
    Private Shared Function flagOf(chk As Control) As String()
        Dim isOn As Boolean
        If TypeOf chk Is CheckBox Then
            isOn = CType(chk, CheckBox).Checked AndAlso Form1.getCheckEnabled(CType(chk, CheckBox))
        Else
            isOn = CType(chk, RadioButton).Checked AndAlso chk.Enabled AndAlso CType(chk, RadioButton).AutoCheck
        End If
        Return {If(isOn, "1", "0")}
    End Function

    ''' <summary>
    ''' Words are separated by ";" or ",". Blank entries are dropped, because the worker would
    ''' take an empty word as matching every name. No words gives Nothing.
    ''' </summary>
    Private Shared Function wordsOf(text As String) As String()
        Dim words As String() = (From w As String In text.Split({";"c, ","c}) Where Trim(w) <> "" Select Trim(w)).ToArray
        If words.Count = 0 Then Return Nothing
        Return words
    End Function

    Private Sub ButtonProcess_Click(sender As Object, e As EventArgs) Handles ButtonProcess.Click
        ' Nothing starts while a file action runs.
        If Form1.processingFile Then Exit Sub

        Dim dateMin As String = Trim(TextBoxDateMin.Text)
        Dim dateMax As String = Trim(TextBoxDateMax.Text)
        ' A bound must read in one of Form1.inputDateFormats, for example "2021", "2021-3" or
        ' "2021-03-15"; an empty box leaves that side open.
        If CheckBoxDateBounds.Checked Then
            Dim dateBound As Date
            For Each dateBox As TextBox In {TextBoxDateMin, TextBoxDateMax}
                Dim dateText As String = Trim(dateBox.Text)
                If dateText <> "" AndAlso Not Date.TryParseExact(dateText, Form1.inputDateFormats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dateBound) Then
                    MsgBox(ttUcFilesDates & " :  " & ttUcInvalidText & "  '" & dateText & "'" & vbNewLine & vbNewLine &
                           String.Join("  |  ", Form1.inputDateFormats), MsgBoxStyle.Exclamation, Form1.mainFormCaption & "- " & ttdUcFindDuplicates & " ")
                    dateBox.Focus()
                    dateBox.SelectAll()
                    Exit Sub
                End If
            Next
        End If

        Dim pars As New parsFindDups
        pars.ProcFolders = flagOf(CheckBoxFolders)
        pars.procFoldSameName = flagOf(CheckBoxFoldSameName)
        pars.procFoldSimiName = flagOf(CheckBoxFoldSimiName)
        pars.procFoldMergeByUser = flagOf(RadioButtonFoldMerge)
        pars.procFoldRemoveSuffix = flagOf(RadioButtonFoldRemoveSuffix)
        If flagOf(CheckBoxIgnoreFolders)(0) = "1" Then pars.procFoldIgnore = wordsOf(TextBoxIgnoreFoldersWords.Text)
        pars.ProcFiles = flagOf(CheckBoxFiles)
        pars.procDups = flagOf(CheckBoxSameSizeTimeName)
        pars.procSameSizeTime = flagOf(CheckBoxSameSizeTime)
        pars.procSameSizeName = flagOf(CheckBoxSameSizeName)
        pars.procSameNameOnly = flagOf(CheckBoxSameNameOnly)
        If flagOf(CheckBoxIgnoreFiles)(0) = "1" Then pars.procIgnoreNamesWith = wordsOf(TextBoxIgnoreFilesWords.Text)
        ' Elements 1 and 2 carry the From and Until texts.
        pars.procDateBounds = {flagOf(CheckBoxDateBounds)(0), dateMin, dateMax}
        pars.IncludeSubFolders = flagOf(CheckBoxSubFolders)
        pars.AllFilesTypes = flagOf(CheckBoxAllFileTypes)
        pars.NoMessage = flagOf(CheckBoxNoMessage)
        pars.DoReport = flagOf(CheckBoxReport)
        pars.OverwriteRep = flagOf(CheckBoxOverwrite)
        pars.PreviewOnly = flagOf(CheckBoxPreview)

        Form1.processFindDups(pars)

        ' processFindDups names the report only when it starts the search.
        If pars.DoReport(0) = "1" AndAlso pars.reportFile <> "" Then lastReportFile = pars.reportFile
    End Sub

    ''' <summary>
    ''' Left click opens the last report; right click opens the reports folder in Documents.
    ''' </summary>
    Private Sub ButtonViewReport_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonViewReport.MouseUp
        ' A failed launch is ignored.
        Try
            If e.Button = MouseButtons.Right Then
                Process.Start("explorer", """" & Form1.getUserDocsFolderPath() & """")
            ElseIf e.Button = MouseButtons.Left Then
                If IO.File.Exists(lastReportFile) Then Process.Start(lastReportFile)
            End If
        Catch x As System.Exception
        End Try
    End Sub

End Class
