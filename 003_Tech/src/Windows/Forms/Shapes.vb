' Seven drawing shapes, lines, box, frame or spacer; bsBottomLine is zero.
Namespace Windows.Forms
    ''' <summary>
    ''' 阴影
    ''' </summary>
    Public Enum Shapes
        bsBottomLine
        bsTopLine
        bsBox
        bsFrame
        bsLeftLine
        bsRightLine
        bsSpacer
    End Enum

End Namespace
