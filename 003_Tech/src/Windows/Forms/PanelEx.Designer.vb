Imports System.ComponentModel
Imports System.Windows.Forms
Namespace Windows.Forms
    Partial Public Class PanelEx
        Private components As Container = Nothing

        ''' <summary>
        ''' Release all resources used by the control.
        ''' </summary>
        ''' <param name="disposing">
        ''' <c>True</c> if resources should be disposed; <c>False</c> if not.
        ''' </param>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing _
                   AndAlso (Me.components IsNot Nothing) Then
                Me.components.Dispose()
            End If

            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' Initialises this component.
        ''' </summary>
        Private Sub InitializeComponent()
            Me.components = New Container()

            ' Set drawing styles for the control
            Me.SetStyle(ControlStyles.UserPaint Or _
                         ControlStyles.AllPaintingInWmPaint Or _
                         ControlStyles.DoubleBuffer, True)

            ' Set initial control styles
            Me.UpdateStyles()

            Me.ReCalculate()
        End Sub
    End Class
End Namespace
