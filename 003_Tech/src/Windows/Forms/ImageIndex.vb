' Explicit indexes 0 through 16 into an icon set, contiguous across the groups; each Selected
' variant sits three after its plain form, e.g. Check 8, CheckSelected 11.
Namespace Windows.Forms
    Public Enum ImageIndex
        ' 工具窗口预定义图标集所具有的图标
        Minimize = 0
        Restore = 1
        Maximize = 2
        Close = 3
        Chevron_V = 4
        Chevron_H = 5
        Chevron_XP_V = 6
        Chevron_XP_H = 7

        ' 命令栏中的命令
        Check = 8
        Radio = 9
        SubMenu = 10
        CheckSelected = 11
        RadioSelected = 12
        SubMenuSelected = 13

        Expansion = 14
        ImageEmpty = 15
        ImageError = 16
    End Enum
End Namespace
