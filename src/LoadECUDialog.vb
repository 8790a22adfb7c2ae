''' <summary>
''' Asks at start which ECU definition to load. The caller presets cmbCurrentEcu.Text to the
''' current ECU ID and reads it, and chkSetAsDefault, after ShowDialog.
''' </summary>
Public Class LoadECUDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LoadECUDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Filling the list would drop the preset text, so it is put back afterwards.
        Dim presetEcu As String = cmbCurrentEcu.Text
        cmbCurrentEcu.Items.Clear()
        SettingsDialog.loadXMLFileNames(cmbCurrentEcu)
        cmbCurrentEcu.Text = presetEcu
    End Sub
End Class
