<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class controlEventLog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(controlEventLog))
        Me.fieldEventLog = New System.Windows.Forms.ListView()
        Me._Date = New System.Windows.Forms.ColumnHeader()
        Me._UID = New System.Windows.Forms.ColumnHeader()
        Me._EID = New System.Windows.Forms.ColumnHeader()
        Me._Type = New System.Windows.Forms.ColumnHeader()
        Me._Details = New System.Windows.Forms.ColumnHeader()
        Me.icon16 = New System.Windows.Forms.ImageList(Me.components)
        Me.splitInspector = New System.Windows.Forms.SplitContainer()
        Me.fieldDetail = New System.Windows.Forms.TextBox()
        Me._tscMain = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbClear = New System.Windows.Forms.ToolStripButton()
        Me.tsbToggleDetail = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsbFilter = New System.Windows.Forms.ToolStripComboBox()
        Me.tsbClearFilter = New System.Windows.Forms.ToolStripButton()
        Me.splitInspector.Panel1.SuspendLayout()
        Me.splitInspector.Panel2.SuspendLayout()
        Me.splitInspector.SuspendLayout()
        Me._tscMain.ContentPanel.SuspendLayout()
        Me._tscMain.TopToolStripPanel.SuspendLayout()
        Me._tscMain.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fieldEventLog
        '
        Me.fieldEventLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._Date, Me._UID, Me._EID, Me._Type, Me._Details})
        Me.fieldEventLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fieldEventLog.FullRowSelect = True
        Me.fieldEventLog.Location = New System.Drawing.Point(0, 0)
        Me.fieldEventLog.MultiSelect = False
        Me.fieldEventLog.Name = "fieldEventLog"
        Me.fieldEventLog.Size = New System.Drawing.Size(293, 224)
        Me.fieldEventLog.SmallImageList = Me.icon16
        Me.fieldEventLog.TabIndex = 4
        Me.fieldEventLog.UseCompatibleStateImageBehavior = False
        Me.fieldEventLog.View = System.Windows.Forms.View.Details
        '
        '_Date
        '
        Me._Date.Text = "Date"
        Me._Date.Width = 108
        '
        '_UID
        '
        Me._UID.Text = "UID"
        Me._UID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me._UID.Width = 50
        '
        '_EID
        '
        Me._EID.Text = "EID"
        Me._EID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me._EID.Width = 50
        '
        '_Type
        '
        Me._Type.Text = "Type"
        Me._Type.Width = 50
        '
        '_Details
        '
        Me._Details.Text = "Details"
        '
        'icon16
        '
        Me.icon16.ImageStream = CType(resources.GetObject("icon16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.icon16.TransparentColor = System.Drawing.Color.Fuchsia
        Me.icon16.Images.SetKeyName(0, "icon_16_ledgray.bmp")
        Me.icon16.Images.SetKeyName(1, "icon_16_ledred.bmp")
        Me.icon16.Images.SetKeyName(2, "icon_16_ledgreen.bmp")
        Me.icon16.Images.SetKeyName(3, "icon_16_ledblue.bmp")
        Me.icon16.Images.SetKeyName(4, "icon_16_ledyellow.bmp")
        '
        'splitInspector
        '
        Me.splitInspector.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitInspector.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitInspector.Location = New System.Drawing.Point(0, 0)
        Me.splitInspector.Name = "splitInspector"
        Me.splitInspector.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitInspector.Panel1
        '
        Me.splitInspector.Panel1.Controls.Add(Me.fieldEventLog)
        '
        'splitInspector.Panel2
        '
        Me.splitInspector.Panel2.Controls.Add(Me.fieldDetail)
        Me.splitInspector.Size = New System.Drawing.Size(293, 327)
        Me.splitInspector.SplitterDistance = 224
        Me.splitInspector.TabIndex = 5
        '
        'fieldDetail
        '
        Me.fieldDetail.BackColor = System.Drawing.SystemColors.Control
        Me.fieldDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fieldDetail.Location = New System.Drawing.Point(0, 0)
        Me.fieldDetail.Multiline = True
        Me.fieldDetail.Name = "fieldDetail"
        Me.fieldDetail.Size = New System.Drawing.Size(293, 99)
        Me.fieldDetail.TabIndex = 7
        '
        '_tscMain
        '
        '
        '_tscMain.ContentPanel
        '
        Me._tscMain.ContentPanel.Controls.Add(Me.splitInspector)
        Me._tscMain.ContentPanel.Size = New System.Drawing.Size(293, 327)
        Me._tscMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me._tscMain.Location = New System.Drawing.Point(0, 0)
        Me._tscMain.Name = "_tscMain"
        Me._tscMain.Size = New System.Drawing.Size(293, 352)
        Me._tscMain.TabIndex = 8
        Me._tscMain.Text = "ToolStripContainer1"
        '
        '_tscMain.TopToolStripPanel
        '
        Me._tscMain.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbClear, Me.tsbToggleDetail, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.tsbFilter, Me.tsbClearFilter})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(232, 25)
        Me.ToolStrip1.TabIndex = 0
        '
        'tsbClear
        '
        Me.tsbClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbClear.Image = CType(resources.GetObject("tsbClear.Image"), System.Drawing.Image)
        Me.tsbClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbClear.Name = "tsbClear"
        Me.tsbClear.Size = New System.Drawing.Size(23, 22)
        Me.tsbClear.Text = "Clear All Events"
        '
        'tsbToggleDetail
        '
        Me.tsbToggleDetail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbToggleDetail.Image = CType(resources.GetObject("tsbToggleDetail.Image"), System.Drawing.Image)
        Me.tsbToggleDetail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbToggleDetail.Name = "tsbToggleDetail"
        Me.tsbToggleDetail.Size = New System.Drawing.Size(23, 22)
        Me.tsbToggleDetail.Text = "Toggle Event Inspector"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(31, 22)
        Me.ToolStripLabel1.Text = "Filter"
        '
        'tsbFilter
        '
        Me.tsbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tsbFilter.DropDownWidth = 50
        Me.tsbFilter.MaxDropDownItems = 20
        Me.tsbFilter.Name = "tsbFilter"
        Me.tsbFilter.Size = New System.Drawing.Size(121, 25)
        '
        'tsbClearFilter
        '
        Me.tsbClearFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbClearFilter.Image = CType(resources.GetObject("tsbClearFilter.Image"), System.Drawing.Image)
        Me.tsbClearFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbClearFilter.Name = "tsbClearFilter"
        Me.tsbClearFilter.Size = New System.Drawing.Size(23, 22)
        Me.tsbClearFilter.Text = "Clear Filter"
        '
        'controlEventLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me._tscMain)
        Me.Name = "controlEventLog"
        Me.Size = New System.Drawing.Size(293, 352)
        Me.splitInspector.Panel1.ResumeLayout(False)
        Me.splitInspector.Panel2.ResumeLayout(False)
        Me.splitInspector.Panel2.PerformLayout()
        Me.splitInspector.ResumeLayout(False)
        Me._tscMain.ContentPanel.ResumeLayout(False)
        Me._tscMain.TopToolStripPanel.ResumeLayout(False)
        Me._tscMain.TopToolStripPanel.PerformLayout()
        Me._tscMain.ResumeLayout(False)
        Me._tscMain.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fieldEventLog As System.Windows.Forms.ListView
    Friend WithEvents _Date As System.Windows.Forms.ColumnHeader
    Friend WithEvents _Type As System.Windows.Forms.ColumnHeader
    Friend WithEvents fieldDetail As System.Windows.Forms.TextBox
    Friend WithEvents splitInspector As System.Windows.Forms.SplitContainer
    Friend WithEvents icon16 As System.Windows.Forms.ImageList
    Friend WithEvents _UID As System.Windows.Forms.ColumnHeader
    Friend WithEvents _EID As System.Windows.Forms.ColumnHeader
    Friend WithEvents _tscMain As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbClearFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbFilter As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsbToggleDetail As System.Windows.Forms.ToolStripButton
    Friend WithEvents _Details As System.Windows.Forms.ColumnHeader

End Class
