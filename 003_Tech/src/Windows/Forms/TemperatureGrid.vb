' A Windows Forms control with two areas. A left column shows the title, the set-point and the
' live reading, and the right-hand grid shows five ruled temperature levels with a scrolling curve
' of recent readings. Samples are kept in temperatureList as pixel positions, not temperatures.
' Each timer tick, or each change of RealTemperature, appends a point at the right edge, shifts
' the older points left by one step, drops the oldest beyond 100 and repaints. When the visible
' range must change, the points are turned back into temperatures, the layout is rebuilt by
' ReCalculate and the points are mapped again, so the curve stays true to the new scale. Timer
' start and sampling wait for EndInit, and two small EventArgs types for serial-port settings
' follow the control.
Option Explicit On 
Option Strict On
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.ComponentModel.Design
Imports System.Runtime.InteropServices
Imports System.Collections

Namespace Windows.Forms
    Public Class TemperatureGrid
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' Maximum number of samples kept. It is also the divisor that turns the plot width into
        ''' the per-sample horizontal step time_x.
        ''' </summary>
        Const temp_x_max As Int32 = 100

        Private textSize As SizeF
        ''' <summary>
        ''' Geometry set by ReCalculate: y is one grid row height, y_t is degrees per row,
        ''' x_start/x_end bound the dashed lines, y_start is the grid top and x_t is the x of the
        ''' ruler labels.
        ''' </summary>
        Private y, x_start, x_end, y_start, y_t, x_t As Single

        Private TextRect As RectangleF = RectangleF.Empty
        Private GridRect As RectangleF = RectangleF.Empty
        Private text_sf As StringFormat = StringFormat.GenericDefault

        Private timer As Timer = Nothing

        ''' <summary>
        ''' Pixels each stored point moves left per new sample.
        ''' </summary>
        Private time_x As Single = 0.0F
        ''' <summary>
        ''' Holds boxed PointF values in screen coordinates, oldest first; the newest is appended at
        ''' x_end.
        ''' </summary>
        Private temperatureList As ArrayList = Nothing
        Private r As New Random

        ''' <summary>
        ''' Polyline built by the last sample update and only read by OnPaint; it is empty until the
        ''' first update, so nothing is drawn before then.
        ''' </summary>
        Private TemperaturePoints() As PointF = New PointF() {}

        ''' <summary>
        ''' The timer is created here but left disabled; EndInit decides whether it runs.
        ''' </summary>
        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.DoubleBuffer, True)
            UpdateStyles()

            ' ReCalculate does not touch temperatureList, so it can run before the list exists.
            ReCalculate()

            temperatureList = New ArrayList
            timer = New Timer
            timer.Interval = 1000
            AddHandler timer.Tick, AddressOf timer_Tick
        End Sub

        Private _temperature As Single = 0.0F
        <Description("设置温度")> _
        <Category("数据")> Public Property Temperature() As Single
            Get
                Return _temperature
            End Get
            Set(ByVal value As Single)
                ' Only the text column is repainted; the grid and stored samples are unaffected by
                ' the set-point.
                _temperature = value

                Invalidate(Rectangle.Round(TextRect))
            End Set
        End Property

        Private _realTemperature As Single = 25.0F
        <Description("实时温度")> _
        <Category("数据")> Public Property RealTemperature() As Single
            Get
                Return _realTemperature
            End Get
            Set(ByVal value As Single)
                ' Assigning an equal value adds no sample. A new value adds one immediately, on
                ' top of the once-per-second timer samples, except while initializing.
                If _realTemperature <> value Then
                    _realTemperature = value

                    Invalidate(Rectangle.Round(TextRect))

                    If Not initializing Then
                        UpdateTemperatureGridDatas()
                    End If
                End If
            End Set
        End Property

        Private _displayMinTemperature As Single = 15.0F
        <Description("显示最小温度值")> _
        <Category("数据")> _
        <DefaultValue(15.0F)> Public Property DisplayMinTemperature() As Single
            Get
                Return _displayMinTemperature
            End Get
            Set(ByVal value As Single)
                If _displayMinTemperature <> value Then
                    ' The check runs before any state changes, so a rejected value leaves the
                    ' range and points as they were.
                    If value >= _displayMaxTemperature Then Throw New ArgumentException("““显示最小温度值””不能大于或等于““显示最大温度值””")

                    Dim temps() As Single
                    Dim points() As PointF = New PointF() {}
                    ' Stored points depend on the old range, so their temperatures are read with
                    ' the old mapping first and then re-plotted with the new one. For example,
                    ' with 15–45 and a new minimum of 10, y_t goes from 7.5 to 8.75 and every
                    ' point moves.
                    If temperatureList.Count > 0 Then
                        ' Besides the temperatures, this fills points with a copy of the current
                        ' positions, so each point keeps its X after rescaling.
                        temps = GetCurrentTemperatures(points)

                        _displayMinTemperature = value

                        ReCalculate()

                        points = GetPointsFromTemperatures(temps, points)

                        ' The rebuilt list replaces the old one. TemperaturePoints itself is only
                        ' refreshed by the next UpdateTemperatureGridDatas call.
                        temperatureList.Clear()
                        temperatureList.AddRange(points)
                    Else
                        _displayMinTemperature = value

                        ReCalculate()
                    End If

                    Invalidate(Rectangle.Round(GridRect))
                End If
            End Set
        End Property

        Private _displayMaxTemperature As Single = 45.0F
        <Description("显示最大温度值")> _
        <DefaultValue(45.0F)> _
        <Category("数据")> Public Property DisplayMaxTemperature() As Single
            Get
                Return _displayMaxTemperature
            End Get
            Set(ByVal value As Single)
                If _displayMaxTemperature <> value Then
                    ' Same rescaling sequence as DisplayMinTemperature, with the check on the
                    ' other side.
                    If value <= _displayMinTemperature Then Throw New ArgumentException("““显示最大温度值””不能小于或等于““显示最小温度值””")

                    Dim temps() As Single
                    Dim points() As PointF = New PointF() {}
                    If temperatureList.Count > 0 Then
                        temps = GetCurrentTemperatures(points)

                        _displayMaxTemperature = value

                        ReCalculate()

                        points = GetPointsFromTemperatures(temps, points)

                        temperatureList.Clear()
                        temperatureList.AddRange(points)
                    Else
                        _displayMaxTemperature = value

                        ReCalculate()
                    End If

                    Invalidate(Rectangle.Round(GridRect))
                End If
            End Set
        End Property

        Private _gridColor As Color = Color.Green
        <Category("外观")> _
        <Description("网格颜色")> _
        <DefaultValue(GetType(Color), "Green")> Public Property GridColor() As Color
            Get
                Return _gridColor
            End Get
            Set(ByVal value As Color)
                If _gridColor <> value Then
                    _gridColor = value

                    Invalidate(Rectangle.Round(GridRect))
                End If
            End Set
        End Property

        Private _gridBackColor As Color = Color.Black
        <Description("网格背景颜色")> _
        <DefaultValue(GetType(Color), "Black")> _
        <Category("外观")> Public Property GridBackColor() As Color
            Get
                Return _gridBackColor
            End Get
            Set(ByVal value As Color)
                If _gridBackColor <> value Then
                    _gridBackColor = value

                    Invalidate(Rectangle.Round(GridRect))
                End If
            End Set
        End Property

        Private _rulerColor As Color = Color.Green
        <DefaultValue(GetType(Color), "Green")> _
        <Category("外观")> _
        <Description("网格标尺值颜色")> Public Property RulerColor() As Color
            Get
                Return _rulerColor
            End Get
            Set(ByVal value As Color)
                If _rulerColor <> value Then
                    _rulerColor = value

                    Invalidate(Rectangle.Round(GridRect))
                End If
            End Set
        End Property

        Private _displayColor As Color = Color.GreenYellow
        <DefaultValue(GetType(Color), "GreenYellow")> _
        <Description("网格显示值颜色")> _
        <Category("外观")> Public Property DisplayColor() As Color
            Get
                Return _displayColor
            End Get
            Set(ByVal value As Color)
                If _displayColor <> value Then
                    _displayColor = value

                    Invalidate(Rectangle.Round(GridRect))
                End If
            End Set
        End Property

        Private _displayFont As Font = SystemFonts.DefaultFont
        <Category("外观")> _
        <Description("网格显示值字体")> Public Property DisplayFont() As Font
            Get
                Return _displayFont
            End Get
            Set(ByVal value As Font)
                ' Compared by reference. The font sets the ruler label width, which moves x_start
                ' and changes time_x, so the layout is recomputed.
                If _displayFont IsNot value Then
                    _displayFont = value

                    ReCalculate()

                    Invalidate(Rectangle.Round(GridRect))
                End If
            End Set
        End Property

        Private _timerEnabled As Boolean = True
        <Description("启动时间计数器以每秒的刷新速度刷新网格中的实时温度值")> _
        <DefaultValue(True)> _
        <Category("动作")> Public Property TimerEnabled() As Boolean
            Get
                Return _timerEnabled
            End Get
            Set(ByVal value As Boolean)
                If _timerEnabled <> value Then
                    _timerEnabled = value

                    If Not initializing Then
                        ' While initializing, only the flag is stored; EndInit applies it to the
                        ' timer.
                        timer.Enabled = _timerEnabled
                    End If
                End If
            End Set
        End Property

        Private _closedCurve As Boolean = False
        <DefaultValue(False)> _
        <Category("动作")> _
         <Description("指示网格中的实时温度曲线图是否以闭合曲线显示")> Public Property ClosedCurve() As Boolean
            Get
                Return _closedCurve
            End Get
            Set(ByVal value As Boolean)
                If _closedCurve <> value Then
                    _closedCurve = value

                    ' Switching mode changes the shape built by GetTemperaturePoints, which only
                    ' happens on the next sample update.
                    Invalidate()
                End If
            End Set
        End Property

        <RefreshPropertiesAttribute(RefreshProperties.Repaint)> _
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                ' The title width can widen the text column, so the grid geometry must be rebuilt.
                If MyBase.Text <> value Then
                    MyBase.Text = value

                    ReCalculate()
                    Invalidate()
                End If
            End Set
        End Property

        Protected Overrides ReadOnly Property DefaultSize() As Size
            Get
                Return New Size(185, 40)
            End Get
        End Property

        Protected Overrides ReadOnly Property DefaultPadding() As Padding
            Get
                Return New Padding(1)
            End Get
        End Property

        ''' <summary>
        ''' Client area minus padding, with width and height clamped at zero so a very small control
        ''' never yields a negative rectangle.
        ''' </summary>
        Public Overrides ReadOnly Property DisplayRectangle() As Rectangle
            Get
                Dim size As Size = Me.ClientSize
                Dim padding As Padding = Me.Padding

                Return New Rectangle(padding.Left, padding.Top, Math.Max(size.Width - padding.Horizontal, 0), Math.Max(size.Height - padding.Vertical, 0))
            End Get
        End Property

        ''' <summary>
        ''' Every coordinate used for drawing and for point/temperature mapping comes from here, so
        ''' it must run after any change to size, font, title or range. The text column takes the
        ''' wider of the title and the measured live-reading line plus 2 px, and the grid gets the
        ''' rest.
        ''' </summary>
        Protected Overridable Sub ReCalculate()
            Using g As Graphics = CreateGraphics()
                Dim text1Size As SizeF = g.MeasureString(String.Format("实际 {0:F1}℃", _temperature), Font)
                Dim titleSize As SizeF = g.MeasureString(Me.Text, Font)

                titleSize.Width = Math.Max(text1Size.Width + 2, titleSize.Width + 2)
                TextRect = New RectangleF(Me.DisplayRectangle.Left, Me.DisplayRectangle.Top + 2, titleSize.Width, DisplayRectangle.Height - (DisplayRectangle.Top + 2) * 2)
                GridRect = New RectangleF(TextRect.Right, Padding.Top + 1, DisplayRectangle.Width - TextRect.Width, DisplayRectangle.Height - 2)

                ' The ruler labels are measured with the maximum value's text, and the dashed
                ' lines start after that width.
                textSize = g.MeasureString(String.Format("{0:F1}℃", _displayMaxTemperature), _displayFont)
                ' The grid is split into five rows with one ruler line in the middle of each; the
                ' five lines span four intervals, so y_t is range/4. Example: 15–45 gives y_t =
                ' 7.5 and labels 45, 37.5, 30, 22.5, 15.
                y = GridRect.Height / 5.0F
                x_start = GridRect.Left + textSize.Width
                x_end = GridRect.Right - 1
                y_start = GridRect.Top
                y_t = (_displayMaxTemperature - _displayMinTemperature) / 4.0F
                x_t = GridRect.Left
                ' Example: a grid 130 px wide with 30 px labels gives time_x = 1, so 100 samples
                ' fill the plot.
                time_x = (GridRect.Width - textSize.Width) / temp_x_max
            End Using
        End Sub

        Private Sub timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
            UpdateTemperatureGridDatas()
        End Sub

        ''' <summary>
        ''' At most one range change is made per call. The maximum rises when the reading comes
        ''' within 5 degrees of it, otherwise the minimum drops when the reading comes within 5 of
        ''' it, otherwise the range shrinks toward the stored history plus a 5-degree margin.
        ''' Example: range 15–45 and reading 42, and 42 &gt; 40, so the maximum becomes 47.
        ''' </summary>
        Private Sub UpdateTemperatureGridDatas()
            If _realTemperature > _displayMaxTemperature - 5 Then
                ' Going through the property setter rescales the stored points before the new one
                ' is added.
                DisplayMaxTemperature = _realTemperature + 5
            ElseIf _realTemperature - 5 < _displayMinTemperature Then
                DisplayMinTemperature = _realTemperature - 5
            ElseIf temperatureList.Count > 0 Then
                Dim max As Single = GetMax()
                Dim min As Single = GetMin()

                If _displayMaxTemperature > max + 5 Then
                    DisplayMaxTemperature = max + 5
                End If

                If min - 5 > _displayMinTemperature Then
                    DisplayMinTemperature = min - 5
                End If
            End If

            ' The new sample is placed with the mapping that is current after any range change.
            temperatureList.Add(GetPointFromTemperature(RealTemperature, x_end))

            If temperatureList.Count > temp_x_max Then
                temperatureList.RemoveAt(0)
            End If

            ' Shifts the stored history and builds the array OnPaint draws; it must run exactly
            ' once per appended sample.
            TemperaturePoints = Me.GetTemperaturePoints()

            Invalidate()
        End Sub

        ''' <summary>
        ''' Screen Y grows downward, so the smallest Y is the hottest sample. Starting from the Y of
        ''' the display minimum makes an empty list return that minimum. Only Y matters to the
        ''' conversion.
        ''' </summary>
        Private Function GetMax() As Single
            Dim p1 As PointF = GetPointFromTemperature(_displayMinTemperature, 0)
            For Each p As PointF In temperatureList
                If p.Y < p1.Y Then
                    p1.Y = p.Y
                End If
            Next

            Return GetTemperatureFromPoint(p1)
        End Function

        ''' <summary>
        ''' Mirror of GetMax: the largest Y is the coldest sample, starting from the Y of the
        ''' display maximum.
        ''' </summary>
        Private Function GetMin() As Single
            Dim p1 As PointF = GetPointFromTemperature(_displayMaxTemperature, 0)
            For Each p As PointF In temperatureList
                If p.Y > p1.Y Then
                    p1.Y = p.Y
                End If
            Next

            Return GetTemperatureFromPoint(p1)
        End Function

        ''' <summary>
        ''' The bottom ruler line, at y_start + 4.5y, stands for the display minimum, and each y_t
        ''' degrees rises one row. Example: y_start 1, y 8, min 15, y_t 7.5, so 30° gives 37 − 16 =
        ''' 21, which is the middle line.
        ''' </summary>
        Private Function GetPointFromTemperature(ByVal temp As Single, ByVal x1 As Single) As PointF
            Dim y1 As Single = y_start + 4 * y + y / 2.0F - (temp - _displayMinTemperature) * y / y_t
            Return New PointF(x1, y1)
        End Function

        ''' <summary>
        ''' Exact inverse of GetPointFromTemperature under the same range and geometry.
        ''' </summary>
        Private Function GetTemperatureFromPoint(ByVal pos As PointF) As Single
            Return ((y_start + 4 * y + y / 2.0F - pos.Y) * y_t) / y + _displayMinTemperature
        End Function

        ''' <summary>
        ''' Returns one temperature per stored point, and through the ByRef parameter a same-length
        ''' copy of the points in the same order.
        ''' </summary>
        Private Function GetCurrentTemperatures(ByRef points() As PointF) As Single()
            points = New PointF(temperatureList.Count - 1) {}

            Dim t(temperatureList.Count - 1) As Single
            For i As Int32 = 0 To temperatureList.Count - 1
                t.SetValue(GetTemperatureFromPoint(CType(temperatureList(i), PointF)), i)
            Next
            temperatureList.CopyTo(points)

            Return t
        End Function

        ''' <summary>
        ''' X is taken from the matching element of pos, so pos must be at least as long as temps.
        ''' </summary>
        Private Function GetPointsFromTemperatures(ByVal temps() As Single, ByVal pos() As PointF) As PointF()
            Dim p(temps.Length - 1) As PointF
            For i As Int32 = 0 To temps.Length - 1
                p.SetValue(GetPointFromTemperature(temps(i), pos(i).X), i)
            Next

            Return p
        End Function

        ''' <summary>
        ''' Every point except the newest moves left by time_x and the list is overwritten, so
        ''' calling this again shifts the history a second time. After 100 samples the oldest sits
        ''' at x_end − 99·time_x. It is always called right after an Add, so the list is not empty
        ''' here.
        ''' </summary>
        Private Function GetTemperaturePoints() As PointF()
            Dim points(temperatureList.Count - 1) As PointF
            Dim points2() As PointF = Nothing

            Dim i As Int32 = 0
            Dim p As PointF
            If _closedCurve Then
                ReDim points2(points.Length + 3 - 1)
            End If

            For Each p In temperatureList
                If i <> temperatureList.Count - 1 Then
                    points.SetValue(New PointF(p.X - time_x, p.Y), i)

                    i += 1
                Else
                    points.SetValue(p, i)

                    Exit For
                End If
            Next

            temperatureList.Clear()
            temperatureList.AddRange(points)

            ' Closed mode returns n+3 points. Index 0 is a baseline point under the first sample,
            ' indices 1..n are the samples, then come a baseline point under the last sample and
            ' one under the first again. The baseline, at GridRect.Bottom − y/3, lies below the
            ' lowest ruler line.
            If _closedCurve Then
                points.CopyTo(points2, 1)
                points2.SetValue(New PointF(points(0).X, GridRect.Bottom - y / 3.0F), 0)
                points2.SetValue(New PointF(points(points.Length - 1).X, GridRect.Bottom - y / 3.0F), points2.Length - 2)
                points2.SetValue(New PointF(points(0).X, GridRect.Bottom - y / 3.0F), points2.Length - 1)
            End If

            If _closedCurve Then Return points2 Else Return points
        End Function

        ''' <summary>
        ''' The timer is stopped before disposal so no tick reaches a disposed control.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                timer.Enabled = False

                timer.Dispose()
            End If

            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' The requested client size is reduced by the padding before the base class applies it.
        ''' </summary>
        Protected Overrides Sub SetClientSizeCore(ByVal x As Int32, ByVal y As Int32)
            x -= Padding.Horizontal
            y -= Padding.Vertical

            MyBase.SetClientSizeCore(x, y)
        End Sub

        ''' <summary>
        ''' Geometry is rebuilt, but stored points keep their pixel positions until the range next
        ''' changes.
        ''' </summary>
        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)

            ReCalculate()

            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)

            SuspendLayout()

            e.Graphics.CompositingQuality = CompositingQuality.Default
            e.Graphics.SmoothingMode = SmoothingMode.Default

            ' This format only affects the title, centered at the top; the set-point and reading
            ' lines use the point overload and are left-aligned in the middle and at the bottom.
            text_sf.Alignment = StringAlignment.Center
            text_sf.LineAlignment = StringAlignment.Near

            ControlPaint.DrawBorder(e.Graphics, DisplayRectangle, Color.Black, ButtonBorderStyle.Solid)
            e.Graphics.DrawString(Me.Text, Me.Font, SystemBrushes.WindowText, TextRect, text_sf)
            e.Graphics.DrawString(String.Format("设置 {0:F1}℃", _temperature), Me.Font, SystemBrushes.WindowText, TextRect.Left, TextRect.Top + (TextRect.Height - Font.Height) / 2.0F)
            e.Graphics.DrawString(String.Format("实际 {0:F1}℃", _realTemperature), Me.Font, SystemBrushes.WindowText, TextRect.Left, TextRect.Bottom - Font.Height)

            Using b As Brush = New SolidBrush(_gridBackColor)
                e.Graphics.FillRectangle(b, GridRect)
            End Using

            Using b As Brush = New SolidBrush(_rulerColor)
                Using pen As New Pen(_gridColor)
                    pen.DashStyle = Drawing2D.DashStyle.Dash

                    ' Line i = 0 is labelled with the maximum and i = 4 with the minimum, each
                    ' label centered vertically on its line.
                    For i As Int32 = 0 To 4
                        e.Graphics.DrawLine(pen, x_start, y_start + i * y + y / 2, x_end, y_start + i * y + y / 2)
                        e.Graphics.DrawString(String.Format("{0:F1}℃", _displayMinTemperature + y_t * (4 - i)), _displayFont, b, x_t, y_start + i * y + y / 2 - textSize.Height / 2)
                    Next
                End Using
            End Using

            ' An open curve needs two points to draw. A closed curve needs more than four, that is
            ' at least two samples plus the three baseline points.
            If (TemperaturePoints.Length > 1 AndAlso Not _closedCurve) OrElse TemperaturePoints.Length > 4 Then
                e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
                If _closedCurve Then
                    e.Graphics.CompositingQuality = CompositingQuality.GammaCorrected

                    Using path As New GraphicsPath
                        path.AddClosedCurve(TemperaturePoints)

                        ' The gradient runs from red at the top of the filled shape to
                        ' DisplayColor at its bottom; tension 0 gives straight segments between
                        ' points.
                        Using b As Brush = New LinearGradientBrush(path.GetBounds, Color.Red, _displayColor, LinearGradientMode.Vertical)
                            e.Graphics.FillClosedCurve(b, TemperaturePoints, FillMode.Alternate, 0.0F)
                        End Using
                    End Using
                Else
                    Using pen As New Pen(_displayColor, 0.5F)
                        e.Graphics.DrawLines(pen, TemperaturePoints)
                    End Using
                End If
            End If

            ResumeLayout()
        End Sub

        ''' <summary>
        ''' Starts true so that setters run before EndInit neither start the timer nor add samples.
        ''' If EndInit is never called, the timer stays off and RealTemperature changes are not
        ''' sampled.
        ''' </summary>
        Private initializing As Boolean = True
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            initializing = True
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            initializing = False

            ' The timer never runs in the designer, whatever TimerEnabled says.
            timer.Enabled = Not DesignMode AndAlso _timerEnabled

            ReCalculate()
            ' Seeds the first sample from the current RealTemperature, so the range adjustment
            ' runs once at start-up.
            UpdateTemperatureGridDatas()
        End Sub
    End Class

    ''' <summary>
    ''' Event data with a single expanded/collapsed flag; the parameterless constructor means False.
    ''' </summary>
    Public Class PortConfigurePanelOutspreadEvent
        Inherits EventArgs

        Public Sub New()
            Me.New(False)
        End Sub

        Private _outspread As Boolean = False
        Public Sub New(ByVal outspread As Boolean)
            Me._outspread = outspread
        End Sub

        Public ReadOnly Property Outspread() As Boolean
            Get
                Return _outspread
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Immutable snapshot of serial-port settings, all fixed by the constructor and exposed
    ''' read-only, with the property names StopBit and Hadshake as they stand.
    ''' </summary>
    Public Class PortConfigureParameterChangeEvent
        Inherits EventArgs

        Private _portName As String
        Private _baudRate, _dataBits As Int32
        Private _parity As IO.Ports.Parity
        Private _stopBits As IO.Ports.StopBits
        Private _hadshake As IO.Ports.Handshake
        Public Sub New(ByVal portName As String, ByVal baudRate As Int32, ByVal dataBits As Int32, ByVal parity As IO.Ports.Parity, ByVal stopBits As IO.Ports.StopBits, ByVal hadshake As IO.Ports.Handshake)
            Me._portName = portName
            Me._baudRate = baudRate
            Me._dataBits = dataBits
            Me._parity = parity
            Me._stopBits = stopBits
            Me._hadshake = hadshake
        End Sub

        Public ReadOnly Property PortName() As String
            Get
                Return _portName
            End Get
        End Property

        Public ReadOnly Property BaudRate() As Int32
            Get
                Return _baudRate
            End Get
        End Property

        Public ReadOnly Property DataBits() As Int32
            Get
                Return _dataBits
            End Get
        End Property

        Public ReadOnly Property Parity() As IO.Ports.Parity
            Get
                Return _parity
            End Get
        End Property

        Public ReadOnly Property StopBit() As IO.Ports.StopBits
            Get
                Return _stopBits
            End Get
        End Property

        Public ReadOnly Property Hadshake() As IO.Ports.Handshake
            Get
                Return _hadshake
            End Get
        End Property
    End Class
End Namespace
