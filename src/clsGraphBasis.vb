Public Enum enumGraphLineStyle
    Solid
    Dots
    Dashes
End Enum
Public Enum enumGraphMarkerType
    Pixel
    Square
    Cross
    Diamond
End Enum
Public Enum enumGraphLineFormat
    PointsOnly
    LinesOnly
    LinesAndPoints
    CurvesOnly
    CurvesAndPoints
End Enum
''' <summary>
''' None is 0, so an unset label position reads as None.
''' </summary>
Public Enum enumGraphLabelPosition
    None
    PrimaryAxis
    SecondaryAxis
    InsideLeftAbove
    InsideLeftBelow
    InsideRightAbove
    InsideRightBelow
End Enum
Public Enum enumGraphLocation
    BottomLeft
    BottomMiddle
    BottomRight
    MiddleLeft
    MiddleCentre
    MiddleRight
    TopLeft
    TopMiddle
    TopRight
End Enum
Public Enum enumGraphDimention
    dX
    dY
    dZ
End Enum
Public Enum enumGraphDimentionType
    Time
    ''' <summary>
    ''' Brackets are needed because Double is a keyword; the member is still used as
    ''' enumGraphDimentionType.Double.
    ''' </summary>
    [Double]
End Enum
''' <summary>
''' Values are set explicitly and leave gaps: 2 and 3 belong to no member, so an integer cast to
''' this type may name no graph type.
''' </summary>
Public Enum enumGraphType
    Column = 0
    Line = 1
    MCA = 4
    Scatter = 5
End Enum
Public Enum enumGraphMouseRegion
    NowhereImportant
    GraphArea
    Legend
End Enum
Public Enum enumGraphPanel
    Main
    FDist
End Enum
''' <summary>
''' Unset colour fields hold Color.Empty, not black.
''' </summary>
Public Structure structEventLogColour
    Dim fg As Drawing.Color
    Dim bg As Drawing.Color
End Structure
''' <summary>
''' NotSorted is 0, the value of an unset field.
''' </summary>
Public Enum enumGraphDPSortExpression
    NotSorted
    ValueX_ComponentValue
    ValueX_ComponentDatestamp
    ValueY_ComponentValue
    ValueY_ComponentDatestamp
    ValueZ_ComponentValue
    ValueZ_ComponentDatestamp
End Enum
Public Structure structGraphAxisSettings
    Dim autorange_minmax As Boolean
    Dim autorange_origin As Boolean
    Dim gutter_pc As Double
    Dim logscale As Boolean
    Dim ticks_minmax_screen As structMinMaxInteger
    Dim ticks_minmax_seed As structMinMaxInteger
    Dim agedcolors As Boolean
End Structure
Public Structure structGraph2DAxisSettings
    Dim xaxis_settings As structGraphAxisSettings
    Dim yaxis_settings As structGraphAxisSettings
End Structure
Public Structure structGraphVisualSettingsLine
    Dim colour_label As Drawing.Color           ' label text color
    Dim colour_line As Drawing.Color            ' line colour
    Dim label_positionX As enumGraphLabelPosition
    ' specifies whether to add axis label, on which axis, fixed coordinates, or begin series label vertically at value
    Dim label_positionY As enumGraphLabelPosition
    Dim line_style As enumGraphLineStyle        ' style codes solid, dotted, dashes
    Dim line_format As enumGraphLineFormat      ' line format
    Dim line_width As Single                    ' line width
    Dim line_markertype As enumGraphMarkerType
    Dim line_markersize As Integer              ' marker size
End Structure
''' <summary>
''' Assignment copies the nested axis and line settings by value, so changing them in a copy leaves
''' the source unchanged.
''' </summary>
Public Structure structGraphVisualSettings
    Dim style_general_usecleartype As Boolean
    ' general ClearType on / off for 1st version of framework
    Dim axis_settings As structGraph2DAxisSettings
    Dim show_statistics As Boolean          ' show statistics - print under graph
    Dim show_userlabels As Boolean          ' show user labels as text streams
    ' ColourModel visual settings - should be independant to avoid "fop" by casting across deep hierarchies.
    ' should be set by panel
    Dim colour_graph_scheme As enumGraphColourScheme
    ' main text in titles
    Dim colour_graph_titlemain_FG As Drawing.Color
    ' colour used when drawing legend items
    Dim colour_graph_legend_FG As Drawing.Color
    ' all text for axis titles, going down to axis labels
    Dim colour_graph_axistitle_FG As Drawing.Color
    ' surround colour, for reporting statistics...
    Dim colour_graph_surround_BK As Drawing.Color
    ' background of plot area - inside axes, expect very bright...
    Dim colour_graph_plotarea_BK As Drawing.Color
    ' for display of passband in multiple colours
    Dim colour_graph_passband_BK As Drawing.Color
    Dim colour_graph_label_BK As Drawing.Color
    ''' <summary>
    ''' Byte limits this to 0 to 255, the range of an alpha channel in Drawing.Color.
    ''' </summary>
    Dim colour_graph_label_BKalpha As Byte
    ' for display of |FFT(Y)|
    Dim graph_linestyle_fdist As structGraphVisualSettingsLine
    ' grid line style...
    Dim graph_linestyle_gridline As structGraphVisualSettingsLine
    Dim graph_linestyle_axisline As structGraphVisualSettingsLine
    Dim graph_linestyle_axistick As structGraphVisualSettingsLine
    Dim graph_linestyle_ylabel As structGraphVisualSettingsLine
    Dim graph_linestyle_yerrorbar As structGraphVisualSettingsLine
    Dim series_defaultvisualsettings As structGraphDataSeriesVisualSettings
End Structure
''' <summary>
''' A closed range of whole numbers, for example a span of screen pixels or a count of ticks. Both
''' ends are included; min is expected not to exceed max.
''' </summary>
Public Structure structMinMaxInteger
    Dim min As Integer
    Dim max As Integer
End Structure
''' <summary>
''' The colour set of one data series. Lines, markers and the legend use colour_main; the bar
''' colours serve column graphs; colour_datalabel writes the series' user labels.
''' </summary>
Public Structure structGraphDataSeriesColour
    Dim colour_main As Drawing.Color
    Dim colour_bar_edgetrim As Drawing.Color
    Dim colour_bar_fringe As Drawing.Color
    Dim colour_datalabel As Drawing.Color
    ''' <summary>
    ''' Fills the whole set from one colour. The fringe is the colour moved blend (0..1) of the way
    ''' toward the plot background and the edge trim twice as far, so on a light background both
    ''' are lighter shades of it; the data label is the colour halfway to black. alpha (0..255)
    ''' replaces the alpha of all but the data label, which stays opaque.
    ''' </summary>
    Sub BuildBarSet(ByVal colour As Drawing.Color, ByVal background As Drawing.Color, ByVal alpha As Byte, ByVal blend As Double)
        Dim c As New classColour(background, colour)
        colour_main = Drawing.Color.FromArgb(alpha, colour)
        colour_bar_fringe = Drawing.Color.FromArgb(alpha, c.toolBlend(colour, background, blend))
        colour_bar_edgetrim = Drawing.Color.FromArgb(alpha, c.toolBlend(colour, background, blend * 2))
        colour_datalabel = c.toolBlend(colour, Drawing.Color.Black, 0.5)
    End Sub
End Structure
''' <summary>
''' How one data series is drawn. Assignment copies the nested line and colour settings by value.
''' </summary>
Public Structure structGraphDataSeriesVisualSettings
    ''' <summary>
    ''' The type is recorded with the series; every type is drawn as series_linevisualsettings say.
    ''' </summary>
    Dim series_graphtype As enumGraphType
    Dim series_linevisualsettings As structGraphVisualSettingsLine
    Dim series_color As structGraphDataSeriesColour
    Dim series_yerrorbars As Boolean            ' Y error bars shown
    Dim series_yerrorbar_pc As Double           ' Y error bar size, percent of the value
    ''' <summary>
    ''' Turns the Y error bars off and keeps pc (percent of the value) as their size, should they
    ''' be turned on again.
    ''' </summary>
    Sub ErrorBarsOff(ByVal pc As Double)
        series_yerrorbars = False
        series_yerrorbar_pc = pc
    End Sub
End Structure
