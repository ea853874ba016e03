Imports System.Runtime.InteropServices

Namespace Win32

	''' <summary>
	''' Edges, not a size: right and bottom are exclusive.
	''' </summary>
	<StructLayout(LayoutKind.Sequential)> _
	Public Structure RECT
		''' <summary>
		''' The fields must stay in the order left, top, right, bottom, because sequential layout
		''' marshals them in declaration order.
		''' </summary>
		Public left As Integer
		Public top As Integer
		Public right As Integer
		Public bottom As Integer
	End Structure

	<StructLayout(LayoutKind.Sequential)> _
	Public Structure POINT
		''' <summary>
		''' POINT has two 32-bit coordinates, matching the layout user32 expects.
		''' </summary>
		Public x As Integer
		Public y As Integer
	End Structure

	<StructLayout(LayoutKind.Sequential)> _
	Public Structure SIZE
		''' <summary>
		''' cx is the width and cy is the height.
		''' </summary>
		Public cx As Integer
		Public cy As Integer
	End Structure

	<StructLayout(LayoutKind.Sequential)> _
	Public Structure LOGBRUSH
		''' <summary>
		''' LOGBRUSH fields are unsigned, and sequential layout keeps the order style, colour,
		''' hatch.
		''' </summary>
		Public lbStyle As UInteger
		Public lbColor As UInteger
		Public lbHatch As UInteger
	End Structure

	''' <summary>
	''' These are bit flags combined with Or. DT_TOP and DT_LEFT are zero, so they are the defaults
	''' and cannot be detected with And.
	''' </summary>
	Public Enum DrawTextFormatFlags As Integer
		DT_TOP = &H0
		DT_LEFT = &H0
		DT_CENTER = &H1
		DT_RIGHT = &H2
		DT_VCENTER = &H4
		DT_BOTTOM = &H8
		DT_WORDBREAK = &H10
		DT_SINGLELINE = &H20
		DT_EXPANDTABS = &H40
		DT_TABSTOP = &H80
		DT_NOCLIP = &H100
		DT_EXTERNALLEADING = &H200
		DT_CALCRECT = &H400
		DT_NOPREFIX = &H800
		DT_INTERNAL = &H1000
		DT_EDITCONTROL = &H2000
		DT_PATH_ELLIPSIS = &H4000
		DT_END_ELLIPSIS = &H8000
		DT_MODIFYSTRING = &H10000
		DT_RTLREADING = &H20000
		DT_WORD_ELLIPSIS = &H40000
	End Enum

	Public Enum W32_HDI As Integer
		HDI_WIDTH = &H1
		''' <summary>
		''' HDI_HEIGHT has the same value as HDI_WIDTH, so the two bits cannot be told apart.
		''' </summary>
		HDI_HEIGHT = HDI_WIDTH
		HDI_TEXT = &H2
		HDI_FORMAT = &H4
		HDI_LPARAM = &H8
		HDI_BITMAP = &H10
		HDI_IMAGE = &H20
		HDI_DI_SETITEM = &H40
		HDI_ORDER = &H80
		HDI_FILTER = &H100
	End Enum

	Public Enum W32_HDF As Integer
		HDF_LEFT = &H0
		HDF_RIGHT = &H1
		HDF_CENTER = &H2
		''' <summary>
		''' HDF_JUSTIFYMASK covers the two low bits, so format And HDF_JUSTIFYMASK yields HDF_LEFT,
		''' HDF_RIGHT or HDF_CENTER.
		''' </summary>
		HDF_JUSTIFYMASK = &H3
		HDF_RTLREADING = &H4
		HDF_SORTDOWN = &H200
		HDF_SORTUP = &H400
		HDF_IMAGE = &H800
		HDF_BITMAP_ON_RIGHT = &H1000
		HDF_BITMAP = &H2000
		HDF_STRING = &H4000
		HDF_OWNERDRAW = &H8000
	End Enum

	Public Enum W32_LVIF As Integer
		''' <summary>
		''' The LVIF values are bit flags combined with Or to say which item fields are in use.
		''' </summary>
		LVIF_TEXT = &H1
		LVIF_IMAGE = &H2
		LVIF_PARAM = &H4
		LVIF_STATE = &H8
		LVIF_INDENT = &H10
		LVIF_NORECOMPUTE = &H800
	End Enum

End Namespace
