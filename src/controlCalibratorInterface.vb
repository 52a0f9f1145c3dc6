' Draws a readout of activity, units, isotope, calibrator, connection, notes and an optional clock
' into an off-screen bitmap, then paints that bitmap onto the panel fieldPanelDB. Every property
' setter and public update method stores into the state fields and calls ciRedraw, which only
' invalidates the panel. The real work happens in the Paint handler, which rebuilds the bitmap at
' the panel's size through gdrawCalibratorInterface. That routine first lays out four regions and
' shrinks a font in each until a template string fits, then draws each text with gdrawGraphText,
' re-creating the shared state_font before each item. Colour schemes set the background and all
' seven foreground colours at once, and a timer repaints only while the clock shows real time.
<System.ComponentModel.DefaultProperty("ValueIsotope")> _
Partial Public Class controlCalibratorInterface

#Region " Public Enumerations, Constants and Types"

    ''' <summary>
    ''' ColourScheme reports Custom once any single foreground colour has been set; passing Custom
    ''' to ciApplyScheme changes no colour and only redraws.
    ''' </summary>
    Public Enum enumCalibratorInterfaceColourScheme As Integer
        Custom = 0
        [Default]
        Fidelis
        Gallavik
    End Enum
    ''' <summary>
    ''' Squarish stacks the isotope over the reading with the information strip underneath; Longish
    ''' puts the isotope to the left of the reading. Choosing a style also resets RatioIsotope and
    ''' RatioInformation.
    ''' </summary>
    Public Enum enumCalibratorInterfaceDisplayStyle As Integer
        Squarish
        Longish
    End Enum
    ''' <summary>
    ''' Selects the format string used by gdrawTime; the TZ form appends the local UTC offset in
    ''' hours.
    ''' </summary>
    Public Enum enumCalibratorInterfaceDateTimeFormat As Integer
        HHMM
        HHMMSS
        DDMMYYYY_HHMMSS
        DDMMYYYY_HHMMSS_TZ
    End Enum

    ''' <summary>
    ''' Tells SmartCursor how to move the text start point after each piece of smart text; Fixed
    ''' matches no case there, so the point stays where it is.
    ''' </summary>
    Private Enum enumSmartTextCursorMode As Integer
        Fixed
        [NewLine]
        Tabulated
        SmallSpace
        Paragraph
    End Enum


    ''' <summary>
    ''' Layout worked out on every paint; the draw code reads each region's rect for placement and
    ''' its points for the font size.
    ''' </summary>
    Public Structure structCalibratorInterfaceDimentions
        Dim size_width As Integer
        Dim size_height As Integer
        Dim region_activity As structCalibratorInterfaceDimentionsRegion
        Dim region_units As structCalibratorInterfaceDimentionsRegion
        Dim region_isotope As structCalibratorInterfaceDimentionsRegion
        Dim region_information As structCalibratorInterfaceDimentionsRegion
    End Structure
    ''' <summary>
    ''' points holds the pixel size chosen by gdrawScaleFont, not a typographic point size. textsize
    ''' is the measured size of the fitted text, or the rect size when the region had no room.
    ''' </summary>
    Public Structure structCalibratorInterfaceDimentionsRegion
        Dim rect As Rectangle
        Dim points As Integer
        Dim textsize As SizeF
        Dim internalmargin As Integer
    End Structure

#End Region

#Region " Property State variables "

    ''' <summary>
    ''' Owned by the control: disposed and replaced with a bitmap of the panel's size on every
    ''' paint.
    ''' </summary>
    Private state_bitmap As Bitmap
    ''' <summary>
    ''' Scratch font shared by all drawing; gdrawMakeDisplayFont disposes and replaces it, so any
    ''' text object holding it must be drawn before that method runs again.
    ''' </summary>
    Private state_font As Font
    ''' <summary>
    ''' Only the name and style of this font are used; a Nothing template falls back to Microsoft
    ''' Sans Serif.
    ''' </summary>
    Private state_fonttemplate As Font
    Private state_debug As Boolean

    ''' <summary>
    ''' Everything the display shows; the time fields are read only by gdrawTime and by the timer
    ''' tick.
    ''' </summary>
    Public Structure structCalibratorInterfaceContent
        Dim activity As String
        Dim units As String
        Dim isotope As String
        Dim calibrator As String
        Dim connection As String
        Dim notes As String

        Dim time_shown As String
        Dim time_realtime As String
        Dim time_value As DateTime
        Dim time_format As enumCalibratorInterfaceDateTimeFormat
    End Structure
    Public Structure structCalibratorInterfaceColours
        Dim fg_isotope As Color
        Dim fg_activity As Color
        Dim fg_units As Color
        Dim fg_time As Color
        Dim fg_calibrator As Color
        Dim fg_connection As Color
        Dim fg_notes As Color
    End Structure

    ''' <summary>
    ''' Becomes Custom when any single foreground colour is set, even if the colours still match a
    ''' preset.
    ''' </summary>
    Private state_lastscheme As enumCalibratorInterfaceColourScheme
    ''' <summary>
    ''' Rebuilt by gdrawCalculateDimentions at the start of each paint, so it always matches the
    ''' bitmap being drawn.
    ''' </summary>
    Private state_dimentions As structCalibratorInterfaceDimentions
    Private state_displaystyle As enumCalibratorInterfaceDisplayStyle
    Private state_colours As structCalibratorInterfaceColours
    Private state_content As structCalibratorInterfaceContent

    Private state_template_activity As String
    Private state_template_units As String

    ''' <summary>
    ''' Width of the units region against the activity region: the units get ratio/(1+ratio) of the
    ''' reading width, so 0.5 gives them one third and the activity two thirds.
    ''' </summary>
    Private state_ratio_units As Double

    Private state_ratio_isotope As Double
    Private state_ratio_information As Double

#End Region

#Region " Constants "

    Private Const DEFAULT_DISPLAYSTYLE As enumCalibratorInterfaceDisplayStyle = enumCalibratorInterfaceDisplayStyle.Squarish
    Private Const DEFAULT_DEBUG As Boolean = False

    Private Const DEFAULT_TIME_SHOW As Boolean = True
    Private Const DEFAULT_TIME_REALTIME As Boolean = True
    Private Const DEFAULT_TIME_VALUE As String = "1/1/2009"
    Private Const DEFAULT_TIME_FORMAT As enumCalibratorInterfaceDateTimeFormat = enumCalibratorInterfaceDateTimeFormat.HHMM


    Private Const DEFAULT_VALUE_ACTIVITY As String = "0.0"
    Private Const DEFAULT_VALUE_UNITS As String = "MBq"
    Private Const DEFAULT_VALUE_ISOTOPE As String = "Isotope"
    Private Const DEFAULT_VALUE_CALIBRATOR As String = "Calibrator"
    Private Const DEFAULT_VALUE_CONNECTION As String = "COMX"
    Private Const DEFAULT_VALUE_NOTES As String = "Notes"

    Private Const DEFAULT_COLOUR_SCHEME As enumCalibratorInterfaceColourScheme = enumCalibratorInterfaceColourScheme.Default
    Private Const DEFAULT_COLOUR_BG As String = "White"
    Private Const DEFAULT_COLOUR_ISOTOPE_FG As String = "Red"
    Private Const DEFAULT_COLOUR_ACTIVITY_FG As String = "Black"
    Private Const DEFAULT_COLOUR_UNITS_FG As String = "Green"
    Private Const DEFAULT_COLOUR_TIME_FG As String = "Blue"
    Private Const DEFAULT_COLOUR_CALIBRATOR_FG As String = "Magenta"
    Private Const DEFAULT_COLOUR_CONNECTION_FG As String = "Magenta"
    Private Const DEFAULT_COLOUR_NOTES_FG As String = "Magenta"

    Private Const DEFAULT_RATIO_UNITS As Double = 0.5

    Private Const DEFAULT_RATIO_ISOTOPE_LONG As Double = 0.3
    Private Const DEFAULT_RATIO_ISOTOPE_SQUARE As Double = 0.25

    Private Const DEFAULT_RATIO_INFORMATION_LONG As Double = 0.5
    Private Const DEFAULT_RATIO_INFORMATION_SQUARE As Double = 0.8

    ''' <summary>
    ''' The activity font is fitted to this six-character string, so a live reading such as 0.00 is
    ''' drawn at that same size rather than growing to fill the region.
    ''' </summary>
    Private Const DEFAULT_TEMPLATE_ACTIVITY As String = "999.99"
    Private Const DEFAULT_TEMPLATE_UNITS As String = "MBq"

    ''' <summary>
    ''' Every region keeps this many pixels clear on each side when its font is sized.
    ''' </summary>
    Private Const DEFAULT_INTERNALMARGIN As Integer = 4

#End Region

#Region " Property Attributes - Constants "

    Private Const PROPGROUP_GENERAL As String = "00 General"

    Private Const DESCRIPTION_DISPLAYSTYLE As String = "display style"
    Private Const DESCRIPTION_FONTTEMPLATE As String = "base font to use for calibrator interface. note size is not used!"

    Private Const DESCRIPTION_DEBUG As String = "show debug info"

    Private Const DESCRIPTION_TIME_SHOW As String = "show animated time in top right corner of box"
    Private Const DESCRIPTION_TIME_REALTIME As String = "time is realtime"
    Private Const DESCRIPTION_TIME_FORMAT As String = "format of displayed time/date"
    Private Const DESCRIPTION_TIME_VALUE As String = "fixed date/time to display"

    Private Const DESCRIPTION_VALUE_ACTIVITY As String = "current activity"
    Private Const DESCRIPTION_VALUE_UNITS As String = "current units"
    Private Const DESCRIPTION_VALUE_ISOTOPE As String = "current isotope"
    Private Const DESCRIPTION_VALUE_CALIBRATOR As String = "current calibrator"
    Private Const DESCRIPTION_VALUE_CONNECTION As String = "current connection"
    Private Const DESCRIPTION_VALUE_NOTES As String = "current notes"

    Private Const DESCRIPTION_COLOUR_SCHEME As String = "colour scheme"
    Private Const DESCRIPTION_COLOUR_BG As String = "background colour for calibrator interface"
    Private Const DESCRIPTION_COLOUR_ISOTOPE_FG As String = "isotope foreground colour"
    Private Const DESCRIPTION_COLOUR_ACTIVITY_FG As String = "activity foreground colour"
    Private Const DESCRIPTION_COLOUR_UNITS_FG As String = "units foreground colour"
    Private Const DESCRIPTION_COLOUR_TIME_FG As String = "time foreground colour"
    Private Const DESCRIPTION_COLOUR_CALIBRATOR_FG As String = "calibrator foreground colour"
    Private Const DESCRIPTION_COLOUR_CONNECTION_FG As String = "connection foreground colour"
    Private Const DESCRIPTION_COLOUR_NOTES_FG As String = "notes foreground colour"

    Private Const DESCRIPTION_RATIO_UNITS As String = "ratio of space between activity and units"
    Private Const DESCRIPTION_RATIO_ISOTOPE As String = "ratio of space between isotope and activity"
    Private Const DESCRIPTION_RATIO_INFORMATION As String = "ratio of space between isotope and information"

    Private Const DESCRIPTION_TEMPLATE_ACTIVITY As String = "template for calculating activity screen dimentions"
    Private Const DESCRIPTION_TEMPLATE_UNITS As String = "template for calculating units screen dimentions"

#End Region

#Region " Property Declarations "

    ''' <summary>
    ''' The setter overwrites RatioIsotope and RatioInformation with that style's defaults, so
    ''' custom ratios must be set after the style; RatioUnits is kept.
    ''' </summary>
    <System.ComponentModel.DefaultValue(enumCalibratorInterfaceDisplayStyle.Squarish)> _
    <System.ComponentModel.Description(DESCRIPTION_DISPLAYSTYLE)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    Property DisplayStyle() As enumCalibratorInterfaceDisplayStyle
        Get
            Return state_displaystyle
        End Get
        Set(ByVal value As enumCalibratorInterfaceDisplayStyle)
            state_displaystyle = value
            Select Case value
                Case enumCalibratorInterfaceDisplayStyle.Squarish
                    state_ratio_isotope = DEFAULT_RATIO_ISOTOPE_SQUARE
                    state_ratio_information = DEFAULT_RATIO_INFORMATION_SQUARE
                Case enumCalibratorInterfaceDisplayStyle.Longish
                    state_ratio_isotope = DEFAULT_RATIO_ISOTOPE_LONG
                    state_ratio_information = DEFAULT_RATIO_INFORMATION_LONG
            End Select
            Call ciRedraw()
        End Set
    End Property

    ''' <summary>
    ''' A new template takes effect at the next paint, where gdrawMakeDisplayFont copies its name
    ''' and style at each region's fitted pixel size.
    ''' </summary>
    <System.ComponentModel.Description(DESCRIPTION_FONTTEMPLATE)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    Property DisplayFont() As Font
        Get
            Return state_fonttemplate
        End Get
        Set(ByVal value As Font)
            state_fonttemplate = value
            Call ciRedraw()
        End Set
    End Property

    <System.ComponentModel.Description(DESCRIPTION_DEBUG)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_DEBUG)> _
    Property ShowDebug() As Boolean
        Get
            Return state_debug
        End Get
        Set(ByVal value As Boolean)
            state_debug = value
            Call ciRedraw()
        End Set
    End Property

    <System.ComponentModel.Description(DESCRIPTION_TIME_SHOW)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_TIME_SHOW)> _
    Property TimeShown() As Boolean
        Get
            Return state_content.time_shown
        End Get
        Set(ByVal value As Boolean)
            state_content.time_shown = value
            Call ciRedraw()
        End Set
    End Property
    ''' <summary>
    ''' While True, each Timer1 tick repaints so the clock advances; while False, gdrawTime shows
    ''' TimeValue instead.
    ''' </summary>
    <System.ComponentModel.Description(DESCRIPTION_TIME_REALTIME)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_TIME_REALTIME)> _
    Property TimeRealtime() As Boolean
        Get
            Return state_content.time_realtime
        End Get
        Set(ByVal value As Boolean)
            state_content.time_realtime = value
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_TIME_FORMAT)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_TIME_FORMAT)> _
    Property TimeFormat() As enumCalibratorInterfaceDateTimeFormat
        Get
            Return state_content.time_format
        End Get
        Set(ByVal value As enumCalibratorInterfaceDateTimeFormat)
            state_content.time_format = value
            Call ciRedraw()
        End Set
    End Property
    ''' <summary>
    ''' Shown only while TimeRealtime is False, formatted by gdrawTime according to TimeFormat.
    ''' </summary>
    <System.ComponentModel.Description(DESCRIPTION_TIME_VALUE)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(GetType(DateTime), DEFAULT_TIME_VALUE)> _
    Property TimeValue() As DateTime
        Get
            Return state_content.time_value
        End Get
        Set(ByVal value As DateTime)
            state_content.time_value = value
            Call ciRedraw()
        End Set
    End Property

    ''' <summary>
    ''' Setting a named scheme overwrites the background and all seven foreground colours; Custom
    ''' leaves them as they are.
    ''' </summary>
    <System.ComponentModel.Description(DESCRIPTION_COLOUR_BG)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(GetType(enumCalibratorInterfaceColourScheme), "Default")> _
    Property ColourScheme() As enumCalibratorInterfaceColourScheme
        Get
            Return state_lastscheme
        End Get
        Set(ByVal value As enumCalibratorInterfaceColourScheme)
            state_lastscheme = value
            Call ciApplyScheme(value)
        End Set
    End Property

    ''' <summary>
    ''' Each colour setter marks the scheme as Custom, so ColourScheme no longer reports a preset;
    ''' the other colours keep their current values.
    ''' </summary>
    <System.ComponentModel.Description(DESCRIPTION_COLOUR_ACTIVITY_FG)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(GetType(Color), DEFAULT_COLOUR_ACTIVITY_FG)> _
    Property ColourActivityFG() As Color
        Get
            Return state_colours.fg_activity
        End Get
        Set(ByVal value As Color)
            state_colours.fg_activity = value
            state_lastscheme = enumCalibratorInterfaceColourScheme.Custom
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_COLOUR_ISOTOPE_FG)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(GetType(Color), DEFAULT_COLOUR_ISOTOPE_FG)> _
    Property ColourIsotopeFG() As Color
        Get
            Return state_colours.fg_isotope
        End Get
        Set(ByVal value As Color)
            state_colours.fg_isotope = value
            state_lastscheme = enumCalibratorInterfaceColourScheme.Custom
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_COLOUR_UNITS_FG)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(GetType(Color), DEFAULT_COLOUR_UNITS_FG)> _
    Property ColourUnitsFG() As Color
        Get
            Return state_colours.fg_units
        End Get
        Set(ByVal value As Color)
            state_colours.fg_units = value
            state_lastscheme = enumCalibratorInterfaceColourScheme.Custom
            Call ciRedraw()
        End Set
    End Property

    <System.ComponentModel.Description(DESCRIPTION_COLOUR_TIME_FG)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(GetType(Color), DEFAULT_COLOUR_TIME_FG)> _
    Property ColourTimeFG() As Color
        Get
            Return state_colours.fg_time
        End Get
        Set(ByVal value As Color)
            state_colours.fg_time = value
            state_lastscheme = enumCalibratorInterfaceColourScheme.Custom
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_COLOUR_CALIBRATOR_FG)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(GetType(Color), DEFAULT_COLOUR_CALIBRATOR_FG)> _
    Property ColourCalibratorFG() As Color
        Get
            Return state_colours.fg_calibrator
        End Get
        Set(ByVal value As Color)
            state_colours.fg_calibrator = value
            state_lastscheme = enumCalibratorInterfaceColourScheme.Custom
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_COLOUR_CONNECTION_FG)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(GetType(Color), DEFAULT_COLOUR_CONNECTION_FG)> _
    Property ColourConnectionFG() As Color
        Get
            Return state_colours.fg_connection
        End Get
        Set(ByVal value As Color)
            state_colours.fg_connection = value
            state_lastscheme = enumCalibratorInterfaceColourScheme.Custom
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_COLOUR_NOTES_FG)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(GetType(Color), DEFAULT_COLOUR_NOTES_FG)> _
    Property ColourNotesFG() As Color
        Get
            Return state_colours.fg_notes
        End Get
        Set(ByVal value As Color)
            state_colours.fg_notes = value
            state_lastscheme = enumCalibratorInterfaceColourScheme.Custom
            Call ciRedraw()
        End Set
    End Property

    <System.ComponentModel.Description(DESCRIPTION_RATIO_UNITS)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_RATIO_UNITS)> _
    Property RatioUnits() As Double
        Get
            Return state_ratio_units
        End Get
        Set(ByVal value As Double)
            state_ratio_units = value
            Call ciRedraw()
        End Set
    End Property

    ''' <summary>
    ''' The DisplayStyle setter overwrites this value. In Squarish it is a share of the top
    ''' section's height; in Longish it is a share of the control's width.
    ''' </summary>
    <System.ComponentModel.Description(DESCRIPTION_RATIO_ISOTOPE)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_RATIO_ISOTOPE_SQUARE)> _
    Property RatioIsotope() As Double
        Get
            Return state_ratio_isotope
        End Get
        Set(ByVal value As Double)
            state_ratio_isotope = value
            Call ciRedraw()
        End Set
    End Property
    ''' <summary>
    ''' Share of the height given to the top section, with the information strip taking the rest:
    ''' 0.8 of 200 pixels leaves the strip 40 pixels.
    ''' </summary>
    <System.ComponentModel.Description(DESCRIPTION_RATIO_INFORMATION)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_RATIO_INFORMATION_SQUARE)> _
    Property RatioInformation() As Double
        Get
            Return state_ratio_information
        End Get
        Set(ByVal value As Double)
            state_ratio_information = value
            Call ciRedraw()
        End Set
    End Property


    <System.ComponentModel.Description(DESCRIPTION_TEMPLATE_ACTIVITY)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_TEMPLATE_ACTIVITY)> _
    Property TemplateActivity() As String
        Get
            Return state_template_activity
        End Get
        Set(ByVal value As String)
            state_template_activity = value
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_TEMPLATE_UNITS)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_TEMPLATE_UNITS)> _
    Property TemplateUnits() As String
        Get
            Return state_template_units
        End Get
        Set(ByVal value As String)
            state_template_units = value
            Call ciRedraw()
        End Set
    End Property

    ''' <summary>
    ''' ciUpdateActivity and ciClearValues write the same field, so the property reports whatever
    ''' was set last through either path.
    ''' </summary>
    <System.ComponentModel.Description(DESCRIPTION_VALUE_ACTIVITY)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_VALUE_ACTIVITY)> _
    Property ValueActivity() As String
        Get
            Return state_content.activity
        End Get
        Set(ByVal value As String)
            state_content.activity = value
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_VALUE_UNITS)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_VALUE_UNITS)> _
    Property ValueUnits() As String
        Get
            Return state_content.units
        End Get
        Set(ByVal value As String)
            state_content.units = value
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_VALUE_ISOTOPE)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_VALUE_ISOTOPE)> _
    Property ValueIsotope() As String
        Get
            Return state_content.isotope
        End Get
        Set(ByVal value As String)
            state_content.isotope = value
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_VALUE_CALIBRATOR)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_VALUE_CALIBRATOR)> _
    Property ValueCalibrator() As String
        Get
            Return state_content.calibrator
        End Get
        Set(ByVal value As String)
            state_content.calibrator = value
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_VALUE_CONNECTION)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_VALUE_CONNECTION)> _
    Property ValueConnection() As String
        Get
            Return state_content.connection
        End Get
        Set(ByVal value As String)
            state_content.connection = value
            Call ciRedraw()
        End Set
    End Property
    <System.ComponentModel.Description(DESCRIPTION_VALUE_NOTES)> _
    <System.ComponentModel.Category(PROPGROUP_GENERAL)> _
    <System.ComponentModel.DefaultValue(DEFAULT_VALUE_NOTES)> _
    Property ValueNotes() As String
        Get
            Return state_content.notes
        End Get
        Set(ByVal value As String)
            state_content.notes = value
            Call ciRedraw()
        End Set
    End Property

    Partial Private Structure structTextObject
        ''' <summary>
        ''' state_origin is where NewLine and Paragraph send X back to; state_sp is the current
        ''' start point that SmartCursor moves.
        ''' </summary>
        Dim state_origin As Point
        Dim state_sp As Point
        Dim state_text As String
        Dim state_stringformat As StringFormat
        Dim state_font As Font
        Dim state_rotation As Single
        Dim state_color_FG As Color
        Dim state_color_BG As Color
        Dim state_color_BG_alpha As Byte
        Dim state_width As Integer
        Dim state_rect As Rectangle

        Dim state_smartcursormode As enumSmartTextCursorMode
        Dim state_tabsize As Integer

        ''' <summary>
        ''' Every constructor passes Init a transparent background with alpha 255, except the last,
        ''' which accepts another background; rotation and width are 0 unless given.
        ''' </summary>
        Sub New(ByVal sp As Point, ByVal fg As Color, ByVal the_font As Font)
            Call Init(sp, "", StringAlignment.Near, 0, fg, Color.Transparent, 255, the_font, 0)
        End Sub
        Sub New(ByVal sp As Point, ByVal fg As Color, ByVal width As Integer, ByVal the_font As Font)
            Call Init(sp, "", StringAlignment.Near, 0, fg, Color.Transparent, 255, the_font, width)
        End Sub
        Sub New(ByVal sp As Point, ByVal text As String, ByVal alignment As StringAlignment, ByVal fg As Color, ByVal the_font As Font)
            Call Init(sp, text, alignment, 0, fg, Color.Transparent, 255, the_font, 0)
        End Sub
        Sub New(ByVal sp As Point, ByVal text As String, ByVal alignment As StringAlignment, ByVal rotation As Single, ByVal fg As Color, ByVal the_font As Font)
            Call Init(sp, text, alignment, rotation, fg, Color.Transparent, 255, the_font, 0)
        End Sub
        Sub New(ByVal sp As Point, ByVal text As String, ByVal alignment As StringAlignment, ByVal rotation As Single, ByVal fg As Color, ByVal bg As Color, ByVal bg_alpha As Byte, ByVal the_font As Font)
            Call Init(sp, text, alignment, rotation, fg, bg, bg_alpha, the_font, 0)
        End Sub


        ''' <summary>
        ''' Stores the background and picks black or white text for contrast from the packed colour
        ''' below. The alpha is kept for the background fill in gdrawGraphText.
        ''' </summary>
        Sub ForegroundAuto(ByVal bg As Color, ByVal bg_alpha As Byte)
            Me.state_color_BG = bg
            Me.state_color_BG_alpha = bg_alpha
            Dim colnumber As Integer
            colnumber = state_color_BG.R * &H10000
            colnumber = colnumber + state_color_BG.G * &H100
            colnumber = colnumber + state_color_BG.B
            ' The background's RGB is packed into one 24-bit number (R*65536 + G*256 + B) and
            ' compared with 2^23, so the red byte decides almost alone. Red of 129 or more gives
            ' black text, and red of 127 or less gives white. For example, LightSteelBlue
            ' (176,196,222) packs to 11584734, above 8388608, so the text is black. The Gallavik
            ' background (0,64,64) packs to 16448, so the text is white.
            If colnumber > (2 ^ 23) Then
                Me.state_color_FG = Color.Black
            Else
                Me.state_color_FG = Color.White
            End If
        End Sub
        ''' <summary>
        ''' Resetting the background to Transparent makes gdrawGraphText skip the fill and draw only
        ''' the text.
        ''' </summary>
        Sub ForegroundSet(ByVal fg As Color)
            Me.state_color_FG = fg
            Me.state_color_BG_alpha = 255
            Me.state_color_BG = Color.Transparent
        End Sub

        Sub SmartCursor()
            Select Case state_smartcursormode
                Case enumSmartTextCursorMode.NewLine
                    state_sp.X = state_origin.X
                    state_sp.Y = state_sp.Y + state_font.Height
                Case enumSmartTextCursorMode.Paragraph
                    state_sp.X = state_origin.X
                    ' Paragraph adds one and a half font heights: a font 20 pixels high moves Y
                    ' down 30.
                    state_sp.Y = state_sp.Y + state_font.Height * (1 + 1 / 2)
                Case enumSmartTextCursorMode.SmallSpace
                    ' SmallSpace and Tabulated keep the line and move only X, by the stored
                    ' rectangle's width or by state_tabsize.
                    state_sp.X = state_sp.X + state_rect.Width
                Case enumSmartTextCursorMode.Tabulated
                    state_sp.X = state_sp.X + state_tabsize
            End Select
        End Sub

    End Structure
#End Region

#Region " Class Functions "

    ' initialisation -----------------------------------------------------------
    Sub New()

        ' Defaults are written straight into the fields rather than through the properties, so no
        ' redraw is requested per field; ciApplyScheme at the end requests one.
        Me.InitializeComponent()

        ' dimentions
        Me.state_displaystyle = DEFAULT_DISPLAYSTYLE
        Me.state_debug = DEFAULT_DEBUG

        ' ratios
        Me.state_ratio_information = DEFAULT_RATIO_INFORMATION_SQUARE
        Me.state_ratio_isotope = DEFAULT_RATIO_ISOTOPE_SQUARE
        Me.state_ratio_units = DEFAULT_RATIO_UNITS

        ' templates
        Me.state_template_activity = DEFAULT_TEMPLATE_ACTIVITY
        Me.state_template_units = DEFAULT_TEMPLATE_UNITS

        ' content 
        Me.state_content.activity = DEFAULT_VALUE_ACTIVITY
        Me.state_content.units = DEFAULT_VALUE_UNITS
        Me.state_content.isotope = DEFAULT_VALUE_ISOTOPE
        Me.state_content.calibrator = DEFAULT_VALUE_CALIBRATOR
        Me.state_content.connection = DEFAULT_VALUE_CONNECTION
        Me.state_content.notes = DEFAULT_VALUE_NOTES

        Me.state_content.time_shown = DEFAULT_TIME_SHOW
        Me.state_content.time_value = #1/1/2009#
        Me.state_content.time_realtime = DEFAULT_TIME_REALTIME
        Me.state_content.time_format = DEFAULT_TIME_FORMAT

        ' colours
        Me.state_lastscheme = DEFAULT_COLOUR_SCHEME
        ' Sets BackColor and every foreground colour, then requests the first repaint.
        Call ciApplyScheme(DEFAULT_COLOUR_SCHEME)

        ' start the timer
        Me.Timer1.Start()

    End Sub

    ' events -------------------------------------------------------------------
    Private Sub fieldPanelDB_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fieldPanelDB.Paint

        ' The bitmap is rebuilt at the panel's current size on every paint, so a resize needs only
        ' an invalidate.
        Call Me.gdrawCalibratorInterface(fieldPanelDB.Width, fieldPanelDB.Height)
        ' A disabled control hands the bitmap to
        ' moduleGraphicBox.GraphicBoxDrawImageUnscaledGrayscale instead of drawing it directly.
        If Me.Enabled = False Then
            moduleGraphicBox.GraphicBoxDrawImageUnscaledGrayscale(e.Graphics, state_bitmap)
        Else
            e.Graphics.DrawImageUnscaled(state_bitmap, 0, 0)
        End If

    End Sub
    Private Sub fieldPanelDB_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles fieldPanelDB.Resize

        Call ciRedraw()

    End Sub

    ' property accessors -------------------------------------------------------
    Sub ciRedraw()
        ' Only invalidates the panel, and the bitmap is rebuilt later in the Paint handler.
        ' Several property changes in a row therefore lead to a single repaint.
        Call Me.fieldPanelDB.Invalidate()
    End Sub
    ''' <summary>
    ''' Default reads named colours from the DEFAULT_COLOUR constants through Color.FromName;
    ''' Gallavik uses one teal for every item on a dark background.
    ''' </summary>
    Private Sub ciApplyScheme(ByVal scheme As enumCalibratorInterfaceColourScheme)
        Select Case scheme
            Case enumCalibratorInterfaceColourScheme.Default
                Me.BackColor = Color.FromName(DEFAULT_COLOUR_BG)
                Me.state_colours.fg_activity = Color.FromName(DEFAULT_COLOUR_ACTIVITY_FG)
                Me.state_colours.fg_units = Color.FromName(DEFAULT_COLOUR_UNITS_FG)
                Me.state_colours.fg_isotope = Color.FromName(DEFAULT_COLOUR_ISOTOPE_FG)
                Me.state_colours.fg_time = Color.FromName(DEFAULT_COLOUR_TIME_FG)
                Me.state_colours.fg_calibrator = Color.FromName(DEFAULT_COLOUR_CALIBRATOR_FG)
                Me.state_colours.fg_connection = Color.FromName(DEFAULT_COLOUR_CONNECTION_FG)
                Me.state_colours.fg_notes = Color.FromName(DEFAULT_COLOUR_NOTES_FG)
            Case enumCalibratorInterfaceColourScheme.Fidelis
                Me.BackColor = Color.LightSteelBlue
                Me.state_colours.fg_activity = Color.White
                Me.state_colours.fg_units = Color.White
                Me.state_colours.fg_isotope = Color.Yellow
                Me.state_colours.fg_time = Color.Blue
                Me.state_colours.fg_calibrator = Color.DarkGreen
                Me.state_colours.fg_connection = Color.DarkGreen
                Me.state_colours.fg_notes = Color.DarkGreen
            Case enumCalibratorInterfaceColourScheme.Gallavik
                Me.BackColor = Color.FromArgb(0, 64, 64)
                Me.state_colours.fg_activity = Color.Teal
                Me.state_colours.fg_units = Color.Teal
                Me.state_colours.fg_isotope = Color.Teal
                Me.state_colours.fg_time = Color.Teal
                Me.state_colours.fg_calibrator = Color.Teal
                Me.state_colours.fg_connection = Color.Teal
                Me.state_colours.fg_notes = Color.Teal
        End Select
        Call ciRedraw()
    End Sub

    ' functions ----------------------------------------------------------------
    Sub ciClearValues()

        ' Units return to the units template rather than to DEFAULT_VALUE_UNITS. Connection shows
        ' Disconnected while the other text fields are emptied.
        Me.state_content.activity = DEFAULT_VALUE_ACTIVITY
        Me.state_content.units = Me.state_template_units
        Me.state_content.isotope = ""
        Me.state_content.calibrator = ""
        Me.state_content.connection = "Disconnected"
        Me.state_content.notes = ""
        Call Me.ciRedraw()

    End Sub
    Sub ciUpdateActivity(ByVal activity As Double, ByVal units As String, ByVal isotope As String)

        ' Always two decimals, in the current culture's format: 3.5 becomes 3.50 and 0 becomes
        ' 0.00.
        Me.state_content.activity = activity.ToString("0.00")
        Me.state_content.units = units
        Me.state_content.isotope = isotope
        Call Me.ciRedraw()

    End Sub
    ''' <summary>
    ''' Overload for free text in the activity place; units and isotope are emptied so no stale
    ''' reading remains beside it.
    ''' </summary>
    Sub ciUpdateActivity(ByVal s As String)

        Me.state_content.activity = s
        Me.state_content.units = ""
        Me.state_content.isotope = ""
        Call Me.ciRedraw()

    End Sub
    Sub ciUpdateInformation(ByVal calibrator As String, ByVal connection As String)

        Me.state_content.calibrator = calibrator
        Me.state_content.connection = connection
        Call Me.ciRedraw()

    End Sub
    Sub ciUpdateNotes(ByVal notes As String)

        Me.state_content.notes = notes
        Call Me.ciRedraw()

    End Sub

#End Region

#Region " Graphics functions "

    ' declarations -------------------------------------------------------------
    Private Sub gdrawMakeDisplayFont(ByVal fontsize As Integer)

        ' The template's own size is ignored. fontsize is taken as pixels, which is the unit
        ' gdrawScaleFont compares against region heights.
        If state_font IsNot Nothing Then state_font.Dispose()
        state_font = Nothing
        If Me.state_fonttemplate IsNot Nothing Then
            state_font = New Font(Me.state_fonttemplate.Name, fontsize, state_fonttemplate.Style, GraphicsUnit.Pixel)
        Else
            state_font = New Font("Microsoft Sans Serif", fontsize, FontStyle.Regular, GraphicsUnit.Pixel)
        End If

    End Sub
    ''' <summary>
    ''' Shrinks the font one pixel at a time from the region's full height until the text fits
    ''' inside the margins, storing the result ByRef in the region. Example: a 300x40 region with
    ''' margin 4 and divisor 1 starts at size 40 and stops at the first size whose text measures at
    ''' most 292 wide and 32 high.
    ''' </summary>
    Private Sub gdrawScaleFont(ByVal g As Graphics, ByVal text As String, ByRef region As structCalibratorInterfaceDimentionsRegion, ByVal height_divisor As Double)

        Dim width As Integer = region.rect.Width
        Dim height As Integer = region.rect.Height
        Dim fontsize As Integer = height
        width = width - (region.internalmargin * 2)
        height = height - (region.internalmargin * 2)
        ' Assigning the Double quotient back to the Integer rounds it. The divisor is the number
        ' of information lines, so each line gets an equal share: 92 / 2 gives 46.
        height = height / height_divisor

        If width > 0 And height > 0 Then
            Call Me.gdrawMakeDisplayFont(fontsize)
            Dim sz As SizeF = g.MeasureString(text, state_font)
            ' The loop stops at size 2 even if the text still overflows, so points is never below
            ' 2 in this branch.
            Do While ((sz.Width > width) Or (sz.Height > height)) And fontsize > 2
                fontsize = fontsize - 1
                Call Me.gdrawMakeDisplayFont(fontsize)
                sz = g.MeasureString(text, state_font)
            Loop
            region.textsize = sz
            region.points = fontsize
        Else
            ' When the margins leave no room, the region gets size 1 and its text size is just the
            ' rectangle's size.
            region.textsize = region.rect.Size
            region.points = 1
        End If

    End Sub
    ''' <summary>
    ''' RatioInformation is the share of the height above the information. Squarish puts the
    ''' isotope (RatioIsotope of that height) over the activity and units; Longish puts it to their
    ''' left (RatioIsotope of the width). RatioUnits is the units' width against the activity's.
    ''' </summary>
    Private Sub gdrawCalculateDimentions(ByVal g As Graphics, ByVal width As Integer, ByVal height As Integer)

        ' Worked example, Squarish at 300x200 with the defaults: top_height is 160 and the isotope
        ' strip is 300x40 at the top. The reading below is 300x120, with units 100 wide and
        ' activity 200 wide, and information takes the bottom 300x40.
        Dim top_height As Integer = CInt(height * state_ratio_information)
        Dim isotope As Rectangle
        Dim reading As Rectangle
        Dim lines() As String
        If state_displaystyle = enumCalibratorInterfaceDisplayStyle.Squarish Then
            isotope = New Rectangle(0, 0, width, CInt(top_height * state_ratio_isotope))
            reading = New Rectangle(0, isotope.Bottom, width, top_height - isotope.Height)
            ' These line lists must match what gdrawCalibratorInterface draws in each style, since
            ' the longest line and the line count size the information font.
            lines = New String() {state_content.calibrator & " (" & state_content.connection & ")", state_content.notes}
        Else
            ' Longish at 300x200 with ratios 0.3 and 0.5: top_height is 100 and the isotope is
            ' 90x100 on the left. The reading is 210 wide, split into 70 for units and 140 for
            ' activity, and information takes the bottom 300x100.
            isotope = New Rectangle(0, 0, CInt(width * state_ratio_isotope), top_height)
            reading = New Rectangle(isotope.Right, 0, width - isotope.Width, top_height)
            lines = New String() {state_content.calibrator, state_content.connection, state_content.notes}
        End If
        ' CInt rounds the units width, and the activity takes the remainder, so the two widths
        ' always add up to the reading width.
        Dim units_width As Integer = CInt(reading.Width * state_ratio_units / (1 + state_ratio_units))

        With state_dimentions
            .size_width = width
            .size_height = height
            .region_isotope.rect = isotope
            .region_activity.rect = New Rectangle(reading.Left, reading.Top, reading.Width - units_width, reading.Height)
            .region_units.rect = New Rectangle(.region_activity.rect.Right, reading.Top, units_width, reading.Height)
            .region_information.rect = New Rectangle(0, top_height, width, height - top_height)
            .region_isotope.internalmargin = DEFAULT_INTERNALMARGIN
            .region_activity.internalmargin = DEFAULT_INTERNALMARGIN
            .region_units.internalmargin = DEFAULT_INTERNALMARGIN
            .region_information.internalmargin = DEFAULT_INTERNALMARGIN
        End With

        ' The templates, not the live values, size the activity, units and isotope, so their
        ' fonts stay steady. The information font fits its longest line, one line per share of
        ' the height.
        Dim longest As String = ""
        For Each line As String In lines
            ' The longest line is chosen by character count, not by measured width; on a tie the
            ' first line is kept.
            If Len(line) > Len(longest) Then longest = line
        Next
        Call Me.gdrawScaleFont(g, state_template_activity, state_dimentions.region_activity, 1)
        Call Me.gdrawScaleFont(g, state_template_units, state_dimentions.region_units, 1)
        Call Me.gdrawScaleFont(g, DEFAULT_VALUE_ISOTOPE, state_dimentions.region_isotope, 1)
        Call Me.gdrawScaleFont(g, longest, state_dimentions.region_information, lines.Length)

    End Sub
    ''' <summary>
    ''' Draws nothing unless TimeShown is set. In both styles the time uses the information region's
    ''' font size, and lasttextrect lets gdrawGraphText skip the time when it would overlap that
    ''' rectangle.
    ''' </summary>
    Private Sub gdrawTime(ByVal g As Graphics, ByVal lasttextrect As Rectangle, ByVal sp As Point, ByVal align As StringAlignment)

        Dim dt As DateTime
        Dim txt As String = ""
        If state_content.time_shown = True Then

            ' get a reference to the time
            If state_content.time_realtime = True Then
                dt = Now
            Else
                dt = state_content.time_value
            End If

            ' format the description
            Select Case state_content.time_format
                Case enumCalibratorInterfaceDateTimeFormat.HHMM
                    txt = dt.ToString("HH:mm")
                Case enumCalibratorInterfaceDateTimeFormat.HHMMSS
                    txt = dt.ToString("HH:mm:ss")
                Case enumCalibratorInterfaceDateTimeFormat.DDMMYYYY_HHMMSS
                    txt = dt.ToString("dd/MM/yyyy HH:mm:ss")
                Case enumCalibratorInterfaceDateTimeFormat.DDMMYYYY_HHMMSS_TZ
                    ' zz adds the local UTC offset in hours, such as +01, and the slash in these
                    ' formats is the current culture's date separator.
                    txt = dt.ToString("dd/MM/yyyy HH:mm:ss zz")
            End Select

            ' get the font
            Call Me.gdrawMakeDisplayFont(state_dimentions.region_information.points)

            ' draw
            Dim timetext As New structTextObject(sp, txt, align, state_colours.fg_time, state_font)
            Call Me.gdrawGraphText(g, timetext, lasttextrect)

        End If

    End Sub

    ' main drawing routine -----------------------------------------------------
    Private Sub gdrawCalibratorInterface(ByVal width As Integer, ByVal height As Integer)

        ' new blank image; the last one is released first
        If state_bitmap IsNot Nothing Then state_bitmap.Dispose()
        ' Disposing before replacing keeps only one bitmap alive; the Paint handler draws the new
        ' one right after this routine returns.
        state_bitmap = Nothing

        ' create the new image
        state_bitmap = New Bitmap(width, height)
        ' This Graphics serves both the measuring in gdrawCalculateDimentions and the drawing
        ' below, and is disposed at the end of the routine.
        Dim g As Graphics = Graphics.FromImage(state_bitmap)

        ' work out dimentions
        Call Me.gdrawCalculateDimentions(g, width, height)

        ' clear
        If Me.BackColor <> Color.Transparent Then
            ' With a Transparent BackColor the bitmap is not cleared and keeps its initial pixels.
            g.Clear(Me.BackColor)
        End If

        ' draw debugging lines
        If state_debug = True Then
            ' Debug mode outlines the four layout regions in magenta before any text is drawn over
            ' them.
            g.DrawRectangle(Pens.Magenta, state_dimentions.region_activity.rect)
            g.DrawRectangle(Pens.Magenta, state_dimentions.region_units.rect)
            g.DrawRectangle(Pens.Magenta, state_dimentions.region_isotope.rect)
            g.DrawRectangle(Pens.Magenta, state_dimentions.region_information.rect)
        End If

        ' declarations for text drawing
        Dim lasttextrect As Rectangle
        Dim smarttext As structTextObject


        ' activity ???
        Call Me.gdrawMakeDisplayFont(state_dimentions.region_activity.points)
        ' The activity and units anchor on the shared edge between their two regions: the activity
        ' at its region's top-right with Far alignment, the units at its region's top-left with
        ' Near.
        smarttext = New structTextObject(New Point(state_dimentions.region_activity.rect.Right, state_dimentions.region_activity.rect.Top), state_content.activity, StringAlignment.Far, state_colours.fg_activity, state_font)
        Call Me.gdrawGraphText(g, smarttext)

        ' units ???
        Call Me.gdrawMakeDisplayFont(state_dimentions.region_units.points)
        smarttext = New structTextObject(state_dimentions.region_units.rect.Location, state_content.units, StringAlignment.Near, state_colours.fg_units, state_font)
        Call Me.gdrawGraphText(g, smarttext)

        ' isotope ???
        Call Me.gdrawMakeDisplayFont(state_dimentions.region_isotope.points)
        smarttext = New structTextObject(state_dimentions.region_isotope.rect.Location, state_content.isotope, StringAlignment.Near, state_colours.fg_isotope, state_font)
        ' The isotope's bounding rectangle is kept so that the Squarish clock, drawn in the same
        ' strip, is skipped if it would overlap the isotope name.
        lasttextrect = Me.gdrawGraphText(g, smarttext, New Rectangle(0, 0, 0, 0))
        If state_displaystyle = enumCalibratorInterfaceDisplayStyle.Squarish Then
            Call Me.gdrawTime(g, lasttextrect, New Point(state_dimentions.region_isotope.rect.Right, state_dimentions.region_isotope.rect.Top), StringAlignment.Far)
        End If

        'information ???
        Select Case state_displaystyle
            ' Squarish draws two lines, first the calibrator with its connection in brackets and
            ' then the notes, each moved down one line by the smart cursor.
            Case enumCalibratorInterfaceDisplayStyle.Squarish

                ' calculate region inside rectangle
                Dim rect_inside As Rectangle = state_dimentions.region_information.rect
                rect_inside.Inflate(-state_dimentions.region_information.internalmargin, -state_dimentions.region_information.internalmargin)

                ' get the font
                Call Me.gdrawMakeDisplayFont(state_dimentions.region_information.points)

                ' smart text for drawing information
                smarttext = New structTextObject(rect_inside.Location, "", StringAlignment.Near, state_colours.fg_calibrator, state_font)

                ' notes and calibrator and connection information
                Call Me.gdrawGraphSmartText(g, smarttext, state_content.calibrator & " (" & state_content.connection & ")")
                Call Me.gdrawGraphSmartText(g, smarttext, state_content.notes)

            ' Longish draws three lines in the information strip and puts the clock at the
            ' activity region's top-left corner, with no overlap test against the reading.
            Case enumCalibratorInterfaceDisplayStyle.Longish

                ' calculate region inside rectangle
                Dim rect_inside As Rectangle = state_dimentions.region_information.rect
                rect_inside.Inflate(-state_dimentions.region_information.internalmargin, -state_dimentions.region_information.internalmargin)

                ' get the font
                Call Me.gdrawMakeDisplayFont(state_dimentions.region_information.points)

                ' smart text for drawing information
                smarttext = New structTextObject(rect_inside.Location, "", StringAlignment.Near, state_colours.fg_calibrator, state_font)

                ' notes and calibrator and connection information
                Call Me.gdrawGraphSmartText(g, smarttext, state_content.calibrator)
                Call Me.gdrawGraphSmartText(g, smarttext, state_content.connection)
                Call Me.gdrawGraphSmartText(g, smarttext, state_content.notes)

                ' calculate region inside rectangle
                rect_inside = state_dimentions.region_activity.rect
                rect_inside.Inflate(-state_dimentions.region_information.internalmargin, -state_dimentions.region_information.internalmargin)

                ' time
                Call Me.gdrawTime(g, New Rectangle(0, 0, 0, 0), New Point(rect_inside.Left, rect_inside.Top), StringAlignment.Near)

        End Select

        ' Releases the Graphics built on state_bitmap; the bitmap itself stays alive for the Paint
        ' handler.
        g.Dispose()

    End Sub
    ''' <summary>
    ''' The overloads fill in cursor mode NewLine and tab size 20 unless given; passing a tab size
    ''' alone selects Tabulated.
    ''' </summary>
    Private Sub gdrawGraphSmartText(ByRef g As Graphics, ByRef tobj As structTextObject, ByVal text As String)
        Call Me.gdrawGraphSmartText(g, tobj, text, enumSmartTextCursorMode.NewLine, 20)
    End Sub
    Private Sub gdrawGraphSmartText(ByRef g As Graphics, ByRef tobj As structTextObject, ByVal text As String, ByVal tabsize As Integer)
        Call Me.gdrawGraphSmartText(g, tobj, text, enumSmartTextCursorMode.Tabulated, tabsize)
    End Sub
    Private Sub gdrawGraphSmartText(ByRef g As Graphics, ByRef tobj As structTextObject, ByVal text As String, ByVal scmode As enumSmartTextCursorMode)
        Call Me.gdrawGraphSmartText(g, tobj, text, scmode, 20)
    End Sub
    ''' <summary>
    ''' tobj is ByRef so the cursor advance made by SmartCursor carries over to the next call, while
    ''' the drawing itself works on a copy.
    ''' </summary>
    Private Sub gdrawGraphSmartText(ByRef g As Graphics, ByRef tobj As structTextObject, ByVal text As String, ByVal scmode As enumSmartTextCursorMode, ByVal tabsize As Integer)

        ' set data
        tobj.state_text = text
        tobj.state_smartcursormode = scmode
        tobj.state_tabsize = tabsize

        ' draw text
        Call Me.gdrawGraphText(g, tobj, New Rectangle(0, 0, 0, 0))

        ' correct state
        tobj.SmartCursor()

    End Sub
    ''' <summary>
    ''' Draws without any overlap test.
    ''' </summary>
    Private Sub gdrawGraphText(ByRef g As Graphics, ByVal tobj As structTextObject)
        Call Me.gdrawGraphText(g, tobj, New Rectangle(0, 0, 0, 0))
    End Sub
    ''' <summary>
    ''' tobj arrives ByVal, so the rectangle worked out here reaches the caller only through the
    ''' return value. When last_rect is non-empty and intersects the text's rectangle, nothing is
    ''' drawn and last_rect is returned instead.
    ''' </summary>
    Private Function gdrawGraphText(ByRef g As Graphics, ByVal tobj As structTextObject, ByVal last_rect As Rectangle) As Rectangle

        Dim active As Boolean = True

        ' setup the graphics
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        ' calculate text size and position
        Call tobj.CalculateBoundingRectangle(g)

        ' debugging
        If Me.state_debug Then
            g.DrawRectangle(Pens.Red, tobj.state_rect)
        End If

        ' overlap ???
        If last_rect.IsEmpty = False Then
            ' Debug mode outlines each text rectangle in red, and again in cyan when it collides
            ' with last_rect and is skipped.
            If tobj.state_rect.IntersectsWith(last_rect) Then

                ' debugging
                If Me.state_debug Then
                    g.DrawRectangle(Pens.Cyan, tobj.state_rect)
                End If

                ' disable and set parameter
                active = False
                tobj.state_rect = last_rect

            End If
        End If

        ' draw the text background
        If active Then
            If tobj.state_color_BG <> Color.Transparent Then
                ' The fill takes its alpha from state_color_BG_alpha rather than from the colour
                ' itself, so alpha 128 over any background colour fills half transparent.
                Using bg As New SolidBrush(Drawing.Color.FromArgb(tobj.state_color_BG_alpha, tobj.state_color_BG.R, tobj.state_color_BG.G, tobj.state_color_BG.B))
                    g.FillRectangle(bg, tobj.state_rect)
                End Using
            End If
        End If

        ' draw the text
        If active Then
            If tobj.state_rotation = 0 Then

                ' no rotation
                Using fg As New SolidBrush(tobj.state_color_FG)
                    g.DrawString(tobj.state_text, tobj.state_font, fg, tobj.state_sp, tobj.state_stringformat)
                End Using

            Else

                ' rotation
                g.TranslateTransform(tobj.state_sp.X, tobj.state_sp.Y)
                ' The transform is applied, the text is drawn at the new origin, and the transform
                ' is then undone in reverse order, leaving g unchanged for the next item.
                g.RotateTransform(-tobj.state_rotation, System.Drawing.Drawing2D.MatrixOrder.Prepend)
                Using fg As New SolidBrush(tobj.state_color_FG)
                    g.DrawString(tobj.state_text, tobj.state_font, fg, New Point(0, 0), tobj.state_stringformat)
                End Using
                g.RotateTransform(tobj.state_rotation, System.Drawing.Drawing2D.MatrixOrder.Prepend)
                g.TranslateTransform(-tobj.state_sp.X, -tobj.state_sp.Y)

            End If
        End If

        Return tobj.state_rect

    End Function

    ''' <summary>
    ''' Repaints only for a real-time clock; a fixed TimeValue has nothing to advance.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If state_content.time_realtime = True Then
            Call Me.ciRedraw()
        End If
    End Sub

#End Region

End Class
