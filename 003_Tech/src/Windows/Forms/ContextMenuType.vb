' Three context menu kinds, Item, Header and Bar, numbered 0 to 2.
Namespace Windows.Forms
    Public Enum ContextMenuType
        Item
        Header
        Bar
    End Enum
End Namespace
