''' <summary>
''' "Synchronize paths" tool window: the source folder is matched into the destination folder.
''' Form1 creates it once, shows and hides it (toggleMatchPaths) and cancels its closing, so it
''' is only ever hidden. The options go to Form1.processMatchPaths as parsMatchPaths flags, each
''' a string whose first character is "1" when on.
''' </summary>
Friend Class FormMatchPaths

    ' Captions, loaded by localizeTextsDesigner and put on the controls by reloadTextsDesigner.
    Private ttdUcSynchronizePathsSourcFoldeToDestination As String
    Private ttdUcFoldersMatchOptions As String
    Private ttdUcFo_lders As String
    Private ttdUcSameNam_eExact As String
    Private ttdUcSimilarNam_e As String
    Private ttdUcNoMatchDiffeNam_e As String
    Private ttdUcCopyOnlyFold_Structure As String
    Private ttdUcDeleteFold_OnlyInDestination As String
    Private ttdUcCopyTim_eStamps As String
    Private ttdUcFilesMatchOptions As String
    Private ttdUcFi_les As String
    Private ttdUcFullMatchSameSizeSameModified As String
    Private ttdUcSameSizeSameModifDateUtcSimilar As String
    Private ttdUcSameSizeSameModifDateUtcDifferent As String
    Private ttdUcOnlyFilesNamesWillBeCopieIn As String
    Private ttdUcSameSize_OldeModifDateUtcSame As String
    Private ttdUcSameSize_OldeModifDateUtcSimilar As String
    Private ttdUcCopy_OnlyTimeStampNeweOnly As String
    Private ttdUc_DifferentSizeOlderModifDateUtcSame As String
    Private ttdUcNoMatch_DiffNameAndNot As String
    Private ttdUcInsteadCopyTryToMoveFilesFrom As String
    Private ttdUcDeleteFilesOnlyIn_Destination As String
    Private ttdUc_IncludeAllSubfolders As String
    Private ttdUcAll_FileTypes As String
    Private ttdUcNo_Message As String
    Private ttdUcCreate_Report As String
    Private ttdUcOver_write As String
    Private ttdUc_PreviewOnly As String
    Private ttdUc_SynchronizePaths As String
    Private ttdUc_ViewReport As String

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
        reloadTextsDesigner()
    End Sub

    Friend Sub localizeTextsDesigner()
        ttdUcSynchronizePathsSourcFoldeToDestination = My.Resources.WorldTexts.wttdUcSynchronizePathsSourcFoldeToDestination
        ttdUcFoldersMatchOptions = My.Resources.WorldTexts.wttdUcFoldersMatchOptions
        ttdUcFo_lders = My.Resources.WorldTexts.wttdUcFo_lders
        ttdUcSameNam_eExact = My.Resources.WorldTexts.wttdUcSameNam_eExact
        ttdUcSimilarNam_e = My.Resources.WorldTexts.wttdUcSimilarNam_e
        ttdUcNoMatchDiffeNam_e = My.Resources.WorldTexts.wttdUcNoMatchDiffeNam_e
        ttdUcCopyOnlyFold_Structure = My.Resources.WorldTexts.wttdUcCopyOnlyFold_Structure
        ttdUcDeleteFold_OnlyInDestination = My.Resources.WorldTexts.wttdUcDeleteFold_OnlyInDestination
        ttdUcCopyTim_eStamps = My.Resources.WorldTexts.wttdUcCopyTim_eStamps
        ttdUcFilesMatchOptions = My.Resources.WorldTexts.wttdUcFilesMatchOptions
        ttdUcFi_les = My.Resources.WorldTexts.wttdUcFi_les
        ttdUcFullMatchSameSizeSameModified = My.Resources.WorldTexts.wttdUcFullMatchSameSizeSameModified
        ttdUcSameSizeSameModifDateUtcSimilar = My.Resources.WorldTexts.wttdUcSameSizeSameModifDateUtcSimilar
        ttdUcSameSizeSameModifDateUtcDifferent = My.Resources.WorldTexts.wttdUcSameSizeSameModifDateUtcDifferent
        ttdUcOnlyFilesNamesWillBeCopieIn = My.Resources.WorldTexts.wttdUcOnlyFilesNamesWillBeCopieIn
        ttdUcSameSize_OldeModifDateUtcSame = My.Resources.WorldTexts.wttdUcSameSize_OldeModifDateUtcSame
        ttdUcSameSize_OldeModifDateUtcSimilar = My.Resources.WorldTexts.wttdUcSameSize_OldeModifDateUtcSimilar
        ttdUcCopy_OnlyTimeStampNeweOnly = My.Resources.WorldTexts.wttdUcCopy_OnlyTimeStampNeweOnly
        ttdUc_DifferentSizeOlderModifDateUtcSame = My.Resources.WorldTexts.wttdUc_DifferentSizeOlderModifDateUtcSame
        ttdUcNoMatch_DiffNameAndNot = My.Resources.WorldTexts.wttdUcNoMatch_DiffNameAndNot
        ttdUcInsteadCopyTryToMoveFilesFrom = My.Resources.WorldTexts.wttdUcInsteadCopyTryToMoveFilesFrom
        ttdUcDeleteFilesOnlyIn_Destination = My.Resources.WorldTexts.wttdUcDeleteFilesOnlyIn_Destination
        ttdUc_IncludeAllSubfolders = My.Resources.WorldTexts.wttdUc_IncludeAllSubfolders
        ttdUcAll_FileTypes = My.Resources.WorldTexts.wttdUcAll_FileTypes
        ttdUcNo_Message = My.Resources.WorldTexts.wttdUcNo_Message
        ttdUcCreate_Report = My.Resources.WorldTexts.wttdUcCreate_Report
        ttdUcOver_write = My.Resources.WorldTexts.wttdUcOver_write
        ttdUc_PreviewOnly = My.Resources.WorldTexts.wttdUc_PreviewOnly
        ttdUc_SynchronizePaths = My.Resources.WorldTexts.wttdUc_SynchronizePaths
        ttdUc_ViewReport = My.Resources.WorldTexts.wttdUc_ViewReport
    End Sub

    Friend Sub reloadTextsDesigner()
        Me.Text = " " & ttdUcSynchronizePathsSourcFoldeToDestination & " "
        ' The spaces around group box captions keep the text clear of the frame line.
        GroupBoxFolders.Text = " " & ttdUcFoldersMatchOptions & " "
        CheckBoxFolders.Text = ttdUcFo_lders
        CheckBoxFoldSameName.Text = ttdUcSameNam_eExact
        CheckBoxFoldSimiName.Text = ttdUcSimilarNam_e
        CheckBoxFoldDiffName.Text = ttdUcNoMatchDiffeNam_e
        CheckBoxFoldOnlyStruct.Text = ttdUcCopyOnlyFold_Structure
        CheckBoxFoldDelDiffOut.Text = ttdUcDeleteFold_OnlyInDestination
        CheckBoxFoldCopyTime.Text = ttdUcCopyTim_eStamps
        GroupBoxFiles.Text = " " & ttdUcFilesMatchOptions & " "
        CheckBoxFiles.Text = ttdUcFi_les
        CheckBoxMatchAll.Text = ttdUcFullMatchSameSizeSameModified
        CheckBoxSameSizeTimeSimiName.Text = ttdUcSameSizeSameModifDateUtcSimilar
        CheckBoxSameSizeTime.Text = ttdUcSameSizeSameModifDateUtcDifferent
        LabelFilesNote.Text = ttdUcOnlyFilesNamesWillBeCopieIn
        CheckBoxSameSizeName.Text = ttdUcSameSize_OldeModifDateUtcSame
        CheckBoxSameSizeSimiName.Text = ttdUcSameSize_OldeModifDateUtcSimilar
        CheckBoxSameSizeNameCopyTime.Text = ttdUcCopy_OnlyTimeStampNeweOnly
        CheckBoxSameNameOnly.Text = ttdUc_DifferentSizeOlderModifDateUtcSame
        CheckBoxDiffSizeTimeName.Text = ttdUcNoMatch_DiffNameAndNot
        CheckBoxTryMoveFromParent.Text = ttdUcInsteadCopyTryToMoveFilesFrom
        CheckBoxDelDiffOut.Text = ttdUcDeleteFilesOnlyIn_Destination
        CheckBoxSubFolders.Text = ttdUc_IncludeAllSubfolders
        CheckBoxAllFileTypes.Text = ttdUcAll_FileTypes
        CheckBoxNoMessage.Text = ttdUcNo_Message
        CheckBoxReport.Text = ttdUcCreate_Report
        CheckBoxOverwrite.Text = ttdUcOver_write
        CheckBoxPreview.Text = ttdUc_PreviewOnly
        ButtonProcess.Text = ttdUc_SynchronizePaths
        ButtonViewReport.Text = ttdUc_ViewReport
    End Sub

    Friend Sub reloadTextsMatchPaths()
        ToolTip1.SetToolTip(ButtonViewReport, Form1.viewReportsTooltip)
    End Sub

    Private Sub FormMatchPaths_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The tooltip reads Form1, which is not ready while it creates this form.
        reloadTextsMatchPaths()
        CheckBoxFolders_CheckedChanged(CheckBoxFolders, Nothing)
        CheckBoxFolders_CheckedChanged(CheckBoxFiles, Nothing)
    End Sub

    ''' <summary>
    ''' The sub-options of Folders and Files are greyed while their main option is off.
    ''' </summary>
    Private Sub CheckBoxFolders_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFolders.CheckedChanged, CheckBoxFiles.CheckedChanged
        Dim mainBox As CheckBox = CType(sender, CheckBox)
        For Each ctrl As Control In mainBox.Parent.Controls
            If ctrl IsNot mainBox AndAlso TypeOf ctrl Is CheckBox Then
                Form1.setCheckEnabled(CType(ctrl, CheckBox), mainBox.Checked)
            End If
        Next
    End Sub

    ''' <summary>
    ''' "1" when the box is checked and not greyed.
    ''' </summary>
    Private Shared Function flagOf(chk As CheckBox) As String
        Return If(chk.Checked AndAlso Form1.getCheckEnabled(chk), "1", "0")
    End Function

    Private Sub ButtonProcess_Click(sender As Object, e As EventArgs) Handles ButtonProcess.Click
        ' A new set each run: the worker adds its file counts to the two-slot arrays, [0] source
        ' and [1] destination, so they must start empty.
        Dim pars As New parsMatchPaths
        pars.foldersCount = New Integer(1) {}
        pars.filesCount = New Integer(1) {}
        pars.foldDiffNameCount = New Integer(1) {}
        pars.matchNoneCount = New Integer(1) {}

        pars.ProcFolders = flagOf(CheckBoxFolders)
        pars.procFoldSameName = flagOf(CheckBoxFoldSameName)
        pars.procFoldSimiName = flagOf(CheckBoxFoldSimiName)
        pars.procFoldDiffName = flagOf(CheckBoxFoldDiffName)
        pars.procFoldOnlyStruct = flagOf(CheckBoxFoldOnlyStruct)
        pars.procFoldDelDiffOut = flagOf(CheckBoxFoldDelDiffOut)
        pars.procFoldCopyTime = flagOf(CheckBoxFoldCopyTime)
        pars.ProcFiles = flagOf(CheckBoxFiles)
        pars.procMatchAll = flagOf(CheckBoxMatchAll)
        pars.procSameSizeTimeSimiName = flagOf(CheckBoxSameSizeTimeSimiName)
        pars.procSameSizeTime = flagOf(CheckBoxSameSizeTime)
        pars.procSameSizeName = flagOf(CheckBoxSameSizeName)
        pars.procSameSizeSimiName = flagOf(CheckBoxSameSizeSimiName)
        pars.procSameSizeNameCopyTime = flagOf(CheckBoxSameSizeNameCopyTime)
        pars.procSameNameOnly = flagOf(CheckBoxSameNameOnly)
        pars.procDiffSizeTimeName = flagOf(CheckBoxDiffSizeTimeName)
        pars.procTryMoveFromParent = flagOf(CheckBoxTryMoveFromParent)
        pars.procDelDiffOut = flagOf(CheckBoxDelDiffOut)
        pars.IncludeSubFolders = flagOf(CheckBoxSubFolders)
        pars.AllFilesTypes = flagOf(CheckBoxAllFileTypes)
        pars.NoMessage = flagOf(CheckBoxNoMessage)
        pars.DoReport = flagOf(CheckBoxReport)
        pars.OverwriteRep = flagOf(CheckBoxOverwrite)
        pars.PreviewOnly = flagOf(CheckBoxPreview)

        ' processMatchPaths refuses, and names no report, while a file action runs or without a
        ' destination folder other than the source.
        Form1.processMatchPaths(pars)

        If pars.DoReport = "1" AndAlso pars.reportFile <> "" Then lastReportFile = pars.reportFile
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
