' Command kinds numbered 1 to 5, plus ctChevron at 255 (&HFF).
Namespace Windows.Forms
    ' 表示一条命令的类型

    Public Enum thCommandType
        ctSeparator = 1
        ctMenu = 2
        ctCommand = 3
        ctControl = 4
        ctVisible = 5

        ctChevron = &HFF
    End Enum
End Namespace
