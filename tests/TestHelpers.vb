''' <summary>
''' Lays out a working folder as the program expects it (settings.xml and a definitions folder with
''' a test ECU marked default), starts the main form's default instance there, and pumps its
''' messages while a test waits.
''' </summary>
Module TestHelpers
    Public Const EcuID As String = "TestEcu"
    Public Const MutTable As Integer = 0, FuelTable As Integer = 1, IgnitionTable As Integer = 2, BoostTable As Integer = 3, HexTable As Integer = 4, DeadTable As Integer = 5

    Public Function DefinitionSerializer() As XmlSerializer
        Return New XmlSerializer(GetType(EcuDefinations), New System.Type() {GetType(System.Collections.ArrayList), GetType(Tables), GetType(Requests)})
    End Function

    Public Function SettingsSerializer() As XmlSerializer
        Return New XmlSerializer(GetType(Settings), New System.Type() {GetType(System.Data.DataTable), GetType(System.Drawing.Color)})
    End Function

    Private Function NewTable(name As String, address As String, display As String, rom As String, roundto As Byte, isUint8 As Boolean, xs As String(), ys As String()) As Tables
        Dim t As New Tables With {.name = name, .address0 = address.Substring(0, 2), .address1 = address.Substring(2, 2), .address2 = address.Substring(4, 2), .address3 = address.Substring(6, 2),
                                  .scalingToDisplay = display, .scalingToRom = rom, .roundto = roundto, .isUint8 = isUint8}
        t.xElements.AddRange(xs)
        t.yElements.AddRange(ys)
        Return t
    End Function

    ''' <summary>
    ''' RAM FFFF8000 to FFFF80FF is loaded from ROM file offset 1000; the MUT table's entries point
    ''' at FFFF80A0 onward, one byte a request.
    ''' </summary>
    Public Function TestDefinition() As EcuDefinations
        Dim d As New EcuDefinations With {.ecuID = EcuID, .ramAddressStart = "FFFF8000", .romAddressStart = "00001000", .dataSegmentSize = "0100", .DEADLocation = "FFFF80F0"}
        d.addTable(NewTable("MUT Requests", "FFFF8000", "x", "x", 0, True, {"0", "1", "2", "3"}, {"0"}))
        d.addTable(NewTable("Fuel", "FFFF8040", "x/2", "x*2", 1, True, {"40", "80"}, {"1000", "2000"}))
        d.addTable(NewTable("Ignition", "FFFF8050", "x-20", "x+20", 0, True, {"40", "80", "120"}, {"1000", "2000", "3000"}))
        Dim boost As Tables = NewTable("Boost", "FFFF8060", "x*2", "x/2", 0, False, {"1", "2"}, {"1", "2"})
        boost.isaFlipper = True
        d.addTable(boost)
        d.addTable(NewTable("Hex", "FFFF8070", "xh", "xh", 0, False, {"1", "2"}, {"1"}))
        d.addTable(NewTable("DEAD", "FFFF80F0", "x", "x", 0, False, {"1"}, {"1"}))
        d.addRequest("load", "00", "%", 0, "x", True, True, True, 1)
        d.addRequest("rpm", "01", "rpm", 0, "x*10", True, True, True, 1)
        d.addRequest("knock", "02", "count", 0, "x", True, True, True, 1)
        d.addRequest("tps", "03", "%", 0, "x/2", True, False, False, 1)
        Return d
    End Function

    ''' <summary>
    ''' A fresh working folder holding settings.xml (the test ECU as default, logs kept there) and
    ''' definitions\TestEcu.xml; it becomes the current directory.
    ''' </summary>
    Public Function NewWorkFolder(Optional configure As Action(Of Settings) = Nothing) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "evolivemap-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "definitions"))
        Using fs As New FileStream(Path.Combine(folder, "definitions", EcuID & ".xml"), FileMode.Create)
            DefinitionSerializer().Serialize(fs, TestDefinition())
        End Using
        Dim s As New Settings With {.currentEcuID = EcuID, .currentEcuIsDefault = True, .loggingDirectory = folder, .graphingRefresh = 1}
        If configure IsNot Nothing Then configure(s)
        Using fs As New FileStream(Path.Combine(folder, "settings.xml"), FileMode.Create)
            SettingsSerializer().Serialize(fs, s)
        End Using
        Environment.CurrentDirectory = folder
        Return folder
    End Function

    Public ReadOnly Property MainForm As Global.EvoLiveMap.EvoLiveMap
        Get
            Return Global.EvoLiveMap.My.MyProject.Forms.EvoLiveMap
        End Get
    End Property

    ''' <summary>Shows the main form as the program's start does, which runs its Load.</summary>
    Public Function StartProgram(Optional configure As Action(Of Settings) = Nothing, Optional folderReady As Boolean = False) As Global.EvoLiveMap.EvoLiveMap
        If Not folderReady Then NewWorkFolder(configure)
        Dim f = MainForm
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Stops logging if it runs and closes the main form, which saves settings and definition.</summary>
    Public Sub CloseProgram()
        Dim f = MainForm
        If f.StartStopButton.Text = "Stop" Then
            f.StartStopButton.PerformClick()
            WaitFor(Function() f.StartStopButton.Text = "Start")
        End If
        f.Close()
        Application.DoEvents()
    End Sub

    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 15)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition()
            If DateTime.Now > limit Then Throw New TimeoutException("condition not met")
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>Starts logging from the toolbar and waits until the link runs.</summary>
    Public Sub StartLogging(f As Global.EvoLiveMap.EvoLiveMap)
        f.StartStopButton.PerformClick()
        WaitFor(Function() f.dmaIO.loggerStatus() = 2)
    End Sub

    ''' <summary>
    ''' Runs action; the first modal form that opens meanwhile, and was not open before, is handed
    ''' to handler from a timer on the form's thread.
    ''' </summary>
    Public Sub WithModal(action As Action, handler As Action(Of Form))
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible))
        Dim t As New Timer With {.Interval = 50}
        Dim handled As Boolean = False
        Dim failure As Exception = Nothing, failedForm As Form = Nothing
        AddHandler t.Tick, Sub()
                               For Each openForm As Form In Application.OpenForms
                                   If openForm.Visible AndAlso openForm.Modal AndAlso Not before.Contains(openForm) Then
                                       t.Stop()
                                       handled = True
                                       Try
                                           handler(openForm)
                                       Catch ex As Exception
                                           failure = ex
                                           failedForm = openForm
                                           openForm.DialogResult = DialogResult.Cancel
                                           openForm.Close()
                                       End Try
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Dispose()
        End Try
        If failure IsNot Nothing Then
            ' A fresh default instance for the next test.
            failedForm.Dispose()
            Throw New Exception("in the dialog: " & failure.Message, failure)
        End If
        Assert.True(handled, "no dialog opened")
    End Sub

    Public Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>The DataTable behind a table tab, as the program fills it.</summary>
    Public Function TableData(f As Global.EvoLiveMap.EvoLiveMap, tableIndex As Integer) As DataTable
        Return CType(TableGrid(f, tableIndex).DataSource, DataTable)
    End Function

    Public Function TableGrid(f As Global.EvoLiveMap.EvoLiveMap, tableIndex As Integer) As DataGridView
        Return CType(f.tabLiveMaps.TabPages(tableIndex + 2).Controls(0), DataGridView)
    End Function

    ''' <summary>Selects a table's tab, as a user does before Read or Write.</summary>
    Public Sub SelectTable(f As Global.EvoLiveMap.EvoLiveMap, tableIndex As Integer)
        f.tabLiveMaps.SelectedIndex = tableIndex + 2
        Application.DoEvents()
    End Sub

    ''' <summary>Writes the table on screen to RAM and waits for the link to report it.</summary>
    Public Sub WriteTable(f As Global.EvoLiveMap.EvoLiveMap, tableIndex As Integer)
        SelectTable(f, tableIndex)
        f.lblStatus.Text = ""
        f.btnWriteRam.PerformClick()
        WaitFor(Function() f.lblStatus.Text = "Ram Written Succesfully")
    End Sub

    ''' <summary>Empties the table on screen, reads it from RAM and waits until it is filled.</summary>
    Public Function ReadTable(f As Global.EvoLiveMap.EvoLiveMap, tableIndex As Integer) As DataTable
        SelectTable(f, tableIndex)
        Dim dt As DataTable = TableData(f, tableIndex)
        For Each row As DataRow In dt.Rows
            For c As Integer = 0 To dt.Columns.Count - 1
                row(c) = DBNull.Value
            Next
        Next
        f.btnReadRam.PerformClick()
        WaitFor(Function() dt.Rows.Cast(Of DataRow)().All(Function(r) r.ItemArray.All(Function(v) Not IsDBNull(v))))
        Return dt
    End Function

    Public Sub SetCells(dt As DataTable, ParamArray values As Object())
        Dim i As Integer = 0
        For Each row As DataRow In dt.Rows
            For c As Integer = 0 To dt.Columns.Count - 1
                row(c) = values(i)
                i += 1
            Next
        Next
    End Sub

    Public Function Cells(dt As DataTable) As Object()
        Return dt.Rows.Cast(Of DataRow)().SelectMany(Function(r) r.ItemArray).ToArray()
    End Function

    ''' <summary>A ROM file of 1100 bytes whose data segment (offset 1000) starts with these bytes.</summary>
    Public Function WriteRom(fileName As String, offset As Integer, ParamArray data As Byte()) As String
        Dim rom(&H1100 - 1) As Byte
        Array.Copy(data, 0, rom, &H1000 + offset, data.Length)
        Dim fullName As String = Path.Combine(Environment.CurrentDirectory, fileName)
        File.WriteAllBytes(fullName, rom)
        Return fullName
    End Function
End Module

Module EcuMemory
    ''' <summary>Writes bytes into ECU RAM through the program's own offline write.</summary>
    Public Sub SeedRam(address As String, ParamArray data As Byte())
        Dim io As New EvoDMAIO
        io.intialValues(New ArrayList, Environment.CurrentDirectory, 15625, "FFFFFFFF", 1, 1, False, 0)
        io.offlineWrite(address, data)
    End Sub

    ''' <summary>MUT table entries pointing at FFFF80A0 onward, followed by the bytes they point at.</summary>
    Public Sub SeedLiveValues(ParamArray values As Byte())
        Dim data(&HA0 + values.Length - 1) As Byte
        For i As Integer = 0 To values.Length - 1
            data(4 * i) = &HFF : data(4 * i + 1) = &HFF : data(4 * i + 2) = &H80 : data(4 * i + 3) = CByte(&HA0 + i)
            data(&HA0 + i) = values(i)
        Next
        SeedRam("FFFF8000", data)
    End Sub
End Module
