' Drop callback receiving a band and the dropped item.
Namespace Windows.Forms
    Public Delegate Sub OutlookBarItemDroppedHandler(ByVal band As OutlookBarBand, ByVal item As OutlookBarItem)
End Namespace
