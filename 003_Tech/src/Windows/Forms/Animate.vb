Namespace Windows.Forms

    ''' <summary>
    ''' 动画效果
    ''' </summary>
    Public Enum Animate
        ''' <summary>
        ''' Values follow declaration order (0 to 2), so inserting a member shifts stored values.
        ''' </summary>
        No
        Yes
        System
    End Enum
End Namespace
