' Declares shell32.dll icon-extraction functions as shared P/Invoke methods that return native
' icon handles; they share no state and need no call order.
Imports System
Imports System.Runtime.InteropServices

Namespace Win32
	''' <summary>
	''' Shell32 的摘要说明。
	''' </summary>
	Public Class Shell32

		''' <summary>
		''' The large and small icon handles come back through ByRef IntPtr arguments, while the
		''' Integer result is passed through unchanged from the native call.
		''' </summary>
		<DllImport("shell32.dll", EntryPoint:="ExtractIconEx")>
		Public Shared Function ExtractIconEx(ByVal lpszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIcons As Integer) As Integer
		End Function

		<DllImport("shell32.dll", EntryPoint:="ExtractIcon")>
		Public Shared Function ExtractIcon(ByVal hInst As IntPtr, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As IntPtr
		End Function

		''' <summary>
		''' lpiIcon is ByRef, so the native function can write an index back into the caller's
		''' variable.
		''' </summary>
		<DllImport("shell32.dll", EntryPoint:="ExtractAssociatedIcon")>
		Public Shared Function ExtractAssociatedIcon(ByVal hInst As IntPtr, ByVal lpszIconPath As String, ByRef lpiIcon As Integer) As IntPtr
		End Function

		''' <summary>
		''' Marking lpiIconId Out means its incoming value is not marshaled in; only the value
		''' written back is read.
		''' </summary>
		<DllImport("shell32.dll", EntryPoint:="ExtractAssociatedIconEx")>
		Public Shared Function ExtractAssociatedIconEx(ByVal hInst As IntPtr, ByVal lpszIconPath As String, ByRef lpiIconIndex As Integer, <Out()> ByRef lpiIconId As Integer) As IntPtr
		End Function

		Public Sub New()
		End Sub
	End Class
End Namespace
