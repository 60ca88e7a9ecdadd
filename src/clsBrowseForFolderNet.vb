' Shows the shell folder picker and returns the chosen folder's file-system path. BrowseForFolder
' fills a BROWSEINFO with owner, prompt and flags, calls SHBrowseForFolder, turns the returned
' item list into a path in a MAX_PATH buffer, frees the list and cuts the text at the first null.
' An empty string means no item came back.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

Class clsBrowseForFolderNet
	Const MAX_PATH As Short = 260

	Structure BROWSEINFO
		Public hwndOwner As IntPtr
		Public pidlRoot As IntPtr
		<MarshalAs(UnmanagedType.LPTStr)> Public pszDisplayName As String
		<MarshalAs(UnmanagedType.LPTStr)> Public lpszTitle As String
		<MarshalAs(UnmanagedType.U4)> Public ulFlags As BrowseInfoFlags
		<MarshalAs(UnmanagedType.FunctionPtr)> Public lpfn As BrowseCallbackProc
		Public lParam As IntPtr
		Public iImage As Integer
	End Structure

	Delegate Function BrowseCallbackProc(hwnd As IntPtr, uMsg As Integer, lParam As IntPtr, lpData As IntPtr) As Integer

	Private Declare Auto Function SHGetPathFromIDList Lib "shell32" Alias "SHGetPathFromIDList" (pidList As IntPtr, lpBuffer As String) As Int32
	Private Declare Auto Sub CoTaskMemFree Lib "ole32.dll" (hMem As IntPtr)
	Private Declare Unicode Function SHBrowseForFolder Lib "shell32.dll" Alias "SHBrowseForFolderW" (<MarshalAs(UnmanagedType.Struct)> ByRef lpbi As BROWSEINFO) As IntPtr

	<Flags()>
	Public Enum BrowseInfoFlags As UInteger
		BIF_RETURNONLYFSDIRS = &H1
		BIF_DONTGOBELOWDOMAIN = &H2
		BIF_STATUSTEXT = &H4
		BIF_RETURNFSANCESTORS = &H8
		BIF_EDITBOX = &H10
		BIF_VALIDATE = &H20
		BIF_NEWDIALOGSTYLE = &H40
		BIF_BROWSEINCLUDEURLS = &H80
		BIF_USENEWUI = (BIF_NEWDIALOGSTYLE Or BIF_EDITBOX)
		BIF_UAHINT = &H100
		BIF_NONEWFOLDERBUTTON = &H200
		BIF_NOTRANSLATETARGETS = &H400
		BIF_BROWSEFORCOMPUTER = &H1000
		BIF_BROWSEFORPRINTER = &H2000
		BIF_BROWSEINCLUDEFILES = &H4000
		BIF_SHAREABLE = &H8000
		BIF_BROWSEFILEJUNCTIONS = &H10000
	End Enum


	Function BrowseForFolder(ByRef hwndOwner As Int32, ByRef sPrompt As String) As String


		Dim folderDialogInfo As BROWSEINFO
		folderDialogInfo = New BROWSEINFO
		With folderDialogInfo
			.hwndOwner = hwndOwner
			.lpszTitle = sPrompt
			' Asks for file-system folders only, an edit box with validation, the newer dialog
			' style, and URL items.
			.ulFlags = BrowseInfoFlags.BIF_RETURNONLYFSDIRS Or BrowseInfoFlags.BIF_EDITBOX Or BrowseInfoFlags.BIF_VALIDATE Or BrowseInfoFlags.BIF_NEWDIALOGSTYLE Or BrowseInfoFlags.BIF_BROWSEINCLUDEURLS
		End With
		Dim lpIDList As IntPtr
		Dim sPath As String = ""
		lpIDList = SHBrowseForFolder(folderDialogInfo)


		' A zero pointer means nothing was chosen, so sPath stays empty.
		If lpIDList <> IntPtr.Zero Then

			sPath = New String(vbNullChar, MAX_PATH)
			SHGetPathFromIDList(lpIDList, sPath)
			' The shell allocates the list with the COM task allocator, so it is freed only after
			' the path has been copied out.
			CoTaskMemFree(lpIDList)
			' InStr is 1-based and gives 0 when there is no null, so a null at position 8 keeps 7
			' characters.
			Dim intNull As Integer = InStr(sPath, vbNullChar)
			If intNull Then
				sPath = Left(sPath, intNull - 1)
			End If
		End If
		Return sPath
	End Function

End Class
