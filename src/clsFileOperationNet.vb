Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

Class clsFileOperationNet
	<DllImport("shell32", CharSet:=CharSet.Auto, SetLastError:=True, ThrowOnUnmappableChar:=True)>
	Private Shared Function SHFileOperation(<MarshalAs(UnmanagedType.Struct)> ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
	End Function

	''' <summary>
	''' Operation codes for SHFILEOPSTRUCT.wFunc.
	''' </summary>
	Public Enum FileFuncFlags As UInteger
		FO_MOVE = 1
		FO_COPY = 2
		FO_DELETE = 3
		FO_RENAME = 4
	End Enum

	<Flags()>
	Public Enum FILEOP_FLAGS As UShort
		FOF_MULTIDESTFILES = &H1US
		FOF_CONFIRMMOUSE = &H2US
		FOF_SILENT = &H4US   '  don't create progress/report
		FOF_RENAMEONCOLLISION = &H8US
		FOF_NOCONFIRMATION = &H10US   '  Don't prompt the user.
		FOF_WANTMAPPINGHANDLE = &H20US  '  Fill in SHFILEOPSTRUCT.hNameMappings
		FOF_ALLOWUNDO = &H40US
		FOF_FILESONLY = &H80US   '  on *.*, do only files
		FOF_SIMPLEPROGRESS = &H100US  '  means don't show names of files
		FOF_NOCONFIRMMKDIR = &H200US  '  don't confirm making any needed dirs
		FOF_NOERRORUI = &H400US  '  don't put up error UI
		FOF_NOCOPYSECURITYATTRIBS = &H800US  '  dont copy NT file Security Attributes
		FOF_NORECURSION = &H1000US   ' don't recurse into directories.
		FOF_NO_CONNECTED_ELEMENTS = &H2000US  ' don't operate on connected file elements.
		FOF_WANTNUKEWARNING = &H4000US '  during delete operation, warn if nuking instead of recycling (partially overrides FOF_NOCONFIRMATION)
		FOF_NORECURSEREPARSE = &H8000US '  treat reparse points as objects not containers
	End Enum

	''' <summary>
	''' Fields are marshalled in declared order to match the native structure, so do not reorder or
	''' insert fields.
	''' </summary>
	Public Structure SHFILEOPSTRUCT
		Public hwnd As IntPtr
		<MarshalAs(UnmanagedType.U4)> Public wFunc As FileFuncFlags
		<MarshalAs(UnmanagedType.LPTStr)> Public pFrom As String
		<MarshalAs(UnmanagedType.LPTStr)> Public pTo As String
		<MarshalAs(UnmanagedType.U2)> Public fFlags As FILEOP_FLAGS
		<MarshalAs(UnmanagedType.Bool)> Public fAnyOperationsAborted As Boolean
		Public hNameMappings As IntPtr
		<MarshalAs(UnmanagedType.LPTStr)> Public lpszProgressTitle As String
	End Structure

	''' <summary>
	''' Returns the SHFileOperation result, zero on success; a failure comes back as a nonzero code,
	''' not an exception.
	''' </summary>
	Friend Shared Function SendFileToRecycle(fullFileName As String) As Integer
		Dim FileOp As SHFILEOPSTRUCT
		FileOp = New SHFILEOPSTRUCT
		FileOp.wFunc = FileFuncFlags.FO_DELETE
		' FOF_ALLOWUNDO makes the delete go to the recycle bin instead of removing the file; with
		' no other flags the shell may show its own confirmation and progress.
		FileOp.fFlags = FILEOP_FLAGS.FOF_ALLOWUNDO
		' pFrom is a null-separated list ended by an extra null, so one name needs two trailing
		' nulls.
		FileOp.pFrom = fullFileName & vbNullChar & vbNullChar

		Return SHFileOperation(FileOp)

	End Function
End Class
