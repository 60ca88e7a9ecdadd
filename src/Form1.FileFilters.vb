Imports System.Text.RegularExpressions

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True when any of the patterns matches the file name. Called from the duplicates worker to
    ''' keep only the files of the current media type.
    ''' </summary>
    Private Function MultiRegexIsMatch(f As IO.FileInfo, patterns As Regex()) As Boolean
        For Each rx As Regex In patterns
            If rx.IsMatch(f.Name) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The bounds are compared with the UTC modification time, as the reports show it. The Until
    ''' bound already stands on the last millisecond of its period.
    ''' </summary>
    Private Function fileDateBoundsOK(f As IO.FileInfo, dateFrom As Date, dateUntil As Date) As Boolean
        Dim fileDate As Date = f.LastWriteTimeUtc
        Return dateFrom <= fileDate AndAlso fileDate <= dateUntil
    End Function

    ''' <summary>
    ''' True when the file name of the path matches one of the ";"-separated wildcards of
    ''' File1.Pattern, ignoring case. "*.s.m??" style patterns work as with Like.
    ''' </summary>
    Private Function IsSearchPatternMatch(path As String) As Boolean
        Return matchesTypes(path, File1.Pattern)
    End Function

End Class
