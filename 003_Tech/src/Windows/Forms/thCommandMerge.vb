Namespace Windows.Forms
    ' 表示命令如何合并到命令栏中。
    Public Enum thCommandMerge
        ''' <summary>
        ''' Add is 0 and therefore the default merge mode.
        ''' </summary>
        Add         ' 如果有命令，将新增的命令附加到命令集合的最后
        MergeItems  ' 如果已经有命令，追加的命令附加至相应命令之后
        Remove      ' 从命令集合中移除相应的命令
        Replace     ' 替换命令集合中已有的命令
    End Enum
End Namespace
