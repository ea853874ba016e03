' Win32 stretch-blit mode values; MAXSTRETCHBLTMODE shares 4 with HALFTONE.
Namespace Windows.Forms
    Public Enum StrechModeFlags
        BLACKONWHITE = 1
        WHITEONBLACK = 2
        COLORONCOLOR = 3
        HALFTONE = 4
        MAXSTRETCHBLTMODE = 4
    End Enum
End Namespace
