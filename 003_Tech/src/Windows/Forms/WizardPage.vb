' Defines a Panel that forms one page of a WizardControl and fills its parent. The page holds the
' title, detail text, fonts, colours, icon and a skip flag. Each appearance setter ignores an
' unchanged value, stores the new one and, once the page has an owning wizardControl, calls
' UpdateWizardPageProperty(Me) so the owner can reflect the change. Layout members and their
' change events are re-declared only to hide them from the property grid and IntelliSense. Dock
' ignores assignments, so the page stays at Fill. Skip cannot be switched on for the wizard's
' first or last page.
Imports System.ComponentModel
Imports System.ComponentModel.Design

Namespace Windows.Forms
    ''' <summary>
    ''' 向导页面封装
    ''' </summary>
    <DefaultProperty("Text"), Designer(GetType(Tech.Windows.Forms.Design.WizardPageDesigner)), ToolboxItem(False)> _
    Public Class WizardPage
        Inherits Panel

        ''' <summary>
        ''' This field is set outside this class. While it is Nothing, property changes are only
        ''' stored and nothing is notified.
        ''' </summary>
        Protected Friend wizardControl As WizardControl = Nothing
        ''' <summary>
        ''' Matches the DefaultValue on DetailText, so an unchanged value is not serialized by the
        ''' designer.
        ''' </summary>
        Dim _detailText As String = "细节描述文本说明"
        Dim _detailFontColor As Color = Color.Black
        ''' <summary>
        ''' Both fonts start as the shared SystemFonts.DefaultFont instance.
        ''' </summary>
        Dim _detailFont As Font = SystemFonts.DefaultFont
        Dim _image As Image = Nothing
        Dim _titleFont As Font = SystemFonts.DefaultFont
        Dim _titleFontColor As Color = Color.Black
        Dim _titleRegionBackColor As Color = Color.White
        ''' <summary>
        ''' False means the page takes part in Next/Back navigation.
        ''' </summary>
        Dim _skip As Boolean = False

        ''' <summary>
        ''' 构造函数
        ''' </summary>
        Sub New()
            MyBase.New()
            ' Set through MyBase because this class's own Dock setter discards any value.
            MyBase.Dock = System.Windows.Forms.DockStyle.Fill
        End Sub

        ''' <summary>
        ''' 带参数的构造函数
        ''' </summary>
        Sub New(ByVal text As String)
            ' Chains to the two-argument constructor with no image.
            Me.New(text, Nothing)
        End Sub

        ''' <summary>
        ''' 带参数的构造函数
        ''' </summary>
        Sub New(ByVal text As String, ByVal image As Image)
            ' Runs the parameterless constructor first so Dock is already Fill. wizardControl is
            ' still Nothing here, so setting Text sends no update.
            Me.New()
            Me.Text = text
            ' Writes the field directly; at construction there is no owner to notify anyway.
            Me._image = image
        End Sub

        ''' <summary>
        ''' 细节描述文本
        ''' </summary>
        <Description("细节描述文本"), Category("外观"), DefaultValue("细节描述文本说明")> _
        Public Property DetailText() As String
            Get
                Return _detailText
            End Get
            Set(ByVal Value As String)
                ' VB string "=" treats Nothing and "" as equal, so switching between them is a
                ' no-op and sends no update.
                If _detailText = Value Then Return
                _detailText = Value
                If wizardControl Is Nothing Then Return
                wizardControl.UpdateWizardPageProperty(Me)
            End Set
        End Property

        ''' <summary>
        ''' 细节描述文本的字体颜色
        ''' </summary>
        <Description("细节描述文本的字体颜色"), Category("外观"), DefaultValue(GetType(Color), "Black")> _
        Public Property DetailFontColor() As Color
            Get
                Return _detailFontColor
            End Get
            Set(ByVal Value As Color)
                ' Color equality also compares the colour's name. Color.Black and
                ' Color.FromArgb(0,0,0) therefore differ, and changing from one to the other still
                ' notifies the owner.
                If _detailFontColor = Value Then Return
                _detailFontColor = Value
                If wizardControl Is Nothing Then Return
                wizardControl.UpdateWizardPageProperty(Me)
            End Set
        End Property

        ''' <summary>
        ''' 细节描述文本的字体
        ''' </summary>
        <Description("细节描述文本的字体"), Category("外观"), DefaultValue(GetType(SystemFonts), "SystemFonts.DefaultFont")> _
        Public Property DetailFont() As Font
            Get
                Return _detailFont
            End Get
            Set(ByVal Value As Font)
                ' Fonts are compared by reference, so a distinct Font with the same face and size
                ' still counts as a change and notifies the owner.
                If _detailFont Is Value Then Return
                _detailFont = Value
                If wizardControl Is Nothing Then Return
                wizardControl.UpdateWizardPageProperty(Me)
            End Set
        End Property

        ''' <summary>
        ''' WizardPage 的标题
        ''' </summary>
        <Description("WizardPage 的标题"), Category("外观"), Browsable(True), EditorBrowsable(EditorBrowsableState.Always)> _
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal Value As String)
                ' The base setter stores the title and does the control's own change handling. The
                ' owning wizard is told only afterwards.
                If MyBase.Text = Value Then Return
                MyBase.Text = Value
                If wizardControl Is Nothing Then Return
                wizardControl.UpdateWizardPageProperty(Me)
            End Set
        End Property

        ''' <summary>
        ''' WizardPage 的页面图标
        ''' </summary>
        <Description("WizardPage 的页面图标"), Category("外观"), DefaultValue(CStr(Nothing))> _
        Public Property Image() As Image
            Get
                Return _image
            End Get
            Set(ByVal Value As Image)
                ' Compared by reference, like the fonts.
                If _image Is Value Then Return
                _image = Value
                If wizardControl Is Nothing Then Return
                wizardControl.UpdateWizardPageProperty(Me)
            End Set
        End Property

        ''' <summary>
        ''' WizardPage 的页面标题字体
        ''' </summary>
        <Description("WizardPage 的页面标题字体"), Category("外观"), DefaultValue(GetType(Font), "SystemFonts.DefaultFont")> _
        Public Property TitleFont() As Font
            Get
                Return _titleFont
            End Get
            Set(ByVal Value As Font)
                If _titleFont Is Value Then Return
                _titleFont = Value
                If wizardControl Is Nothing Then Return
                wizardControl.UpdateWizardPageProperty(Me)
            End Set
        End Property

        ''' <summary>
        ''' WizardPage 的页面标题字体颜色
        ''' </summary>
        <Description("WizardPage 的页面标题字体颜色"), Category("外观"), DefaultValue(GetType(Color), "Black")> _
        Public Property TitleFontColor() As Color
            Get
                Return _titleFontColor
            End Get
            Set(ByVal Value As Color)
                If _titleFontColor = Value Then Return
                _titleFontColor = Value
                If wizardControl Is Nothing Then Return
                wizardControl.UpdateWizardPageProperty(Me)
            End Set
        End Property

        ''' <summary>
        ''' WizardPage 标题区域的背景颜色
        ''' </summary>
        <Description("WizardPage 标题区域的背景颜色"), Category("外观"), DefaultValue(GetType(Color), "White")> _
        Public Property TitleRegionBackColor() As Color
            Get
                Return _titleRegionBackColor
            End Get
            Set(ByVal Value As Color)
                If _titleRegionBackColor = Value Then Return
                _titleRegionBackColor = Value
                If wizardControl Is Nothing Then Return
                wizardControl.UpdateWizardPageProperty(Me)
            End Set
        End Property

        ''' <summary>
        ''' 在单击“下一步”或“上一步”时是否跳过此页。
        ''' </summary>
        <Description("在单击““下一步””或““上一步””时是否跳过此页。"), Category("行为"), DefaultValue(False)> _
        Public Property Skip() As Boolean
            Get
                Return _skip
            End Get
            Set(ByVal Value As Boolean)
                If _skip = Value Then Return
                ' Only switching on is restricted; switching off is always accepted.
                If Value Then
                    ' The first/last check runs only at the moment of assignment and only when an
                    ' owner is attached. A page later moved to either end keeps its flag.
                    If wizardControl IsNot Nothing _
                    AndAlso (wizardControl.WizardPages(0) Is Me OrElse _
                    wizardControl.WizardPages(wizardControl.WizardPages.Count - 1) Is Me) Then
                        ' In the designer, a refused value raises an error. At run time it is
                        ' silently dropped, and Skip stays False.
                        If Me.DesignMode Then _
                        Throw New Exception("不能在第一页或最后一页设置此属性值为““真””。")
                        Return
                    End If
                End If
                ' Unlike the appearance properties, Skip does not call UpdateWizardPageProperty.
                _skip = Value
            End Set
        End Property

        ''' <summary>
        ''' These pass-through members exist only to hide the inherited ones from the designer.
        ''' AutoSize is also kept out of designer serialization.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Overrides Property AutoSize() As Boolean
            Get
                Return MyBase.AutoSize
            End Get
            Set(ByVal value As Boolean)
                MyBase.AutoSize = value
            End Set
        End Property
        ''' <summary>
        ''' The getter reports the base value, while the empty setter drops every assignment, so the
        ''' page keeps the Fill set in the constructor.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Overrides Property Dock() As System.Windows.Forms.DockStyle
            Get
                Return MyBase.Dock
            End Get
            Set(ByVal value As System.Windows.Forms.DockStyle)
            End Set
        End Property
        ''' <summary>
        ''' Shadows is used where the base member cannot be overridden. Code holding a Control or
        ''' Panel reference still reaches the base member directly.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Shadows Property Enabled() As Boolean
            Get
                Return MyBase.Enabled
            End Get
            Set(ByVal value As Boolean)
                MyBase.Enabled = value
            End Set
        End Property
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Shadows Property Location() As Point
            Get
                Return MyBase.Location
            End Get
            Set(ByVal value As Point)
                MyBase.Location = value
            End Set
        End Property
        ''' <summary>
        ''' With a default of "0, 0", an unset MaximumSize is not written by the designer.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DefaultValue(GetType(System.Drawing.Size), "0, 0")> _
        Overrides Property MaximumSize() As System.Drawing.Size
            Get
                Return MyBase.MaximumSize
            End Get
            Set(ByVal value As System.Drawing.Size)
                MyBase.MaximumSize = value
            End Set
        End Property
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Overrides Property MinimumSize() As System.Drawing.Size
            Get
                Return MyBase.MinimumSize
            End Get
            Set(ByVal value As System.Drawing.Size)
                MyBase.MinimumSize = value
            End Set
        End Property
        ''' <summary>
        ''' Read-only pass-through, hidden the same way as the members above.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        ReadOnly Shadows Property PreferredSize() As System.Drawing.Size
            Get
                Return MyBase.PreferredSize
            End Get
        End Property
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Shadows Property TabIndex() As Integer
            Get
                Return MyBase.TabIndex
            End Get
            Set(ByVal value As Integer)
                MyBase.TabIndex = value
            End Set
        End Property
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Shadows Property TabStop() As Boolean
            Get
                Return MyBase.TabStop
            End Get
            Set(ByVal value As Boolean)
                MyBase.TabStop = value
            End Set
        End Property
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Shadows Property Visible() As Boolean
            Get
                Return MyBase.Visible
            End Get
            Set(ByVal value As Boolean)
                MyBase.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' 尺寸自动改变(会把原来的自适应隐藏)
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Custom Event AutoSizeChanged As EventHandler
            AddHandler(ByVal value As EventHandler)
                ' Handlers are attached to the base event, so they fire whenever the base class
                ' raises it. The empty RaiseEvent block means raising the re-declared event does
                ' nothing; the re-declaration serves only to hide the event.
                AddHandler MyBase.AutoSizeChanged, value
            End AddHandler
            RemoveHandler(ByVal value As EventHandler)
                RemoveHandler MyBase.AutoSizeChanged, value
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            End RaiseEvent
        End Event
        ''' <summary>
        ''' 停靠位置改变(会把原来的自适应隐藏)
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Custom Event DockChanged As EventHandler
            AddHandler(ByVal value As EventHandler)
                ' Assignments to this class's Dock setter are discarded, so they never trigger
                ' this event.
                AddHandler MyBase.DockChanged, value
            End AddHandler
            RemoveHandler(ByVal value As EventHandler)
                RemoveHandler MyBase.DockChanged, value
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            End RaiseEvent
        End Event
        ''' <summary>
        ''' 有效状态改变(会把原来的自适应隐藏)
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Custom Event EnabledChanged As EventHandler
            AddHandler(ByVal value As EventHandler)
                ' Forwards to the base event, so it still fires when MyBase.Enabled changes.
                AddHandler MyBase.EnabledChanged, value
            End AddHandler
            RemoveHandler(ByVal value As EventHandler)
                RemoveHandler MyBase.EnabledChanged, value
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            End RaiseEvent
        End Event
        ''' <summary>
        ''' 位置改变(会把原来的自适应隐藏)
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Custom Event LocationChanged As EventHandler
            AddHandler(ByVal value As EventHandler)
                ' Forwards to the base LocationChanged event.
                AddHandler MyBase.LocationChanged, value
            End AddHandler
            RemoveHandler(ByVal value As EventHandler)
                RemoveHandler MyBase.LocationChanged, value
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            End RaiseEvent
        End Event
        ''' <summary>
        ''' Tab 顺序号改变(会把原来的自适应隐藏)
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Custom Event TabIndexChanged As EventHandler
            AddHandler(ByVal value As EventHandler)
                ' Forwards to the base TabIndexChanged event.
                AddHandler MyBase.TabIndexChanged, value
            End AddHandler
            RemoveHandler(ByVal value As EventHandler)
                RemoveHandler MyBase.TabIndexChanged, value
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            End RaiseEvent
        End Event
        ''' <summary>
        ''' Tab 键顺序改变(会把原来的自适应隐藏)
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Custom Event TabStopChanged As EventHandler
            AddHandler(ByVal value As EventHandler)
                ' Forwards to the base TabStopChanged event.
                AddHandler MyBase.TabStopChanged, value
            End AddHandler
            RemoveHandler(ByVal value As EventHandler)
                RemoveHandler MyBase.TabStopChanged, value
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            End RaiseEvent
        End Event
        ''' <summary>
        ''' 标题改变
        ''' </summary>
        <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)> _
        Public Shadows Custom Event TextChanged As EventHandler
            AddHandler(ByVal value As EventHandler)
                ' Unlike the other re-declared events, TextChanged stays visible in the designer.
                ' It is raised by the base Text setter that the Text property calls.
                AddHandler MyBase.TextChanged, value
            End AddHandler
            RemoveHandler(ByVal value As EventHandler)
                RemoveHandler MyBase.TextChanged, value
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            End RaiseEvent
        End Event
        ''' <summary>
        ''' 可视状态改变(会把原来的自适应隐藏)
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Custom Event VisibleChanged As EventHandler
            AddHandler(ByVal value As EventHandler)
                ' Forwards to the base VisibleChanged event, so showing or hiding the page still
                ' notifies handlers.
                AddHandler MyBase.VisibleChanged, value
            End AddHandler
            RemoveHandler(ByVal value As EventHandler)
                RemoveHandler MyBase.VisibleChanged, value
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            End RaiseEvent
        End Event
    End Class
End Namespace
