Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' Opens the shell's Properties sheet of a file or folder.
''' </summary>
Class clsPropertiesDialogNet
	''' <summary>
	''' Sequential layout with CharSet Auto makes the fields and strings marshal in the native
	''' structure's order and character width. Fields must not be reordered, added or removed.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
	Structure SHELLEXECUTEINFO
		Public cbSize As Integer
		Public fMask As UInteger
		Public hwnd As IntPtr
		<MarshalAs(UnmanagedType.LPTStr)> Public lpVerb As String
		<MarshalAs(UnmanagedType.LPTStr)> Public lpFile As String
		<MarshalAs(UnmanagedType.LPTStr)> Public lpParameters As String
		<MarshalAs(UnmanagedType.LPTStr)> Public lpDirectory As String
		Public nShow As Integer
		Public hInstApp As IntPtr
		Public lpIDList As IntPtr
		<MarshalAs(UnmanagedType.LPTStr)> Public lpClass As String
		Public hkeyClass As IntPtr
		Public dwHotKey As UInteger
		Public hIcon As IntPtr
		Public hProcess As IntPtr
	End Structure

	''' <summary>
	''' SEE_MASK_INVOKEIDLIST makes the shell run the verb through the item's own menu handlers,
	''' which is how the "properties" verb is reached.
	''' </summary>
	Private Const SEE_MASK_INVOKEIDLIST As UInteger = &HC
	Private Const SW_SHOW As Integer = 5

	<DllImport("shell32", CharSet:=CharSet.Auto, SetLastError:=True)>
	Private Shared Function ShellExecuteEx(ByRef lpExecInfo As SHELLEXECUTEINFO) As Boolean
	End Function

	''' <summary>
	''' Returns False when the shell could not show the sheet.
	''' </summary>
	Public Function showPropertiesDialog(path As String) As Boolean
		Dim info As New SHELLEXECUTEINFO
		' cbSize must hold the marshalled size of this structure before the call, or the shell
		' refuses it.
		info.cbSize = Marshal.SizeOf(info)
		info.lpVerb = "properties"
		info.lpFile = path
		info.nShow = SW_SHOW
		info.fMask = SEE_MASK_INVOKEIDLIST
		' Because of SetLastError, a False result can be explained by Marshal.GetLastWin32Error
		' right after this call.
		Return ShellExecuteEx(info)
	End Function
End Class
