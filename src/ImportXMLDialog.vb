''' <summary>
''' Copies an ECU definition file into the definitions folder, so that Settings and LoadECUDialog
''' list it. A file that does not load as a definition is refused.
''' </summary>
Public Class ImportXMLDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim s As XmlSerializer = New XmlSerializer(GetType(EcuDefinations), New System.Type() {GetType(System.Collections.ArrayList), GetType(Tables), GetType(Requests)})
        Try
            Using fs As New FileStream(txtXMLFile.Text, FileMode.Open, FileAccess.Read)
                s.Deserialize(fs)
            End Using
        Catch ex As Exception
            MsgBox("Error In Loading File, not an ECU definition")
            Exit Sub
        End Try

        Dim ecuName As String = Path.GetFileNameWithoutExtension(txtXMLFile.Text)
        File.Copy(txtXMLFile.Text, EvoLiveMap.currentStartupDirectory & EvoLiveMap.ProgramSettings.xmlDefDirectory & ecuName & ".xml", True)
        If Not SettingsDialog.cmbCurrentXML.Items.Contains(ecuName) Then
            SettingsDialog.cmbCurrentXML.Items.Add(ecuName)
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If OpenXMLDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtXMLFile.Text = OpenXMLDialog.FileName
        End If
        ' Definition paths are built from the startup directory, which the file dialog can change.
        Environment.CurrentDirectory = EvoLiveMap.currentStartupDirectory
    End Sub
End Class
