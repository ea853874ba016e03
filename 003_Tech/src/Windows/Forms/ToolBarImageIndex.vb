Namespace Windows.Forms
    ' 表示工具条图标集索引。
    ' 小于 0 的内容由工具应用程序定义。

    Public Enum ToolBarImageIndex
        ' 工具栏工具按钮图标集所具有的图标
        DropDownButton = 0
        ''' <summary>
        ''' Only 0 and 1 are predefined; indexes of 2 or above have no member.
        ''' </summary>
        Expansion = 1
    End Enum
End Namespace
