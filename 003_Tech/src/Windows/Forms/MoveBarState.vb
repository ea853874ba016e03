' ComponentModel supplies the Description attribute below; None is the zero default of five
' results.
Imports System.ComponentModel

Namespace Windows.Forms
    ''' <summary>
    ''' 移动命令栏时返回的状态枚举值。
    ''' </summary>
    <Description("移动命令栏时返回的状态枚举值。")> _
    Public Enum MoveBarState
        None
        Floating
        Dismiss
        Merge
        Dock
    End Enum
End Namespace
