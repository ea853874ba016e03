Namespace Windows.Forms
    ' 表示命令栏类型

    Public Enum thCommandBarType
        ''' <summary>
        ''' Values are explicit and non-contiguous (10, 23, 24); keep them when reordering.
        ''' </summary>
        cbtPopup = 10   ' 弹出式菜单
        cbtToolBar = 23     ' 工具栏
        cbtMenu = 24    ' 系统菜单
    End Enum
End Namespace
