Imports System.ComponentModel
Imports System.IO.Ports

Namespace Windows.Forms
    ''' <summary>
    ''' 串口设置面板: 端口、波特率 (常规), 以及数据位、校验、停止位、握手 (高级)。每次改动引发
    ''' PortParametersChanged; Enabled 为 False 时锁定设置, 但连接按钮 ControlButton 仍可用。
    ''' </summary>
    Public Class PortConfigurePanel
        Inherits UserControl
        Implements IToolWindow

        ''' <summary>
        ''' The port and baud combos keep the default editable style, so the user can type any text;
        ''' the other four combos become DropDownList.
        ''' </summary>
        Private ReadOnly cbPortName As New ComboBox()
        Private ReadOnly cbBaudRate As New ComboBox()
        Private ReadOnly cbDataBits As New ComboBox()
        Private ReadOnly cbParity As New ComboBox()
        Private ReadOnly cbStopBits As New ComboBox()
        Private ReadOnly cbHandshake As New ComboBox()
        ''' <summary>
        ''' This list holds the labels and combos of rows 2 to 5, which OutspreadPortConfigurePanel
        ''' shows or hides together.
        ''' </summary>
        Private ReadOnly advancedRows As New List(Of Control)
        Private ReadOnly lnkOutspread As New LinkLabel()
        Private ReadOnly _controlButton As New Button()
        Private _isOutspread As Boolean = False
        ''' <summary>
        ''' _enabled backs the shadowing Enabled property below.
        ''' </summary>
        Private _enabled As Boolean = True

        Public Event PortParametersChanged As PortConfigureParameterEventHandler
        Public Event PanelOutspreadChanged As PortConfigurePanelOutspreadEventHandler
        Public Event ControlButtonClick As EventHandler

        Public Sub New()
            cbPortName.Items.AddRange(SerialPort.GetPortNames())
            ' If the machine reports no serial ports, the text falls back to "COM1" with an empty
            ' list.
            cbPortName.Text = If(cbPortName.Items.Count > 0, CStr(cbPortName.Items(0)), "COM1")
            ' The baud rates are stored as boxed Integers. The Text set below matches the item
            ' 9600 by its text, and BaudRate parses the text.
            cbBaudRate.Items.AddRange(New Object() {110, 300, 1200, 2400, 4800, 9600, 19200, 38400, 57600, 115200})
            cbBaudRate.Text = "9600"
            cbDataBits.DropDownStyle = ComboBoxStyle.DropDownList
            cbDataBits.Items.AddRange(New Object() {5, 6, 7, 8})
            ' The data-bit items are boxed Integers, so the Integer 8 matches by Equals and is
            ' selected.
            cbDataBits.SelectedItem = 8
            FillEnum(cbParity, GetType(Parity), Parity.None)
            FillEnum(cbStopBits, GetType(StopBits), StopBits.One)
            ' Removing StopBits.None leaves One, Two and OnePointFive, in Enum.GetValues order.
            cbStopBits.Items.Remove(StopBits.None)
            FillEnum(cbHandshake, GetType(Handshake), Handshake.None)

            ' Rows are spaced 28 pixels apart. Rows 0 and 1 stay visible, and rows 2 to 5 make up
            ' the advanced section.
            AddRow(0, "端口:", cbPortName, False)
            AddRow(1, "波特率:", cbBaudRate, False)
            AddRow(2, "数据位:", cbDataBits, True)
            AddRow(3, "校验:", cbParity, True)
            AddRow(4, "停止位:", cbStopBits, True)
            AddRow(5, "握手:", cbHandshake, True)
            lnkOutspread.AutoSize = True
            ' Each click on the link flips between the collapsed and expanded layouts.
            AddHandler lnkOutspread.LinkClicked, Sub(s, e) OutspreadPortConfigurePanel(Not _isOutspread)
            _controlButton.Text = "连接"
            _controlButton.Image = MiniTools.Properties.Resources.port1
            _controlButton.TextImageRelation = TextImageRelation.ImageBeforeText
            _controlButton.Size = New Size(90, 26)
            ' The button's Click is raised again as ControlButtonClick, with the panel as the
            ' sender.
            AddHandler _controlButton.Click, Sub(s, e) RaiseEvent ControlButtonClick(Me, e)
            Controls.Add(lnkOutspread)
            Controls.Add(_controlButton)
            ' The change handlers are attached only after the initial values are set, so building
            ' the panel raises no PortParametersChanged. Because TextChanged is used, each
            ' keystroke in the port or baud box raises the event.
            AddHandler cbPortName.TextChanged, AddressOf OnParameterChanged
            AddHandler cbBaudRate.TextChanged, AddressOf OnParameterChanged
            For Each combo As ComboBox In New ComboBox() {cbDataBits, cbParity, cbStopBits, cbHandshake}
                AddHandler combo.SelectedIndexChanged, AddressOf OnParameterChanged
            Next
            ' This call also raises PanelOutspreadChanged, but no outside handler can be attached
            ' to the panel while it is still being constructed.
            OutspreadPortConfigurePanel(False)
        End Sub

        Private Shared Sub FillEnum(ByVal combo As ComboBox, ByVal type As Type, ByVal value As Object)
            combo.DropDownStyle = ComboBoxStyle.DropDownList
            ' The values are added in Enum.GetValues order, that is, in ascending numeric order.
            For Each item As Object In [Enum].GetValues(type)
                combo.Items.Add(item)
            Next
            combo.SelectedItem = value
        End Sub

        Private Sub AddRow(ByVal row As Integer, ByVal caption As String, ByVal combo As ComboBox, ByVal advanced As Boolean)
            ' The label sits 4 pixels lower than its combo so the caption lines up with the
            ' combo's text.
            Dim label As New Label() With {.Text = caption, .AutoSize = True, .Location = New Point(8, 12 + row * 28)}
            combo.Location = New Point(80, 8 + row * 28)
            combo.Width = 130
            Controls.Add(label)
            Controls.Add(combo)
            If advanced Then
                advancedRows.Add(label)
                advancedRows.Add(combo)
            End If
        End Sub

        Private Sub OnParameterChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Each event carries a fresh copy of all six values read from the properties, so a
            ' non-numeric baud rate is reported as 9600.
            RaiseEvent PortParametersChanged(Me, New PortConfigureParameterChangeEvent(PortName, BaudRate, DataBits, Parity, StopBits, Handshake))
        End Sub

        ''' <summary>
        ''' True 时显示高级设置 (数据位、校验、停止位、握手)。
        ''' </summary>
        Public Sub OutspreadPortConfigurePanel(ByVal outspread As Boolean)
            _isOutspread = outspread
            For Each c As Control In advancedRows
                c.Visible = outspread
            Next
            ' The link and the button are placed below the last visible row. Collapsed (2 rows),
            ' the link is at y 74 and the button at y 68; expanded (6 rows), they are at y 186 and
            ' y 180.
            Dim rows As Integer = If(outspread, 6, 2)
            lnkOutspread.Text = If(outspread, "常规<<", "高级>>")
            lnkOutspread.Location = New Point(8, 18 + rows * 28)
            _controlButton.Location = New Point(110, 12 + rows * 28)
            RaiseEvent PanelOutspreadChanged(Me, New PortConfigurePanelOutspreadEvent(outspread))
        End Sub

        <Browsable(False)> _
        Public ReadOnly Property IsOutspread() As Boolean
            Get
                Return _isOutspread
            End Get
        End Property

        <Browsable(False)> _
        Public ReadOnly Property ControlButton() As Button
            Get
                Return _controlButton
            End Get
        End Property

        ''' <summary>
        ''' False 锁定所有设置 (连接期间), 连接按钮保持可用。
        ''' </summary>
        Public Shadows Property Enabled() As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                ' Because the property is Shadows, it runs only when it is reached through a
                ' PortConfigurePanel reference; setting Enabled through a Control reference uses
                ' the base property instead.
                _enabled = value
                ' Every child except the connect button follows the value, including the expand
                ' link, so the layout cannot change while the panel is locked.
                For Each c As Control In Controls
                    If c IsNot _controlButton Then c.Enabled = value
                Next
            End Set
        End Property

        Public Property PortName() As String
            Get
                Return cbPortName.Text
            End Get
            Set(ByVal value As String)
                cbPortName.Text = value
            End Set
        End Property

        Public Property BaudRate() As Integer
            Get
                Dim value As Integer
                ' Text that doesn't parse, such as "abc" or an empty box, reads as 9600, while
                ' "19200" reads as 19200.
                Return If(Integer.TryParse(cbBaudRate.Text, value), value, 9600)
            End Get
            Set(ByVal value As Integer)
                cbBaudRate.Text = value.ToString()
            End Set
        End Property

        Public Property DataBits() As Integer
            Get
                Return CInt(cbDataBits.SelectedItem)
            End Get
            Set(ByVal value As Integer)
                ' The value is matched against the boxed Integer items 5 to 8.
                cbDataBits.SelectedItem = value
            End Set
        End Property

        Public Property Parity() As Parity
            Get
                Return CType(cbParity.SelectedItem, Parity)
            End Get
            Set(ByVal value As Parity)
                cbParity.SelectedItem = value
            End Set
        End Property

        Public Property StopBits() As StopBits
            Get
                Return CType(cbStopBits.SelectedItem, StopBits)
            End Get
            Set(ByVal value As StopBits)
                cbStopBits.SelectedItem = value
            End Set
        End Property

        Public Property Handshake() As Handshake
            Get
                Return CType(cbHandshake.SelectedItem, Handshake)
            End Get
            Set(ByVal value As Handshake)
                cbHandshake.SelectedItem = value
            End Set
        End Property

        ''' <summary>
        ''' 状态栏用的简短说明, 如 "/dev/ttyS0 9600,N,8,1"。
        ''' </summary>
        Public Overrides Function ToString() As String
            ' OnePointFive becomes "1.5", Two becomes "2", and every other value becomes "1".
            Dim stopBitsText As String = If(StopBits = StopBits.OnePointFive, "1.5", If(StopBits = StopBits.Two, "2", "1"))
            ' Parity is shown by the first letter of its enum name (None→N, Odd→O, Even→E, Mark→M,
            ' Space→S). For example, COM3 at 19200 with Even parity, 7 data bits and Two stop bits
            ' gives "COM3 19200,E,7,2".
            Return String.Format("{0} {1},{2},{3},{4}", PortName, BaudRate, Parity.ToString()(0), DataBits, stopBitsText)
        End Function

        Public ReadOnly Property View() As UserControl Implements IToolWindow.View
            Get
                ' The panel is its own view, so the host docks this same control into its page.
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Implementing IToolWindow.Name through a private property leaves the panel's own
        ''' Control.Name untouched; the host reads the title only through the interface.
        ''' </summary>
        Private ReadOnly Property ToolWindowName() As String Implements IToolWindow.Name
            Get
                Return "端口设置"
            End Get
        End Property

        Public ReadOnly Property Description() As String Implements IToolWindow.Description
            Get
                Return "串口通讯参数设置"
            End Get
        End Property

        Public ReadOnly Property Image() As Image Implements IToolWindow.Image
            Get
                Return MiniTools.Properties.Resources.port
            End Get
        End Property
    End Class
End Namespace
