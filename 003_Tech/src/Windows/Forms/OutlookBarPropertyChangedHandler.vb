' Callback receiving a band and which OutlookBarProperty value changed.
Namespace Windows.Forms
    Public Delegate Sub OutlookBarPropertyChangedHandler(ByVal band As OutlookBarBand, ByVal [property] As OutlookBarProperty)
End Namespace
