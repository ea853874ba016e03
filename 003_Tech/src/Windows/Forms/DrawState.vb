' Drawing states for a control, with Normal as the zero default.
Namespace Windows.Forms
    Public Enum DrawState
        Normal
        Disable
        Hot
        Pressed
    End Enum
End Namespace
