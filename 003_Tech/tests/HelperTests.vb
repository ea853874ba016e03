Imports System.ComponentModel.Design
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports Tech.Drawing
Imports Tech.Windows.Forms

''' <summary>
''' The helpers, the designer verbs on a design surface, and the rules they rest on.
''' WizardControlDesigner can't be hosted here: Mono's ControlDesigner.AutoResizeHandles throws
''' NotImplementedException in its Initialize.
''' </summary>
Public Class HelperTests
    <Fact>
    Public Sub ColorHelperRoundTripsHslAndBlends()
        ' The three colours cover a pure primary, a mixed colour and a grey, which has zero
        ' saturation and so no defined hue to carry through the round trip.
        For Each c As Color In New Color() {Color.Red, Color.FromArgb(30, 144, 255), Color.Gray}
            Dim h, s, l As Single
            Dim r, g, b As Single
            ColorHelper.RGBToHSL(c.R, c.G, c.B, h, s, l)
            ColorHelper.HSLToRGB(h, s, l, r, g, b)
            ' The 1.5 tolerance absorbs rounding in the Single conversions, so the round trip need
            ' only land within about one step of each channel.
            Assert.InRange(Math.Abs(r - c.R), 0, 1.5)
            Assert.InRange(Math.Abs(g - c.G), 0, 1.5)
            Assert.InRange(Math.Abs(b - c.B), 0, 1.5)
        Next
        Dim red As Single, sat As Single, light As Single
        ColorHelper.RGBToHSL(255, 0, 0, red, sat, light)
        ' Pure red gives hue 0, saturation 240 and lightness 120, so saturation and lightness run
        ' on a 0 to 240 scale and red's half lightness sits at 120.
        Assert.Equal(New Single() {0, 240, 120}, New Single() {red, sat, light})
        ' A weight of 255 returns the first colour unchanged and 0 returns the second; comparing
        ' ToArgb values checks only the channel values.
        Assert.Equal(Color.White.ToArgb(), ColorHelper.CalculateColor(Color.White, Color.Black, 255).ToArgb())
        Assert.Equal(Color.Black.ToArgb(), ColorHelper.CalculateColor(Color.White, Color.Black, 0).ToArgb())
    End Sub

    <Fact>
    Public Sub ConvertHelperParsesAndFormats()
        Assert.Equal(New Size(185, 40), ConvertHelper.StringToSize(ConvertHelper.SizeToString(New Size(185, 40))))
        Assert.Equal(New SizeF(1.5F, 2.5F), ConvertHelper.StringToSizeF(ConvertHelper.SizeFToString(New SizeF(1.5F, 2.5F))))
        Assert.Equal(New Point(-3, 7), ConvertHelper.StringToPoint(ConvertHelper.PointToString(New Point(-3, 7))))
        ' Lower-case "ctrls" still parses to CtrlS, so the name match ignores case.
        Assert.Equal(Shortcut.CtrlS, ConvertHelper.StringToShortcut("ctrls"))
        ' An empty string maps to Shortcut.None rather than failing, while an unknown name throws
        ' ArgumentException.
        Assert.Equal(Shortcut.None, ConvertHelper.StringToShortcut(""))
        Assert.Throws(Of ArgumentException)(Function() ConvertHelper.StringToShortcut("NoSuchKey"))
        Assert.Equal("Shift+Ctrl+1", ConvertHelper.ShortcutToString(Shortcut.CtrlShift1))
    End Sub

    <Fact>
    Public Sub ListViewFilterStructuresHaveTheNativeLayout()
        ' POINT is two 32-bit values; LPARAM, UINT_PTR and DWORD_PTR are pointer-sized.
        Dim p As Integer = IntPtr.Size
        ' POINT holds two 32-bit values, 8 bytes, so flags follows at offset 8 on either pointer
        ' size.
        Assert.Equal(8, Marshal.OffsetOf(GetType(ListViewFilter.HDHITTESTINFO), "flags").ToInt32())
        ' mask and cxy take 8 bytes, pszText and hbm two pointers, cchTextMax and fmt 8 more, and
        ' lParam a third pointer: 28 on 32-bit and 40 on 64-bit.
        Assert.Equal(16 + 3 * p, Marshal.OffsetOf(GetType(ListViewFilter.HDITEM), "iImage").ToInt32())
        ' On 64-bit, the nested NMHDR pads to 24, hdc aligns to 32, the RECT ends at 56 and
        ' dwItemSpec at 64; on 32-bit the same fields sum to 40.
        Assert.Equal(If(p = 8, 64, 40), Marshal.OffsetOf(GetType(ListViewFilter.NMCUSTOMDRAW), "uItemState").ToInt32())
    End Sub

    <Fact>
    Public Sub ResourceHelperRoundTripsAnImageThroughXml()
        Dim source As New Bitmap(4, 3)
        source.SetPixel(1, 2, Color.Red)
        Dim text As New StringWriter()
        ' With a fragment and no declaration, the writer emits only the image element, which
        ' GetBitmapFromXml then reads back.
        Using writer As XmlWriter = XmlWriter.Create(text, New XmlWriterSettings() With {.OmitXmlDeclaration = True, .ConformanceLevel = ConformanceLevel.Fragment})
            Assert.True(ResourceHelper.WriteImageToXml(writer, source, "&Open"))
        End Using
        ' The name was given as "&Open" but is written as "Open", so the ampersand is dropped from
        ' the name.
        Assert.Contains("name=""Open""", text.ToString())
        Dim back As Bitmap = ResourceHelper.GetBitmapFromXml(text.ToString())
        Assert.Equal(source.Size, back.Size)
        ' Checking the one red pixel shows the pixel data survives the trip, not just the size.
        Assert.Equal(Color.Red.ToArgb(), back.GetPixel(1, 2).ToArgb())
        Assert.Throws(Of ArgumentNullException)(Function() ResourceHelper.WriteImageToXml(Nothing, source))
    End Sub

    <Fact>
    Public Sub ResourceHelperCutsAnEmbeddedStripIntoImages()
        ' tests/strip.png: 32 x 16, a white left half and a blue right half.
        Dim strip As ImageList = ResourceHelper.LoadBitmapStrip(GetType(HelperTests), "Tech.Tests.strip.png", New Size(16, 16))
        ' A 32-wide strip cut at 16 x 16 yields two images, the second taken from the blue half.
        Assert.Equal(2, strip.Images.Count)
        Assert.Equal(Color.Blue.ToArgb(), CType(strip.Images(1), Bitmap).GetPixel(8, 8).ToArgb())
    End Sub

    <Fact>
    Public Sub DrawHelperAndTextDrawOnABitmap()
        Using bmp As New Bitmap(60, 30), g As Graphics = Graphics.FromImage(bmp)
            For Each style As VisualStyle In [Enum].GetValues(GetType(VisualStyle))
                DrawHelper.DrawMoveGrip(g, style, Tech.Drawing.Direction.Horizontal, New Rectangle(0, 0, 20, 20), Color.LightGray)
                DrawHelper.DrawChevronCommand(g, style, Tech.Drawing.Direction.Horizontal, New Rectangle(30, 0, 14, 24), DrawItemState.None, Color.LightGray, Color.Orange, Color.DarkBlue)
            Next
            ' The Plain grip is a 3D frame: light on the top edge, black on the bottom edge.
            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(5, 19).ToArgb())
            ' The chevron's arrow is filled in the menu text colour.
            Assert.Contains(Enumerable.Range(30, 14).SelectMany(Function(x) Enumerable.Range(0, 24).Select(Function(y) bmp.GetPixel(x, y).ToArgb())), Function(argb) argb = SystemColors.MenuText.ToArgb())
            ' The faded copy keeps the source's size.
            Dim faded As Image = DrawHelper.CreateFadedImage(bmp)
            Assert.Equal(bmp.Size, faded.Size)
        End Using
        ' Turned about the rectangle's centre, text set at its top left lands at its bottom right.
        Using bmp As New Bitmap(60, 30), g As Graphics = Graphics.FromImage(bmp)
            Tech.Drawing.Text.DrawReverseString(g, "AB", SystemFonts.DefaultFont, New Rectangle(0, 0, 60, 30), Brushes.Black, New StringFormat())
            ' A new 60 x 30 bitmap starts fully transparent, so any pixel with alpha above zero in
            ' a 30 x 15 quarter was drawn by the call.
            Dim inked = Function(x0 As Integer, y0 As Integer) Enumerable.Range(x0, 30).Any(Function(x) Enumerable.Range(y0, 15).Any(Function(y) bmp.GetPixel(x, y).A > 0))
            Assert.True(inked(30, 15))
            Assert.False(inked(0, 0))
        End Using
    End Sub

    <Fact>
    Public Sub OutlookBarDesignerVerbsAddAndRemoveBands()
        ' A UserControl root gives the surface a host, so components created through it get
        ' designers and verbs.
        Using surface As New DesignSurface(GetType(UserControl))
            Dim host As IDesignerHost = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
            Dim root As UserControl = CType(host.RootComponent, UserControl)
            Dim bar As OutlookBar = CType(host.CreateComponent(GetType(OutlookBar)), OutlookBar)
            root.Controls.Add(bar)
            Dim barVerbs As DesignerVerbCollection = host.GetDesigner(bar).Verbs
            ' Verb 0 adds a band; two calls take the bar to two bands, and verb 1 then removes
            ' one.
            barVerbs(0).Invoke()
            barVerbs(0).Invoke()
            Assert.Equal(2, bar.Bands.Count)
            barVerbs(1).Invoke()
            Assert.Equal(1, bar.Bands.Count)

        End Using
    End Sub
End Class
