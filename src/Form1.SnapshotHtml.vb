' Builds one HTML snapshot page of a folder tree as an XDocument and writes it into a
' StringBuilder. pathsList supplies the folders, with the selected folder at index 0. A first pass
' reads each folder's subfolders and files into arrays kept parallel to pathsList. A second pass
' turns those arrays into one section per folder, with breadcrumb lines, subfolder rows and file
' rows, and adds up the totals. A third loop builds an indented structure index, and a header
' holding the totals is placed above both parts; sections carry id "f" plus the path index, and
' links are built from ttLcF, ttLcE or ttLcF0 with that index.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq
Imports EasyMediaSelection.SnapshotManager.HtmlTagEntities
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports System.Globalization

Partial Class Form1
    Inherits System.Windows.Forms.Form

    'translations

    ''' <summary>Crea i dati del tema HTML.</summary>
    ''' <returns>Il documento HTML.</returns>
    Private Function folderImageToHtml(pathsList As List(Of String), allFiles As Boolean, showDateLen As Boolean, onlyFoldsWithFiles As Boolean) As StringBuilder
        'variables
        Dim showDate As Boolean = showDateLen
        ' Folder rows follow showLen and file rows follow showDate, but both take the single
        ' showDateLen argument. toCollapse and toLinkFiles are fixed here, so only the False style
        ' branch and linked file names are produced.
        Dim showLen As Boolean = showDateLen
        Dim toCollapse As Boolean = False
        Dim toLinkFiles As Boolean = True
        Dim showHidFold As Boolean = showHiddenFolds
        Dim showHidFile As Boolean = showHiddenFiles
        '
        Dim darkMode As Boolean = foldersTree.ForeColor = Color.White
        ' Only the text before the first underscore of each ttUcHidden_* string is used as the
        ' hidden label.
        Dim hidFileWord As String = ttUcHidden_file.Split("_"c)(0)
        Dim hidFoldWord As String = ttUcHidden_fold.Split("_"c)(0)
        Dim hidFilesWord As String = ttUcHidden_files.Split("_"c)(0)
        Dim hidFoldsWord As String = ttUcHidden_folds.Split("_"c)(0)
        'StringBuilder
        Dim HTMLPageSb As New StringBuilder
        '
        Dim selectedFolder As String = pathsList(0)
        ' The selection is a root when it equals its own path root, for example "C:\" when pDSc is
        ' a backslash.
        Dim isRoot As Boolean = selectedFolder = Path.GetPathRoot(selectedFolder)
        Dim autoStartsWithSeparatorCar As Boolean = selectedFolder.StartsWith(pDSc)
        Dim selectedFolderName As String = Path.GetFileName(selectedFolder)
        Dim selectedFolderRoot As String
        If isRoot Then
            ' selectedFolderRoot always ends with one pDSc, and every other path is made relative
            ' by removing it. For a selection "C:\Data\Music" the root is "C:\Data\", so the
            ' selection keeps "Music" as its first relative segment.
            selectedFolderRoot = Path.GetPathRoot(selectedFolder).TrimEnd(pDSc) & pDSc
            ' With a backslash as pDSc, a root starting with pDSc such as "\\srv\share\" is shown
            ' as "[srv.share]". Any other root shows only its first character, such as "[C]".
            If autoStartsWithSeparatorCar Then
                selectedFolderName = "[" & selectedFolderRoot.Trim(pDSc).Replace(pDSc, ".") & "]"
            Else
                selectedFolderName = "[" & selectedFolderRoot.Substring(0, 1) & "]"
            End If
        Else
            selectedFolderRoot = Path.GetDirectoryName(selectedFolder).TrimEnd(pDSc) & pDSc
        End If
        'files filter
        Dim ucFilesFilter As String
        Dim ucFilesFilterType As String
        ' The pattern is later split on ";", so several masks such as "*.mp3;*.wav" are searched
        ' in one GetFiles call.
        If allFiles Then
            ucFilesFilter = "*"
            ucFilesFilterType = ttUcAllFiles
        Else
            ucFilesFilter = File1.Pattern
            ucFilesFilterType = getCurTypeWord(True, True)
        End If
        'UcFoldersList
        Dim UcFoldersList As New List(Of XElement)
        'link title
        UcFoldersList.Add(New XElement("h3", ttUcFoldersList))
        'folders numerator
        Dim folderIdNumber As Integer = 0
        ' onlyVisfoldersNumber is raised only for hidden folders that are listed, and it is
        ' printed beside the hidden-folders label in the header.
        Dim onlyVisfoldersNumber As Integer = 0
        '
        Dim files As Integer = 0
        Dim hiddenFiles As Integer = 0
        'general data
        Dim folderFolders As Integer = 0
        Dim folderHiddenFolds As Integer = 0
        Dim folderFiles As Integer = 0
        Dim folderHiddenFiles As Integer = 0

        'liste dei percorsi e files
        Dim dirs(pathsList.Count - 1) As List(Of String)
        Dim fis(pathsList.Count - 1) As List(Of String)
        Dim filesNums(pathsList.Count - 1) As Integer
        Dim isThereHiddFolds(pathsList.Count - 1) As Boolean
        Dim lastIndex As Integer = pathsList.Count - 1
        ' Progress spans both passes: the first reports 0 to lastIndex and the second lastIndex to
        ' 2*lastIndex, so five paths give a maximum of 8.
        Dim progressMax As Integer = 2 * lastIndex
        'path/files
        For f As Integer = 0 To pathsList.Count - 1
            ' Failures of the taskbar progress call are ignored, so the report is still built when
            ' it throws.
            Try
                TaskbarManager.Instance.SetProgressValue(f, progressMax)
            Catch
            End Try
            Dim folderPath As String = pathsList(f)
            'folders
            Try
                ' When GetDirectories throws, dirs(f) stays Nothing and the second pass writes no
                ' subfolder rows for that folder.
                Dim fList = Directory.GetDirectories(folderPath).ToList
                fList.Sort()
                dirs(f) = fList
            Catch
                'path lenght too much!!!!
            End Try
            'files
            Try
                Dim fList = My.Computer.FileSystem.GetFiles(folderPath, FileIO.SearchOption.SearchTopLevelOnly, ucFilesFilter.Split(";"c)).ToList
                fList.Sort()
                fis(f) = fList
                ' When hidden files are not shown, the count leaves them out, so filesNums matches
                ' the file rows the second pass will list.
                filesNums(f) = If(showHidFile, fList.Count, fList.Where(Function(p) Not File.GetAttributes(p).HasFlag(FileAttributes.Hidden)).Count())
            Catch
                'path lenght too much!!!!
            End Try
        Next
        'paths/files
        Dim spaces As Integer = 0
        For f As Integer = 0 To pathsList.Count - 1
            Try
                TaskbarManager.Instance.SetProgressValue(lastIndex + f, progressMax)
            Catch
            End Try
            Dim folderPath As String = pathsList(f)
            '
            folderFolders = 0
            folderHiddenFolds = 0
            folderFiles = 0
            folderHiddenFiles = 0
            ' rPath is the path relative to selectedFolderRoot, and numSep, its count of pDSc, is
            ' the depth shown in brackets in the section title.
            Dim rPath As String = folderPath.Replace(selectedFolderRoot, "")
            Dim numSep As Integer = rPath.Length - rPath.Replace(pDSc, "").Length
            '
            Dim titleFolder As New List(Of XElement)
            Dim folderFolders2 As New List(Of XElement)
            Dim folderFiles2 As New List(Of XElement)
            '
            titleFolder.Add(New XElement("b", "#" & (folderIdNumber + 1)))
            Dim colsSpaces As List(Of XEntity) = Nothing
            ' The selected folder itself gets depth [0], one indent pair and no breadcrumb.
            If f = 0 Then
                '0
                titleFolder.Add(New XElement("b", "[0]"))
                titleFolder.Add(New XElement("br"))
                '
                colsSpaces = New List(Of XEntity)
                colsSpaces.Add(New XEntity("nbsp"))
                colsSpaces.Add(New XEntity("nbsp"))
                '
                folderPath = selectedFolderName
            Else
                'numero
                titleFolder.Add(New XElement("b", "[" & (numSep + If(isRoot, 1, 0)) & "]"))
                titleFolder.Add(New XElement("br"))
                If isRoot Then
                    'root link
                    colsSpaces = New List(Of XEntity)
                    colsSpaces.Add(New XEntity("nbsp"))
                    colsSpaces.Add(New XEntity("nbsp"))
                    '
                    Dim rootTitle = New XElement("a", New Object() {selectedFolderName, New XAttribute("href", "#" & ttLcF0)})
                    titleFolder.Add(New XElement("span", colsSpaces))
                    titleFolder.Add(New XElement("span", rootTitle))
                    titleFolder.Add(New XElement("br"))
                End If
                'folder links
                For fl As Integer = 0 To rPath.Split(pDSc).Length - 2
                    Dim tmpLink As New StringBuilder
                    tmpLink.Clear()
                    tmpLink.Append(selectedFolderRoot)
                    For fl2 As Integer = 0 To fl
                        tmpLink.Append(rPath.Split(pDSc)(fl2))
                        tmpLink.Append(pDSc)
                    Next
                    Dim linkPath As String = tmpLink.ToString.TrimEnd(pDSc)
                    '
                    colsSpaces = New List(Of XEntity)
                    ' The ancestor at position fl is indented by fl+1 pairs of nbsp, plus one more
                    ' pair for a root selection.
                    For fl2 As Integer = 0 To fl + If(isRoot, 1, 0)
                        colsSpaces.Add(New XEntity("nbsp"))
                        colsSpaces.Add(New XEntity("nbsp"))
                    Next
                    Dim index As Integer = pathsList.IndexOf(linkPath)
                    Dim folderTitle As XElement
                    ' When only folders with files are kept, an ancestor without listed files has
                    ' no section, so it becomes grey bold text instead of a link.
                    If onlyFoldsWithFiles AndAlso filesNums(index) = 0 Then
                        folderTitle = New XElement("b", New Object() {rPath.Split(pDSc)(fl), New XAttribute("style", If(darkMode, "color:Grey;", "color:DimGrey;"))})
                    Else
                        folderTitle = New XElement("a", New Object() {rPath.Split(pDSc)(fl), New XAttribute("href", "#" & ttLcF & index.ToString)})
                    End If
                    titleFolder.Add(New XElement("span", colsSpaces))
                    titleFolder.Add(New XElement("span", folderTitle))
                    titleFolder.Add(New XElement("br"))
                Next
                '
                spaces = rPath.Split(pDSc).Length - 1 + If(isRoot, 1, 0)
                colsSpaces = New List(Of XEntity)
                For fl2 As Integer = 0 To spaces
                    colsSpaces.Add(New XEntity("nbsp"))
                    colsSpaces.Add(New XEntity("nbsp"))
                Next
                folderPath = rPath.Split(pDSc).Last
            End If
            ' The folder name links to the folder's own path, while the ↑↑ link points at ttLcE
            ' plus f.
            Dim folderName = New XElement("a", New Object() {folderPath, New XAttribute("href", pathsList(f)), New XAttribute("class", "i")})
            titleFolder.Add(New XElement("span", colsSpaces))
            titleFolder.Add(New XElement("span", folderName))
            titleFolder.Add(New XElement("span", New XEntity("nbsp"),
                                                            New XElement("a", New Object() {"↑↑", New XAttribute("href", "#" & ttLcE & f.ToString)})))
            titleFolder.Add(New XElement("br"))
            'folders
            Try
                Dim foldersList = dirs(f)
                For Each folder As String In foldersList
                    ' A FileInfo is made on the directory path only to read its attributes, name
                    ' and last write time.
                    Dim fd As New IO.FileInfo(folder)
                    '
                    If fd.Attributes.HasFlag(FileAttributes.ReparsePoint) OrElse
                      fd.Attributes.HasFlag(FileAttributes.System) Then Continue For
                    Dim isHidden As Boolean = fd.Attributes.HasFlag(FileAttributes.Hidden)
                    If isHidden Then
                        If showHidFold Then
                            folderHiddenFolds += 1
                            onlyVisfoldersNumber += 1
                        Else
                            Continue For
                        End If
                    End If
                    '
                    colsSpaces = New List(Of XEntity)
                    For fl2 As Integer = 0 To spaces + 1
                        colsSpaces.Add(New XEntity("nbsp"))
                        colsSpaces.Add(New XEntity("nbsp"))
                    Next
                    folderFolders2.Add(New XElement("span", colsSpaces))
                    If showLen Then
                        Dim fileDateStr = fd.LastWriteTime.ToString(dateTimeFormat, CultureInfo.InvariantCulture)
                        folderFolders2.Add(New XElement("span", New Object() {New XText(fileDateStr), New XEntity("nbsp"), New XEntity("nbsp")}))
                    End If
                    '
                    Dim index As Integer = pathsList.IndexOf(folder)
                    If isHidden Then
                        folderFolders2.Add(New XElement("span", New XText("(" & hidFoldWord & ")")))
                        isThereHiddFolds(index) = True
                    End If
                    Dim name As XElement
                    If onlyFoldsWithFiles AndAlso filesNums(index) = 0 Then
                        name = New XElement("b", New Object() {fd.Name, New XAttribute("style", If(darkMode, "color:Grey;", "color:DimGrey;"))})
                    Else
                        name = New XElement("a", New Object() {fd.Name, New XAttribute("href", "#" & ttLcF & index.ToString), New XAttribute("class", "i")})
                    End If
                    folderFolders2.Add(name)
                    folderFolders2.Add(New XElement("br"))
                    '
                    folderFolders += 1
                Next
                ' Totals are printed only when at least one subfolder was listed, and the hidden
                ' count is added beside them when hidden folders are shown.
                If folderFolders > 0 Then
                    folderFolders2.Add(New XElement("br"))
                    folderFolders2.Add(New XElement("span", New Object() {ttUcFolders & ": ", New XElement("b", New Object() {folderFolders, New XAttribute("style", If(darkMode, "color:LightGreen;", "color:DarkGreen;"))})}))
                    If showHidFold AndAlso folderHiddenFolds > 0 Then
                        folderFolders2.Add(New XElement("span", New Object() {New XEntity("nbsp"), New XEntity("nbsp"), New XText(hidFoldsWord & ": "), New XElement("b", New Object() {folderHiddenFolds, New XAttribute("style", If(darkMode, "color:LightGreen;", "color:DarkGreen;"))})}))
                    End If
                    folderFolders2.Add(New XElement("br"))
                End If
            Catch
                'path lenght too much!!!!
            End Try
            'files
            Try
                ' If the first pass failed here, fis(f) is Nothing and the For Each throws, so the
                ' catch leaves the section with no file rows.
                Dim filesList = fis(f)
                For Each fileName As String In filesList
                    Dim fd As New IO.FileInfo(fileName)
                    '
                    Dim isHidden As Boolean = fd.Attributes.HasFlag(FileAttributes.Hidden)
                    If isHidden Then
                        If showHidFile Then
                            ' Hidden files that are shown are counted in the section's and the
                            ' page's hidden totals, and also in folderFiles and files below.
                            folderHiddenFiles += 1
                            hiddenFiles += 1
                        Else
                            Continue For
                        End If
                    End If
                    colsSpaces = New List(Of XEntity)
                    For fl2 As Integer = 0 To spaces + 1
                        colsSpaces.Add(New XEntity("nbsp"))
                        colsSpaces.Add(New XEntity("nbsp"))
                    Next
                    folderFiles2.Add(New XElement("span", colsSpaces))
                    If showDate Then
                        Dim fileDateStr = fd.LastWriteTime.ToString(dateTimeFormat, CultureInfo.InvariantCulture)
                        Dim fileLenStr = showBytesAdj(fd.Length)
                        ' Sizes are right-aligned by padding to lenFieldCols characters. If
                        ' lenFieldCols were 10 and the size text had 6 characters, 4 nbsp would
                        ' come first; a longer text gets none, because the loop then runs zero
                        ' times.
                        Dim numMax = lenFieldCols - Len(fileLenStr)
                        Dim spg As New List(Of XEntity)
                        For fl2 As Integer = 1 To numMax
                            spg.Add(New XEntity("nbsp"))
                        Next
                        folderFiles2.Add(New XElement("span", New Object() {New XText(fileDateStr), spg, New XText(fileLenStr), New XEntity("nbsp"), New XEntity("nbsp")}))
                    End If
                    'nome
                    If isHidden Then folderFiles2.Add(New XElement("span", New XText("(" & hidFileWord & ")")))
                    If toLinkFiles Then
                        folderFiles2.Add(New XElement("a", New Object() {fd.Name, New XAttribute("href", fileName)}))
                    Else
                        folderFiles2.Add(New XElement("span", fd.Name))
                    End If
                    folderFiles2.Add(New XElement("br"))
                    '
                    folderFiles += 1
                    files += 1
                Next
                If folderFiles > 0 Then
                    folderFiles2.Add(New XElement("br"))
                    folderFiles2.Add(New XElement("span", New Object() {ttUcFiles & ": ", New XElement("b", New Object() {folderFiles, New XAttribute("style", If(darkMode, "color:LightGreen;", "color:DarkGreen;"))})}))
                    If showHidFile AndAlso folderHiddenFiles > 0 Then
                        folderFiles2.Add(New XElement("span", New Object() {New XEntity("nbsp"), New XEntity("nbsp"), New XText(hidFilesWord & ": "), New XElement("b", New Object() {folderHiddenFiles, New XAttribute("style", If(darkMode, "color:LightGreen;", "color:DarkGreen;"))})}))
                    End If
                    folderFiles2.Add(New XElement("br"))
                End If
            Catch
                'path lenght too much!!!!
            End Try
            '
            If Not onlyFoldsWithFiles OrElse folderFiles > 0 Then
                ' Section ids use the path index f rather than folderIdNumber, so they do not
                ' shift when sections are skipped.
                Dim folderHTitle = New XElement("h4", New Object() {titleFolder, New XAttribute("id", "f" & f.ToString)})
                Dim folderFolders0 = New XElement("p", New Object() {folderFolders2})
                Dim folderFiles0 = New XElement("p", New Object() {folderFiles2})
                UcFoldersList.Add(New XElement("div", New Object() {folderHTitle, folderFolders0, folderFiles0}))
                UcFoldersList.Add(New XElement("hr"))
            End If
            '
            If onlyFoldsWithFiles Then
                If folderFiles > 0 Then folderIdNumber += 1
            Else
                folderIdNumber += 1
            End If
        Next
        'structure
        Dim UcFoldersStructure As New List(Of XElement)
        UcFoldersStructure.Add(New XElement("h3", ttUcFoldersStructure))
        Dim num0 As Integer
        Dim tmpPath As String
        ' The structure index lists every path, including paths without sections, indented by
        ' depth+1 pairs of nbsp plus one for a root selection.
        For f As Integer = 0 To pathsList.Count - 1
            If f = 0 Then
                tmpPath = selectedFolderName
                num0 = 0
            Else
                tmpPath = pathsList(f).Replace(selectedFolderRoot, "")
                num0 = tmpPath.Length - tmpPath.Replace(pDSc, "").Length + If(isRoot, 1, 0)
            End If

            Dim colsSpaces As New List(Of XEntity)
            For fl2 As Integer = 0 To num0
                colsSpaces.Add(New XEntity("nbsp"))
                colsSpaces.Add(New XEntity("nbsp"))
            Next
            '
            Dim folderNode As XElement
            Dim hasFiles As Boolean
            ' filesNums counts the files matching the filter that are shown. Hidden ones are left
            ' out when hidden files are not shown.
            If onlyFoldsWithFiles AndAlso filesNums(f) = 0 Then
                folderNode = New XElement("b", New Object() {IO.Path.GetFileName(tmpPath), New XAttribute("style", If(darkMode, "color:Grey;", "color:DimGrey;"))})
                hasFiles = False
            Else
                folderNode = New XElement("a", New Object() {IO.Path.GetFileName(tmpPath), New XAttribute("href", "#" & ttLcF & f.ToString), New XAttribute("class", "i"), New XAttribute("id", "e" & f.ToString)})
                ' The green count appears only beside folders with at least one listed file.
                hasFiles = filesNums(f) > 0
            End If
            UcFoldersStructure.Add(New XElement("span", colsSpaces))
            UcFoldersStructure.Add(New XElement("span", folderNode))
            If hasFiles Then
                colsSpaces = New List(Of XEntity)
                colsSpaces.Add(New XEntity("nbsp"))
                Dim filesNum = New XElement("b", New Object() {"(" & filesNums(f) & ")", New XAttribute("style", If(darkMode, "color:LightGreen;", "color:DarkGreen;"))})
                UcFoldersStructure.Add(New XElement("span", colsSpaces))
                UcFoldersStructure.Add(New XElement("span", filesNum))
            End If
            ' isThereHiddFolds was set while a parent's subfolders were listed, so the tag appears
            ' only for hidden folders that were shown.
            If isThereHiddFolds(f) Then UcFoldersStructure.Add(New XElement("span", New XText("(" & hidFoldWord & ")")))
            UcFoldersStructure.Add(New XElement("br"))
        Next
        '
        UcFoldersStructure.Add(New XElement("br"))
        UcFoldersStructure.Add(New XElement("hr"))
        Dim UcFoldersStructure0 = New XElement("div", New Object() {UcFoldersStructure})
        'header
        Dim header As New List(Of XElement)
        '
        header.Add(New XElement("h2", New Object() {"Easy Media", New XAttribute("style", "color:Blue;")}))
        header.Add(New XElement("h3", ttUcFolderSnapshot))
        ' For a non-root selection, the path line shows selectedFolderRoot, which is the parent
        ' folder and not the selection itself.
        header.AddRange(labelsForm("span", ttUcFolder & ": ", New XElement("b", selectedFolderName), Nothing))
        header.Add(New XElement("br"))
        header.AddRange(labelsForm("span", ttUcPath & ": ", New XElement("b", selectedFolderRoot), Nothing))
        header.Add(New XElement("br"))
        header.AddRange(labelsForm("span", ttUcDate & ": ", New XElement("b", reportDate.ToString(dateTimeFormat, CultureInfo.InvariantCulture)), Nothing))
        header.Add(New XElement("br"))
        header.Add(New XElement("br"))
        header.AddRange(labelsForm("span", ttUcFilesTypes & ": ", New XElement("b", ucFilesFilterType), Nothing))
        header.Add(New XElement("br"))
        ' only stays Nothing when no filter is in use; that entry is harmless because LINQ to XML
        ' skips null content.
        Dim only = If(onlyFoldsWithFiles, New XElement("span", New Object() {New XEntity("nbsp"), New XEntity("nbsp"), New XText(ttUcOnlyFoldeWithTheSelecFilesTypes)}), Nothing)
        header.AddRange(labelsFormData("span", ttUcFolders & ": ", folderIdNumber.ToString, Nothing))
        If showHidFold Then header.Add(New XElement("span", New Object() {New XEntity("nbsp"), New XEntity("nbsp"), New XText(hidFoldsWord & ": "), New XElement("b", onlyVisfoldersNumber)}))
        header.Add(only)
        header.Add(New XElement("br"))
        header.AddRange(labelsFormData("span", ttUcFiles & ": ", files.ToString, Nothing))
        If showHidFile Then header.Add(New XElement("span", New Object() {New XEntity("nbsp"), New XEntity("nbsp"), New XText(hidFilesWord & ": "), New XElement("b", hiddenFiles)}))
        header.Add(New XElement("br"))
        header.Add(New XElement("br"))
        header.Add(New XElement("hr"))
        '
        Dim style As New XAttribute("style", If(darkMode, "color:Gainsboro;", "color:Navy;"))
        Dim headerDiv = New XElement("div", New Object() {header, style})
        '
        Dim bodyStyle As New XAttribute("style", "font-family:consolas;")
        ' XADList stays Nothing in light mode and is ignored as null content, so the body then
        ' gets only the font style.
        Dim XADList As XAttribute() = Nothing
        If darkMode Then
            XADList = {
                New XAttribute("bgcolor", "#000000"),
                New XAttribute("text", "#E0E0E0"),
                New XAttribute("link", "#40A0E0"),
                New XAttribute("vlink", "#A070A0"),
                New XAttribute("alink", "#E08060")
                }
        End If
        Dim xBody = New XElement("body", New Object() {headerDiv, UcFoldersStructure0, UcFoldersList, bodyStyle, XADList})
        '
        Dim styleCss As XElement
        Dim xType As New XAttribute("type", "text/css")
        ' Class "i" marks folder names and folder links. With toCollapse False those are bold and
        ' plain links are normal, and each swaps weight on hover.
        If toCollapse Then
            styleCss = New XElement("style", New Object() {"a{font-weight:bold;text-decoration:none;} a:hover{font-weight:normal;} .i{font-weight:normal;text-decoration:none;} .i:hover{font-weight:bold;}", xType})
        Else
            styleCss = New XElement("style", New Object() {"a{font-weight:normal;text-decoration:none;} a:hover{font-weight:bold;} .i{font-weight:bold;text-decoration:none;} .i:hover{font-weight:normal;}", xType})
        End If
        Dim xTitle = New XElement("title", selectedFolderName & " - " & ucFilesFilterType)
        Dim xCh = New XAttribute("charset", "UTF-8")
        Dim xMeta = New XElement("meta", xCh)
        Dim xHead = New XElement("head", New Object() {xMeta, xTitle, styleCss})
        Dim x = New XElement("html", New Object() {xHead, xBody})
        ' The doctype is named "html" with no public or system identifier.
        Dim metaDocType = New XDocumentType("html", Nothing, Nothing, Nothing)
        Dim xDoc = New XDocument(New Object() {metaDocType, x})
        '
        Dim xmlWriterSettings = New XmlWriterSettings()
        With xmlWriterSettings
            .OmitXmlDeclaration = True
            .Indent = True
            .IndentChars = " "
        End With
        '
        Using writer = XmlWriter.Create(HTMLPageSb, xmlWriterSettings)
            xDoc.WriteTo(writer)
        End Using
        '
        Return HTMLPageSb
    End Function

End Class
