<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formMain))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabHistogram = New System.Windows.Forms.TabPage()
        Me.tabEventLog = New System.Windows.Forms.TabPage()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFileStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFileStop = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.miFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miToolsConnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.miToolsDisconnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.miToolsOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsConnect = New System.Windows.Forms.ToolStripButton()
        Me.tsDisconnect = New System.Windows.Forms.ToolStripButton()
        Me.tsRecord = New System.Windows.Forms.ToolStripButton()
        Me.tsStop = New System.Windows.Forms.ToolStripButton()
        Me.tsOptions = New System.Windows.Forms.ToolStripButton()
        Me.tsAbout = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.TimerSplash = New System.Windows.Forms.Timer(Me.components)
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.fieldCalibratorInterface = New CalUtility3.controlCalibratorInterface()
        Me.fieldHistogram = New CalUtility3.controlGraph()
        Me.fieldEventLog = New CalUtility3.controlEventLog()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabHistogram.SuspendLayout()
        Me.tabEventLog.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1056, 595)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1056, 697)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.MinimumSize = New System.Drawing.Size(0, 80)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1056, 22)
        Me.StatusStrip1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tabMain)
        Me.SplitContainer1.Size = New System.Drawing.Size(1056, 595)
        Me.SplitContainer1.SplitterDistance = 148
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.fieldCalibratorInterface)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1056, 148)
        Me.Panel1.TabIndex = 1
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Controls.Add(Me.tabHistogram)
        Me.tabMain.Controls.Add(Me.tabEventLog)
        Me.tabMain.Location = New System.Drawing.Point(7, 5)
        Me.tabMain.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(1041, 433)
        Me.tabMain.TabIndex = 1
        '
        'tabHistogram
        '
        Me.tabHistogram.Controls.Add(Me.fieldHistogram)
        Me.tabHistogram.Location = New System.Drawing.Point(4, 25)
        Me.tabHistogram.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tabHistogram.Name = "tabHistogram"
        Me.tabHistogram.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tabHistogram.Size = New System.Drawing.Size(1033, 404)
        Me.tabHistogram.TabIndex = 0
        Me.tabHistogram.Text = "Chart"
        Me.tabHistogram.UseVisualStyleBackColor = True
        '
        'tabEventLog
        '
        Me.tabEventLog.Controls.Add(Me.fieldEventLog)
        Me.tabEventLog.Location = New System.Drawing.Point(4, 25)
        Me.tabEventLog.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tabEventLog.Name = "tabEventLog"
        Me.tabEventLog.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tabEventLog.Size = New System.Drawing.Size(1033, 404)
        Me.tabEventLog.TabIndex = 2
        Me.tabEventLog.Text = "Event Log"
        Me.tabEventLog.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1056, 28)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFileStart, Me.miFileStop, Me.ToolStripSeparator2, Me.miFileExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'miFileStart
        '
        Me.miFileStart.Image = My.Resources.Resources.icon_16_save
        Me.miFileStart.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.miFileStart.Name = "miFileStart"
        Me.miFileStart.Size = New System.Drawing.Size(177, 24)
        Me.miFileStart.Text = "Start Logging..."
        '
        'miFileStop
        '
        Me.miFileStop.Name = "miFileStop"
        Me.miFileStop.Size = New System.Drawing.Size(177, 24)
        Me.miFileStop.Text = "Stop Logging"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(174, 6)
        '
        'miFileExit
        '
        Me.miFileExit.Name = "miFileExit"
        Me.miFileExit.Size = New System.Drawing.Size(177, 24)
        Me.miFileExit.Text = "E&xit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miToolsConnect, Me.miToolsDisconnect, Me.ToolStripSeparator3, Me.miToolsOptions})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(57, 24)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'miToolsConnect
        '
        Me.miToolsConnect.Image = My.Resources.Resources.icon16_HT_disconnect
        Me.miToolsConnect.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.miToolsConnect.Name = "miToolsConnect"
        Me.miToolsConnect.Size = New System.Drawing.Size(227, 24)
        Me.miToolsConnect.Text = "Connect to calibrator..."
        '
        'miToolsDisconnect
        '
        Me.miToolsDisconnect.Image = My.Resources.Resources.icon16_HT_connect
        Me.miToolsDisconnect.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.miToolsDisconnect.Name = "miToolsDisconnect"
        Me.miToolsDisconnect.Size = New System.Drawing.Size(227, 24)
        Me.miToolsDisconnect.Text = "Disconnect"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(224, 6)
        '
        'miToolsOptions
        '
        Me.miToolsOptions.Image = My.Resources.Resources.icon_16_options
        Me.miToolsOptions.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.miToolsOptions.Name = "miToolsOptions"
        Me.miToolsOptions.Size = New System.Drawing.Size(227, 24)
        Me.miToolsOptions.Text = "&Options"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miHelpAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'miHelpAbout
        '
        Me.miHelpAbout.Image = My.Resources.Resources.icon_16_information
        Me.miHelpAbout.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.miHelpAbout.Name = "miHelpAbout"
        Me.miHelpAbout.Size = New System.Drawing.Size(128, 24)
        Me.miHelpAbout.Text = "&About..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsConnect, Me.tsDisconnect, Me.tsRecord, Me.tsStop, Me.tsOptions, Me.tsAbout})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 28)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(398, 52)
        Me.ToolStrip1.TabIndex = 1
        '
        'tsConnect
        '
        Me.tsConnect.AutoSize = False
        Me.tsConnect.Image = CType(resources.GetObject("tsConnect.Image"), System.Drawing.Image)
        Me.tsConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsConnect.Name = "tsConnect"
        Me.tsConnect.Size = New System.Drawing.Size(63, 49)
        Me.tsConnect.Text = "Connect"
        Me.tsConnect.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsDisconnect
        '
        Me.tsDisconnect.AutoSize = False
        Me.tsDisconnect.Image = CType(resources.GetObject("tsDisconnect.Image"), System.Drawing.Image)
        Me.tsDisconnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDisconnect.Name = "tsDisconnect"
        Me.tsDisconnect.Size = New System.Drawing.Size(80, 49)
        Me.tsDisconnect.Text = "Disconnect"
        Me.tsDisconnect.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsRecord
        '
        Me.tsRecord.AutoSize = False
        Me.tsRecord.Image = CType(resources.GetObject("tsRecord.Image"), System.Drawing.Image)
        Me.tsRecord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsRecord.Name = "tsRecord"
        Me.tsRecord.Size = New System.Drawing.Size(63, 49)
        Me.tsRecord.Text = "StartLog"
        Me.tsRecord.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsStop
        '
        Me.tsStop.AutoSize = False
        Me.tsStop.Image = CType(resources.GetObject("tsStop.Image"), System.Drawing.Image)
        Me.tsStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsStop.Name = "tsStop"
        Me.tsStop.Size = New System.Drawing.Size(63, 49)
        Me.tsStop.Text = "StopLog"
        Me.tsStop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsOptions
        '
        Me.tsOptions.AutoSize = False
        Me.tsOptions.Image = CType(resources.GetObject("tsOptions.Image"), System.Drawing.Image)
        Me.tsOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsOptions.Name = "tsOptions"
        Me.tsOptions.Size = New System.Drawing.Size(63, 49)
        Me.tsOptions.Text = "Options"
        Me.tsOptions.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsAbout
        '
        Me.tsAbout.AutoSize = False
        Me.tsAbout.Image = CType(resources.GetObject("tsAbout.Image"), System.Drawing.Image)
        Me.tsAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAbout.Name = "tsAbout"
        Me.tsAbout.Size = New System.Drawing.Size(63, 49)
        Me.tsAbout.Text = "About"
        Me.tsAbout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(777, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(150, 6)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 52)
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 52)
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "&New"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "&Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "&Save"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "&Print"
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutToolStripButton.Image = CType(resources.GetObject("CutToolStripButton.Image"), System.Drawing.Image)
        Me.CutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripButton.Name = "CutToolStripButton"
        Me.CutToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CutToolStripButton.Text = "C&ut"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = CType(resources.GetObject("CopyToolStripButton.Image"), System.Drawing.Image)
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyToolStripButton.Text = "&Copy"
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteToolStripButton.Image = CType(resources.GetObject("PasteToolStripButton.Image"), System.Drawing.Image)
        Me.PasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        Me.PasteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PasteToolStripButton.Text = "&Paste"
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "He&lp"
        '
        'fieldCalibratorInterface
        '
        Me.fieldCalibratorInterface.BackColor = System.Drawing.Color.LightSteelBlue
        Me.fieldCalibratorInterface.ColourActivityFG = System.Drawing.Color.White
        Me.fieldCalibratorInterface.ColourCalibratorFG = System.Drawing.Color.DarkGreen
        Me.fieldCalibratorInterface.ColourConnectionFG = System.Drawing.Color.DarkGreen
        Me.fieldCalibratorInterface.ColourIsotopeFG = System.Drawing.Color.Yellow
        Me.fieldCalibratorInterface.ColourNotesFG = System.Drawing.Color.DarkGreen
        Me.fieldCalibratorInterface.ColourScheme = CalUtility3.controlCalibratorInterface.enumCalibratorInterfaceColourScheme.Custom
        Me.fieldCalibratorInterface.ColourUnitsFG = System.Drawing.Color.White
        Me.fieldCalibratorInterface.DisplayFont = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fieldCalibratorInterface.DisplayStyle = CalUtility3.controlCalibratorInterface.enumCalibratorInterfaceDisplayStyle.Longish
        Me.fieldCalibratorInterface.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fieldCalibratorInterface.Location = New System.Drawing.Point(0, 0)
        Me.fieldCalibratorInterface.Margin = New System.Windows.Forms.Padding(5)
        Me.fieldCalibratorInterface.Name = "fieldCalibratorInterface"
        Me.fieldCalibratorInterface.RatioInformation = 0.5R
        Me.fieldCalibratorInterface.RatioIsotope = 0.3R
        Me.fieldCalibratorInterface.Size = New System.Drawing.Size(1052, 144)
        Me.fieldCalibratorInterface.TabIndex = 0
        Me.fieldCalibratorInterface.TimeFormat = CalUtility3.controlCalibratorInterface.enumCalibratorInterfaceDateTimeFormat.DDMMYYYY_HHMMSS
        '
        'fieldHistogram
        '
        Me.fieldHistogram.BackColor = System.Drawing.Color.Gainsboro
        Me.fieldHistogram.Colour_Scheme = enumGraphColourScheme.Custom
        Me.fieldHistogram.ColourAxisLines = System.Drawing.Color.SteelBlue
        Me.fieldHistogram.ColourAxisTicks = System.Drawing.Color.SteelBlue
        Me.fieldHistogram.ColourControlBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.fieldHistogram.ColourGridLines = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fieldHistogram.ColourPassZone = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fieldHistogram.ColourPlotAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.fieldHistogram.ColourTextAxisLabelForeColor = System.Drawing.Color.Black
        Me.fieldHistogram.ColourTextAxisTitleForeColor = System.Drawing.Color.MidnightBlue
        Me.fieldHistogram.ColourTextGraphLabelBackground = System.Drawing.Color.Empty
        Me.fieldHistogram.ColourTextGraphLabelBackgroundAlpha = 0
        Me.fieldHistogram.ColourTextGraphLegendForeColor = System.Drawing.Color.Black
        Me.fieldHistogram.ColourTextGraphTitleForeColor = System.Drawing.Color.MidnightBlue
        Me.fieldHistogram.ColourYErrorBarLineColor = System.Drawing.Color.Black
        Me.fieldHistogram.ColourYLabelLabelColor = System.Drawing.Color.Brown
        Me.fieldHistogram.ColourYLabelLineColor = System.Drawing.Color.CadetBlue
        Me.fieldHistogram.DataSeries_Colour = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.fieldHistogram.DataSeries_ColourBarEdgeTrim = System.Drawing.Color.FromArgb(CType(CType(98, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fieldHistogram.DataSeries_ColourBarFringe = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fieldHistogram.DataSeries_ColourDataLabel = System.Drawing.Color.Black
        Me.fieldHistogram.DataSeries_LineFormat = enumGraphLineFormat.LinesOnly
        Me.fieldHistogram.DataSeries_LineMarkerSize = 2
        Me.fieldHistogram.DataSeries_LineMarkerType = enumGraphMarkerType.Square
        Me.fieldHistogram.DataSeries_LineStyle = enumGraphLineStyle.Solid
        Me.fieldHistogram.DataSeries_LineWidth = 2.0!
        Me.fieldHistogram.DataSeries_Type = enumGraphType.Line
        Me.fieldHistogram.DataSeries_YAxisErrorBarPC = 0R
        Me.fieldHistogram.DataSeries_YAxisErrorBars = False
        Me.fieldHistogram.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fieldHistogram.GraphDebugAllow = False
        Me.fieldHistogram.GraphDebugShow = False
        Me.fieldHistogram.GraphDimentionMarginBottom = 30
        Me.fieldHistogram.GraphDimentionMarginLeft = 50
        Me.fieldHistogram.GraphDimentionMarginRight = 10
        Me.fieldHistogram.GraphDimentionMarginTop = 42
        Me.fieldHistogram.GraphEnableFDistAnalysis = True
        Me.fieldHistogram.GraphLegendAutohide = False
        Me.fieldHistogram.GraphPassbandEnabled = False
        Me.fieldHistogram.GraphPassbandMax = 0R
        Me.fieldHistogram.GraphPassbandMin = 0R
        Me.fieldHistogram.GraphRenderUsingCleartype = True
        Me.fieldHistogram.GraphShowInfoPanel = False
        Me.fieldHistogram.GraphShowStatisticsPanel = False
        Me.fieldHistogram.GraphShowToolbar = False
        Me.fieldHistogram.GraphShowToolbarAtStart = True
        Me.fieldHistogram.GraphShowUserLabels = True
        Me.fieldHistogram.GraphTitle = "Activity"
        Me.fieldHistogram.GraphXAxisAgedColours = False
        Me.fieldHistogram.GraphXAxisAutorange = False
        Me.fieldHistogram.GraphXAxisAutoScaleGraphHeightMax = 300
        Me.fieldHistogram.GraphXAxisAutoScaleGraphHeightMin = 120
        Me.fieldHistogram.GraphXAxisAutoScaleTickSeedMax = 11
        Me.fieldHistogram.GraphXAxisAutoScaleTickSeedMin = 5
        Me.fieldHistogram.GraphXAxisDimentionType = enumGraphDimentionType.Time
        Me.fieldHistogram.GraphXAxisGutter = 2.5R
        Me.fieldHistogram.GraphXAxisLogScale = False
        Me.fieldHistogram.GraphXAxisShowOrigin = False
        Me.fieldHistogram.GraphXAxisTitle = "Time"
        Me.fieldHistogram.GraphXAxisUnitBasePrefix = enumUnitPrefix.unitary
        Me.fieldHistogram.GraphXAxisUnitDisplayPrefix = enumUnitPrefix.unitary
        Me.fieldHistogram.GraphXAxisUnitFactor = 1.0R
        Me.fieldHistogram.GraphXAxisUnitOffset = 0R
        Me.fieldHistogram.GraphXAxisUnitPostfix = ""
        Me.fieldHistogram.GraphXAxisUnitScaleMax = enumUnitPrefix.unitary
        Me.fieldHistogram.GraphXAxisUnitScaleMin = enumUnitPrefix.unitary
        Me.fieldHistogram.GraphYAxisAutorange = True
        Me.fieldHistogram.GraphYAxisAutoScaleGraphHeightMax = 300
        Me.fieldHistogram.GraphYAxisAutoScaleGraphHeightMin = 120
        Me.fieldHistogram.GraphYAxisAutoScaleTickSeedMax = 11
        Me.fieldHistogram.GraphYAxisAutoScaleTickSeedMin = 5
        Me.fieldHistogram.GraphYAxisGutter = 2.5R
        Me.fieldHistogram.GraphYAxisLogScale = False
        Me.fieldHistogram.GraphYAxisMax = 300.0R
        Me.fieldHistogram.GraphYAxisMin = 0R
        Me.fieldHistogram.GraphYAxisShowOrigin = True
        Me.fieldHistogram.GraphYAxisTitle = "Activity"
        Me.fieldHistogram.GraphYAxisUnitBasePrefix = enumUnitPrefix.unitary
        Me.fieldHistogram.GraphYAxisUnitDisplayPrefix = enumUnitPrefix.unitary
        Me.fieldHistogram.GraphYAxisUnitFactor = 1.0R
        Me.fieldHistogram.GraphYAxisUnitOffset = 0R
        Me.fieldHistogram.GraphYAxisUnitPostfix = "Bq"
        Me.fieldHistogram.GraphYAxisUnitScaleMax = enumUnitPrefix.yotta
        Me.fieldHistogram.GraphYAxisUnitScaleMin = enumUnitPrefix.yocto
        Me.fieldHistogram.Location = New System.Drawing.Point(4, 4)
        Me.fieldHistogram.Margin = New System.Windows.Forms.Padding(5)
        Me.fieldHistogram.Name = "fieldHistogram"
        Me.fieldHistogram.Size = New System.Drawing.Size(1025, 396)
        Me.fieldHistogram.TabIndex = 0
        '
        'fieldEventLog
        '
        Me.fieldEventLog.DebugMode = False
        Me.fieldEventLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fieldEventLog.Location = New System.Drawing.Point(4, 4)
        Me.fieldEventLog.Margin = New System.Windows.Forms.Padding(5)
        Me.fieldEventLog.MaxEvents = 500
        Me.fieldEventLog.Name = "fieldEventLog"
        Me.fieldEventLog.ShowInspector = False
        Me.fieldEventLog.Size = New System.Drawing.Size(1025, 396)
        Me.fieldEventLog.TabIndex = 0
        '
        'formMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1056, 697)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MinimumSize = New System.Drawing.Size(1061, 728)
        Me.Name = "formMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calibrator Utility"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tabHistogram.ResumeLayout(False)
        Me.tabEventLog.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miToolsOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents fieldHistogram As CalUtility3.controlGraph
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabHistogram As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents fieldCalibratorInterface As controlCalibratorInterface
    Friend WithEvents tsConnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsDisconnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsRecord As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsAbout As System.Windows.Forms.ToolStripButton
    Friend WithEvents tabEventLog As System.Windows.Forms.TabPage
    Friend WithEvents fieldEventLog As controlEventLog
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TimerSplash As System.Windows.Forms.Timer
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents miFileStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miToolsConnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miToolsDisconnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator

End Class
