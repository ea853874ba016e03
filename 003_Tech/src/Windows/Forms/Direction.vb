Namespace Windows.Forms
    ''' <summary>
    ''' 停靠方向。
    ''' </summary>
    ''' <remarks>水平停靠或者垂直停靠。</remarks>
    Public Enum Direction
        ''' <summary>
        ''' 水平停靠。
        ''' </summary>
        Horizontal
        ''' <summary>
        ''' 垂直停靠。
        ''' </summary>
        Vertical
    End Enum
End Namespace
