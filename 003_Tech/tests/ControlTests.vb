Imports System.IO
Imports System.Xml
Imports Tech.Windows.Forms
Imports Tech.Drawing
Imports Tech.Windows.Forms.StatusLed

''' <summary>
''' One test for each control of the Tech library, through the real controls on a shown form (Xvfb).
''' </summary>
Public Class ControlTests
    ''' <summary>
    ''' The form is shown and its pending messages are pumped, so the controls have handles, layout
    ''' and a first paint before the test inspects them. Callers dispose the form through Using.
    ''' </summary>
    Private Shared Function Shown(ParamArray controls() As Control) As Form
        Dim f As New Form() With {.Size = New Size(600, 400)}
        f.Controls.AddRange(controls)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub PanelExReportsBevelChangesAndInsetsItsDisplayArea()
        Dim panel As New PanelEx() With {.Size = New Size(100, 80)}
        Dim raised As Integer = 0
        ' The counter proves that one bevel change raises exactly one BevelStylesChanged.
        AddHandler panel.BevelStylesChanged, Sub(s, e) raised += 1
        Using Shown(panel)
            panel.BevelInner = BevelStyles.Lowered
            Assert.Equal(1, raised)
            ' A bevel takes room from the inside, so the display area becomes narrower than the
            ' client area.
            Assert.True(panel.DisplayRectangle.Width < panel.ClientSize.Width)
        End Using
    End Sub

    Private Shared Function Snapshot(ByVal control As Control) As Bitmap
        Dim bmp As New Bitmap(control.Width, control.Height)
        ' DrawToBitmap renders the control as it would paint itself, so tests can read its pixels
        ' without capturing the screen.
        control.DrawToBitmap(bmp, New Rectangle(Point.Empty, control.Size))
        Return bmp
    End Function

    <Fact>
    Public Sub StatusLedLightsGreenWhenRunningAndRedOnError()
        Dim led As New Tech.Windows.Forms.StatusLed.StatusLed()
        Using Shown(led)
            led.Status = LedStatus.lsRun
            ' At pixel (10,10), running must be more green than red, and error the reverse.
            Dim centre As Color = Snapshot(led).GetPixel(10, 10)
            Assert.True(centre.G > centre.R)
            led.Status = LedStatus.lsError
            centre = Snapshot(led).GetPixel(10, 10)
            Assert.True(centre.R > centre.G)
        End Using
    End Sub

    <Fact>
    Public Sub SwitchShowsAndTakesItsLowFourBits()
        Dim sw As New Switch()
        Using Shown(sw)
            sw.Value = 5
            ' The boxes are read from left to right, so the low four bits of 5 show as "0101".
            Dim boxes = sw.Controls.OfType(Of TextBox)().OrderBy(Function(b) b.Left).Select(Function(b) b.Text)
            Assert.Equal("0101", String.Concat(boxes))
            Dim highBox As TextBox = sw.Controls.OfType(Of TextBox)().OrderBy(Function(b) b.Left).First()
            ' The leftmost box holds bit 3, so a click adds 8 (5 → 13) and a second click removes
            ' it again (13 → 5).
            ClickBox(highBox)
            Assert.Equal(CByte(13), sw.Value)
            ClickBox(highBox)
            Assert.Equal(CByte(5), sw.Value)
        End Using
    End Sub

    Private Shared Sub ClickBox(ByVal box As TextBox)
        ' OnClick is protected, so it is called through reflection to raise the box's Click
        ' without mouse input.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub TextLineDrawsAGrooveWhenLoweredAndARidgeOtherwise()
        Dim line As New TextLine() With {.Text = "标题", .Size = New Size(200, 30)}
        Using Shown(line)
            ' The line is drawn half a font height down. Lowered gives gray above white (a
            ' groove), and raised gives white above gray (a ridge), both sampled at x = 190.
            Dim y As Integer = line.Font.Height \ 2
            line.Style = BevelStyles.bsLowered
            Dim groove As Bitmap = Snapshot(line)
            Assert.Equal(Color.Gray.ToArgb(), groove.GetPixel(190, y).ToArgb())
            Assert.Equal(Color.White.ToArgb(), groove.GetPixel(190, y + 1).ToArgb())
            line.Style = BevelStyles.bsRaised
            Dim ridge As Bitmap = Snapshot(line)
            Assert.Equal(Color.White.ToArgb(), ridge.GetPixel(190, y).ToArgb())
            Assert.Equal(Color.Gray.ToArgb(), ridge.GetPixel(190, y + 1).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub TemperatureGridKeepsAMarginAroundItsReadingsAndDrawsThem()
        Dim grid As New TemperatureGrid() With {.Size = New Size(300, 200), .ClosedCurve = True}
        Using Shown(grid)
            grid.BeginInit()
            grid.EndInit()
            ' A reading of 50 raises the displayed maximum to 55, and a reading of 5 lowers the
            ' displayed minimum to 0, leaving 5 degrees of margin beyond each reading.
            grid.RealTemperature = 50.0F
            Assert.Equal(55.0F, grid.DisplayMaxTemperature)
            grid.RealTemperature = 5.0F
            Assert.Equal(0.0F, grid.DisplayMinTemperature)
            ' A displayed minimum of 60, above the displayed maximum of 55, is refused with
            ' ArgumentException.
            Assert.Throws(Of ArgumentException)(Sub() grid.DisplayMinTemperature = 60.0F)
            ' The closed curve is filled from red to DisplayColor on the black plot area.
            Using plot As Bitmap = Snapshot(grid)
                ' Every one of the 300×200 pixels is scanned for at least one strongly red,
                ' low-blue pixel.
                Assert.Contains(Enumerable.Range(0, 300).SelectMany(Function(x) Enumerable.Range(0, 200).Select(Function(y) plot.GetPixel(x, y))), Function(c) c.R > 150 AndAlso c.B < 100)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub WizardMovesPastSkippedPagesAndFinishes()
        Dim wizard As New WizardControl() With {.Dock = DockStyle.Fill}
        Dim pages = Enumerable.Range(0, 4).Select(Function(i) New WizardPage() With {.Text = "页" & i}).ToArray()
        ' Page 2 is skipped, so from page 0 two Next clicks reach page 3, and Back from page 3
        ' returns to page 1.
        pages(2).Skip = True
        wizard.WizardPages.AddRange(pages)
        Dim finished As Boolean = False
        AddHandler wizard.Finished, Sub(s, e) finished = True
        Using Shown(wizard)
            wizard.SelectedIndex = 0
            ' The buttons are found by Name among every descendant control of the wizard.
            Dim buttons = wizard.Controls.Cast(Of Control)().SelectMany(Function(c) AllControls(c)).OfType(Of Button)().ToList()
            Dim bnNext As Button = buttons.First(Function(b) b.Name = "bnNext")
            Dim bnBack As Button = buttons.First(Function(b) b.Name = "bnBack")
            Dim bnFinish As Button = buttons.First(Function(b) b.Name = "bnFinish")
            Assert.False(bnBack.Enabled)
            bnNext.PerformClick()
            bnNext.PerformClick()
            Assert.Equal(3, wizard.SelectedIndex)
            ' On the last page, Finish is enabled and Next is disabled.
            Assert.True(bnFinish.Enabled)
            Assert.False(bnNext.Enabled)
            bnBack.PerformClick()
            Assert.Equal(1, wizard.SelectedIndex)
            wizard.SelectedIndex = 3
            bnFinish.PerformClick()
            Assert.True(finished)
        End Using
    End Sub

    <Fact>
    Public Sub WizardKeepsToItsPagesAtTheEdges()
        Dim wizard As New WizardControl() With {.Dock = DockStyle.Fill, .DefaultImage = Nothing}
        Dim pages = Enumerable.Range(0, 4).Select(Function(i) New WizardPage() With {.Text = "页" & i}).ToArray()
        pages(0).Skip = True
        pages(3).Skip = True
        wizard.WizardPages.AddRange(pages)
        ' With no image to show, the wizard opens on the first page that isn't skipped.
        Using Shown(wizard)
            Dim buttons = AllControls(wizard).OfType(Of Button)().ToList()
            Dim bnNext As Button = buttons.First(Function(b) b.Name = "bnNext")
            Dim bnBack As Button = buttons.First(Function(b) b.Name = "bnBack")
            ' With pages 0 and 3 skipped, Back from page 1 has no earlier page and stays on 1, and
            ' the last reachable page is 2.
            Assert.Equal(1, wizard.SelectedIndex)
            Assert.True(pages(1).Visible)
            ' Back to the skipped first page turns forward again.
            bnBack.PerformClick()
            Assert.Equal(1, wizard.SelectedIndex)
            Assert.True(pages(1).Visible)
            ' Past the skipped last page and back.
            bnNext.PerformClick()
            bnNext.PerformClick()
            bnBack.PerformClick()
            Assert.Equal(2, wizard.SelectedIndex)
            Assert.True(pages(2).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub RemovingTheSelectedWizardPageSelectsTheFirst()
        Dim wizard As New WizardControl() With {.Dock = DockStyle.Fill}
        Dim pages = Enumerable.Range(0, 3).Select(Function(i) New WizardPage() With {.Text = "页" & i}).ToArray()
        wizard.WizardPages.AddRange(pages)
        Using Shown(wizard)
            wizard.SelectedIndex = 0
            wizard.SelectedIndex = 2
            wizard.WizardPages.Remove(pages(2))
            Assert.Equal(0, wizard.SelectedIndex)
            ' After the selected page 2 is removed, page 0 is selected and is the only visible
            ' page in the container.
            Assert.Equal(New WizardPage() {pages(0)}, wizard.PageContainer.Controls.OfType(Of WizardPage)().Where(Function(p) p.Visible))
        End Using
    End Sub

    Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        ' Returns the control itself and then all its descendants, depth first.
        Return New Control() {c}.Concat(c.Controls.Cast(Of Control)().SelectMany(Function(child) AllControls(child)))
    End Function

    <Fact>
    Public Sub OutlookBarOpensTheClickedBandAndRaisesItemClicks()
        Dim bar As New OutlookBar() With {.Size = New Size(150, 300)}
        Dim mail As New OutlookBarBand("邮件"), notes As New OutlookBarBand("便笺")
        mail.Items.Add(New OutlookBarItem("收件箱", -1))
        notes.Items.Add(New OutlookBarItem("第一条", -1))
        notes.Items.Add(New OutlookBarItem("第二条", -1))
        bar.Bands.Add(mail)
        bar.Bands.Add(notes)
        Dim clicked As OutlookBarItem = Nothing
        AddHandler bar.ItemClicked, Sub(band, item) clicked = item
        Using Shown(bar)
            ' The first band added opens first, and it is shown once the bar is shown.
            Assert.Same(mail, bar.SelectedBand)
            Assert.True(mail.Visible)
            Dim bandIndex As Integer
            ' The second header sits at the bottom while the first band is open.
            Assert.Equal(HitTestType.Header, bar.HitTest(New Point(10, bar.Height - 5), bandIndex, False))
            Assert.Equal(1, bandIndex)
            bar.ProcessHeaderHit(bandIndex)
            Assert.Same(notes, bar.SelectedBand)
            Assert.False(mail.Visible)
            ' The second band's header now sits under the first, and its items below that.
            Assert.Equal(HitTestType.Header, bar.HitTest(New Point(10, notes.Top - 5), bandIndex, False))
            Assert.Equal(1, bandIndex)
            Dim itemHeight As Integer = notes.Font.Height + 10
            ' notes.Top + itemHeight + 2 falls in row 1, an existing item; 3 * itemHeight falls in
            ' row 3, past the two items, so it counts as DataRegion.
            Assert.Equal(HitTestType.Item, bar.HitTest(New Point(10, notes.Top + itemHeight + 2), bandIndex, False))
            Assert.Equal(HitTestType.DataRegion, bar.HitTest(New Point(10, notes.Top + 3 * itemHeight), bandIndex, False))
            ' OnMouseClick is protected, so it is called on the band through reflection, with y =
            ' itemHeight + 2 in band coordinates, which picks the second item.
            GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(notes, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 10, itemHeight + 2, 0)})
            Assert.Equal("第二条", clicked.Text)
            ' After the open band is removed, the first band is selected and visible again.
            bar.Bands.Remove(notes)
            Assert.Same(mail, bar.SelectedBand)
            Assert.True(mail.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ColorPickerRaisesThePickedColor()
        Dim picker As New ToolStripSplitButtonColorPicker()
        Dim strip As New ToolStrip()
        strip.Items.Add(picker)
        Dim picked As Color = Color.Empty
        AddHandler picker.PickedColor, Sub(e) picked = e.Color
        Using Shown(strip)
            picker.ColorPickerImage = ColorPickerImages.Brush
            Assert.NotNull(picker.Image)
            picker.ShowDropDown()
            Application.DoEvents()
            ' Swatch items are recognised by the Color stored in their Tag.
            Dim swatch As ToolStripItem = picker.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Tag IsNot Nothing AndAlso TypeOf i.Tag Is Color)
            ' OnDropDownItemClicked is called through reflection with the swatch, so the pick
            ' happens without clicking on screen.
            GetType(ToolStripSplitButtonColorPicker).GetMethod("OnDropDownItemClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(picker, New Object() {New ToolStripItemClickedEventArgs(swatch)})
            Assert.Equal(CType(swatch.Tag, Color), picked)
            Assert.Equal(picked, picker.Color)
            ' The same swatch picked again restores a colour changed in code.
            picker.Color = Color.Purple
            GetType(ToolStripSplitButtonColorPicker).GetMethod("OnDropDownItemClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(picker, New Object() {New ToolStripItemClickedEventArgs(swatch)})
            Assert.Equal(CType(swatch.Tag, Color), picker.Color)
        End Using
    End Sub

    <Fact>
    Public Sub DropDownTableLaysItsItemsInColumns()
        Dim table As New ToolStripDropDownTable(3)
        For i As Integer = 1 To 7
            table.Items.Add("项" & i)
        Next
        Dim owner As New ToolStripDropDownButton("表") With {.DropDown = table}
        Dim strip As New ToolStrip()
        strip.Items.Add(owner)
        Using Shown(strip)
            owner.ShowDropDown()
            Application.DoEvents()
            Assert.Equal(3, CType(table.LayoutSettings, TableLayoutSettings).ColumnCount)
            ' With three columns, items 0 to 2 share the top row and item 3 starts a lower row.
            Assert.Equal(table.Items(0).Bounds.Top, table.Items(2).Bounds.Top)
            Assert.True(table.Items(3).Bounds.Top > table.Items(0).Bounds.Top)
            table.Close()
            ' xUnit's Assert.Throws matches the exact exception type, so the setter must throw
            ' System.Exception itself for a count of 21.
            Assert.Throws(Of Exception)(Sub() table.DropDownColumnCount = 21)
        End Using
    End Sub

    <Fact>
    Public Sub WindowMenuListsMdiChildrenAndChildStripsJoinTheParent()
        Dim main As New Form() With {.IsMdiContainer = True, .Size = New Size(600, 400)}
        Dim topPanel As New ToolStripPanelEx() With {.Dock = DockStyle.Top}
        Dim menu As New MenuStrip()
        Dim windowMenu As New ToolStripWindowMenuItem() With {.Text = "窗口"}
        menu.Items.Add(windowMenu)
        topPanel.Join(menu)
        main.Controls.Add(topPanel)
        main.Show()
        Dim child As New Form() With {.MdiParent = main, .Text = "文档1"}
        Dim childPanel As New ToolStripPanelEx() With {.Dock = DockStyle.Top}
        Dim childStrip As New ToolStrip()
        childStrip.Items.Add("子工具")
        childPanel.Join(childStrip)
        child.Controls.Add(childPanel)
        child.Show()
        child.Activate()
        Application.DoEvents()
        ' A Try/Finally block is used instead of Using, so the MDI parent, and with it the child,
        ' is closed even when an assertion fails.
        Try
            windowMenu.ShowDropDown()
            Application.DoEvents()
            ' MDI window lists number their children, so the child appears as "&1 - 文档1".
            Assert.Contains(windowMenu.DropDownItems.Cast(Of ToolStripItem)(), Function(i) i.Text = "&1 - 文档1")
            windowMenu.HideDropDown()
            ' When the child is active, its strip moves into the parent's top panel and the
            ' child's own panel is hidden.
            Assert.Same(topPanel, childStrip.Parent)
            Assert.False(childPanel.Visible)
        Finally
            main.Close()
        End Try
    End Sub
End Class
