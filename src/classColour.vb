''' <summary>
''' Holds a foreground color and a background range (bgmin to bgmax) with a blend fraction, plus
''' helpers that convert to gray, scale channels or mix two colors. blendBG mixes bgmin toward bgmax
''' by state_bgblend through toolBlend and mathBlendDouble. The two-color constructor sets both
''' range ends to one color with blend 1, so blendBG then returns that color.
''' </summary>
Public Class classColour
    Public state_bgmax As Color
    Public state_bgmin As Color
    Public state_fg As Color
    ''' <summary>
    ''' Blend fraction: 0 or less gives bgmin, 1 or more gives bgmax, and values in between mix the
    ''' two.
    ''' </summary>
    Public state_bgblend As Double

    Public Sub New(ByVal _bg As Color, ByVal _fg As Color)
        initColour(_bg, _fg)
    End Sub

    Public Sub New(ByVal _bgmax As Color, ByVal _bgmin As Color, ByVal _fg As Color, ByVal _bgblend As Double)
        initColour(_bgmax, _bgmin, _fg, _bgblend)
    End Sub

    Public Sub initColour(ByVal _bg As System.Drawing.Color, ByVal _fg As System.Drawing.Color)
        state_bgmax = _bg
        state_bgmin = _bg
        state_fg = _fg
        state_bgblend = 1
    End Sub

    Public Sub initColour(ByVal _bgmax As Color, ByVal _bgmin As Color, ByVal _fg As Color, ByVal _bgblend As Double)
        state_bgmax = _bgmax
        state_bgmin = _bgmin
        state_fg = _fg
        state_bgblend = _bgblend
    End Sub

    Public Function toolGrayscale(ByVal colorRGB As Color) As Color
        ' Weights add up to 1, so the gray stays within 0 to 255; pure red gives 76.5, which CInt
        ' rounds half to even, to 76. Alpha is not kept, so the result is opaque.
        Dim grayscale As Int32 = CInt((colorRGB.R * 0.3) + (colorRGB.G * 0.59) + (colorRGB.B * 0.11))
        Return Color.FromArgb(grayscale, grayscale, grayscale)
    End Function

    ''' <summary>
    ''' Converts all three colors in place, but the blend fraction is left as it was.
    ''' </summary>
    Public Sub makeGrayscale()
        state_bgmin = toolGrayscale(state_bgmin)
        state_bgmax = toolGrayscale(state_bgmax)
        state_fg = toolGrayscale(state_fg)
    End Sub

    Public Function toolAdjustARGB(ByVal original As Color, ByVal adjust_a As Double, ByVal adjust_r As Double, ByVal adjust_g As Double, ByVal adjust_b As Double) As Color
        ' Each adjust is a fractional change, so with R=200, 0.2 gives 240 and 0.5 gives 300,
        ' which is capped at 255. Only the top is capped, so each adjust must be at least -1 to
        ' keep the channel from going negative.
        Dim o_a As Double = original.A * (1 + adjust_a)
        Dim o_r As Double = original.R * (1 + adjust_r)
        Dim o_g As Double = original.G * (1 + adjust_g)
        Dim o_b As Double = original.B * (1 + adjust_b)

        If o_a > 255 Then
            o_a = 255
        End If
        If o_r > 255 Then
            o_r = 255
        End If
        If o_g > 255 Then
            o_g = 255
        End If
        If o_b > 255 Then
            o_b = 255
        End If

        Return (Color.FromArgb(CInt(o_a), CInt(o_r), CInt(o_g), CInt(o_b)))
    End Function

    ''' <summary>
    ''' Moves v1 toward v2 by pc of the distance between them; v1=200, v2=100, pc=0.25 gives 175.
    ''' </summary>
    Private Function mathBlendDouble(ByVal v1 As Double, ByVal v2 As Double, ByVal pc As Double) As Double
        Dim valuediff As Double = Math.Abs(v1 - v2)
        Dim newvalue As Double

        If (v1 = v2) Then
            newvalue = v1
        ElseIf (v1 < v2) Then
            newvalue = v1 + (valuediff * pc)
        ElseIf (v1 > v2) Then
            newvalue = v1 - (valuediff * pc)
        End If

        Return newvalue
    End Function

    Public Function toolBlend(ByVal start As Color, ByVal target As Color, ByVal blend_pc As Double) As Color
        ' Out-of-range fractions return an input color unchanged, alpha included, while a real mix
        ' is always opaque.
        If blend_pc <= 0 Then
            Return (start)
        End If

        If blend_pc >= 1 Then
            Return (target)
        End If

        Dim n_red As Double
        Dim n_green As Double
        Dim n_blue As Double

        n_red = mathBlendDouble(start.R, target.R, blend_pc)
        n_green = mathBlendDouble(start.G, target.G, blend_pc)
        n_blue = mathBlendDouble(start.B, target.B, blend_pc)

        If (n_red < 0) Then
            n_red = 0
        End If
        If (n_green < 0) Then
            n_green = 0
        End If
        If (n_blue < 0) Then
            n_blue = 0
        End If
        If (n_red > 255) Then
            n_red = 255
        End If
        If (n_green > 255) Then
            n_green = 255
        End If
        If (n_blue > 255) Then
            n_blue = 255
        End If

        Return (Color.FromArgb(255, CInt(n_red), CInt(n_green), CInt(n_blue)))

    End Function

    Public Function blendBG() As Color
        ' With bgmin (0,0,0), bgmax (200,100,50) and blend 0.5, this gives (100,50,25).
        Return toolBlend(state_bgmin, state_bgmax, state_bgblend)
    End Function


End Class
