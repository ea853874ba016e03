' Standard sender-and-argument callback for the port panel outspread event.
Namespace Windows.Forms
    Public Delegate Sub PortConfigurePanelOutspreadEventHandler(ByVal sender As System.Object, ByVal e As PortConfigurePanelOutspreadEvent)
End Namespace
