Namespace Drawing
    Partial Public Class DrawHelper
        ''' <summary>
        ''' Small drawing primitives that DrawHelper calls as Drawing2D.X. It is nested so that the
        ''' name hides System.Drawing.Drawing2D only inside DrawHelper.
        ''' </summary>
        Protected NotInheritable Class Drawing2D
            ''' <summary>
            ''' The private constructor means the class is used only through its Shared members and
            ''' is never instantiated.
            ''' </summary>
            Private Sub New()
            End Sub

            ''' <summary>
            ''' 画立体边框: 左、上两边用 light, 右、下两边用 dark。
            ''' </summary>
            Public Shared Sub Draw3DRect(ByVal g As Graphics, ByVal rect As Rectangle, ByVal light As Color, ByVal dark As Color)
                ' Both pens are disposed when the block ends, even if a DrawLine call throws.
                Using lightPen As New Pen(light), darkPen As New Pen(dark)
                    ' Right and Bottom are exclusive, so the -1 keeps each line on the last pixel
                    ' inside rect. For rect (0,0,10,5) the lines run at x 0..9 and y 0..4.
                    g.DrawLine(lightPen, rect.Left, rect.Top, rect.Right - 1, rect.Top)
                    g.DrawLine(lightPen, rect.Left, rect.Top, rect.Left, rect.Bottom - 1)
                    ' The dark lines are drawn after the light ones, so the top-right and
                    ' bottom-left corner pixels end up dark.
                    g.DrawLine(darkPen, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
                    g.DrawLine(darkPen, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
                End Using
            End Sub

            ''' <summary>
            ''' 在 rect 的中心画一个指向 direction 的实心三角箭头; XP 风格的箭头大一号。
            ''' </summary>
            Public Shared Sub DrawArrowGlyph(ByVal g As Graphics, ByVal style As VisualStyle, ByVal direction As ArrowDirections, ByVal rect As Rectangle, ByVal brush As Brush)
                ' half is half the height of the arrow's base: 3 pixels for XP and 2 otherwise.
                Dim half As Integer = If(style = VisualStyle.XP, 3, 2)
                Dim cx As Integer = rect.Left + rect.Width \ 2
                ' The centre is found by integer division, so for even widths it falls on the
                ' right or lower of the two middle pixels.
                Dim cy As Integer = rect.Top + rect.Height \ 2
                Dim points() As Point
                Select Case direction
                    Case ArrowDirections.Left
                        ' The base is vertical at cx + half\2 and the tip is at cx - half\2 - 1.
                        ' With XP (half = 3, half\2 = 1) and centre (10,10), the points are
                        ' (11,7), (11,13) and (8,10).
                        points = New Point() {New Point(cx + half \ 2, cy - half), New Point(cx + half \ 2, cy + half), New Point(cx - half \ 2 - 1, cy)}
                    Case ArrowDirections.Right
                        points = New Point() {New Point(cx - half \ 2, cy - half), New Point(cx - half \ 2, cy + half), New Point(cx + half \ 2 + 1, cy)}
                    Case ArrowDirections.Up
                        points = New Point() {New Point(cx - half, cy + half \ 2), New Point(cx + half, cy + half \ 2), New Point(cx, cy - half \ 2 - 1)}
                    Case Else
                        ' Case Else covers Down and any other value: the base is above the centre
                        ' and the tip points downward.
                        points = New Point() {New Point(cx - half, cy - half \ 2), New Point(cx + half, cy - half \ 2), New Point(cx, cy + half \ 2 + 1)}
                End Select
                g.FillPolygon(brush, points)
            End Sub
        End Class
    End Class
End Namespace
