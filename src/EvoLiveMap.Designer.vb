<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EvoLiveMap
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EvoLiveMap))
        Me.MenuStrip = New System.Windows.Forms.ToolStrip()
        Me.StartStopButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdEnableGraph = New System.Windows.Forms.ToolStripButton()
        Me.ShowLogButton = New System.Windows.Forms.ToolStripButton()
        Me.cmdKnockTrace = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDEADWrite = New System.Windows.Forms.ToolStripButton()
        Me.btnReadRam = New System.Windows.Forms.ToolStripButton()
        Me.btnWriteRam = New System.Windows.Forms.ToolStripButton()
        Me.cmdLoadIgnAS = New System.Windows.Forms.ToolStripButton()
        Me.cmdLoadFuelAS = New System.Windows.Forms.ToolStripButton()
        Me.cmdSmooth = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SettingsButton = New System.Windows.Forms.ToolStripButton()
        Me.cmdClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdRom2Ram = New System.Windows.Forms.ToolStripButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tabLiveMaps = New System.Windows.Forms.TabControl()
        Me.tpageGraph = New System.Windows.Forms.TabPage()
        Me.panelLog2Screen = New System.Windows.Forms.FlowLayoutPanel()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.hotkeyTimer = New System.Windows.Forms.Timer(Me.components)
        Me.cmsTablesDGV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsCopyAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsCopySelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsPasteAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPasteSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStripLiveMap = New System.Windows.Forms.StatusStrip()
        Me.lblAppVersionNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblKnockTrace = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblGraphing = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabLiveMaps.SuspendLayout()
        Me.cmsTablesDGV.SuspendLayout()
        Me.StatusStripLiveMap.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartStopButton, Me.ToolStripSeparator1, Me.cmdEnableGraph, Me.ShowLogButton, Me.cmdKnockTrace, Me.ToolStripSeparator2, Me.btnDEADWrite, Me.btnReadRam, Me.btnWriteRam, Me.cmdLoadIgnAS, Me.cmdLoadFuelAS, Me.cmdSmooth, Me.ToolStripSeparator3, Me.SettingsButton, Me.cmdClear, Me.ToolStripSeparator4, Me.cmdRom2Ram})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip.Size = New System.Drawing.Size(1009, 39)
        Me.MenuStrip.TabIndex = 0
        Me.MenuStrip.Text = "MenuStrip"
        '
        'StartStopButton
        '
        Me.StartStopButton.AutoSize = False
        Me.StartStopButton.Image = CType(resources.GetObject("StartStopButton.Image"), System.Drawing.Image)
        Me.StartStopButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StartStopButton.Name = "StartStopButton"
        Me.StartStopButton.Size = New System.Drawing.Size(67, 36)
        Me.StartStopButton.Text = "Start"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'cmdEnableGraph
        '
        Me.cmdEnableGraph.Image = My.Resources.graph_32
        Me.cmdEnableGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEnableGraph.Name = "cmdEnableGraph"
        Me.cmdEnableGraph.Size = New System.Drawing.Size(75, 36)
        Me.cmdEnableGraph.Text = "Graph"
        '
        'ShowLogButton
        '
        Me.ShowLogButton.Image = CType(resources.GetObject("ShowLogButton.Image"), System.Drawing.Image)
        Me.ShowLogButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ShowLogButton.Name = "ShowLogButton"
        Me.ShowLogButton.Size = New System.Drawing.Size(81, 36)
        Me.ShowLogButton.Text = "Display"
        '
        'cmdKnockTrace
        '
        Me.cmdKnockTrace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdKnockTrace.Image = CType(resources.GetObject("cmdKnockTrace.Image"), System.Drawing.Image)
        Me.cmdKnockTrace.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdKnockTrace.Name = "cmdKnockTrace"
        Me.cmdKnockTrace.Size = New System.Drawing.Size(76, 36)
        Me.cmdKnockTrace.Text = "Knock Trace"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'btnDEADWrite
        '
        Me.btnDEADWrite.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDEADWrite.Enabled = False
        Me.btnDEADWrite.Image = CType(resources.GetObject("btnDEADWrite.Image"), System.Drawing.Image)
        Me.btnDEADWrite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDEADWrite.Name = "btnDEADWrite"
        Me.btnDEADWrite.Size = New System.Drawing.Size(104, 36)
        Me.btnDEADWrite.Text = "Reset DEAD"
        '
        'btnReadRam
        '
        Me.btnReadRam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReadRam.Image = CType(resources.GetObject("btnReadRam.Image"), System.Drawing.Image)
        Me.btnReadRam.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReadRam.Name = "btnReadRam"
        Me.btnReadRam.Size = New System.Drawing.Size(36, 36)
        Me.btnReadRam.Text = "Read Ram Table"
        '
        'btnWriteRam
        '
        Me.btnWriteRam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnWriteRam.Image = CType(resources.GetObject("btnWriteRam.Image"), System.Drawing.Image)
        Me.btnWriteRam.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnWriteRam.Name = "btnWriteRam"
        Me.btnWriteRam.Size = New System.Drawing.Size(36, 36)
        Me.btnWriteRam.Text = "Write Ram Table"
        '
        'cmdLoadIgnAS
        '
        Me.cmdLoadIgnAS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdLoadIgnAS.Image = CType(resources.GetObject("cmdLoadIgnAS.Image"), System.Drawing.Image)
        Me.cmdLoadIgnAS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdLoadIgnAS.Name = "cmdLoadIgnAS"
        Me.cmdLoadIgnAS.Size = New System.Drawing.Size(45, 36)
        Me.cmdLoadIgnAS.Text = "LD Ign"
        '
        'cmdLoadFuelAS
        '
        Me.cmdLoadFuelAS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdLoadFuelAS.Enabled = False
        Me.cmdLoadFuelAS.Image = CType(resources.GetObject("cmdLoadFuelAS.Image"), System.Drawing.Image)
        Me.cmdLoadFuelAS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdLoadFuelAS.Name = "cmdLoadFuelAS"
        Me.cmdLoadFuelAS.Size = New System.Drawing.Size(50, 36)
        Me.cmdLoadFuelAS.Text = "LD Fuel"
        '
        'cmdSmooth
        '
        Me.cmdSmooth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdSmooth.Image = CType(resources.GetObject("cmdSmooth.Image"), System.Drawing.Image)
        Me.cmdSmooth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSmooth.Name = "cmdSmooth"
        Me.cmdSmooth.Size = New System.Drawing.Size(53, 36)
        Me.cmdSmooth.Text = "Smooth"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'SettingsButton
        '
        Me.SettingsButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SettingsButton.Image = CType(resources.GetObject("SettingsButton.Image"), System.Drawing.Image)
        Me.SettingsButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Size = New System.Drawing.Size(36, 36)
        Me.SettingsButton.Text = "Settings"
        '
        'cmdClear
        '
        Me.cmdClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdClear.Image = CType(resources.GetObject("cmdClear.Image"), System.Drawing.Image)
        Me.cmdClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(38, 36)
        Me.cmdClear.Text = "Clear"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'cmdRom2Ram
        '
        Me.cmdRom2Ram.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdRom2Ram.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdRom2Ram.Image = CType(resources.GetObject("cmdRom2Ram.Image"), System.Drawing.Image)
        Me.cmdRom2Ram.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRom2Ram.Name = "cmdRom2Ram"
        Me.cmdRom2Ram.Size = New System.Drawing.Size(66, 36)
        Me.cmdRom2Ram.Text = "Rom2Ram"
        '
        'Timer1
        '
        Me.Timer1.Interval = 10
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 39)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tabLiveMaps)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.panelLog2Screen)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.SplitContainer1.Size = New System.Drawing.Size(1009, 499)
        Me.SplitContainer1.SplitterDistance = 849
        Me.SplitContainer1.TabIndex = 1
        '
        'tabLiveMaps
        '
        Me.tabLiveMaps.Controls.Add(Me.tpageGraph)
        Me.tabLiveMaps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabLiveMaps.Location = New System.Drawing.Point(0, 0)
        Me.tabLiveMaps.Name = "tabLiveMaps"
        Me.tabLiveMaps.SelectedIndex = 0
        Me.tabLiveMaps.Size = New System.Drawing.Size(849, 499)
        Me.tabLiveMaps.TabIndex = 0
        '
        'tpageGraph
        '
        Me.tpageGraph.Location = New System.Drawing.Point(4, 22)
        Me.tpageGraph.Name = "tpageGraph"
        Me.tpageGraph.Size = New System.Drawing.Size(841, 473)
        Me.tpageGraph.TabIndex = 0
        Me.tpageGraph.Text = "Graph"
        Me.tpageGraph.UseVisualStyleBackColor = True
        '
        'panelLog2Screen
        '
        Me.panelLog2Screen.AutoSize = True
        Me.panelLog2Screen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panelLog2Screen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelLog2Screen.Location = New System.Drawing.Point(3, 3)
        Me.panelLog2Screen.MinimumSize = New System.Drawing.Size(150, 2000)
        Me.panelLog2Screen.Name = "panelLog2Screen"
        Me.panelLog2Screen.Size = New System.Drawing.Size(150, 2000)
        Me.panelLog2Screen.TabIndex = 0
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Text = "NotifyIcon1"
        Me.NotifyIcon1.Visible = True
        '
        'hotkeyTimer
        '
        Me.hotkeyTimer.Interval = 1
        '
        'cmsTablesDGV
        '
        Me.cmsTablesDGV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsCopyAll, Me.cmsCopySelected, Me.ToolStripSeparator5, Me.cmsPasteAll, Me.cmsPasteSelected})
        Me.cmsTablesDGV.Name = "cmsTablesDGV"
        Me.cmsTablesDGV.Size = New System.Drawing.Size(150, 98)
        '
        'cmsCopyAll
        '
        Me.cmsCopyAll.Name = "cmsCopyAll"
        Me.cmsCopyAll.Size = New System.Drawing.Size(149, 22)
        Me.cmsCopyAll.Text = "Copy All"
        '
        'cmsCopySelected
        '
        Me.cmsCopySelected.Name = "cmsCopySelected"
        Me.cmsCopySelected.Size = New System.Drawing.Size(149, 22)
        Me.cmsCopySelected.Text = "Copy Selected"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(146, 6)
        '
        'cmsPasteAll
        '
        Me.cmsPasteAll.Name = "cmsPasteAll"
        Me.cmsPasteAll.Size = New System.Drawing.Size(149, 22)
        Me.cmsPasteAll.Text = "Paste All"
        '
        'cmsPasteSelected
        '
        Me.cmsPasteSelected.Name = "cmsPasteSelected"
        Me.cmsPasteSelected.Size = New System.Drawing.Size(149, 22)
        Me.cmsPasteSelected.Text = "Paste Selected"
        '
        'StatusStripLiveMap
        '
        Me.StatusStripLiveMap.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblAppVersionNumber, Me.lblKnockTrace, Me.lblGraphing, Me.lblStatus})
        Me.StatusStripLiveMap.Location = New System.Drawing.Point(0, 538)
        Me.StatusStripLiveMap.Name = "StatusStripLiveMap"
        Me.StatusStripLiveMap.Size = New System.Drawing.Size(1009, 24)
        Me.StatusStripLiveMap.TabIndex = 2
        '
        'lblAppVersionNumber
        '
        Me.lblAppVersionNumber.Name = "lblAppVersionNumber"
        Me.lblAppVersionNumber.Size = New System.Drawing.Size(17, 19)
        Me.lblAppVersionNumber.Text = "xx"
        '
        'lblKnockTrace
        '
        Me.lblKnockTrace.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblKnockTrace.Name = "lblKnockTrace"
        Me.lblKnockTrace.Size = New System.Drawing.Size(76, 19)
        Me.lblKnockTrace.Text = "Knock Trace"
        '
        'lblGraphing
        '
        Me.lblGraphing.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblGraphing.Name = "lblGraphing"
        Me.lblGraphing.Size = New System.Drawing.Size(60, 19)
        Me.lblGraphing.Text = "Graphing"
        '
        'lblStatus
        '
        Me.lblStatus.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(4, 19)
        '
        'EvoLiveMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1009, 562)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStripLiveMap)
        Me.Controls.Add(Me.MenuStrip)
        Me.Name = "EvoLiveMap"
        Me.Text = "EvoLiveMap"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabLiveMaps.ResumeLayout(False)
        Me.cmsTablesDGV.ResumeLayout(False)
        Me.StatusStripLiveMap.ResumeLayout(False)
        Me.StatusStripLiveMap.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StartStopButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ShowLogButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SettingsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDEADWrite As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tabLiveMaps As System.Windows.Forms.TabControl
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents panelLog2Screen As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnReadRam As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnWriteRam As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdEnableGraph As System.Windows.Forms.ToolStripButton
    Protected WithEvents MenuStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdKnockTrace As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdRom2Ram As System.Windows.Forms.ToolStripButton
    Friend WithEvents tpageGraph As System.Windows.Forms.TabPage
    Friend WithEvents hotkeyTimer As System.Windows.Forms.Timer
    Friend WithEvents cmsTablesDGV As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsCopyAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsCopySelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPasteAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPasteSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusStripLiveMap As System.Windows.Forms.StatusStrip
    Friend WithEvents lblAppVersionNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblKnockTrace As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblGraphing As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdLoadIgnAS As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdLoadFuelAS As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSmooth As System.Windows.Forms.ToolStripButton

End Class
