' Holds shared text values for the form: command labels, words for copy in several languages, and
' a timestamp format.
Imports System.Runtime.InteropServices
Imports System.Web
Imports System.Security.Cryptography
Imports System.Drawing.Text
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO
Imports WMPLib
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports System.Web.HttpUtility
Imports Microsoft.Web.WebView2.Core
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    '///Commands Detection
    Friend Shared strPaths As String = "Paths"
    Friend Shared strFiles As String = "Files"
    Friend Shared strDuplicates As String = "Duplicates"
    ''' <summary>
    ''' TrimEnd removes the trailing underscore, giving "All files"; strAllFiles likewise becomes
    ''' "All", the same text as strAllFolders.
    ''' </summary>
    Friend Shared strOpenAllFiles As String = "All files_".TrimEnd("_"c)
    Friend Shared strAllFiles As String = "All_".TrimEnd("_"c)
    Friend Shared strAllFolders As String = "All"

    Friend Shared copyWords() As String = {"copy", "copia", "cópia", "copie", "kopie"}

    ''' <summary>
    ''' Year first with 24-hour time, so formatted stamps sort correctly as plain text.
    ''' </summary>
    Friend Shared dateTimeFormat As String = "yyyy-MM-dd HH:mm:ss"

End Class
