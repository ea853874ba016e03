Namespace Windows.Forms
    ''' <summary>
    ''' 边缘修饰类型
    ''' </summary>
    Public Enum BevelStyles
        ''' <summary>
        ''' bsNone is 0, so an unset BevelStyles value means no bevel.
        ''' </summary>
        bsNone
        bsLowered
        bsRaised
        bsSpace
        ''' <summary>
        ''' Names used by the terminal's panels for the same two styles.
        ''' </summary>
        Flat = bsNone
        Lowered = bsLowered
    End Enum
End Namespace
