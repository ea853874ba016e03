' A round status lamp control. Each change to Status triggers a repaint, and OnPaint draws a ring,
' a gradient-filled disc and the control's Text centred on top. The caption colour is written to
' ForeColor during painting, so it follows the status.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Windows.Forms.StatusLed

    <DefaultProperty("Status")>
    Public Class StatusLed

        Public Sub New()
            InitializeComponent()

            '设置双缓冲绘制
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserMouse Or ControlStyles.UserPaint Or _
                ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.SupportsTransparentBackColor, True)
        End Sub
        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            Me.New()

            container.Add(Me)

        End Sub

#Region "Definitions"

        Private currentStatus As LedStatus = LedStatus.lsIdle

#End Region

#Region "Properties"

        Protected Overrides ReadOnly Property DefaultSize() As System.Drawing.Size
            Get
                Return New System.Drawing.Size(32, 32)
            End Get
        End Property

        <DefaultValue(GetType(LedStatus), "lsIdle")> _
        Public Property Status() As LedStatus
            Get
                Return currentStatus
            End Get
            Set(ByVal Value As LedStatus)
                ' Equal values return early, so assigning the same status causes no repaint.
                If currentStatus = Value Then Return

                currentStatus = Value
                Me.Invalidate()
            End Set
        End Property

#End Region

#Region "OnPaint"
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.CompositingQuality = CompositingQuality.GammaCorrected
            e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

            e.Graphics.DrawArc(SystemPens.ButtonFace, ClientRectangle, 0.0F, 360.0F)

            Dim ledColor As Color = SystemColors.Control
            Select Case currentStatus
                Case LedStatus.lsRun
                    ledColor = Color.Green

                    Me.ForeColor = Color.Black
                Case LedStatus.lsError
                    ledColor = Color.Red

                    Me.ForeColor = Color.Black
                ' Any status other than lsRun or lsError, including lsIdle, uses the system
                ' control colour for both fill and caption, so the text blends into the unlit
                ' disc.
                Case Else
                    ledColor = SystemColors.Control

                    Me.ForeColor = SystemColors.Control
            End Select

            Dim rect As Rectangle = ClientRectangle
            ' Shrinks the rectangle by one pixel on every side: a 32 by 32 client area gives a 30
            ' by 30 disc at (1, 1), inside the ring.
            rect.Inflate(New Size(-1, -1))
            ' A control 2 pixels or less in either direction gets no disc, because the shrunken
            ' rectangle has no area.
            If rect.Height > 0 AndAlso rect.Width > 0 Then
                ' The fill blends from the status colour to white along a 230 degree direction.
                Using fillBrush As Brush = New LinearGradientBrush(rect, ledColor, Color.White, 230.0F)
                    e.Graphics.FillEllipse(fillBrush, rect)
                End Using
            End If

            Using centerFormat As StringFormat = New StringFormat(StringFormat.GenericDefault)
                centerFormat.Alignment = StringAlignment.Center
                centerFormat.LineAlignment = StringAlignment.Center
                Using textBrush As Brush = New SolidBrush(Me.ForeColor)
                    e.Graphics.DrawString(Me.Text, Me.Font, textBrush, ClientRectangle, centerFormat)
                End Using
            End Using

            ' The base call comes last, so Paint event handlers draw over the lamp and its
            ' caption.
            MyBase.OnPaint(e)
        End Sub
#End Region

    End Class

End Namespace
