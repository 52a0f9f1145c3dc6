''' <summary>
''' GDI+ drawing helpers that take a Graphics from the caller: a grayscale image draw, text and
''' filled rectangles, a clamped colour scale, and triangular corner fills painted in a background
''' colour. Each one creates and disposes its own brush, pen, format or attributes.
''' </summary>
Module moduleGraphicBox

	''' <summary>
	''' Equal weights of 1/3 make each output channel the plain average of R, G and B.
	''' </summary>
	Private Const GrayScaleFactor As Single = 1.0F / 3.0F

	Public Sub GraphicBoxDrawImageUnscaledGrayscale(ByRef g As System.Drawing.Graphics, _
                                                    ByRef the_image As System.Drawing.Bitmap)
     ' A new ColorMatrix starts as the identity, so alpha and the translation row stay unchanged
     ' and only the 3×3 colour block is replaced.
     Dim my_image_attributes As New System.Drawing.Imaging.ImageAttributes
     ' Create the ColorMatrix that makes image gray scale
     Dim grayscale_matrix As New System.Drawing.Imaging.ColorMatrix
     grayscale_matrix.Matrix00 = GrayScaleFactor
     grayscale_matrix.Matrix01 = GrayScaleFactor
     grayscale_matrix.Matrix02 = GrayScaleFactor
     grayscale_matrix.Matrix10 = GrayScaleFactor
     grayscale_matrix.Matrix11 = GrayScaleFactor
     grayscale_matrix.Matrix12 = GrayScaleFactor
     grayscale_matrix.Matrix20 = GrayScaleFactor
     grayscale_matrix.Matrix21 = GrayScaleFactor
     grayscale_matrix.Matrix22 = GrayScaleFactor

     ' create the image attributes
     my_image_attributes.SetColorMatrix(grayscale_matrix)

     ' draw the image
     g.DrawImage(the_image, New System.Drawing.Rectangle(0, 0, the_image.Width, the_image.Height), 0, 0, the_image.Width, the_image.Height, _
     System.Drawing.GraphicsUnit.Pixel, my_image_attributes)
     ' The image is drawn at (0,0) at its own pixel size, with no scaling.
     my_image_attributes.Dispose()

  End Sub

	' Purpose : plot text
	Public Sub GraphicBoxPlotText(ByRef g As System.Drawing.Graphics, ByVal the_text As String, ByVal sX As Integer, ByVal sY As Integer, ByVal align As System.Drawing.StringAlignment, ByVal the_color As System.Drawing.Color, ByVal the_font As System.Drawing.Font, ByVal renderhint As System.Drawing.Text.TextRenderingHint)

		' apply alignment formatting
		Dim format As New System.Drawing.StringFormat
		' At a point, Alignment sets horizontal placement relative to sX, so Center centres the
		' text on sX.
		format.Alignment = align

		' set the text rendering hint
		g.TextRenderingHint = renderhint

		' draw the string
		Dim brush As New System.Drawing.SolidBrush(the_color)
		g.DrawString(the_text, the_font, brush, sX, sY, format)
		' dispose the string format and the brush
		format.Dispose()
		brush.Dispose()

	End Sub

	' Purpose : draw a rectangle
	Public Sub GraphicBoxPlotRectangle(ByRef g As System.Drawing.Graphics, ByVal s_x1 As Integer, ByVal s_dx As Integer, ByVal s_y1 As Integer, ByVal s_y2 As Integer, ByVal bk As System.Drawing.Color)

		Dim brush As New System.Drawing.SolidBrush(bk)
		' The two y values may come in either order; the top is the smaller one and the height is
		' their difference, e.g. y1=50, y2=20 fills from 20 with height 30.
		If s_y1 < s_y2 Then

           g.FillRectangle(brush, s_x1, s_y1, s_dx, s_y2 - s_y1)

        Else

           g.FillRectangle(brush, s_x1, s_y2, s_dx, s_y1 - s_y2)

        End If
		brush.Dispose()

     End Sub

	Public Function GraphicBoxColorAdjust(ByVal original As System.Drawing.Color, ByVal adjust_a As Double, ByVal adjust_r As Double, ByVal adjust_g As Double, ByVal adjust_b As Double) As System.Drawing.Color

		' Each channel is scaled by (1 + adjust), e.g. R=200 with 0.5 gives 300, which is clamped
		' to 255; R=100 with -0.25 gives 75.
		Dim adjusted_a As Double = original.A * (1.0# + adjust_a)
		Dim adjusted_r As Double = original.R * (1.0# + adjust_r)
        Dim adjusted_g As Double = original.G * (1.0# + adjust_g)
		Dim adjusted_b As Double = original.B * (1.0# + adjust_b)

		If adjusted_a > 255.0 Then adjusted_a = 255.0
		If adjusted_r > 255.0 Then adjusted_r = 255.0
        If adjusted_g > 255.0 Then adjusted_g = 255.0
		If adjusted_b > 255.0 Then adjusted_b = 255.0

		' CInt rounds to the nearest integer, with halves going to the even number.
		Return System.Drawing.Color.FromArgb(CInt(adjusted_a), CInt(adjusted_r), CInt(adjusted_g), CInt(adjusted_b))

	End Function

	Public Sub GraphicBoxClipCorner(ByRef g As System.Drawing.Graphics, ByVal r As Rectangle, ByVal dx As Integer, ByVal dy As Integer, ByVal bg As System.Drawing.Color)
		Dim pen As New System.Drawing.Pen(bg)
		' Row i runs from r.Right-dx to r.Right, and dx shrinks by one per row, so dx=3, dy=3
		' paints spans of 3, 2 and 1 pixels, a triangle over the top-right corner.
		For i As Integer = 0 To dy - 1
			g.DrawLine(pen, r.Right - dx, r.Top + i, r.Right, r.Top + i)
			dx -= 1
		Next
		pen.Dispose()
	End Sub

	Public Sub GraphicBoxClipCorner2(ByRef g As System.Drawing.Graphics, ByVal r As Rectangle, ByVal bg As System.Drawing.Color)
		' Using the height as the starting width gives a 45-degree triangle spanning the whole
		' rectangle height.
		Dim dx As Integer = r.Height
		Dim pen As New System.Drawing.Pen(bg)
		For i As Integer = 0 To r.Height - 1
			g.DrawLine(pen, r.Right - dx, r.Top + i, r.Right, r.Top + i)
			dx -= 1
		Next
		pen.Dispose()
	End Sub

End Module
