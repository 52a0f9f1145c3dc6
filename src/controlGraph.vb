''' <summary>
''' The Chart tab's graph: data series of values against time, drawn as lines inside a plot area
''' with a title, an autoranged Y axis carrying the unit, a time X axis and a legend. Like
''' controlCalibratorInterface, the whole picture is rebuilt from the current state on each paint,
''' and drawn in grayscale while the control is disabled.
''' </summary>
Public Class controlGraph
    Inherits System.Windows.Forms.UserControl

#Region " Types "

    Private Structure structGraphDataPoint
        Dim value As Double
        Dim datestamp As DateTime
        Dim label As String
    End Structure

    ''' <summary>
    ''' One data series. state_points is kept in time order, oldest first, and never holds more
    ''' than state_capacity points; only the newest state_window of them are plotted.
    ''' </summary>
    Private Class classGraphDataSeries
        Public state_name As String
        Public state_title As String
        Public state_window As Integer
        Public state_capacity As Integer
        Public state_settings As structGraphDataSeriesVisualSettings
        Public state_visible As Boolean
        Public state_legend As Boolean
        Public state_points As New List(Of structGraphDataPoint)
    End Class

    ''' <summary>
    ''' The title and unit of one axis. Values are shown as (value x unit_factor + unit_offset),
    ''' rescaled from unit_prefix_base to the display prefix.
    ''' </summary>
    Private Structure structGraphAxisText
        Dim title As String
        Dim dimentiontype As enumGraphDimentionType
        Dim range_min As Double
        Dim range_max As Double
        Dim unit_prefix_base As enumUnitPrefix
        Dim unit_prefix_display As enumUnitPrefix
        Dim unit_scale_min As enumUnitPrefix
        Dim unit_scale_max As enumUnitPrefix
        Dim unit_factor As Double
        Dim unit_offset As Double
        Dim unit_postfix As String
    End Structure

#End Region

#Region " Property State variables "

    Private state_bitmap As Bitmap
    Private state_settings As structGraphVisualSettings
    Private state_xaxis As structGraphAxisText
    Private state_yaxis As structGraphAxisText
    Private state_title As String
    Private state_margin As Padding

    ' data series
    Private state_series As New List(Of classGraphDataSeries)
    Private state_activeseries As Integer
    Private state_minpoints As Integer

    ' switches for parts this control does not build, kept so they read back as set
    Private state_debug_allow As Boolean
    Private state_debug_show As Boolean
    Private state_fdist_enabled As Boolean
    Private state_legend_autohide As Boolean
    Private state_passband_enabled As Boolean
    Private state_passband_min As Double
    Private state_passband_max As Double
    Private state_show_infopanel As Boolean
    Private state_show_toolbar As Boolean
    Private state_show_toolbar_atstart As Boolean

#End Region

#Region " Property Attributes - Constants "

    Private Const PROPGROUP_COLOURS As String = "00 Colours"
    Private Const PROPGROUP_DATASERIES As String = "01 Data Series Defaults"
    Private Const PROPGROUP_GRAPH As String = "02 Graph"
    Private Const PROPGROUP_XAXIS As String = "03 X Axis"
    Private Const PROPGROUP_YAXIS As String = "04 Y Axis"

#End Region

#Region " Property Declarations "

    ''' <summary>
    ''' The scheme is recorded only; the colours are the Colour properties, each set on its own.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property Colour_Scheme() As enumGraphColourScheme
        Get
            Return state_settings.colour_graph_scheme
        End Get
        Set(ByVal value As enumGraphColourScheme)
            state_settings.colour_graph_scheme = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourAxisLines() As Color
        Get
            Return state_settings.graph_linestyle_axisline.colour_line
        End Get
        Set(ByVal value As Color)
            state_settings.graph_linestyle_axisline.colour_line = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourAxisTicks() As Color
        Get
            Return state_settings.graph_linestyle_axistick.colour_line
        End Get
        Set(ByVal value As Color)
            state_settings.graph_linestyle_axistick.colour_line = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' The background around the plot area, under the title, legend and axis labels.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourControlBackColor() As Color
        Get
            Return state_settings.colour_graph_surround_BK
        End Get
        Set(ByVal value As Color)
            state_settings.colour_graph_surround_BK = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourGridLines() As Color
        Get
            Return state_settings.graph_linestyle_gridline.colour_line
        End Get
        Set(ByVal value As Color)
            state_settings.graph_linestyle_gridline.colour_line = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourPassZone() As Color
        Get
            Return state_settings.colour_graph_passband_BK
        End Get
        Set(ByVal value As Color)
            state_settings.colour_graph_passband_BK = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourPlotAreaBackColor() As Color
        Get
            Return state_settings.colour_graph_plotarea_BK
        End Get
        Set(ByVal value As Color)
            state_settings.colour_graph_plotarea_BK = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' The colour of the tick labels.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourTextAxisLabelForeColor() As Color
        Get
            Return state_settings.graph_linestyle_axistick.colour_label
        End Get
        Set(ByVal value As Color)
            state_settings.graph_linestyle_axistick.colour_label = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourTextAxisTitleForeColor() As Color
        Get
            Return state_settings.colour_graph_axistitle_FG
        End Get
        Set(ByVal value As Color)
            state_settings.colour_graph_axistitle_FG = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' The box behind user labels, filled at ColourTextGraphLabelBackgroundAlpha; an alpha of 0 fills
    ''' nothing.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourTextGraphLabelBackground() As Color
        Get
            Return state_settings.colour_graph_label_BK
        End Get
        Set(ByVal value As Color)
            state_settings.colour_graph_label_BK = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourTextGraphLabelBackgroundAlpha() As Byte
        Get
            Return state_settings.colour_graph_label_BKalpha
        End Get
        Set(ByVal value As Byte)
            state_settings.colour_graph_label_BKalpha = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourTextGraphLegendForeColor() As Color
        Get
            Return state_settings.colour_graph_legend_FG
        End Get
        Set(ByVal value As Color)
            state_settings.colour_graph_legend_FG = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourTextGraphTitleForeColor() As Color
        Get
            Return state_settings.colour_graph_titlemain_FG
        End Get
        Set(ByVal value As Color)
            state_settings.colour_graph_titlemain_FG = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' Recorded only, like ColourPassZone and the ColourYLabel colours: this control draws no error
    ''' bars, passband or Y labels.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourYErrorBarLineColor() As Color
        Get
            Return state_settings.graph_linestyle_yerrorbar.colour_line
        End Get
        Set(ByVal value As Color)
            state_settings.graph_linestyle_yerrorbar.colour_line = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourYLabelLabelColor() As Color
        Get
            Return state_settings.graph_linestyle_ylabel.colour_label
        End Get
        Set(ByVal value As Color)
            state_settings.graph_linestyle_ylabel.colour_label = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_COLOURS)> _
    Property ColourYLabelLineColor() As Color
        Get
            Return state_settings.graph_linestyle_ylabel.colour_line
        End Get
        Set(ByVal value As Color)
            state_settings.graph_linestyle_ylabel.colour_line = value
        End Set
    End Property
    ''' <summary>
    ''' The DataSeries_ properties are the default series settings that
    ''' gdataGetDefaultDataSeriesVisualSettings returns. Changing them leaves series already added as
    ''' they are.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_Colour() As Color
        Get
            Return state_settings.series_defaultvisualsettings.series_color.colour_main
        End Get
        Set(ByVal value As Color)
            state_settings.series_defaultvisualsettings.series_color.colour_main = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_ColourBarEdgeTrim() As Color
        Get
            Return state_settings.series_defaultvisualsettings.series_color.colour_bar_edgetrim
        End Get
        Set(ByVal value As Color)
            state_settings.series_defaultvisualsettings.series_color.colour_bar_edgetrim = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_ColourBarFringe() As Color
        Get
            Return state_settings.series_defaultvisualsettings.series_color.colour_bar_fringe
        End Get
        Set(ByVal value As Color)
            state_settings.series_defaultvisualsettings.series_color.colour_bar_fringe = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_ColourDataLabel() As Color
        Get
            Return state_settings.series_defaultvisualsettings.series_color.colour_datalabel
        End Get
        Set(ByVal value As Color)
            state_settings.series_defaultvisualsettings.series_color.colour_datalabel = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_LineFormat() As enumGraphLineFormat
        Get
            Return state_settings.series_defaultvisualsettings.series_linevisualsettings.line_format
        End Get
        Set(ByVal value As enumGraphLineFormat)
            state_settings.series_defaultvisualsettings.series_linevisualsettings.line_format = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_LineMarkerSize() As Integer
        Get
            Return state_settings.series_defaultvisualsettings.series_linevisualsettings.line_markersize
        End Get
        Set(ByVal value As Integer)
            state_settings.series_defaultvisualsettings.series_linevisualsettings.line_markersize = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_LineMarkerType() As enumGraphMarkerType
        Get
            Return state_settings.series_defaultvisualsettings.series_linevisualsettings.line_markertype
        End Get
        Set(ByVal value As enumGraphMarkerType)
            state_settings.series_defaultvisualsettings.series_linevisualsettings.line_markertype = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_LineStyle() As enumGraphLineStyle
        Get
            Return state_settings.series_defaultvisualsettings.series_linevisualsettings.line_style
        End Get
        Set(ByVal value As enumGraphLineStyle)
            state_settings.series_defaultvisualsettings.series_linevisualsettings.line_style = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_LineWidth() As Single
        Get
            Return state_settings.series_defaultvisualsettings.series_linevisualsettings.line_width
        End Get
        Set(ByVal value As Single)
            state_settings.series_defaultvisualsettings.series_linevisualsettings.line_width = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_Type() As enumGraphType
        Get
            Return state_settings.series_defaultvisualsettings.series_graphtype
        End Get
        Set(ByVal value As enumGraphType)
            state_settings.series_defaultvisualsettings.series_graphtype = value
        End Set
    End Property
    ''' <summary>
    ''' Recorded with each series; error bars are not drawn.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_YAxisErrorBarPC() As Double
        Get
            Return state_settings.series_defaultvisualsettings.series_yerrorbar_pc
        End Get
        Set(ByVal value As Double)
            state_settings.series_defaultvisualsettings.series_yerrorbar_pc = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_DATASERIES)> _
    Property DataSeries_YAxisErrorBars() As Boolean
        Get
            Return state_settings.series_defaultvisualsettings.series_yerrorbars
        End Get
        Set(ByVal value As Boolean)
            state_settings.series_defaultvisualsettings.series_yerrorbars = value
        End Set
    End Property
    ''' <summary>
    ''' Recorded only, like GraphDebugShow: no debug information is drawn.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphDebugAllow() As Boolean
        Get
            Return state_debug_allow
        End Get
        Set(ByVal value As Boolean)
            state_debug_allow = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphDebugShow() As Boolean
        Get
            Return state_debug_show
        End Get
        Set(ByVal value As Boolean)
            state_debug_show = value
        End Set
    End Property
    ''' <summary>
    ''' The margins are the pixels between the control's edges and the plot area. The title, legend and
    ''' Y axis title sit in the top margin, the Y tick labels in the left and the time labels and X axis
    ''' title in the bottom.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphDimentionMarginBottom() As Integer
        Get
            Return state_margin.Bottom
        End Get
        Set(ByVal value As Integer)
            state_margin.Bottom = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphDimentionMarginLeft() As Integer
        Get
            Return state_margin.Left
        End Get
        Set(ByVal value As Integer)
            state_margin.Left = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphDimentionMarginRight() As Integer
        Get
            Return state_margin.Right
        End Get
        Set(ByVal value As Integer)
            state_margin.Right = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphDimentionMarginTop() As Integer
        Get
            Return state_margin.Top
        End Get
        Set(ByVal value As Integer)
            state_margin.Top = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' Recorded only: there is no distribution panel.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphEnableFDistAnalysis() As Boolean
        Get
            Return state_fdist_enabled
        End Get
        Set(ByVal value As Boolean)
            state_fdist_enabled = value
        End Set
    End Property
    ''' <summary>
    ''' Recorded only: the legend is always shown.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphLegendAutohide() As Boolean
        Get
            Return state_legend_autohide
        End Get
        Set(ByVal value As Boolean)
            state_legend_autohide = value
        End Set
    End Property
    ''' <summary>
    ''' Recorded only, with GraphPassbandMin and GraphPassbandMax: no passband is drawn.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphPassbandEnabled() As Boolean
        Get
            Return state_passband_enabled
        End Get
        Set(ByVal value As Boolean)
            state_passband_enabled = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphPassbandMax() As Double
        Get
            Return state_passband_max
        End Get
        Set(ByVal value As Double)
            state_passband_max = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphPassbandMin() As Double
        Get
            Return state_passband_min
        End Get
        Set(ByVal value As Double)
            state_passband_min = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphRenderUsingCleartype() As Boolean
        Get
            Return state_settings.style_general_usecleartype
        End Get
        Set(ByVal value As Boolean)
            state_settings.style_general_usecleartype = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' Recorded only, like GraphShowStatisticsPanel, GraphShowToolbar and GraphShowToolbarAtStart: this
    ''' control has no panels or toolbar.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphShowInfoPanel() As Boolean
        Get
            Return state_show_infopanel
        End Get
        Set(ByVal value As Boolean)
            state_show_infopanel = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphShowStatisticsPanel() As Boolean
        Get
            Return state_settings.show_statistics
        End Get
        Set(ByVal value As Boolean)
            state_settings.show_statistics = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphShowToolbar() As Boolean
        Get
            Return state_show_toolbar
        End Get
        Set(ByVal value As Boolean)
            state_show_toolbar = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphShowToolbarAtStart() As Boolean
        Get
            Return state_show_toolbar_atstart
        End Get
        Set(ByVal value As Boolean)
            state_show_toolbar_atstart = value
        End Set
    End Property
    ''' <summary>
    ''' When set, the label given with each value is written beside its point; empty labels write
    ''' nothing.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphShowUserLabels() As Boolean
        Get
            Return state_settings.show_userlabels
        End Get
        Set(ByVal value As Boolean)
            state_settings.show_userlabels = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_GRAPH)> _
    Property GraphTitle() As String
        Get
            Return state_title
        End Get
        Set(ByVal value As String)
            state_title = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' Recorded only: points are drawn in their series colour whatever their age.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisAgedColours() As Boolean
        Get
            Return state_settings.axis_settings.xaxis_settings.agedcolors
        End Get
        Set(ByVal value As Boolean)
            state_settings.axis_settings.xaxis_settings.agedcolors = value
        End Set
    End Property
    ''' <summary>
    ''' When set, the axis spans the plotted points widened by the gutter (and to zero when ShowOrigin
    ''' is set). Otherwise it spans exactly the plotted points' times.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisAutorange() As Boolean
        Get
            Return state_settings.axis_settings.xaxis_settings.autorange_minmax
        End Get
        Set(ByVal value As Boolean)
            state_settings.axis_settings.xaxis_settings.autorange_minmax = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' The axis has AutoScaleTickSeedMin ticks when the plot area is AutoScaleGraphHeightMin pixels or
    ''' less along it, AutoScaleTickSeedMax ticks from AutoScaleGraphHeightMax pixels, and a share in
    ''' between.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisAutoScaleGraphHeightMax() As Integer
        Get
            Return state_settings.axis_settings.xaxis_settings.ticks_minmax_screen.max
        End Get
        Set(ByVal value As Integer)
            state_settings.axis_settings.xaxis_settings.ticks_minmax_screen.max = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisAutoScaleGraphHeightMin() As Integer
        Get
            Return state_settings.axis_settings.xaxis_settings.ticks_minmax_screen.min
        End Get
        Set(ByVal value As Integer)
            state_settings.axis_settings.xaxis_settings.ticks_minmax_screen.min = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisAutoScaleTickSeedMax() As Integer
        Get
            Return state_settings.axis_settings.xaxis_settings.ticks_minmax_seed.max
        End Get
        Set(ByVal value As Integer)
            state_settings.axis_settings.xaxis_settings.ticks_minmax_seed.max = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisAutoScaleTickSeedMin() As Integer
        Get
            Return state_settings.axis_settings.xaxis_settings.ticks_minmax_seed.min
        End Get
        Set(ByVal value As Integer)
            state_settings.axis_settings.xaxis_settings.ticks_minmax_seed.min = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' Recorded only: the X axis is always drawn as time.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisDimentionType() As enumGraphDimentionType
        Get
            Return state_xaxis.dimentiontype
        End Get
        Set(ByVal value As enumGraphDimentionType)
            state_xaxis.dimentiontype = value
        End Set
    End Property
    ''' <summary>
    ''' Percent of the span added beyond each end when autoranged.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisGutter() As Double
        Get
            Return state_settings.axis_settings.xaxis_settings.gutter_pc
        End Get
        Set(ByVal value As Double)
            state_settings.axis_settings.xaxis_settings.gutter_pc = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' Recorded only: the axes are linear.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisLogScale() As Boolean
        Get
            Return state_settings.axis_settings.xaxis_settings.logscale
        End Get
        Set(ByVal value As Boolean)
            state_settings.axis_settings.xaxis_settings.logscale = value
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisShowOrigin() As Boolean
        Get
            Return state_settings.axis_settings.xaxis_settings.autorange_origin
        End Get
        Set(ByVal value As Boolean)
            state_settings.axis_settings.xaxis_settings.autorange_origin = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisTitle() As String
        Get
            Return state_xaxis.title
        End Get
        Set(ByVal value As String)
            state_xaxis.title = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' The prefix of the values as they are appended, for example kilo for values in kBq. Setting it
    ''' also makes it the display prefix.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisUnitBasePrefix() As enumUnitPrefix
        Get
            Return state_xaxis.unit_prefix_base
        End Get
        Set(ByVal value As enumUnitPrefix)
            state_xaxis.unit_prefix_base = value
            state_xaxis.unit_prefix_display = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' The prefix the axis shows, held between UnitScaleMin and UnitScaleMax; values are rescaled from
    ''' the base prefix to it.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisUnitDisplayPrefix() As enumUnitPrefix
        Get
            Return state_xaxis.unit_prefix_display
        End Get
        Set(ByVal value As enumUnitPrefix)
            state_xaxis.unit_prefix_display = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' Values are shown as value x UnitFactor + UnitOffset, in the base prefix, before rescaling to the
    ''' display prefix.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisUnitFactor() As Double
        Get
            Return state_xaxis.unit_factor
        End Get
        Set(ByVal value As Double)
            state_xaxis.unit_factor = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisUnitOffset() As Double
        Get
            Return state_xaxis.unit_offset
        End Get
        Set(ByVal value As Double)
            state_xaxis.unit_offset = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' The unit after the prefix in the axis title, for example Bq.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisUnitPostfix() As String
        Get
            Return state_xaxis.unit_postfix
        End Get
        Set(ByVal value As String)
            state_xaxis.unit_postfix = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisUnitScaleMax() As enumUnitPrefix
        Get
            Return state_xaxis.unit_scale_max
        End Get
        Set(ByVal value As enumUnitPrefix)
            state_xaxis.unit_scale_max = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_XAXIS)> _
    Property GraphXAxisUnitScaleMin() As enumUnitPrefix
        Get
            Return state_xaxis.unit_scale_min
        End Get
        Set(ByVal value As enumUnitPrefix)
            state_xaxis.unit_scale_min = value
            Call gdrawRedraw()
        End Set
    End Property
    ''' <summary>
    ''' When set, the axis spans the plotted points widened by the gutter (and to zero when ShowOrigin
    ''' is set). Otherwise it spans GraphYAxisMin to GraphYAxisMax.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisAutorange() As Boolean
        Get
            Return state_settings.axis_settings.yaxis_settings.autorange_minmax
        End Get
        Set(ByVal value As Boolean)
            state_settings.axis_settings.yaxis_settings.autorange_minmax = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisAutoScaleGraphHeightMax() As Integer
        Get
            Return state_settings.axis_settings.yaxis_settings.ticks_minmax_screen.max
        End Get
        Set(ByVal value As Integer)
            state_settings.axis_settings.yaxis_settings.ticks_minmax_screen.max = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisAutoScaleGraphHeightMin() As Integer
        Get
            Return state_settings.axis_settings.yaxis_settings.ticks_minmax_screen.min
        End Get
        Set(ByVal value As Integer)
            state_settings.axis_settings.yaxis_settings.ticks_minmax_screen.min = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisAutoScaleTickSeedMax() As Integer
        Get
            Return state_settings.axis_settings.yaxis_settings.ticks_minmax_seed.max
        End Get
        Set(ByVal value As Integer)
            state_settings.axis_settings.yaxis_settings.ticks_minmax_seed.max = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisAutoScaleTickSeedMin() As Integer
        Get
            Return state_settings.axis_settings.yaxis_settings.ticks_minmax_seed.min
        End Get
        Set(ByVal value As Integer)
            state_settings.axis_settings.yaxis_settings.ticks_minmax_seed.min = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisGutter() As Double
        Get
            Return state_settings.axis_settings.yaxis_settings.gutter_pc
        End Get
        Set(ByVal value As Double)
            state_settings.axis_settings.yaxis_settings.gutter_pc = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisLogScale() As Boolean
        Get
            Return state_settings.axis_settings.yaxis_settings.logscale
        End Get
        Set(ByVal value As Boolean)
            state_settings.axis_settings.yaxis_settings.logscale = value
        End Set
    End Property
    ''' <summary>
    ''' The span of the Y axis, in the units of the values, when GraphYAxisAutorange is off.
    ''' </summary>
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisMax() As Double
        Get
            Return state_yaxis.range_max
        End Get
        Set(ByVal value As Double)
            state_yaxis.range_max = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisMin() As Double
        Get
            Return state_yaxis.range_min
        End Get
        Set(ByVal value As Double)
            state_yaxis.range_min = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisShowOrigin() As Boolean
        Get
            Return state_settings.axis_settings.yaxis_settings.autorange_origin
        End Get
        Set(ByVal value As Boolean)
            state_settings.axis_settings.yaxis_settings.autorange_origin = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisTitle() As String
        Get
            Return state_yaxis.title
        End Get
        Set(ByVal value As String)
            state_yaxis.title = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisUnitBasePrefix() As enumUnitPrefix
        Get
            Return state_yaxis.unit_prefix_base
        End Get
        Set(ByVal value As enumUnitPrefix)
            state_yaxis.unit_prefix_base = value
            state_yaxis.unit_prefix_display = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisUnitDisplayPrefix() As enumUnitPrefix
        Get
            Return state_yaxis.unit_prefix_display
        End Get
        Set(ByVal value As enumUnitPrefix)
            state_yaxis.unit_prefix_display = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisUnitFactor() As Double
        Get
            Return state_yaxis.unit_factor
        End Get
        Set(ByVal value As Double)
            state_yaxis.unit_factor = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisUnitOffset() As Double
        Get
            Return state_yaxis.unit_offset
        End Get
        Set(ByVal value As Double)
            state_yaxis.unit_offset = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisUnitPostfix() As String
        Get
            Return state_yaxis.unit_postfix
        End Get
        Set(ByVal value As String)
            state_yaxis.unit_postfix = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisUnitScaleMax() As enumUnitPrefix
        Get
            Return state_yaxis.unit_scale_max
        End Get
        Set(ByVal value As enumUnitPrefix)
            state_yaxis.unit_scale_max = value
            Call gdrawRedraw()
        End Set
    End Property
    <System.ComponentModel.Category(PROPGROUP_YAXIS)> _
    Property GraphYAxisUnitScaleMin() As enumUnitPrefix
        Get
            Return state_yaxis.unit_scale_min
        End Get
        Set(ByVal value As enumUnitPrefix)
            state_yaxis.unit_scale_min = value
            Call gdrawRedraw()
        End Set
    End Property

#End Region

#Region " Class Functions "

    ' initialisation -----------------------------------------------------------
    Sub New()

        ' The bitmap covers the whole control, so the background is never erased first, and
        ' double buffering keeps the repaint from flickering.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)

        ' Defaults give a plain, usable chart; the designer overwrites them.
        Me.state_margin = New Padding(50, 42, 10, 30)
        Me.state_title = ""
        Me.state_minpoints = 1
        Me.state_settings.colour_graph_surround_BK = Color.White
        Me.state_settings.colour_graph_plotarea_BK = Color.White
        Me.state_settings.colour_graph_titlemain_FG = Color.Black
        Me.state_settings.colour_graph_axistitle_FG = Color.Black
        Me.state_settings.colour_graph_legend_FG = Color.Black
        Me.state_settings.graph_linestyle_axisline.colour_line = Color.Black
        Me.state_settings.graph_linestyle_axistick.colour_line = Color.Black
        Me.state_settings.graph_linestyle_axistick.colour_label = Color.Black
        Me.state_settings.graph_linestyle_gridline.colour_line = Color.LightGray
        With Me.state_settings.series_defaultvisualsettings
            .series_graphtype = enumGraphType.Line
            .series_linevisualsettings.line_format = enumGraphLineFormat.LinesOnly
            .series_linevisualsettings.line_width = 1
            .series_color.BuildBarSet(Color.Blue, Color.White, 255, 0.2)
        End With
        Me.state_xaxis = gdataDefaultAxis("Time", Me.state_settings.axis_settings.xaxis_settings)
        Me.state_yaxis = gdataDefaultAxis("", Me.state_settings.axis_settings.yaxis_settings)
        Me.state_settings.axis_settings.yaxis_settings.autorange_minmax = True
        Me.state_settings.axis_settings.yaxis_settings.autorange_origin = True

    End Sub
    Private Function gdataDefaultAxis(ByVal title As String, ByRef settings As structGraphAxisSettings) As structGraphAxisText

        Dim axis As structGraphAxisText
        axis.title = title
        axis.unit_postfix = ""
        axis.unit_factor = 1
        axis.unit_prefix_base = enumUnitPrefix.unitary
        axis.unit_prefix_display = enumUnitPrefix.unitary
        axis.unit_scale_min = enumUnitPrefix.yocto
        axis.unit_scale_max = enumUnitPrefix.yotta
        settings.gutter_pc = 2.5
        settings.ticks_minmax_screen.min = 120
        settings.ticks_minmax_screen.max = 300
        settings.ticks_minmax_seed.min = 5
        settings.ticks_minmax_seed.max = 11
        Return axis

    End Function

    ' events -------------------------------------------------------------------
    Private Sub controlGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        ' A control sized to nothing has nothing to draw, and a bitmap cannot be that small.
        If Me.Width < 1 Or Me.Height < 1 Then Exit Sub
        Call Me.gdrawGraph(Me.Width, Me.Height)
        If Me.Enabled = False Then
            ' As in controlCalibratorInterface, a disabled graph is the same picture in grayscale.
            moduleGraphicBox.GraphicBoxDrawImageUnscaledGrayscale(e.Graphics, state_bitmap)
        Else
            e.Graphics.DrawImageUnscaled(state_bitmap, 0, 0)
        End If

    End Sub
    Private Sub controlGraph_SizeOrEnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize, MyBase.EnabledChanged

        Call gdrawRedraw()

    End Sub

    ' property accessors -------------------------------------------------------
    Private Sub gdrawRedraw()
        ' Setters only invalidate; the picture is built in the Paint handler.
        Call Me.Invalidate()
    End Sub

    ' data series --------------------------------------------------------------

    ''' <summary>
    ''' Returns a copy of the default series settings (the DataSeries_ properties), to adjust and
    ''' pass to gdataAddSeries.
    ''' </summary>
    Function gdataGetDefaultDataSeriesVisualSettings() As structGraphDataSeriesVisualSettings
        Return state_settings.series_defaultvisualsettings
    End Function

    ''' <summary>
    ''' Adds an empty data series and returns its index, counted from 0 in the order added.
    ''' name: a short name for the series. title: the text the legend shows for it.
    ''' window: how many of its newest points are plotted, so the X axis spans their times.
    ''' capacity: how many of its newest points it keeps; older ones are dropped.
    ''' settings: how it is drawn (start from gdataGetDefaultDataSeriesVisualSettings).
    ''' visible: whether it is plotted at all. legend: whether the legend lists it.
    ''' </summary>
    Function gdataAddSeries(ByVal name As String, ByVal title As String, ByVal window As Integer, ByVal capacity As Integer, ByVal settings As structGraphDataSeriesVisualSettings, ByVal visible As Boolean, ByVal legend As Boolean) As Integer

        Dim ds As New classGraphDataSeries
        ds.state_name = name
        ds.state_title = title
        ds.state_window = window
        ds.state_capacity = capacity
        ds.state_settings = settings
        ds.state_visible = visible
        ds.state_legend = legend
        state_series.Add(ds)
        Call gdrawRedraw()
        Return state_series.Count - 1

    End Function

    ''' <summary>
    ''' Makes series index the active one, which is drawn over the others. Returns False, changing
    ''' nothing, when there is no such series.
    ''' </summary>
    Function dsTryActivate(ByVal index As Integer) As Boolean

        If index < 0 Or index >= state_series.Count Then Return False
        state_activeseries = index
        Call gdrawRedraw()
        Return True

    End Function

    ''' <summary>
    ''' Sets how many of the newest points every series plots (window, so the X axis spans that
    ''' many readings), and the fewest points a series must have to be plotted at all (minpoints;
    ''' 2, as formMain passes, waits for the first line segment).
    ''' </summary>
    Sub gdataUpdateHistogramWindow(ByVal window As Integer, ByVal minpoints As Integer)

        For Each ds As classGraphDataSeries In state_series
            ds.state_window = window
        Next
        state_minpoints = minpoints
        Call gdrawRedraw()

    End Sub

    ''' <summary>
    ''' Sets the title the legend shows for series index.
    ''' </summary>
    Sub gdataSetSeriesTitleFull(ByVal index As Integer, ByVal title As String)

        state_series(index).state_title = title
        Call gdrawRedraw()

    End Sub

    ''' <summary>
    ''' Adds a point to series index: value in the Y axis's base unit (GraphYAxisUnitBasePrefix
    ''' and GraphYAxisUnitPostfix), datestamp its time on the X axis, label a user label written
    ''' beside it when GraphShowUserLabels is set ("" for none). The point is placed in time order;
    ''' past the series' capacity the oldest point is dropped.
    ''' </summary>
    Sub gdataAppendNewValue(ByVal index As Integer, ByVal value As Double, ByVal datestamp As DateTime, ByVal label As String)

        Dim ds As classGraphDataSeries = state_series(index)
        Dim p As structGraphDataPoint
        p.value = value
        p.datestamp = datestamp
        p.label = label

        ' Readings normally arrive in order, so the search from the newest end stops at once.
        Dim i As Integer = ds.state_points.Count
        Do While i > 0 AndAlso ds.state_points(i - 1).datestamp > datestamp
            i -= 1
        Loop
        ds.state_points.Insert(i, p)
        Do While ds.state_points.Count > ds.state_capacity
            ds.state_points.RemoveAt(0)
        Loop
        Call gdrawRedraw()

    End Sub

    ''' <summary>
    ''' Empties every series of its points; the series and their settings stay.
    ''' </summary>
    Sub toolClearData()

        For Each ds As classGraphDataSeries In state_series
            ds.state_points.Clear()
        Next
        Call gdrawRedraw()

    End Sub

    Private Function gdataWindowStart(ByVal ds As classGraphDataSeries) As Integer
        Return Math.Max(0, ds.state_points.Count - ds.state_window)
    End Function
    Private Function gdataIsPlotted(ByVal ds As classGraphDataSeries) As Boolean
        Dim shown As Integer = ds.state_points.Count - gdataWindowStart(ds)
        Return ds.state_visible And shown > 0 And shown >= state_minpoints
    End Function
    Private Function gdataDisplayValue(ByVal value As Double, ByVal scale As Double) As Double
        Return (value * state_yaxis.unit_factor + state_yaxis.unit_offset) * scale
    End Function

#End Region

#Region " Graphics functions "

    ' scaling ------------------------------------------------------------------

    ''' <summary>
    ''' Widens a span for an axis: to take in zero when the origin is shown, to a span of 2 x pad
    ''' around a single value, and by the gutter percent at each end. Origin and gutter apply only
    ''' when the axis is autoranged.
    ''' </summary>
    Private Sub gdrawAutorange(ByRef vmin As Double, ByRef vmax As Double, ByVal pad As Double, ByVal settings As structGraphAxisSettings)

        If settings.autorange_minmax And settings.autorange_origin Then
            vmin = Math.Min(vmin, 0)
            vmax = Math.Max(vmax, 0)
        End If
        If vmax <= vmin Then
            vmin -= pad
            vmax += pad
        End If
        If settings.autorange_minmax Then
            Dim gutter As Double = MathBoxDoublePercentOf(vmax - vmin, settings.gutter_pc)
            vmin -= gutter
            vmax += gutter
        End If

    End Sub
    ''' <summary>
    ''' The number of tick intervals for an axis pixels long: the seed minimum up to the screen
    ''' minimum, the seed maximum from the screen maximum, in proportion between. At least 1.
    ''' </summary>
    Private Function gdrawTickCount(ByVal pixels As Integer, ByVal settings As structGraphAxisSettings) As Integer
        Return Math.Max(1, MathBoxIntRatio(pixels, settings.ticks_minmax_screen.min, settings.ticks_minmax_screen.max, settings.ticks_minmax_seed.min, settings.ticks_minmax_seed.max))
    End Function
    ''' <summary>
    ''' The smallest step of 1, 2 or 5 times a power of ten that is at least raw; 0.3 gives 0.5.
    ''' </summary>
    Private Function toolNiceStep(ByVal raw As Double) As Double

        If Not (raw > 0) Or Double.IsInfinity(raw) Then Return 1
        Dim magnitude As Double = 10 ^ Math.Floor(Math.Log10(raw))
        For Each m As Double In New Double() {1, 2, 5}
            If m * magnitude >= raw Then Return m * magnitude
        Next
        Return 10 * magnitude

    End Function
    ''' <summary>
    ''' The smallest clock step in seconds that is at least raw seconds, so time ticks fall on
    ''' whole seconds, minutes or hours; beyond 12 hours, whole days.
    ''' </summary>
    Private Function toolNiceTimeStep(ByVal raw As Double) As Double

        For Each s As Double In New Double() {1, 2, 5, 10, 15, 30, 60, 120, 300, 600, 900, 1800, 3600, 7200, 10800, 21600, 43200}
            If s >= raw Then Return s
        Next
        Return SECS_DAY * Math.Ceiling(raw / SECS_DAY)

    End Function
    ''' <summary>
    ''' An axis title with its unit in brackets, for example "Activity (kBq)"; the unit text comes
    ''' from structValueWithUnits, so prefixes read as they do elsewhere in the program.
    ''' </summary>
    Private Function toolAxisTitle(ByVal axis As structGraphAxisText, ByVal prefix As enumUnitPrefix) As String

        Dim unit As New structValueWithUnits
        unit.status = enumValueStatus.OK
        unit.unitscale = prefix
        unit.unitpostfix = axis.unit_postfix
        Dim units As String = unit.strUnits()
        If units = "" Then Return axis.title
        Return (axis.title & " (" & units & ")").Trim()

    End Function

    ' main drawing routine -----------------------------------------------------
    Private Sub gdrawGraph(ByVal width As Integer, ByVal height As Integer)

        ' new image
        If state_bitmap IsNot Nothing Then state_bitmap.Dispose()
        state_bitmap = New Bitmap(width, height)

        Using g As Graphics = Graphics.FromImage(state_bitmap), fonttitle As New Font(Me.Font.FontFamily, Me.Font.Size * 1.5F, FontStyle.Bold)

            Dim hint As Drawing.Text.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            If state_settings.style_general_usecleartype Then hint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            Dim plot As New Rectangle(state_margin.Left, state_margin.Top, width - state_margin.Horizontal, height - state_margin.Vertical)
            Dim textrow As Integer = plot.Top - Me.Font.Height - 4

            ' background and title
            g.Clear(state_settings.colour_graph_surround_BK)
            GraphicBoxPlotText(g, state_title, plot.Left + plot.Width \ 2, 2, StringAlignment.Center, state_settings.colour_graph_titlemain_FG, fonttitle, hint)
            If plot.Width < 1 Or plot.Height < 1 Then Exit Sub
            GraphicBoxPlotRectangle(g, plot.Left, plot.Width, plot.Top, plot.Bottom, state_settings.colour_graph_plotarea_BK)

            ' The Y axis shows the display prefix, held within its scale limits; values are
            ' rescaled to it from the base prefix they arrive in.
            Dim prefix As enumUnitPrefix = MathBoxIntSnap(CInt(state_yaxis.unit_prefix_display), CInt(state_yaxis.unit_scale_min), CInt(state_yaxis.unit_scale_max))
            Dim scale As Double = 1000.0# ^ (state_yaxis.unit_prefix_base - prefix)

            ' span of the plotted points: X in DateTime ticks, Y in display units
            Dim xmin As Double = Double.MaxValue
            Dim xmax As Double = Double.MinValue
            Dim ymin As Double = Double.MaxValue
            Dim ymax As Double = Double.MinValue
            For Each ds As classGraphDataSeries In state_series
                If gdataIsPlotted(ds) Then
                    For i As Integer = gdataWindowStart(ds) To ds.state_points.Count - 1
                        ymin = Math.Min(ymin, gdataDisplayValue(ds.state_points(i).value, scale))
                        ymax = Math.Max(ymax, gdataDisplayValue(ds.state_points(i).value, scale))
                    Next
                    xmin = Math.Min(xmin, ds.state_points(gdataWindowStart(ds)).datestamp.Ticks)
                    xmax = Math.Max(xmax, ds.state_points(ds.state_points.Count - 1).datestamp.Ticks)
                End If
            Next
            If xmin > xmax Then
                ' nothing plotted: the axes centre on now and zero
                xmin = Now.Ticks
                xmax = xmin
                ymin = 0
                ymax = 0
            End If
            If Not state_settings.axis_settings.yaxis_settings.autorange_minmax Then
                ymin = gdataDisplayValue(state_yaxis.range_min, scale)
                ymax = gdataDisplayValue(state_yaxis.range_max, scale)
            End If
            ' X spans at least two seconds back from the newest point, so two time labels show
            xmin = Math.Min(xmin, xmax - 2 * TimeSpan.TicksPerSecond)
            Call gdrawAutorange(xmin, xmax, TimeSpan.TicksPerSecond, state_settings.axis_settings.xaxis_settings)
            Call gdrawAutorange(ymin, ymax, 1, state_settings.axis_settings.yaxis_settings)

            ' grid, ticks and labels
            Call gdrawAxisY(g, plot, ymin, ymax, hint)
            Call gdrawAxisX(g, plot, xmin, xmax, hint)

            ' data series, inside the plot area, the active one last so it lies on top
            g.SetClip(plot)
            g.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias
            For i As Integer = 0 To state_series.Count - 1
                If i <> state_activeseries Then Call gdrawDataSeries(g, state_series(i), plot, xmin, xmax, ymin, ymax, scale, hint)
            Next
            If state_activeseries < state_series.Count Then Call gdrawDataSeries(g, state_series(state_activeseries), plot, xmin, xmax, ymin, ymax, scale, hint)
            g.SmoothingMode = Drawing.Drawing2D.SmoothingMode.None
            g.ResetClip()

            ' axis lines
            Using pen As New Pen(state_settings.graph_linestyle_axisline.colour_line)
                g.DrawLine(pen, plot.Left, plot.Top, plot.Left, plot.Bottom)
                g.DrawLine(pen, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
            End Using

            ' axis titles in the margins: Y above the plot at the left, X under the time labels
            GraphicBoxPlotText(g, toolAxisTitle(state_yaxis, prefix), plot.Left, textrow, StringAlignment.Near, state_settings.colour_graph_axistitle_FG, Me.Font, hint)
            GraphicBoxPlotText(g, toolAxisTitle(state_xaxis, state_xaxis.unit_prefix_display), plot.Left + plot.Width \ 2, plot.Bottom + 4 + Me.Font.Height, StringAlignment.Center, state_settings.colour_graph_axistitle_FG, Me.Font, hint)

            ' legend above the plot at the right, one entry per listed series, a short line in
            ' the series' colour before its title
            Dim x As Single = plot.Right
            For i As Integer = state_series.Count - 1 To 0 Step -1
                Dim ds As classGraphDataSeries = state_series(i)
                If ds.state_visible And ds.state_legend Then
                    x -= g.MeasureString(ds.state_title, Me.Font).Width
                    GraphicBoxPlotText(g, ds.state_title, CInt(x), textrow, StringAlignment.Near, state_settings.colour_graph_legend_FG, Me.Font, hint)
                    Using pen As New Pen(ds.state_settings.series_color.colour_main, ds.state_settings.series_linevisualsettings.line_width)
                        g.DrawLine(pen, x - 20, textrow + Me.Font.Height \ 2, x - 4, textrow + Me.Font.Height \ 2)
                    End Using
                    x -= 32
                End If
            Next

        End Using

    End Sub
    Private Sub gdrawAxisY(ByVal g As Graphics, ByVal plot As Rectangle, ByVal ymin As Double, ByVal ymax As Double, ByVal hint As Drawing.Text.TextRenderingHint)

        Dim ystep As Double = toolNiceStep((ymax - ymin) / gdrawTickCount(plot.Height, state_settings.axis_settings.yaxis_settings))
        ' as many decimals as the step needs: a step of 0.2 gives one
        Dim format As String = "F" & Math.Max(0, -CInt(Math.Floor(Math.Log10(ystep))))
        Using pengrid As New Pen(state_settings.graph_linestyle_gridline.colour_line), pentick As New Pen(state_settings.graph_linestyle_axistick.colour_line)
            For n As Long = CLng(Math.Ceiling(ymin / ystep)) To CLng(Math.Floor(ymax / ystep))
                Dim sy As Integer = CInt(MathBoxDoubleDoubleRatio(n * ystep, ymin, ymax, plot.Bottom, plot.Top))
                g.DrawLine(pengrid, plot.Left, sy, plot.Right, sy)
                g.DrawLine(pentick, plot.Left - 4, sy, plot.Left, sy)
                GraphicBoxPlotText(g, (n * ystep).ToString(format), plot.Left - 6, sy - Me.Font.Height \ 2, StringAlignment.Far, state_settings.graph_linestyle_axistick.colour_label, Me.Font, hint)
            Next
        End Using

    End Sub
    Private Sub gdrawAxisX(ByVal g As Graphics, ByVal plot As Rectangle, ByVal xmin As Double, ByVal xmax As Double, ByVal hint As Drawing.Text.TextRenderingHint)

        ' no more ticks than time labels fit side by side
        Dim labelwidth As Integer = CInt(g.MeasureString("00:00:00", Me.Font).Width)
        Dim count As Integer = gdrawTickCount(plot.Width, state_settings.axis_settings.xaxis_settings)
        count = Math.Max(1, Math.Min(count, plot.Width \ (labelwidth + 10)))
        Dim xstep As Double = toolNiceTimeStep((xmax - xmin) / TimeSpan.TicksPerSecond / count) * TimeSpan.TicksPerSecond
        Using pengrid As New Pen(state_settings.graph_linestyle_gridline.colour_line), pentick As New Pen(state_settings.graph_linestyle_axistick.colour_line)
            For n As Long = CLng(Math.Ceiling(xmin / xstep)) To CLng(Math.Floor(xmax / xstep))
                Dim sx As Integer = CInt(MathBoxDoubleDoubleRatio(n * xstep, xmin, xmax, plot.Left, plot.Right))
                g.DrawLine(pengrid, sx, plot.Top, sx, plot.Bottom)
                g.DrawLine(pentick, sx, plot.Bottom, sx, plot.Bottom + 4)
                ' a label that would run off the control is left out
                If sx - labelwidth \ 2 >= 0 And sx + labelwidth \ 2 <= state_bitmap.Width Then
                    GraphicBoxPlotText(g, New DateTime(CLng(n * xstep)).ToString("HH:mm:ss"), sx, plot.Bottom + 4, StringAlignment.Center, state_settings.graph_linestyle_axistick.colour_label, Me.Font, hint)
                End If
            Next
        End Using

    End Sub
    ''' <summary>
    ''' Draws the plotted points of one series in time order, as its line settings say: lines or
    ''' curves through them, markers on them, or both, and its user labels when they are shown.
    ''' </summary>
    Private Sub gdrawDataSeries(ByVal g As Graphics, ByVal ds As classGraphDataSeries, ByVal plot As Rectangle, ByVal xmin As Double, ByVal xmax As Double, ByVal ymin As Double, ByVal ymax As Double, ByVal scale As Double, ByVal hint As Drawing.Text.TextRenderingHint)

        If Not gdataIsPlotted(ds) Then Exit Sub
        Dim line As structGraphVisualSettingsLine = ds.state_settings.series_linevisualsettings
        Dim colour As structGraphDataSeriesColour = ds.state_settings.series_color
        Dim first As Integer = gdataWindowStart(ds)
        Dim pts(ds.state_points.Count - first - 1) As PointF
        For i As Integer = 0 To pts.Length - 1
            Dim p As structGraphDataPoint = ds.state_points(first + i)
            pts(i).X = CSng(MathBoxDoubleDoubleRatio(p.datestamp.Ticks, xmin, xmax, plot.Left, plot.Right))
            pts(i).Y = CSng(MathBoxDoubleDoubleRatio(gdataDisplayValue(p.value, scale), ymin, ymax, plot.Bottom, plot.Top))
        Next

        Using pen As New Pen(colour.colour_main, line.line_width), brush As New SolidBrush(colour.colour_main)
            Select Case line.line_style
                Case enumGraphLineStyle.Dots
                    pen.DashStyle = Drawing.Drawing2D.DashStyle.Dot
                Case enumGraphLineStyle.Dashes
                    pen.DashStyle = Drawing.Drawing2D.DashStyle.Dash
            End Select
            Select Case line.line_format
                Case enumGraphLineFormat.LinesOnly, enumGraphLineFormat.LinesAndPoints
                    If pts.Length > 1 Then g.DrawLines(pen, pts)
                Case enumGraphLineFormat.CurvesOnly, enumGraphLineFormat.CurvesAndPoints
                    If pts.Length > 1 Then g.DrawCurve(pen, pts)
            End Select
            If line.line_format <> enumGraphLineFormat.LinesOnly And line.line_format <> enumGraphLineFormat.CurvesOnly Then
                ' markers line_markersize pixels across
                Dim h As Single = Math.Max(line.line_markersize, 1) / 2.0F
                For Each pt As PointF In pts
                    Select Case line.line_markertype
                        Case enumGraphMarkerType.Pixel
                            g.FillRectangle(brush, pt.X, pt.Y, 1, 1)
                        Case enumGraphMarkerType.Square
                            g.FillRectangle(brush, pt.X - h, pt.Y - h, h * 2, h * 2)
                        Case enumGraphMarkerType.Cross
                            g.DrawLine(pen, pt.X - h, pt.Y - h, pt.X + h, pt.Y + h)
                            g.DrawLine(pen, pt.X - h, pt.Y + h, pt.X + h, pt.Y - h)
                        Case enumGraphMarkerType.Diamond
                            g.FillPolygon(brush, New PointF() {New PointF(pt.X, pt.Y - h), New PointF(pt.X + h, pt.Y), New PointF(pt.X, pt.Y + h), New PointF(pt.X - h, pt.Y)})
                    End Select
                Next
            End If
        End Using

        ' user labels, above and to the right of their points
        If state_settings.show_userlabels Then
            For i As Integer = 0 To pts.Length - 1
                Dim label As String = ds.state_points(first + i).label
                If label <> "" Then
                    Dim sz As SizeF = g.MeasureString(label, Me.Font)
                    Dim lx As Integer = CInt(pts(i).X) + 4
                    Dim ly As Integer = CInt(pts(i).Y - sz.Height) - 2
                    If state_settings.colour_graph_label_BKalpha > 0 Then
                        GraphicBoxPlotRectangle(g, lx, CInt(sz.Width), ly, ly + CInt(sz.Height), Color.FromArgb(state_settings.colour_graph_label_BKalpha, state_settings.colour_graph_label_BK))
                    End If
                    GraphicBoxPlotText(g, label, lx, ly, StringAlignment.Near, colour.colour_datalabel, Me.Font, hint)
                End If
            Next
        End If

    End Sub

#End Region

End Class
