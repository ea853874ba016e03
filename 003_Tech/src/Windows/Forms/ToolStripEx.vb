Namespace Windows.Forms
    ''' <summary>
    ''' The tool strip type the terminal's tool bars are declared with; it adds nothing to ToolStrip.
    ''' </summary>
    Public Class ToolStripEx
        Inherits ToolStrip

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
