' Glyph fading modes with explicit values 0 to 4; None is zero.
Namespace Windows.Forms
    Public Enum GlyphFading
        None = 0
        [Default] = 1
        Grayscale = 2
        DecreaseColorDepth = 3
        Enlighten = 4
    End Enum
End Namespace
