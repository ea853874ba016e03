' Contract for a tool window: a user control view plus name, description and image, all read-only.
Namespace Windows.Forms
    Public Interface IToolWindow

        ReadOnly Property View() As System.Windows.Forms.UserControl

        ReadOnly Property Name() As String

        ReadOnly Property Description() As String

        ReadOnly Property Image() As System.Drawing.Image

    End Interface
End Namespace
