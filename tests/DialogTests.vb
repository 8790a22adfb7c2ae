''' <summary>
''' Drives three dialogs through their buttons. The import test copies the running ECU's definition
''' to a temporary file with a fresh name, imports it, and then tries a plain-text file; the
''' NewRequestDialog test tries a two-character address before a four-character one; the last shows
''' CreateNewCarDefinationDialog a definition with a ROM MUT table address set and reads back its
''' text boxes.
''' </summary>
Public Class DialogTests
    <Fact>
    Public Sub ImportXmlCopiesADefinitionIntoTheListAndRefusesOtherFiles()
        Dim f = StartProgram()
        Try
            ' A GUID name keeps the imported file from matching a definition already in the
            ' folder, so the asserts can only pass on the new copy.
            Dim definition As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
            File.Copy(Path.Combine("definitions", EcuID & ".xml"), definition)
            Dim import = Global.EvoLiveMap.My.MyProject.Forms.ImportXMLDialog
            import.Show()
            import.txtXMLFile.Text = definition
            import.OK_Button.PerformClick()
            Dim name As String = Path.GetFileNameWithoutExtension(definition)
            Assert.True(File.Exists(Path.Combine("definitions", name & ".xml")))
            Assert.Contains(name, Global.EvoLiveMap.My.MyProject.Forms.SettingsDialog.cmbCurrentXML.Items.Cast(Of String)())

            File.WriteAllText("notes.xml", "plain text")
            import = Global.EvoLiveMap.My.MyProject.Forms.ImportXMLDialog
            import.Show()
            import.txtXMLFile.Text = Path.Combine(Environment.CurrentDirectory, "notes.xml")
            ' Refusal shows a message box; WithModal closes it so the click returns, and no
            ' notes.xml may then appear in definitions.
            WithModal(Sub() import.OK_Button.PerformClick(), Sub(box) box.Close())
            import.Close()
            Assert.False(File.Exists(Path.Combine("definitions", "notes.xml")))
        Finally
            CloseProgram()
        End Try
    End Sub

    <Fact>
    Public Sub NewRequestDialogOffersTheTwoCustomRequestsAndRefusesAShortAddress()
        Dim dialog As New NewRequestDialog
        dialog.Show()
        Try
            Assert.Equal({"Custom RAM Request", "Custom MUT Request"}, dialog.cbNewRequestType.Items.Cast(Of String)().ToArray())
            dialog.txtRequestDescription.Text = "boost"
            dialog.txtAddressToLog.Text = "A7"
            WithModal(Sub() dialog.OK_Button.PerformClick(), Sub(box) box.Close())
            ' A refused address leaves ramAddress Nothing, as the Requests constructors leave it.
            Assert.Null(dialog.selectedRequest().ramAddress)
            dialog.txtAddressToLog.Text = "A700"
            dialog.OK_Button.PerformClick()
            Assert.Equal("A700", dialog.selectedRequest().ramAddress)
        Finally
            dialog.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CreateNewCarDefinationDialogShowsTheDefinitionsAddresses()
        Dim definition = TestDefinition()
        definition.romMutTableAddress = "00002000"
        Dim dialog As New CreateNewCarDefinationDialog(definition, Path.GetTempPath())
        dialog.Show()
        Try
            Dim boxes = dialog.panelAddCarDefination.Controls.OfType(Of TextBox)().Select(Function(t) t.Text).ToArray()
            ' The fifth box shows the romMutTableAddress set above; the other seven come from the
            ' test definition.
            Assert.Equal({"", "FFFF8000", "00001000", "0100", "00002000", "FFFF80F0", "FFFF8000", "FFFF8040"}, boxes.Take(8).ToArray())
        Finally
            dialog.Dispose()
        End Try
    End Sub
End Class
