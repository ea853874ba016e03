' Converts Size, SizeF, Point and menu Shortcut values to and from text. Size and Point go through
' shared converters kept in fields, while SizeF creates a new converter on each call. Shortcut
' text is parsed with Enum.Parse. Shortcut formatting either builds a modifier-plus-digit string
' itself or defers to the Keys type converter.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Namespace Drawing
Public Class ConvertHelper
    Protected Shared sc As New SizeConverter()
    Protected Shared pc As New PointConverter()
    ''' <summary>
    ''' Target type passed to ConvertTo so that the converters produce text; the same Type instance
    ''' serves all the ToString-style methods.
    ''' </summary>
    Protected Shared stringType As Type = Type.[GetType]("System.String")
    ''' <summary>
    ''' 将Size值转换为String
    ''' </summary>
    ''' <param name="size">Size值</param>
    ''' <returns>String值</returns>
    Public Shared Function SizeToString(ByVal size As Size) As String
        ' Formats with the current culture's list separator, so Size(10, 20) becomes "10, 20"
        ' where that separator is a comma; StringToSize reads the same format back.
        Return DirectCast(sc.ConvertTo(size, stringType), String)
    End Function

    ''' <summary>
    ''' 将SizeF值转换为String值
    ''' </summary>
    ''' <param name="size">SizeF值</param>
    ''' <returns>String值</returns>
    Public Shared Function SizeFToString(ByVal size As SizeF) As String
        Return DirectCast(New SizeFConverter().ConvertTo(size, stringType), String)
    End Function

    ''' <summary>
    ''' 将String值转换为Size值
    ''' </summary>
    ''' <param name="str">String值</param>
    ''' <returns>Size值</returns>
    Public Shared Function StringToSize(ByVal str As String) As Size
        ' Parsing uses the current culture, so text written under a different list separator may
        ' not convert back.
        Return DirectCast(sc.ConvertFrom(str), Size)
    End Function

    ''' <summary>
    ''' 将String值转换为SizeF值
    ''' </summary>
    ''' <param name="str">String值</param>
    ''' <returns>SizeF值</returns>
    Public Shared Function StringToSizeF(ByVal str As String) As SizeF
        Return DirectCast(New SizeFConverter().ConvertFrom(str), SizeF)
    End Function

    ''' <summary>
    ''' 将Point值转换为String值
    ''' </summary>
    ''' <param name="point">Point值</param>
    ''' <returns>String值</returns>
    Public Shared Function PointToString(ByVal point As Point) As String
        Return DirectCast(pc.ConvertTo(point, stringType), String)
    End Function

    ''' <summary>
    ''' 将String值转换为Point值
    ''' </summary>
    ''' <param name="str">String值</param>
    ''' <returns>Point值</returns>
    Public Shared Function StringToPoint(ByVal str As String) As Point
        Return DirectCast(pc.ConvertFrom(str), Point)
    End Function

    ''' <summary>
    ''' 将String值转换为Shortcut值
    ''' </summary>
    ''' <param name="value">String值</param>
    ''' <returns>Shortcut值</returns>
    Public Shared Function StringToShortcut(ByVal value As String) As Shortcut
        ' An empty string maps to Shortcut.None without parsing; otherwise the name is matched
        ' case-insensitively, and a name that is not a Shortcut member makes Enum.Parse throw.
        If value.Length > 0 Then
            Return DirectCast([Enum].Parse(GetType(Shortcut), value, True), Shortcut)
        Else
            Return Shortcut.None
        End If
    End Function

    ''' <summary>
    ''' 将Shortcut值转换为String
    ''' </summary>
    ''' <param name="value">Shortcut值</param>
    ''' <returns>String值</returns>
    Public Shared Function ShortcutToString(ByVal value As Shortcut) As String
        ' The low 16 bits hold the key code; for digit keys that code equals the character code of
        ' the digit, so it is turned straight into its character.
        Dim key As Char = ChrW(CInt(value) And &HFFFF)
        If "0"c <= key AndAlso key <= "9"c Then
            ' for 0x30-0x39 ('0'-'9')
            Dim ret As String = ""
            ' The high word carries the modifier flags: bit 16 Shift, bit 17 Ctrl, bit 18 Alt,
            ' appended in that order. For example, low word 0x35 with bits 16 and 17 set yields
            ' "Shift+Ctrl+5".
            Dim hiword As Integer = CInt(value) And &HFFFF0000
            If (hiword And (1 << 16)) <> 0 Then
                ' Shift
                ret += "Shift+"
            End If
            If (hiword And (1 << 17)) <> 0 Then
                ' Ctrl
                ret += "Ctrl+"
            End If
            If (hiword And (1 << 18)) <> 0 Then
                ' Alt
                ret += "Alt+"
            End If
            ret += key
            Return ret
        Else
            ' Every non-digit shortcut is cast to Keys and formatted by the Keys type converter.
            Return TypeDescriptor.GetConverter(GetType(Keys)).ConvertToString(CType(value, Keys))
        End If
    End Function

End Class

End Namespace
