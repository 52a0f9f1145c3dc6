' Supplies the colors that a ToolStripProfessionalRenderer reads when it paints tool strips,
' menus, drop-downs, grips, separators and overflow buttons, by overriding properties of
' ProfessionalColorTable. Each property computes a fixed value on every read. Most return
' Color.FromArgb with red, green and blue components, which gives a fully opaque color. A few
' return the base table's value, and any property not overridden here also falls back to the base
' class, so those parts keep the stock look.
Option Strict On
Imports System.Drawing
Imports System.Windows.Forms

Public Class TanColorScheme
  Inherits ProfessionalColorTable
  ''' <summary>
  ''' Begin, middle and end all return 193, 210, 238, so a checked button gets a flat fill rather
  ''' than a visible gradient; the selected button and selected menu item reuse the same triple, so
  ''' checked and hovered states match.
  ''' </summary>
  Public Overrides ReadOnly Property ButtonCheckedGradientBegin() As System.Drawing.Color
    Get
      Return Color.FromArgb(193, 210, 238)
    End Get
  End Property
  Public Overrides ReadOnly Property ButtonCheckedGradientEnd() As System.Drawing.Color
    Get
      Return Color.FromArgb(193, 210, 238)
    End Get
  End Property
  Public Overrides ReadOnly Property ButtonCheckedGradientMiddle() As System.Drawing.Color
    Get
      Return Color.FromArgb(193, 210, 238)
    End Get
  End Property
  ''' <summary>
  ''' The pressed border 49, 106, 197 is also used for CheckPressedBackground,
  ''' CheckSelectedBackground and MenuItemBorder, which ties pressed and checked edges to one color.
  ''' </summary>
  Public Overrides ReadOnly Property ButtonPressedBorder() As System.Drawing.Color
    Get
      Return Color.FromArgb(49, 106, 197)
    End Get
  End Property
  ''' <summary>
  ''' Pressed buttons use a flat 152, 181, 226 fill across all three stops, lower in every channel
  ''' than the 193, 210, 238 used for checked and selected buttons, so a press differs from a hover.
  ''' </summary>
  Public Overrides ReadOnly Property ButtonPressedGradientBegin() As System.Drawing.Color
    Get
      Return Color.FromArgb(152, 181, 226)
    End Get
  End Property
  Public Overrides ReadOnly Property ButtonPressedGradientEnd() As System.Drawing.Color
    Get
      Return Color.FromArgb(152, 181, 226)
    End Get
  End Property
  Public Overrides ReadOnly Property ButtonPressedGradientMiddle() As System.Drawing.Color
    Get
      Return Color.FromArgb(152, 181, 226)
    End Get
  End Property
  ''' <summary>
  ''' Returning MyBase.ButtonSelectedBorder behaves as if this property were not overridden, so the
  ''' selected border keeps the base color while the selected fill below is replaced.
  ''' </summary>
  Public Overrides ReadOnly Property ButtonSelectedBorder() As System.Drawing.Color
    Get
      Return MyBase.ButtonSelectedBorder
    End Get
  End Property
  Public Overrides ReadOnly Property ButtonSelectedGradientBegin() As System.Drawing.Color
    Get
      Return Color.FromArgb(193, 210, 238)
    End Get
  End Property
  Public Overrides ReadOnly Property ButtonSelectedGradientEnd() As System.Drawing.Color
    Get
      Return Color.FromArgb(193, 210, 238)
    End Get
  End Property
  Public Overrides ReadOnly Property ButtonSelectedGradientMiddle() As System.Drawing.Color
    Get
      Return Color.FromArgb(193, 210, 238)
    End Get
  End Property
  Public Overrides ReadOnly Property CheckBackground() As System.Drawing.Color
    Get
      Return Color.FromArgb(225, 230, 232)
    End Get
  End Property
  Public Overrides ReadOnly Property CheckPressedBackground() As System.Drawing.Color
    Get
      Return Color.FromArgb(49, 106, 197)
    End Get
  End Property
  Public Overrides ReadOnly Property CheckSelectedBackground() As System.Drawing.Color
    Get
      Return Color.FromArgb(49, 106, 197)
    End Get
  End Property
  ''' <summary>
  ''' GripDark and GripLight are the two tones of the move grip; the light tone is 255, 255, 255,
  ''' the same as SeparatorLight.
  ''' </summary>
  Public Overrides ReadOnly Property GripDark() As System.Drawing.Color
    Get
      Return Color.FromArgb(193, 190, 179)
    End Get
  End Property
  Public Overrides ReadOnly Property GripLight() As System.Drawing.Color
    Get
      Return Color.FromArgb(255, 255, 255)
    End Get
  End Property
  ''' <summary>
  ''' The image margin runs through three stops, 254, 254, 251 then 236, 231, 224 then 189, 189,
  ''' 163, so it darkens from begin to end.
  ''' </summary>
  Public Overrides ReadOnly Property ImageMarginGradientBegin() As System.Drawing.Color
    Get
      Return Color.FromArgb(254, 254, 251)
    End Get
  End Property
  Public Overrides ReadOnly Property ImageMarginGradientEnd() As System.Drawing.Color
    Get
      Return Color.FromArgb(189, 189, 163)
    End Get
  End Property
  Public Overrides ReadOnly Property ImageMarginGradientMiddle() As System.Drawing.Color
    Get
      Return Color.FromArgb(236, 231, 224)
    End Get
  End Property
  ''' <summary>
  ''' The revealed image margin uses 247, 246, 239 then 242, 240, 228 then 230, 227, 210, the same
  ''' values as ToolStripGradientBegin, Middle and End, so a revealed margin blends with the strip
  ''' body.
  ''' </summary>
  Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin() As System.Drawing.Color
    Get
      Return Color.FromArgb(247, 246, 239)
    End Get
  End Property
  Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd() As System.Drawing.Color
    Get
      Return Color.FromArgb(230, 227, 210)
    End Get
  End Property
  Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle() As System.Drawing.Color
    Get
      Return Color.FromArgb(242, 240, 228)
    End Get
  End Property
  Public Overrides ReadOnly Property MenuBorder() As System.Drawing.Color
    Get
      Return Color.FromArgb(138, 134, 122)
    End Get
  End Property
  Public Overrides ReadOnly Property MenuItemBorder() As System.Drawing.Color
    Get
      Return Color.FromArgb(49, 106, 197)
    End Get
  End Property
  ''' <summary>
  ''' All three pressed menu item stops defer to the base table, so only the selected fill and
  ''' border of menu items are customized.
  ''' </summary>
  Public Overrides ReadOnly Property MenuItemPressedGradientBegin() As System.Drawing.Color
    Get
      Return MyBase.MenuItemPressedGradientBegin
    End Get
  End Property
  Public Overrides ReadOnly Property MenuItemPressedGradientEnd() As System.Drawing.Color
    Get
      Return MyBase.MenuItemPressedGradientEnd
    End Get
  End Property
  Public Overrides ReadOnly Property MenuItemPressedGradientMiddle() As System.Drawing.Color
    Get
      Return MyBase.MenuItemPressedGradientMiddle
    End Get
  End Property
  Public Overrides ReadOnly Property MenuItemSelected() As System.Drawing.Color
    Get
      Return Color.FromArgb(193, 210, 238)
    End Get
  End Property
  Public Overrides ReadOnly Property MenuItemSelectedGradientBegin() As System.Drawing.Color
    Get
      Return Color.FromArgb(193, 210, 238)
    End Get
  End Property
  Public Overrides ReadOnly Property MenuItemSelectedGradientEnd() As System.Drawing.Color
    Get
      Return Color.FromArgb(193, 210, 238)
    End Get
  End Property
  ''' <summary>
  ''' MenuStripGradientBegin and End, 229, 229, 215 and 244, 242, 232, are repeated in
  ''' RaftingContainerGradientBegin and End, so a container holding strips shows the menu strip's
  ''' background.
  ''' </summary>
  Public Overrides ReadOnly Property MenuStripGradientBegin() As System.Drawing.Color
    Get
      Return Color.FromArgb(229, 229, 215)
    End Get
  End Property
  Public Overrides ReadOnly Property MenuStripGradientEnd() As System.Drawing.Color
    Get
      Return Color.FromArgb(244, 242, 232)
    End Get
  End Property
  Public Overrides ReadOnly Property OverflowButtonGradientBegin() As System.Drawing.Color
    Get
      Return Color.FromArgb(243, 242, 240)
    End Get
  End Property
  Public Overrides ReadOnly Property OverflowButtonGradientEnd() As System.Drawing.Color
    Get
      Return Color.FromArgb(146, 146, 118)
    End Get
  End Property
  Public Overrides ReadOnly Property OverflowButtonGradientMiddle() As System.Drawing.Color
    Get
      Return Color.FromArgb(226, 225, 219)
    End Get
  End Property
  Public Overrides ReadOnly Property RaftingContainerGradientBegin() As System.Drawing.Color
    Get
      Return Color.FromArgb(229, 229, 215)
    End Get
  End Property
  Public Overrides ReadOnly Property RaftingContainerGradientEnd() As System.Drawing.Color
    Get
      Return Color.FromArgb(244, 242, 232)
    End Get
  End Property
  Public Overrides ReadOnly Property SeparatorDark() As System.Drawing.Color
    Get
      Return Color.FromArgb(197, 194, 184)
    End Get
  End Property
  Public Overrides ReadOnly Property SeparatorLight() As System.Drawing.Color
    Get
      Return Color.FromArgb(255, 255, 255)
    End Get
  End Property
  Public Overrides ReadOnly Property ToolStripBorder() As System.Drawing.Color
    Get
      Return Color.FromArgb(163, 163, 124)
    End Get
  End Property
  Public Overrides ReadOnly Property ToolStripDropDownBackground() As System.Drawing.Color
    Get
      Return Color.FromArgb(252, 252, 249)
    End Get
  End Property
  Public Overrides ReadOnly Property ToolStripGradientBegin() As System.Drawing.Color
    Get
      Return Color.FromArgb(247, 246, 239)
    End Get
  End Property
  Public Overrides ReadOnly Property ToolStripGradientEnd() As System.Drawing.Color
    Get
      Return Color.FromArgb(230, 227, 210)
    End Get
  End Property
  Public Overrides ReadOnly Property ToolStripGradientMiddle() As System.Drawing.Color
    Get
      Return Color.FromArgb(242, 240, 228)
    End Get
  End Property
End Class
