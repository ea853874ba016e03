' Hit-test result kinds; the zero default is LeftScroll, and [Nothing], bracketed as a keyword, is
' 10.
Namespace Windows.Forms
    Public Enum HitTestType
        LeftScroll
        RightScroll
        UpScroll
        DownScroll
        Header
        Item
        DataRegion
        DropLine
        DropLineLastItem
        Move
        [Nothing]
    End Enum
End Namespace
