' Popup callback receiving x and y coordinates and the item involved.
Namespace Windows.Forms
    Public Delegate Sub OutlookBarBandContextMenuPopupHandler(ByVal x As Integer, ByVal y As Integer, ByVal item As OutlookBarItem)
End Namespace
