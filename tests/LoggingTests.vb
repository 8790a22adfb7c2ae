''' <summary>
''' Runs a logging session against seeded live values and checks the screen boxes, the graph, the
''' knock colouring of a table cell and the CSV file written, then checks that a missing cable is
''' reported and the buttons come back.
''' </summary>
Public Class LoggingTests
    <Fact>
    Public Sub StartLogsToCsvDisplayGraphAndKnockTraceUntilStop()
        Dim f = StartProgram()
        Try
            SeedLiveValues(80, 200, 3, 50)
            SelectTable(f, IgnitionTable)
            StartLogging(f)
            Assert.True(f.btnReadRam.Enabled)
            Assert.False(f.SettingsButton.Enabled)
            Dim boxes = f.panelLog2Screen.Controls.OfType(Of TextBox)().ToArray()
            WaitFor(Function() boxes(2).Text = "3")
            ' The second seeded value, 200, appears as 2000, and the CSV's last column shows the
            ' fourth, 50, as 25, so values are scaled before they are displayed and logged.
            Assert.Equal({"80", "2000", "3"}, boxes.Select(Function(b) b.Text).ToArray())

            Dim graph = CType(f.tabLiveMaps.TabPages(0).Controls(0), ZedGraph.ZedGraphControl)
            WaitFor(Function() graph.GraphPane.CurveList(1).Points.Count > 0)
            Assert.Equal(2000, graph.GraphPane.CurveList(1).Points(0).Y)

            Dim knockCell = TableGrid(f, IgnitionTable)(1, 1)
            WaitFor(Function() knockCell.ToolTipText = "3")
            ' A knock count of 3 picks knock colour 3 from the program settings.
            Assert.Equal(f.ProgramSettings.knockColourAt(3), knockCell.Style.BackColor)

            f.StartStopButton.PerformClick()
            WaitFor(Function() f.StartStopButton.Text = "Start")
            Assert.False(f.btnReadRam.Enabled)
            Assert.True(f.SettingsButton.Enabled)
        Finally
            CloseProgram()
        End Try
        Dim lines = File.ReadAllLines(Directory.GetFiles(Environment.CurrentDirectory, "*.csv").Single())
        Assert.Equal("LogEntrySeconds,load(%),rpm(rpm),knock(count),tps(%),", lines(0))
        Assert.EndsWith(",80,2000,3,25,", lines(1))
    End Sub

    <Fact>
    Public Sub AMissingCableIsReportedAndTheButtonsReturn()
        ' FTDIDeviceID 1 names a device the D2XX module does not have, so opening the port fails.
        Dim f = StartProgram(Sub(s) s.FTDIDeviceID = 1)
        Try
            f.StartStopButton.PerformClick()
            WaitFor(Function() f.lblStatus.Text = "Unable To Open Port")
            WaitFor(Function() f.StartStopButton.Text = "Start")
            Assert.False(f.btnReadRam.Enabled)
        Finally
            CloseProgram()
        End Try
    End Sub
End Class
