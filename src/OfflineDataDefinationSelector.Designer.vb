<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OfflineDataDefinationSelector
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtWB = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbWBIdx = New System.Windows.Forms.ComboBox()
        Me.txtBoost = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbBoostIdx = New System.Windows.Forms.ComboBox()
        Me.txtIgn = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbIgnIdx = New System.Windows.Forms.ComboBox()
        Me.txtSpeed = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbSpeedIdx = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtRPM = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbRPMIdx = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTime = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbTimeIdx = New System.Windows.Forms.ComboBox()
        Me.txtTPS = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbTPSIdx = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(235, 394)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtWB)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.cmbWBIdx)
        Me.GroupBox1.Controls.Add(Me.txtBoost)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cmbBoostIdx)
        Me.GroupBox1.Controls.Add(Me.txtIgn)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cmbIgnIdx)
        Me.GroupBox1.Controls.Add(Me.txtSpeed)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cmbSpeedIdx)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 189)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(346, 179)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Optional Data"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(263, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 13)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Column Number"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(95, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 13)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Column Header"
        '
        'txtWB
        '
        Me.txtWB.Enabled = False
        Me.txtWB.Location = New System.Drawing.Point(266, 135)
        Me.txtWB.Name = "txtWB"
        Me.txtWB.Size = New System.Drawing.Size(68, 20)
        Me.txtWB.TabIndex = 34
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 137)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Wideband Index:"
        '
        'cmbWBIdx
        '
        Me.cmbWBIdx.FormattingEnabled = True
        Me.cmbWBIdx.Location = New System.Drawing.Point(98, 134)
        Me.cmbWBIdx.Name = "cmbWBIdx"
        Me.cmbWBIdx.Size = New System.Drawing.Size(121, 21)
        Me.cmbWBIdx.TabIndex = 32
        '
        'txtBoost
        '
        Me.txtBoost.Enabled = False
        Me.txtBoost.Location = New System.Drawing.Point(266, 108)
        Me.txtBoost.Name = "txtBoost"
        Me.txtBoost.Size = New System.Drawing.Size(68, 20)
        Me.txtBoost.TabIndex = 31
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 110)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(66, 13)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "Boost Index:"
        '
        'cmbBoostIdx
        '
        Me.cmbBoostIdx.FormattingEnabled = True
        Me.cmbBoostIdx.Location = New System.Drawing.Point(98, 107)
        Me.cmbBoostIdx.Name = "cmbBoostIdx"
        Me.cmbBoostIdx.Size = New System.Drawing.Size(121, 21)
        Me.cmbBoostIdx.TabIndex = 29
        '
        'txtIgn
        '
        Me.txtIgn.Enabled = False
        Me.txtIgn.Location = New System.Drawing.Point(266, 81)
        Me.txtIgn.Name = "txtIgn"
        Me.txtIgn.Size = New System.Drawing.Size(68, 20)
        Me.txtIgn.TabIndex = 28
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Ignition Index:"
        '
        'cmbIgnIdx
        '
        Me.cmbIgnIdx.FormattingEnabled = True
        Me.cmbIgnIdx.Location = New System.Drawing.Point(98, 80)
        Me.cmbIgnIdx.Name = "cmbIgnIdx"
        Me.cmbIgnIdx.Size = New System.Drawing.Size(121, 21)
        Me.cmbIgnIdx.TabIndex = 26
        '
        'txtSpeed
        '
        Me.txtSpeed.Enabled = False
        Me.txtSpeed.Location = New System.Drawing.Point(266, 53)
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.Size = New System.Drawing.Size(68, 20)
        Me.txtSpeed.TabIndex = 25
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Speed Index:"
        '
        'cmbSpeedIdx
        '
        Me.cmbSpeedIdx.FormattingEnabled = True
        Me.cmbSpeedIdx.Location = New System.Drawing.Point(98, 52)
        Me.cmbSpeedIdx.Name = "cmbSpeedIdx"
        Me.cmbSpeedIdx.Size = New System.Drawing.Size(121, 21)
        Me.cmbSpeedIdx.TabIndex = 23
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtTPS)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.cmbTPSIdx)
        Me.GroupBox2.Controls.Add(Me.txtRPM)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cmbRPMIdx)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtTime)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cmbTimeIdx)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(346, 157)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Required Data"
        '
        'txtRPM
        '
        Me.txtRPM.Enabled = False
        Me.txtRPM.Location = New System.Drawing.Point(266, 88)
        Me.txtRPM.Name = "txtRPM"
        Me.txtRPM.Size = New System.Drawing.Size(68, 20)
        Me.txtRPM.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "RPM Index:"
        '
        'cmbRPMIdx
        '
        Me.cmbRPMIdx.FormattingEnabled = True
        Me.cmbRPMIdx.Location = New System.Drawing.Point(98, 88)
        Me.cmbRPMIdx.Name = "cmbRPMIdx"
        Me.cmbRPMIdx.Size = New System.Drawing.Size(121, 21)
        Me.cmbRPMIdx.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(263, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Column Number"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(95, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Column Header"
        '
        'txtTime
        '
        Me.txtTime.Enabled = False
        Me.txtTime.Location = New System.Drawing.Point(266, 61)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(68, 20)
        Me.txtTime.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Time Index:"
        '
        'cmbTimeIdx
        '
        Me.cmbTimeIdx.FormattingEnabled = True
        Me.cmbTimeIdx.Location = New System.Drawing.Point(98, 61)
        Me.cmbTimeIdx.Name = "cmbTimeIdx"
        Me.cmbTimeIdx.Size = New System.Drawing.Size(121, 21)
        Me.cmbTimeIdx.TabIndex = 9
        '
        'txtTPS
        '
        Me.txtTPS.Enabled = False
        Me.txtTPS.Location = New System.Drawing.Point(265, 115)
        Me.txtTPS.Name = "txtTPS"
        Me.txtTPS.Size = New System.Drawing.Size(68, 20)
        Me.txtTPS.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 118)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 13)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "TPS Index:"
        '
        'cmbTPSIdx
        '
        Me.cmbTPSIdx.FormattingEnabled = True
        Me.cmbTPSIdx.Location = New System.Drawing.Point(97, 115)
        Me.cmbTPSIdx.Name = "cmbTPSIdx"
        Me.cmbTPSIdx.Size = New System.Drawing.Size(121, 21)
        Me.cmbTPSIdx.TabIndex = 17
        '
        'OfflineDataDefinationSelector
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(393, 435)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OfflineDataDefinationSelector"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "OfflineDataDefinationSelector"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtWB As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents cmbWBIdx As ComboBox
    Friend WithEvents txtBoost As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents cmbBoostIdx As ComboBox
    Friend WithEvents txtIgn As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents cmbIgnIdx As ComboBox
    Friend WithEvents txtSpeed As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cmbSpeedIdx As ComboBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents txtRPM As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cmbRPMIdx As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtTime As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbTimeIdx As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents txtTPS As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents cmbTPSIdx As ComboBox
End Class
