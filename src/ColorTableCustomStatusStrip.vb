''' <summary>
''' Replaces only the status-strip gradient colors of a professional color table with two stored
''' colors, set by the constructor or Update.
''' </summary>
Public Class ColorTableCustomStatusStrip
    Inherits ProfessionalColorTable

    Public statusstrip_gradstart As Color
    Public statusstrip_gradend As Color

    Public Sub New(ByVal gradstart As Color, ByVal gradend As Color)
        Update(gradstart, gradend)
    End Sub

    ''' <summary>
    ''' Lets an existing table take new gradient colors; both properties return whatever was last
    ''' stored here.
    ''' </summary>
    Public Sub Update(ByVal gradstart As Color, ByVal gradend As Color)
        statusstrip_gradstart = gradstart
        statusstrip_gradend = gradend
    End Sub

    Public Overrides ReadOnly Property StatusStripGradientBegin() As Color
        Get
            Return statusstrip_gradstart
        End Get
    End Property

    Public Overrides ReadOnly Property StatusStripGradientEnd() As Color
        Get
            Return statusstrip_gradend
        End Get
    End Property

End Class
