' Sender-and-argument callback carrying a port parameter change event object.
Namespace Windows.Forms
    Public Delegate Sub PortConfigureParameterEventHandler(ByVal sender As System.Object, ByVal e As PortConfigureParameterChangeEvent)
End Namespace
