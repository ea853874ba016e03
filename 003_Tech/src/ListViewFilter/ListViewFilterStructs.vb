' Mirrors Win32 header and list-view structures so that message data can be marshaled to and from
' managed code. The structures carry no layout attribute and rely on the default sequential layout
' of VB structures, so field order and types must match the native definitions exactly.
Imports Tech
Imports System

Namespace Global.ListViewFilter

	Public Structure HDHITTESTINFO
		Public x As Integer
		Public y As Integer
		Public flags As UInteger
		Public iItem As Integer
	End Structure

	''' <summary>
	''' The mask field states which of the other fields the header control reads or fills, so only
	''' those fields need valid values.
	''' </summary>
	Public Structure HDITEM
		Public mask As Tech.Win32.W32_HDI
		Public cxy As Integer
		Public pszText As String
		Public hbm As IntPtr
		Public cchTextMax As Integer
		Public fmt As Tech.Win32.W32_HDF
		Public lParam As IntPtr
		Public iImage As Integer
		Public iOrder As Integer
		Public type As UInteger
		Public pvFilter As IntPtr
	End Structure

	Public Structure HDLAYOUT
		Public prc As IntPtr
		Public pwpos As IntPtr
	End Structure

	Public Structure HDTEXTFILTER
		Public pszText As String
		Public cchTextMax As Integer
	End Structure

	Public Structure LVITEM
		Public mask As Tech.Win32.W32_LVIF
		Public iItem As Integer
		Public iSubItem As Integer
		Public state As UInteger
		Public stateMask As UInteger
		Public pszText As String
		Public cchTextMax As Integer
		Public iImage As Integer
		Public lParam As IntPtr
		Public iIndent As Integer
	End Structure

	''' <summary>
	''' Embeds NMHDR first, which lets a notification pointer be read either as the plain header or
	''' as this larger record.
	''' </summary>
	Public Structure NMCUSTOMDRAW
		Public hdr As NMHDR
		Public dwDrawStage As Integer
		Public hdc As IntPtr
		Public rc As RECT
		Public dwItemSpec As IntPtr
		Public uItemState As Integer
		Public lItemlParam As IntPtr
	End Structure

	Public Structure NMHDR
		Public hwndFrom As IntPtr
		Public idFrom As IntPtr
		Public code As Integer
	End Structure

	Public Structure NMHEADER
		Public hdr As NMHDR
		Public iItem As Integer
		Public iButton As Integer
		Public pitem As IntPtr
	End Structure

	''' <summary>
	''' Starts with a whole NMCUSTOMDRAW, so list-view custom-draw data can be marshaled in a single
	''' step and nmcd.hdr.code read from it.
	''' </summary>
	Public Structure NMLVCUSTOMDRAW
		Public nmcd As NMCUSTOMDRAW
		Public clrText As Integer
		Public clrTextBk As Integer
		Public iSubItem As Integer
		Public dwItemType As UInteger
		Public clrFace As Integer
		Public iIconEffect As Integer
		Public iIconPhase As Integer
		Public iPartId As Integer
		Public iStateId As Integer
		Public rcText As RECT
		Public uAlign As UInteger
	End Structure

	Public Structure RECT
		Public left As Integer
		Public top As Integer
		Public right As Integer
		Public bottom As Integer
	End Structure

	''' <summary>
	''' All fields are Private, so code can only pass this record through marshaling and cannot read
	''' or set its members.
	''' </summary>
	Public Structure WINDOWPOS
		Private hwnd As IntPtr
		Private hwndInsertAfter As IntPtr
		Private x As Integer
		Private y As Integer
		Private cx As Integer
		Private cy As Integer
		Private flags As UInteger
	End Structure

End Namespace
