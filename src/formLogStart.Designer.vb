<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formLogStart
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
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Button_Accept = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Field_Filename = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button_Default = New System.Windows.Forms.Button()
        Me.Button_PickFilename = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Field_Interval = New System.Windows.Forms.NumericUpDown()
        Me.Button_Build = New System.Windows.Forms.Button()
        Me.Button_PickFolder = New System.Windows.Forms.Button()
        Me.Field_Folder = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2.SuspendLayout()
        CType(Me.Field_Interval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Location = New System.Drawing.Point(577, 195)
        Me.Button_Cancel.Margin = New System.Windows.Forms.Padding(4)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(100, 28)
        Me.Button_Cancel.TabIndex = 1
        Me.Button_Cancel.Text = "Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Button_Accept
        '
        Me.Button_Accept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Accept.Location = New System.Drawing.Point(469, 195)
        Me.Button_Accept.Margin = New System.Windows.Forms.Padding(4)
        Me.Button_Accept.Name = "Button_Accept"
        Me.Button_Accept.Size = New System.Drawing.Size(100, 28)
        Me.Button_Accept.TabIndex = 0
        Me.Button_Accept.Text = "Start"
        Me.Button_Accept.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 73)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 17)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Filename"
        '
        'Field_Filename
        '
        Me.Field_Filename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Field_Filename.Location = New System.Drawing.Point(111, 69)
        Me.Field_Filename.Margin = New System.Windows.Forms.Padding(4)
        Me.Field_Filename.Name = "Field_Filename"
        Me.Field_Filename.Size = New System.Drawing.Size(392, 22)
        Me.Field_Filename.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Button_Default)
        Me.GroupBox2.Controls.Add(Me.Button_PickFilename)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Field_Interval)
        Me.GroupBox2.Controls.Add(Me.Button_Build)
        Me.GroupBox2.Controls.Add(Me.Button_PickFolder)
        Me.GroupBox2.Controls.Add(Me.Field_Folder)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Field_Filename)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 20)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(661, 149)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Create New Data Log"
        '
        'Button_Default
        '
        Me.Button_Default.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Default.Location = New System.Drawing.Point(575, 34)
        Me.Button_Default.Margin = New System.Windows.Forms.Padding(4)
        Me.Button_Default.Name = "Button_Default"
        Me.Button_Default.Size = New System.Drawing.Size(67, 28)
        Me.Button_Default.TabIndex = 2
        Me.Button_Default.Text = "Default"
        Me.Button_Default.UseVisualStyleBackColor = True
        '
        'Button_PickFilename
        '
        Me.Button_PickFilename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_PickFilename.Location = New System.Drawing.Point(512, 66)
        Me.Button_PickFilename.Margin = New System.Windows.Forms.Padding(4)
        Me.Button_PickFilename.Name = "Button_PickFilename"
        Me.Button_PickFilename.Size = New System.Drawing.Size(55, 28)
        Me.Button_PickFilename.TabIndex = 4
        Me.Button_PickFilename.Text = "Pick"
        Me.Button_PickFilename.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(220, 103)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 17)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "second(s)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 103)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 17)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Log every"
        '
        'Field_Interval
        '
        Me.Field_Interval.Location = New System.Drawing.Point(111, 101)
        Me.Field_Interval.Margin = New System.Windows.Forms.Padding(4)
        Me.Field_Interval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Field_Interval.Name = "Field_Interval"
        Me.Field_Interval.Size = New System.Drawing.Size(101, 22)
        Me.Field_Interval.TabIndex = 6
        Me.Field_Interval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Button_Build
        '
        Me.Button_Build.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Build.Location = New System.Drawing.Point(575, 66)
        Me.Button_Build.Margin = New System.Windows.Forms.Padding(4)
        Me.Button_Build.Name = "Button_Build"
        Me.Button_Build.Size = New System.Drawing.Size(67, 28)
        Me.Button_Build.TabIndex = 5
        Me.Button_Build.Text = "Build"
        Me.Button_Build.UseVisualStyleBackColor = True
        '
        'Button_PickFolder
        '
        Me.Button_PickFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_PickFolder.Location = New System.Drawing.Point(512, 34)
        Me.Button_PickFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.Button_PickFolder.Name = "Button_PickFolder"
        Me.Button_PickFolder.Size = New System.Drawing.Size(55, 28)
        Me.Button_PickFolder.TabIndex = 1
        Me.Button_PickFolder.Text = "Pick"
        Me.Button_PickFolder.UseVisualStyleBackColor = True
        '
        'Field_Folder
        '
        Me.Field_Folder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Field_Folder.Location = New System.Drawing.Point(111, 37)
        Me.Field_Folder.Margin = New System.Windows.Forms.Padding(4)
        Me.Field_Folder.Name = "Field_Folder"
        Me.Field_Folder.ReadOnly = True
        Me.Field_Folder.Size = New System.Drawing.Size(392, 22)
        Me.Field_Folder.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 41)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 17)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Output folder"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'formLogStart
        '
        Me.AcceptButton = Me.Button_Accept
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Cancel
        Me.ClientSize = New System.Drawing.Size(693, 249)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button_Accept)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "formLogStart"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Start Data Log"
        Me.TopMost = True
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.Field_Interval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_Accept As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Field_Filename As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_Build As System.Windows.Forms.Button
    Friend WithEvents Button_PickFolder As System.Windows.Forms.Button
    Friend WithEvents Field_Folder As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Field_Interval As System.Windows.Forms.NumericUpDown
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Button_PickFilename As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button_Default As System.Windows.Forms.Button
End Class
