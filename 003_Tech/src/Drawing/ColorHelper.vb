' Converts colors between RGB and an HSL form in which hue, saturation and lightness all run from
' 0 to 240. It also blends two colors by a weight and derives a lighter tab background from a base
' color. HSLToRGB turns the hue into degrees and passes each channel to getRGBValue with the hue
' shifted by +120, 0 and −120. RGBToHSL works in degrees and rescales to 0–240 at the end. No
' state is shared, so the calls can come in any order.
Imports System
Imports System.Drawing

Namespace Drawing

    ''' <summary>
    ''' 颜色计算辅助类
    ''' </summary>
    Public Class ColorHelper
	    ''' <summary>
	    ''' The incoming r, g and b values are overwritten, and the results come back on 0–255 as
	    ''' unrounded Singles. Example: h=0, s=240, l=120 gives s=1, l=0.5, temp2=1 and temp1=0, so
	    ''' r=255, g=0, b=0.
	    ''' </summary>
	    Public Shared Sub HSLToRGB(ByVal h As Single, ByVal s As Single, ByVal l As Single, ByRef r As Single, ByRef g As Single, ByRef b As Single)

		    h = h / 240.0F * 360.0F
		    s = s / 240.0F
		    l = l / 240.0F

		    r = r / 255.0F
		    g = g / 255.0F
		    b = b / 255.0F

		    Dim temp1 As Single
		    Dim temp2 As Single

		    If l <= 0.5F Then
			    temp2 = l * (1 + s)
		    Else
			    temp2 = l + s - l * s
		    End If
		    temp1 = 2 * l - temp2

		    If s = 0 Then
			    r = l
			    g = l
			    b = l
		    Else
			    r = getRGBValue(temp1, temp2, h + 120)
			    g = getRGBValue(temp1, temp2, h)
			    b = getRGBValue(temp1, temp2, h - 120)
		    End If

		    r = r * 255.0F
		    g = g * 255.0F
		    b = b * 255.0F
	    End Sub

	    ''' <summary>
	    ''' Example: (255,0,0) gives l 0.5, s 1/(2−1)=1 and h 0, which scale to h 0, s 240, l 120. A
	    ''' gray input sets h to 240 before the final rescale, so it leaves as 160.
	    ''' </summary>
	    Public Shared Sub RGBToHSL(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByRef h As Single, ByRef s As Single, ByRef l As Single)
		    Dim fr As Single = r / 255.0F
		    Dim fg As Single = g / 255.0F
		    Dim fb As Single = b / 255.0F

		    Dim mmax As Single = Math.Max(fr, Math.Max(fg, fb))
		    Dim mmin As Single = Math.Min(fr, Math.Min(fg, fb))

		    l = (mmax + mmin) / 2.0F

		    If mmax = mmin Then
			    s = 0.0F
			    h = 240.0F
		    Else
			    Dim delta As Single = mmax - mmin

			    If l < 0.5 Then
				    s = delta / (mmax + mmin)
			    Else
				    s = delta / (2.0F - (mmax + mmin))
			    End If

			    If fr = mmax Then
				    h = (fg - fb) / delta
			    ElseIf fg = mmax Then
				    h = 2.0F + (fb - fr) / delta
			    ElseIf fb = mmax Then
				    h = 4.0F + (fr - fg) / delta
			    End If

			    h = h * 60.0F
			    If h < 0.0F Then
				    h = h + 360
			    End If
		    End If

		    l = l * 240.0F
		    s = s * 240.0F
		    h = h / 360.0F * 240.0F
	    End Sub

	    Public Shared Function TabBackgroundFromBaseColor(ByVal backColor As Color) As Color
		    Dim _Color As Color
		    If backColor.R = 212 AndAlso backColor.G = 208 AndAlso backColor.B = 200 Then
			    _Color = Color.FromArgb(247, 243, 233)
		    ElseIf backColor.R = 236 AndAlso backColor.G = 233 AndAlso backColor.B = 216 Then
			    _Color = Color.FromArgb(255, 251, 233)
		    Else
			    ' Each channel moves halfway toward 255 using integer division, so (100,150,200)
			    ' becomes (178,203,228).
			    Dim r As Integer = 255 - (255 - backColor.R) \ 2
			    Dim g As Integer = 255 - (255 - backColor.G) \ 2
			    Dim b As Integer = 255 - (255 - backColor.B) \ 2
			    _Color = Color.FromArgb(r, g, b)
		    End If
		    Return _Color
	    End Function

	    Public Shared Function CalculateColor(ByVal front As Color, ByVal back As Color, ByVal alpha As Integer) As Color
		    Dim frontColor As Color = Color.FromArgb(255, front)
		    Dim backColor As Color = Color.FromArgb(255, back)

		    Dim fr As Single = frontColor.R
		    Dim fg As Single = frontColor.G
		    Dim fb As Single = frontColor.B

		    Dim br As Single = backColor.R
		    Dim bg As Single = backColor.G
		    Dim bb As Single = backColor.B

		    ' Front is weighted by alpha/255 and back by the remainder, and the input alpha
		    ' channels are ignored. Front (255,0,0) over back (0,0,255) at alpha 128 gives
		    ' (128,0,127). An alpha outside 0–255 can push a channel past the Byte range, so CByte
		    ' throws.
		    Dim dr As Single = (fr * alpha / 255.0F) + (br * ((255 - alpha) / 255.0F))
		    Dim dg As Single = (fg * alpha / 255.0F) + (bg * ((255 - alpha) / 255.0F))
		    Dim db As Single = (fb * alpha / 255.0F) + (bb * ((255 - alpha) / 255.0F))

		    Dim r As Byte = CByte(Fix(dr))
		    Dim g As Byte = CByte(Fix(dg))
		    Dim b As Byte = CByte(Fix(db))

		    Return Color.FromArgb(255, r, g, b)
	    End Function

	    ''' <summary>
	    ''' Wraps the hue by one turn, then ramps from n1 to n2 over 0–60 degrees, holds n2 up to
	    ''' 180, ramps back down by 240 and returns n1 beyond that.
	    ''' </summary>
	    Private Shared Function getRGBValue(ByVal n1 As Single, ByVal n2 As Single, ByVal hue As Single) As Single
		    If hue > 360 Then
			    hue = hue - 360
		    ElseIf hue < 0 Then
			    hue = hue + 360
		    End If
		    If hue < 60 Then
			    Return n1 + (n2 - n1) * hue / 60
		    End If
		    If hue < 180 Then
			    Return n2
		    End If
		    If hue < 240 Then
			    Return n1 + (n2 - n1) * (240.0F - hue) / 60
		    End If
		    Return n1
	    End Function

    End Class

End Namespace
