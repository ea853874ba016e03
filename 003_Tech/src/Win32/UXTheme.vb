' Declares two UxTheme.dll functions: one reports whether the application is themed, the other the
' current theme's file, color and size names.
Imports System
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Imaging

Namespace Win32
Public Class UxTheme
#Region "DllImport"
    ''' <summary>
    ''' Fills the three caller-supplied StringBuilders, each limited by the character count after
    ''' it.
    ''' </summary>
    Declare Unicode Function GetCurrentThemeName Lib "UxTheme.dll" (ByVal pszThemeFileName As StringBuilder, _
        ByVal dwMaxNameChars As Integer, ByVal pszColorBuff As StringBuilder, ByVal cchMaxColorChars As Integer, _
        ByVal pszSizeBuff As StringBuilder, ByVal cchMaxSizeChars As Integer) As Integer
    Declare Function IsAppThemed Lib "UxTheme.dll" () As Boolean

#End Region
End Class

End Namespace
