' Callback passing a sender and a BevelStyles value instead of EventArgs.
Namespace Windows.Forms
    Public Delegate Sub PanelBevelStylesChangeHandle(ByVal sender As System.Object, ByVal e As BevelStyles)
End Namespace
