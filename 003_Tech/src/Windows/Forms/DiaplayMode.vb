Namespace Windows.Forms
    ''' <summary>
    ''' 浮动窗口修饰状态。
    ''' </summary>
    Public Enum DiaplayMode
        ''' <summary>
        ''' 标准模式（黑白相间）。
        ''' </summary>
        Standard
        ''' <summary>
        ''' 蚂蚁线（真轮廓）模式。
        ''' </summary>
        Zooid
    End Enum
End Namespace
