' Builds pairs of XML elements for snapshot labels, padded with non-breaking spaces to fixed
' column widths, and handles two UI events. Links to existing local folders in the embedded
' browser open in Explorer instead, and left double-clicks in the input file tree launch the
' selection.
Imports System.IO
Imports System.Xml.Linq

Imports Microsoft.WindowsAPICodePack.Dialogs
Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Web.WebView2.Core

Imports WMPLib

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns a padding element, then a content element. The padding is headFieldCols minus the
    ''' text length, so a width of 10 and "Name" gives 6 nbsp. Longer text gives no padding, and Len
    ''' counts Nothing as zero.
    ''' </summary>
    Private Function labelsForm(tag As String, text As String, xe1 As XElement, Optional xe2 As XElement = Nothing) _
                                                                                            As XElement()
        Dim xes As New List(Of XEntity)
        For x = 1 To headFieldCols - Len(text)
            xes.Add(New XEntity("nbsp"))
        Next
        Return New XElement() {New XElement(tag, xes),
                               New XElement(tag, New XText(text), xe1, xe2)}
    End Function   'labelsForm

    Private Function labelsFormData(tag As String, labellText As String, dataText As String, Optional xe2 As XElement = Nothing) _
                                                As XElement()
        Dim xes As New List(Of XEntity)
        Dim xesData As List(Of XEntity)
        For x = 1 To headFieldCols - labellText.Length
            xes.Add(New XEntity("nbsp"))
        Next
        xesData = New List(Of XEntity)
        ' The value is padded after its bold element; unlike Len, .Length throws if either text is
        ' Nothing.
        For x = 1 To numFieldCols - dataText.Length
            xesData.Add(New XEntity("nbsp"))
        Next
        Return New XElement() {New XElement(tag, xes),
                               New XElement(tag, New XText(labellText), New XElement("b", dataText), xesData, xe2)}
    End Function   'labelsFormData

    Private Sub WebViewIe_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles WebViewIe.Navigating

        If e.Url.ToString.StartsWith("file://") Then
            Try
                ' Only existing directories are redirected; files still load in the browser, and
                ' any exception leaves navigation unchanged.
                If Directory.Exists(e.Url.OriginalString) Then
                    e.Cancel = True
                    Process.Start("explorer", e.Url.OriginalString)
                End If
            Catch ex As Exception
            End Try
        End If


    End Sub

    Private Sub treeFilesListIn_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles treeFilesListIn.MouseDoubleClick
        If e.Button = MouseButtons.Left Then launchSelFileListIn()
    End Sub


End Class    'Form1
