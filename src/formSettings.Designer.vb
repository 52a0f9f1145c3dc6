<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formSettings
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
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.fieldInterval = New System.Windows.Forms.NumericUpDown
        Me.fieldFolder = New System.Windows.Forms.TextBox
        Me.ButtonPick = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.fieldFilename = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ButtonDefaults = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.fieldDebugExtended = New System.Windows.Forms.CheckBox
        Me.fieldDebugEventLog = New System.Windows.Forms.CheckBox
        Me.fieldOpenLast = New System.Windows.Forms.CheckBox
        Me.fieldShowSplash = New System.Windows.Forms.CheckBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Field_Message = New System.Windows.Forms.Label
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        CType(Me.fieldInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(249, 91)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(71, 17)
        Me.Label13.TabIndex = 59
        Me.Label13.Text = "second(s)"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 91)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(131, 17)
        Me.Label12.TabIndex = 58
        Me.Label12.Text = "Default Log Interval"
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(453, 340)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 28)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "Ok"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(561, 340)
        Me.ButtonCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 28)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 28)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 17)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "Data Log Folder"
        '
        'fieldInterval
        '
        Me.fieldInterval.Location = New System.Drawing.Point(167, 89)
        Me.fieldInterval.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fieldInterval.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.fieldInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.fieldInterval.Name = "fieldInterval"
        Me.fieldInterval.Size = New System.Drawing.Size(75, 22)
        Me.fieldInterval.TabIndex = 2
        Me.fieldInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'fieldFolder
        '
        Me.fieldFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fieldFolder.Location = New System.Drawing.Point(167, 25)
        Me.fieldFolder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fieldFolder.Name = "fieldFolder"
        Me.fieldFolder.ReadOnly = True
        Me.fieldFolder.Size = New System.Drawing.Size(355, 22)
        Me.fieldFolder.TabIndex = 0
        '
        'ButtonPick
        '
        Me.ButtonPick.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonPick.Location = New System.Drawing.Point(531, 25)
        Me.ButtonPick.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ButtonPick.Name = "ButtonPick"
        Me.ButtonPick.Size = New System.Drawing.Size(40, 25)
        Me.ButtonPick.TabIndex = 3
        Me.ButtonPick.Text = "..."
        Me.ButtonPick.UseVisualStyleBackColor = True
        '
        'fieldFilename
        '
        Me.fieldFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fieldFilename.Location = New System.Drawing.Point(167, 57)
        Me.fieldFilename.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fieldFilename.Name = "fieldFilename"
        Me.fieldFilename.Size = New System.Drawing.Size(403, 22)
        Me.fieldFilename.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 60)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 17)
        Me.Label2.TabIndex = 65
        Me.Label2.Text = "Filename Template"
        '
        'ButtonDefaults
        '
        Me.ButtonDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonDefaults.Location = New System.Drawing.Point(11, 340)
        Me.ButtonDefaults.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ButtonDefaults.Name = "ButtonDefaults"
        Me.ButtonDefaults.Size = New System.Drawing.Size(100, 28)
        Me.ButtonDefaults.TabIndex = 0
        Me.ButtonDefaults.Text = "Defaults"
        Me.ButtonDefaults.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(11, 17)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(651, 315)
        Me.TabControl1.TabIndex = 66
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.fieldDebugExtended)
        Me.TabPage1.Controls.Add(Me.fieldDebugEventLog)
        Me.TabPage1.Controls.Add(Me.fieldOpenLast)
        Me.TabPage1.Controls.Add(Me.fieldShowSplash)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Size = New System.Drawing.Size(643, 286)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'fieldDebugExtended
        '
        Me.fieldDebugExtended.AutoSize = True
        Me.fieldDebugExtended.Location = New System.Drawing.Point(8, 108)
        Me.fieldDebugExtended.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fieldDebugExtended.Name = "fieldDebugExtended"
        Me.fieldDebugExtended.Size = New System.Drawing.Size(203, 21)
        Me.fieldDebugExtended.TabIndex = 3
        Me.fieldDebugExtended.Text = "Extended Debug Messages"
        Me.fieldDebugExtended.UseVisualStyleBackColor = True
        '
        'fieldDebugEventLog
        '
        Me.fieldDebugEventLog.AutoSize = True
        Me.fieldDebugEventLog.Location = New System.Drawing.Point(8, 80)
        Me.fieldDebugEventLog.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fieldDebugEventLog.Name = "fieldDebugEventLog"
        Me.fieldDebugEventLog.Size = New System.Drawing.Size(399, 21)
        Me.fieldDebugEventLog.TabIndex = 2
        Me.fieldDebugEventLog.Text = "Show Event Log When Application Starts (restart required)"
        Me.fieldDebugEventLog.UseVisualStyleBackColor = True
        '
        'fieldOpenLast
        '
        Me.fieldOpenLast.AutoSize = True
        Me.fieldOpenLast.Location = New System.Drawing.Point(8, 23)
        Me.fieldOpenLast.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fieldOpenLast.Name = "fieldOpenLast"
        Me.fieldOpenLast.Size = New System.Drawing.Size(244, 21)
        Me.fieldOpenLast.TabIndex = 0
        Me.fieldOpenLast.Text = "Open Last Connection On Startup"
        Me.fieldOpenLast.UseVisualStyleBackColor = True
        '
        'fieldShowSplash
        '
        Me.fieldShowSplash.AutoSize = True
        Me.fieldShowSplash.Location = New System.Drawing.Point(8, 52)
        Me.fieldShowSplash.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fieldShowSplash.Name = "fieldShowSplash"
        Me.fieldShowSplash.Size = New System.Drawing.Size(160, 21)
        Me.fieldShowSplash.TabIndex = 1
        Me.fieldShowSplash.Text = "Show Splash Screen"
        Me.fieldShowSplash.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Field_Message)
        Me.TabPage2.Controls.Add(Me.fieldFolder)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.fieldFilename)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.fieldInterval)
        Me.TabPage2.Controls.Add(Me.ButtonPick)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Size = New System.Drawing.Size(595, 286)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Data Logging Defaults"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Field_Message
        '
        Me.Field_Message.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Field_Message.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Field_Message.Location = New System.Drawing.Point(12, 222)
        Me.Field_Message.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Field_Message.Name = "Field_Message"
        Me.Field_Message.Size = New System.Drawing.Size(559, 47)
        Me.Field_Message.TabIndex = 66
        Me.Field_Message.Text = "Use the following tokens when specifying the datalog filename template:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{date} {time} {caltype} {por" & _
            "t}"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackgroundImage = My.Resources.Resources.sidebar
        Me.SplitContainer1.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonOK)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonDefaults)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonCancel)
        Me.SplitContainer1.Size = New System.Drawing.Size(825, 383)
        Me.SplitContainer1.SplitterDistance = 143
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 67
        Me.SplitContainer1.TabStop = False
        '
        'formSettings
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(825, 383)
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "formSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Calibrator Utility Options"
        Me.TopMost = True
        CType(Me.fieldInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents fieldInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents fieldFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonPick As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents fieldFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonDefaults As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents fieldShowSplash As System.Windows.Forms.CheckBox
    Friend WithEvents fieldOpenLast As System.Windows.Forms.CheckBox
    Friend WithEvents Field_Message As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents fieldDebugExtended As System.Windows.Forms.CheckBox
    Friend WithEvents fieldDebugEventLog As System.Windows.Forms.CheckBox
End Class
