' Stands in for Microsoft.VisualBasic.Compatibility.VB6.FileListBox (the VB6 file list box of the
' Visual Basic compatibility library), which Mono doesn't have. A small working replacement: a
' ListBox listing the files of Path that match Pattern (wildcards joined by ";", matched without
' regard to case) and its attribute flags, in name order. The members the program uses, with the
' defaults of the original.

Imports System.IO
Imports System.Text.RegularExpressions

Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Public Class FileListBox
        Inherits ListBox

        Private pathValue As String = Directory.GetCurrentDirectory()
        Private patternValue As String = "*.*"
        Private hiddenValue As Boolean = False
        Private systemValue As Boolean = False
        Private normalValue As Boolean = True
        Private archiveValue As Boolean = True
        Private readOnlyValue As Boolean = True

        ' Setting it (to an existing folder) reads that folder's files.
        Public Property Path As String
            Get
                Return pathValue
            End Get
            Set(value As String)
                Dim full As String = IO.Path.GetFullPath(value)
                If Not Directory.Exists(full) Then Throw New DirectoryNotFoundException(value)
                If full.Length > IO.Path.GetPathRoot(full).Length Then full = full.TrimEnd(IO.Path.DirectorySeparatorChar)
                pathValue = full
                readFiles()
            End Set
        End Property

        Public Property Pattern As String
            Get
                Return patternValue
            End Get
            Set(value As String)
                patternValue = value
                readFiles()
            End Set
        End Property

        Public Property Hidden As Boolean
            Get
                Return hiddenValue
            End Get
            Set(value As Boolean)
                hiddenValue = value
                readFiles()
            End Set
        End Property

        Public Property System As Boolean
            Get
                Return systemValue
            End Get
            Set(value As Boolean)
                systemValue = value
                readFiles()
            End Set
        End Property

        Public Property Normal As Boolean
            Get
                Return normalValue
            End Get
            Set(value As Boolean)
                normalValue = value
                readFiles()
            End Set
        End Property

        Public Property Archive As Boolean
            Get
                Return archiveValue
            End Get
            Set(value As Boolean)
                archiveValue = value
                readFiles()
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return readOnlyValue
            End Get
            Set(value As Boolean)
                readOnlyValue = value
                readFiles()
            End Set
        End Property

        ' The selected file's name, "" when none is selected.
        Public ReadOnly Property FileName As String
            Get
                ' FileName is read-only here and only reports the selected item, while the
                ' compatibility library's FileListBox, like the VB6 one, also lets FileName be
                ' set.
                If SelectedIndex < 0 Then Return ""
                Return CStr(MyBase.Items(SelectedIndex))
            End Get
        End Property

        Public Overloads ReadOnly Property Items(index As Integer) As String
            Get
                Return CStr(MyBase.Items(index))
            End Get
        End Property

        ' Reads the folder again.
        Public Shadows Sub Refresh()
            readFiles()
            MyBase.Refresh()
        End Sub

        Private Sub readFiles()
            ' "*.*" takes every file, also those without a dot
            Dim wildcards As New List(Of Regex)
            For Each w As String In patternValue.Split(";"c)
                If w = "*.*" Then w = "*"
                wildcards.Add(New Regex("^" & Regex.Escape(w).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase))
            Next

            Dim names As New List(Of String)
            Try
                For Each f As FileInfo In New DirectoryInfo(pathValue).GetFiles()
                    Dim a As FileAttributes = f.Attributes
                    If (a And FileAttributes.Hidden) <> 0 AndAlso Not hiddenValue Then Continue For
                    If (a And FileAttributes.System) <> 0 AndAlso Not systemValue Then Continue For
                    If (a And FileAttributes.ReadOnly) <> 0 AndAlso Not readOnlyValue Then Continue For
                    If (a And FileAttributes.Archive) <> 0 AndAlso Not archiveValue Then Continue For
                    If (a And (FileAttributes.Hidden Or FileAttributes.System Or FileAttributes.ReadOnly Or FileAttributes.Archive)) = 0 AndAlso Not normalValue Then Continue For
                    If wildcards.Exists(Function(r) r.IsMatch(f.Name)) Then names.Add(f.Name)
                Next
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            names.Sort(StringComparer.CurrentCultureIgnoreCase)

            BeginUpdate()
            MyBase.Items.Clear()
            MyBase.Items.AddRange(names.ToArray())
            EndUpdate()
        End Sub

    End Class

End Namespace
