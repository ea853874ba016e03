' Measures the size of text on a device context and draws text turned upside down. GetTextSizeF
' and GetTextRectangleF measure through GDI+ MeasureString. GetTextSize measures through GDI
' DrawText, with the font selected into the context. Each measuring routine borrows a device
' context in one of two ways and hands it back the same way: from the caller's Graphics with
' GetHdc and ReleaseHdc, or from the screen with GetDC(IntPtr.Zero) and ReleaseDC. Overloads that
' take no Graphics pass Nothing, and Nothing selects the screen context.
Namespace Drawing
    ''' <summary>
    ''' 文本的一些处理
    ''' </summary>
    Public Class Text
#Region "以下代码搞不清楚为什么在2端都行,但在Windows2003 Server以后的OS上,MeasureString()方法总是截断.(可能是与字体的关系)"
        ''' <summary>
        ''' Measures against the screen device context and uses the default centred, non-wrapping
        ''' format that GetTextRectangleF builds.
        ''' </summary>
        Public Shared Function GetTextSizeF(ByVal text As String, ByVal font As Font) As SizeF
            Return GetTextSizeF(Nothing, text, font)
        End Function

        ''' <summary>
        ''' Passing Nothing as the format makes GetTextRectangleF build its default format.
        ''' </summary>
        Public Shared Function GetTextSizeF(ByVal graphics As Graphics, ByVal text As String, ByVal font As Font) As SizeF
            Return GetTextRectangleF(graphics, text, font, Nothing).Size
        End Function

        Public Shared Function GetTextSizeF(ByVal graphics As Graphics, ByVal text As String, ByVal font As Font, ByVal format As StringFormat) As SizeF
            Return GetTextRectangleF(graphics, text, font, format).Size
        End Function

        Public Shared Function GetTextRectangleF(ByVal text As String, ByVal font As Font, ByVal format As StringFormat) As RectangleF
            Return GetTextRectangleF(Nothing, text, font, format)
        End Function

        ''' <summary>
        ''' The returned rectangle always starts at 0,0, so only its Size carries the measurement.
        ''' When no format is given, a default one is built: no wrapping, line limit, no clipping,
        ''' centred.
        ''' </summary>
        Public Shared Function GetTextRectangleF(ByVal graphics As Graphics, ByVal text As String, ByVal font As Font, ByVal format As StringFormat) As RectangleF
            Dim hdc As IntPtr = IntPtr.Zero
            Dim rc As RectangleF
            Dim g As Graphics
            Dim sz As SizeF
            Dim HaveFormat As Boolean

            HaveFormat = Not format Is Nothing
            If Not HaveFormat Then
                format = New StringFormat
                format.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
                ' With HotkeyPrefix.Show the ampersand is not measured as a character, so "&Open"
                ' measures like "Open".
                format.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Center
            End If

            If Not graphics Is Nothing Then
                hdc = graphics.GetHdc()
            Else
                hdc = Win32.User32.GetDC(IntPtr.Zero)
            End If
            rc = New RectangleF(0, 0, 1000, 1000)
            ' A new Graphics is built over the borrowed context because the caller's Graphics
            ' cannot be used for drawing or measuring while its GetHdc is outstanding.
            g = System.Drawing.Graphics.FromHdc(hdc)
            Try
                ' The layout has an origin only and no width, so no wrap width applies. The
                ' measured size replaces the 1000x1000 rectangle set above.
                sz = g.MeasureString(text, font, PointF.Empty, format)
                rc = New RectangleF(PointF.Empty, sz)
            Finally
                ' The temporary Graphics wraps the borrowed context, so it is disposed before the
                ' context is released.
                If Not g Is Nothing Then g.Dispose()
            End Try
            If Not graphics Is Nothing Then
                graphics.ReleaseHdc(hdc)
            Else
                Win32.User32.ReleaseDC(IntPtr.Zero, hdc)
            End If

            Return rc
        End Function
#End Region

        Public Shared Function GetTextSize(ByVal text As String, ByVal font As Font) As Size
            Return GetTextSize(Nothing, text, font)
        End Function

        ''' <summary>
        ''' rc starts as an empty rectangle at the origin, and the size is read from it after
        ''' DrawText as right minus left and bottom minus top. For example, right 42 and bottom 13
        ''' give 42x13.
        ''' </summary>
        Public Shared Function GetTextSize(ByVal graphics As Graphics, ByVal text As String, ByVal font As Font) As Size
            Dim hdc As IntPtr = IntPtr.Zero
            Dim hFont As IntPtr, hOldFont As IntPtr
            Dim rc As Win32.RECT

            If Not graphics Is Nothing Then
                hdc = graphics.GetHdc()
            Else
                hdc = Win32.User32.GetDC(IntPtr.Zero)
            End If
            Try
                hFont = font.ToHfont()
                ' The previous font is kept so it can be selected back in Finally before the HFONT
                ' is deleted, because GDI objects must not be deleted while selected into a
                ' context.
                hOldFont = Win32.Gdi32.SelectObject(hdc, hFont)
                rc = New Win32.RECT()
                rc.left = 0
                rc.right = 0
                rc.top = 0
                rc.bottom = 0
                ' A Nothing text or font throws, after the font and the DC are released.
                Win32.User32.DrawText(hdc, text, text.Length, rc, 1056)
            Finally
                Win32.Gdi32.SelectObject(hdc, hOldFont)
                Win32.Gdi32.DeleteObject(hFont)
                If Not graphics Is Nothing Then
                    graphics.ReleaseHdc(hdc)
                Else
                    Win32.User32.ReleaseDC(IntPtr.Zero, hdc)
                End If
            End Try

            Return New Size(rc.right - rc.left, rc.bottom - rc.top)
        End Function

        ''' <summary>
        ''' Works like the two-argument form but starts from the caller's bounds and flags. The
        ''' measured extents come back only through the returned Size, not through rc.
        ''' </summary>
        <CLSCompliant(False)> _
        Public Shared Function GetTextSize(ByVal graphics As Graphics, ByVal text As String, ByVal font As Font, ByRef rc As Rectangle, ByVal drawFlags As Win32.DrawTextFormatFlags) As Size
            Dim hdc As IntPtr = IntPtr.Zero
            Dim hFont As IntPtr, hOldFont As IntPtr
            Dim prc As Win32.RECT

            If Not graphics Is Nothing Then
                hdc = graphics.GetHdc()
            Else
                hdc = Win32.User32.GetDC(IntPtr.Zero)
            End If
            Try
                hFont = font.ToHfont()
                hOldFont = Win32.Gdi32.SelectObject(hdc, hFont)
                prc = New Win32.RECT()
                ' Rectangle.Right and Bottom already include the width and height. For example,
                ' (10,20) with size 100x30 becomes left 10, top 20, right 110, bottom 50.
                prc.left = rc.Left
                prc.right = rc.Right
                prc.top = rc.Top
                prc.bottom = rc.Bottom
                Win32.User32.DrawText(hdc, text, text.Length, prc, drawFlags)
            Finally
                Win32.Gdi32.SelectObject(hdc, hOldFont)
                Win32.Gdi32.DeleteObject(hFont)
                If Not graphics Is Nothing Then
                    graphics.ReleaseHdc(hdc)
                Else
                    Win32.User32.ReleaseDC(IntPtr.Zero, hdc)
                End If
            End Try

            ' If DrawText leaves the edges unchanged, this returns the rectangle's own size.
            Return New Size(prc.right - prc.left, prc.bottom - prc.top)
        End Function

        ''' <summary>
        ''' Turns the text 180 degrees about the centre of drawRect, so it lands in the same box
        ''' upside down. The rotation applies to points first and the translation second, so (x,y)
        ''' maps to (2L+W-x, 2T+H-y). For example, with rect (10,20,100,30) the top-left corner
        ''' (10,20) maps to (110,50), the bottom-right corner.
        ''' </summary>
        Public Shared Sub DrawReverseString(ByVal g As Graphics, ByVal drawText As String, ByVal drawFont As Font, ByVal drawRect As Rectangle, ByVal drawBrush As Brush, ByVal drawFormat As StringFormat)
            ' The container saves the caller's transform, and EndContainer restores it after
            ' drawing.
            Dim backState As Drawing2D.GraphicsContainer = g.BeginContainer()
            g.TranslateTransform(drawRect.Left * 2 + drawRect.Width, (drawRect.Top * 2 + drawRect.Height))
            g.RotateTransform(180)
            g.DrawString(drawText, drawFont, drawBrush, drawRect, drawFormat)
            g.EndContainer(backState)
        End Sub
    End Class
End Namespace
