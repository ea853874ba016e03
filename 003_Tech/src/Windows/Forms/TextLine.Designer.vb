Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Windows.Forms
Partial Public Class TextLine

#Region "生成代码"

    Private components As Container = Nothing

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso (Me.components IsNot Nothing) Then
            Me.components.Dispose()
        End If

        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New Container()

        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
        MyBase.TabStop = False

    End Sub

#End Region

End Class
End Namespace
