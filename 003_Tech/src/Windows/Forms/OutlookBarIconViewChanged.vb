' Callback signature receiving the band whose icon view changed.
Namespace Windows.Forms
    Public Delegate Sub OutlookBarIconViewChangedHandler(ByVal band As OutlookBarBand)
End Namespace
