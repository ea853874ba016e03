Namespace Windows.Forms
    ''' <summary>
    ''' 后续事件。声明如下：
    ''' Event ToolWindowEvent AS ToolWindowEventArgs
    ''' </summary>
    Public Delegate Sub ToolWindowEventHandler(ByVal sender As Object, ByVal e As ToolWindowEventArgs)

    ''' <summary>
    ''' Carries the tool window an event is about.
    ''' </summary>
    Public Class ToolWindowEventArgs
        Inherits EventArgs

        Private ReadOnly _toolWindow As IToolWindow

        Public Sub New(ByVal toolWindow As IToolWindow)
            _toolWindow = toolWindow
        End Sub

        Public ReadOnly Property ToolWindow() As IToolWindow
            Get
                Return _toolWindow
            End Get
        End Property
    End Class
End Namespace
