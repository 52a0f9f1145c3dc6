<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class controlCalibratorInterface
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.fieldPanelDB = New PanelDB
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'fieldPanelDB
        '
        Me.fieldPanelDB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fieldPanelDB.Location = New System.Drawing.Point(0, 0)
        Me.fieldPanelDB.Name = "fieldPanelDB"
        Me.fieldPanelDB.Size = New System.Drawing.Size(314, 158)
        Me.fieldPanelDB.TabIndex = 0
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'controlCalibratorInterface
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.fieldPanelDB)
        Me.Name = "controlCalibratorInterface"
        Me.Size = New System.Drawing.Size(314, 158)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fieldPanelDB As PanelDB
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
