' Paints the chrome of toolbar and menu style controls with GDI+ and raw GDI: grips, button and
' chevron backgrounds, state-dependent icons and text, separators, drop shadows, drag insertion
' markers, XOR drag frames, corner-notched panel outlines and layered-window updates. Most
' painting methods branch first on VisualStyle and then on DrawItemState. The higher-level ones
' call the lower ones here, such as DrawButtonCommand calling DrawPlainRaised, or DrawBackground
' and DrawChevronCommand calling CreateBoardDistorPath. Shared state lives in Shared fields: the
' cached shadow bitmap and its size, the cached halftone brush handle and the SupportsLayered
' flag. Pens and brushes created inside a method are disposed there, while images from the public
' Create methods and every returned path belong to the caller.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Namespace Drawing
    Public Class DrawHelper

#Region "常量设置"
        ''' <summary>
        ''' Width in pixels of every shadow strip and corner square the shadow methods paint, and
        ''' the width of the cached corner bitmap. In the Rectangle overload of DrawShadowHorizontal
        ''' it is also the height of the band under the rectangle.
        ''' </summary>
        Protected Const shadowGap As Integer = 4
        ''' <summary>
        ''' Used only by the four-integer DrawShadowHorizontal, where it lifts the start of the left
        ''' corner gradient above the top edge so the fade begins before the painted area.
        ''' </summary>
        Protected Const shadowYOffset As Integer = 4
#End Region

#Region "画移动手柄"
        ''' <summary>
        ''' Grip marks are placed from the Graphics origin plus extraBorder rather than from
        ''' drawRect.Location, so drawRect supplies only the size and the origin must already sit at
        ''' the grip. Horizontal lays the marks down a column and Vertical across a row. Plain style
        ''' draws no marks and frames the whole drawRect instead.
        ''' </summary>
        Public Shared Sub DrawMoveGrip(ByVal g As Graphics, ByVal style As VisualStyle, ByVal direction As Direction, _
        ByVal drawRect As Rectangle, ByVal baseColor As Color)
            ' Three-pixel margin: marks start this far in and the run stops this far before the
            ' far edge.
            Dim extraBorder As Integer = 3

            Dim maxDraw As Integer
            ' Length of the run along the grip axis. Example: a horizontal grip 20 pixels high
            ' gives maxDraw 17, so the XP loop places dots at 3, 7, 11 and 15, and the IDE loop
            ' draws lines at 3, 5, ..., 15 (seven lines).
            If (direction = direction.Horizontal) Then
                maxDraw = drawRect.Height - extraBorder
            Else
                maxDraw = drawRect.Width - extraBorder
            End If


            Select Case style
                Case VisualStyle.XP
                    Dim drawPos As Integer = extraBorder
                    While (drawPos < maxDraw)
                        ' Create the brushes to be used during drawing
                        Using darkBrush As New SolidBrush(ColorHelper.CalculateColor(baseColor, Color.Black, 200))
                            Using lightBrush As New SolidBrush(ControlPaint.LightLight(baseColor))

                                If (direction = direction.Horizontal) Then
                                    ' Each mark is a light 3x3 ellipse shifted one pixel right and
                                    ' down, then a dark one at the mark position on top of it, so
                                    ' the light one shows only as a highlight edge. Swapping the
                                    ' two calls would hide the highlight.
                                    g.FillEllipse(lightBrush, extraBorder, drawPos + 1, 3, 3)
                                    g.FillEllipse(darkBrush, extraBorder - 1, drawPos, 3, 3)
                                Else
                                    g.FillEllipse(lightBrush, drawPos + 1, extraBorder, 3, 3)
                                    g.FillEllipse(darkBrush, drawPos, extraBorder - 1, 3, 3)
                                End If
                            End Using
                        End Using

                        ' The four-pixel pitch matches the four pixels that a dark dot and its
                        ' offset highlight cover together, so neighbouring marks touch but do not
                        ' overlap.
                        drawPos += 4
                    End While
                Case VisualStyle.IDE
                    ' Create the pens to be used during drawing
                    Using backPen As New Pen(baseColor)
                        Dim drawPos As Integer = extraBorder
                        While (drawPos < maxDraw)
                            If (direction = direction.Horizontal) Then
                                ' Lines fall on every second pixel, so base-colour lines alternate
                                ' with whatever background is already painted between them.
                                g.DrawLine(backPen, New Point(extraBorder - 1, drawPos), New Point(extraBorder - _
                                 1 + drawRect.Width, drawPos))
                            Else
                                g.DrawLine(backPen, New Point(drawPos, extraBorder - 1), New Point(drawPos, _
                                extraBorder - 1 + drawRect.Width))
                            End If
                            drawPos += 2
                        End While
                    End Using
                Case VisualStyle.Plain
                    ' Frames the full drawRect through Drawing2D.Draw3DRect with black and a light
                    ' colour derived from baseColor by ColorHelper.CalculateColor.
                    Drawing2D.Draw3DRect(g, drawRect, ColorHelper.CalculateColor(Color.White, baseColor, 255), Color.Black)
            End Select
        End Sub
#End Region

#Region "创建阴影缓存图片"
        Protected Shared shadowHalf As Integer = 2
        ''' <summary>
        ''' Single shadow bitmap shared by every caller of GetShadowCache. Whenever a different size
        ''' is requested it is replaced, and the old bitmap is disposed.
        ''' </summary>
        Protected Shared shadowCache As Bitmap = Nothing
        ''' <summary>
        ''' Size of shadowCache, compared on each request to decide whether the bitmap must be
        ''' rebuilt.
        ''' </summary>
        Protected Shared shadowCacheWidth As Integer = 0
        Protected Shared shadowCacheHeight As Integer = 0

        ''' <summary>
        ''' Returns a width x height bitmap whose pixels are pure black, with an alpha that fades
        ''' out to the right and downward. The bitmap stays owned by this class and is disposed when
        ''' a request of another size arrives. Callers must therefore neither dispose it nor keep it
        ''' after asking for a different size. Requests that alternate between two sizes rebuild it
        ''' every time.
        ''' </summary>
        Protected Shared Function GetShadowCache(ByVal width As Integer, ByVal height As Integer) As Bitmap
            If (shadowCacheWidth <> width) OrElse (shadowCacheHeight <> height) OrElse (shadowCache Is Nothing) Then
                If (shadowCache IsNot Nothing) Then
                    shadowCache.Dispose()
                End If

                'Create a bitmap
                shadowCache = New Bitmap(width, height, PixelFormat.Format32bppArgb)

                Dim y, x As Integer
                ' Pixels are written straight into locked memory as 32-bit ARGB words instead of
                ' through SetPixel. WriteOnly is enough because every pixel is overwritten.
                Dim bm As BitmapData = shadowCache.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
                Dim pData As IntPtr = bm.Scan0
                For y = 0 To height - 1
                    ' Stride is in bytes, so dividing by 4 turns it into a row offset counted in
                    ' 32-bit pixels, and the write below multiplies back by 4. Example: width 4
                    ' gives stride 16, so row 2 starts at pixel 8, and pixel x=1 of that row is
                    ' written at byte offset 36.
                    Dim pRow As Integer = bm.Stride * y \ 4
                    ' Row opacity falls linearly from just under 64 at the top to near zero at the
                    ' bottom. Example: height 10 gives 640 \ 11 = 58 for y=0 and 64 \ 11 = 5 for
                    ' y=9.
                    Dim alpha1 As Integer = (64 * (height - y)) \ (height + 1)
                    For x = 0 To width - 1
                        ' The row value is faded again across the columns. Example: with alpha1 58
                        ' and width 4, x=0 gives 232 \ 5 = 46 and x=3 gives 58 \ 5 = 11. Both
                        ' factors stay below 64, so the result always fits in the alpha byte.
                        Dim alpha2 As Integer = (alpha1 * (width - x)) \ (width + 1)
                        ' Only the alpha byte is set and red, green and blue stay 0, so each pixel
                        ' is black at that opacity. Because alpha2 is below 64, shifting it by 24
                        ' bits never reaches the sign bit.
                        Marshal.WriteInt32(pData, (pRow + x) * 4, alpha2 << 24)
                    Next x
                Next y
                shadowCache.UnlockBits(bm)

                ' Stored after the pixels are written, so these two fields describe the bitmap
                ' that shadowCache now holds.
                shadowCacheWidth = width
                shadowCacheHeight = height
            End If
            Return shadowCache
        End Function

        ''' <summary>
        ''' Convenience overload. It silhouettes the image in a fixed opaque colour and treats only
        ''' fully transparent black pixels as background.
        ''' </summary>
        Public Shared Function CreateShadowImage(ByVal image As Image) As Image
            Dim shadowColor As Color = Color.FromArgb(154, 156, 146)
            Dim transparent As Color = Color.FromArgb(0, 0, 0, 0)

            Return CreateShadowImage(image, shadowColor, transparent)
        End Function

        ''' <summary>
        ''' Copies the image and paints every pixel whose colour differs from transparent with
        ''' shadowColor, giving a flat silhouette of the icon. The input must really be a Bitmap,
        ''' because it is cast with CType. The result is a new Bitmap that the caller must dispose,
        ''' as DrawCommandImage does.
        ''' </summary>
        Public Shared Function CreateShadowImage(ByVal image As Image, ByVal shadowColor As Color, ByVal transparent As Color) As Image
            Dim cache As New Bitmap(CType(image, Bitmap))

            For dx As Integer = 0 To image.Width - 1
                For dy As Integer = 0 To image.Height - 1
                    ' The comparison covers the whole colour, alpha included. A partly transparent
                    ' pixel therefore counts as foreground and becomes fully shadowColor.
                    If (cache.GetPixel(dx, dy) <> transparent) Then
                        cache.SetPixel(dx, dy, shadowColor)
                    End If
                Next
            Next
            Return cache
        End Function

        ''' <summary>
        ''' Faded copy that treats fully transparent black as the background key.
        ''' </summary>
        Public Shared Function CreateFadedImage(ByVal image As Image) As Image
            Dim transparent As Color = Color.FromArgb(0, 0, 0, 0)
            Return CreateFadedImage(image, transparent)
        End Function

        ''' <summary>
        ''' Takes the background key from the pixel at (dx, dy), so images with an opaque backdrop
        ''' colour can be faded too; dx and dy must lie inside the image for GetPixel. The temporary
        ''' copy is disposed on leaving the Using block. The two-argument overload first makes its
        ''' own new Bitmap from it, so the returned image does not depend on the disposed one.
        ''' </summary>
        Public Shared Function CreateFadedImage(ByVal image As Image, ByVal dx As Integer, ByVal dy As Integer) As Image
            Using cache As New Bitmap(image)
                Dim transparent As Color = cache.GetPixel(dx, dy)
                Return CreateFadedImage(cache, transparent)
            End Using
        End Function

        ''' <summary>
        ''' Lightens every non-key pixel channel by channel, copies key pixels unchanged, and
        ''' returns a new Bitmap that the caller owns.
        ''' </summary>
        Public Shared Function CreateFadedImage(ByVal image As Image, ByVal transparent As Color) As Image
            Dim cache As New Bitmap(CType(image, Bitmap))

            For dx As Integer = 0 To image.Width - 1
                For dy As Integer = 0 To image.Height - 1
                    Dim current As Color = cache.GetPixel(dx, dy)
                    If current <> transparent Then
                        ' Each channel c becomes c + 76 - ((c + 32) \ 64) * 19, which pulls dark
                        ' values up and leaves bright ones close to where they were, keeping every
                        ' result between 76 and 255. Examples: 0 becomes 76, 128 becomes 128 + 76
                        ' - 2 * 19 = 166, and 255 becomes 255 + 76 - 4 * 19 = 255. The
                        ' three-argument FromArgb sets alpha to 255, so semi-transparent source
                        ' pixels come out opaque.
                        Dim newColor As Color = Color.FromArgb(current.R + 76 - ((current.R + 32) \ 64) * 19, current.G + 76 - ((current.G + 32) \ 64) * 19, current.B + 76 - ((current.B + 32) \ 64) * 19)
                        cache.SetPixel(dx, dy, newColor)
                    End If
                Next
            Next
            Return cache
        End Function

        ''' <summary>
        ''' Uses the system highlight colour as the tint.
        ''' </summary>
        Public Shared Function CreateFocusedImage(ByVal image As Image) As Image
            Return CreateFocusedImage(image, SystemColors.Highlight)
        End Function

        ''' <summary>
        ''' Tints every pixel that is not fully transparent black by mixing highLight with its
        ''' colour through ColorHelper.CalculateColor at weight 100, and returns a new Bitmap that
        ''' the caller owns. Unlike the fade and shadow methods, the background key here is fixed
        ''' and cannot be chosen.
        ''' </summary>
        Public Shared Function CreateFocusedImage(ByVal image As Image, ByVal highLight As Color) As Image
            Dim cache As New Bitmap(CType(image, Bitmap))
            Dim transparent As Color = Color.FromArgb(0, 0, 0, 0)

            For dx As Integer = 0 To image.Width - 1
                For dy As Integer = 0 To image.Height - 1
                    Dim current As Color = cache.GetPixel(dx, dy)
                    If (current <> transparent) Then
                        Dim newColor As Color = ColorHelper.CalculateColor(highLight, current, 100)
                        cache.SetPixel(dx, dy, newColor)
                    End If
                Next
            Next
            Return cache
        End Function
#End Region

#Region "画旋转180度的文本"
        ''' <summary>
        ''' Draws text upside down inside the same rectangle. The rotation is applied first and the
        ''' translation after it, so a point (x, y) lands at (2*Left + Width - x, 2*Top + Height -
        ''' y). Example: for drawRect (10, 20, 30, 40), the top-left corner (10, 20) maps to (40,
        ''' 60), the bottom-right corner, so the rectangle maps onto itself. BeginContainer and
        ''' EndContainer restore the caller's transform afterwards.
        ''' </summary>
        Public Shared Sub DrawReverseString(ByVal g As Graphics, ByVal drawText As String, ByVal drawFont As Font, ByVal drawRect As Rectangle, ByVal drawBrush As Brush, ByVal drawFormat As StringFormat)
            Dim state As GraphicsContainer = g.BeginContainer()
            g.TranslateTransform(drawRect.Left * 2 + drawRect.Width, drawRect.Top * 2 + drawRect.Height)
            g.RotateTransform(180)
            g.DrawString(drawText, drawFont, drawBrush, drawRect, drawFormat)
            g.EndContainer(state)
        End Sub
#End Region

#Region "画2007效果的浮于窗体上的矩形边框"
        ''' <summary>
        ''' Raised one-pixel frame: light on the left and top, dark on the right and bottom. The end
        ''' points are inclusive, so the frame covers drawRect.Right and drawRect.Bottom.
        ''' DrawButtonCommand passes a rectangle already shrunk by one pixel so that the frame stays
        ''' inside the item.
        ''' </summary>
        Public Shared Sub DrawPlainRaised(ByVal g As Graphics, ByVal drawRect As Rectangle, ByVal baseColor As Color)
            Using lightPen As New Pen(ControlPaint.LightLight(baseColor))
                Using darkPen As New Pen(ControlPaint.DarkDark(baseColor))
                    g.DrawLine(lightPen, drawRect.Left, drawRect.Bottom, drawRect.Left, drawRect.Top)
                    g.DrawLine(lightPen, drawRect.Left, drawRect.Top, drawRect.Right, drawRect.Top)
                    g.DrawLine(darkPen, drawRect.Right, drawRect.Top, drawRect.Right, drawRect.Bottom)
                    g.DrawLine(darkPen, drawRect.Right, drawRect.Bottom, drawRect.Left, drawRect.Bottom)
                End Using
            End Using
        End Sub
#End Region

#Region "画2007效果的浮于窗体内的矩形边框"
        ''' <summary>
        ''' Same frame with the colours swapped, so the area looks pressed in. DrawButtonCommand
        ''' uses it for the Selected state of Plain buttons.
        ''' </summary>
        Public Shared Sub DrawPlainSunken(ByVal g As Graphics, ByVal drawRect As Rectangle, ByVal baseColor As Color)
            Using lightPen As New Pen(ControlPaint.LightLight(baseColor))
                Using darkPen As New Pen(ControlPaint.DarkDark(baseColor))
                    g.DrawLine(darkPen, drawRect.Left, drawRect.Bottom, drawRect.Left, drawRect.Top)
                    g.DrawLine(darkPen, drawRect.Left, drawRect.Top, drawRect.Right, drawRect.Top)
                    g.DrawLine(lightPen, drawRect.Right, drawRect.Top, drawRect.Right, drawRect.Bottom)
                    g.DrawLine(lightPen, drawRect.Right, drawRect.Bottom, drawRect.Left, drawRect.Bottom)
                End Using
            End Using
        End Sub
#End Region

#Region "仿VS200X画工具条数组组紧靠着的瞧不清的比如菜单条梆真J边框"

        ''' <summary>
        ''' Draws a three-pixel bevel. The outer ring is baseColor on top and left and darkDark on
        ''' right and bottom, the middle ring is lightLight then dark, and the inner ring is
        ''' baseColor all round. Lines stop at Right - 1 and Bottom - 1, so no pixel outside rect is
        ''' touched.
        ''' </summary>
        Public Shared Sub DrawPlainRaisedBorder(ByVal g As Graphics, ByVal rect As Rectangle, ByVal lightLight As Color, ByVal baseColor As Color, ByVal dark As Color, ByVal darkDark As Color)
            ' Rectangles of two pixels or less in either dimension are skipped, since the lines
            ' inset by up to three pixels would have no room.
            If rect.Width <= 2 OrElse rect.Height <= 2 Then
                Exit Sub
            End If
            Using pLightLight As New Pen(lightLight)
                Using pBaseColor As New Pen(baseColor)
                    Using pDark As New Pen(dark)
                        Using pDarkDark As New Pen(darkDark)
                            Dim left As Integer = rect.Left
                            Dim top As Integer = rect.Top
                            Dim right As Integer = rect.Right
                            Dim bottom As Integer = rect.Bottom
                            ' Top and left edges are drawn before the right and bottom ones. At
                            ' the bottom-left corner the dark bottom line therefore overwrites the
                            ' end of the left line, while the right edges start one row below the
                            ' top line.
                            g.DrawLine(pBaseColor, right - 1, top, left, top)
                            g.DrawLine(pLightLight, right - 2, top + 1, left + 1, top + 1)
                            g.DrawLine(pBaseColor, right - 3, top + 2, left + 2, top + 2)
                            g.DrawLine(pBaseColor, left, top, left, bottom - 1)
                            g.DrawLine(pLightLight, left + 1, top + 1, left + 1, bottom - 2)
                            g.DrawLine(pBaseColor, left + 2, top + 2, left + 2, bottom - 3)
                            g.DrawLine(pDarkDark, right - 1, top + 1, right - 1, bottom - 1)
                            g.DrawLine(pDark, right - 2, top + 2, right - 2, bottom - 2)
                            g.DrawLine(pBaseColor, right - 3, top + 3, right - 3, bottom - 3)
                            g.DrawLine(pDarkDark, right - 1, bottom - 1, left, bottom - 1)
                            g.DrawLine(pDark, right - 2, bottom - 2, left + 1, bottom - 2)
                            g.DrawLine(pBaseColor, right - 3, bottom - 3, left + 2, bottom - 3)
                        End Using
                    End Using
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Draws only the horizontal band of the raised bevel. With drawTop it draws the three top
        ''' rows (baseColor, lightLight, baseColor), otherwise the three bottom rows (darkDark,
        ''' dark, baseColor). The rows run the full width from left to Right - 1, without the corner
        ''' insets of the full bevel.
        ''' </summary>
        Public Shared Sub DrawPlainRaisedBorderTopOrBottom(ByVal g As Graphics, ByVal rect As Rectangle, ByVal lightLight As Color, ByVal baseColor As Color, ByVal dark As Color, ByVal darkDark As Color, ByVal drawTop As Boolean)
            If rect.Width <= 2 OrElse rect.Height <= 2 Then
                Exit Sub
            End If
            Using pLightLight As New Pen(lightLight)
                Using pBaseColor As New Pen(baseColor)
                    Using pDark As New Pen(dark)
                        Using pDarkDark As New Pen(darkDark)
                            Dim left As Integer = rect.Left
                            Dim top As Integer = rect.Top
                            Dim right As Integer = rect.Right
                            Dim bottom As Integer = rect.Bottom
                            If drawTop Then
                                g.DrawLine(pBaseColor, right - 1, top, left, top)
                                g.DrawLine(pLightLight, right - 1, top + 1, left, top + 1)
                                g.DrawLine(pBaseColor, right - 1, top + 2, left, top + 2)
                            Else
                                g.DrawLine(pDarkDark, right - 1, bottom - 1, left, bottom - 1)
                                g.DrawLine(pDark, right - 1, bottom - 2, left, bottom - 2)
                                g.DrawLine(pBaseColor, right - 1, bottom - 3, left, bottom - 3)
                            End If
                        End Using
                    End Using
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Sunken counterpart of the bevel. The outer ring is dark on top and left and lightLight
        ''' on right and bottom, the middle ring is darkDark then baseColor, and the inner ring is
        ''' baseColor, so the frame reads as pressed in.
        ''' </summary>
        Public Shared Sub DrawPlainSunkenBorder(ByVal g As Graphics, ByVal rect As Rectangle, ByVal lightLight As Color, ByVal baseColor As Color, ByVal dark As Color, ByVal darkDark As Color)
            If rect.Width <= 2 OrElse rect.Height <= 2 Then
                Exit Sub
            End If
            Using pLightLight As New Pen(lightLight)
                Using pBaseColor As New Pen(baseColor)
                    Using pDark As New Pen(dark)
                        Using pDarkDark As New Pen(darkDark)
                            Dim left As Integer = rect.Left
                            Dim top As Integer = rect.Top
                            Dim right As Integer = rect.Right
                            Dim bottom As Integer = rect.Bottom
                            g.DrawLine(pDark, right - 1, top, left, top)
                            g.DrawLine(pDarkDark, right - 2, top + 1, left + 1, top + 1)
                            g.DrawLine(pBaseColor, right - 3, top + 2, left + 2, top + 2)
                            g.DrawLine(pDark, left, top, left, bottom - 1)
                            g.DrawLine(pDarkDark, left + 1, top + 1, left + 1, bottom - 2)
                            g.DrawLine(pBaseColor, left + 2, top + 2, left + 2, bottom - 3)
                            g.DrawLine(pLightLight, right - 1, top + 1, right - 1, bottom - 1)
                            g.DrawLine(pBaseColor, right - 2, top + 2, right - 2, bottom - 2)
                            g.DrawLine(pBaseColor, right - 3, top + 3, right - 3, bottom - 3)
                            g.DrawLine(pLightLight, right - 1, bottom - 1, left, bottom - 1)
                            g.DrawLine(pBaseColor, right - 2, bottom - 2, left + 1, bottom - 2)
                            g.DrawLine(pBaseColor, right - 3, bottom - 3, left + 2, bottom - 3)
                        End Using
                    End Using
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Sunken band. The top rows are dark, darkDark and baseColor, and the bottom rows are
        ''' lightLight, baseColor and baseColor. The full-width rule and the size guard are the same
        ''' as for the raised band.
        ''' </summary>
        Public Shared Sub DrawPlainSunkenBorderTopOrBottom(ByVal g As Graphics, ByVal rect As Rectangle, ByVal lightLight As Color, ByVal baseColor As Color, ByVal dark As Color, ByVal darkDark As Color, ByVal drawTop As Boolean)
            If rect.Width <= 2 OrElse rect.Height <= 2 Then
                Exit Sub
            End If
            Using pLightLight As New Pen(lightLight)
                Using pBaseColor As New Pen(baseColor)
                    Using pDark As New Pen(dark)
                        Using pDarkDark As New Pen(darkDark)
                            Dim left As Integer = rect.Left
                            Dim top As Integer = rect.Top
                            Dim right As Integer = rect.Right
                            Dim bottom As Integer = rect.Bottom
                            If drawTop Then
                                g.DrawLine(pDark, right - 1, top, left, top)
                                g.DrawLine(pDarkDark, right - 1, top + 1, left, top + 1)
                                g.DrawLine(pBaseColor, right - 1, top + 2, left, top + 2)
                            Else
                                g.DrawLine(pLightLight, right - 1, bottom - 1, left, bottom - 1)
                                g.DrawLine(pBaseColor, right - 1, bottom - 2, left, bottom - 2)
                                g.DrawLine(pBaseColor, right - 1, bottom - 3, left, bottom - 3)
                            End If
                        End Using
                    End Using
                End Using
            End Using
        End Sub
#End Region

#Region "画背景"
        ''' <summary>
        ''' Fills a bar background. Styles other than XP get a flat fill of backColor. XP gets a
        ''' gradient from a much lighter tint to backColor, clipped to the corner-notched outline
        ''' from CreateBoardDistorPath with BoardDistorFlags.All, so the four corner pixels stay
        ''' unpainted.
        ''' </summary>
        Public Shared Sub DrawBackground(ByVal g As Graphics, ByVal style As VisualStyle, ByVal direction As Direction, _
            ByVal drawRect As Rectangle, ByVal backColor As Color)
            If style <> VisualStyle.XP Then
                Using brush As New SolidBrush(backColor)
                    g.FillRectangle(brush, drawRect)
                End Using
            Else
                ' A horizontal bar gets a vertical gradient and a vertical bar a horizontal one,
                ' so the shading runs across the bar's thickness. The LinearGradientBrush below
                ' throws ArgumentException if drawRect has zero width or height.
                Dim lgMode As LinearGradientMode = CType(IIf(direction = Direction.Horizontal, LinearGradientMode.Vertical, LinearGradientMode.Horizontal), LinearGradientMode)
                Using background As GraphicsPath = DrawHelper.CreateBoardDistorPath(BoardDistorFlags.All, drawRect)
                    Using lgb As New LinearGradientBrush(drawRect, ControlPaint.LightLight(backColor), backColor, lgMode)
                        g.FillPath(lgb, background)
                    End Using
                End Using
            End If
        End Sub
#End Region

#Region "绘画命令的背景及边框"
        ''' <summary>
        ''' Paints the background and border of one command item for one state. The item is shrunk
        ''' by one pixel in each direction because DrawRectangle covers Width + 1 by Height + 1
        ''' pixels. Example: a 24 x 22 item becomes a 23 x 21 rect whose outline lands on columns 0
        ''' to 23 and rows 0 to 21, inside the item. Plain always fills baseColor first; IDE and XP
        ''' draw nothing for states not named in their branch.
        ''' </summary>
        Public Shared Sub DrawButtonCommand(ByVal g As Graphics, ByVal style As VisualStyle, ByVal direction As Direction, _
            ByVal drawRect As Rectangle, ByVal state As DrawItemState, ByVal baseColor As Color, ByVal trackLight As Color, ByVal trackBorder As Color)
            Dim rect As Rectangle = New Rectangle(drawRect.Left, drawRect.Top, drawRect.Width - 1, drawRect.Height - 1)
            Select Case style
                Case VisualStyle.Plain
                    Using brush As New SolidBrush(baseColor)
                        g.FillRectangle(brush, rect)
                    End Using
                    Select Case state
                        Case DrawItemState.HotLight
                            ' HotLight raises the frame and Selected sinks it; any other state
                            ' keeps just the flat fill.
                            DrawPlainRaised(g, rect, baseColor)
                        Case DrawItemState.Selected
                            DrawPlainSunken(g, rect, baseColor)
                    End Select
                Case VisualStyle.IDE
                    Select Case state
                        Case DrawItemState.None
                            Using brush As New SolidBrush(baseColor)
                                g.FillRectangle(brush, rect)
                            End Using
                        Case DrawItemState.HotLight, DrawItemState.Selected
                            ' White goes down before trackLight, so a partly transparent highlight
                            ' blends over white rather than over whatever was painted earlier.
                            g.FillRectangle(Brushes.White, rect)
                            Using trackBrush As New SolidBrush(trackLight)
                                g.FillRectangle(trackBrush, rect)
                            End Using
                            ' The border is a darker shade of trackBorder, shared by HotLight and
                            ' Selected.
                            Using trackPen As New Pen(ControlPaint.Dark(trackBorder))
                                g.DrawRectangle(trackPen, rect)
                            End Using
                    End Select
                Case VisualStyle.XP
                    Dim lgMode As LinearGradientMode = CType(IIf(direction = Direction.Horizontal, LinearGradientMode.Vertical, LinearGradientMode.Horizontal), LinearGradientMode)
                    Select Case state
                        ' XP None leaves the area untouched, so any background painted earlier,
                        ' such as by DrawBackground, shows through.
                        Case DrawItemState.None
                            '不画任何视觉效果
                        Case DrawItemState.HotLight
                            g.FillRectangle(Brushes.White, rect)
                            ' HotLight runs from a very light tint of trackLight to a light tint
                            ' of trackBorder and uses a plain trackBorder outline. Selected below
                            ' uses stronger colours and a darker outline.
                            Using trackBrush As New LinearGradientBrush(rect, ControlPaint.LightLight(trackLight), ControlPaint.Light(trackBorder), lgMode)
                                g.FillRectangle(trackBrush, rect)
                            End Using
                            Using trackPen As New Pen(trackBorder)
                                g.DrawRectangle(trackPen, rect)
                            End Using
                        Case DrawItemState.Selected
                            g.FillRectangle(Brushes.White, rect)
                            Using trackBrush As New LinearGradientBrush(rect, ControlPaint.Light(trackLight), trackBorder, lgMode)
                                g.FillRectangle(trackBrush, rect)
                            End Using
                            Using trackPen As New Pen(ControlPaint.Dark(trackBorder))
                                g.DrawRectangle(trackPen, rect)
                            End Using
                    End Select
            End Select

        End Sub

#End Region

#Region "绘画折叠变向式菜单的上下箭头（用于折叠时）之背景及边框"
        ''' <summary>
        ''' Paints the overflow chevron button: first the background for the state, then an arrow
        ''' glyph on top in SystemColors.MenuText. XP fills the Direction-based outline from
        ''' CreateBoardDistorPath over the full drawRect. IDE and Plain fill the one-pixel-smaller
        ''' rect and add an outline only on HotLight. Selected draws no background for IDE and
        ''' Plain, leaving only the arrow.
        ''' </summary>
        Public Shared Sub DrawChevronCommand(ByVal g As Graphics, ByVal style As VisualStyle, ByVal direction As Direction, _
            ByVal drawRect As Rectangle, ByVal state As DrawItemState, ByVal baseColor As Color, ByVal trackLight As Color, _
            ByVal trackBorder As Color)
            Dim rect As Rectangle = New Rectangle(drawRect.Left, drawRect.Top, drawRect.Width - 1, drawRect.Height - 1)
            Select Case style
                Case VisualStyle.XP
                    Select Case state
                        Case DrawItemState.None
                            Using brush As New SolidBrush(baseColor)
                                Using background As GraphicsPath = DrawHelper.CreateBoardDistorPath(direction, drawRect)
                                    g.FillPath(brush, background)
                                End Using
                            End Using
                        Case DrawItemState.HotLight
                            Using trackBrush As New SolidBrush(trackLight)
                                Using background As GraphicsPath = DrawHelper.CreateBoardDistorPath(direction, drawRect)
                                    g.FillPath(trackBrush, background)
                                End Using
                            End Using
                        Case DrawItemState.Selected
                            ' Selected in XP mixes white with baseColor through
                            ' ColorHelper.CalculateColor at weight 100.
                            Using brush As New SolidBrush(ColorHelper.CalculateColor(Color.White, baseColor, 100))
                                Using background As GraphicsPath = DrawHelper.CreateBoardDistorPath(direction, drawRect)
                                    g.FillPath(brush, background)
                                End Using
                            End Using
                    End Select
                Case VisualStyle.IDE
                    Select Case state
                        Case DrawItemState.None
                            Using brush As New SolidBrush(baseColor)
                                g.FillRectangle(brush, rect)
                            End Using
                        Case DrawItemState.HotLight
                            g.FillRectangle(Brushes.White, rect)
                            Using trackBrush As New SolidBrush(trackLight)
                                g.FillRectangle(trackBrush, rect)
                            End Using
                            Using trackBorderPen As New Pen(ControlPaint.Dark(trackBorder))
                                g.DrawRectangle(trackBorderPen, rect)
                            End Using
                        Case DrawItemState.Selected
                    End Select
                Case VisualStyle.Plain
                    Select Case state
                        Case DrawItemState.None
                            Using brush As New SolidBrush(baseColor)
                                g.FillRectangle(brush, rect)
                            End Using
                        Case DrawItemState.HotLight
                            g.FillRectangle(Brushes.White, rect)
                            Using trackBrush As New SolidBrush(trackLight)
                                g.FillRectangle(trackBrush, rect)
                            End Using
                            Using trackBorderPen As New Pen(trackBorder)
                                g.DrawRectangle(trackBorderPen, rect)
                            End Using
                        Case DrawItemState.Selected
                    End Select
            End Select
            ' Horizontal bars always get a Right arrow. Vertical bars get Down in XP and Up in the
            ' other styles.
            Dim drawArrows As ArrowDirections = CType(IIf(direction = Direction.Horizontal, ArrowDirections.Right, IIf(style = VisualStyle.XP, ArrowDirections.Down, ArrowDirections.Up)), ArrowDirections) '折叠时2007的愿意是下箭头，这是它的视觉效果
            Using brush As New SolidBrush(SystemColors.MenuText)
                ' XP shifts the glyph 2 pixels along the bar: away from the left edge for
                ' horizontal bars and away from the top edge for vertical ones.
                Dim inset As Integer = CInt(IIf(style = VisualStyle.XP, 2, 0))
                ' Horizontal bars put the arrow in an 11-pixel strip at the bottom, vertical bars
                ' in a 9-pixel strip at the right. Example: a 14 x 24 horizontal XP chevron at the
                ' origin has a 13 x 23 rect with Bottom 23, so the arrow box is (2, 12, 13, 11).
                Dim drawArrowRect As Rectangle = New Rectangle(rect.Left + inset, rect.Bottom - 11, rect.Width, 11)
                If (direction = Direction.Vertical) Then
                    drawArrowRect = New Rectangle(rect.Left + rect.Width - 9, rect.Top + inset, 9, rect.Height)
                End If
                Drawing2D.DrawArrowGlyph(g, style, drawArrows, drawArrowRect, brush)
            End Using
        End Sub
#End Region

#Region "绘画命令的图像"
        '绘画命令的图像  
        Public Shared Sub DrawCommandImage(ByVal g As Graphics, ByVal style As VisualStyle, ByVal image As Image, ByVal drawRect As Rectangle, ByVal state As DrawItemState)
            ' Draws a command icon at its own size at drawRect's top-left, since DrawImageUnscaled
            ' ignores the rectangle's size. Disabled always goes through
            ' ControlPaint.DrawImageDisabled against the HighlightText colour. XP fades the
            ' resting icon and shows the original when hot or selected. IDE shows a shadow with
            ' the icon lifted up-left when hot, the original when selected, and the faded copy
            ' otherwise. Plain always shows the original. Temporary copies are disposed right
            ' after drawing.
            If state <> DrawItemState.Disabled Then
                Select Case style
                    Case VisualStyle.XP
                        If state <> DrawItemState.None Then
                            g.DrawImageUnscaled(image, drawRect)
                        Else
                            Using faded As Image = DrawHelper.CreateFadedImage(image)
                                g.DrawImageUnscaled(faded, drawRect)
                            End Using
                        End If
                    Case VisualStyle.IDE
                        If state = DrawItemState.HotLight Then
                            Using shadow As Image = DrawHelper.CreateShadowImage(image)
                                g.DrawImageUnscaled(shadow, drawRect)
                            End Using
                            ' The shadow sits at the item position and the original one pixel up
                            ' and left. The shadow then shows along the lower-right edges, and
                            ' drawing it first keeps it under the icon.
                            g.DrawImageUnscaled(image, drawRect.X - 1, drawRect.Y - 1)
                        Else
                            If state = DrawItemState.Selected Then
                                g.DrawImageUnscaled(image, drawRect)
                            Else
                                Using faded As Image = DrawHelper.CreateFadedImage(image)
                                    g.DrawImageUnscaled(faded, drawRect)
                                End Using
                            End If
                        End If
                    Case VisualStyle.Plain
                        g.DrawImageUnscaled(image, drawRect)
                End Select
            Else
                ControlPaint.DrawImageDisabled(g, image, drawRect.Left, drawRect.Top, SystemColors.HighlightText)
            End If
        End Sub
#End Region

#Region "绘画命令的文字"
        Public Shared Sub DrawCommandString(ByVal g As Graphics, ByVal style As VisualStyle, ByVal text As String, _
            ByVal font As Font, ByVal brush As Brush, ByVal rect As Rectangle, ByVal state As DrawItemState, _
            ByVal format As StringFormat)
            ' Rectangle is a value type, so shifting drawRect, including the two-pixel nudge for
            ' hot Plain text, never changes the caller's rect.
            Dim drawRect As Rectangle = rect
            If style = VisualStyle.Plain Then
                Select Case state
                    Case DrawItemState.HotLight
                        drawRect.X += 2
                        drawRect.Y += 2
                End Select
            End If
            If state <> DrawItemState.Disabled Then
                g.DrawString(text, font, brush, drawRect, format)
            Else
                ' The white highlight sits 1 pixel right and down; the grey text on the rectangle.
                drawRect.Offset(1, 1)
                ' The white pass comes first, so the grey pass on top covers all of it except the
                ' one-pixel offset edge, giving an etched look.
                g.DrawString(text, font, Brushes.White, drawRect, format)
                drawRect.Offset(-1, -1)

                Using disabledBrush As New SolidBrush(SystemColors.GrayText)
                    g.DrawString(text, font, disabledBrush, drawRect, format)
                End Using

            End If
        End Sub
#End Region

#Region "绘画分割符"
        ''' <summary>
        ''' Draws a separator between items. XP draws a darker line through the middle of drawRect,
        ''' horizontal when direction is Horizontal and vertical otherwise, with an optional lighter
        ''' line one pixel below or to the right. IDE and Plain instead draw along the left edge
        ''' when Horizontal and along the top edge otherwise, and Plain adds a light line next to
        ''' the dark one. The pen called darkDark uses ControlPaint.Dark.
        ''' </summary>
        Public Shared Sub DrawSeparatorCommand(ByVal g As Graphics, ByVal style As VisualStyle, ByVal direction As Direction, ByVal drawRect As Rectangle, ByVal baseColor As Color, ByVal shadow As Boolean)
            If style = VisualStyle.XP Then
                Using lightLight As New Pen(ControlPaint.LightLight(baseColor))
                    Using darkDark As New Pen(ControlPaint.Dark(baseColor))
                        If direction = direction.Horizontal Then
                            ' Example: drawRect (0, 0, 20, 8) puts the dark line on row 4 from x 0
                            ' to 19. With shadow, the light line is on row 5 from x 1 to 20, and a
                            ' short light cap joins rows 4 and 5 at x 20, one column past the dark
                            ' line's end.
                            g.DrawLine(darkDark, drawRect.Left, drawRect.Top + drawRect.Height \ 2, drawRect.Right - 1, drawRect.Top + drawRect.Height \ 2)
                            If shadow Then
                                g.DrawLine(lightLight, drawRect.Left + 1, drawRect.Top + drawRect.Height \ 2 + 1, drawRect.Right, drawRect.Top + drawRect.Height \ 2 + 1)
                                g.DrawLine(lightLight, drawRect.Right, drawRect.Top + drawRect.Height \ 2, drawRect.Right, drawRect.Top + drawRect.Height \ 2 + 1)
                            End If
                        Else
                            g.DrawLine(darkDark, drawRect.Left + drawRect.Width \ 2, drawRect.Top, drawRect.Left + drawRect.Width \ 2, drawRect.Bottom - 1)
                            If shadow Then
                                g.DrawLine(lightLight, drawRect.Left + drawRect.Width \ 2 + 1, drawRect.Top, drawRect.Left + drawRect.Width \ 2 + 1, drawRect.Bottom + 1)
                                g.DrawLine(lightLight, drawRect.Left + drawRect.Width \ 2, drawRect.Bottom + 1, drawRect.Left + drawRect.Width \ 2 + 1, drawRect.Bottom + 1)
                            End If
                        End If
                    End Using
                End Using
            ElseIf style = VisualStyle.IDE Then
                Using darkDark As New Pen(ControlPaint.Dark(baseColor))
                    If direction = direction.Horizontal Then
                        g.DrawLine(darkDark, drawRect.Left, drawRect.Top, drawRect.Left, drawRect.Bottom - 1)
                    Else
                        g.DrawLine(darkDark, drawRect.Left, drawRect.Top, drawRect.Right - 1, drawRect.Top)
                    End If
                End Using
            Else
                Using darkDark As New Pen(ControlPaint.Dark(baseColor))
                    Using lightLight As New Pen(ControlPaint.LightLight(baseColor))
                        If direction = direction.Horizontal Then
                            g.DrawLine(darkDark, drawRect.Left, drawRect.Top, drawRect.Left, drawRect.Bottom - 1)
                            g.DrawLine(lightLight, drawRect.Left + 1, drawRect.Top, drawRect.Left + 1, drawRect.Bottom - 1)
                        Else
                            g.DrawLine(darkDark, drawRect.Left, drawRect.Top, drawRect.Right - 1, drawRect.Top)
                            g.DrawLine(lightLight, drawRect.Left, drawRect.Top + 1, drawRect.Right - 1, drawRect.Top + 1)
                        End If
                    End Using
                End Using
            End If
        End Sub
#End Region

#Region "画菜单的阴影"

        ''' <summary>
        ''' Paints a horizontal drop-shadow strip in three parts: a fading left corner, a right
        ''' corner taken from the cached shadow bitmap, and a middle whose alpha falls from 48 at
        ''' the top to 0 at the bottom. op = Shadow.Right omits the left corner, and Shadow.Left
        ''' omits the right one. Without layered-window support, the whole area is instead filled
        ''' flat with a dark control colour.
        ''' </summary>
        Public Shared Sub DrawShadowHorizontal(ByVal g As Graphics, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer, ByVal op As Shadow)
            If SupportsLayered Then
                Dim shadowStartColor = System.Drawing.Color.FromArgb(64, 0, 0, 0)
                Dim shadowMiddleColor = System.Drawing.Color.FromArgb(48, 0, 0, 0)
                Dim shadowEndColor As Color = Color.FromArgb(0, 0, 0, 0)
                ' Each corner is drawn only when the remaining width can hold shadowGap pixels,
                ' and it then consumes that width so the middle fill starts after it. Example:
                ' left 100 and width 50 with both corners give a left corner at 100 to 103, a
                ' right corner at 146 to 149, and a middle from 104 for 42 pixels.
                If op <> Shadow.Right AndAlso width >= shadowGap Then
                    ' The gradient runs from shadowGap to the right and shadowYOffset above the
                    ' top-left, down to the bottom-left. The corner is therefore darkest at its
                    ' top right and fades towards its bottom left.
                    Using shadowSides As New LinearGradientBrush(New Point(left + shadowGap, top - shadowYOffset), New Point(left, top + height), shadowStartColor, shadowEndColor)
                        g.FillRectangle(shadowSides, left, top, shadowGap, height)
                        left += shadowGap
                        width -= shadowGap
                    End Using
                End If
                If op <> Shadow.Left AndAlso width >= shadowGap Then
                    Try
                        ' Any exception from building or drawing the cached corner is swallowed,
                        ' for example the ArgumentException that a zero height causes when the
                        ' Bitmap is created. The width is still reduced, so the corner is simply
                        ' left empty.
                        g.DrawImageUnscaled(DrawHelper.GetShadowCache(shadowGap, height), left + width - shadowGap, top)
                    Catch
                    End Try
                    width -= shadowGap

                End If
                ' Both gradient points share x = 9999, so the colour changes only with y.
                Using shadowMiddle As New LinearGradientBrush(New Point(9999, top), New Point(9999, top + height), shadowMiddleColor, shadowEndColor)
                    g.FillRectangle(shadowMiddle, left, top, width, height)
                End Using
            Else
                ' The fallback covers the same full area with a single opaque dark colour and no
                ' alpha shading.
                Using shadowPen As New SolidBrush(ControlPaint.Dark(SystemColors.Control))
                    g.FillRectangle(shadowPen, left, top, width, height)
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Paints a shadow outside drawRect. A shadowGap-wide strip starts at Right and covers Top
        ''' to Bottom inclusive. A shadowGap-tall band lies below Bottom, shifted right by
        ''' shadowGap, and is made of a left corner, a middle and a bottom-right corner. The locals
        ''' hold: rc40Top = Right, rc40Left = Bottom, rc40Right = Top, rc43Top and rc44Top = Left +
        ''' shadowGap, rc43Left = Bottom, rc44Lef = Width.
        ''' </summary>
        Public Shared Sub DrawShadowHorizontal(ByVal g As Graphics, ByVal drawRect As Rectangle)
            Dim shadowStartColor As Color = Color.FromArgb(64, 0, 0, 0)
            Dim shadowMiddleColor As Color = Color.FromArgb(48, 0, 0, 0)
            Dim shadowEndColor As Color = Color.FromArgb(0, 0, 0, 0)

            Dim rc40Top As Integer = drawRect.Right
            Dim rc40Left As Integer = drawRect.Bottom
            Dim rc40Right As Integer = drawRect.Top
            Dim rc43Top As Integer = drawRect.Left + shadowGap
            Dim rc43Left As Integer = drawRect.Bottom
            Dim rc44Top As Integer = drawRect.Left + shadowGap
            Dim rc44Lef As Integer = drawRect.Width
            Dim shadowHeight As Integer = shadowGap

            Dim shadowSidesB As Brush
            Dim shadowCorner As Brush
            Dim shadowBottomLeft As Brush
            Dim shadowBottomRight As Brush

            If SupportsLayered Then
                ' The side strip fades left to right from alpha 48, the two corner brushes fade
                ' diagonally from alpha 64, and the middle fades top to bottom. The 9999
                ' coordinates only fix the gradient axis.
                shadowSidesB = New LinearGradientBrush(New Point(rc40Top, 9999), New Point(rc40Top + shadowGap, 9999), shadowMiddleColor, shadowEndColor)
                shadowCorner = New LinearGradientBrush(New Point(rc43Top + shadowGap, rc43Left - shadowGap), New Point(rc43Top, rc43Left + shadowHeight), shadowStartColor, shadowEndColor)
                shadowBottomRight = New LinearGradientBrush(New Point(rc43Top + rc44Lef - shadowGap - 2, rc43Left - shadowGap - 2), New Point(rc43Top + rc44Lef, rc43Left + shadowHeight), shadowStartColor, shadowEndColor)
                shadowBottomLeft = New LinearGradientBrush(New Point(9999, rc43Left), New Point(9999, rc43Left + shadowHeight), shadowMiddleColor, shadowEndColor)
            Else
                shadowSidesB = New SolidBrush(SystemColors.ControlDark)
                ' All four variables share one SolidBrush here, which is why the cleanup below
                ' disposes only shadowSidesB in this case.
                shadowCorner = shadowSidesB
                shadowBottomLeft = shadowSidesB
                shadowBottomRight = shadowSidesB
            End If

            ' Draw default-area  
            g.FillRectangle(shadowSidesB, New Rectangle(rc40Top, rc40Right, shadowGap, rc40Left - rc40Right + 1))
            ' Example: drawRect (10, 20, 100, 50) gives the side strip (110, 20, 4, 51), the
            ' corner (14, 70, 4, 4), the bottom-right square (110, 70, 4, 4) and the middle (18,
            ' 70, 92, 4). The band thus runs from x 14 to 113 and meets the side strip.
            g.FillRectangle(shadowCorner, rc43Top, rc43Left, shadowGap, shadowHeight)
            g.FillRectangle(shadowBottomRight, rc43Top + rc44Lef - shadowGap, rc43Left, shadowGap, shadowHeight)
            g.FillRectangle(shadowBottomLeft, rc43Top + shadowGap, rc43Left, rc44Lef - 2 * shadowGap, shadowHeight)
            If SupportsLayered Then
                shadowSidesB.Dispose()
                shadowCorner.Dispose()
                shadowBottomLeft.Dispose()
                shadowBottomRight.Dispose()
            Else
                shadowSidesB.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Paints a vertical drop-shadow strip: a shadowGap square corner at the top with a
        ''' diagonal fade, then the rest fading from alpha 48 at the left to 0 at the right. Both
        ''' fills, and the flat fallback, cover height + 1 rows. Example: top 10 and height 30 give
        ''' the corner on rows 10 to 13 and the strip from row 14 for 27 rows, ending at row 40.
        ''' </summary>
        Public Shared Sub DrawShadowVertical(ByVal g As Graphics, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
            If SupportsLayered Then
                Dim shadowStartColor = System.Drawing.Color.FromArgb(64, 0, 0, 0)
                Dim shadowMiddleColor = System.Drawing.Color.FromArgb(48, 0, 0, 0)
                Dim shadowEndColor As Color = Color.FromArgb(0, 0, 0, 0)
                If height >= shadowGap Then
                    Using shadowCorner As New LinearGradientBrush(New Point(left - shadowGap, top + shadowGap), New Point(left + shadowGap, top), shadowStartColor, shadowEndColor)
                        g.FillRectangle(shadowCorner, left, top, shadowGap, shadowGap)
                        top += shadowGap
                        height -= shadowGap
                    End Using
                End If
                ' The gradient spans exactly width pixels starting at left. y is fixed at 0, so
                ' the colour varies only horizontally.
                Using shadowMiddle As New LinearGradientBrush(New Point(left, 0), New Point(left + width, 0), shadowMiddleColor, shadowEndColor)
                    g.FillRectangle(shadowMiddle, left, top, width, height + 1)
                End Using
            Else
                Using pShadow As New SolidBrush(ControlPaint.Dark(SystemColors.Control))
                    g.FillRectangle(pShadow, left, top, width, height + 1)
                End Using
            End If
        End Sub
#End Region

#Region "重排序的时候画出插入点光标"
        ''' <summary>
        ''' Draws the insertion marker in black for a position that is already known.
        ''' </summary>
        Public Shared Sub DrawDragIndexCursor(ByVal g As Graphics, ByVal rc As Rectangle, ByVal dir As Direction, ByVal pp As PlacedPosition)
            Using brush As Brush = New SolidBrush(Color.Black)
                DrawDragIndexCursor(g, brush, rc, dir, pp)
            End Using
        End Sub

        ''' <summary>
        ''' Draws a drop-position marker for reordering: two small arrowheads at the ends of a
        ''' two-pixel line along one edge of rc. With Horizontal, Front marks the top edge and Back
        ''' the bottom edge. With Vertical, Front marks the left side and Back the right side.
        ''' PlacedPosition.None draws nothing. The line pen is built from the given brush, so
        ''' whatever brush type is passed applies to both the arrows and the line.
        ''' </summary>
        Public Shared Sub DrawDragIndexCursor(ByVal g As Graphics, ByVal brush As Brush, ByVal rc As Rectangle, ByVal dir As Direction, ByVal pp As PlacedPosition)
            Dim startArrow As PointF() = New PointF(3) {}
            Dim endArrow As PointF() = New PointF(3) {}
            Dim line As PointF() = New PointF(1) {}
            If dir = Direction.Horizontal Then
                Select Case pp
                    Case PlacedPosition.Back
                        ' Points 1 and 2 coincide here, so each four-point polygon renders as a
                        ' triangle. Example: rc (0, 0, 100, 20) gives a left arrow at (0, 15), (3,
                        ' 18), (0, 22) and the line on row 19 from x 0 to 100.
                        startArrow(0) = New PointF(rc.Left, rc.Bottom - 5)
                        startArrow(1) = New PointF(rc.Left + 3, rc.Bottom - 2)
                        startArrow(2) = New PointF(rc.Left + 3, rc.Bottom - 2)
                        startArrow(3) = New PointF(rc.Left, rc.Bottom + 2)
                        endArrow(0) = New PointF(rc.Right, rc.Bottom - 5)
                        endArrow(1) = New PointF(rc.Right - 3, rc.Bottom - 2)
                        endArrow(2) = New PointF(rc.Right - 3, rc.Bottom - 2)
                        endArrow(3) = New PointF(rc.Right, rc.Bottom + 2)
                        line(0) = New PointF(rc.Left, rc.Bottom - 1)
                        line(1) = New PointF(rc.Right, rc.Bottom - 1)
                    Case PlacedPosition.Front
                        startArrow(0) = New PointF(rc.Left, rc.Top - 2)
                        startArrow(1) = New PointF(rc.Left + 3, rc.Top + 1)
                        startArrow(2) = New PointF(rc.Left + 3, rc.Top + 2)
                        startArrow(3) = New PointF(rc.Left, rc.Top + 5)
                        endArrow(0) = New PointF(rc.Right, rc.Top - 2)
                        endArrow(1) = New PointF(rc.Right - 3, rc.Top + 1)
                        endArrow(2) = New PointF(rc.Right - 3, rc.Top + 2)
                        endArrow(3) = New PointF(rc.Right, rc.Top + 5)
                        line(0) = New PointF(rc.Left, rc.Top + 2)
                        line(1) = New PointF(rc.Right, rc.Top + 2)
                End Select
            Else
                Select Case pp
                    Case PlacedPosition.Front
                        startArrow(0) = New PointF(rc.Left + 7, rc.Top)
                        startArrow(1) = New PointF(rc.Left + 4, rc.Top + 3)
                        startArrow(2) = New PointF(rc.Left + 3, rc.Top + 3)
                        startArrow(3) = New PointF(rc.Left + 1, rc.Top)
                        endArrow(0) = New PointF(rc.Left, rc.Bottom)
                        endArrow(1) = New PointF(rc.Left + 3, rc.Bottom - 3)
                        endArrow(2) = New PointF(rc.Left + 5, rc.Bottom - 3)
                        endArrow(3) = New PointF(rc.Left + 7, rc.Bottom)
                        line(0) = New PointF(rc.Left + 4, rc.Top)
                        line(1) = New PointF(rc.Left + 4, rc.Bottom)
                    Case PlacedPosition.Back
                        startArrow(0) = New PointF(rc.Right - 7, rc.Top)
                        startArrow(1) = New PointF(rc.Right, rc.Top)
                        startArrow(2) = New PointF(rc.Right - 3, rc.Top + 3)
                        startArrow(3) = New PointF(rc.Right - 4, rc.Top + 3)
                        endArrow(0) = New PointF(rc.Right - 7, rc.Bottom)
                        endArrow(1) = New PointF(rc.Right - 4, rc.Bottom - 4)
                        endArrow(2) = New PointF(rc.Right - 3, rc.Bottom - 4)
                        endArrow(3) = New PointF(rc.Right, rc.Bottom)
                        line(0) = New PointF(rc.Right - 4, rc.Top)
                        line(1) = New PointF(rc.Right - 4, rc.Bottom)
                End Select
            End If

            If pp <> PlacedPosition.None Then
                g.FillPolygon(brush, startArrow)
                g.FillPolygon(brush, endArrow)
                Using pen As New Pen(brush, 2)
                    g.DrawLine(pen, line(0), line(1))
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Black-brush overload that also decides and returns the drop position.
        ''' </summary>
        Public Shared Function DrawDragIndexCursor(ByVal g As Graphics, ByVal rc As Rectangle, ByVal dir As Direction, ByVal cursorPos As Point, ByVal current As Integer) As PlacedPosition
            Using brush As Brush = New SolidBrush(Color.Black)
                Return DrawDragIndexCursor(g, rc, brush, dir, cursorPos, current)
            End Using
        End Function

        ''' <summary>
        ''' Chooses where a dragged item would land and draws the matching marker. Only the sign of
        ''' current matters: positive allows Back, negative allows Front, and zero gives None. For
        ''' Horizontal, Back needs the cursor in the lower half of rc and Front in the upper half.
        ''' For Vertical, only X is compared with the middle of rc. For Horizontal, the line sits
        ''' further inside rc than in the Sub overload.
        ''' </summary>
        Public Shared Function DrawDragIndexCursor(ByVal g As Graphics, ByVal rc As Rectangle, ByVal brush As Brush, ByVal dir As Direction, ByVal cursorPos As Point, ByVal current As Integer) As PlacedPosition
            Dim pp As PlacedPosition = PlacedPosition.None
            Dim startArrow As PointF() = New PointF(3) {}
            Dim endArrow As PointF() = New PointF(3) {}
            Dim line As PointF() = New PointF(1) {}
            If dir = Direction.Horizontal Then
                If current > 0 Then
                    ' Example: rc (0, 0, 100, 20) has its middle at row 10. With current 1, a
                    ' cursor at Y 15 gives Back with the line on row 17. Y 10 itself passes
                    ' neither half test, so the exact middle row returns None.
                    If cursorPos.Y > (rc.Top + rc.Height \ 2) AndAlso cursorPos.Y <= rc.Bottom Then
                        startArrow(0) = New PointF(rc.Left, rc.Bottom - 7)
                        startArrow(1) = New PointF(rc.Left + 3, rc.Bottom - 4)
                        startArrow(2) = New PointF(rc.Left + 3, rc.Bottom - 4)
                        startArrow(3) = New PointF(rc.Left, rc.Bottom)
                        endArrow(0) = New PointF(rc.Right, rc.Bottom - 7)
                        endArrow(1) = New PointF(rc.Right - 3, rc.Bottom - 4)
                        endArrow(2) = New PointF(rc.Right - 3, rc.Bottom - 4)
                        endArrow(3) = New PointF(rc.Right, rc.Bottom)
                        line(0) = New PointF(rc.Left, rc.Bottom - 3)
                        line(1) = New PointF(rc.Right, rc.Bottom - 3)
                        pp = PlacedPosition.Back
                    End If
                End If

                If current < 0 Then
                    If cursorPos.Y >= rc.Top AndAlso cursorPos.Y < (rc.Top + rc.Height \ 2) Then
                        startArrow(0) = New PointF(rc.Left, rc.Top)
                        startArrow(1) = New PointF(rc.Left + 3, rc.Top + 3)
                        startArrow(2) = New PointF(rc.Left + 3, rc.Top + 4)
                        startArrow(3) = New PointF(rc.Left, rc.Top + 7)
                        endArrow(0) = New PointF(rc.Right, rc.Top)
                        endArrow(1) = New PointF(rc.Right - 3, rc.Top + 3)
                        endArrow(2) = New PointF(rc.Right - 3, rc.Top + 4)
                        endArrow(3) = New PointF(rc.Right, rc.Top + 7)
                        line(0) = New PointF(rc.Left, rc.Top + 4)
                        line(1) = New PointF(rc.Right, rc.Top + 4)
                        pp = PlacedPosition.Front
                    End If
                End If
            Else
                If current < 0 Then
                    If cursorPos.X < (rc.Left + rc.Width \ 2) Then
                        startArrow(0) = New PointF(rc.Left + 7, rc.Top)
                        startArrow(1) = New PointF(rc.Left + 4, rc.Top + 3)
                        startArrow(2) = New PointF(rc.Left + 3, rc.Top + 3)
                        startArrow(3) = New PointF(rc.Left + 1, rc.Top)
                        endArrow(0) = New PointF(rc.Left, rc.Bottom)
                        endArrow(1) = New PointF(rc.Left + 3, rc.Bottom - 3)
                        endArrow(2) = New PointF(rc.Left + 5, rc.Bottom - 3)
                        endArrow(3) = New PointF(rc.Left + 7, rc.Bottom)
                        line(0) = New PointF(rc.Left + 4, rc.Top)
                        line(1) = New PointF(rc.Left + 4, rc.Bottom)
                        pp = PlacedPosition.Front
                    End If
                End If

                If current > 0 Then
                    If cursorPos.X > (rc.Left + rc.Width \ 2) Then
                        startArrow(0) = New PointF(rc.Right - 7, rc.Top)
                        startArrow(1) = New PointF(rc.Right, rc.Top)
                        startArrow(2) = New PointF(rc.Right - 3, rc.Top + 3)
                        startArrow(3) = New PointF(rc.Right - 4, rc.Top + 3)
                        endArrow(0) = New PointF(rc.Right - 7, rc.Bottom)
                        endArrow(1) = New PointF(rc.Right - 4, rc.Bottom - 4)
                        endArrow(2) = New PointF(rc.Right - 3, rc.Bottom - 4)
                        endArrow(3) = New PointF(rc.Right, rc.Bottom)
                        line(0) = New PointF(rc.Right - 4, rc.Top)
                        line(1) = New PointF(rc.Right - 4, rc.Bottom)
                        pp = PlacedPosition.Back
                    End If
                End If
            End If

            g.FillPolygon(brush, startArrow)
            g.FillPolygon(brush, endArrow)
            Using pen As New Pen(brush, 2)
                g.DrawLine(pen, line(0), line(1))
            End Using
            Return pp

        End Function
#End Region

#Region "画矩形的抖动边框"
        ''' <summary>
        ''' Single-rectangle wrapper around DrawDragRectangles.
        ''' </summary>
        Public Shared Sub DrawDragRectangle(ByVal newRect As Rectangle, ByVal indent As Integer)
            Dim m_rects As Rectangle() = New Rectangle(0) {}
            m_rects(0) = newRect
            DrawDragRectangles(m_rects, indent)
        End Sub

        ''' <summary>
        ''' Inverts a frame pattern directly on the screen, outside any window, to show a drag
        ''' outline. PATINVERT XORs the pattern into the screen pixels, so a second call with the
        ''' same rectangles and indent restores what was there; a previous outline is erased this
        ''' way. Where the regions of two rectangles overlap, their XOR cancels, so the shared area
        ''' is not inverted. An empty array does nothing.
        ''' </summary>
        Public Shared Sub DrawDragRectangles(ByVal newRects As Rectangle(), ByVal indent As Integer)
            If newRects.Length > 0 Then
                ' Create the region to draw, including the indent area
                Dim m_windowRegion As IntPtr = CreateRectangleRegion(newRects(0), indent)

                For i As Integer = 1 To newRects.Length - 1
                    Dim NextRegionArea As IntPtr = CreateRectangleRegion(newRects(i), indent)

                    Tech.Win32.Gdi32.CombineRgn(m_windowRegion, m_windowRegion, NextRegionArea, 3) ' RGN_XOR

                    ' Delete the region if we are finished with it
                    Tech.Win32.Gdi32.DeleteObject(NextRegionArea)
                Next

                ' Get the device context for the whole screen
                Dim deviceContext As IntPtr = Tech.Win32.User32.GetDC(IntPtr.Zero)

                ' Set the clipping region to the new region
                Tech.Win32.Gdi32.SelectClipRgn(deviceContext, m_windowRegion)

                ' Get the bounding rectangle for the region
                Dim rect As New Tech.Win32.RECT()
                ' GetClipBox returns the bounding box of the selected clip region. PatBlt covers
                ' that box, and the clip region trims the result to the frame shape.
                Tech.Win32.Gdi32.GetClipBox(deviceContext, rect)

                ' The halftone brush is cached and shared. It is selected out again below but
                ' never deleted here.
                Dim halfTone As IntPtr = GetHalfToneBrush()
                ' Select the halftone brush
                Dim original As IntPtr = Tech.Win32.Gdi32.SelectObject(deviceContext, halfTone)
                ' Draw a rectangle using the brush; the call will only draw the pattern in the clipping region
                Tech.Win32.Gdi32.PatBlt(deviceContext, rect.left, rect.top, rect.right - rect.left, rect.bottom - rect.top, &H5A0049UI) ' PATINVERT

                ' Set things back how we found them
                Tech.Win32.Gdi32.SelectObject(deviceContext, original)
                Tech.Win32.Gdi32.SelectClipRgn(deviceContext, IntPtr.Zero)

                ' Delete the main region as we are now finished
                Tech.Win32.Gdi32.DeleteObject(m_windowRegion)

                ' Release the device context
                Tech.Win32.User32.ReleaseDC(IntPtr.Zero, deviceContext)
            End If
        End Sub


        ' Creates a window region for a specified rectangle and indent
        Protected Shared Function CreateRectangleRegion(ByVal rect As Rectangle, ByVal indent As Integer) As IntPtr
            ' Create the region of the rectangle
            Dim m_winRect As New Tech.Win32.RECT()
            ' Returns a GDI region handle that the caller must free with DeleteObject, as
            ' DrawDragRectangles does. RECT right and bottom are exclusive, like Rectangle.Right
            ' and Bottom, so the region matches rect exactly.
            m_winRect.left = rect.Left
            m_winRect.top = rect.Top
            m_winRect.right = rect.Right
            m_winRect.bottom = rect.Bottom
            Dim rectangleRegion As IntPtr = Tech.Win32.Gdi32.CreateRectRgnIndirect(m_winRect)

            ' With a usable indent, the region becomes a frame indent pixels thick; otherwise the
            ' whole rectangle is returned and the drag outline is a solid block. Example: rect (0,
            ' 0, 100, 50) with indent 4 XORs the outer region with (4, 4)-(96, 46), leaving a
            ' 4-pixel border.
            If indent > 0 AndAlso rect.Width > indent AndAlso rect.Height > indent Then
                ' Create the region for the inside of the rectangle
                m_winRect.left = m_winRect.left + indent
                m_winRect.top = m_winRect.top + indent
                m_winRect.right = m_winRect.right - indent
                m_winRect.bottom = m_winRect.bottom - indent

                Dim innerRegion As IntPtr = Tech.Win32.Gdi32.CreateRectRgnIndirect(m_winRect)

                Dim m_winEmpty As New Tech.Win32.RECT()
                m_winEmpty.left = 0
                m_winEmpty.top = 0
                m_winEmpty.right = 0
                m_winEmpty.bottom = 0
                ' CombineRgn writes into an existing region, so an empty one is created to receive
                ' the result.
                Dim resultRegion As IntPtr = Tech.Win32.Gdi32.CreateRectRgnIndirect(m_winEmpty)

                ' Remove the central area
                Tech.Win32.Gdi32.CombineRgn(resultRegion, rectangleRegion, innerRegion, 3) ' RGN_XOR

                ' Delete the region as we are now finished with it
                Tech.Win32.Gdi32.DeleteObject(rectangleRegion)
                Tech.Win32.Gdi32.DeleteObject(innerRegion)

                ' Transfer result to output variable
                Return resultRegion
            Else
                ' Return region created
                Return rectangleRegion
            End If
        End Function

        ''' <summary>
        ''' Handle of the halftone pattern brush. GetHalfToneBrush creates it on first use, and it
        ''' is kept for the rest of the process.
        ''' </summary>
        Protected Shared halfToneBrush As IntPtr = IntPtr.Zero

        ' Gets a cached halftone brush for drawing drag indicators
        Protected Shared Function GetHalfToneBrush() As IntPtr
            ' Builds an 8 x 8 checkerboard of mid grey and black once, then makes a BS_PATTERN
            ' brush from its HBITMAP.
            If halfToneBrush = IntPtr.Zero Then
                ' Create the pattern data
                Dim bitPatBmp As New Bitmap(8, 8, PixelFormat.Format32bppArgb)
                Dim back As Color = Color.FromArgb(255, 192, 192, 192)
                Dim front As Color = Color.FromArgb(255, 0, 0, 0)
                Dim bFront As Boolean = True

                For y As Integer = 0 To 8 - 1
                    For x As Integer = 0 To 8 - 1
                        ' SetPixel takes (y, x) here. The checkerboard is symmetric about its
                        ' diagonal, so this gives the same pattern as (x, y).
                        bitPatBmp.SetPixel(y, x, If(bFront, back, front))
                        bFront = Not bFront
                    Next
                    ' Each row has an even number of pixels, so without this extra flip every row
                    ' would start with the same colour and the pattern would be stripes instead of
                    ' a checkerboard.
                    bFront = Not bFront
                Next

                ' Create the halftone brush and select it into the graphic context
                Dim bmpHandle As IntPtr = bitPatBmp.GetHbitmap()

                ' Create brush from bitmap
                Dim logicalBrush As New Tech.Win32.LOGBRUSH()
                logicalBrush.lbStyle = 3UI ' BS_PATTERN
                ' For BS_PATTERN, the lbHatch field carries the bitmap handle.
                logicalBrush.lbHatch = CUInt(bmpHandle.ToInt32())
                halfToneBrush = Tech.Win32.Gdi32.CreateBrushIndirect(logicalBrush)
            End If

            Return halfToneBrush
        End Function
#End Region

#Region "画异形的面板"
        ''' <summary>
        ''' RectangleF overload. Rectangle.Ceiling rounds X, Y, Width and Height up separately; for
        ''' example (1.2, 0.5, 10.1, 5) becomes (2, 1, 11, 5). The integer overload then builds the
        ''' path.
        ''' </summary>
        Public Shared Function CreateBoardDistorPath(ByVal bdf As BoardDistorFlags, ByVal rectangle As RectangleF) As GraphicsPath
            Return CreateBoardDistorPath(bdf, System.Drawing.Rectangle.Ceiling(rectangle))
        End Function

        ''' <summary>
        ''' Builds an outline of rect whose corners are notched by one pixel according to bdf,
        ''' listing the points clockwise from the top. Right and Bottom are used as they are, so the
        ''' outline reaches one past the last pixel column and row. AddLines adds an open figure,
        ''' and FillPath closes it implicitly when filling. The returned GraphicsPath belongs to the
        ''' caller, who must dispose it.
        ''' </summary>
        Public Shared Function CreateBoardDistorPath(ByVal bdf As BoardDistorFlags, ByVal rectangle As Rectangle) As GraphicsPath
            Dim rect As Rectangle = rectangle
            Dim pts As Point() = Nothing
            Select Case bdf


                Case BoardDistorFlags.None '4个直角

                    pts = New Point(3) {}
                    pts(0) = New Point(rect.Left, rect.Top)
                    pts(1) = New Point(rect.Right, rect.Top)
                    pts(2) = New Point(rect.Right, rect.Bottom)
                    pts(3) = New Point(rect.Left, rect.Bottom)

                Case BoardDistorFlags.All '4个锐角
                    pts = New Point(11) {}

                    ' Example: rect (0, 0, 10, 6) gives (1, 0), (9, 0), (9, 1), (10, 1), (10, 5),
                    ' (9, 5), (9, 6), (1, 6), (1, 5), (0, 5), (0, 1), (1, 1). Every corner steps
                    ' in by one pixel, so the four corner pixels stay outside a fill.
                    pts(0) = New Point(rect.Left + 1, rect.Top)
                    pts(1) = New Point(rect.Right - 1, rect.Top)
                    pts(2) = New Point(rect.Right - 1, rect.Top + 1)
                    pts(3) = New Point(rect.Right, rect.Top + 1)

                    pts(4) = New Point(rect.Right, rect.Bottom - 1)
                    pts(5) = New Point(rect.Right - 1, rect.Bottom - 1)
                    pts(6) = New Point(rect.Right - 1, rect.Bottom)
                    pts(7) = New Point(rect.Left + 1, rect.Bottom)

                    pts(8) = New Point(rect.Left + 1, rect.Bottom - 1)
                    pts(9) = New Point(rect.Left, rect.Bottom - 1)
                    pts(10) = New Point(rect.Left, rect.Top + 1)
                    pts(11) = New Point(rect.Left + 1, rect.Top + 1)

                ' TopBottom, LeftRight and the single-side cases each notch a different subset of
                ' corners with the same one-pixel step. The single-side cases need only eight
                ' points.
                Case BoardDistorFlags.TopBottom
                    pts = New Point(11) {}

                    pts(0) = New Point(rect.Left, rect.Top)
                    pts(1) = New Point(rect.Right - 1, rect.Top)
                    pts(2) = New Point(rect.Right - 1, rect.Top + 1)
                    pts(3) = New Point(rect.Right, rect.Top + 1)

                    pts(4) = New Point(rect.Right, rect.Bottom - 1)
                    pts(5) = New Point(rect.Right - 1, rect.Bottom - 1)
                    pts(6) = New Point(rect.Right - 1, rect.Bottom)
                    pts(7) = New Point(rect.Left, rect.Bottom)

                    pts(8) = New Point(rect.Left, rect.Bottom - 1)
                    pts(9) = New Point(rect.Left + 1, rect.Bottom - 1)
                    pts(10) = New Point(rect.Left + 1, rect.Top + 1)
                    pts(11) = New Point(rect.Left, rect.Top + 1)

                Case BoardDistorFlags.LeftRight
                    pts = New Point(11) {}

                    pts(0) = New Point(rect.Left, rect.Top)
                    pts(1) = New Point(rect.Left + 1, rect.Top)
                    pts(2) = New Point(rect.Left + 1, rect.Top + 1)
                    pts(3) = New Point(rect.Right - 1, rect.Top + 1)

                    pts(4) = New Point(rect.Right - 1, rect.Top)
                    pts(5) = New Point(rect.Right, rect.Top)
                    pts(6) = New Point(rect.Right, rect.Bottom - 1)
                    pts(7) = New Point(rect.Right, rect.Bottom - 1)

                    pts(8) = New Point(rect.Right, rect.Bottom)
                    pts(9) = New Point(rect.Left + 1, rect.Bottom)
                    pts(10) = New Point(rect.Left + 1, rect.Bottom - 1)
                    pts(11) = New Point(rect.Left, rect.Bottom - 1)

                Case BoardDistorFlags.Top
                    pts = New Point(7) {}
                    pts(0) = New Point(rect.Left, rect.Top)
                    pts(1) = New Point(rect.Right - 1, rect.Top)
                    pts(2) = New Point(rect.Right - 1, rect.Top + 1)
                    pts(3) = New Point(rect.Right, rect.Top + 1)
                    pts(4) = New Point(rect.Right, rect.Bottom)
                    pts(5) = New Point(rect.Left + 1, rect.Bottom)
                    pts(6) = New Point(rect.Left + 1, rect.Top + 1)
                    pts(7) = New Point(rect.Left, rect.Top + 1)

                Case BoardDistorFlags.Bottom
                    pts = New Point(7) {}
                    pts(0) = New Point(rect.Left + 1, rect.Top)
                    pts(1) = New Point(rect.Right, rect.Top)
                    pts(2) = New Point(rect.Right, rect.Bottom - 1)
                    pts(3) = New Point(rect.Right - 1, rect.Bottom - 1)
                    pts(4) = New Point(rect.Right - 1, rect.Bottom)
                    pts(5) = New Point(rect.Left, rect.Bottom)
                    pts(6) = New Point(rect.Left + 1, rect.Bottom - 1)
                    pts(7) = New Point(rect.Left, rect.Bottom - 1)

                Case BoardDistorFlags.Left
                    pts = New Point(7) {}
                    pts(0) = New Point(rect.Left, rect.Top)
                    pts(1) = New Point(rect.Left + 1, rect.Top)
                    pts(2) = New Point(rect.Left + 1, rect.Top + 1)
                    pts(3) = New Point(rect.Right + 1, rect.Top + 1)
                    pts(4) = New Point(rect.Right, rect.Bottom)
                    pts(5) = New Point(rect.Left + 1, rect.Bottom)
                    pts(6) = New Point(rect.Left + 1, rect.Bottom - 1)
                    pts(7) = New Point(rect.Left, rect.Bottom - 1)

                Case BoardDistorFlags.Right
                    pts = New Point(7) {}
                    pts(0) = New Point(rect.Left, rect.Top + 1)
                    pts(1) = New Point(rect.Right - 1, rect.Top + 1)
                    pts(2) = New Point(rect.Right - 1, rect.Top)
                    pts(3) = New Point(rect.Right, rect.Top)
                    pts(4) = New Point(rect.Right, rect.Bottom - 1)
                    pts(5) = New Point(rect.Right - 1, rect.Bottom - 1)
                    pts(6) = New Point(rect.Right - 1, rect.Bottom)
                    pts(7) = New Point(rect.Left, rect.Bottom)
            End Select

            Dim gp As New GraphicsPath()
            gp.AddLines(pts)
            Return gp
        End Function

#Region "创建异形的面板"

        ''' <summary>
        ''' RectangleF overload that rounds up with Rectangle.Ceiling before building the
        ''' Direction-based outline.
        ''' </summary>
        Public Shared Function CreateBoardDistorPath(ByVal dir As Direction, ByVal rectangle As RectangleF) As GraphicsPath
            Return CreateBoardDistorPath(dir, System.Drawing.Rectangle.Ceiling(rectangle))
        End Function
        ''' <summary>
        ''' Horizontal gives the same twelve points as BoardDistorFlags.All, notching all four
        ''' corners. Vertical instead dips the top edge one pixel down between the end columns and
        ''' notches the two bottom corners. DrawChevronCommand uses this outline for the XP chevron;
        ''' the returned path belongs to the caller.
        ''' </summary>
        Public Shared Function CreateBoardDistorPath(ByVal dir As Direction, ByVal rectangle As Rectangle) As GraphicsPath
            Dim rect As Rectangle = rectangle
            Dim pts As Point() = New Point(11) {}
            If dir = Direction.Horizontal Then
                pts(0) = New Point(rect.Left + 1, rect.Top)
                pts(1) = New Point(rect.Right - 1, rect.Top)
                pts(2) = New Point(rect.Right - 1, rect.Top + 1)
                pts(3) = New Point(rect.Right, rect.Top + 1)

                pts(4) = New Point(rect.Right, rect.Bottom - 1)
                pts(5) = New Point(rect.Right - 1, rect.Bottom - 1)
                pts(6) = New Point(rect.Right - 1, rect.Bottom)
                pts(7) = New Point(rect.Left + 1, rect.Bottom)

                pts(8) = New Point(rect.Left + 1, rect.Bottom - 1)
                pts(9) = New Point(rect.Left, rect.Bottom - 1)
                pts(10) = New Point(rect.Left, rect.Top + 1)
                pts(11) = New Point(rect.Left + 1, rect.Top + 1)
            Else
                pts(0) = New Point(rect.Left, rect.Top)
                pts(1) = New Point(rect.Left + 1, rect.Top)
                pts(2) = New Point(rect.Left + 1, rect.Top + 1)
                pts(3) = New Point(rect.Right - 1, rect.Top + 1)

                pts(4) = New Point(rect.Right - 1, rect.Top)
                pts(5) = New Point(rect.Right, rect.Top)
                pts(6) = New Point(rect.Right, rect.Bottom - 1)
                pts(7) = New Point(rect.Right - 1, rect.Bottom - 1)

                pts(8) = New Point(rect.Right - 1, rect.Bottom)
                pts(9) = New Point(rect.Left + 1, rect.Bottom)
                pts(10) = New Point(rect.Left + 1, rect.Bottom - 1)
                pts(11) = New Point(rect.Left, rect.Bottom - 1)
            End If

            Dim gp As New GraphicsPath()
            gp.AddLines(pts)
            Return gp
        End Function

        ''' <summary>
        ''' Same outlines as CreateBoardDistorPath except for Top and Bottom, which step diagonally
        ''' over several pixels to give softer corners. Top keeps the top edge at full width, slants
        ''' one and then two pixels inward down the sides, and bevels the bottom corners over four
        ''' pixels. Bottom is its mirror image: full width at the bottom, bevelled at the top.
        ''' </summary>
        Public Shared Function CreateBoardDistorArcPath(ByVal bdf As BoardDistorFlags, ByVal rectangle As Rectangle) As GraphicsPath
            Dim rect As Rectangle = rectangle
            Dim pts As Point() = Nothing
            Select Case bdf
                Case BoardDistorFlags.None
                    pts = New Point(3) {}
                    pts(0) = New Point(rect.Left, rect.Top)
                    pts(1) = New Point(rect.Right, rect.Top)
                    pts(2) = New Point(rect.Right, rect.Bottom)
                    pts(3) = New Point(rect.Left, rect.Bottom)

                Case BoardDistorFlags.All
                    pts = New Point(11) {}
                    pts(0) = New Point(rect.Left + 1, rect.Top)
                    pts(1) = New Point(rect.Right - 1, rect.Top)
                    pts(2) = New Point(rect.Right - 1, rect.Top + 1)
                    pts(3) = New Point(rect.Right, rect.Top + 1)

                    pts(4) = New Point(rect.Right, rect.Bottom - 1)
                    pts(5) = New Point(rect.Right - 1, rect.Bottom - 1)
                    pts(6) = New Point(rect.Right - 1, rect.Bottom)
                    pts(7) = New Point(rect.Left + 1, rect.Bottom)

                    pts(8) = New Point(rect.Left + 1, rect.Bottom - 1)
                    pts(9) = New Point(rect.Left, rect.Bottom - 1)
                    pts(10) = New Point(rect.Left, rect.Top + 1)
                    pts(11) = New Point(rect.Left + 1, rect.Top + 1)

                Case BoardDistorFlags.TopBottom
                    pts = New Point(11) {}

                    pts(0) = New Point(rect.Left, rect.Top)
                    pts(1) = New Point(rect.Right - 1, rect.Top)
                    pts(2) = New Point(rect.Right - 1, rect.Top + 1)
                    pts(3) = New Point(rect.Right, rect.Top + 1)

                    pts(4) = New Point(rect.Right, rect.Bottom - 1)
                    pts(5) = New Point(rect.Right - 1, rect.Bottom - 1)
                    pts(6) = New Point(rect.Right - 1, rect.Bottom)
                    pts(7) = New Point(rect.Left, rect.Bottom)

                    pts(8) = New Point(rect.Left, rect.Bottom - 1)
                    pts(9) = New Point(rect.Left + 1, rect.Bottom - 1)
                    pts(10) = New Point(rect.Left + 1, rect.Top + 1)
                    pts(11) = New Point(rect.Left, rect.Top + 1)

                Case BoardDistorFlags.LeftRight
                    pts = New Point(11) {}

                    pts(0) = New Point(rect.Left, rect.Top)
                    pts(1) = New Point(rect.Left + 1, rect.Top)
                    pts(2) = New Point(rect.Left + 1, rect.Top + 1)
                    pts(3) = New Point(rect.Right - 1, rect.Top + 1)

                    pts(4) = New Point(rect.Right - 1, rect.Top)
                    pts(5) = New Point(rect.Right, rect.Top)
                    pts(6) = New Point(rect.Right, rect.Bottom - 1)
                    pts(7) = New Point(rect.Right, rect.Bottom - 1)

                    pts(8) = New Point(rect.Right, rect.Bottom)
                    pts(9) = New Point(rect.Left + 1, rect.Bottom)
                    pts(10) = New Point(rect.Left + 1, rect.Bottom - 1)
                    pts(11) = New Point(rect.Left, rect.Bottom - 1)

                Case BoardDistorFlags.Top
                    pts = New Point(11) {}

                    ' Example: rect (0, 0, 20, 10) gives a top edge from (0, 0) to (20, 0), sides
                    ' at x 2 and 18 running from row 2 to row 8, and a bottom edge from x 4 to 16
                    ' on row 10.
                    pts(0) = New Point(rect.Left, rect.Top)
                    pts(1) = New Point(rect.Right, rect.Top)
                    pts(2) = New Point(rect.Right - 1, rect.Top + 1)
                    pts(3) = New Point(rect.Right - 2, rect.Top + 2)

                    pts(4) = New Point(rect.Right - 2, rect.Bottom - 2)
                    pts(5) = New Point(rect.Right - 3, rect.Bottom - 1)
                    pts(6) = New Point(rect.Right - 4, rect.Bottom)
                    pts(7) = New Point(rect.Left + 4, rect.Bottom)

                    pts(8) = New Point(rect.Left + 3, rect.Bottom - 1)
                    pts(9) = New Point(rect.Left + 2, rect.Bottom - 2)
                    pts(10) = New Point(rect.Left + 2, rect.Top + 2)
                    pts(11) = New Point(rect.Left + 1, rect.Top + 1)

                Case BoardDistorFlags.Bottom
                    pts = New Point(11) {}

                    pts(0) = New Point(rect.Left + 4, rect.Top)
                    pts(1) = New Point(rect.Right - 4, rect.Top)
                    pts(2) = New Point(rect.Right - 3, rect.Top + 1)
                    pts(3) = New Point(rect.Right - 2, rect.Top + 2)

                    pts(4) = New Point(rect.Right - 2, rect.Bottom - 2)
                    pts(5) = New Point(rect.Right - 1, rect.Bottom - 1)
                    pts(6) = New Point(rect.Right, rect.Bottom)
                    pts(7) = New Point(rect.Left, rect.Bottom)

                    pts(8) = New Point(rect.Left + 1, rect.Bottom - 1)
                    pts(9) = New Point(rect.Left + 2, rect.Bottom - 2)
                    pts(10) = New Point(rect.Left + 2, rect.Top + 2)
                    pts(11) = New Point(rect.Left + 3, rect.Top + 1)

                Case BoardDistorFlags.Left
                    pts = New Point(7) {}

                    pts(0) = New Point(rect.Left, rect.Top)
                    pts(1) = New Point(rect.Left + 1, rect.Top)
                    pts(2) = New Point(rect.Left + 1, rect.Top + 1)
                    pts(3) = New Point(rect.Right + 1, rect.Top + 1)

                    pts(4) = New Point(rect.Right, rect.Bottom)
                    pts(5) = New Point(rect.Left + 1, rect.Bottom)
                    pts(6) = New Point(rect.Left + 1, rect.Bottom - 1)
                    pts(7) = New Point(rect.Left, rect.Bottom - 1)

                Case BoardDistorFlags.Right
                    pts = New Point(7) {}

                    pts(0) = New Point(rect.Left, rect.Top + 1)
                    pts(1) = New Point(rect.Right - 1, rect.Top + 1)
                    pts(2) = New Point(rect.Right - 1, rect.Top)
                    pts(3) = New Point(rect.Right, rect.Top)

                    pts(4) = New Point(rect.Right, rect.Bottom - 1)
                    pts(5) = New Point(rect.Right - 1, rect.Bottom - 1)
                    pts(6) = New Point(rect.Right - 1, rect.Bottom)
                    pts(7) = New Point(rect.Left, rect.Bottom)
            End Select

            Dim gp As New GraphicsPath()
            gp.AddLines(pts)
            Return gp
        End Function
#End Region

#Region "绘画异形的面板"

#Region "绘画异形的面板 - 全角"

        ''' <summary>
        ''' Fills the flag-based outline with a solid colour. The temporary brush and path are both
        ''' disposed here.
        ''' </summary>
        Public Shared Sub DrawDistorBoard(ByVal g As Graphics, ByVal color As Color, ByVal bdf As BoardDistorFlags, ByVal drawRect As RectangleF)
            Using brush As Brush = New SolidBrush(color)
                Using path As GraphicsPath = CreateBoardDistorPath(bdf, drawRect)
                    g.FillPath(brush, path)
                End Using
            End Using
        End Sub

        Public Shared Sub DrawDistorBoard(ByVal g As Graphics, ByVal color As Color, ByVal bdf As BoardDistorFlags, ByVal drawRect As Rectangle)
            Using brush As Brush = New SolidBrush(color)
                DrawDistorBoard(g, brush, bdf, drawRect)
            End Using
        End Sub

        ''' <summary>
        ''' The brush overloads use the caller's brush without disposing it; only the path is
        ''' disposed.
        ''' </summary>
        Public Shared Sub DrawDistorBoard(ByVal g As Graphics, ByVal brush As Brush, ByVal bdf As BoardDistorFlags, ByVal drawRect As RectangleF)
            Using path As GraphicsPath = CreateBoardDistorPath(bdf, drawRect)
                g.FillPath(brush, path)
            End Using
        End Sub

        Public Shared Sub DrawDistorBoard(ByVal g As Graphics, ByVal brush As Brush, ByVal bdf As BoardDistorFlags, ByVal drawRect As Rectangle)
            Using path As GraphicsPath = CreateBoardDistorPath(bdf, drawRect)
                g.FillPath(brush, path)
            End Using
        End Sub
#End Region

#Region "绘画异形的面板 - 半角"

        ''' <summary>
        ''' Same four overload shapes as above, but the outline comes from the Direction-based
        ''' CreateBoardDistorPath.
        ''' </summary>
        Public Shared Sub DrawDistorBoard(ByVal g As Graphics, ByVal color As Color, ByVal dir As Direction, ByVal drawRect As RectangleF)
            Using brush As Brush = New SolidBrush(color)
                Using path As GraphicsPath = CreateBoardDistorPath(dir, drawRect)
                    g.FillPath(brush, path)
                End Using
            End Using
        End Sub

        Public Shared Sub DrawDistorBoard(ByVal g As Graphics, ByVal color As Color, ByVal dir As Direction, ByVal drawRect As Rectangle)
            Using brush As Brush = New SolidBrush(color)
                DrawDistorBoard(g, brush, dir, drawRect)
            End Using
        End Sub

        Public Shared Sub DrawDistorBoard(ByVal g As Graphics, ByVal brush As Brush, ByVal dir As Direction, ByVal drawRect As RectangleF)
            Using path As GraphicsPath = CreateBoardDistorPath(dir, drawRect)
                g.FillPath(brush, path)
            End Using
        End Sub

        Public Shared Sub DrawDistorBoard(ByVal g As Graphics, ByVal brush As Brush, ByVal dir As Direction, ByVal drawRect As Rectangle)
            Using path As GraphicsPath = CreateBoardDistorPath(dir, drawRect)
                g.FillPath(brush, path)
            End Using
        End Sub
#End Region

#End Region

#End Region

#Region "实现分层窗体（effect某个窗体）"
        ''' <summary>
        ''' Evaluated once, when the class is first used. GetVersionPresent returns Nothing when the
        ''' operating system lacks layered windows. The shadow methods read this flag to choose
        ''' between alpha gradients and flat opaque fills.
        ''' </summary>
        Public Shared SupportsLayered As Boolean = OSFeature.Feature.GetVersionPresent(OSFeature.LayeredWindows) IsNot Nothing

        ''' <summary>
        ''' Pushes bitmap, with its per-pixel alpha plus a constant alpha, to a layered window
        ''' placed at point in screen coordinates and sized to the bitmap. UpdateLayeredWindow
        ''' accepts only windows that already have the layered extended style. Every GDI handle
        ''' created here is released in the Finally block.
        ''' </summary>
        Public Shared Sub UpdateLayeredWindow(ByVal handle As IntPtr, ByVal bitmap As Bitmap, ByVal point As Point, ByVal alpha As Byte)
            Dim screenDC As IntPtr = Tech.Win32.User32.GetDC(IntPtr.Zero)
            Dim memoryDC As IntPtr = Tech.Win32.Gdi32.CreateCompatibleDC(screenDC)
            Dim bitmapHandle As IntPtr = IntPtr.Zero
            Dim origBmp As IntPtr = IntPtr.Zero

            Try
                ' If GetHbitmap throws, bitmapHandle is still Zero, so the Finally block skips
                ' restoring and deleting it.
                bitmapHandle = bitmap.GetHbitmap(Color.FromArgb(0))
                origBmp = Tech.Win32.Gdi32.SelectObject(memoryDC, bitmapHandle)

                Dim size As Tech.Win32.SIZE
                size.cx = bitmap.Width
                size.cy = bitmap.Height
                Dim topPos As Tech.Win32.POINT
                topPos.x = point.X
                topPos.y = point.Y
                Dim pointSource As Tech.Win32.POINT
                pointSource.x = 0
                pointSource.y = 0
                Dim blend As New Tech.Win32.BLENDFUNCTION()
                blend.BlendOp = 0 ' AC_SRC_OVER
                blend.BlendFlags = 0
                ' The constant alpha scales the whole window on top of each pixel's own alpha: 255
                ' shows the bitmap as it is, and 0 makes it invisible.
                blend.SourceConstantAlpha = alpha
                blend.AlphaFormat = 1 ' AC_SRC_ALPHA

                Tech.Win32.User32.UpdateLayeredWindow(handle, screenDC, topPos, size, memoryDC, pointSource, 0, blend, 2) ' ULW_ALPHA
            Finally
                Tech.Win32.User32.ReleaseDC(IntPtr.Zero, screenDC)
                If bitmapHandle <> IntPtr.Zero Then
                    ' The original bitmap is selected back before DeleteObject, because GDI cannot
                    ' delete a bitmap that is still selected into a DC.
                    Tech.Win32.Gdi32.SelectObject(memoryDC, origBmp)
                    Tech.Win32.Gdi32.DeleteObject(bitmapHandle)
                End If
                ' The memory DC came from CreateCompatibleDC, so it is freed with DeleteDC,
                ' whereas the screen DC from GetDC is returned with ReleaseDC.
                Tech.Win32.Gdi32.DeleteDC(memoryDC)
            End Try
        End Sub

#End Region

    End Class
End Namespace
