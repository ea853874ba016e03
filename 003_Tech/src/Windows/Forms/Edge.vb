' Edge choices; the zero default is Top, while None is 4.
Namespace Windows.Forms
    Public Enum Edge
        Top
        Left
        Bottom
        Right
        None
    End Enum
End Namespace
