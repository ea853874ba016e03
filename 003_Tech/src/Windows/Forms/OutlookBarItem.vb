' A designer-hidden component that describes one entry on a band: caption, image index, hover
' hint, user tag, resource name and a reference to the owning band. The constructors chain down to
' the four-argument form, which writes the fields directly, so no setter logic runs at
' construction. OutlookBarItemCollection sets the band reference when the item is added, inserted
' or assigned to a slot. From then on, changing Text asks that band to repaint.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Namespace Windows.Forms
    ''' <summary>
    ''' Kept off the toolbox and out of the designer's component tray, so items are created in code
    ''' or through a band's item collection.
    ''' </summary>
    <ToolboxItem(False)> _
    <DesignTimeVisible(False)> _
    Public Class OutlookBarItem
        Inherits Component

        Sub New()
            ' Default caption with no image, since -1 selects none.
            Me.New("快捷方式", -1)
        End Sub
        Sub New(ByVal text As String, ByVal imageIndex As Integer)
            Me.New(text, imageIndex, "")
        End Sub
        Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal commandID As String)
            Me.New(text, imageIndex, commandID, Nothing)
        End Sub
        Private _refCommand As Object = Nothing
        <Description("获得一个值，该值指出该命令的反射命令对象。此属性为只读。"), _
        Category("tordalor"), _
        Browsable(False)> _
        ReadOnly Property RefCommand() As Object
            Get
                Return _refCommand
            End Get
        End Property

        Private _imageIndex As Integer = -1
        <Description("获得或设置图标索引号。"), _
        DefaultValue(-1), _
        RefreshProperties(RefreshProperties.Repaint), _
        Category("tordalor")> _
        Property ImageIndex() As Integer
            Get
                Return _imageIndex
            End Get
            Set(ByVal Value As Integer)
                ' Changing ImageIndex does not repaint the band. RefreshProperties.Repaint only
                ' makes a property grid refresh its own display.
                If _imageIndex = Value Then Exit Property
                _imageIndex = Value
            End Set
        End Property
        Private _resourceName As String = ""
        Property ResourceName() As String
            Get
                Return _resourceName
            End Get
            Set(ByVal Value As String)
                If _resourceName = Value Then Exit Property
                _resourceName = Value
            End Set
        End Property
        Private _text As String = ""
        <Description("获得或设置＂＂快捷方式＂＂说明文本。"), _
        DefaultValue(""), _
        RefreshProperties(RefreshProperties.Repaint), _
        Category("tordalor")> _
        Property Text() As String
            Get
                Return _text
            End Get
            Set(ByVal Value As String)
                ' VB string comparison treats Nothing and "" as equal, so swapping one for the
                ' other is ignored.
                If _text = Value Then Exit Property
                _text = Value
                ' Hint follows Text only while it is empty. New item("A",0) has hint "". Setting
                ' Text="B" sets hint "B", and Text="C" then leaves hint "B".
                If _hint.Length = 0 Then _hint = Value
                ' A repaint is requested only once the item belongs to a band.
                If _band IsNot Nothing Then _band.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' DefaultValue(CStr(Nothing)) makes the designer treat Nothing as the default, so an unset
        ''' tag is not serialized.
        ''' </summary>
        Private _tag As Object = Nothing
        <Description("获得或设置所关联的用户自定义数据。"), _
        DefaultValue(CStr(Nothing)), _
        Category("tordalor")> _
        Property Tag() As Object
            Get
                Return _tag
            End Get
            Set(ByVal Value As Object)
                ' The comparison is by reference, so an equal but distinct object still replaces
                ' the tag.
                If _tag Is Value Then Exit Property
                _tag = Value
            End Set
        End Property
        Private _hint As String = ""
        <Description("获得或设置 OutlookItem 的帮助信息。"), _
        DefaultValue(""), _
        Category("tordalor")> _
        Property Hint() As String
            Get
                Return _hint
            End Get
            Set(ByVal Value As String)
                If _hint = Value Then Exit Property
                _hint = Value
            End Set
        End Property

        ''' <summary>
        ''' Fields are written without going through the setters, so Hint stays empty and no band
        ''' repaint is requested.
        ''' </summary>
        Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal commandID As String, ByVal tag As Object)
            _text = text
            _imageIndex = imageIndex
            _tag = tag
        End Sub

        ''' <summary>
        ''' Friend so that OutlookBarItemCollection can set it on Add, Insert and indexer
        ''' assignment. Outside callers see it only through the read-only Band property.
        ''' </summary>
        Friend _band As OutlookBarBand = Nothing

        <Description("获得其所附属的 OutlookBarBand 对象。"), Category("tordalor")> _
        ReadOnly Property Band() As OutlookBarBand
            Get
                Return _band
            End Get
        End Property
    End Class
End Namespace
