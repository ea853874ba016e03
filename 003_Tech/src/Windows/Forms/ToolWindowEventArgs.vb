Namespace Windows.Forms
    ''' <summary>
    ''' 后续事件。声明如下：
    ''' Event ToolWindowEvent AS ToolWindowEventArgs
    ''' </summary>
    Public Delegate Sub ToolWindowEventHandler(ByVal sender As Object, ByVal e As ToolWindowEventArgs)
End Namespace
