Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Namespace Windows.Forms
    ''' <summary> 带斜角边框的面板控件 </summary>
    ''' <remarks>
    ''' bsNone 表示控件不斜角
    ''' bsRaised 表示控件外部或内部向上突起
    ''' bsLowered 表示控件外部或内部向下突起
    ''' </remarks>
    <ToolboxBitmap(GetType(PanelEx))> _
    <Designer(GetType(PanelExDesigner))> _
    <DefaultEvent("BevelStylesChanged")> _
    Public Class PanelEx
        Inherits Panel

#Region "Event"
        ''' <summary>
        ''' Raised with the new style value whenever BevelInner or BevelOuter actually changes.
        ''' Handlers cannot tell which of the two changed. Changing BevelWidth does not raise it.
        ''' </summary>
        <Category("外观")> _
        <Description("在更改控件的 BevelStyles 属性的值时发生。")> _
        Public Event BevelStylesChanged As PanelBevelStylesChangeHandle

#End Region

#Region "Instance Fields"
        ''' <summary>
        ''' Cached by ReCalculate and read by OnPaint. Anything that changes the client size or a
        ''' bevel setting must call ReCalculate, or the bevels are drawn at stale bounds.
        ''' </summary>
        Private m_InnerRect As Rectangle = Rectangle.Empty
        Private m_OuterRect As Rectangle = Rectangle.Empty
        ''' <summary>
        ''' These initial values must match the DefaultValue attributes on BevelInner, BevelOuter
        ''' and BevelWidth, or the designer will serialize values the user never set.
        ''' </summary>
        Private _bevelInner As BevelStyles = BevelStyles.bsNone
        Private _bevelOuter As BevelStyles = BevelStyles.bsRaised
        Private _bevelWidth As Integer = 1
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Initialises a new instance of the <see cref="PanelEx" /> class.
        ''' </summary>
        Public Sub New(ByVal container As IContainer)
            ' The control is added to the container, so disposing the container disposes it.
            ' Passing Nothing raises NullReferenceException before InitializeComponent runs.
            container.Add(Me)
            Me.InitializeComponent()
        End Sub

        ''' <summary>
        ''' Initialises a new instance of the <see cref="PanelEx" /> class.
        ''' </summary>
        Public Sub New()
            '
            ' This call is required by the Windows.Forms Form Designer.
            '
            Me.InitializeComponent()
        End Sub
#End Region

#Region "Properties"
        ''' <summary>
        ''' Gets the default size of the control.
        ''' </summary>
        ''' <returns>
        ''' A <see cref="Size"/> of 185 x 40 pixels.
        ''' </returns>
        Protected Overrides ReadOnly Property DefaultSize() As Size
            Get
                Return New Size(185, 40)
            End Get
        End Property

        ''' <summary>
        ''' Gets the default padding within the panel.
        ''' </summary>
        ''' <returns>
        ''' A <see cref="Padding"/> representing the padding within the control
        ''' ('border thickness' in real terms).
        ''' </returns>
        Protected Overrides ReadOnly Property DefaultPadding() As Padding
            Get
                ' The padding reserves room for the bevels. DisplayRectangle and SetClientSizeCore
                ' both subtract it, so child controls docked in the panel stay off the edges.
                Return New Padding(2)
            End Get
        End Property

        ''' <summary>
        ''' Gets the coordinates of the rectangle that represents the client area
        ''' inside the panel that will be used to display child controls.
        ''' </summary>
        ''' <returns>
        ''' A <see cref="Rectangle"/> object that represents the coordinates of
        ''' the client area.
        ''' </returns>
        Public Overrides ReadOnly Property DisplayRectangle() As Rectangle
            Get
                ' Example: a 185 x 40 client area with padding 2 gives a display rectangle of (2,
                ' 2, 181, 36). Math.Max keeps the size at 0 when the panel is smaller than its
                ' padding.
                Dim rect As Size = MyBase.ClientSize
                Dim padding As Padding = MyBase.Padding
                Return New Rectangle(padding.Left, padding.Top, _
                                     Math.Max((rect.Width - padding.Horizontal), 0), _
                                     Math.Max((rect.Height - padding.Vertical), 0))
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the text associated with this control.
        ''' </summary>
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal Value As String)
                ' Assigning the same text is ignored. Invalidate(True) also repaints children,
                ' because the text is drawn on the panel surface behind them.
                If MyBase.Text = Value Then Return
                MyBase.Text = Value
                Me.Invalidate(True)
            End Set
        End Property
#End Region

#Region "BevelStyles"
        ''' <summary>
        ''' 内斜角
        ''' </summary>
        <Description("内斜角")> _
        <Category("样式")> _
        <DefaultValue(BevelStyles.bsNone)> _
        <RefreshProperties(RefreshProperties.Repaint)> _
        Public Property BevelInner() As BevelStyles
            Get
                Return Me._bevelInner
            End Get
            Set(ByVal Value As BevelStyles)
                If Me._bevelInner = Value Then Return

                Me._bevelInner = Value
                ' The rectangles are recalculated and invalidated before the event is raised, so
                ' handlers see the new layout.
                Me.ReCalculate()
                Me.OnBevelStylesChanged(Value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets a value representing how the outside of the 
        ''' control is styled in relation to its surroundings.
        ''' </summary>
        ''' <remarks>
        ''' For a description on this values this property can hold, please 
        ''' see the <see cref="BevelStyles" /> enum.
        ''' </remarks>
        ''' <value>
        ''' A value from the <see cref="BevelStyles"/> 
        ''' enumeration representing the outside 'Bevel' style of the 
        ''' control.
        ''' The default is <see cref="BevelStyles.bsRaised"/>.
        ''' </value>
        ''' <see cref="BevelStyles"/>
        <Description("外斜角")> _
        <Category("样式")> _
        <DefaultValue(BevelStyles.bsRaised)> _
        <RefreshProperties(RefreshProperties.Repaint)> _
        Public Property BevelOuter() As BevelStyles
            Get
                Return Me._bevelOuter
            End Get
            Set(ByVal Value As BevelStyles)
                If Me._bevelOuter = Value Then Return

                Me._bevelOuter = Value
                Me.ReCalculate()
                Me.OnBevelStylesChanged(Value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the width of the raised/lowered edges of the control.
        ''' </summary>
        ''' <value>
        ''' A <see cref="System.Int32"/> value representing the thickness of
        ''' the 'Bevel' of the control in pixels.
        ''' The default is 1 pixel.
        ''' </value>
        <Description("斜角宽度")> _
        <Category("样式")> _
        <DefaultValue(1)> _
        <RefreshProperties(RefreshProperties.Repaint)> _
        Public Property BevelWidth() As Integer
            Get
                Return Me._bevelWidth
            End Get
            Set(ByVal Value As Integer)
                ' There is no range check. With 0, the drawing loops in DrawBevel do not run, and
                ' ReCalculate still insets the inner rectangle by 0.
                If Me._bevelWidth = Value Then Return

                Me._bevelWidth = Value
                Me.ReCalculate()
            End Set
        End Property

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)

            ' Both rectangles are derived from ClientRectangle, so they must be rebuilt on every
            ' resize.
            Me.ReCalculate()
            Me.Invalidate()
        End Sub
#End Region

#Region "Methods"

        ''' <summary>
        ''' 设置工作区
        ''' </summary>
        ''' <param name="x"></param>
        ''' <param name="y"></param>
        Protected Overrides Sub SetClientSizeCore(ByVal x As Integer, ByVal y As Integer)
            ' The requested client size is reduced by the padding before it reaches the base.
            ' Example: with padding 2, a request for 100 x 50 passes 96 x 46 to the base.
            x -= Me.Padding.Horizontal
            y -= Me.Padding.Vertical
            MyBase.SetClientSizeCore(x, y)
        End Sub

        ''' <summary>
        ''' Draws the control.
        ''' </summary>
        ''' <param name="e">
        ''' A <see cref="PaintEventArgs"/> that contains the event data.
        ''' </param>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' Raise base class event
            MyBase.OnPaint(e)
            ' The text is centred on the whole client area, not on DisplayRectangle, using integer
            ' division. Example: client width 185 and text width 45 give x = 70.
            Dim size As SizeF = e.Graphics.MeasureString(Me.Text, Me.Font)
            Using textBrush As New SolidBrush(Me.ForeColor)
                e.Graphics.DrawString(Me.Text, Me.Font, textBrush, (Me.ClientRectangle.Width - CInt(Fix(size.Width))) \ 2, (Me.ClientRectangle.Height - CInt(Fix(size.Height))) \ 2)
            End Using
            ' Draw bevels
            Me.DrawBevel(e.Graphics, Me.m_OuterRect, Me._bevelOuter)
            ' The outer bevel is drawn before the inner one, and both after the text, so the
            ' bevels paint over it. When the outer style is bsNone, the inner rectangle equals the
            ' outer one, so the inner bevel sits at the control edge.
            Me.DrawBevel(e.Graphics, Me.m_InnerRect, Me._bevelInner)

        End Sub

        ''' <summary>
        ''' Raises the 'BevelStylesChanged' event and fires any user delegates.
        ''' </summary>
        ''' <param name="e">
        ''' A <see cref="BevelStyles" /> that contains the event data.
        ''' </param>
        ''' <example>
        ''' Inheritors can override this to provide extra functionality.
        ''' <code>
        ''' Protected Overrides Sub OnBevelStylesChanged(ByVal value As BevelStyles)
        '''     MyBase.OnBevelStylesChanged(value)
        '''
        '''     ' My own handling code goes here...
        ''' End Sub</code>
        ''' </example>
        Protected Overridable Sub OnBevelStylesChanged(ByVal e As BevelStyles)
            RaiseEvent BevelStylesChanged(Me, e)
        End Sub

        ''' <summary>
        ''' 重新生成工作区,边框大小
        ''' </summary>
        Protected Overridable Sub ReCalculate()
            ' Get inner/outer rect
            Me.m_OuterRect = Me.ClientRectangle
            ' Right and Bottom of a Rectangle lie one past the last pixel. The size is shrunk by 1
            ' so DrawLine at Right and Bottom stays inside the control. Example: 185 x 40 gives
            ' (0, 0, 184, 39).
            Me.m_OuterRect.Size -= New Size(1, 1)
            Me.m_InnerRect = Me.m_OuterRect
            If Not Me._bevelOuter = BevelStyles.bsNone Then
                ' The inner rectangle is inset by the bevel width on every side, but only when an
                ' outer bevel is drawn. Example: width 1 turns (0, 0, 184, 39) into (1, 1, 182,
                ' 37).
                Me.m_InnerRect.Size -= New Size(Me._bevelWidth * 2, Me._bevelWidth * 2)
                Me.m_InnerRect.Offset(Me._bevelWidth, Me._bevelWidth)
            End If

            Me.Invalidate(True)
        End Sub

        ''' <summary>
        ''' 绘制 Bevel
        ''' </summary>
        ''' <param name="e">Graphics 对象</param>
        ''' <param name="drawRect">准备绘制的区域</param>
        ''' <param name="bevel">BevelStyles</param>
        Protected Overridable Sub DrawBevel(ByVal e As Graphics, ByVal drawRect As Rectangle, ByVal bevel As BevelStyles)
            ' Get sys. colors
            Using sysHighLight As Pen = New Pen(Color.White)
                ' Fixed white and gray are used, not system colours, so the bevel does not follow
                ' the Windows colour scheme.
                Using sysShadow As Pen = New Pen(Color.Gray)
                    Select Case bevel
                        ' Pass i draws one ring inset by i pixels. A raised bevel has a light top
                        ' and left with a dark bottom and right, and bsLowered swaps the pens.
                        ' bsNone matches no case, so nothing is drawn.
                        Case Tech.Windows.Forms.BevelStyles.bsRaised
                            ' Draw raised edges
                            For i As Integer = 0 To Me._bevelWidth - 1 Step 1
                                e.DrawLine(sysHighLight, New Point(drawRect.Left + i, drawRect.Top + i), New Point(drawRect.Right - i, drawRect.Top + i))
                                e.DrawLine(sysHighLight, New Point(drawRect.Left + i, drawRect.Top + i), New Point(drawRect.Left + i, drawRect.Bottom - i))
                                e.DrawLine(sysShadow, New Point(drawRect.Left + i, drawRect.Bottom - i), New Point(drawRect.Right - i, drawRect.Bottom - i))
                                e.DrawLine(sysShadow, New Point(drawRect.Right - i, drawRect.Top + i), New Point(drawRect.Right - i, drawRect.Bottom - i))
                            Next i

                        Case Tech.Windows.Forms.BevelStyles.bsLowered
                            ' Draw sunken edges
                            For i As Integer = 0 To Me._bevelWidth - 1 Step 1
                                e.DrawLine(sysShadow, New Point(drawRect.Left + i, drawRect.Top + i), New Point(drawRect.Right - i, drawRect.Top + i))
                                e.DrawLine(sysShadow, New Point(drawRect.Left + i, drawRect.Top + i), New Point(drawRect.Left + i, drawRect.Bottom - i))
                                e.DrawLine(sysHighLight, New Point(drawRect.Left + i, drawRect.Bottom - i), New Point(drawRect.Right - i, drawRect.Bottom - i))
                                e.DrawLine(sysHighLight, New Point(drawRect.Right - i, drawRect.Top + i), New Point(drawRect.Right - i, drawRect.Bottom - i))

                            Next i

                    End Select

                End Using
            End Using

        End Sub
#End Region
    End Class
End Namespace
