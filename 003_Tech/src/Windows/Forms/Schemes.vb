' Three named schemes numbered 0 to 2; Blue is the zero default.
Namespace Windows.Forms
    Public Enum Schemes
        Blue
        OliveGreen
        Silver
    End Enum
End Namespace
