' Stands in for the WebView2 browser control (Microsoft.Web.WebView2.WinForms / .Core), which needs
' the Edge runtime, a Windows renderer that can't be had here. The stand-in control shows the
' address it is given and, for a local text or HTML file, its text, so a page or PDF preview can be
' seen to reach it. Only the members the program calls are here.

Imports System.IO

Namespace Global.Microsoft.Web.WebView2.Core

    Public Class CoreWebView2Environment
        ' The stand-in answers as an installed runtime, so the Edge viewer can be chosen in the
        ' settings; the program uses the WinForms WebBrowser otherwise.
        Public Shared Function GetAvailableBrowserVersionString(Optional browserExecutableFolder As String = Nothing) As String
            Return "0.0.0.0 (stand-in)"
        End Function

        Public Shared Function CreateAsync(Optional browserExecutableFolder As String = Nothing, Optional userDataFolder As String = Nothing, Optional options As Object = Nothing) As Task(Of CoreWebView2Environment)
            Return Task.FromResult(New CoreWebView2Environment)
        End Function
    End Class

    Public Class CoreWebView2
        Public ReadOnly Property Profile As New CoreWebView2Profile
    End Class

    Public Class CoreWebView2Profile
        ' Nothing is kept to clear.
        Public Function ClearBrowsingDataAsync() As Task
            Return Task.CompletedTask
        End Function
    End Class

End Namespace

Namespace Global.Microsoft.Web.WebView2.WinForms

    Public Class WebView2
        Inherits Control

        Private sourceValue As Uri

        Public Sub New()
            BackColor = Color.White
            ResizeRedraw = True
        End Sub

        ' Set once EnsureCoreWebView2Async has run, as in the real control.
        Public ReadOnly Property CoreWebView2 As Core.CoreWebView2

        Public Function EnsureCoreWebView2Async(Optional environment As Core.CoreWebView2Environment = Nothing) As Task
            If _CoreWebView2 Is Nothing Then _CoreWebView2 = New Core.CoreWebView2
            Return Task.CompletedTask
        End Function

        Public Property Source As Uri
            Get
                Return sourceValue
            End Get
            Set(value As Uri)
                sourceValue = value
                ' what is shown is kept in Text
                Dim shown As String = value.OriginalString
                Try
                    ' a local file, not a PDF, without NUL bytes at its start is text (or HTML): its
                    ' text is shown
                    If value.IsFile AndAlso File.Exists(value.LocalPath) AndAlso LCase(Path.GetExtension(value.LocalPath)) <> ".pdf" Then
                        Dim bytes As Byte() = File.ReadAllBytes(value.LocalPath)
                        If Array.IndexOf(bytes, CByte(0), 0, Math.Min(bytes.Length, 8192)) < 0 Then
                            shown &= vbCrLf & vbCrLf & System.Text.Encoding.UTF8.GetString(bytes)
                        End If
                    End If
                Catch
                End Try
                Text = shown
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, Color.Black, TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)
        End Sub

        Public Sub [Stop]()
        End Sub
    End Class

End Namespace
