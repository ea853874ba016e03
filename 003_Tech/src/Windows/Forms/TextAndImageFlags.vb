' Distinct powers of two, so values can be combined bitwise.
Namespace Windows.Forms
    Public Enum TextAndImageFlags
        OnlyText = 1
        TextInMenu = 2
        OnlyImage = 4
        [Default] = 8
        TextAndImage = 16
    End Enum
End Namespace
