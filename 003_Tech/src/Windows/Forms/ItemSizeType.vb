' Assembly-internal size selector with Icon, Label and [All] choices.
Namespace Windows.Forms
    Friend Enum ItemSizeType
        Icon
        Label
        [All]
    End Enum
End Namespace
