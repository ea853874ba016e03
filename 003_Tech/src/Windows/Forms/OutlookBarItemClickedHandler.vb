' Click callback receiving both the band and the clicked item.
Namespace Windows.Forms
    Public Delegate Sub OutlookBarItemClickedHandler(ByVal band As OutlookBarBand, ByVal item As OutlookBarItem)
End Namespace
