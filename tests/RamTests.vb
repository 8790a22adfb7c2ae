''' <summary>
''' Writes tables to the simulated ECU memory and reads them back while logging runs, and checks
''' saving a table into a numbered ROM copy, copying a ROM's data into RAM while idle, and the DEAD
''' reset.
''' </summary>
Public Class RamTests
    <Fact>
    Public Sub WriteThenReadGivesTheTableBackThroughScalingAndFlipper()
        Dim f = StartProgram()
        Try
            StartLogging(f)
            SetCells(TableData(f, BoostTable), -100.0, 300.0, 0.0, 1000.0)
            WriteTable(f, BoostTable)
            ' The negative and large values come back exact, so over this range the scaling pair
            ' and the flipper undo each other.
            Assert.Equal({-100.0, 300.0, 0.0, 1000.0}, Cells(ReadTable(f, BoostTable)))

            SetCells(TableData(f, MutTable), "80A0", "80A1", "0805", "FF10")
            WriteTable(f, MutTable)
            Assert.Equal({"80A0", "80A1", "0805", "FF10"}, Cells(ReadTable(f, MutTable)))
        Finally
            CloseProgram()
        End Try
    End Sub

    <Fact>
    Public Sub AnXhTableReadsOneHexValueACell()
        Dim f = StartProgram()
        Try
            StartLogging(f)
            SetCells(TableData(f, HexTable), "0012", "FF0A")
            WriteTable(f, HexTable)
            Assert.Equal({"0012", "FF0A"}, Cells(ReadTable(f, HexTable)))
            Assert.Equal("0012", TableGrid(f, HexTable)(0, 0).FormattedValue)
        Finally
            CloseProgram()
        End Try
    End Sub

    <Fact>
    Public Sub SaveMapToRomWritesTheTableIntoANumberedCopyOfTheRom()
        Dim f = StartProgram(Sub(s) s.saveToEcuHexFile = True)
        Try
            f.ProgramSettings.currentEcuHexFileLocation = WriteRom("rom.bin", 0)
            StartLogging(f)
            SetCells(TableData(f, FuelTable), 10.0, 20.0, 30.0, 40.5)
            WriteTable(f, FuelTable)
        Finally
            CloseProgram()
        End Try
        Dim copy = File.ReadAllBytes("rom-1.bin")
        ' Each byte is twice a cell: 10, 30, 20 and 40.5 give 20, 60, 40 and 81, with the middle
        ' two cells in swapped order, and the copy is 0x1100 bytes long.
        Assert.Equal(New Byte() {20, 60, 40, 81}, copy.Skip(&H1040).Take(4).ToArray())
        Assert.Equal(&H1100, copy.Length)
        Assert.EndsWith("rom-1.bin", CType(SettingsSerializer().Deserialize(New StringReader(File.ReadAllText("settings.xml"))), Settings).currentEcuHexFileLocation)
    End Sub

    <Fact>
    Public Sub Rom2RamCopiesTheDataSegmentEachTimeWhileIdle()
        Dim f = StartProgram()
        Try
            f.ProgramSettings.currentEcuHexFileLocation = WriteRom("first.bin", &H40, 2, 4, 6, 8)
            f.cmdRom2Ram.PerformClick()
            f.ProgramSettings.currentEcuHexFileLocation = WriteRom("second.bin", &H40, 10, 12, 14, 16)
            f.cmdRom2Ram.PerformClick()
            Assert.Equal("Ram Written to", f.lblStatus.Text)
            Assert.Equal(0, f.dmaIO.loggerStatus())
            StartLogging(f)
            ' Only the second ROM's bytes reach RAM: 10, 12, 14 and 16 read back as 5, 7, 6 and 8,
            ' halved with the middle two swapped as in the save test.
            Assert.Equal({5.0, 7.0, 6.0, 8.0}, Cells(ReadTable(f, FuelTable)))
        Finally
            CloseProgram()
        End Try
    End Sub

    <Fact>
    Public Sub DeadResetWritesTwoZeroBytes()
        Dim f = StartProgram()
        Try
            SeedRam("FFFF80F0", &H12, &H34)
            Assert.True(f.btnDEADWrite.Enabled)
            f.btnDEADWrite.PerformClick()
            Assert.Equal("DEAD Reset", f.lblStatus.Text)
            StartLogging(f)
            ' The two seeded bytes read back as a single cell of 0.
            Assert.Equal({0.0}, Cells(ReadTable(f, DeadTable)))
        Finally
            CloseProgram()
        End Try
    End Sub
End Class
