Imports System.Runtime.InteropServices
Namespace Win32
''' <summary>
''' Thin Shared entry points into user32.dll, in the manner of Gdi32. A DC from GetDC must be given
''' back with ReleaseDC on the same window handle.
''' </summary>
Public Class User32

    ''' <summary>
    ''' 取得窗口(IntPtr.Zero 为整个屏幕)的设备上下文
    ''' </summary>
    <DllImport("User32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' 释放由 GetDC 取得的设备上下文
    ''' </summary>
    <DllImport("User32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' 在矩形中绘制文字; DT_CALCRECT 时只把所需大小写回 rect
    ''' </summary>
    <DllImport("User32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function DrawText(ByVal hDC As IntPtr, ByVal lpString As String, ByVal nCount As Integer, ByRef rect As RECT, ByVal uFormat As DrawTextFormatFlags) As Integer
    End Function

    ''' <summary>
    ''' 更新分层窗口的位置、大小、形状和内容
    ''' </summary>
    <DllImport("User32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function UpdateLayeredWindow(ByVal hWnd As IntPtr, ByVal hdcDst As IntPtr, ByRef pptDst As POINT, ByRef psize As SIZE, ByVal hdcSrc As IntPtr, ByRef pprSrc As POINT, ByVal crKey As Integer, ByRef pblend As BLENDFUNCTION, ByVal dwFlags As Integer) As Boolean
    End Function
End Class

End Namespace
