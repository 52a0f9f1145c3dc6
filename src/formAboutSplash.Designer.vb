<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formAboutSplash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.fieldTitle = New System.Windows.Forms.Label()
        Me.fieldVersion = New System.Windows.Forms.Label()
        Me.fieldCopyright = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'fieldTitle
        '
        Me.fieldTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.fieldTitle.ForeColor = System.Drawing.Color.MidnightBlue
        Me.fieldTitle.Location = New System.Drawing.Point(12, 15)
        Me.fieldTitle.Name = "fieldTitle"
        Me.fieldTitle.Size = New System.Drawing.Size(296, 26)
        Me.fieldTitle.TabIndex = 0
        '
        'fieldVersion
        '
        Me.fieldVersion.Location = New System.Drawing.Point(12, 50)
        Me.fieldVersion.Name = "fieldVersion"
        Me.fieldVersion.Size = New System.Drawing.Size(296, 18)
        Me.fieldVersion.TabIndex = 1
        '
        'fieldCopyright
        '
        Me.fieldCopyright.Location = New System.Drawing.Point(12, 72)
        Me.fieldCopyright.Name = "fieldCopyright"
        Me.fieldCopyright.Size = New System.Drawing.Size(296, 18)
        Me.fieldCopyright.TabIndex = 2
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Location = New System.Drawing.Point(233, 100)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 3
        Me.ButtonOK.Text = "Ok"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'formAboutSplash
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.ButtonOK
        Me.ClientSize = New System.Drawing.Size(320, 135)
        Me.Controls.Add(Me.fieldTitle)
        Me.Controls.Add(Me.fieldVersion)
        Me.Controls.Add(Me.fieldCopyright)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "formAboutSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fieldTitle As System.Windows.Forms.Label
    Friend WithEvents fieldVersion As System.Windows.Forms.Label
    Friend WithEvents fieldCopyright As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
End Class
