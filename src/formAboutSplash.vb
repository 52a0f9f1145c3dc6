''' <summary>
''' With about True, the Help > About dialog, closed by its button. With about False, the
''' borderless splash that formMain shows at start and disposes when its timer ticks.
''' </summary>
Public Class formAboutSplash

    ' new form
    Public Sub New(ByVal about As Boolean)
        InitializeComponent()

        ' title, version and copyright come from the assembly
        fieldTitle.Text = My.Application.Info.Title
        fieldVersion.Text = "Version " & My.Application.Info.Version.ToString()
        fieldCopyright.Text = My.Application.Info.Copyright

        If about Then
            Me.Text = "About " & My.Application.Info.Title
        Else
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.ButtonOK.Visible = False
            Me.TopMost = True
        End If
    End Sub

End Class
