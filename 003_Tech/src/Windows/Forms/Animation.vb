' Animation choices held as bit masks: each Slide value sets bit 18 plus lower bits, e.g.
' SlideHorPosVerNegative combines bits 0, 3 and 18.
Namespace Windows.Forms
    Public Enum Animation
        System = 1 << 20
        Blend = 1 << 19
        SlideCenter = 1 << 4 Or 1 << 18
        SlideHorVerPositive = 1 Or 1 << 2 Or 1 << 18
        SlideHorVerNegative = 1 << 1 Or 1 << 3 Or 1 << 18
        SlideHorPosVerNegative = 1 Or 1 << 3 Or 1 << 18
        SlideHorNegVerPositive = 1 << 1 Or 1 << 2 Or 1 << 18
    End Enum
End Namespace
