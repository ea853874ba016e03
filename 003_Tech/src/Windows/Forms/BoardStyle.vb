' Three board edge looks, flat, sunken or raised; flat is zero.
Namespace Windows.Forms
    Public Enum BoardStyle
        flat
        Sunken
        Raised
    End Enum

End Namespace
