' Which glyph a color picker shows; None is zero, the default.
Namespace Windows.Forms
    Public Enum ColorPickerImages
        None
        Font
        Brush
        Line
        Custom
    End Enum
End Namespace
