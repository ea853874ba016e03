Namespace Windows.Forms.StatusLed

    Partial Class StatusLed
        Inherits System.Windows.Forms.Control

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer = Nothing

        Private Sub InitializeComponent()
            '
            ' StatusLed
            '
            Me.SuspendLayout()
            Me.Name = "StatusLed"
            Me.Size = New System.Drawing.Size(34, 34)
            Me.ResumeLayout(False)
        End Sub

    End Class

End Namespace
