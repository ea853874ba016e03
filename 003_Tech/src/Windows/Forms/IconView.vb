' Icon size choice, Small or Large, with Small as the zero default.
Namespace Windows.Forms
    Public Enum IconView
        Small
        Large
    End Enum
End Namespace
