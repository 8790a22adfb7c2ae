<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsDialog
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsDialog))
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.SettingDialogContainer = New System.Windows.Forms.SplitContainer
        Me.SettingsTab = New System.Windows.Forms.TabControl
        Me.SettingsTabBasic = New System.Windows.Forms.TabPage
        Me.chkSelectActiveCell = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.cmbHotKey = New System.Windows.Forms.ComboBox
        Me.btnImportXML = New System.Windows.Forms.Button
        Me.Label17 = New System.Windows.Forms.Label
        Me.chkEnableKnockTrace = New System.Windows.Forms.CheckBox
        Me.chkSaveMapToRom = New System.Windows.Forms.CheckBox
        Me.chkCurrentEcuDefault = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnChooseHexLocation = New System.Windows.Forms.Button
        Me.txtHexFileLocation = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbCurrentXML = New System.Windows.Forms.ComboBox
        Me.txtBaudRate = New System.Windows.Forms.TextBox
        Me.ChooseLogFolderButton = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtLogsLocation = New System.Windows.Forms.TextBox
        Me.SettingsTabAdvanced = New System.Windows.Forms.TabPage
        Me.txtFTDIDeviceID = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtGraphTPS = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtGraphingPts = New System.Windows.Forms.TextBox
        Me.txtGraphRefresh = New System.Windows.Forms.TextBox
        Me.txtMUTSleep = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.SettingsTabRequests = New System.Windows.Forms.TabPage
        Me.RequestsContainer = New System.Windows.Forms.SplitContainer
        Me.DataGridViewRequests = New System.Windows.Forms.DataGridView
        Me.SettingsTabEcu = New System.Windows.Forms.TabPage
        Me.txtSegSize = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtRam = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtRomAddr = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.btnRemoveTable = New System.Windows.Forms.Button
        Me.btnAddTable = New System.Windows.Forms.Button
        Me.lstTables = New System.Windows.Forms.ListBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmbDataType = New System.Windows.Forms.ComboBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.chkFlipper = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtScalingRom = New System.Windows.Forms.TextBox
        Me.cmbRounding = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtScalingDisplay = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.btnYRemove = New System.Windows.Forms.Button
        Me.btnYAdd = New System.Windows.Forms.Button
        Me.btnXRemove = New System.Windows.Forms.Button
        Me.btnXAdd = New System.Windows.Forms.Button
        Me.lstYElements = New System.Windows.Forms.ListBox
        Me.lstXElements = New System.Windows.Forms.ListBox
        Me.txtAddr0 = New System.Windows.Forms.TextBox
        Me.txtTableName = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtEcuID = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtDEADLocation = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.SettingsFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenRomDialog = New System.Windows.Forms.OpenFileDialog
        Me.errorProviderSettingsDialog = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblHelp = New System.Windows.Forms.ToolStripStatusLabel
        Me.SettingDialogContainer.Panel1.SuspendLayout()
        Me.SettingDialogContainer.Panel2.SuspendLayout()
        Me.SettingDialogContainer.SuspendLayout()
        Me.SettingsTab.SuspendLayout()
        Me.SettingsTabBasic.SuspendLayout()
        Me.SettingsTabAdvanced.SuspendLayout()
        Me.SettingsTabRequests.SuspendLayout()
        Me.RequestsContainer.Panel2.SuspendLayout()
        Me.RequestsContainer.SuspendLayout()
        CType(Me.DataGridViewRequests, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SettingsTabEcu.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.errorProviderSettingsDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(545, 6)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(457, 6)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'SettingDialogContainer
        '
        Me.SettingDialogContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingDialogContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SettingDialogContainer.Location = New System.Drawing.Point(0, 0)
        Me.SettingDialogContainer.Name = "SettingDialogContainer"
        Me.SettingDialogContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SettingDialogContainer.Panel1
        '
        Me.SettingDialogContainer.Panel1.Controls.Add(Me.SettingsTab)
        '
        'SettingDialogContainer.Panel2
        '
        Me.SettingDialogContainer.Panel2.Controls.Add(Me.Label27)
        Me.SettingDialogContainer.Panel2.Controls.Add(Me.Cancel_Button)
        Me.SettingDialogContainer.Panel2.Controls.Add(Me.OK_Button)
        Me.SettingDialogContainer.Size = New System.Drawing.Size(624, 487)
        Me.SettingDialogContainer.SplitterDistance = 451
        Me.SettingDialogContainer.TabIndex = 1
        '
        'SettingsTab
        '
        Me.SettingsTab.Controls.Add(Me.SettingsTabBasic)
        Me.SettingsTab.Controls.Add(Me.SettingsTabAdvanced)
        Me.SettingsTab.Controls.Add(Me.SettingsTabRequests)
        Me.SettingsTab.Controls.Add(Me.SettingsTabEcu)
        Me.SettingsTab.Controls.Add(Me.TabPage1)
        Me.SettingsTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingsTab.Location = New System.Drawing.Point(0, 0)
        Me.SettingsTab.Name = "SettingsTab"
        Me.SettingsTab.SelectedIndex = 0
        Me.SettingsTab.Size = New System.Drawing.Size(624, 451)
        Me.SettingsTab.TabIndex = 0
        '
        'SettingsTabBasic
        '
        Me.SettingsTabBasic.Controls.Add(Me.chkSelectActiveCell)
        Me.SettingsTabBasic.Controls.Add(Me.Label20)
        Me.SettingsTabBasic.Controls.Add(Me.cmbHotKey)
        Me.SettingsTabBasic.Controls.Add(Me.btnImportXML)
        Me.SettingsTabBasic.Controls.Add(Me.Label17)
        Me.SettingsTabBasic.Controls.Add(Me.chkEnableKnockTrace)
        Me.SettingsTabBasic.Controls.Add(Me.chkSaveMapToRom)
        Me.SettingsTabBasic.Controls.Add(Me.chkCurrentEcuDefault)
        Me.SettingsTabBasic.Controls.Add(Me.Label5)
        Me.SettingsTabBasic.Controls.Add(Me.btnChooseHexLocation)
        Me.SettingsTabBasic.Controls.Add(Me.txtHexFileLocation)
        Me.SettingsTabBasic.Controls.Add(Me.Label3)
        Me.SettingsTabBasic.Controls.Add(Me.cmbCurrentXML)
        Me.SettingsTabBasic.Controls.Add(Me.txtBaudRate)
        Me.SettingsTabBasic.Controls.Add(Me.ChooseLogFolderButton)
        Me.SettingsTabBasic.Controls.Add(Me.Label2)
        Me.SettingsTabBasic.Controls.Add(Me.Label1)
        Me.SettingsTabBasic.Controls.Add(Me.txtLogsLocation)
        Me.SettingsTabBasic.Location = New System.Drawing.Point(4, 22)
        Me.SettingsTabBasic.Name = "SettingsTabBasic"
        Me.SettingsTabBasic.Padding = New System.Windows.Forms.Padding(3)
        Me.SettingsTabBasic.Size = New System.Drawing.Size(616, 425)
        Me.SettingsTabBasic.TabIndex = 0
        Me.SettingsTabBasic.Text = "Basic Settings"
        Me.SettingsTabBasic.UseVisualStyleBackColor = True
        '
        'chkSelectActiveCell
        '
        Me.chkSelectActiveCell.AutoSize = True
        Me.chkSelectActiveCell.Location = New System.Drawing.Point(8, 205)
        Me.chkSelectActiveCell.Name = "chkSelectActiveCell"
        Me.chkSelectActiveCell.Size = New System.Drawing.Size(215, 17)
        Me.chkSelectActiveCell.TabIndex = 20
        Me.chkSelectActiveCell.Text = "Enable Slect Active Cell in Knock Trace"
        Me.chkSelectActiveCell.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(5, 284)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(75, 13)
        Me.Label20.TabIndex = 19
        Me.Label20.Text = "Short Cut Key:"
        '
        'cmbHotKey
        '
        Me.cmbHotKey.Enabled = False
        Me.cmbHotKey.FormattingEnabled = True
        Me.cmbHotKey.Items.AddRange(New Object() {"None", "End", "F4", "F9"})
        Me.cmbHotKey.Location = New System.Drawing.Point(143, 281)
        Me.cmbHotKey.Name = "cmbHotKey"
        Me.cmbHotKey.Size = New System.Drawing.Size(121, 21)
        Me.cmbHotKey.TabIndex = 18
        '
        'btnImportXML
        '
        Me.btnImportXML.Location = New System.Drawing.Point(143, 237)
        Me.btnImportXML.Name = "btnImportXML"
        Me.btnImportXML.Size = New System.Drawing.Size(54, 23)
        Me.btnImportXML.TabIndex = 17
        Me.btnImportXML.Text = "Create"
        Me.btnImportXML.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(5, 242)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(109, 13)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "Import XML From Old:"
        '
        'chkEnableKnockTrace
        '
        Me.chkEnableKnockTrace.AutoSize = True
        Me.chkEnableKnockTrace.Location = New System.Drawing.Point(8, 173)
        Me.chkEnableKnockTrace.Name = "chkEnableKnockTrace"
        Me.chkEnableKnockTrace.Size = New System.Drawing.Size(124, 17)
        Me.chkEnableKnockTrace.TabIndex = 14
        Me.chkEnableKnockTrace.Text = "Enable Knock Trace"
        Me.chkEnableKnockTrace.UseVisualStyleBackColor = True
        '
        'chkSaveMapToRom
        '
        Me.chkSaveMapToRom.AutoSize = True
        Me.chkSaveMapToRom.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSaveMapToRom.Location = New System.Drawing.Point(353, 160)
        Me.chkSaveMapToRom.Name = "chkSaveMapToRom"
        Me.chkSaveMapToRom.Size = New System.Drawing.Size(165, 17)
        Me.chkSaveMapToRom.TabIndex = 13
        Me.chkSaveMapToRom.Text = "Save Ram  Maps To Hex File"
        Me.chkSaveMapToRom.UseVisualStyleBackColor = True
        '
        'chkCurrentEcuDefault
        '
        Me.chkCurrentEcuDefault.AutoSize = True
        Me.chkCurrentEcuDefault.Location = New System.Drawing.Point(292, 95)
        Me.chkCurrentEcuDefault.Name = "chkCurrentEcuDefault"
        Me.chkCurrentEcuDefault.Size = New System.Drawing.Size(94, 17)
        Me.chkCurrentEcuDefault.TabIndex = 12
        Me.chkCurrentEcuDefault.Text = "Set As Default"
        Me.chkCurrentEcuDefault.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Ecu Hex File Location:"
        '
        'btnChooseHexLocation
        '
        Me.btnChooseHexLocation.Location = New System.Drawing.Point(464, 131)
        Me.btnChooseHexLocation.Name = "btnChooseHexLocation"
        Me.btnChooseHexLocation.Size = New System.Drawing.Size(54, 23)
        Me.btnChooseHexLocation.TabIndex = 10
        Me.btnChooseHexLocation.Text = "Choose"
        Me.btnChooseHexLocation.UseVisualStyleBackColor = True
        '
        'txtHexFileLocation
        '
        Me.txtHexFileLocation.Location = New System.Drawing.Point(143, 133)
        Me.txtHexFileLocation.Name = "txtHexFileLocation"
        Me.txtHexFileLocation.Size = New System.Drawing.Size(315, 20)
        Me.txtHexFileLocation.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Current Ecu XML:"
        '
        'cmbCurrentXML
        '
        Me.cmbCurrentXML.FormattingEnabled = True
        Me.cmbCurrentXML.Location = New System.Drawing.Point(143, 93)
        Me.cmbCurrentXML.Name = "cmbCurrentXML"
        Me.cmbCurrentXML.Size = New System.Drawing.Size(121, 21)
        Me.cmbCurrentXML.TabIndex = 6
        '
        'txtBaudRate
        '
        Me.txtBaudRate.Location = New System.Drawing.Point(143, 56)
        Me.txtBaudRate.Name = "txtBaudRate"
        Me.txtBaudRate.Size = New System.Drawing.Size(121, 20)
        Me.txtBaudRate.TabIndex = 5
        Me.txtBaudRate.Text = "15625"
        '
        'ChooseLogFolderButton
        '
        Me.ChooseLogFolderButton.Location = New System.Drawing.Point(464, 17)
        Me.ChooseLogFolderButton.Name = "ChooseLogFolderButton"
        Me.ChooseLogFolderButton.Size = New System.Drawing.Size(54, 23)
        Me.ChooseLogFolderButton.TabIndex = 4
        Me.ChooseLogFolderButton.Text = "Choose"
        Me.ChooseLogFolderButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "BaudRate:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Saved Logs Location:"
        '
        'txtLogsLocation
        '
        Me.txtLogsLocation.Location = New System.Drawing.Point(143, 20)
        Me.txtLogsLocation.Name = "txtLogsLocation"
        Me.txtLogsLocation.Size = New System.Drawing.Size(315, 20)
        Me.txtLogsLocation.TabIndex = 0
        '
        'SettingsTabAdvanced
        '
        Me.SettingsTabAdvanced.Controls.Add(Me.txtFTDIDeviceID)
        Me.SettingsTabAdvanced.Controls.Add(Me.Label25)
        Me.SettingsTabAdvanced.Controls.Add(Me.txtGraphTPS)
        Me.SettingsTabAdvanced.Controls.Add(Me.Label24)
        Me.SettingsTabAdvanced.Controls.Add(Me.txtGraphingPts)
        Me.SettingsTabAdvanced.Controls.Add(Me.txtGraphRefresh)
        Me.SettingsTabAdvanced.Controls.Add(Me.txtMUTSleep)
        Me.SettingsTabAdvanced.Controls.Add(Me.Label23)
        Me.SettingsTabAdvanced.Controls.Add(Me.Label22)
        Me.SettingsTabAdvanced.Controls.Add(Me.Label21)
        Me.SettingsTabAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.SettingsTabAdvanced.Name = "SettingsTabAdvanced"
        Me.SettingsTabAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.SettingsTabAdvanced.Size = New System.Drawing.Size(616, 425)
        Me.SettingsTabAdvanced.TabIndex = 3
        Me.SettingsTabAdvanced.Text = "Advanced Settings"
        Me.SettingsTabAdvanced.UseVisualStyleBackColor = True
        '
        'txtFTDIDeviceID
        '
        Me.txtFTDIDeviceID.Location = New System.Drawing.Point(100, 132)
        Me.txtFTDIDeviceID.Name = "txtFTDIDeviceID"
        Me.txtFTDIDeviceID.Size = New System.Drawing.Size(100, 20)
        Me.txtFTDIDeviceID.TabIndex = 9
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(8, 135)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(85, 13)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "FTDI Device ID:"
        '
        'txtGraphTPS
        '
        Me.txtGraphTPS.Location = New System.Drawing.Point(100, 101)
        Me.txtGraphTPS.Name = "txtGraphTPS"
        Me.txtGraphTPS.Size = New System.Drawing.Size(100, 20)
        Me.txtGraphTPS.TabIndex = 7
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(8, 104)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(68, 13)
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "Graph TPS%"
        '
        'txtGraphingPts
        '
        Me.txtGraphingPts.Location = New System.Drawing.Point(100, 40)
        Me.txtGraphingPts.Name = "txtGraphingPts"
        Me.txtGraphingPts.Size = New System.Drawing.Size(100, 20)
        Me.txtGraphingPts.TabIndex = 5
        '
        'txtGraphRefresh
        '
        Me.txtGraphRefresh.Location = New System.Drawing.Point(100, 70)
        Me.txtGraphRefresh.Name = "txtGraphRefresh"
        Me.txtGraphRefresh.Size = New System.Drawing.Size(100, 20)
        Me.txtGraphRefresh.TabIndex = 4
        '
        'txtMUTSleep
        '
        Me.txtMUTSleep.Location = New System.Drawing.Point(100, 10)
        Me.txtMUTSleep.Name = "txtMUTSleep"
        Me.txtMUTSleep.Size = New System.Drawing.Size(100, 20)
        Me.txtMUTSleep.TabIndex = 3
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(8, 73)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(79, 13)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "Graph Refresh:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(8, 43)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(71, 13)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Graph Points:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(8, 13)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(86, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "MUT Sleep (ms):"
        '
        'SettingsTabRequests
        '
        Me.SettingsTabRequests.Controls.Add(Me.RequestsContainer)
        Me.SettingsTabRequests.Location = New System.Drawing.Point(4, 22)
        Me.SettingsTabRequests.Name = "SettingsTabRequests"
        Me.SettingsTabRequests.Padding = New System.Windows.Forms.Padding(3)
        Me.SettingsTabRequests.Size = New System.Drawing.Size(616, 425)
        Me.SettingsTabRequests.TabIndex = 1
        Me.SettingsTabRequests.Text = "Requests"
        Me.SettingsTabRequests.UseVisualStyleBackColor = True
        '
        'RequestsContainer
        '
        Me.RequestsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RequestsContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.RequestsContainer.Location = New System.Drawing.Point(3, 3)
        Me.RequestsContainer.Name = "RequestsContainer"
        Me.RequestsContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'RequestsContainer.Panel2
        '
        Me.RequestsContainer.Panel2.Controls.Add(Me.DataGridViewRequests)
        Me.RequestsContainer.Size = New System.Drawing.Size(610, 419)
        Me.RequestsContainer.SplitterDistance = 31
        Me.RequestsContainer.TabIndex = 0
        '
        'DataGridViewRequests
        '
        Me.DataGridViewRequests.AllowDrop = True
        Me.DataGridViewRequests.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewRequests.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewRequests.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewRequests.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewRequests.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRequests.Location = New System.Drawing.Point(0, 0)
        Me.DataGridViewRequests.Name = "DataGridViewRequests"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewRequests.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewRequests.Size = New System.Drawing.Size(610, 384)
        Me.DataGridViewRequests.TabIndex = 0
        '
        'SettingsTabEcu
        '
        Me.SettingsTabEcu.Controls.Add(Me.txtSegSize)
        Me.SettingsTabEcu.Controls.Add(Me.Label16)
        Me.SettingsTabEcu.Controls.Add(Me.txtRam)
        Me.SettingsTabEcu.Controls.Add(Me.Label15)
        Me.SettingsTabEcu.Controls.Add(Me.txtRomAddr)
        Me.SettingsTabEcu.Controls.Add(Me.Label14)
        Me.SettingsTabEcu.Controls.Add(Me.SplitContainer1)
        Me.SettingsTabEcu.Controls.Add(Me.txtEcuID)
        Me.SettingsTabEcu.Controls.Add(Me.Label6)
        Me.SettingsTabEcu.Controls.Add(Me.txtDEADLocation)
        Me.SettingsTabEcu.Controls.Add(Me.Label4)
        Me.SettingsTabEcu.Location = New System.Drawing.Point(4, 22)
        Me.SettingsTabEcu.Name = "SettingsTabEcu"
        Me.SettingsTabEcu.Size = New System.Drawing.Size(616, 425)
        Me.SettingsTabEcu.TabIndex = 2
        Me.SettingsTabEcu.Text = "Ecu Defination"
        Me.SettingsTabEcu.UseVisualStyleBackColor = True
        '
        'txtSegSize
        '
        Me.txtSegSize.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSegSize.Location = New System.Drawing.Point(399, 39)
        Me.txtSegSize.Name = "txtSegSize"
        Me.txtSegSize.Size = New System.Drawing.Size(72, 20)
        Me.txtSegSize.TabIndex = 14
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(396, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(75, 13)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "Segment Size:"
        '
        'txtRam
        '
        Me.txtRam.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRam.Location = New System.Drawing.Point(292, 49)
        Me.txtRam.Name = "txtRam"
        Me.txtRam.Size = New System.Drawing.Size(100, 20)
        Me.txtRam.TabIndex = 12
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(202, 52)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(69, 13)
        Me.Label15.TabIndex = 11
        Me.Label15.Text = "Start of Ram:"
        '
        'txtRomAddr
        '
        Me.txtRomAddr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRomAddr.Location = New System.Drawing.Point(292, 16)
        Me.txtRomAddr.Name = "txtRomAddr"
        Me.txtRomAddr.Size = New System.Drawing.Size(100, 20)
        Me.txtRomAddr.TabIndex = 10
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(202, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(69, 13)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Start of Rom:"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(8, 75)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(608, 350)
        Me.SplitContainer1.SplitterDistance = 189
        Me.SplitContainer1.TabIndex = 8
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.btnRemoveTable)
        Me.Panel2.Controls.Add(Me.btnAddTable)
        Me.Panel2.Controls.Add(Me.lstTables)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(189, 350)
        Me.Panel2.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(1, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 13)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Tables:"
        '
        'btnRemoveTable
        '
        Me.btnRemoveTable.Location = New System.Drawing.Point(113, 299)
        Me.btnRemoveTable.Name = "btnRemoveTable"
        Me.btnRemoveTable.Size = New System.Drawing.Size(72, 23)
        Me.btnRemoveTable.TabIndex = 20
        Me.btnRemoveTable.Text = "Remove"
        Me.btnRemoveTable.UseVisualStyleBackColor = True
        '
        'btnAddTable
        '
        Me.btnAddTable.Location = New System.Drawing.Point(4, 299)
        Me.btnAddTable.Name = "btnAddTable"
        Me.btnAddTable.Size = New System.Drawing.Size(72, 23)
        Me.btnAddTable.TabIndex = 19
        Me.btnAddTable.Text = "Add"
        Me.btnAddTable.UseVisualStyleBackColor = True
        '
        'lstTables
        '
        Me.lstTables.FormattingEnabled = True
        Me.lstTables.Location = New System.Drawing.Point(4, 19)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.Size = New System.Drawing.Size(181, 277)
        Me.lstTables.TabIndex = 18
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.cmbDataType)
        Me.Panel1.Controls.Add(Me.Label26)
        Me.Panel1.Controls.Add(Me.chkFlipper)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.txtScalingRom)
        Me.Panel1.Controls.Add(Me.cmbRounding)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.txtScalingDisplay)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.btnYRemove)
        Me.Panel1.Controls.Add(Me.btnYAdd)
        Me.Panel1.Controls.Add(Me.btnXRemove)
        Me.Panel1.Controls.Add(Me.btnXAdd)
        Me.Panel1.Controls.Add(Me.lstYElements)
        Me.Panel1.Controls.Add(Me.lstXElements)
        Me.Panel1.Controls.Add(Me.txtAddr0)
        Me.Panel1.Controls.Add(Me.txtTableName)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Location = New System.Drawing.Point(22, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(388, 344)
        Me.Panel1.TabIndex = 15
        '
        'cmbDataType
        '
        Me.cmbDataType.AutoCompleteCustomSource.AddRange(New String() {"Uint8", "Uint16"})
        Me.cmbDataType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataType.FormattingEnabled = True
        Me.cmbDataType.Items.AddRange(New Object() {"Uint8", "Uint16"})
        Me.cmbDataType.Location = New System.Drawing.Point(88, 187)
        Me.cmbDataType.Name = "cmbDataType"
        Me.cmbDataType.Size = New System.Drawing.Size(64, 21)
        Me.cmbDataType.TabIndex = 39
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(3, 193)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(60, 13)
        Me.Label26.TabIndex = 38
        Me.Label26.Text = "Data Type:"
        '
        'chkFlipper
        '
        Me.chkFlipper.AutoSize = True
        Me.chkFlipper.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFlipper.Location = New System.Drawing.Point(3, 164)
        Me.chkFlipper.Name = "chkFlipper"
        Me.chkFlipper.Size = New System.Drawing.Size(144, 17)
        Me.chkFlipper.TabIndex = 37
        Me.chkFlipper.Text = "Flip For Negative Values:"
        Me.chkFlipper.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 141)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 13)
        Me.Label19.TabIndex = 36
        Me.Label19.Text = "Rom:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(3, 115)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(44, 13)
        Me.Label18.TabIndex = 35
        Me.Label18.Text = "Display:"
        '
        'txtScalingRom
        '
        Me.txtScalingRom.Location = New System.Drawing.Point(50, 138)
        Me.txtScalingRom.Name = "txtScalingRom"
        Me.txtScalingRom.Size = New System.Drawing.Size(102, 20)
        Me.txtScalingRom.TabIndex = 34
        '
        'cmbRounding
        '
        Me.cmbRounding.AutoCompleteCustomSource.AddRange(New String() {"0", "1", "2", "3"})
        Me.cmbRounding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRounding.FormattingEnabled = True
        Me.cmbRounding.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.cmbRounding.Location = New System.Drawing.Point(88, 214)
        Me.cmbRounding.Name = "cmbRounding"
        Me.cmbRounding.Size = New System.Drawing.Size(64, 21)
        Me.cmbRounding.TabIndex = 33
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 220)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(58, 13)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "Round To:"
        '
        'txtScalingDisplay
        '
        Me.txtScalingDisplay.Location = New System.Drawing.Point(50, 112)
        Me.txtScalingDisplay.Name = "txtScalingDisplay"
        Me.txtScalingDisplay.Size = New System.Drawing.Size(102, 20)
        Me.txtScalingDisplay.TabIndex = 31
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(53, 96)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 13)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "Scaling To"
        '
        'btnYRemove
        '
        Me.btnYRemove.Location = New System.Drawing.Point(351, 259)
        Me.btnYRemove.Name = "btnYRemove"
        Me.btnYRemove.Size = New System.Drawing.Size(31, 23)
        Me.btnYRemove.TabIndex = 27
        Me.btnYRemove.Text = "-"
        Me.btnYRemove.UseVisualStyleBackColor = True
        '
        'btnYAdd
        '
        Me.btnYAdd.Location = New System.Drawing.Point(280, 259)
        Me.btnYAdd.Name = "btnYAdd"
        Me.btnYAdd.Size = New System.Drawing.Size(31, 23)
        Me.btnYAdd.TabIndex = 26
        Me.btnYAdd.Text = "+"
        Me.btnYAdd.UseVisualStyleBackColor = True
        '
        'btnXRemove
        '
        Me.btnXRemove.Location = New System.Drawing.Point(232, 259)
        Me.btnXRemove.Name = "btnXRemove"
        Me.btnXRemove.Size = New System.Drawing.Size(31, 23)
        Me.btnXRemove.TabIndex = 25
        Me.btnXRemove.Text = "-"
        Me.btnXRemove.UseVisualStyleBackColor = True
        '
        'btnXAdd
        '
        Me.btnXAdd.Location = New System.Drawing.Point(161, 259)
        Me.btnXAdd.Name = "btnXAdd"
        Me.btnXAdd.Size = New System.Drawing.Size(31, 23)
        Me.btnXAdd.TabIndex = 24
        Me.btnXAdd.Text = "+"
        Me.btnXAdd.UseVisualStyleBackColor = True
        '
        'lstYElements
        '
        Me.lstYElements.FormattingEnabled = True
        Me.lstYElements.Location = New System.Drawing.Point(280, 57)
        Me.lstYElements.Name = "lstYElements"
        Me.lstYElements.Size = New System.Drawing.Size(102, 199)
        Me.lstYElements.TabIndex = 29
        '
        'lstXElements
        '
        Me.lstXElements.FormattingEnabled = True
        Me.lstXElements.Location = New System.Drawing.Point(161, 57)
        Me.lstXElements.Name = "lstXElements"
        Me.lstXElements.Size = New System.Drawing.Size(102, 199)
        Me.lstXElements.TabIndex = 28
        '
        'txtAddr0
        '
        Me.txtAddr0.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddr0.Location = New System.Drawing.Point(50, 54)
        Me.txtAddr0.MaxLength = 8
        Me.txtAddr0.Name = "txtAddr0"
        Me.txtAddr0.Size = New System.Drawing.Size(102, 20)
        Me.txtAddr0.TabIndex = 20
        '
        'txtTableName
        '
        Me.txtTableName.Enabled = False
        Me.txtTableName.Location = New System.Drawing.Point(104, 4)
        Me.txtTableName.Name = "txtTableName"
        Me.txtTableName.Size = New System.Drawing.Size(159, 20)
        Me.txtTableName.TabIndex = 19
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(287, 41)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(82, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Y Axis Elements"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(172, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "X Axis Elements"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 57)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Address:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(68, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Table Name:"
        '
        'txtEcuID
        '
        Me.txtEcuID.Enabled = False
        Me.txtEcuID.Location = New System.Drawing.Point(95, 20)
        Me.txtEcuID.Name = "txtEcuID"
        Me.txtEcuID.Size = New System.Drawing.Size(100, 20)
        Me.txtEcuID.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Ecu Label:"
        '
        'txtDEADLocation
        '
        Me.txtDEADLocation.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDEADLocation.Location = New System.Drawing.Point(95, 49)
        Me.txtDEADLocation.Name = "txtDEADLocation"
        Me.txtDEADLocation.Size = New System.Drawing.Size(100, 20)
        Me.txtDEADLocation.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "DEAD Location:"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.RichTextBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(616, 425)
        Me.TabPage1.TabIndex = 4
        Me.TabPage1.Text = "About"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(3, 3)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(610, 419)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = resources.GetString("RichTextBox1.Text")
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(9, 11)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(110, 13)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "EvoLiveMap (c) GARSANO"
        '
        'OpenRomDialog
        '
        Me.OpenRomDialog.Filter = "|*.hex||*.bin"
        '
        'errorProviderSettingsDialog
        '
        Me.errorProviderSettingsDialog.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errorProviderSettingsDialog.ContainerControl = Me
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblHelp})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 487)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(624, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblHelp
        '
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(0, 17)
        '
        'SettingsDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(624, 509)
        Me.Controls.Add(Me.SettingDialogContainer)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.Name = "SettingsDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.SettingDialogContainer.Panel1.ResumeLayout(False)
        Me.SettingDialogContainer.Panel2.ResumeLayout(False)
        Me.SettingDialogContainer.Panel2.PerformLayout()
        Me.SettingDialogContainer.ResumeLayout(False)
        Me.SettingsTab.ResumeLayout(False)
        Me.SettingsTabBasic.ResumeLayout(False)
        Me.SettingsTabBasic.PerformLayout()
        Me.SettingsTabAdvanced.ResumeLayout(False)
        Me.SettingsTabAdvanced.PerformLayout()
        Me.SettingsTabRequests.ResumeLayout(False)
        Me.RequestsContainer.Panel2.ResumeLayout(False)
        Me.RequestsContainer.ResumeLayout(False)
        CType(Me.DataGridViewRequests, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SettingsTabEcu.ResumeLayout(False)
        Me.SettingsTabEcu.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        CType(Me.errorProviderSettingsDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents SettingDialogContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents SettingsTab As System.Windows.Forms.TabControl
    Friend WithEvents SettingsTabBasic As System.Windows.Forms.TabPage
    Friend WithEvents SettingsTabRequests As System.Windows.Forms.TabPage
    Friend WithEvents SettingsTabEcu As System.Windows.Forms.TabPage
    Friend WithEvents txtLogsLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SettingsFolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ChooseLogFolderButton As System.Windows.Forms.Button
    Friend WithEvents txtBaudRate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbCurrentXML As System.Windows.Forms.ComboBox
    Friend WithEvents btnChooseHexLocation As System.Windows.Forms.Button
    Friend WithEvents txtHexFileLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkCurrentEcuDefault As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaveMapToRom As System.Windows.Forms.CheckBox
    Friend WithEvents OpenRomDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents RequestsContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridViewRequests As System.Windows.Forms.DataGridView
    Friend WithEvents txtEcuID As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDEADLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnYRemove As System.Windows.Forms.Button
    Friend WithEvents btnYAdd As System.Windows.Forms.Button
    Friend WithEvents btnXRemove As System.Windows.Forms.Button
    Friend WithEvents btnXAdd As System.Windows.Forms.Button
    Friend WithEvents lstYElements As System.Windows.Forms.ListBox
    Friend WithEvents lstXElements As System.Windows.Forms.ListBox
    Friend WithEvents txtAddr0 As System.Windows.Forms.TextBox
    Friend WithEvents txtTableName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnRemoveTable As System.Windows.Forms.Button
    Friend WithEvents btnAddTable As System.Windows.Forms.Button
    Friend WithEvents lstTables As System.Windows.Forms.ListBox
    Friend WithEvents txtScalingDisplay As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbRounding As System.Windows.Forms.ComboBox
    Friend WithEvents chkEnableKnockTrace As System.Windows.Forms.CheckBox
    Friend WithEvents txtRomAddr As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtSegSize As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtRam As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnImportXML As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtScalingRom As System.Windows.Forms.TextBox
    Friend WithEvents errorProviderSettingsDialog As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkFlipper As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmbHotKey As System.Windows.Forms.ComboBox
    Friend WithEvents SettingsTabAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtGraphingPts As System.Windows.Forms.TextBox
    Friend WithEvents txtGraphRefresh As System.Windows.Forms.TextBox
    Friend WithEvents txtMUTSleep As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtGraphTPS As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblHelp As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents chkSelectActiveCell As System.Windows.Forms.CheckBox
    Friend WithEvents txtFTDIDeviceID As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cmbDataType As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox

End Class
