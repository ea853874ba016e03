' Command bar placement starting at 1, so the default zero is unnamed.
Namespace Windows.Forms
    Public Enum CommandBarDockState
        Floating = 1
        DockTop
        DockBottom
        DockLeft
        DockRight
    End Enum
End Namespace
