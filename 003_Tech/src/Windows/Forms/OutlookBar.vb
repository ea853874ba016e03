Imports System.ComponentModel
Imports Tech.Windows.Forms.Collections

Namespace Windows.Forms
    ''' <summary>
    ''' Outlook 风格的导航条: 各 Band 的标题按顺序叠放, 当前 Band 标题之下是它的内容区,
    ''' 其后的标题排在底部。单击标题打开该 Band, 单击项目引发 ItemClicked。
    ''' </summary>
    <Designer(GetType(OutlookBarDesigner))> _
    Public Class OutlookBar
        Inherits Control

        ''' <summary>
        ''' The collection is built with the bar itself, so it can link each band it receives back
        ''' to this bar.
        ''' </summary>
        Private ReadOnly _bands As OutlookBarBandCollection
        ''' <summary>
        ''' Index into _bands of the band shown in the content area. It starts at 0, so the first
        ''' band added opens first.
        ''' </summary>
        Private _currentBandIndex As Integer = 0

        Public Event ItemClicked As OutlookBarItemClickedHandler

        Public Sub New()
            _bands = New OutlookBarBandCollection(Me)
            ' ResizeRedraw repaints on every resize, because the bottom headers are positioned
            ' from ClientSize.Height.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            BackColor = SystemColors.ControlDark
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public ReadOnly Property Bands() As OutlookBarBandCollection
            Get
                Return _bands
            End Get
        End Property

        ''' <summary>
        ''' 当前打开的 Band 的序号; 设置时把该 Band 放进内容区, 其余的 Band 隐藏。
        ''' </summary>
        <Browsable(False)> _
        Public Property CurrentBandIndex() As Integer
            Get
                Return _currentBandIndex
            End Get
            Set(ByVal Value As Integer)
                ' Callers keep Value within 0 to Bands.Count - 1; ProcessHeaderHit checks this
                ' range before setting it.
                _currentBandIndex = Value
                PlaceBands()
            End Set
        End Property

        <Browsable(False)> _
        Public ReadOnly Property SelectedBand() As OutlookBarBand
            Get
                Return _bands(_currentBandIndex)
            End Get
        End Property

        Private ReadOnly Property HeaderHeight() As Integer
            Get
                ' Each header is the font height plus 8 pixels of padding.
                Return Font.Height + 8
            End Get
        End Property

        ''' <summary>
        ''' 标题 0 到当前 Band 排在顶部, 其后的标题排在底部。
        ''' </summary>
        Private Function GetHeaderRectangle(ByVal index As Integer) As Rectangle
            Dim top As Integer = index * HeaderHeight
            ' Headers after the current one are stacked from the bottom. For example, with
            ' HeaderHeight 20, three bands, height 300 and current 0, the headers' tops are 0, 260
            ' and 280; with current 1 they are 0, 20 and 280.
            If index > _currentBandIndex Then top = ClientSize.Height - (_bands.Count - index) * HeaderHeight
            Return New Rectangle(0, top, ClientSize.Width, HeaderHeight)
        End Function

        Private Function GetBandRectangle() As Rectangle
            Dim top As Integer = (_currentBandIndex + 1) * HeaderHeight
            ' The content area fills the gap between the top and bottom header stacks. With the
            ' numbers above and current 0, it runs from 20 to 260, a height of 240.
            Dim bottom As Integer = ClientSize.Height - (_bands.Count - _currentBandIndex - 1) * HeaderHeight
            ' Math.Max keeps the height at 0 when the control is too short for all the headers.
            Return New Rectangle(0, top, ClientSize.Width, Math.Max(0, bottom - top))
        End Function

        Private Sub PlaceBands()
            For i As Integer = 0 To _bands.Count - 1
                Dim band As OutlookBarBand = _bands(i)
                If i = _currentBandIndex Then
                    ' Only the current band is parented to the bar and given bounds. The others
                    ' are just hidden, so several bands may never be parented until they are
                    ' opened.
                    band.Parent = Me
                    band.Bounds = GetBandRectangle()
                    band.Visible = True
                Else
                    band.Visible = False
                End If
            Next
            ' Invalidate repaints the headers, because their positions depend on the new current
            ' index.
            Invalidate()
        End Sub

        ''' <summary>
        ''' 测试 pt 落在哪里; 落在标题上时 bandIndex 返回该标题的序号, 否则为 -1。
        ''' </summary>
        Public Function HitTest(ByVal pt As Point, ByRef bandIndex As Integer, ByVal dragging As Boolean) As HitTestType
            bandIndex = -1
            ' Headers are tested before the content area. The header rectangles and the band
            ' rectangle don't overlap, so the order doesn't change the outcome.
            For i As Integer = 0 To _bands.Count - 1
                If GetHeaderRectangle(i).Contains(pt) Then
                    bandIndex = i
                    Return HitTestType.Header
                End If
            Next
            If SelectedBand IsNot Nothing AndAlso GetBandRectangle().Contains(pt) Then
                bandIndex = _currentBandIndex
                ' The point is converted to the band's own coordinates, because ItemIndexAt
                ' measures from the top of the band.
                Dim itemIndex As Integer = SelectedBand.ItemIndexAt(pt.Y - GetBandRectangle().Top)
                ' A point in the content area below the last item returns DataRegion rather than
                ' Item.
                Return If(itemIndex >= 0, HitTestType.Item, HitTestType.DataRegion)
            End If
            Return HitTestType.Nothing
        End Function

        Public Sub ProcessHeaderHit(ByVal bandIndex As Integer)
            ' Indexes outside the band list are ignored, so a miss (-1) changes nothing.
            If bandIndex < 0 OrElse bandIndex >= _bands.Count Then Exit Sub
            CurrentBandIndex = bandIndex
        End Sub

        Friend Sub OnItemClicked(ByVal band As OutlookBarBand, ByVal item As OutlookBarItem)
            RaiseEvent ItemClicked(band, item)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim bandIndex As Integer
            ' Only header clicks are handled here. Clicks on items land on the band, which covers
            ' the content area and handles them in its own OnMouseClick.
            If HitTest(e.Location, bandIndex, False) = HitTestType.Header Then ProcessHeaderHit(bandIndex)
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            ' Layout recalculates the open band's bounds so it follows changes to the bar's size.
            If SelectedBand IsNot Nothing Then SelectedBand.Bounds = GetBandRectangle()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' The first paint after bands are added places the selected band if it is not yet a
            ' child of the bar, which is why the first band is visible once the bar is shown.
            If SelectedBand IsNot Nothing AndAlso SelectedBand.Parent IsNot Me Then PlaceBands()
            For i As Integer = 0 To _bands.Count - 1
                Dim rect As Rectangle = GetHeaderRectangle(i)
                ControlPaint.DrawButton(e.Graphics, rect, ButtonState.Normal)
                ' Header text is centred and cut with an ellipsis when it is wider than the bar.
                TextRenderer.DrawText(e.Graphics, _bands(i).Text, Font, rect, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            Next
        End Sub
    End Class
End Namespace
