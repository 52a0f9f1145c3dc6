''' <summary>
''' A Panel that paints double-buffered, so the calibrator interface redraws without flicker.
''' </summary>
Public Class PanelDB
    Inherits Panel

    Public Sub New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

End Class
