' Runs a duplicate search as BackgroundWorker work. It reads on/off flags and date bounds from the
' parsFindDups passed as the argument, builds the folder list, and then runs an optional folder
' pass and an optional file pass. The folder pass sorts folders and pairs neighbours with equal or
' similar names, then either suffixes or merges them; in by-depth mode it instead undoes earlier
' suffixes and gathers earlier duplicate-file folders. The file pass lists and filters files, then
' makes up to four neighbour scans over sorted copies of the list, handing matched pairs to
' moveDups unless preview only is set. The report header is written first, so a report path that
' cannot be written stops the run before anything changes; the rest is buffered and appended at
' the end, and all counts go back through pars as e.Result.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Globalization
Imports System.Media.SystemSounds
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem

Partial Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The signature matches BackgroundWorker.DoWork. All input comes from e.Argument and goes
    ''' back, updated with counts, through e.Result, which the worker passes to its
    ''' RunWorkerCompleted handler. Both the early exit after a failed header write and the normal
    ''' end set e.Result.
    ''' </summary>
    Private Sub bkwFindDups_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

        ' The argument must be a parsFindDups; CType throws an InvalidCastException for any other
        ' type.
        Dim pars As parsFindDups = CType(e.Argument, parsFindDups)

        '--=-=- Files Procedure -=-=-=-=-

        Dim RenameFolders As Boolean, Media As Boolean, SubFolders As Boolean, DoPattern As Boolean
        Dim DoReport As Boolean, DoPreviewOnly As Boolean, procFoldSameName As Boolean, procFoldSimilNam As Boolean
        Dim procFoldIgnore As String(), procFoldMergeByUser As Boolean, procFoldByDepth As Boolean
        Dim procDups As Boolean, procSameSizeTime As Boolean, procSameSizeName As Boolean
        Dim procSameNameOnly As Boolean, procIgnoreNamesWith As String(), procDateBounds As Boolean
        ' Each option arrives as a string array whose first element is "1" when the option is set;
        ' any other text, including an empty string, reads as off. procFoldByDepth is read from
        ' procFoldRemoveSuffix. procFoldIgnore and procIgnoreNamesWith are word lists used as
        ' given and may be Nothing.
        Media = pars.ProcFiles(0) = "1"
        RenameFolders = pars.ProcFolders(0) = "1"
        SubFolders = pars.IncludeSubFolders(0) = "1"
        DoPattern = pars.AllFilesTypes(0) = "1"
        DoReport = pars.DoReport(0) = "1"
        DoPreviewOnly = pars.PreviewOnly(0) = "1"
        procFoldSameName = pars.procFoldSameName(0) = "1"
        procFoldSimilNam = pars.procFoldSimiName(0) = "1"
        procFoldIgnore = pars.procFoldIgnore
        procFoldMergeByUser = pars.procFoldMergeByUser(0) = "1"
        procFoldByDepth = pars.procFoldRemoveSuffix(0) = "1"
        procDups = pars.procDups(0) = "1"
        procSameSizeTime = pars.procSameSizeTime(0) = "1"
        procSameSizeName = pars.procSameSizeName(0) = "1"
        procSameNameOnly = pars.procSameNameOnly(0) = "1"
        procIgnoreNamesWith = pars.procIgnoreNamesWith
        procDateBounds = pars.procDateBounds(0) = "1"
        ' procdateboundsFrom and procdateboundsUntil record whether each bound text was given. The
        ' file header also uses them to decide whether to print the Since and Until lines.
        Dim procdateboundsFrom As Boolean, procdateboundsUntil As Boolean
        Dim pdateboundsFrom As Date
        Dim pdateboundsUntil As Date

        ' Bounds are parsed only when files are processed with date bounds. Otherwise both dates
        ' keep Date's default, and the date filter below never runs because it sits inside the
        ' same Media and procDateBounds conditions.
        If Media AndAlso procDateBounds Then
            ' Element 1 holds the from text and element 2 the until text; an empty string leaves
            ' that side open.
            procdateboundsFrom = Not pars.procDateBounds(1) = ""
            procdateboundsUntil = Not pars.procDateBounds(2) = ""

            If procdateboundsFrom Then
                Date.TryParseExact(pars.procDateBounds(1), inputDateFormats, CultureInfo.InvariantCulture, _
                                   DateTimeStyles.None, pdateboundsFrom)
            Else
                ' An open lower bound becomes Date.MinValue, so no file date can fall before it.
                pdateboundsFrom = Date.MinValue
            End If

            If procdateboundsUntil Then
                Date.TryParseExact(pars.procDateBounds(2), inputDateFormats, CultureInfo.InvariantCulture, _
                                   DateTimeStyles.None, pdateboundsUntil)
                ' The number of '-'-separated parts gives the precision of the until text, and the
                ' bound moves forward by one unit of that precision. One part adds a year, two
                ' parts add a month and three parts add a day; any other count leaves the date as
                ' parsed.
                Select Case pars.procDateBounds(2).Split("-"c).Count
                    Case 1
                        pdateboundsUntil = pdateboundsUntil.AddYears(1)
                    Case 2
                        pdateboundsUntil = pdateboundsUntil.AddMonths(1)
                    Case 3
                        pdateboundsUntil = pdateboundsUntil.AddDays(1)
                End Select
                ' Stepping back one millisecond turns the start of the next period into the last
                ' instant of the given one. For example, if a two-part until text naming a month
                ' parses to that month's first day at midnight, it becomes the first of the next
                ' month and then 1 ms earlier, so the whole named month is inside the bound.
                pdateboundsUntil = pdateboundsUntil.AddMilliseconds(-1)
            Else
                ' An open upper bound becomes Date.MaxValue directly and is never stepped, so no
                ' AddYears or AddMilliseconds call runs on it.
                pdateboundsUntil = Date.MaxValue
            End If
        End If

        '---------------
        Dim repListToWrite As New List(Of String)
        ' printListToWrite buffers the folder section by itself. It is copied into repListToWrite
        ' only after the folder summary is complete, so the whole folder section comes before the
        ' file section in the report.
        Dim printListToWrite As New List(Of String)

        Dim mainFold As String = pars.fromDirectory

        Dim arrFolders As New List(Of String)
        ' With SubFolders the whole tree comes from getAllSubFoldersSync. Without it the list
        ' starts with mainFold, and when folders are processed its direct subfolders from
        ' getNormalFolders are added, so the folder passes still have entries after index 0 to
        ' compare.
        If SubFolders Then
            arrFolders.AddRange(getAllSubFoldersSync(mainFold))
        Else
            arrFolders.Add(mainFold)
            If RenameFolders Then
                arrFolders.AddRange(getNormalFolders(mainFold))
            End If
        End If
        ' fc counts every entry, including the first. The folder report shows fc - 1, and
        ' pars.foldersCount later gates the same-name-only file pass and the Folders line of the
        ' file header.
        Dim fc As Integer = arrFolders.Count
        pars.foldersCount = fc

        ' WriteAllLines creates or overwrites the report file with the header before any folder or
        ' file is touched. A path that cannot be written therefore ends the run with nothing
        ' renamed or moved.
        If DoReport Then

            repListToWrite.Add("")
            repListToWrite.Add(mainFormCaptionMini)
            repListToWrite.Add(reportSubBreakLine)
            repListToWrite.Add("")
            repListToWrite.Add(" " & ttUcDuplicates)
            Try
                File.WriteAllLines(pars.reportFile, repListToWrite)
                ' The buffer is cleared after a successful write, so the final AppendAllLines does
                ' not add the header a second time.
                repListToWrite.Clear()
            Catch ex As Exception
                Dim smsg As String = ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message
                Dim stit As String = mainFormCaption
                MsgBox(smsg, MsgBoxStyle.Critical, stit)
                ' An empty reportFile in the returned pars shows that no report was produced. This
                ' early exit skips both the folder pass and the file pass.
                pars.reportFile = ""
                e.Result = pars
                Exit Sub
            End Try
        End If

        '-= Folders Procedures =-

        If RenameFolders Then

            '-- Initialize Folders Rocedure Counters --'

            Dim foldSameNameCount As Integer = 0
            Dim foldSimiNameCount As Integer = 0
            Dim foldRemoveSuffixCount As Integer = 0
            Dim foldRestoreDupsCount As Integer = 0

            ' The failure counters are shared by the exact-name and similar-name passes, which
            ' both hand failFoldRenCount and failMergeFolderCount to their helpers. The folder
            ' summary therefore shows combined totals.
            Dim failFoldRenCount As Integer = 0
            Dim failRestoreDupsCount As Integer = 0
            ' failMergeFolderCount(2) declares three slots, indexes 0 to 2, one for each nfMerge
            ' message. The summary reports slot 0 as cancelled and the sum of slots 1 and 2 as
            ' merge errors.
            Dim failMergeFolderCount(2) As Integer

            ' The found counters count detected pairs or folders. The matching fold counters hold
            ' what the report prints as acted on; in preview only they are copied straight from
            ' the found counters.
            Dim foundSameNameCount As Integer = 0
            Dim foundSimiNameCount As Integer = 0
            Dim foundRemoveSuffixCount As Integer = 0
            Dim foundRestoreDupsCount As Integer = 0

            '-- Initialize Report Lines --'

            Dim ncFrom As String = "  -- " & ttLcSameName & " : "
            Dim ncSimi As String = "  -- " & ttLcSimilarNameOrCaseDifferent & " : "
            Dim ncSuffix As String = "  -- " & ttLcToRemovSuffix & " : "
            Dim ncRestore As String = "  -- " & ttLcToRestoDupliFilesToOrigiFolders & " : "
            Dim nfSuffix As String = "  -- (!) " & ttLcSuffixNotAddedFoldeAccesError & " : "
            Dim nfSuffixRem As String = "  -- (!) " & ttLcSuffixNotRemovFoldeAccesError & " : "
            Dim nfRestore As String = "  -- (!) " & ttLcNotRestoFoldeAccesError & " : "
            ' nfMerge is indexed in step with failMergeFolderCount, and both are passed together
            ' to mergeFoldersByDepth.
            Dim nfMerge() As String = {"  -- (!) " & ttLcNotMergeCanceByUser & " : ",
                                       "  -- (!) " & ttLcNotMergeFoldeAlreaMergeOrName & " : ",
                                       "  -- (!) " & ttLcNotMergeFoldeAccesError & " : "}

            '-- Make Folders Report Header --'

            If DoReport Then
                printListToWrite.Add("")
                printListToWrite.Add(reportTitleLine(ttUcFolders))
                Dim arrHead As New List(Of String) From {ttUcPathIn, ttUcFolders}
                ' hTempl left-aligns a label in a field as wide as the longest label. For example,
                ' if the longer label has 9 characters the template is "{0, -9}", and a
                ' 6-character label gets 3 trailing spaces, so the colons line up.
                Dim hTempl As String = "{0, -" & maxStrLen(arrHead) & "}"

                printListToWrite.Add("")
                printListToWrite.Add(String.Format(hTempl, ttUcPathIn) & " : " & pars.fromDirectory)
                ' fc - 1 leaves out the first list entry, which the folder loop below also skips.
                printListToWrite.Add(String.Format(hTempl, ttUcFolders) & " : " & fc - 1)

                ' Pairing by name needs at least two folders after the first entry, so fc must be
                ' above 2. The by-depth pass looks at one folder at a time and needs only one, so
                ' fc must be above 1. The same threshold guards the processing below, so the "no
                ' folders" message and the real work always agree.
                If fc > If(procFoldByDepth, 1, 2) Then
                    If DoPreviewOnly Then
                        printListToWrite.Add("")
                        printListToWrite.Add("- " & ttUcPreviewOnly & " -")
                    End If
                Else
                    printListToWrite.Add("")
                    printListToWrite.Add(" - " & ttUcNoFoldeToProceDuplicates & " -")
                    printListToWrite.Add("")
                    printListToWrite.Add(reportSubBreakLine)
                End If
            End If

            '-- Folders Preparation --'

            If fc > If(procFoldByDepth, 1, 2) Then

                Dim arrFolds As New List(Of sFolderWithPath)
                Dim arrOneLevel As New List(Of sFolderWithPath)
                Dim foundFold As String

                ' Index 0 is skipped; in the non-recursive case that entry is mainFold itself.
                For i As Integer = 1 To fc - 1

                    foundFold = arrFolders(i)

                    ' Each folder keeps its full path, its last path segment as name and its
                    ' parent directory as path. found starts False and is set when a pass pairs
                    ' the folder.
                    Dim sFold As New sFolderWithPath With
                    {.fullname = foundFold, .name = Path.GetFileName(foundFold), .path = Path.GetDirectoryName(foundFold), .found = False}

                    Dim fName As String = sFold.name.ToLower
                    Dim detected As Boolean = False

                    ' Ignore words match as case-insensitive prefixes of the folder name, because
                    ' both sides are lowered and InStr must return position 1. For example, the
                    ' word temp excludes TempData but not OldTemp. A Nothing list ignores nothing.
                    If Not procFoldIgnore Is Nothing Then
                        For Each ignoreFolders As String In procFoldIgnore
                            If InStr(fName, ignoreFolders.ToLower) = 1 Then
                                detected = True
                                Exit For
                            End If
                        Next
                    End If

                    If detected = False Then arrFolds.Add(sFold)

                Next

                ' Every pairing pass below compares a folder only with the one just before it.
                ' This sort with icompFolderWithPath is therefore what has to bring matching
                ' folders next to each other.
                arrFolds.Sort(New icompFolderWithPath)

                ' As an array, arrFoldsNew lets the loops set arrFoldsNew(i).found in place.
                Dim arrFoldsNew As sFolderWithPath() = arrFolds.ToArray

                '-- Rearranged Folders Report Header --'

                Dim fFrom As New List(Of String)
                Dim fTo As New List(Of String)
                Dim fSimi As New List(Of String)
                Dim sSimi As New List(Of String)
                Dim sSubfolder As New List(Of String)
                Dim destReport As New List(Of String)
                Dim mergeFolders As New List(Of String)

                '-- Find Folders with Same names in Parents --'  
                If procFoldByDepth = False Then
                    Dim repListLevelFrom As New List(Of String)

                    If DoReport AndAlso procFoldSameName Then
                        repListLevelFrom.Add("")
                        repListLevelFrom.Add(" = " & ttUcName)
                        repListLevelFrom.Add("")
                    End If

                    Dim drCurrNext As sFolderWithPath
                    ' The ignore words can leave no folder at all; the loop below then does not run.
                    Dim drCurrHere As sFolderWithPath = If(arrFoldsNew.Count > 0, arrFoldsNew(0), Nothing)

                    ' Each pair puts the later folder in fFrom and the earlier one in fTo at the
                    ' same index. drCurrHere moves on at every step, so a run of three equal names
                    ' A, B, C gives two pairs, B to A and C to B, and foundSameNameCount grows by
                    ' 2.
                    For i As Integer = 1 To arrFoldsNew.Count - 1

                        drCurrNext = arrFoldsNew(i)
                        Dim dupsFound As Boolean = False
                        dupsFound = drCurrHere.name = drCurrNext.name

                        If dupsFound Then
                            foundSameNameCount += 1
                            If DoReport AndAlso procFoldSameName Then
                                repListLevelFrom.Add(drCurrHere.name)
                                repListLevelFrom.Add(drCurrHere.path)
                                repListLevelFrom.Add(drCurrNext.path)
                                repListLevelFrom.Add(ncFrom & foundSameNameCount)
                                repListLevelFrom.Add("")
                            End If
                            fFrom.Add(drCurrNext.fullname)
                            fTo.Add(drCurrHere.fullname)
                            ' Only the later folder of a pair is marked, so the first folder of
                            ' each run stays in the list for the similar-name pass.
                            arrFoldsNew(i).found = True
                        End If

                        drCurrHere = drCurrNext

                    Next

                    ' Folders paired by exact name are removed before the similar-name pass, so
                    ' they are not reported a second time as similar.
                    arrOneLevel.Clear()
                    For Each sFold As sFolderWithPath In arrFoldsNew
                        If sFold.found = False Then arrOneLevel.Add(sFold)
                    Next
                    arrFoldsNew = arrOneLevel.ToArray

                    ' In preview only, the found count becomes the result and nothing is changed.
                    ' Otherwise the pair lists go to mergeFoldersByDepth when the user merges
                    ' interactively, with 0 as the last argument (the similar-name pass passes 1),
                    ' or to suffixFoldersByDepth with foldSameNameSuffix.
                    If procFoldSameName Then
                        If DoPreviewOnly Then
                            foldSameNameCount = foundSameNameCount
                        Else
                            If procFoldMergeByUser Then
                                mergeFoldersByDepth(DoReport, repListLevelFrom, _
                                                    foldSameNameCount, failMergeFolderCount, nfMerge, fFrom, fTo, 0)
                            Else
                                suffixFoldersByDepth(DoReport, repListLevelFrom, _
                                                     foldSameNameCount, failFoldRenCount, nfSuffix, fFrom, fTo, foldSameNameSuffix)
                            End If
                        End If

                        ' The summary line names the action chosen. The extra message is added
                        ' only when the run was not a preview and at least one folder was renamed
                        ' or merged.
                        If DoReport AndAlso procFoldSameName Then
                            repListLevelFrom.Add(" = " & ttUcName & " : " & foldSameNameCount & _
                                                 If(procFoldMergeByUser, "   " & ttLcToMergeInteractively, "   (" & ttLcToAddSuffix & " '" & foldSameNameSuffix & "')"))
                            If DoPreviewOnly = False AndAlso foldSameNameCount > 0 Then
                                repListLevelFrom.Add("")
                                If procFoldMergeByUser Then
                                    repListLevelFrom.Add(msgFindFoldersNamesDupMerged)
                                Else
                                    repListLevelFrom.Add(msgFindFoldersNamesDupSuffixed)
                                End If
                            End If
                            repListLevelFrom.Add("")
                            repListLevelFrom.Add(reportSubBreakLine)
                            printListToWrite.AddRange(repListLevelFrom)
                        End If

                    End If

                End If

                '-- Find Folders with Similar names in Parents --'

                If procFoldSimilNam AndAlso procFoldByDepth = False Then

                    Dim repListLevelSimi As New List(Of String)

                    If DoReport Then
                        repListLevelSimi.Add("")
                        repListLevelSimi.Add(" ~ " & ttUcName)
                        repListLevelSimi.Add("")
                    End If

                    ' This guard covers the case where the ignore words and the exact-name pass
                    ' left no folder at all.
                    If arrFoldsNew.Count > 0 Then

                        Dim drCurrNext As sFolderWithPath
                        Dim drCurrHere As sFolderWithPath = arrFoldsNew(0)

                        For i As Integer = 1 To arrFoldsNew.Count - 1

                            drCurrNext = arrFoldsNew(i)
                            Dim dupsFound As Boolean = False
                            Dim dupsName As String = drCurrHere.name
                            Dim nextName As String = drCurrNext.name

                            ' The later name is passed first and the earlier one second. Pairs go
                            ' to fSimi (later) and sSimi (earlier) in the same way fFrom and fTo
                            ' are filled.
                            dupsFound = areSimilarTextsDups(nextName, dupsName)

                            If dupsFound Then
                                foundSimiNameCount += 1
                                If DoReport Then
                                    Dim rLine As New List(Of String)
                                    rLine.Add(drCurrHere.name)
                                    rLine.Add(drCurrNext.name)
                                    rLine.Add(drCurrHere.path)
                                    rLine.Add(drCurrNext.path)
                                    repListLevelSimi.AddRange(rLine)
                                    repListLevelSimi.Add(ncSimi & foundSimiNameCount)
                                    repListLevelSimi.Add("")
                                End If
                                fSimi.Add(drCurrNext.fullname)
                                sSimi.Add(drCurrHere.fullname)
                                arrFoldsNew(i).found = True
                            End If

                            drCurrHere = drCurrNext

                        Next

                        ' Unpaired folders are copied with their names reversed and then sorted
                        ' again. Reversal changes which folders become neighbours, so the second
                        ' round can pair names that the first order kept apart.
                        arrOneLevel.Clear()
                        For Each sFold As sFolderWithPath In arrFoldsNew
                            If sFold.found = False Then
                                ' Only name is reversed; fullname and path stay unchanged, so a
                                ' folder paired in this round is still passed on by its real path.
                                sFold.name = StrReverse(sFold.name)
                                arrOneLevel.Add(sFold)
                            End If
                        Next

                        arrOneLevel.Sort(New icompFolderWithPath)
                        arrFoldsNew = arrOneLevel.ToArray

                        '-- Same Again but reversed to detect Similar Start --'

                        If arrFoldsNew.Count > 0 Then

                            Dim drCurrNextR As sFolderWithPath
                            Dim drCurrHereR As sFolderWithPath = arrFoldsNew(0)

                            For i As Integer = 1 To arrFoldsNew.Count - 1

                                drCurrNextR = arrFoldsNew(i)
                                Dim dupsFound As Boolean = False
                                Dim dupsName As String = drCurrHereR.name
                                Dim nextName As String = drCurrNextR.name

                                dupsFound = areSimilarTextsDups(nextName, dupsName)

                                If dupsFound Then
                                    foundSimiNameCount += 1
                                    If DoReport Then
                                        Dim rLine As New List(Of String)
                                        ' Names are reversed back only for the report text. The
                                        ' pair lists use fullname, which was never reversed.
                                        rLine.Add(StrReverse(drCurrHereR.name))
                                        rLine.Add(StrReverse(drCurrNextR.name))
                                        rLine.Add(drCurrHereR.path)
                                        rLine.Add(drCurrNextR.path)
                                        repListLevelSimi.AddRange(rLine)
                                        repListLevelSimi.Add(ncSimi & foundSimiNameCount)
                                        repListLevelSimi.Add("")
                                    End If
                                    fSimi.Add(drCurrNextR.fullname)
                                    sSimi.Add(drCurrHereR.fullname)
                                    arrFoldsNew(i).found = True
                                End If

                                drCurrHereR = drCurrNextR

                            Next

                            ' The remaining folders have their names reversed back to the original
                            ' text before the list is sorted once more.
                            arrOneLevel.Clear()
                            For Each sFold As sFolderWithPath In arrFoldsNew
                                If sFold.found = False Then
                                    sFold.name = StrReverse(sFold.name)
                                    arrOneLevel.Add(sFold)
                                End If
                            Next

                            arrOneLevel.Sort(New icompFolderWithPath)
                            arrFoldsNew = arrOneLevel.ToArray

                        End If

                        ' fSimi and sSimi hold the pairs from both rounds, so a single call acts
                        ' on every similar-name pair. In merge mode the last argument is 1,
                        ' against 0 in the exact-name pass.
                        If DoPreviewOnly Then
                            foldSimiNameCount = foundSimiNameCount
                        Else
                            If procFoldMergeByUser Then
                                mergeFoldersByDepth(DoReport, repListLevelSimi, _
                                                    foldSimiNameCount, failMergeFolderCount, nfMerge, fSimi, sSimi, 1)
                            Else
                                suffixFoldersByDepth(DoReport, repListLevelSimi, _
                                                     foldSimiNameCount, failFoldRenCount, nfSuffix, fSimi, sSimi, foldSimiNameSuffix)
                            End If
                        End If

                    End If

                    ' This block is outside the count check, so the summary line and the break
                    ' line are written even when no folder remained to compare.
                    If DoReport Then
                        repListLevelSimi.Add(" ~ " & ttUcName & " : " & foldSimiNameCount & _
                                             If(procFoldMergeByUser, "   " & ttLcToMergeInteractively, "   (" & ttLcToAddSuffix & " '" & foldSimiNameSuffix & "')"))
                        If DoPreviewOnly = False AndAlso foldSimiNameCount > 0 Then
                            repListLevelSimi.Add("")
                            If procFoldMergeByUser Then
                                repListLevelSimi.Add(msgFindFoldersNamesDupMerged)
                            Else
                                repListLevelSimi.Add(msgFindFoldersNamesDupSuffixed)
                            End If
                        End If
                        repListLevelSimi.Add("")
                        repListLevelSimi.Add(reportSubBreakLine)
                        printListToWrite.AddRange(repListLevelSimi)
                    End If

                End If

                '-- Remove Suffixes and restore Files --'

                If procFoldByDepth Then

                    Dim repListLevel As New List(Of String)

                    If DoReport Then
                        repListLevel.Add("")
                        repListLevel.Add(" . " & ttUcSuffixesDuplicate)
                        repListLevel.Add(" . " & ttUcDuplicateFilesFolders)
                        repListLevel.Add("")
                    End If

                    Dim drCurr As sFolderWithPath

                    ' Every folder is checked from index 0, because no pairing pass has run in
                    ' this mode to remove any.
                    For i As Integer = 0 To arrFoldsNew.Count - 1

                        drCurr = arrFoldsNew(i)

                        Dim dupsFoundSuffix As Boolean = False
                        Dim dupsFoundRest As Boolean = False
                        ' First test: removing both folder suffixes, anywhere in the name, and
                        ' trimming makes the name shorter. Such a folder carries a suffix and is
                        ' queued to get the stripped name. For example, a name made of Photos
                        ' followed by foldSameNameSuffix strips back to Photos. dupsFoundRest is
                        ' True in this case.
                        Dim dupsName As String = drCurr.name.Replace(foldSameNameSuffix, "").Replace(foldSimiNameSuffix, "").Trim

                        If drCurr.name.Length > dupsName.Length Then
                            dupsFoundSuffix = True
                            dupsFoundRest = True
                        Else
                            ' Second test, only when no suffix was found: removing "=" or "~"
                            ' followed by dupFilesPrefix makes the name shorter. Every target
                            ' folder name built by the file pass starts with one of these, so this
                            ' test picks up the folders that files were moved into. dupsFoundRest
                            ' is False in this case.
                            dupsName = drCurr.name.Replace("=" & dupFilesPrefix, "").Replace("~" & dupFilesPrefix, "").Trim
                            If drCurr.name.Length > dupsName.Length Then
                                dupsFoundSuffix = True
                                dupsFoundRest = False
                            End If
                        End If

                        If dupsFoundSuffix Then
                            If dupsFoundRest Then
                                foundRemoveSuffixCount += 1
                            Else
                                foundRestoreDupsCount += 1
                            End If
                            If DoReport Then
                                Dim rLine As New List(Of String)
                                rLine.Add(drCurr.name)
                                rLine.Add(drCurr.path)
                                repListLevel.AddRange(rLine)
                                If dupsFoundRest Then
                                    repListLevel.Add(ncSuffix & foundRemoveSuffixCount)
                                Else
                                    repListLevel.Add(ncRestore & foundRestoreDupsCount)
                                End If
                                repListLevel.Add("")
                            End If
                            ' Suffixed folders go to sSubfolder, with their new path in destReport
                            ' at the same index. Duplicate-file folders go to mergeFolders by full
                            ' path.
                            If dupsFoundRest Then
                                sSubfolder.Add(drCurr.fullname)
                                ' Trailing pDSc characters are trimmed from the parent path before
                                ' one is added, so a parent that already ends in the separator
                                ' does not produce a doubled one.
                                destReport.Add(drCurr.path.TrimEnd(pDSc) & pDSc & dupsName)
                            Else
                                mergeFolders.Add(drCurr.fullname)
                            End If
                        End If

                    Next

                    ' Both actions here run only when procFoldSameName is set. Duplicate-file
                    ' folders go to mergeFoldersInParentsByDepth before suffixes are removed by
                    ' suffixFoldersRemoveByDepth, and both calls share failFoldRenCount with the
                    ' earlier passes.
                    If procFoldSameName Then
                        If DoPreviewOnly Then
                            foldRemoveSuffixCount = foundRemoveSuffixCount
                            foldRestoreDupsCount = foundRestoreDupsCount
                        Else
                            mergeFoldersInParentsByDepth(DoReport, repListLevel, foldRestoreDupsCount, failRestoreDupsCount, nfRestore, mergeFolders)
                            suffixFoldersRemoveByDepth(DoReport, repListLevel, foldRemoveSuffixCount, failFoldRenCount, nfSuffixRem, sSubfolder, destReport)
                        End If
                    End If

                    If DoReport Then
                        Dim aWords As New List(Of String) From {ttUcSuffixesDuplicate, ttUcDuplicateFilesFolders}
                        Dim hTempl As String = "{0, -" & maxStrLen(aWords) & "}"

                        ' Both count lines share one padded template, so their colons line up.
                        repListLevel.Add(" . " & String.Format(hTempl, ttUcSuffixesDuplicate) & " : " & foldRemoveSuffixCount & "   " & ttLcToRemovSuffixes)
                        repListLevel.Add(" . " & String.Format(hTempl, ttUcDuplicateFilesFolders) & " : " & foldRestoreDupsCount & "   " & ttLcToRestoToOrigiFolders)

                        If DoPreviewOnly = False AndAlso foldRemoveSuffixCount > 0 Then
                            repListLevel.Add("")
                            repListLevel.Add(msgFindFoldersRemoveSuffixes)
                        End If
                        If DoPreviewOnly = False AndAlso foldRestoreDupsCount > 0 Then
                            repListLevel.Add("")
                            repListLevel.Add(msgFindFoldersRestoreDups)
                        End If
                        repListLevel.Add("")
                        repListLevel.Add(reportSubBreakLine)
                        printListToWrite.AddRange(repListLevel)
                    End If

                End If

            End If

            '-- Append Folders Processing Results into Report Array --'

            If DoReport Then
                ' The folder summary lists only the counters of the mode that ran, then any
                ' non-zero failure counts. A blank line comes before the failure counts only when
                ' at least one of them is above 0.
                Dim totalReport As New List(Of String)
                With totalReport
                    .Add("")
                    .Add(" " & ttUcSummaryOfDupliFolders & ":")

                    If DoPreviewOnly Then
                        .Add("")
                        .Add("- " & ttUcPreviewOnly & " -")
                    End If
                    .Add("")

                    If Not procFoldByDepth Then
                        If procFoldSameName Then
                            .Add(" = " & ttUcName & " : " & foldSameNameCount)
                        End If
                        If procFoldSimilNam Then
                            .Add(" ~ " & ttUcName & " : " & foldSimiNameCount)
                        End If
                    Else
                        Dim dWords As New List(Of String) From {ttUcSuffixesDuplicate, ttUcDuplicateFilesFolders}
                        Dim dTempl As String = "{0, -" & maxStrLen(dWords) & "}"
                        .Add(" . " & String.Format(dTempl, ttUcSuffixesDuplicate) & " : " & foldRemoveSuffixCount)
                        .Add(" . " & String.Format(dTempl, ttUcDuplicateFilesFolders) & " : " & foldRestoreDupsCount)
                    End If

                    Dim aWords As New List(Of String) From {ttUcFoldersRenamErrors, ttUcFoldersMergeErrors, ttUcDuplicateFilesRestoErrors}
                    Dim hTempl As String = "{0, -" & maxStrLen(aWords) & "}"

                    ' Merge errors are slots 1 and 2 together; slot 0 is counted apart as
                    ' cancelled.
                    Dim mergeFoldersCount As Integer = failMergeFolderCount(1) + failMergeFolderCount(2)

                    If failFoldRenCount + failRestoreDupsCount + failMergeFolderCount(0) + mergeFoldersCount > 0 Then
                        .Add("")
                    End If

                    If failFoldRenCount > 0 Then .Add(String.Format(hTempl, ttUcFoldersRenamErrors) & " : " & failFoldRenCount)
                    If failRestoreDupsCount > 0 Then .Add(String.Format(hTempl, ttUcDuplicateFilesRestoErrors) & " : " & failRestoreDupsCount)
                    If mergeFoldersCount > 0 Then .Add(String.Format(hTempl, ttUcFoldersMergeErrors) & " : " & mergeFoldersCount)
                    ' Cancelled merges are printed last and without the padded label, so this line
                    ' does not line up with the error lines above it.
                    If failMergeFolderCount(0) > 0 Then .Add(ttUcCanceled & " : " & failMergeFolderCount(0))

                    .Add("")
                End With

                printListToWrite.AddRange(totalReport)
                ' The finished folder section joins the main buffer here, right after the header
                ' that was already written.
                repListToWrite.AddRange(printListToWrite)

            End If

            ' Counts are stored in pars even when DoReport is off, so the caller gets the results
            ' without a report.
            pars.foldSameNameCount = foldSameNameCount
            pars.foldSimiNameCount = foldSimiNameCount
            pars.foldRemoveSuffixCount = foldRemoveSuffixCount
            pars.foldRestoreDupsCount = foldRestoreDupsCount
            pars.failFoldRenCount = failFoldRenCount
            pars.failRestoreDupsCount = failRestoreDupsCount
            pars.failMergeFolderCount = failMergeFolderCount

        End If

        '--- Files Procedure --------

        If Media Then

            '-- Initialize Files Procedures Counters --'

            Dim dupsCount As Integer = 0 ' Duplicate files (similar name, same size, same modif time)
            ' Each category has a found counter, raised as pairs are detected, and a final counter
            ' printed in the summary. In preview only the final counter takes the found value;
            ' otherwise it is passed to moveDups. dupsOlderNewerCount is the found counter for
            ' dupsSameSizeNameCount, and dupsNewerOlderCount is the one for dupsSameNameOnlyCount.
            Dim dupsFoundCount As Integer = 0
            Dim dupsSameSizeTimeCount As Integer = 0 ' Possible Duplicate files (same size, same modif time, different name)
            Dim dupsSameSizeTimeFoundCount As Integer = 0
            Dim dupsSameSizeNameCount As Integer = 0 ' Possible Duplicate files (similar name, same size, different modif time)
            Dim dupsOlderNewerCount As Integer = 0
            Dim dupsSameNameOnlyCount As Integer = 0 ' Possible Duplicate files (same name only, different size and modif time)
            Dim dupsNewerOlderCount As Integer = 0

            Dim fileCount As Integer = 0
            Dim failfileCount As Integer = 0

            '-- Get All Files in Folder --'

            '-- Initialize Report Lines --'

            Dim ncDups As String = "  -- " & ttLcDuplicateFile & " : "
            Dim ncPosNamDatSiz As String = "  -- " & ttLcPossibleDupliFile & " | = " & ttLcSize & " | = " & ttUcDatetimeutc & " : "
            Dim ncOldNewSiz As String = "  -- " & ttLcOldernewer & " | = " & ttLcSize & " : "
            Dim ncOldNew As String = "  -- " & ttLcOldernewer & " : "
            Dim nfMove As String = "  -- (!) " & ttLcNotMovedFileAccesError & " : "

            ' All four target folder names start with "=" or "~" followed by dupFilesPrefix, the
            ' two forms that the by-depth folder pass strips off. They are also stored in pars for
            ' the caller.
            Dim dupsFolder As String = "=" & dupFilesPrefix
            Dim sameSizeTimeFolder As String = "~" & dupFilesPrefix & " =" & ttUcSize & " =" & ttUcDate
            Dim sameSizeNameFolder As String = "~" & dupFilesPrefix & " +-" & ttUcDate
            Dim sameNameOnlyFolder As String = "~" & dupFilesPrefix & " =" & ttUcNameOnly

            pars.dupsFolder = dupsFolder
            pars.sameSizeTimeFolder = sameSizeTimeFolder
            pars.sameSizeNameFolder = sameSizeNameFolder
            pars.sameNameOnlyFolder = sameNameOnlyFolder

            Dim di As New System.IO.DirectoryInfo(mainFold)

            Dim allFiles() As IO.FileInfo

            ' GetFiles with AllDirectories throws as soon as any subfolder cannot be read, which
            ' loses the whole listing. The fallback lists the top-level files, then each direct
            ' subfolder from getNormalFolders separately, skipping those that fail, so one
            ' unreadable branch costs only its own files.
            If SubFolders Then
                Try
                    allFiles = di.GetFiles("*", SearchOption.AllDirectories)
                Catch
                    Dim lfiles As New List(Of IO.FileInfo)
                    lfiles.AddRange(di.GetFiles("*", SearchOption.TopDirectoryOnly))
                    Dim arrFold = getNormalFolders(mainFold)
                    For Each fn In arrFold
                        Try
                            Dim dix As New System.IO.DirectoryInfo(fn)
                            lfiles.AddRange(dix.GetFiles("*", SearchOption.AllDirectories))
                        Catch
                        End Try
                    Next
                    allFiles = lfiles.ToArray
                End Try
            Else
                allFiles = di.GetFiles("*", SearchOption.TopDirectoryOnly)
            End If

            '---

            If DoPattern Then
            Else
                ' Each ';'-separated wildcard becomes an anchored, case-insensitive regex.
                ' Regex.Escape turns *.jpg into \*\.jpg, and the replacements turn \* into .* and
                ' \? into ., giving ^.*\.jpg$. The anchors make a match cover the whole tested
                ' text.
                Dim pattern() As Regex = File1.Pattern.Split(";"c).Select(Function(w) New Regex("^" & Regex.Escape(w).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase)).ToArray
                ' A file is kept only when MultiRegexIsMatch accepts it against this pattern
                ' array.
                allFiles = (From f As IO.FileInfo In allFiles Where MultiRegexIsMatch(f, pattern)).ToArray
            End If

            If procDateBounds Then
                ' The date filter uses the bounds prepared at the start. A file is kept only when
                ' fileDateBoundsOK accepts it for pdateboundsFrom and pdateboundsUntil.
                allFiles = (From f As IO.FileInfo In allFiles Where fileDateBoundsOK(f, pdateboundsFrom, pdateboundsUntil)).ToArray
            End If

            '----------------------


            fileCount = allFiles.Count

            ' The file header is written straight into repListToWrite, after the folder section if
            ' there is one.
            If DoReport Then
                repListToWrite.Add("")
                repListToWrite.Add(reportTitleLine(ttUcFiles))
                Dim arrHead As New List(Of String) From {ttUcFiles, ttUcMedia, ttUcPath, ttUcFolders, ttUcFiles, ttUcSince, ttUcUntil}
                Dim hTempl As String = "{0, -" & maxStrLen(arrHead) & "}"

                repListToWrite.Add("")

                If DoPattern Then
                    repListToWrite.Add(String.Format(hTempl, ttUcFiles) & " : " & ttUcAllFiles)
                Else
                    repListToWrite.Add(String.Format(hTempl, ttUcMedia) & " : " & getCurTypeWord(True, True))
                End If
                repListToWrite.Add(String.Format(hTempl, ttUcPath) & " : " & pars.fromDirectory)
                ' The Folders line appears only when more than one folder was listed.
                If pars.foldersCount > 1 Then repListToWrite.Add(String.Format(hTempl, ttUcFolders) & " : " & pars.foldersCount)
                repListToWrite.Add(String.Format(hTempl, ttUcFiles) & " : " & fileCount)

                If procDateBounds Then
                    repListToWrite.Add("")
                    repListToWrite.Add("- " & ttUcFilesDates & " -")
                    If procdateboundsFrom Then
                        repListToWrite.Add(String.Format(hTempl, ttUcSince) & " : " & pdateboundsFrom.ToString(dateFormat))
                    End If
                    If procdateboundsUntil Then
                        repListToWrite.Add(String.Format(hTempl, ttUcUntil) & " : " & pdateboundsUntil.ToString(dateFormat))
                    End If

                End If

                ' Fewer than two files cannot form a pair. The same condition guards the scans
                ' below, which read element 0 of their lists without a check.
                If fileCount > 1 Then
                    If DoPreviewOnly Then
                        repListToWrite.Add("")
                        repListToWrite.Add("- " & ttUcPreviewOnly & " -")
                    End If
                Else
                    repListToWrite.Add("")
                    repListToWrite.Add(" - " & ttUcNoFilesToProceDuplicates & " -")
                    repListToWrite.Add("")
                    repListToWrite.Add(reportSubBreakLine)
                End If
            End If

            '-- Files (Dups) Preparation and rearrangement --'

            If fileCount > 1 Then

                Dim prevFile As IO.FileInfo, curFile As IO.FileInfo

                '-- Dups Folders prepare for moving --'
                Dim toFromDupsLine As New List(Of String)
                Dim fromSameSizeTimeLine As New List(Of String)
                Dim originSameNameOnlyPath As New List(Of String)
                Dim originSameSizeNamePath As New List(Of String)

                '-- Get Equal Files Sets --'

                Dim fListDupsFromPath As New List(Of String)
                Dim fListDupsToPath As New List(Of String)
                Dim fListDupsFromName As New List(Of String)
                Dim fListDupsToName As New List(Of String)

                Dim fListSameSizeTimeFromPath As New List(Of String)
                Dim fListSameSizeTimeToPath As New List(Of String)
                Dim fListSameSizeTimeFromName As New List(Of String)
                Dim fListSameSizeTimeToName As New List(Of String)

                Dim fListSameNameOnlyFromPath As New List(Of String)
                Dim fListSameNameOnlyToPath As New List(Of String)
                Dim fListSameNameOnlyFromName As New List(Of String)
                Dim fListSameNameOnlyToName As New List(Of String)

                Dim fListSameSizeNameFromPath As New List(Of String)
                Dim fListSameSizeNameToPath As New List(Of String)
                Dim fListSameSizeNameFromName As New List(Of String)
                Dim fListSameSizeNameToName As New List(Of String)

                ' repListFolder is shared by two passes. The exact-duplicate pass fills and sorts
                ' it, and the size-and-time pass reuses it when that pass ran, because both need
                ' the same order.
                Dim repListFolder As List(Of FileInfo) = Nothing

                '-= Files Procedures =-
                '-- Get Duplicate Files --'
                If procDups Then
                    If DoReport Then
                        repListToWrite.Add("")
                        repListToWrite.Add(" =~ " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc)
                        repListToWrite.Add("")
                    End If

                    repListFolder = allFiles.ToList
                    ' The neighbour scan can only find files of equal size and write time if
                    ' icompFileInfoByLenByTimeByName puts them next to each other.
                    repListFolder.Sort(New icompFileInfoByLenByTimeByName)

                    prevFile = repListFolder(0)

                    For i As Integer = 1 To repListFolder.Count - 1

                        curFile = repListFolder(i)

                        Dim prevSize As Long = prevFile.Length
                        ' Times are compared as text formatted with dateTimeFormat, so two times
                        ' count as equal when they agree to the precision that format shows.
                        Dim prevTime As String = prevFile.LastWriteTimeUtc.ToString(dateTimeFormat)
                        Dim curSize As Long = curFile.Length
                        Dim curTime As String = curFile.LastWriteTimeUtc.ToString(dateTimeFormat)
                        Dim dupsFound As Boolean = False

                        ' A pair is an exact duplicate when sizes and UTC write times are equal
                        ' and the base names without extension are similar by areSimilarTexts.
                        ' prevFile goes into the From lists and curFile into the To lists.
                        If prevSize = curSize AndAlso prevTime = curTime Then
                            Dim prevName As String = Path.GetFileNameWithoutExtension(prevFile.Name)
                            Dim curName As String = Path.GetFileNameWithoutExtension(curFile.Name)

                            dupsFound = areSimilarTexts(curName, prevName, False)

                            If dupsFound Then
                                dupsFoundCount += 1
                                If DoReport Then
                                    repListToWrite.Add(showFileAdj(prevFile))
                                    repListToWrite.Add(showFileAdj(curFile))
                                    repListToWrite.Add(prevFile.DirectoryName)
                                    repListToWrite.Add(curFile.DirectoryName)
                                    repListToWrite.Add(ncDups & dupsFoundCount)
                                    repListToWrite.Add("")
                                End If
                                toFromDupsLine.Add(prevFile.DirectoryName)
                                toFromDupsLine.Add(curFile.DirectoryName)
                                fListDupsFromName.Add(prevFile.Name)
                                fListDupsFromPath.Add(prevFile.DirectoryName)
                                fListDupsToName.Add(curFile.Name)
                                fListDupsToPath.Add(curFile.DirectoryName)
                            End If
                        End If

                        ' prevFile always moves on, so in a run of three matching files the middle
                        ' one appears in two pairs and the found count rises by 2.
                        prevFile = curFile

                    Next

                    Dim curDirectoryFiles As New Dictionary(Of String, Integer)
                    ' makePathsHist turns the directory list into a dictionary keyed by path with
                    ' an integer for each path. Both moveDups and writePathsList receive this
                    ' dictionary.
                    makePathsHist(toFromDupsLine, curDirectoryFiles)

                    If DoPreviewOnly Then
                        dupsCount = dupsFoundCount
                    Else
                        ' The last argument is False for the two equal-time categories and True
                        ' for the two older/newer categories.
                        moveDups(DoReport, repListToWrite, dupsCount, dupsFolder, failfileCount, nfMove, _
                             fListDupsFromPath, fListDupsToPath, fListDupsFromName, fListDupsToName, curDirectoryFiles, False)
                    End If

                    If DoReport Then
                        writePathsList(repListToWrite, curDirectoryFiles, DoPattern, "")
                        repListToWrite.Add(" =~ " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc & " : " & dupsCount & _
                                           "   (" & ttLcToMoveToFolders & " :  .\..." & dupsFolder & ")")
                        If DoPreviewOnly = False AndAlso dupsCount > 0 Then
                            repListToWrite.Add("")
                            repListToWrite.Add(msgEnds & ttUcMovedToFolders & " :  .\..." & dupsFolder & msgEnds)
                        End If
                        repListToWrite.Add("")
                        repListToWrite.Add(reportSubBreakLine)
                    End If

                End If

                '-- Get Duplicate-Looking files: SameSizeTime --'
                If procSameSizeTime Then
                    If DoReport Then
                        repListToWrite.Add("")
                        repListToWrite.Add(" X  " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc)
                        repListToWrite.Add("")
                    End If

                    ' When the duplicate pass already ran, repListFolder is already sorted in the
                    ' needed order and is used again as it is.
                    If procDups = False Then
                        repListFolder = allFiles.ToList
                        repListFolder.Sort(New icompFileInfoByLenByTimeByName)
                    End If

                    prevFile = repListFolder(0)

                    For i As Integer = 1 To repListFolder.Count - 1

                        curFile = repListFolder(i)

                        Dim prevSize As Long = prevFile.Length
                        Dim prevTime As String = prevFile.LastWriteTimeUtc.ToString(dateTimeFormat)
                        Dim curSize As Long = curFile.Length
                        Dim curTime As String = curFile.LastWriteTimeUtc.ToString(dateTimeFormat)
                        Dim dupsFound As Boolean = False

                        If prevSize = curSize AndAlso prevTime = curTime Then
                            Dim prevName As String = Path.GetFileNameWithoutExtension(prevFile.Name)
                            Dim curName As String = Path.GetFileNameWithoutExtension(curFile.Name)

                            dupsFound = areSimilarTexts(curName, prevName, False)

                            ' The neighbour test is the same as in the duplicate pass, but a pair
                            ' is kept only when the names are not similar. The two passes
                            ' therefore split the equal size-and-time pairs between them without
                            ' overlap.
                            If dupsFound = False Then

                                dupsSameSizeTimeFoundCount += 1

                                If DoReport Then
                                    repListToWrite.Add(showFileAdj(prevFile))
                                    repListToWrite.Add(showFileAdj(curFile))
                                    repListToWrite.Add(prevFile.DirectoryName)
                                    repListToWrite.Add(curFile.DirectoryName)
                                    repListToWrite.Add(ncPosNamDatSiz & dupsSameSizeTimeFoundCount)
                                    repListToWrite.Add("")
                                End If

                                fromSameSizeTimeLine.Add(prevFile.DirectoryName)
                                fromSameSizeTimeLine.Add(curFile.DirectoryName)

                                fListSameSizeTimeFromName.Add(prevFile.Name)
                                fListSameSizeTimeFromPath.Add(prevFile.DirectoryName)
                                fListSameSizeTimeToName.Add(curFile.Name)
                                fListSameSizeTimeToPath.Add(curFile.DirectoryName)


                            End If

                        End If

                        prevFile = curFile

                    Next

                    Dim curSameSizeTimeFiles As New Dictionary(Of String, Integer)

                    makePathsHist(fromSameSizeTimeLine, curSameSizeTimeFiles)

                    If DoPreviewOnly Then
                        dupsSameSizeTimeCount = dupsSameSizeTimeFoundCount
                    Else
                        moveDups(DoReport, repListToWrite, dupsSameSizeTimeCount, sameSizeTimeFolder, failfileCount, nfMove, _
                             fListSameSizeTimeFromPath, fListSameSizeTimeToPath, fListSameSizeTimeFromName, fListSameSizeTimeToName, curSameSizeTimeFiles, False)
                    End If

                    If DoReport Then
                        writePathsList(repListToWrite, curSameSizeTimeFiles, DoPattern, "")
                        repListToWrite.Add(" X  " & ttUcName & " | = " & ttUcSize & " | =  " & ttUcDatetimeutc & " : " & dupsSameSizeTimeCount & _
                                           "   (" & ttLcToMoveToFolders & " :  .\..." & sameSizeTimeFolder & ")")
                        If DoPreviewOnly = False AndAlso dupsSameSizeTimeCount > 0 Then
                            repListToWrite.Add("")
                            repListToWrite.Add(msgEnds & ttUcMovedToFolders & " :  .\..." & sameSizeTimeFolder & msgEnds)
                        End If
                        repListToWrite.Add("")
                        repListToWrite.Add(reportSubBreakLine)
                    End If

                End If

                '-- Get near-Duplicate files, with same name and size, older or newer --'

                If procSameSizeName Then
                    If DoReport Then
                        repListToWrite.Add("")
                        repListToWrite.Add(" =~ " & ttUcName & " | = " & ttUcSize & " | +- " & ttUcDatetimeutc)
                        repListToWrite.Add("")
                    End If

                    ' This pass sorts its own copy with icompFileInfoByLenByNameByTime. The scan
                    ' relies on that order placing same-size files with similar names next to each
                    ' other, whatever their times.
                    Dim repListSort As List(Of FileInfo) = allFiles.ToList
                    repListSort.Sort(New icompFileInfoByLenByNameByTime)

                    prevFile = repListSort(0)

                    For i As Integer = 1 To repListSort.Count - 1

                        curFile = repListSort(i)

                        Dim prevName As String = Path.GetFileNameWithoutExtension(prevFile.Name)
                        Dim curName As String = Path.GetFileNameWithoutExtension(curFile.Name)

                        ' Here equal size and similar names are required, and the write times then
                        ' decide which file is which.
                        If prevFile.Length = curFile.Length AndAlso areSimilarTexts(curName, prevName, False) Then

                            Dim prevTime As String = prevFile.LastWriteTimeUtc.ToString(dateTimeFormat)
                            Dim curTime As String = curFile.LastWriteTimeUtc.ToString(dateTimeFormat)
                            Dim finFileOld As IO.FileInfo = Nothing, finFileNew As IO.FileInfo = Nothing
                            Dim finTimeOld As String = "", finTimeNew As String = ""

                            ' The formatted time that compares lower as text marks the older file,
                            ' which goes to the From lists; the newer file goes to the To lists.
                            ' Equal time strings leave finTimeOld empty and the pair is skipped,
                            ' since such pairs belong to the exact-duplicate pass.
                            If prevTime < curTime Then
                                finFileOld = prevFile : finFileNew = curFile : finTimeOld = prevTime : finTimeNew = curTime
                            ElseIf prevTime > curTime Then
                                finFileOld = curFile : finFileNew = prevFile : finTimeOld = curTime : finTimeNew = prevTime
                            End If

                            If finTimeOld <> "" Then
                                dupsOlderNewerCount += 1
                                If DoReport Then
                                    repListToWrite.Add(showFileAdj(finFileOld))
                                    repListToWrite.Add(showFileAdj(finFileNew))
                                    repListToWrite.Add(finFileOld.DirectoryName)
                                    repListToWrite.Add(finFileNew.DirectoryName)
                                    repListToWrite.Add(ncOldNewSiz & dupsOlderNewerCount)
                                    repListToWrite.Add("")
                                End If
                                originSameSizeNamePath.Add(finFileOld.DirectoryName)
                                originSameSizeNamePath.Add(finFileNew.DirectoryName)
                                fListSameSizeNameFromName.Add(finFileOld.Name)
                                fListSameSizeNameFromPath.Add(finFileOld.DirectoryName)
                                fListSameSizeNameToName.Add(finFileNew.Name)
                                fListSameSizeNameToPath.Add(finFileNew.DirectoryName)
                            End If
                        End If
                        prevFile = curFile
                    Next

                    Dim curSameSizeNameFiles As New Dictionary(Of String, Integer)
                    makePathsHist(originSameSizeNamePath, curSameSizeNameFiles)

                    ' In preview only, the found count is taken over and nothing is moved.
                    If DoPreviewOnly Then
                        dupsSameSizeNameCount = dupsOlderNewerCount
                    Else
                        moveDups(DoReport, repListToWrite, dupsSameSizeNameCount, sameSizeNameFolder, failfileCount, nfMove, _
                             fListSameSizeNameFromPath, fListSameSizeNameToPath, fListSameSizeNameFromName, fListSameSizeNameToName, curSameSizeNameFiles, True)
                    End If

                    If DoReport Then
                        writePathsList(repListToWrite, curSameSizeNameFiles, DoPattern, "")
                        repListToWrite.Add(" =~ " & ttUcName & " | = " & ttUcSize & " | +- " & ttUcDatetimeutc & " : " & dupsSameSizeNameCount & _
                                           "   (" & ttLcToMoveToFolders & " :  .\..." & sameSizeNameFolder & ")")
                        If DoPreviewOnly = False AndAlso dupsSameSizeNameCount > 0 Then
                            repListToWrite.Add("")
                            repListToWrite.Add(msgEnds & ttUcMovedToFolders & " :  .\..." & sameSizeNameFolder & msgEnds)
                        End If
                        repListToWrite.Add("")
                        repListToWrite.Add(reportSubBreakLine)
                    End If

                End If

                '-- Get whatever files, with same name, older or newer --'

                If pars.foldersCount > 1 AndAlso procSameNameOnly Then
                    If DoReport Then
                        repListToWrite.Add("")
                        repListToWrite.Add(" =  " & ttUcName & " | x " & ttUcSize & " | +- " & ttUcDatetimeutc)
                        repListToWrite.Add("")
                    End If

                    Dim repListSort As List(Of FileInfo) = allFiles.ToList
                    ' Neighbours are compared by lowercased full name, extension included, so the
                    ' sort with icompFileInfoByName must bring files with the same name together.
                    repListSort.Sort(New icompFileInfoByName)

                    prevFile = repListSort(0)

                    For i As Integer = 1 To repListSort.Count - 1

                        curFile = repListSort(i)

                        Dim prevName As String = prevFile.Name.ToLower
                        Dim curName As String = curFile.Name.ToLower

                        ' A pair needs equal lowercased names and different sizes, so equal-size
                        ' pairs are never taken here. If curFile's name (only curFile is checked)
                        ' contains any procIgnoreNamesWith filter, prevName is blanked, which
                        ' makes the repeated test below fail and drops the pair.
                        If prevName = curName AndAlso Not prevFile.Length = curFile.Length Then
                            If Not procIgnoreNamesWith Is Nothing Then
                                For Each filter As String In procIgnoreNamesWith
                                    If InStr(curFile.Name, filter) > 0 Then
                                        prevName = ""
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        If prevName = curName AndAlso Not prevFile.Length = curFile.Length Then

                            Dim prevTime As String = prevFile.LastWriteTimeUtc.ToString(dateTimeFormat)
                            Dim curTime As String = curFile.LastWriteTimeUtc.ToString(dateTimeFormat)
                            Dim finFileOld As IO.FileInfo = Nothing, finFileNew As IO.FileInfo = Nothing
                            Dim finTimeOld As String = "", finTimeNew As String = ""

                            ' The older/newer rule is the same as in the previous pass: the lower
                            ' time text goes to From, and equal times produce no pair.
                            If prevTime < curTime Then
                                finFileOld = prevFile : finFileNew = curFile : finTimeOld = prevTime : finTimeNew = curTime
                            ElseIf prevTime > curTime Then
                                finFileOld = curFile : finFileNew = prevFile : finTimeOld = curTime : finTimeNew = prevTime
                            End If

                            If finTimeOld <> "" Then
                                dupsNewerOlderCount += 1
                                If DoReport Then
                                    repListToWrite.Add(showFileAdj(finFileOld))
                                    repListToWrite.Add(showFileAdj(finFileNew))
                                    repListToWrite.Add(finFileOld.DirectoryName)
                                    repListToWrite.Add(finFileNew.DirectoryName)
                                    repListToWrite.Add(ncOldNew & dupsNewerOlderCount)
                                    repListToWrite.Add("")
                                End If
                                originSameNameOnlyPath.Add(finFileOld.DirectoryName)
                                originSameNameOnlyPath.Add(finFileNew.DirectoryName)
                                fListSameNameOnlyFromName.Add(finFileOld.Name)
                                fListSameNameOnlyFromPath.Add(finFileOld.DirectoryName)
                                fListSameNameOnlyToName.Add(finFileNew.Name)
                                fListSameNameOnlyToPath.Add(finFileNew.DirectoryName)
                            End If

                        End If
                        prevFile = curFile
                    Next

                    Dim curSameNameOnlyFiles As New Dictionary(Of String, Integer)
                    makePathsHist(originSameNameOnlyPath, curSameNameOnlyFiles)

                    ' In preview only, the found count becomes the final count and no file is
                    ' moved.
                    If DoPreviewOnly Then
                        dupsSameNameOnlyCount = dupsNewerOlderCount
                    Else
                        moveDups(DoReport, repListToWrite, dupsSameNameOnlyCount, sameNameOnlyFolder, failfileCount, nfMove, _
                             fListSameNameOnlyFromPath, fListSameNameOnlyToPath, fListSameNameOnlyFromName, fListSameNameOnlyToName, curSameNameOnlyFiles, True)
                    End If

                    If DoReport Then
                        writePathsList(repListToWrite, curSameNameOnlyFiles, DoPattern, "")
                        repListToWrite.Add(" =  " & ttUcName & " | x " & ttUcSize & " | +- " & ttUcDatetimeutc & " : " & dupsSameNameOnlyCount & _
                                           "   (" & ttLcToMoveToFolders & " :  .\..." & sameNameOnlyFolder & ")")
                        If DoPreviewOnly = False AndAlso dupsSameNameOnlyCount > 0 Then
                            repListToWrite.Add("")
                            repListToWrite.Add(msgEnds & ttUcMovedToFolders & " :  .\..." & sameNameOnlyFolder & msgEnds)
                        End If
                        repListToWrite.Add("")
                        repListToWrite.Add(reportSubBreakLine)
                    End If
                End If

            End If

            '-- Append Files (Dups) Processing Results into Report Array --'

            If DoReport Then
                repListToWrite.Add("")
                repListToWrite.Add(" " & ttUcSummaryOfDupliFiles & ":")

                If DoPreviewOnly Then
                    repListToWrite.Add("")
                    repListToWrite.Add("- " & ttUcPreviewOnly & " -")
                End If
                repListToWrite.Add("")

                Dim aWords As New List(Of String) From {ttUcDuplicateFiles, ttUcSameSizeAndModifDate,
                                                          ttUcSameSizeSameOrSimilName, ttUcSameNameOnly, ttUcFilesAccesErrors}
                Dim hTempl As String = "{0, -" & maxStrLen(aWords) & "}"

                ' Each line appears only when its pass was enabled. The same-name-only line shows
                ' 0 when that pass was enabled but skipped because only one folder was listed.
                If procDups Then repListToWrite.Add(String.Format(hTempl, ttUcDuplicateFiles) & " : " & dupsCount)
                If procSameSizeTime Then repListToWrite.Add(String.Format(hTempl, ttUcSameSizeAndModifDate) & " : " & dupsSameSizeTimeCount)
                If procSameSizeName Then repListToWrite.Add(String.Format(hTempl, ttUcSameSizeSameOrSimilName) & " : " & dupsSameSizeNameCount)
                If procSameNameOnly Then repListToWrite.Add(String.Format(hTempl, ttUcSameNameOnly) & " : " & dupsSameNameOnlyCount)
                ' The access-error line appears only when at least one move failed; failfileCount
                ' is shared by all four moveDups calls.
                If failfileCount > 0 Then repListToWrite.Add(String.Format(hTempl, ttUcFilesAccesErrors) & " : " & failfileCount)

                repListToWrite.Add("")

            End If

            ' Counts are stored in pars whether or not a report is written.
            pars.filesCount = fileCount
            pars.dupsCount = dupsCount
            pars.dupsSameSizeTimeCount = dupsSameSizeTimeCount
            pars.dupsSameSizeNameCount = dupsSameSizeNameCount
            pars.dupsSameNameOnlyCount = dupsSameNameOnlyCount
            pars.failCount = failfileCount

        End If

        ' The report tail is the current time in invariant culture between break lines, and the
        ' whole buffer is then appended to the file created at the start. If DoReport is set but
        ' neither pass ran, nothing is appended and the file keeps only the header.
        If DoReport AndAlso (Media OrElse RenameFolders) Then
            repListToWrite.Add(reportMainBreakLine)
            repListToWrite.Add(" " & Now.ToString(dateTimeFormat, CultureInfo.InvariantCulture))
            repListToWrite.Add(reportMainBreakLine)
            Try
                File.AppendAllLines(pars.reportFile, repListToWrite)
            Catch ex As Exception
                Dim smsg As String = ttUcCannotPerfoTheRequeOperation & vbCrLf & vbCrLf & ex.Message
                Dim stit As String = mainFormCaption
                MsgBox(smsg, MsgBoxStyle.Critical, stit)
                ' A failed append leaves whatever the file already held, and reportFile in the
                ' returned pars is cleared, just as in the early exit.
                pars.reportFile = ""
            End Try
        End If

        ' pars now carries the folder and file counts, the target folder names and the report
        ' path, or an empty path if writing failed.
        e.Result = pars

    End Sub

End Class
