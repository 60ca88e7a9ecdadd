Imports System.IO

' The workers compare only neighbours after sorting, so each comparer puts the records that the
' next pass pairs side by side, origin 0 before origin 1. Times compare as text in
' Form1.dateTimeFormat, like the match functions; names ignore case first, then break ties by case.

Friend Module icompKeys
    ''' <summary>
    ''' Case-insensitive order first, with ordinal order as the tie-break, so only identical strings
    ''' give 0. For example, "abc" and "ABC" tie on the first pass; the ordinal pass then puts "ABC"
    ''' first because 'A' (65) sorts before 'a' (97).
    ''' </summary>
    Friend Function compareNames(a As String, b As String) As Integer
        Dim res As Integer = String.Compare(a, b, StringComparison.OrdinalIgnoreCase)
        If res = 0 Then res = String.CompareOrdinal(a, b)
        Return res
    End Function

    ''' <summary>
    ''' Two times that format to the same text compare equal even when their ticks differ. Their
    ''' text order matches time order only if the format puts the larger units first.
    ''' </summary>
    Friend Function compareTimes(a As FileInfo, b As FileInfo) As Integer
        Return String.CompareOrdinal(a.LastWriteTimeUtc.ToString(Form1.dateTimeFormat), b.LastWriteTimeUtc.ToString(Form1.dateTimeFormat))
    End Function
End Module

''' <summary>
''' Equal paths from both origins end up side by side with origin 0 first, so a pass over neighbours
''' can pair them.
''' </summary>
Friend Class icompPathWOriByPathByOrigin
    Implements IComparer(Of sPathWithOrigin)
    Public Function Compare(x As sPathWithOrigin, y As sPathWithOrigin) As Integer Implements IComparer(Of sPathWithOrigin).Compare
        Dim res As Integer = compareNames(x.path, y.path)
        If res = 0 Then res = x.origin.CompareTo(y.origin)
        Return res
    End Function
End Class

''' <summary>
''' Length, then time text, then name, then origin. Files of equal size and time sit together, and
''' within that group same-named files pair with origin 0 first.
''' </summary>
Friend Class icompFileInfoWOriByLenByTimeByNameByOrig
    Implements IComparer(Of sFileInfoWithOrigin)
    Public Function Compare(x As sFileInfoWithOrigin, y As sFileInfoWithOrigin) As Integer Implements IComparer(Of sFileInfoWithOrigin).Compare
        Dim res As Integer = x.fileInfo.Length.CompareTo(y.fileInfo.Length)
        If res = 0 Then res = compareTimes(x.fileInfo, y.fileInfo)
        If res = 0 Then res = compareNames(x.fileInfo.Name, y.fileInfo.Name)
        If res = 0 Then res = x.origin.CompareTo(y.origin)
        Return res
    End Function
End Class

''' <summary>
''' Here origin comes before time, so among files of the same size and name every origin 0 entry
''' precedes every origin 1 entry, and time only orders entries within one origin.
''' </summary>
Friend Class icompFileInfoWOriByLenByNameByOrigByTime
    Implements IComparer(Of sFileInfoWithOrigin)
    Public Function Compare(x As sFileInfoWithOrigin, y As sFileInfoWithOrigin) As Integer Implements IComparer(Of sFileInfoWithOrigin).Compare
        Dim res As Integer = x.fileInfo.Length.CompareTo(y.fileInfo.Length)
        If res = 0 Then res = compareNames(x.fileInfo.Name, y.fileInfo.Name)
        If res = 0 Then res = x.origin.CompareTo(y.origin)
        If res = 0 Then res = compareTimes(x.fileInfo, y.fileInfo)
        Return res
    End Function
End Class

''' <summary>
''' Name and origin only, so files of equal name from both origins are neighbours regardless of size
''' or time.
''' </summary>
Friend Class icompFileInfoWOriByNameByOrig
    Implements IComparer(Of sFileInfoWithOrigin)
    Public Function Compare(x As sFileInfoWithOrigin, y As sFileInfoWithOrigin) As Integer Implements IComparer(Of sFileInfoWithOrigin).Compare
        Dim res As Integer = compareNames(x.fileInfo.Name, y.fileInfo.Name)
        If res = 0 Then res = x.origin.CompareTo(y.origin)
        Return res
    End Function
End Class

''' <summary>
''' Time is placed before origin, so same-named files are grouped by equal time text, and the origin
''' 0 and origin 1 entries with matching times end up adjacent.
''' </summary>
Friend Class icompFileInfoWOriByNameByTimeByOrig
    Implements IComparer(Of sFileInfoWithOrigin)
    Public Function Compare(x As sFileInfoWithOrigin, y As sFileInfoWithOrigin) As Integer Implements IComparer(Of sFileInfoWithOrigin).Compare
        Dim res As Integer = compareNames(x.fileInfo.Name, y.fileInfo.Name)
        If res = 0 Then res = compareTimes(x.fileInfo, y.fileInfo)
        If res = 0 Then res = x.origin.CompareTo(y.origin)
        Return res
    End Function
End Class

''' <summary>
''' The same order as the size-time-name comparer for plain FileInfo lists, which have no origin to
''' break the final tie.
''' </summary>
Friend Class icompFileInfoByLenByTimeByName
    Implements IComparer(Of FileInfo)
    Public Function Compare(x As FileInfo, y As FileInfo) As Integer Implements IComparer(Of FileInfo).Compare
        Dim res As Integer = x.Length.CompareTo(y.Length)
        If res = 0 Then res = compareTimes(x, y)
        If res = 0 Then res = compareNames(x.Name, y.Name)
        Return res
    End Function
End Class

''' <summary>
''' Like the size-name-time comparer but without origin, so same-sized, same-named files end up
''' ordered by their time text.
''' </summary>
Friend Class icompFileInfoByLenByNameByTime
    Implements IComparer(Of FileInfo)
    Public Function Compare(x As FileInfo, y As FileInfo) As Integer Implements IComparer(Of FileInfo).Compare
        Dim res As Integer = x.Length.CompareTo(y.Length)
        If res = 0 Then res = compareNames(x.Name, y.Name)
        If res = 0 Then res = compareTimes(x, y)
        Return res
    End Function
End Class

''' <summary>
''' Files with the same name in different folders compare as 0, and this comparer leaves their
''' relative order unfixed.
''' </summary>
Friend Class icompFileInfoByName
    Implements IComparer(Of FileInfo)
    Public Function Compare(x As FileInfo, y As FileInfo) As Integer Implements IComparer(Of FileInfo).Compare
        Return compareNames(x.Name, y.Name)
    End Function
End Class

''' <summary>
''' Name first, so folders of the same name from different paths become neighbours, and the path
''' then orders them.
''' </summary>
Friend Class icompFolderWithPath
    Implements IComparer(Of sFolderWithPath)
    Public Function Compare(x As sFolderWithPath, y As sFolderWithPath) As Integer Implements IComparer(Of sFolderWithPath).Compare
        Dim res As Integer = compareNames(x.name, y.name)
        If res = 0 Then res = compareNames(x.path, y.path)
        Return res
    End Function
End Class

''' <summary>
''' Deepest first, so children are renamed before their parents.
''' </summary>
Friend Class icompFoldersByDepthDescByPath
    Implements IComparer(Of sPathsWithDepth)
    ''' <summary>
    ''' The operands are swapped for descending depth. For example, depth 3 compares before depth 1,
    ''' and equal depths fall back to path0 order.
    ''' </summary>
    Public Function Compare(x As sPathsWithDepth, y As sPathsWithDepth) As Integer Implements IComparer(Of sPathsWithDepth).Compare
        Dim res As Integer = y.depth.CompareTo(x.depth)
        If res = 0 Then res = compareNames(x.path0, y.path0)
        Return res
    End Function
End Class
