' Same names as CommandBarDockState but numbered from zero, not one.
Namespace Windows.Forms
    Public Enum State
        Floating
        DockTop
        DockBottom
        DockLeft
        DockRight
    End Enum
End Namespace
