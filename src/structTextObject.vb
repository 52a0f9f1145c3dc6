Partial Public Class controlCalibratorInterface

    Partial Private Structure structTextObject

        Sub Init(ByVal sp As Point, ByVal text As String, ByVal alignment As StringAlignment, ByVal rotation As Single, ByVal fg As Color, ByVal bg As Color, ByVal bg_alpha As Byte, ByVal the_font As Font, ByVal width As Integer)
            ' A new line returns to the start point. The cursor mode is left Fixed, the value 0.
            state_origin = sp
            state_sp = sp
            state_text = text
            state_stringformat = New StringFormat()
            state_stringformat.Alignment = alignment
            state_font = the_font
            state_rotation = rotation
            state_color_FG = fg
            state_color_BG = bg
            state_color_BG_alpha = bg_alpha
            state_width = width
        End Sub

        ''' <summary>
        ''' Sets state_rect to where DrawString puts the text at state_sp: Near starts at the point,
        ''' Center is centred on it and Far ends at it.
        ''' </summary>
        Sub CalculateBoundingRectangle(ByVal g As Graphics)
            Dim sz As Size = Size.Ceiling(g.MeasureString(state_text, state_font, New PointF(state_sp.X, state_sp.Y), state_stringformat))
            Dim x As Integer = state_sp.X
            Select Case state_stringformat.Alignment
                Case StringAlignment.Center
                    x = x - sz.Width \ 2
                Case StringAlignment.Far
                    x = x - sz.Width
            End Select
            state_rect = New Rectangle(x, state_sp.Y, sz.Width, sz.Height)
        End Sub

    End Structure

End Class
