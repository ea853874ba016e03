' Measures and draws text with the Win32 DrawText call, using the device context borrowed from a
' managed Graphics object. Both methods take the HDC, select a GDI font made from the Font, call
' DrawText, then restore the old font, delete the new one and release the HDC.
Namespace Win32
    Public Class Drawing
        Public Sub New()
        End Sub

        Public Shared Function GetTextSize(ByVal graphics As Graphics, _
            ByVal text As String, _
            ByVal font As Font _
            ) As System.Drawing.Size
            Dim hDc As IntPtr = graphics.GetHdc()
            Dim hFont As IntPtr = font.ToHfont()
            Dim hOldFont As IntPtr = Gdi32.SelectObject(hDc, hFont)
            ' textRect starts as an empty rectangle at the origin. The size returned is read back
            ' from it after DrawText, so the result depends on DrawText writing the measured
            ' bounds into it.
            Dim textRect As New RECT()
            textRect.left = 0
            textRect.right = 0
            textRect.top = 0
            textRect.bottom = 0

            User32.DrawText(hDc, text, text.Length, textRect, &H420)

            ' The previous font is selected again before DeleteObject, because a font that is
            ' still selected into a DC should not be deleted.
            Gdi32.SelectObject(hDc, hOldFont)
            Gdi32.DeleteObject(hFont)

            graphics.ReleaseHdc(hDc)

            Return New System.Drawing.Size(textRect.right - textRect.left, textRect.bottom - textRect.top)
        End Function

        Public Shared Sub DrawText(ByVal graphics As Graphics, _
            ByVal text As String, _
            ByVal font As Font, _
            ByVal rect As Rectangle _
            )
            Dim hDc As IntPtr = graphics.GetHdc()
            Dim hFont As IntPtr = font.ToHfont()
            Dim hOldFont As IntPtr = Gdi32.SelectObject(hDc, hFont)

            Gdi32.SetBkMode(hDc, BackgroundMode.TRANSPARENT)

            Dim winrect As New RECT()
            winrect.left = rect.Left
            winrect.top = rect.Top
            ' RECT holds edges, not a size: a Rectangle at (5, 5) sized 100 by 20 becomes left 5,
            ' right 105, bottom 25.
            winrect.right = winrect.left + rect.Width
            winrect.bottom = winrect.top + rect.Height

            User32.DrawText(hDc, text, text.Length, winrect, &H50020)

            Gdi32.SelectObject(hDc, hOldFont)
            Gdi32.DeleteObject(hFont)

            graphics.ReleaseHdc(hDc)

        End Sub
    End Class
End Namespace
