''' <summary>
''' One of each Tech control: the main window is an MDI parent with the window menu, the colour
''' picker and the drop-down table on its menu strip, an OutlookBar and a ToolWindowHost; its MDI
''' child holds the other controls and a ToolStripPanelEx whose strip joins the parent's.
''' </summary>
Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Every handler in this form writes the latest event from its control into this one label,
    ''' through its Text or its BackColor.
    ''' </summary>
    Private ReadOnly status As New Label() With {.Dock = DockStyle.Bottom, .Height = 20}

    Public Sub New()
        Text = "Tech 控件示例"
        Size = New Size(900, 600)
        IsMdiContainer = True

        ' The window-menu item is added to the strip first, so the colour picker and the table
        ' button follow it on the same strip.
        Dim menu As New MenuStrip()
        menu.Items.Add(New ToolStripWindowMenuItem() With {.Text = "窗口(&W)"})
        ' strip refers to the same MenuStrip object as menu, so both names add to one strip.
        Dim strip As MenuStrip = menu
        Dim picker As New ToolStripSplitButtonColorPicker() With {.ColorPickerImage = ColorPickerImages.Brush}
        AddHandler picker.PickedColor, Sub(e) status.BackColor = e.Color
        strip.Items.Add(picker)
        ' The argument is the column count, as the drop-down table test checks, so the six names
        ' below fill two rows of three.
        Dim table As New ToolStripDropDownTable(3)
        For Each name As String In New String() {"一", "二", "三", "四", "五", "六"}
            table.Items.Add(name)
        Next
        AddHandler table.ItemClicked, Sub(s, e) status.Text = "表格: " & e.ClickedItem.Text
        strip.Items.Add(New ToolStripDropDownButton("表格") With {.DropDown = table})
        Dim top As New ToolStripPanelEx() With {.Dock = DockStyle.Top}
        ' The menu strip sits inside this panel, and the panel, not the strip, is what gets added
        ' to the form's controls.
        top.Join(menu)

        Dim bar As New OutlookBar() With {.Dock = DockStyle.Left, .Width = 140}
        For Each bandName As String In New String() {"邮件", "便笺"}
            Dim band As New OutlookBarBand(bandName)
            ' Each band gets two items, and each item is created with an image index of -1.
            band.Items.Add(New OutlookBarItem(bandName & " 1", -1))
            band.Items.Add(New OutlookBarItem(bandName & " 2", -1))
            bar.Bands.Add(band)
        Next
        AddHandler bar.ItemClicked, Sub(band, item) status.Text = "OutlookBar: " & item.Text

        Dim host As New ToolWindowHost() With {.Dock = DockStyle.Right, .Width = 240}
        Dim port As New PortConfigurePanel()
        ' port.ToString() gives the short form port, baud rate, parity letter, data bits and stop
        ' bits, for example "COM1 9600,N,8,1".
        AddHandler port.PortParametersChanged, Sub(s, e) status.Text = "端口: " & port.ToString()
        ' The port panel becomes a page of the host, and the host grows its MinimumSize to fit the
        ' panel.
        host.AddToolWindow(port)

        ' WinForms docks from the last control in the collection back to the first, so top and
        ' status take the full width and bar and host fit between them.
        Controls.AddRange(New Control() {host, bar, status, top})
        ' Naming the strip as MainMenuStrip makes it the menu that MDI child menus merge into.
        MainMenuStrip = menu
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Dim child As New Form() With {.Text = "控件", .MdiParent = Me, .Size = New Size(480, 500)}
        Dim childStrip As New ToolStrip()
        childStrip.Items.Add("子窗体工具")
        Dim childTop As New ToolStripPanelEx() With {.Dock = DockStyle.Top}
        ' Once the child is shown, its strip moves into the parent's top panel and this panel is
        ' hidden, as the window-menu test checks.
        childTop.Join(childStrip)

        Dim panel As New PanelEx() With {.Text = "PanelEx", .Bounds = New Rectangle(10, 40, 140, 60)}
        AddHandler panel.BevelStylesChanged, Sub(s, args) status.Text = "PanelEx: " & panel.BevelInner.ToString()
        ' Each click toggles BevelInner between bsLowered and bsNone, and each change raises
        ' BevelStylesChanged, which updates the status label.
        AddHandler panel.Click, Sub(s, args) panel.BevelInner = If(panel.BevelInner = BevelStyles.bsLowered, BevelStyles.bsNone, BevelStyles.bsLowered)
        Dim led As New StatusLed.StatusLed() With {.Bounds = New Rectangle(160, 40, 24, 24)}
        ' Status cycles 0, 1, 2 and back to 0 (for example 2 + 1 = 3, and 3 Mod 3 = 0) before
        ' being cast back to the enum.
        AddHandler led.Click, Sub(s, args) led.Status = CType((led.Status + 1) Mod 3, StatusLed.LedStatus)
        ' The value 5 shows as the four boxes "0101", as the switch test checks.
        Dim dip As New Tech.Windows.Forms.Switch() With {.Location = New Point(200, 40), .Value = 5}
        Dim line As New TextLine() With {.Text = "TextLine", .Bounds = New Rectangle(10, 110, 440, 20)}
        Dim grid As New TemperatureGrid()
        ' BeginInit is called before the bounds and Temperature are set, and EndInit only after
        ' the grid has joined the child, so the four readings below reach an initialised grid.
        grid.BeginInit()
        grid.Bounds = New Rectangle(10, 140, 200, 120)
        grid.Temperature = 25
        Dim wizard As New WizardControl() With {.Bounds = New Rectangle(10, 270, 450, 190)}
        For i As Integer = 1 To 3
            wizard.WizardPages.Add(New WizardPage() With {.Text = "第 " & i & " 页", .DetailText = "WizardPage"})
        Next
        AddHandler wizard.Finished, Sub(s, args) status.Text = "WizardControl: 完成"
        child.Controls.AddRange(New Control() {panel, led, dip, line, grid, wizard, childTop})
        grid.EndInit()
        For Each reading As Single In New Single() {26, 29, 27, 31}
            grid.RealTemperature = reading
        Next
        child.Show()
        ' The first page is selected only after the child is shown, as the wizard tests also do.
        wizard.SelectedIndex = 0
    End Sub

    <STAThread>
    Public Shared Sub Main()
        Application.Run(New MainForm())
    End Sub
End Class
