' Collects Win32 constants and structures for window classes, cursors, animation, GDI brushes and
' regions, alpha blending, custom draw, window creation, beeps and common-control message ranges.
' The enum values must equal the native constants because they are passed unchanged to the system.
Imports System
Imports System.Drawing
Imports System.Runtime.InteropServices

Namespace Win32

	''' <summary>
	''' These are bit flags that combine with Or, for example CS_HREDRAW Or CS_VREDRAW gives
	''' &amp;H3.
	''' </summary>
	Public Enum ClassStyles As Integer
		CS_VREDRAW = &H1

		CS_HREDRAW = &H2

		CS_DBLCLKS = &H8

		CS_OWNDC = &H20

		CS_CLASSDC = &H40

		CS_PARENTDC = &H80

		CS_NOCLOSE = &H200

		CS_SAVEBITS = &H800

		CS_BYTEALIGNCLIENT = &H1000

		CS_BYTEALIGNWINDOW = &H2000

		CS_GLOBALCLASS = &H4000

		CS_IME = &H10000

		CS_DROPSHADOW = &H20000
	End Enum

	''' <summary>
	''' These are identifiers of the predefined system cursors, typed UInt32 for use with
	''' LoadCursor.
	''' </summary>
	Public Enum Cursors As UInt32
		IDC_ARROW = 32512UI

		IDC_IBEAM = 32513UI

		IDC_WAIT = 32514UI

		IDC_CROSS = 32515UI

		IDC_UPARROW = 32516UI

		IDC_SIZE = 32640UI

		IDC_ICON = 32641UI

		IDC_SIZENWSE = 32642UI

		IDC_SIZENESW = 32643UI

		IDC_SIZEWE = 32644UI

		IDC_SIZENS = 32645UI

		IDC_SIZEALL = 32646UI

		IDC_NO = 32648UI

		IDC_HAND = 32649UI

		IDC_APPSTARTING = 32650UI

		IDC_HELP = 32651UI

	End Enum

	''' <summary>
	''' Flags for AnimateWindow that combine with Or. AW_HIDE or AW_ACTIVATE is added to a
	''' direction, AW_CENTER, AW_SLIDE or AW_BLEND.
	''' </summary>
	Public Enum AnimateFlags As Integer
		AW_HOR_POSITIVE = &H1

		AW_HOR_NEGATIVE = &H2

		AW_VER_POSITIVE = &H4

		AW_VER_NEGATIVE = &H8

		AW_CENTER = &H10

		AW_HIDE = &H10000

		AW_ACTIVATE = &H20000

		AW_SLIDE = &H40000

		AW_BLEND = &H80000
	End Enum

	Public Enum BackgroundMode As Integer
		TRANSPARENT = 1

		OPAQUE = 2

	End Enum

	Public Enum BrushStyles As Integer
		BS_SOLID = 0
		BS_NULL = 1
		''' <summary>
		''' This member is an alias that shares the value 1 with BS_NULL.
		''' </summary>
		BS_HOLLOW = BS_NULL
		BS_HATCHED = 2
		BS_PATTERN = 3
		BS_INDEXED = 4
		BS_DIBPATTERN = 5
		BS_DIBPATTERNPT = 6
		BS_PATTERN8X8 = 7
		BS_DIBPATTERN8X8 = 8
		BS_MONOPATTERN = 9

	End Enum

	Public Enum CombineFlags As Integer
		RGN_AND = 1

		RGN_OR = 2

		RGN_XOR = 3

		RGN_DIFF = 4

		RGN_COPY = 5

	End Enum

	''' <summary>
	''' Pack:=1 keeps the four Bytes contiguous with no padding, matching the native four-byte
	''' layout.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=1)> _
	Public Structure BLENDFUNCTION
		Public BlendOp As Byte
		Public BlendFlags As Byte
		Public SourceConstantAlpha As Byte
		Public AlphaFormat As Byte
	End Structure

	''' <summary>
	''' Goes in BLENDFUNCTION; AC_SRC_ALPHA is set in AlphaFormat when the source carries per-pixel
	''' alpha.
	''' </summary>
	Public Enum AlphaFlags As Byte
		AC_SRC_OVER = 0
		AC_SRC_ALPHA = 1
	End Enum

	Public Enum CustomDrawItemStateFlags As Integer
		CDIS_SELECTED = &H1
		CDIS_GRAYED = &H2
		CDIS_DISABLED = &H4
		CDIS_CHECKED = &H8
		CDIS_FOCUS = &H10
		CDIS_DEFAULT = &H20
		CDIS_HOT = &H40
		CDIS_MARKED = &H80
		CDIS_INDETERMINATE = &H100
	End Enum

	Public Enum CustomDrawDrawStateFlags As Integer
		CDDS_PREPAINT = &H1 ' Before the paint cycle begins
		CDDS_POSTPAINT = &H2 ' After graphics Is painted
		CDDS_PREERASE = &H3 ' Before the erase cycle begins
		CDDS_POSTERASE = &H4 ' After the erase Is complete
		''' <summary>
		''' Item stages are this bit combined with a base stage, for example CDDS_ITEMPREPAINT =
		''' &amp;H10000 Or &amp;H1 = &amp;H10001.
		''' </summary>
		CDDS_ITEM = &H10000 ' A primary drawstate for items (combined with following values)
		CDDS_ITEMPREPAINT = CDDS_ITEM Or CDDS_PREPAINT
		CDDS_ITEMPOSTPAINT = CDDS_ITEM Or CDDS_POSTPAINT
		CDDS_ITEMPREERASE = CDDS_ITEM Or CDDS_PREERASE
		CDDS_ITEMPOSTERASE = CDDS_ITEM Or CDDS_POSTERASE
		CDDS_SUBITEM = &H20000 ' A subItem being drawn (combined with following values)
	End Enum


	''' <summary>
	''' Field order, with cy before cx and y before x, follows the native CREATESTRUCT and must not
	''' be rearranged.
	''' </summary>
	<StructLayout(LayoutKind.Sequential)> _
	Public Structure CREATESTRUCT
		Public lpCreateParams As IntPtr
		Public hInstance As IntPtr
		Public hMenu As IntPtr
		Public hwndParent As IntPtr
		Public cy As Integer
		Public cx As Integer
		Public y As Integer
		Public x As Integer
		Public style As Integer
		Public lpszName As String
		Public lpszClass As String
		Public dwExStyle As Integer
	End Structure

	Friend Enum BeepTypes As Integer
		Simple = -1 ' beep
		Ok = 0
		IconHand = 16
		IconQuestion = 32
		IconExclamation = 48
		IconAsterisk = 64
	End Enum

	Public Enum BaseCodes As Integer
		LVM_FIRST = &H1000
		TV_FIRST = &H1100
		HDM_FIRST = &H1200
		TCM_FIRST = &H1300
		PGM_FIRST = &H1400
		ECM_FIRST = &H1500
		BCM_FIRST = &H1600
		CBM_FIRST = &H1700
		CCM_FIRST = &H2000
		NM_FIRST = &H0
		''' <summary>
		''' Notification codes lie below zero, so these bases subtract from NM_FIRST, giving −100
		''' and −300.
		''' </summary>
		LVN_FIRST = NM_FIRST - 100
		HDN_FIRST = NM_FIRST - 300
	End Enum

End Namespace
