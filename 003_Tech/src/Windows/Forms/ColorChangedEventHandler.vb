' Callback signature for a color change, receiving only the change arguments.
Namespace Windows.Forms
    Public Delegate Sub ColorChangedEventHandler(ByVal e As ColorChangedEventArgs)
End Namespace
