' Three text alignments, with LeftTop as the zero default.
Namespace Windows.Forms
    Public Enum TextAligns
        LeftTop
        Center
        RightButtom
    End Enum
End Namespace
