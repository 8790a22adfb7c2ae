Public Class SettingsTests
    Private Sub ShowSettings(f As Global.EvoLiveMap.EvoLiveMap, handler As Action(Of SettingsDialog))
        WithModal(Sub() f.SettingsButton.PerformClick(), Sub(dlg) handler(CType(dlg, SettingsDialog)))
    End Sub

    <Fact>
    Public Sub FirstStartAsksForTheEcuAndSetAsDefaultSkipsTheQuestionNextTime()
        NewWorkFolder(Sub(s) s.currentEcuIsDefault = False)
        Dim listed As String() = Nothing
        WithModal(Sub() StartProgram(folderReady:=True),
                  Sub(dlg)
                      Dim choice = CType(dlg, LoadECUDialog)
                      listed = choice.cmbCurrentEcu.Items.Cast(Of String)().ToArray()
                      choice.cmbCurrentEcu.Text = EcuID
                      choice.chkSetAsDefault.Checked = True
                      choice.OK_Button.PerformClick()
                  End Sub)
        Try
            Assert.Equal({EcuID}, listed)
            Assert.Equal("EvoLiveMap - " & EcuID, MainForm.Text)
            Assert.True(MainForm.ProgramSettings.currentEcuIsDefault)
        Finally
            CloseProgram()
        End Try
    End Sub

    <Fact>
    Public Sub OkStoresTheFieldsMarksBadValuesAndSavesTheDefinitionUnderTheChosenId()
        Dim f = StartProgram()
        Dim ramError As String = Nothing, sleepError As String = Nothing
        Try
            ShowSettings(f, Sub(d)
                                Assert.Equal(EcuID, d.cmbCurrentXML.Text)
                                d.SettingsTab.SelectedTab = d.SettingsTabEcu
                                d.txtRam.Text = "FFFF80"
                                d.ValidateChildren()
                                ramError = d.errorProviderSettingsDialog.GetError(d.txtRam)
                                d.txtRam.Text = "FFFF9000"
                                d.SettingsTab.SelectedTab = d.SettingsTabAdvanced
                                d.txtMUTSleep.Text = "-2"
                                d.ValidateChildren()
                                sleepError = d.errorProviderSettingsDialog.GetError(d.txtMUTSleep)
                                d.txtMUTSleep.Text = "3"
                                d.cmbHotKey.Text = "F9"
                                d.cmbCurrentXML.Text = "Renamed"
                                d.OK_Button.PerformClick()
                            End Sub)
            Assert.Equal("Not a Valid Hex Address", ramError)
            Assert.Equal("Need a positive number", sleepError)
            Assert.Equal(3, f.ProgramSettings.mutSleep)
            Assert.Equal(Keys.F9, f.ProgramSettings.hotKey)
            Assert.True(f.hotkeyTimer.Enabled)
            Assert.Equal("FFFF9000", f.currentEcuSettings.ramAddressStart)
            Assert.True(File.Exists(Path.Combine("definitions", "Renamed.xml")))
        Finally
            f.hotkeyTimer.Enabled = False
            CloseProgram()
        End Try
    End Sub

    <Fact>
    Public Sub CancelReloadsTheDefinitionFromDisk()
        Dim f = StartProgram()
        Try
            f.currentEcuSettings.ramAddressStart = "FFFF9000"
            ShowSettings(f, Sub(d) d.Cancel_Button.PerformClick())
            Assert.Equal("FFFF8000", f.currentEcuSettings.ramAddressStart)
        Finally
            CloseProgram()
        End Try
    End Sub

    <Fact>
    Public Sub EditedRequestsRebuildTheListAndABadIdIsAskedForAgain()
        Dim f = StartProgram()
        Dim question As String = Nothing
        Try
            ShowSettings(f, Sub(d)
                                Dim requests = CType(d.DataGridViewRequests.DataSource, DataTable)
                                requests.Rows(3).Delete()
                                requests.Rows.Add("boost", "G5", "psi", "x/4", 1, True, True, False, 1)
                                WithModal(Sub() d.OK_Button.PerformClick(),
                                          Sub(box)
                                              question = String.Join("|", AllControls(box).Select(Function(c) c.Text))
                                              AllControls(box).OfType(Of TextBox)().First().Text = "05"
                                              AllControls(box).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                                          End Sub)
                            End Sub)
            Assert.Contains("Please enter a hex request ID for boost", question)
            Assert.Equal({"load", "rpm", "knock", "boost"}, f.currentEcuSettings.requests.Cast(Of Requests)().Select(Function(r) r.requestDisc).ToArray())
            Assert.Equal("05", f.currentEcuSettings.requestAt(3).requestID)
            Assert.Equal(4, f.panelLog2Screen.Controls.OfType(Of TextBox)().Count())
        Finally
            CloseProgram()
        End Try
    End Sub

    Private Sub Answer(box As Form, button As String)
        AllControls(box).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Sub

    <Fact>
    Public Sub TheEcuTabAddsATableAndKeepsEditsWhenSwitchingTables()
        Dim f = StartProgram()
        Try
            ShowSettings(f, Sub(d)
                                d.SettingsTab.SelectedTab = d.SettingsTabEcu
                                d.lstTables.SelectedIndex = FuelTable
                                d.txtScalingDisplay.Text = "x/4"
                                d.btnAddTable.PerformClick()
                                d.txtTableName.Text = "Spark"
                                WithModal(Sub() d.OK_Button.PerformClick(), Sub(box) Answer(box, "OK"))
                                Assert.Equal(6, f.currentEcuSettings.totalTables)
                                d.txtAddr0.Text = "FFFF8090"
                                d.lstXElements.Items.Add("10")
                                d.lstYElements.Items.Add("500")
                                d.cmbDataType.SelectedIndex = 1
                                d.chkFlipper.Checked = True
                                d.OK_Button.PerformClick()
                                d.lstTables.SelectedIndex = IgnitionTable
                                d.cmbRounding.SelectedIndex = 2
                                d.lstTables.SelectedIndex = FuelTable
                                d.OK_Button.PerformClick()
                            End Sub)
            Dim spark As Tables = f.currentEcuSettings.tableAt(6)
            Assert.Equal({"Spark", "FFFF8090", "10", "500"}, {spark.name, spark.address0 & spark.address1 & spark.address2 & spark.address3, spark.xElementAt(0), spark.yElementAt(0)})
            Assert.False(spark.isUint8)
            Assert.True(spark.isaFlipper)
            Assert.Equal("x/4", f.currentEcuSettings.tableAt(FuelTable).scalingToDisplay)
            Assert.Equal(2, f.currentEcuSettings.tableAt(IgnitionTable).roundto)
            Assert.Equal("Spark", f.tabLiveMaps.TabPages(8).Text)
        Finally
            CloseProgram()
        End Try
    End Sub

    <Fact>
    Public Sub TheFirstTableCanBeRemovedAndCancellingANewTableKeepsTheListWorking()
        Dim f = StartProgram()
        Try
            ShowSettings(f, Sub(d)
                                d.SettingsTab.SelectedTab = d.SettingsTabEcu
                                d.lstTables.SelectedIndex = MutTable
                                WithModal(Sub() d.btnRemoveTable.PerformClick(), Sub(box) Answer(box, "Yes"))
                                Assert.Equal("Fuel", d.txtTableName.Text)
                                d.txtScalingDisplay.Text = "x/8"
                                d.OK_Button.PerformClick()
                            End Sub)
            Assert.Equal({"Fuel", "x/8"}, {f.currentEcuSettings.tableAt(0).name, f.currentEcuSettings.tableAt(0).scalingToDisplay})
            ShowSettings(f, Sub(d)
                                d.SettingsTab.SelectedTab = d.SettingsTabEcu
                                d.btnAddTable.PerformClick()
                                d.Cancel_Button.PerformClick()
                            End Sub)
            ShowSettings(f, Sub(d)
                                d.SettingsTab.SelectedTab = d.SettingsTabEcu
                                Assert.True(d.lstTables.Enabled)
                                d.lstTables.SelectedIndex = 1
                                Assert.Equal("Ignition", d.txtTableName.Text)
                                d.OK_Button.PerformClick()
                            End Sub)
            Assert.Equal({"Ignition", "FFFF8050", "x-20"}, {f.currentEcuSettings.tableAt(1).name, f.currentEcuSettings.tableAt(1).address0 & f.currentEcuSettings.tableAt(1).address1 & f.currentEcuSettings.tableAt(1).address2 & f.currentEcuSettings.tableAt(1).address3, f.currentEcuSettings.tableAt(1).scalingToDisplay})
        Finally
            CloseProgram()
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingAnotherEcuLoadsItsDefinitionAndKeepsBothFiles()
        Dim other As EcuDefinations = TestDefinition()
        other.ecuID = "OtherEcu"
        other.ramAddressStart = "FFFF9000"
        NewWorkFolder()
        Using fs As New FileStream(Path.Combine("definitions", "OtherEcu.xml"), FileMode.Create)
            DefinitionSerializer().Serialize(fs, other)
        End Using
        Dim f = StartProgram(folderReady:=True)
        Try
            ShowSettings(f, Sub(d)
                                d.cmbCurrentXML.Text = "OtherEcu"
                                d.OK_Button.PerformClick()
                            End Sub)
            Assert.Equal("EvoLiveMap - OtherEcu", f.Text)
            Assert.Equal("FFFF9000", f.currentEcuSettings.ramAddressStart)
        Finally
            CloseProgram()
        End Try
        Using fs As New FileStream(Path.Combine("definitions", EcuID & ".xml"), FileMode.Open)
            Assert.Equal("FFFF8000", CType(DefinitionSerializer().Deserialize(fs), EcuDefinations).ramAddressStart)
        End Using
    End Sub
End Class
