' Caption button identifiers numbered from 1, so zero matches no button.
Namespace Windows.Forms
    Public Enum CaptionButton
        Tools = 1
        Close = 2
        Help = 3
        Maximize = 4
        Minimize = 5
        Restore = 6
    End Enum
End Namespace
