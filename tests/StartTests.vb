Public Class StartTests
    <Fact>
    Public Sub StartBuildsTheWindowsAndCloseSavesSettingsAndDefinition()
        Dim f = StartProgram()
        Try
            Assert.Equal({"Live Graph", "Auto Smoothing", "MUT Requests", "Fuel", "Ignition", "Boost", "Hex", "DEAD"},
                         f.tabLiveMaps.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text).ToArray())
            Assert.Equal(3, f.panelLog2Screen.Controls.OfType(Of TextBox)().Count())
            Assert.False(f.hotkeyTimer.Enabled)
            f.ProgramSettings.mutSleep = 7
            f.currentEcuSettings.ecuID = "Changed"
        Finally
            CloseProgram()
        End Try
        Using fs As New FileStream("settings.xml", FileMode.Open)
            Assert.Equal(7, CType(SettingsSerializer().Deserialize(fs), Settings).mutSleep)
        End Using
        Using fs As New FileStream(Path.Combine("definitions", EcuID & ".xml"), FileMode.Open)
            Assert.Equal("Changed", CType(DefinitionSerializer().Deserialize(fs), EcuDefinations).ecuID)
        End Using
    End Sub
End Class
