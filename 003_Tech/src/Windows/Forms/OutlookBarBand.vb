Imports System.ComponentModel
Imports Tech.Windows.Forms.Collections

Namespace Windows.Forms
    ''' <summary>
    ''' OutlookBar 的一页: 按顺序列出其项目的文字, 单击项目时由所属的 OutlookBar 引发 ItemClicked。
    ''' </summary>
    <Designer(GetType(OutlookBarBandDesigner)), ToolboxItem(False)> _
    Public Class OutlookBarBand
        Inherits Control

        ''' <summary>
        ''' The item collection is given its band, and the band repaints on its Changed event.
        ''' </summary>
        Private ReadOnly _items As OutlookBarItemCollection
        ''' <summary>
        ''' Set by the band collection when the band is added to a bar.
        ''' </summary>
        Friend parentBar As OutlookBar = Nothing

        Public Sub New()
            _items = New OutlookBarItemCollection(Me)
            AddHandler _items.Changed, AddressOf ItemsChanged
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            ' These colours match the bar's background, with highlight-coloured text for the
            ' items.
            BackColor = SystemColors.ControlDark
            ForeColor = SystemColors.HighlightText
        End Sub

        Public Sub New(ByVal text As String)
            ' Me.New() runs first, so the items and their handler exist before Text is set.
            Me.New()
            Me.Text = text
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public ReadOnly Property Items() As OutlookBarItemCollection
            Get
                Return _items
            End Get
        End Property

        Private ReadOnly Property ItemHeight() As Integer
            Get
                ' Each row is the font height plus 10 pixels; the OutlookBar test uses the same
                ' formula to aim its clicks.
                Return Font.Height + 10
            End Get
        End Property

        ''' <summary>
        ''' 内容区中纵坐标 y 处的项目序号, 没有项目时为 -1。
        ''' </summary>
        Friend Function ItemIndexAt(ByVal y As Integer) As Integer
            ' This check is needed because VB's \ truncates toward zero: without it, y = -5 would
            ' give -5 \ 23 = 0 and wrongly report the first item.
            If y < 0 Then Return -1
            Dim index As Integer = y \ ItemHeight
            ' For example, with ItemHeight 23 and y = 50 the index is 2, which is returned only if
            ' there are at least three items; otherwise the result is -1.
            Return If(index < _items.Count, index, -1)
        End Function

        Private Sub ItemsChanged(ByVal sender As Object, ByVal e As EventArgs)
            Invalidate()
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            ' The band's title is drawn by the bar as a header, so the bar must repaint when the
            ' text changes.
            If parentBar IsNot Nothing Then parentBar.Invalidate()
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim index As Integer = ItemIndexAt(e.Y)
            ' A band that is not in a bar raises nothing, because the ItemClicked event belongs to
            ' the bar.
            If index >= 0 AndAlso parentBar IsNot Nothing Then parentBar.OnItemClicked(Me, _items(index))
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For i As Integer = 0 To _items.Count - 1
                ' Rows are laid out from the top with the same ItemHeight that ItemIndexAt uses,
                ' so a click hits the row that is drawn there.
                Dim rect As New Rectangle(0, i * ItemHeight, ClientSize.Width, ItemHeight)
                TextRenderer.DrawText(e.Graphics, _items(i).Text, Font, rect, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            Next
        End Sub
    End Class
End Namespace
