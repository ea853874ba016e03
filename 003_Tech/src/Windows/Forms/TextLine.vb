' Draws a caption beside an etched rule made of two adjacent one-pixel lines, laid out
' horizontally or vertically. Text, Style, Direction and TextAlign each ignore unchanged values
' and otherwise call ReCalculate, which refreshes the stored rectangle and invalidates the control
' and its children; resizing takes the same path. OnPaint chooses from Style which pen draws the
' upper or left line and hands both pens to DrawShape. DrawShape measures the text, places it
' according to TextAlign and fills the remaining length with the rule.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Windows.Forms

Namespace Windows.Forms
''' <summary>
''' 文本行
''' </summary>
Public Class TextLine
    Inherits Control

    ''' <summary>
    ''' Client rectangle shrunk by one pixel in width and height; it is set only by ReCalculate.
    ''' </summary>
    Private m_drawRect As Rectangle = Rectangle.Empty

    ''' <summary>
    ''' Registers the control with the given container before initialising it, so the container
    ''' takes part in disposing it.
    ''' </summary>
    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
        Me.InitializeComponent()
    End Sub

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Hidden from the property grid and the editor; the setter discards the value, so TabStop
    ''' always reads back whatever the base control holds.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Advanced)> _
    <Browsable(False)> _
    <Localizable(False)> _
    Public Overloads Property TabStop() As Boolean
        Get
            Return MyBase.TabStop
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Shadows the base event and hides it from the designer and the code editor.
    ''' </summary>
    <Browsable(False)> <EditorBrowsable(EditorBrowsableState.Never)> Public Shadows Event TabStopChanged As EventHandler
    Protected Overrides Sub OnTabStopChanged(ByVal e As EventArgs)
        If TabStopChangedEvent IsNot Nothing Then

        End If
    End Sub

#Region "Text"
    ''' <summary>
    ''' Setting the same text again does nothing; a new value triggers ReCalculate and therefore a
    ''' repaint.
    ''' </summary>
    <Description("控件所包含的文本")> _
    <Category("外观")> _
    Public Overloads Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            If MyBase.Text = Value Then Return
            MyBase.Text = Value
            Me.ReCalculate()
        End Set
    End Property

#End Region

#Region "样式"
    ''' <summary>
    ''' Default is bsLowered, which OnPaint draws with the gray line above or left of the white one.
    ''' </summary>
    Private _style As BevelStyles = BevelStyles.bsLowered
    <Category("外观")> _
    <Description("风格")> _
    Public Property Style() As BevelStyles
        Get
            Return Me._style
        End Get
        Set(ByVal Value As BevelStyles)
            If Me._style = Value Then Return
            Me._style = Value
            Me.ReCalculate()
        End Set
    End Property

#End Region

#Region "Direction"
    ''' <summary>
    ''' Horizontal puts the rule beside the text near the top edge; Vertical turns the text and runs
    ''' the rule down near the left edge.
    ''' </summary>
    Private _direction As Direction = Tech.Windows.Forms.Direction.Horizontal
    <Category("外观")> _
    <Description("文本排列方向")> _
    Public Property Direction() As Direction
        Get
            Return Me._direction
        End Get
        Set(ByVal Value As Direction)
            If Me._direction = Value Then Return

            Me._direction = Value
            Me.ReCalculate()
        End Set
    End Property
#End Region

#Region "TextAlign"
    ''' <summary>
    ''' LeftTop, RightButtom and Center choose where DrawShape places the text; a value that none of
    ''' those cases matches draws neither text nor rule.
    ''' </summary>
    Private _textAlign As TextAligns = TextAligns.LeftTop
    <Category("外观")> _
    <Description("文本的位置")> _
    Public Property TextAlign() As TextAligns
        Get
            Return Me._textAlign
        End Get
        Set(ByVal Value As TextAligns)
            If Me._textAlign = Value Then Return

            Me._textAlign = Value
            Me.ReCalculate()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Called from every property setter and from OnResize; Invalidate(True) also repaints child
    ''' controls.
    ''' </summary>
    Private Sub ReCalculate()
        Me.m_drawRect = Me.ClientRectangle
        Me.m_drawRect.Size -= New Size(1, 1)
        Me.Invalidate(True)
    End Sub


    ''' <summary>
    ''' Keeps the stored rectangle in step with the new size and repaints, since the rule stretches
    ''' to the client edge.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        Me.ReCalculate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Using sysHighLight As New Pen(Color.White)
            Using sysShadow As New Pen(Color.Gray)
                ' For bsLowered the white pen is passed as hp and the gray pen as lp. DrawShape
                ' draws lp at the half-height offset and hp one pixel further, giving gray over
                ' white. Any other style, bsNone included, swaps the pens and gives white over
                ' gray.
                If Me._style = BevelStyles.bsLowered Then
                    Me.DrawShape(e.Graphics, sysHighLight, sysShadow, Me._direction)
                Else
                    Me.DrawShape(e.Graphics, sysShadow, sysHighLight, Me._direction)
                End If
            End Using
        End Using
    End Sub

    Private Sub DrawShape(ByVal g As Graphics, ByVal hp As Pen, ByVal lp As Pen, ByVal textDirection As Direction)
        ' Measured with the default format rather than sf; this width both places the text and
        ' marks where the rule ends.
        Dim size As SizeF = g.MeasureString(Me.Text, Me.Font)
        ' Integer division of the font height gives the rule's offset from the top or left edge; a
        ' font height of 13 gives 6, so the two lines sit at 6 and 7.
        Dim halfHeight As Single = Me.Font.Height \ 2
        Dim sf As New StringFormat()
        Dim textBrush As New SolidBrush(Me.ForeColor)
        ' NoWrap keeps the caption on one line, and NoClip lets it draw past the layout rectangle.
        sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
        ' An ampersand in Text underlines the following character instead of being drawn.
        sf.HotkeyPrefix = HotkeyPrefix.Show

        Select Case textDirection
            Case Tech.Windows.Forms.Direction.Horizontal
                Select Case Me._textAlign
                    Case TextAligns.LeftTop
                        If Me.Text.Length > 0 Then
                            g.DrawString(Me.Text, Me.Font, textBrush, Me.ClientRectangle, sf)
                        End If
                        ' The rule starts where the measured text ends and runs to the right edge;
                        ' a text width of 50 on a 200-pixel control gives a rule from x 50 to 200.
                        g.DrawLine(lp, New PointF(ClientRectangle.Left + size.Width, ClientRectangle.Top + halfHeight), New PointF(ClientRectangle.Right, ClientRectangle.Top + halfHeight))
                        g.DrawLine(hp, New PointF(ClientRectangle.Left + size.Width, ClientRectangle.Top + halfHeight + 1), New PointF(ClientRectangle.Right, ClientRectangle.Top + halfHeight + 1))

                    ' Text is right-aligned by starting it one text width before the right edge;
                    ' the rule runs from the left edge up to that point.
                    Case TextAligns.RightButtom
                        If Me.Text.Length > 0 Then
                            g.DrawString(Me.Text, Me.Font, textBrush, New PointF(ClientRectangle.Right - size.Width, ClientRectangle.Top), sf)
                        End If
                        g.DrawLine(lp, New PointF(ClientRectangle.Left, ClientRectangle.Top + halfHeight), New PointF(ClientRectangle.Right - size.Width, ClientRectangle.Top + halfHeight))
                        g.DrawLine(hp, New PointF(ClientRectangle.Left, ClientRectangle.Top + halfHeight + 1), New PointF(ClientRectangle.Right - size.Width, ClientRectangle.Top + halfHeight + 1))

                    ' Text starts at (Right - width) / 2 and the rule is split around it. With
                    ' Right 200 and width 60 the text starts at 70, the left segment spans 0 to 70
                    ' and the right segment spans 130 to 200.
                    Case TextAligns.Center
                        If Me.Text.Length > 0 Then
                            g.DrawString(Me.Text, Me.Font, textBrush, New PointF((ClientRectangle.Right - size.Width) / 2, ClientRectangle.Top), sf)
                        End If
                        g.DrawLine(lp, New PointF(ClientRectangle.Left, ClientRectangle.Top + halfHeight), New PointF((ClientRectangle.Right - size.Width) / 2, ClientRectangle.Top + halfHeight))
                        g.DrawLine(hp, New PointF(ClientRectangle.Left, ClientRectangle.Top + halfHeight + 1), New PointF((ClientRectangle.Right - size.Width) / 2, ClientRectangle.Top + halfHeight + 1))
                        g.DrawLine(lp, New PointF((ClientRectangle.Right + size.Width) / 2, ClientRectangle.Top + halfHeight), New PointF(ClientRectangle.Right, ClientRectangle.Top + halfHeight))
                        g.DrawLine(hp, New PointF((ClientRectangle.Right + size.Width) / 2, ClientRectangle.Top + halfHeight + 1), New PointF(ClientRectangle.Right, ClientRectangle.Top + halfHeight + 1))
                End Select
            Case Tech.Windows.Forms.Direction.Vertical
                ' Added to the flags already set, so vertical text also keeps NoWrap and NoClip;
                ' the measured width now serves as the text's length down the control.
                sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.DirectionVertical
                Select Case Me._textAlign
                    Case TextAligns.LeftTop
                        If Me.Text.Length > 0 Then
                            g.DrawString(Me.Text, Me.Font, textBrush, Me.ClientRectangle, sf)
                        End If
                        ' The vertical rule sits halfHeight pixels in from the left edge and
                        ' starts below the text.
                        g.DrawLine(lp, New PointF(ClientRectangle.Left + halfHeight, ClientRectangle.Top + size.Width), New PointF(ClientRectangle.Left + halfHeight, ClientRectangle.Bottom))
                        g.DrawLine(hp, New PointF(ClientRectangle.Left + halfHeight + 1, ClientRectangle.Top + size.Width), New PointF(ClientRectangle.Left + halfHeight + 1, ClientRectangle.Bottom))

                    ' Text ends at the bottom edge, and the rule runs from the top down to where
                    ' the text begins.
                    Case TextAligns.RightButtom
                        If Me.Text.Length > 0 Then
                            g.DrawString(Me.Text, Me.Font, textBrush, New PointF(ClientRectangle.Left, ClientRectangle.Bottom - size.Width), sf)
                        End If
                        g.DrawLine(lp, New PointF(ClientRectangle.Left + halfHeight, ClientRectangle.Top), New PointF(ClientRectangle.Left + halfHeight, ClientRectangle.Bottom - size.Width))
                        g.DrawLine(hp, New PointF(ClientRectangle.Left + halfHeight + 1, ClientRectangle.Top), New PointF(ClientRectangle.Left + halfHeight + 1, ClientRectangle.Bottom - size.Width))

                    ' Same centring arithmetic as the horizontal case, applied to Bottom instead
                    ' of Right.
                    Case TextAligns.Center
                        If Me.Text.Length > 0 Then
                            g.DrawString(Me.Text, Me.Font, textBrush, New PointF(ClientRectangle.Left, (ClientRectangle.Bottom - size.Width) / 2), sf)
                        End If
                        g.DrawLine(lp, New PointF(ClientRectangle.Left + halfHeight, ClientRectangle.Top), New PointF(ClientRectangle.Left + halfHeight, (ClientRectangle.Bottom - size.Width) / 2))
                        g.DrawLine(hp, New PointF(ClientRectangle.Left + halfHeight + 1, ClientRectangle.Top), New PointF(ClientRectangle.Left + halfHeight + 1, (ClientRectangle.Bottom - size.Width) / 2))
                        g.DrawLine(lp, New PointF(ClientRectangle.Left + halfHeight, (ClientRectangle.Bottom + size.Width) / 2), New PointF(ClientRectangle.Left + halfHeight, ClientRectangle.Bottom))
                        g.DrawLine(hp, New PointF(ClientRectangle.Left + halfHeight + 1, (ClientRectangle.Bottom + size.Width) / 2), New PointF(ClientRectangle.Left + halfHeight + 1, ClientRectangle.Bottom))
                End Select
        End Select
        ' The brush and format are created on each paint and released here after whichever branch
        ' has drawn.
        textBrush.Dispose()
        sf.Dispose()

    End Sub

End Class
End Namespace
