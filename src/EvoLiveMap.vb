' Drives a live ECU mapping window: it reads program settings and an ECU definition from XML,
' builds a tab per definition table plus a live graph tab and an auto-smoothing tab, and talks to
' the ECU through dmaIO. Starting logging runs dmaIO on a background thread, while Timer1 polls
' its status on the UI thread and hands each result array to the on-screen text boxes, the knock
' trace over the ignition table and the graph. Table tabs fill their DataTable from RAM through
' resultsReadEvent, and write cells back as bytes produced by the calc scaling expressions. After
' each definition load, workoutRequestTableIndexes must refill the request and table index fields.
' The settings and the definition are written back to disk when the form is disposed.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Timers
Imports System.Math
Imports System.ComponentModel
Imports System.Windows.Forms.DataGridViewComboBoxCell

Imports ZedGraph

Public Partial Class EvoLiveMap
    ''' <summary>
    ''' A relative name, so it is opened against the process's current directory at the moment of
    ''' each open, not against currentStartupDirectory.
    ''' </summary>
    Public Const CONST_SettingsFN As String = "settings.xml"
    ''' <summary>
    ''' Deserialized in Load and serialized in the Disposed handler; every handler reads its current
    ''' values, so changes made through toggles and the settings dialog persist only through that
    ''' final save.
    ''' </summary>
    Public ProgramSettings As Settings
    ''' <summary>
    ''' Replaced wholesale by loadCurrentEcu. Every request and table index used elsewhere is a
    ''' position in its lists, so the index fields and the table arrays must be rebuilt after any
    ''' reload.
    ''' </summary>
    Public currentEcuSettings As EcuDefinations
    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to resultsReadEvent and messageEvent; the
    ''' object is created in the constructor so those handlers are wired before Load runs.
    ''' </summary>
    Public WithEvents dmaIO As EvoDMAIO

    'Graphing
    Private ZedGraphControl1 As ZedGraphControl
    ''' <summary>
    ''' X coordinate of the next graph point, shared by all curves so one logged sample lines up
    ''' across them. Nothing shown here resets it, so it keeps counting across logging sessions.
    ''' </summary>
    Private pointIndex As Integer

    'Calculator
    Private calc As mcCalc

    ''' <summary>
    ''' Captured once in Load. It is the prefix for every ECU definition path, joined directly to
    ''' xmlDefDirectory with no separator added.
    ''' </summary>
    Public currentStartupDirectory As String

    'Tables
    Private dtTables() As DataTable
    ''' <summary>
    ''' Parallel to dtTables: slot j holds the grid bound to dtTables(j), and both match
    ''' currentEcuSettings.tableAt(j) and tab j + CONSTInfoTabCount.
    ''' </summary>
    Private dgvTables() As garsanoDataGridView

    'LogToScreen Requests
    Private txtRequestsLogged As System.Collections.ArrayList

    ''' <summary>
    ''' Tabs 0 and 1 are the graph and smoothing pages, and table j sits on tab j +
    ''' CONSTInfoTabCount.
    ''' </summary>
    Private Const CONSTInfoTabCount As Integer = 2

    'Maps for calcs
    Private kcReqIdx As Byte
    ''' <summary>
    ''' Each of these holds a position found by name in workoutRequestTableIndexes. A request index
    ''' is used as loggedVals(index + 1), because slot 0 of the results holds a timestamp. Any name
    ''' that is not found leaves its field at its previous value, which starts at 0.
    ''' </summary>
    Private rpmReqIdx As Byte
    Private ldReqIdx As Byte
    Private ignTableIdx As Byte
    Private mutTableIdx As Byte
    Private fuelTableIndex As Byte
    Private tpsReqIdx As Byte

    'Tables
    Private dtAutoSmoothing As DataTable
    ''' <summary>
    ''' Shown on tab 1. Its data source is replaced by a copy of the ignition table each time
    ''' cmdLoadIgnAS is clicked.
    ''' </summary>
    Private dgvAutoSmoothing As garsanoDataGridView

    ''' <summary>
    ''' Time of the last setStatusLabelText call. Timer1 clears the label once statusLabelLife has
    ''' passed since then.
    ''' </summary>
    Private statusLabelTimer As DateTime
    Private statusLabelLife As TimeSpan
    ''' <summary>
    ''' Key state seen on the previous hotkeyTimer tick, so a press is acted on only on its rising
    ''' edge.
    ''' </summary>
    Private hotKeyWasDown As Boolean

    ''' <summary>
    ''' Creates the objects that the designer does not. All the layout that depends on the settings
    ''' or the ECU definition is deferred to Load.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ZedGraphControl1 = New ZedGraphControl
        calc = New mcCalc
        txtRequestsLogged = New System.Collections.ArrayList
        ' Must exist before Load, because the WithEvents handlers and every logging call go
        ' through this instance.
        dmaIO = New EvoDMAIO
        dgvAutoSmoothing = New garsanoDataGridView
        dtAutoSmoothing = New DataTable
        ' A status message stays this long before Timer1 clears it.
        statusLabelLife = TimeSpan.FromSeconds(5)
    End Sub

    ''' <summary>
    ''' Runs as the form is torn down. It closes the FTDI port first, then overwrites the settings
    ''' file, then writes the current ECU definition under its ID, so edits made in the session
    ''' survive a restart.
    ''' </summary>
    Private Sub EvoLiveMap_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The extra types let the serializer handle DataTable and Color members of Settings. The
        ' same list is used when reading in Load, so the two calls must stay in step.
        Dim s As XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(Settings), New System.Type() {GetType(System.Data.DataTable), GetType(System.Drawing.Color)})

        'Open a file for writing
        Dim fs As New FileStream(CONST_SettingsFN, FileMode.Create)

        dmaIO.endFTDIPort()
        s.Serialize(fs, ProgramSettings)
        fs.Close()

        ' The pieces are concatenated as they stand, so xmlDefDirectory must begin and end with a
        ' path separator for the path to resolve under the startup directory.
        Dim ecuDefFN As String = currentStartupDirectory & ProgramSettings.xmlDefDirectory & ProgramSettings.currentEcuID & ".xml"
        saveCurrentEcu(ecuDefFN)
    End Sub

    ''' <summary>
    ''' Order matters here: settings are loaded first, then the ECU choice is made, then the
    ''' definition is loaded, and only after that are the tabs built and the index fields worked out
    ''' from it.
    ''' </summary>
    Private Sub EvoLiveMap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        currentStartupDirectory = Environment.CurrentDirectory
        ' A 1 ms interval makes the timer poll the key state as fast as WinForms timers allow, so
        ' a brief press is not missed.
        hotkeyTimer.Interval = 1

        ' RAM read and write stay disabled until logging starts; toggleReadWriteButton flips them
        ' when logging starts and stops.
        btnReadRam.Enabled = False
        btnWriteRam.Enabled = False

        ToolStripSeparator2.Visible = False
        btnReadRam.Visible = False
        btnWriteRam.Visible = False

        cmdLoadFuelAS.Visible = False
        cmdLoadIgnAS.Visible = False
        cmdSmooth.Visible = False

        'Get appilcatio version number
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
        ' Shows the product version stamped into the running executable.
        lblAppVersionNumber.Text = "Ver: " & fvi.ProductVersion

        Dim fileName As String

        ' A missing file, or one that fails to deserialize, both end with default Settings. The
        ' failure case also tells the user and closes the stream first.
        If File.Exists(CONST_SettingsFN) Then
            fileName = CONST_SettingsFN
            Dim s As XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(Settings), New System.Type() {GetType(System.Data.DataTable), GetType(System.Drawing.Color)})
            Dim fs As System.IO.FileStream = New FileStream(fileName, FileMode.Open)

            Try
                ProgramSettings = CType(s.Deserialize(fs), Settings)
                fs.Close()
            Catch ex As Exception
                MsgBox("Error In Loading File, Loading Default Settings")
                fs.Close()
                ProgramSettings = New Settings

            End Try

        Else
            'No Settings to Fall Back Onto
            ProgramSettings = New Settings

        End If
        ' GetAsyncKeyState is a Windows call, so the hot key timer runs only when a key is set.
        hotkeyTimer.Enabled = ProgramSettings.hotKey <> Keys.None

        ' Shows the form before the modal ECU dialog, so the dialog opens over a visible main
        ' window.
        Me.Show()
        ' Unless the last ECU was marked as default, the user confirms or changes it in
        ' LoadECUDialog, which is prefilled with the saved ID.
        If Not ProgramSettings.currentEcuIsDefault Then
            LoadECUDialog.cmbCurrentEcu.Text = ProgramSettings.currentEcuID
            fileName = currentStartupDirectory & ProgramSettings.xmlDefDirectory & LoadECUDialog.cmbCurrentEcu.Text & ".xml"
            LoadECUDialog.ShowDialog()
            ' Ticking the box sets currentEcuIsDefault, so the next start skips the dialog and
            ' loads this ID directly.
            If LoadECUDialog.chkSetAsDefault.Checked Then
                ProgramSettings.currentEcuIsDefault = True
            End If
            ProgramSettings.currentEcuID = LoadECUDialog.cmbCurrentEcu.Text
        End If

        ' An empty ID gets a built-in default definition with no tabs built. currentEcuIsDefault
        ' is cleared so the dialog is offered again next start.
        If ProgramSettings.currentEcuID <> "" Then
            fileName = currentStartupDirectory & ProgramSettings.xmlDefDirectory & ProgramSettings.currentEcuID & ".xml"
            loadCurrentEcu(fileName)
            setupWindows()
            workoutRequestTableIndexes()
        Else
            currentEcuSettings = New EcuDefinations
            currentEcuSettings.createDefaultDef()
            ProgramSettings.currentEcuIsDefault = False
        End If
    End Sub

    ''' <summary>
    ''' Builds one curve per graphed request, in request order. graphing depends on that same order
    ''' to map a request to CurveList(curveIdx).
    ''' </summary>
    Private Sub setupZedGraph()
        With ZedGraphControl1.GraphPane
        'Basic Look
            .title.IsVisible = False
            .XAxis.Title.IsVisible = False
            .YAxis.Title.IsVisible = False

            .YAxis.MajorGrid.IsVisible = True
            .Chart.Fill.IsVisible = False

            ZedGraphControl1.IsShowHScrollBar = True

            'Setup scroll bar
            ZedGraphControl1.IsAutoScrollRange = True
            ZedGraphControl1.IsEnableHPan = True
            ZedGraphControl1.IsEnableHZoom = True
            ZedGraphControl1.IsEnableVPan = False
            ZedGraphControl1.IsEnableVZoom = False

            'setup list of curves
            Dim colIdx As Integer = 0
            .Legend.Fill.IsVisible = False
            .CurveList.Clear()
            For i As Integer = 0 To currentEcuSettings.totalRequests() - 1
                If currentEcuSettings.requestAt(i).isGraphed Then
                    ' A rolling list holds at most totalGraphingPoints points, dropping the oldest
                    ' once it is full.
                    Dim RollingList As New RollingPointPairList(ProgramSettings.totalGraphingPoints)
                    ' Curve colours are taken from the knock colour palette by graphed-curve
                    ' count, so the third graphed request uses knockColourAt(2).
                    .AddCurve(currentEcuSettings.requestAt(i).requestDisc, RollingList, ProgramSettings.knockColourAt(colIdx), SymbolType.None)
                    colIdx += 1
                End If
            Next


            ' The starting window spans 0 to totalGraphingPoints. Ticks fall every 10 points, with
            ' labels every 50.
            .XAxis.Scale.Min = 0
            .XAxis.Scale.Max = ProgramSettings.totalGraphingPoints
            .XAxis.Scale.MinorStep = 10
            .XAxis.Scale.MajorStep = 50
            ZedGraphControl1.AxisChange()
            ZedGraphControl1.Dock = DockStyle.Fill

        End With


    End Sub

    ''' <summary>
    ''' Rebuilds every definition-dependent control. The "default" definition from createDefaultDef
    ''' is skipped, leaving the previous layout untouched.
    ''' </summary>
    Private Sub setupWindows()

        If currentEcuSettings.ecuID = "default" Then
            Exit Sub
        End If

        Me.Text = "EvoLiveMap - " & currentEcuSettings.ecuID

        'DEAD
        If currentEcuSettings.DEADLocation <> "" And UCase(currentEcuSettings.DEADLocation) <> "FFFFFFFF" Then
            btnDEADWrite.Enabled = True
        End If

        lblGraphing.Enabled = ProgramSettings.displayGraphing
        If ProgramSettings.enableKnockTrace Then
            lblKnockTrace.Enabled = True
        Else
            lblKnockTrace.Enabled = False
        End If

        ' setupTables adds ZedGraphControl1 and dgvAutoSmoothing to their tabs before
        ' setupZedGraph and setupAutoSmoothing configure them.
        setupLogToScreen()
        setupTables()
        setupZedGraph()
        setupAutoSmoothing()
    End Sub

    ''' <summary>
    ''' Clears every tab and rebuilds them, so grid colours, knock marks and values from the
    ''' previous layout are lost.
    ''' </summary>
    Private Sub setupTables()
        tabLiveMaps.TabPages.Clear()

        ' ReDim takes an upper bound, so each array gets totalTables + 1 slots, and the last slot
        ' stays Nothing.
        ReDim dgvTables(currentEcuSettings.totalTables)
        ReDim dtTables(currentEcuSettings.totalTables)

        ' After the Clear above this is always true, so the graph and smoothing tabs are recreated
        ' on every call, at indexes 0 and 1.
        If tabLiveMaps.TabCount = 0 Then
            'Add two default tabs
            tabLiveMaps.TabPages.Add("tpageLiveGraph", "Live Graph")
            tabLiveMaps.TabPages(0).Controls.Add(ZedGraphControl1)

            tabLiveMaps.TabPages.Add("tpageAutoSmooth", "Auto Smoothing")
            tabLiveMaps.TabPages(1).Controls.Add(dgvAutoSmoothing)
        End If

        For j As Integer = 0 To currentEcuSettings.totalTables - 1
            ' Tabs are added in table order, which keeps tab j + CONSTInfoTabCount for table j, as
            ' createDataTableForTab relies on.
            tabLiveMaps.TabPages.Add("tpage" & currentEcuSettings.tableAt(j).name, currentEcuSettings.tableAt(j).name)
            createDataTableForTab(currentEcuSettings.tableAt(j).name, j)
        Next
    End Sub

    ''' <summary>
    ''' Makes a grid with one column per X axis label and one row per Y axis label. The cells stay
    ''' DBNull until a RAM read fills them, and tpIndex chooses both the definition table and the
    ''' tab.
    ''' </summary>
    Private Sub createDataTableForTab(ByVal tablename As String, ByVal tpIndex As Integer)
        Dim dt As New DataTable()
        Dim dgvTemp As New garsanoDataGridView()

        With currentEcuSettings.tableAt(tpIndex)

            ' MUT REQUESTS cells and tables scaled with "xh" hold hex text, so their columns are
            ' String; the other tables use Double.
            If UCase(.name) = "MUT REQUESTS" OrElse .scalingToDisplay.IndexOf("xh") <> -1 Then
                For j As Integer = 0 To .totalXElement - 1
                    dt.Columns.Add(New DataColumn(.xElementAt(j), GetType(String)))
                Next
            Else
                For j As Integer = 0 To .totalXElement - 1
                    dt.Columns.Add(New DataColumn(.xElementAt(j), GetType(Double)))
                Next
            End If


            For j As Integer = 0 To .totalYElement - 1
                ' Each added row is all DBNull, which writeLiveRam and autoSmooth check for before
                ' using a cell.
                dt.Rows.Add()
            Next

            ' Marks the empty rows as unchanged, so the later cell fills from RAM are the only
            ' changes recorded.
            dt.AcceptChanges()

            dgvTemp.DataSource = dt

            dgvTemp.Dock = DockStyle.Fill
            dgvTemp.AllowUserToAddRows = False
            dgvTemp.AllowUserToDeleteRows = False
            dgvTemp.AllowUserToOrderColumns = False

            dgvTemp.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            dgvTemp.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            dgvTemp.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders

            ' The shared context menu holds the copy and paste items, and those work on the grid
            ' of the selected tab.
            dgvTemp.ContextMenuStrip = cmsTablesDGV
            dgvTemp.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            dgvTemp.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        End With

        ' With two info tabs first, table 0 goes on tab 2, table 1 on tab 3, and so on.
        tabLiveMaps.TabPages(tpIndex + CONSTInfoTabCount).Controls.Add(dgvTemp)

        'Events
        dgvTemp.EditMode = DataGridViewEditMode.EditProgrammatically
        dgvTemp.tableDef = currentEcuSettings.tableAt(tpIndex)
        ' Every table grid shares one formatting handler, which rounds numeric cells to the
        ' table's roundto digits.
        AddHandler dgvTemp.CellFormatting, AddressOf GarsanoCellFormatting

        ' Stored at tpIndex so later handlers can reach the data and the grid by table index.
        dtTables(tpIndex) = dt
        dgvTables(tpIndex) = dgvTemp

    End Sub


    ''' <summary>
    ''' Adds a label and a read-only text box for each request marked for screen logging.
    ''' txtRequestsLogged keeps the boxes in request order, so log2Screen can fill them by counting
    ''' the same flag.
    ''' </summary>
    Private Sub setupLogToScreen()
        panelLog2Screen.Controls.Clear()
        txtRequestsLogged.Clear()

        'Stop Label Disappearing Behind Panel
        panelLog2Screen.Controls.Add(New System.Windows.Forms.Label)

        Dim i As Integer

        For i = 0 To currentEcuSettings.totalRequests - 1
            If currentEcuSettings.requestAt(i).isLoggedToScreen Then
                Dim txtReq As New TextBox
                Dim lblReq As New System.Windows.Forms.Label
                lblReq.Text = currentEcuSettings.requestAt(i).requestDisc
                txtReq.Text = ""
                txtReq.ReadOnly = True
                ' Fixed sizes, so each label and its box sit as a pair as the panel lays them out.
                lblReq.Size = New Size(80, 17)
                txtReq.Size = New Size(50, 20)

                panelLog2Screen.Controls.Add(lblReq)
                panelLog2Screen.Controls.Add(txtReq)
                txtRequestsLogged.Add(txtReq)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets only the look and behaviour of the smoothing grid; its data arrives later from
    ''' cmdLoadIgnAS_Click.
    ''' </summary>
    Private Sub setupAutoSmoothing()
        dgvAutoSmoothing.Dock = DockStyle.Fill
        dgvAutoSmoothing.AllowUserToAddRows = False
        dgvAutoSmoothing.AllowUserToDeleteRows = False
        dgvAutoSmoothing.AllowUserToOrderColumns = False
        dgvAutoSmoothing.AutoResizeColumns()

        dgvAutoSmoothing.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvAutoSmoothing.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgvAutoSmoothing.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        dgvAutoSmoothing.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
    End Sub

    ''' <summary>
    ''' Matches names regardless of case. If two entries share a name, the later one wins, and a
    ''' missing name leaves the field as it was.
    ''' </summary>
    Private Sub workoutRequestTableIndexes()
        For i As Integer = 0 To currentEcuSettings.totalRequests - 1
            If LCase(currentEcuSettings.requestAt(i).requestDisc) = "load" Then
                ldReqIdx = i
            End If
            If LCase(currentEcuSettings.requestAt(i).requestDisc) = "rpm" Then
                rpmReqIdx = i
            End If
            If LCase(currentEcuSettings.requestAt(i).requestDisc) = "knock" Then
                kcReqIdx = i
            End If
            If LCase(currentEcuSettings.requestAt(i).requestDisc) = "tps" Then
                tpsReqIdx = i
            End If
        Next


        For i As Integer = 0 To currentEcuSettings.totalTables - 1
            If LCase(currentEcuSettings.tableAt(i).name) = "ignition" Then
                ignTableIdx = i
            End If

            If LCase(currentEcuSettings.tableAt(i).name) = "fuel" Then
                fuelTableIndex = i
            End If

            If LCase(currentEcuSettings.tableAt(i).name) = "mut requests" Then
                mutTableIdx = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Any failure, a missing file included, falls back to the built-in default definition.
    ''' currentEcuIsDefault is cleared so that the next start asks for an ECU again.
    ''' </summary>
    Private Sub loadCurrentEcu(ByVal fileName As String)
        Dim fs As System.IO.FileStream = Nothing
        'Open a file for reading
        Try

            fs = New FileStream(fileName, FileMode.Open)

            ' The extra types let the serializer handle the ArrayList members and the Tables and
            ' Requests objects they hold.
            Dim s As XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(EcuDefinations), New System.Type() {GetType(System.Collections.ArrayList), GetType(Tables), GetType(Requests)})
            currentEcuSettings = CType(s.Deserialize(fs), EcuDefinations)
            fs.Close()
        Catch ex As Exception
            If Not fs Is Nothing Then fs.Close()
            MsgBox("Error In Loading File, Loading Default Ecu Settings")
            currentEcuSettings = New EcuDefinations
            currentEcuSettings.createDefaultDef()
            ProgramSettings.currentEcuIsDefault = False
        End Try

    End Sub

    ''' <summary>
    ''' FileMode.Create replaces any existing file of that name with the current definition.
    ''' </summary>
    Private Sub saveCurrentEcu(ByVal fileName As String)
        Dim s As XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(EcuDefinations), New System.Type() {GetType(System.Collections.ArrayList), GetType(Requests), GetType(Tables)})
        Dim fs As FileStream = New FileStream(fileName, FileMode.Create)

        s.Serialize(fs, currentEcuSettings)
        fs.Close()
    End Sub

    ''' <summary>
    ''' The timer is switched off at once and turned back on only at the end of a branch that keeps
    ''' logging, so a slow tick can never overlap the next one.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False

        If lblStatus.Text <> "" Then
            Debug.WriteLine("lblstatus empty")
        End If

        ' Clears the status once it has been shown for statusLabelLife, 5 seconds, after the last
        ' setStatusLabelText.
        If lblStatus.Text <> "" AndAlso DateTime.Now.Subtract(statusLabelTimer) >= statusLabelLife Then
            lblStatus.Text = ""
        End If


        ' Status 0 ends the polling: the buttons go back to their idle state and the timer stays
        ' off. Status 1 waits 100 ms on the UI thread and polls again. Any other status means
        ' results are ready to show.
        If dmaIO.loggerStatus() = 0 Then
            toggleReadWriteButton()
            toggleStartStopButton()
        ElseIf dmaIO.loggerStatus() = 1 Then
            D2XX_Unit_NET.Sleep(100)
            Timer1.Enabled = True
        Else


            ' Slot 0 is the timestamp and request i sits at slot i + 1, which every index below
            ' follows.
            Dim loggedVals() As Single = dmaIO.results

            'log2Screen
            If Not SplitContainer1.Panel2Collapsed Then
                log2Screen(loggedVals)
            End If

            'Knock Trace Graph
            If ProgramSettings.enableKnockTrace Then
                ' The Single values are rounded as they convert to the Integer and Byte
                ' parameters, so a knock of 2.6 arrives as 3.
                knockplot(loggedVals(ldReqIdx + 1), loggedVals(rpmReqIdx + 1), loggedVals(kcReqIdx + 1))
            End If

            'Graphing 
            If ProgramSettings.displayGraphing Then
                ' Points are added only at or above the TPS threshold. Samples below it leave no
                ' gap on the x axis, because pointIndex is not advanced.
                If loggedVals(tpsReqIdx + 1) >= ProgramSettings.tpsRangeForGraph Then
                    graphing(loggedVals)
                End If
            End If
            Timer1.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' Walks the requests in the same order as setupZedGraph, so the n-th graphed request feeds
    ''' CurveList(n).
    ''' </summary>
    Private Sub graphing(ByRef loggedVals() As Single)
        'Remember the First Value In Loggedvals Is the Local Timestamp
        Dim curveIdx As Integer = 0
        For i As Integer = 0 To currentEcuSettings.totalRequests() - 1
            If currentEcuSettings.requestAt(i).isGraphed Then
                Dim pointsList As ZedGraph.IPointListEdit = ZedGraphControl1.GraphPane.CurveList(curveIdx).Points
                'add New data point
                pointsList.Add(pointIndex, Round((loggedVals(i + 1) * currentEcuSettings.requestAt(i).graphMultiplier), currentEcuSettings.requestAt(i).rounding))
                curveIdx += 1
            End If
        Next

        Dim xScale As Scale = ZedGraphControl1.GraphPane.XAxis.Scale
        ' Near the right edge the view slides to a 200-point window ending one minor step past the
        ' newest point. With Max 500 and MinorStep 10, point 491 gives Max 501 and Min 301.
        If pointIndex > xScale.Max - xScale.MinorStep Then
            xScale.Max = pointIndex + xScale.MinorStep
            xScale.Min = xScale.Max - 200
        End If
        ZedGraphControl1.AxisChange()

        'Increment shared point counter
        pointIndex = pointIndex + 1

        ' Redraws only every graphingRefresh points to limit repaint cost. That setting must be
        ' non-zero, since integer Mod by zero throws.
        If pointIndex Mod ProgramSettings.graphingRefresh = 0 Then
            ZedGraphControl1.Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Marks the ignition cell nearest the current load and rpm with the highest knock seen there.
    ''' The cell's ToolTipText stores that highest value, so the colour only ever moves up until
    ''' cmdClear resets it.
    ''' </summary>
    Private Sub knockplot(ByVal load As Integer, ByVal rpm As Integer, ByVal knock As Byte)
        ' A grid with no rows means no ignition table has been built, so there is no cell to mark.
        If dgvTables(ignTableIdx).RowCount <= 0 Then
            Exit Sub
        End If
        ' Knock counts above the palette share its last colour; with 8 colours, a knock of 12 is
        ' stored as 7.
        If knock > ProgramSettings.knockColourCount - 1 Then
            knock = CByte(ProgramSettings.knockColourCount - 1)
        End If
        Dim loadIndex As Integer
        Dim rpmIndex As Integer
        Dim tempDiff As Single
        Dim currentDiff As Single = 9999

        ' Takes the load axis entry closest to the reading. With <=, a tie goes to the later
        ' entry, so load 90 between axis values 80 and 100 picks the 100 column.
        For i As Integer = 0 To currentEcuSettings.tableAt(ignTableIdx).totalXElement - 1
            tempDiff = Math.Abs(load - CDbl(currentEcuSettings.tableAt(ignTableIdx).xElementAt(i)))
            If tempDiff <= currentDiff Then
                currentDiff = tempDiff
                loadIndex = i
            End If
        Next

        currentDiff = 9999
        ' The same nearest-entry search on the rpm axis picks the row.
        For i As Integer = 0 To currentEcuSettings.tableAt(ignTableIdx).totalYElement - 1
            tempDiff = Math.Abs(rpm - CDbl(currentEcuSettings.tableAt(ignTableIdx).yElementAt(i)))
            If tempDiff <= currentDiff Then
                currentDiff = tempDiff
                rpmIndex = i
            End If
        Next

        Dim oldknockStr As String = dgvTables(ignTableIdx).Item(loadIndex, rpmIndex).ToolTipText
        Dim oldknock As Integer

        ' An empty tooltip means the cell has no knock recorded yet, and -1 lets even a knock of 0
        ' colour it.
        If oldknockStr <> "" Then
            oldknock = CInt(Val(oldknockStr))
        Else
            oldknock = -1
        End If

        ' Lower knock never overwrites a higher one already recorded.
        If knock > oldknock Then
            dgvTables(ignTableIdx).Item(loadIndex, rpmIndex).Style.BackColor = ProgramSettings.knockColourAt(knock)
            dgvTables(ignTableIdx).Item(loadIndex, rpmIndex).ToolTipText = knock.ToString
        End If

        'Select Cell
        If ProgramSettings.selectActiveCell Then
            dgvTables(ignTableIdx).ClearSelection()
            dgvTables(ignTableIdx)(loadIndex, rpmIndex).Selected = True
        End If
    End Sub


    ''' <summary>
    ''' Fills the screen-log boxes in order. textBoxIdx advances only for flagged requests, which
    ''' matches how setupLogToScreen added them.
    ''' </summary>
    Private Sub log2Screen(ByRef results() As Single)
        Dim textBoxIdx As Integer = 0
        Dim totalTextBox As Integer = currentEcuSettings.totalRequests()
        For i As Integer = 0 To totalTextBox - 1
            If currentEcuSettings.requestAt(i).isLoggedToScreen Then
                CType(txtRequestsLogged(textBoxIdx), TextBox).Text = results(i + 1).ToString
                textBoxIdx += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the dialog fields into ProgramSettings only on OK. The CInt and CByte conversions
    ''' throw on text that is not numeric, before any later field is copied.
    ''' </summary>
    Private Sub SettingsButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SettingsButton.Click
        SettingsDialog.ShowDialog()

        If SettingsDialog.DialogResult = DialogResult.OK Then
            ProgramSettings.baudrate = CInt(SettingsDialog.txtBaudRate.Text)
            Dim loadedEcuID As String = ProgramSettings.currentEcuID
            ProgramSettings.currentEcuHexFileLocation = SettingsDialog.txtHexFileLocation.Text
            ProgramSettings.currentEcuID = SettingsDialog.cmbCurrentXML.Text
            ProgramSettings.currentEcuIsDefault = SettingsDialog.chkCurrentEcuDefault.Checked
            ProgramSettings.loggingDirectory = SettingsDialog.txtLogsLocation.Text
            ProgramSettings.saveToEcuHexFile = SettingsDialog.chkSaveMapToRom.Checked
            ProgramSettings.enableKnockTrace = SettingsDialog.chkEnableKnockTrace.Checked
            ProgramSettings.graphingRefresh = CInt(SettingsDialog.txtGraphRefresh.Text)
            ProgramSettings.totalGraphingPoints = CInt(SettingsDialog.txtGraphingPts.Text)
            ProgramSettings.mutSleep = CInt(SettingsDialog.txtMUTSleep.Text)
            ProgramSettings.tpsRangeForGraph = CInt(SettingsDialog.txtGraphTPS.Text)
            ProgramSettings.FTDIDeviceID = CByte(SettingsDialog.txtFTDIDeviceID.Text)
            ProgramSettings.selectActiveCell = SettingsDialog.chkSelectActiveCell.Checked


            ' Only None, F9, F4 and End are mapped; any other text leaves hotKey unchanged.
            If SettingsDialog.cmbHotKey.Text = "" Or SettingsDialog.cmbHotKey.Text = "None" Then
                ProgramSettings.hotKey = System.Windows.Forms.Keys.None
            ElseIf SettingsDialog.cmbHotKey.Text = "F9" Then
                ProgramSettings.hotKey = System.Windows.Forms.Keys.F9
            ElseIf SettingsDialog.cmbHotKey.Text = "F4" Then
                ProgramSettings.hotKey = System.Windows.Forms.Keys.F4
            ElseIf SettingsDialog.cmbHotKey.Text = "End" Then
                ProgramSettings.hotKey = System.Windows.Forms.Keys.End
            End If
            hotkeyTimer.Enabled = ProgramSettings.hotKey <> Keys.None

            ' Choosing another ID whose definition exists keeps the edits under the loaded ID and
            ' loads that definition. Otherwise the loaded definition is saved under the ID just
            ' chosen, so a new name writes it under that name.
            If loadedEcuID <> ProgramSettings.currentEcuID And File.Exists(currentStartupDirectory & ProgramSettings.xmlDefDirectory & ProgramSettings.currentEcuID & ".xml") Then
                saveCurrentEcu(currentStartupDirectory & ProgramSettings.xmlDefDirectory & loadedEcuID & ".xml")
                loadCurrentEcu(currentStartupDirectory & ProgramSettings.xmlDefDirectory & ProgramSettings.currentEcuID & ".xml")
            Else
                saveCurrentEcu(currentStartupDirectory & ProgramSettings.xmlDefDirectory & ProgramSettings.currentEcuID & ".xml")
            End If
            ' The layout and the name-based indexes are rebuilt from whichever definition is now
            ' loaded.
            setupWindows()
            workoutRequestTableIndexes()
        Else
            ' Cancel re-reads the definition from disk without rebuilding the tabs, so the grids
            ' keep their current layout.
            loadCurrentEcu(currentStartupDirectory & ProgramSettings.xmlDefDirectory & ProgramSettings.currentEcuID & ".xml")
        End If
    End Sub

    ''' <summary>
    ''' The button text is the only start/stop state. Start sets up dmaIO and launches the logging
    ''' thread; Stop only asks the thread to end, and Timer1 restores the buttons once the status
    ''' returns to 0.
    ''' </summary>
    Private Sub StartStopButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StartStopButton.Click
        If StartStopButton.Text = "Start" Then
            ' The DMA request reads each value through the addresses in the MUT REQUESTS table.
            Dim mutTable As Tables = currentEcuSettings.tableAt(mutTableIdx)
            ' The MUT REQUESTS table's four address parts are concatenated into one hex address
            ' string, so "00", "80", "12" and "34" become "00801234".
            dmaIO.intialValues(currentEcuSettings.requests, ProgramSettings.loggingDirectory, ProgramSettings.baudrate, mutTable.address0 & mutTable.address1 & mutTable.address2 & mutTable.address3, currentEcuSettings.maxRequestsID, ProgramSettings.mutSleep, True, ProgramSettings.FTDIDeviceID)

            Dim loggingThread As New Threading.Thread(AddressOf dmaIO.StartLoggingDMA)
            ' As a background thread, it will not keep the process alive once the form closes.
            loggingThread.IsBackground = True
            loggingThread.Start()
            ' Timer1 takes status 0 as the end of logging, so it starts only once the thread has
            ' left it. DoEvents lets through a message the thread sends meanwhile.
            While loggingThread.IsAlive AndAlso dmaIO.loggerStatus() = 0
                Application.DoEvents()
            End While

            ' The buttons flip to their running state only after the logger has left status 0.
            toggleStartStopButton()
            toggleReadWriteButton()
            Timer1.Enabled = True
        Else
            dmaIO.stopThreadPlease()
        End If
    End Sub

    ''' <summary>
    ''' Flips between idle and running. Settings are locked while logging, so the definition cannot
    ''' change under the running thread.
    ''' </summary>
    Private Sub toggleStartStopButton()
        If StartStopButton.Text = "Start" Then
            SettingsButton.Enabled = False
            StartStopButton.Text = "Stop"
            StartStopButton.Image = My.Resources.Stop_32
        Else
            SettingsButton.Enabled = True
            StartStopButton.Text = "Start"
            StartStopButton.Image = My.Resources.Run_32
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables the RAM read and write buttons together, following whatever state the
    ''' read button is in now.
    ''' </summary>
    Private Sub toggleReadWriteButton()
        If btnReadRam.Enabled Then
            btnReadRam.Enabled = False
            btnWriteRam.Enabled = False
        Else
            btnReadRam.Enabled = True
            btnWriteRam.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' log2Screen runs only while this panel is expanded.
    ''' </summary>
    Private Sub ShowLogButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowLogButton.Click
        If SplitContainer1.Panel2Collapsed Then
            SplitContainer1.Panel2Collapsed = False
        Else
            SplitContainer1.Panel2Collapsed = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the toolbar buttons that fit the selected tab. For a table tab it also sets the row
    ''' headers from the Y axis and disables column sorting, so row order stays matched to the axis
    ''' that readLiveRam and knockplot rely on.
    ''' </summary>
    Private Sub tabLiveMaps_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tabLiveMaps.SelectedIndexChanged
        ToolStripSeparator2.Visible = True

        If tabLiveMaps.SelectedIndex >= CONSTInfoTabCount Then
            btnReadRam.Visible = True
            btnWriteRam.Visible = True

            cmdLoadFuelAS.Visible = False
            cmdLoadIgnAS.Visible = False
            cmdSmooth.Visible = False

            Dim tableIdx As Integer = tabLiveMaps.SelectedIndex - CONSTInfoTabCount
            For i As Integer = 0 To currentEcuSettings.tableAt(tableIdx).totalYElement() - 1
                Dim rowHeader As String = currentEcuSettings.tableAt(tableIdx).yElementAt(i)
                dgvTables(tableIdx).Rows(i).HeaderCell.Value = rowHeader
            Next
            For i As Integer = 0 To dgvTables(tableIdx).Columns.Count - 1
                dgvTables(tableIdx).Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        ElseIf tabLiveMaps.SelectedIndex = 1 Then
            btnReadRam.Visible = False
            btnWriteRam.Visible = False
            cmdLoadFuelAS.Visible = True
            cmdLoadIgnAS.Visible = True
            cmdSmooth.Visible = True
        ElseIf tabLiveMaps.SelectedIndex = 0 Then
            'Graph tab selected
            ToolStripSeparator2.Visible = False
            btnReadRam.Visible = False
            btnWriteRam.Visible = False
            cmdLoadFuelAS.Visible = False
            cmdLoadIgnAS.Visible = False
            cmdSmooth.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Takes effect on the next Timer1 tick, which checks displayGraphing before each point.
    ''' </summary>
    Private Sub cmdEnableGraph_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEnableGraph.Click
        If ProgramSettings.displayGraphing Then
            ProgramSettings.displayGraphing = False
            lblGraphing.Enabled = False
        Else
            ProgramSettings.displayGraphing = True
            lblGraphing.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Flips knock tracing and its indicator together. Marks already drawn stay until cleared.
    ''' </summary>
    Private Sub cmdKnockTrace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKnockTrace.Click
        If ProgramSettings.enableKnockTrace Then
            lblKnockTrace.Enabled = False
            ProgramSettings.enableKnockTrace = False
        Else
            ProgramSettings.enableKnockTrace = True
            lblKnockTrace.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Resets every cell of the selected table to white and empties its tooltip, which also wipes
    ''' the stored knock values, so knockplot starts recording afresh.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClear.Click
        If tabLiveMaps.SelectedIndex >= CONSTInfoTabCount Then
            Dim tableIdx As Integer = tabLiveMaps.SelectedIndex - CONSTInfoTabCount

            For i As Integer = 0 To dgvTables(tableIdx).ColumnCount - 1
                For j As Integer = 0 To dgvTables(tableIdx).RowCount - 1
                    dgvTables(tableIdx).Item(i, j).Style.BackColor = Color.FromArgb(255, 255, 255)
                    dgvTables(tableIdx).Item(i, j).ToolTipText = ""
                Next
            Next

        End If
    End Sub

    Private Sub btnReadRam_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReadRam.Click
        If tabLiveMaps.SelectedIndex >= CONSTInfoTabCount Then
            Dim tableIndex As Integer = tabLiveMaps.SelectedIndex - CONSTInfoTabCount
            readLiveRam(tableIndex)
        End If
    End Sub

    ''' <summary>
    ''' Bytes to read are X × Y cells times the cell width: 4 for MUT REQUESTS, 2 for 16-bit tables
    ''' and 1 for 8-bit tables. A 16 by 12 table of 16-bit cells reads 384 bytes.
    ''' </summary>
    Private Sub readLiveRam(ByVal tableIndex As Integer)
        Dim bytesToRead As Integer = currentEcuSettings.tableAt(tableIndex).totalXElement * currentEcuSettings.tableAt(tableIndex).totalYElement
        Dim ramStartAddress As String = currentEcuSettings.tableAt(tableIndex).address0 & currentEcuSettings.tableAt(tableIndex).address1 & currentEcuSettings.tableAt(tableIndex).address2 & currentEcuSettings.tableAt(tableIndex).address3

        If UCase(currentEcuSettings.tableAt(tableIndex).name) = "MUT REQUESTS" Then
            bytesToRead *= 4
        ElseIf currentEcuSettings.tableAt(tableIndex).isUint8 = False Then
            bytesToRead *= 2
        End If

        ' The data comes back through resultsReadEvent, which carries tableIndex so the buffer is
        ' decoded against the same table.
        dmaIO.readFromRam(ramStartAddress, bytesToRead, tableIndex)

    End Sub

    ''' <summary>
    ''' Decodes a RAM buffer into the table's DataTable. MUT REQUESTS is walked row by row in 4-byte
    ''' entries; other tables are walked column by column, with the Y index changing fastest.
    ''' writeLiveRam packs bytes in the same orders.
    ''' </summary>
    Private Sub dmaIO_resultsReadEvent(ByVal ramBuffer() As Byte, ByVal tableIndex As Integer) Handles dmaIO.resultsReadEvent
        'display reading to screen
        Dim totalItems As Integer = currentEcuSettings.tableAt(tableIndex).totalXElement * currentEcuSettings.tableAt(tableIndex).totalYElement()

        Dim displacement As Integer = 0
        Dim dt As DataTable
        Dim mutEntryHex As String = ""
        dt = dtTables(tableIndex)

        If UCase(currentEcuSettings.tableAt(tableIndex).name) = "MUT REQUESTS" Then
            For i As Integer = 0 To currentEcuSettings.tableAt(tableIndex).totalYElement - 1
                For j As Integer = 0 To currentEcuSettings.tableAt(tableIndex).totalXElement - 1
                    ' Only bytes 2 and 3 of each 4-byte entry are shown, each padded to two
                    ' digits. Bytes 1A and 05 give "1A05"; bytes 05 and 1A give "051A".
                    If ramBuffer(displacement + 3) < 16 Then
                        mutEntryHex = Hex(ramBuffer(displacement + 2)).PadLeft(2, "0"c) & "0" & Hex(ramBuffer(displacement + 3))
                    Else
                        mutEntryHex = Hex(ramBuffer(displacement + 2)).PadLeft(2, "0"c) & Hex(ramBuffer(displacement + 3))
                    End If
                    dt.Rows(i)(j) = mutEntryHex
                    displacement = displacement + 4
                Next
            Next
        Else

            For i As Integer = 0 To currentEcuSettings.tableAt(tableIndex).totalXElement - 1
                For j As Integer = 0 To currentEcuSettings.tableAt(tableIndex).totalYElement - 1
                    ' Every "x" in the scaling expression is replaced by the raw value before calc
                    ' evaluates it; with scaling x/2 and a raw byte of 80, calc evaluates 80/2 and
                    ' gets 40.
                    Dim equ As String = currentEcuSettings.tableAt(tableIndex).scalingToDisplay
                    Dim hexVal As Integer
                    'increment displacement according to how may addressed it took to get value
                    If equ.IndexOf("xh") = -1 Then
                        If currentEcuSettings.tableAt(tableIndex).isUint8 Then
                            hexVal = ramBuffer(displacement)
                            equ = equ.Replace("x", hexVal.ToString())
                            displacement += 1
                        Else
                            ' 16-bit cells are big-endian: bytes 01 and 2C give 256 × 1 + 44 =
                            ' 300.
                            hexVal = CInt(256 * ramBuffer(displacement) + ramBuffer(displacement + 1))
                            equ = equ.Replace("x", hexVal)
                            displacement = displacement + 2
                        End If

                        Try
                            Dim value As Double = Math.Round(calc.evaluate(equ), currentEcuSettings.tableAt(tableIndex).roundto)
                            ' Signed tables turn the scaled, rounded value into two's complement.
                            ' For 8 bits, 200 becomes -56; for 16 bits, 40000 becomes -25536.
                            If currentEcuSettings.tableAt(tableIndex).isaFlipper Then
                                If currentEcuSettings.tableAt(tableIndex).isUint8 Then
                                    If value >= 128 Then
                                        value = value - 256
                                    End If
                                Else
                                    If value >= 32768 Then
                                        value = value - 65536
                                    End If
                                End If
                            End If

                            dt.Rows(j)(i) = value

                        Catch ex As Exception
                            ' If evaluation fails, the cell gets the raw number instead and the
                            ' status line names the cell. Later cells are still decoded.
                            dt.Rows(j)(i) = hexVal
                            setStatusLabelText("Error In Reading Table, at(" & i & "," & j & ")")
                        End Try
                    Else
                        ' A scaling containing "xh" shows each byte as two hex digits instead of
                        ' evaluating it: one byte a cell for Uint8, two for Uint16.
                        dt.Rows(j)(i) = Hex(ramBuffer(displacement)).PadLeft(2, "0"c)
                        displacement += 1
                        If Not currentEcuSettings.tableAt(tableIndex).isUint8 Then
                            dt.Rows(j)(i) = dt.Rows(j)(i) & Hex(ramBuffer(displacement)).PadLeft(2, "0"c)
                            displacement += 1
                        End If
                    End If
                Next
            Next
        End If



    End Sub

    Private Sub btnWriteRam_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWriteRam.Click
        If tabLiveMaps.SelectedIndex >= CONSTInfoTabCount Then
            writeLiveRam(dtTables(tabLiveMaps.SelectedIndex - CONSTInfoTabCount), currentEcuSettings.tableAt(tabLiveMaps.SelectedIndex - CONSTInfoTabCount))
        End If
    End Sub

    ''' <summary>
    ''' Turns the table's cells back into RAM bytes, in the same layout resultsReadEvent reads, and
    ''' sends them to dmaIO. The buffer holds X × Y bytes, doubled for 16-bit tables, and is resized
    ''' to 4 bytes an entry for MUT REQUESTS.
    ''' </summary>
    Private Sub writeLiveRam(ByRef dtTemp As DataTable, ByRef tTemp As Tables)
        Dim j As Integer = 0
        Dim bytesToWrite(tTemp.totalXElement() * tTemp.totalYElement() - 1) As Byte
        Dim mutEntryHex As String = ""
        Dim ramStartAddress As String = tTemp.address0 & tTemp.address1 & tTemp.address2 & tTemp.address3

        If tTemp.isUint8 = False Then
            ReDim bytesToWrite(tTemp.totalXElement() * tTemp.totalYElement() * 2 - 1)
        End If

        If UCase(tTemp.name) = "MUT REQUESTS" Then
            ReDim bytesToWrite(tTemp.totalXElement() * tTemp.totalYElement() * 4 - 1)
            Try
                For i As Integer = 0 To tTemp.totalYElement - 1
                    For k As Integer = 0 To tTemp.totalXElement - 1
                        mutEntryHex = dtTemp.Rows(i)(k)
                        ' Each MUT entry is written as FF FF followed by the two bytes of its
                        ' 4-digit hex text, so "1A05" becomes FF FF 1A 05.
                        bytesToWrite(j) = &HFF
                        bytesToWrite(j + 1) = &HFF
                        bytesToWrite(j + 2) = CByte(Val("&h" & mutEntryHex.Substring(0, 2)))
                        bytesToWrite(j + 3) = CByte(Val("&h" & mutEntryHex.Substring(2, 2)))
                        j = j + 4
                    Next
                Next

            Catch ex As System.InvalidCastException
                MsgBox("Cast Exception")
            End Try

            ' Trims the buffer to the bytes actually filled, so a cast failure part way through
            ' sends only the entries before it.
            ReDim Preserve bytesToWrite(j - 1)
        Else
            For i As Integer = 0 To tTemp.totalXElement - 1
                For k As Integer = 0 To tTemp.totalYElement - 1
                    'make sure there are no null values in the table
                    If IsDBNull(dtTemp.Rows(k)(i)) Then
                        setStatusLabelText("Empty Colum In Table, Item Not written")
                        Exit Sub
                    End If

                    ' This test uses scalingToRom, not the display scaling, to choose between
                    ' evaluating and hex text.
                    If tTemp.scalingToRom.IndexOf("xh") = -1 Then
                        Dim value As Double = CDbl(dtTemp.Rows(k)(i))
                        ' Undoes the display's signed view: -56 in an 8-bit table becomes 200, and
                        ' -25536 in a 16-bit one becomes 40000.
                        If tTemp.isaFlipper Then
                            If tTemp.isUint8 Then
                                If value < 0 Then
                                    value = value + 256
                                End If
                            Else
                                If value < 0 Then
                                    value = value + 65536
                                End If
                            End If
                        End If

                        Dim sRom As String = tTemp.scalingToRom

                        sRom = sRom.Replace("x", value.ToString)
                        Dim valueToWrite As Integer
                        Try
                            ' CInt rounds the evaluated result to the nearest integer, with halves
                            ' going to the even neighbour.
                            valueToWrite = CInt(calc.evaluate(sRom))
                        Catch ex As Exception
                            setStatusLabelText("Error In Writing Table, at(" & i.ToString & "," & k.ToString & ")")
                            Exit Sub
                        End Try

                        ' CByte raises OverflowException for a result outside 0 to 255, so the
                        ' scaling must land in that range for each cell.
                        If tTemp.isUint8 Then
                            bytesToWrite(j) = CByte(valueToWrite)
                            j = j + 1
                        Else
                            ' High byte first, matching the read: 300 is written as 01 then 2C.
                            bytesToWrite(j) = CByte(valueToWrite \ 256)
                            bytesToWrite(j + 1) = CByte(valueToWrite Mod 256)
                            j = j + 2
                        End If
                    Else
                        ' Hex cells are parsed back as one byte for 8-bit tables and as two
                        ' 2-digit pairs for 16-bit ones.
                        If tTemp.isUint8 Then
                            bytesToWrite(j) = CByte(Val("&h" & dtTemp.Rows(k)(i)))
                            j = j + 1
                        Else
                            bytesToWrite(j) = CByte(Val("&h" & dtTemp.Rows(k)(i).Substring(0, 2)))
                            bytesToWrite(j + 1) = CByte(Val("&h" & dtTemp.Rows(k)(i).Substring(2, 2)))
                            j = j + 2
                        End If
                    End If
                Next
            Next

        End If
        dmaIO.writeToRam(ramStartAddress, bytesToWrite)

        ' Save Map To Rom also puts the bytes into a new numbered copy of the ROM file, at the
        ' offset that maps the table's RAM address back into the file, as Rom2Ram maps it forward.
        If ProgramSettings.saveToEcuHexFile Then
            ' The file offset is romAddressStart + table RAM address − ramAddressStart. With ROM
            ' start 8000, RAM start 80000 and a table at 80010 (all hex), the bytes go to offset
            ' 8010.
            UTIL_saveUpdatedEcuFile(ProgramSettings.currentEcuHexFileLocation, CInt(Val("&H" & currentEcuSettings.romAddressStart) + Val("&H" & ramStartAddress) - Val("&H" & currentEcuSettings.ramAddressStart)), bytesToWrite)
        End If

    End Sub
    ''' <summary>
    ''' Copies the ROM file's data segment into ECU RAM at ramAddressStart. The start is built from
    ''' four hex byte pairs, so "0001A000" gives 106496, and the size is two pairs, so "0400" gives
    ''' 1024 bytes. The ROM file must hold the full range.
    ''' </summary>
    Private Sub cmdRom2Ram_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRom2Ram.Click
        If System.IO.File.Exists(ProgramSettings.currentEcuHexFileLocation) Then
            Dim ecuBin() As Byte = My.Computer.FileSystem.ReadAllBytes(ProgramSettings.currentEcuHexFileLocation)

            Dim romAddress As Integer = CInt(Val("&H" & currentEcuSettings.romAddressStart.Substring(0, 2)) << 24)
            romAddress = CInt(romAddress + (Val("&H" & currentEcuSettings.romAddressStart.Substring(2, 2)) << 16))
            romAddress = CInt(romAddress + (Val("&H" & currentEcuSettings.romAddressStart.Substring(4, 2)) << 8))
            romAddress = CInt(romAddress + Val("&H" & currentEcuSettings.romAddressStart.Substring(6, 2)))

            Dim totalBytesToWrite As Integer = CInt(256 * Val("&H" & currentEcuSettings.dataSegmentSize.Substring(0, 2)) + Val("&H" & currentEcuSettings.dataSegmentSize.Substring(2, 2)))

            Dim dataSegment(totalBytesToWrite - 1) As Byte
            For i As Integer = 0 To totalBytesToWrite - 1
                dataSegment(i) = ecuBin(i + romAddress)
            Next

            ' While idle, dmaIO is set up without logging and with a single dummy request so it
            ' can write offline. In status 2 the write goes over the running link, and any other
            ' status refuses the write.
            If dmaIO.loggerStatus() = 0 Then
                dmaIO.intialValues(currentEcuSettings.requests, ProgramSettings.loggingDirectory, ProgramSettings.baudrate, "FFFFFFFF", 1, ProgramSettings.mutSleep, False, ProgramSettings.FTDIDeviceID)
                Try
                    dmaIO.offlineWrite(currentEcuSettings.ramAddressStart, dataSegment)
                Catch ex As Exception
                    setStatusLabelText("Error In Writing Rom, " & ex.Message)
                End Try
            ElseIf dmaIO.loggerStatus() = 2 Then
                dmaIO.writeToRam(currentEcuSettings.ramAddressStart, dataSegment)
                setStatusLabelText("Rom Written")
            Else
                setStatusLabelText("Error In Writing Rom")
            End If
        End If
    End Sub

    Private Sub btnDEADWrite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDEADWrite.Click
        ' A two-element array whose two bytes both stay zero, so the DEAD reset writes two zero
        ' bytes.
        Dim dead(1) As Byte
        dead(0) = 0

        ' Uses the same idle-or-running split as Rom2Ram for where the write goes.
        If dmaIO.loggerStatus() = 0 Then
            dmaIO.intialValues(currentEcuSettings.requests, ProgramSettings.loggingDirectory, ProgramSettings.baudrate, "FFFFFFFF", 1, ProgramSettings.mutSleep, False, ProgramSettings.FTDIDeviceID)
            Try
                dmaIO.offlineWrite(currentEcuSettings.DEADLocation, dead)
                setStatusLabelText("DEAD Reset")
            Catch ex As Exception
                setStatusLabelText("Error In Resetting DEAD, " & ex.Message)
            End Try

        ElseIf dmaIO.loggerStatus() = 2 Then

            dmaIO.writeToRam(currentEcuSettings.DEADLocation, dead)
            setStatusLabelText("DEAD Reset")
        Else
            setStatusLabelText("Error In Resetting DEAD")
        End If
    End Sub

    Private Sub hotkeyTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles hotkeyTimer.Tick
        ' Any non-zero result counts as the key being down. Only the tick where it goes down
        ' toggles, so holding the key toggles once.
        Dim keyDown As Boolean = GetAsyncKeyState(ProgramSettings.hotKey) <> 0
        If keyDown And Not hotKeyWasDown Then
            ' Goes through the Start/Stop handler itself, so the hot key behaves exactly like a
            ' click.
            StartStopButton_Click(0, EventArgs.Empty)
        End If
        hotKeyWasDown = keyDown
    End Sub

    ''' <summary>
    ''' Invoke runs setStatusLabelText on the form's UI thread and blocks the caller until it has
    ''' finished, so the label is only touched there.
    ''' </summary>
    Public Sub dmaIO_messageEvent(ByVal message As String) Handles dmaIO.messageEvent
        Invoke(New setStatusLabelTextDelegate(AddressOf setStatusLabelText), New Object() {message})
    End Sub

    ''' <summary>
    ''' Stamping the time restarts the countdown that Timer1 uses to clear the label.
    ''' </summary>
    Public Sub setStatusLabelText(ByVal message As String)
        lblStatus.Text = message
        statusLabelTimer = DateTime.Now
    End Sub

    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vkey As Integer) As Integer

    Public Delegate Sub setStatusLabelTextDelegate(ByVal message As String)

    ''' <summary>
    ''' Selects every cell to copy the whole table, then clears the selection. The grid's
    ''' EnableWithoutHeaderText mode gives tab-separated rows without headers, which the paste
    ''' handlers read back.
    ''' </summary>
    Private Sub cmsCopyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsCopyAll.Click
        Dim tableIndex As Integer = tabLiveMaps.SelectedIndex - CONSTInfoTabCount

        dgvTables(tableIndex).SelectAll()
        If dgvTables(tableIndex).GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            Clipboard.SetDataObject(dgvTables(tableIndex).GetClipboardContent())
        End If
        dgvTables(tableIndex).ClearSelection()
    End Sub

    Private Sub cmsCopySelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsCopySelected.Click
        Dim tableIndex As Integer = tabLiveMaps.SelectedIndex - CONSTInfoTabCount
        If dgvTables(tableIndex).GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            Clipboard.SetDataObject(dgvTables(tableIndex).GetClipboardContent())
        End If
    End Sub

    ''' <summary>
    ''' Pastes tab-separated clipboard text from the top-left cell. Each line fills one row and each
    ''' tab-separated item fills one column, and anything past the grid's edges is dropped. An empty
    ''' line is skipped but still uses up a row.
    ''' </summary>
    Private Sub cmsPasteAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsPasteAll.Click
        Dim tableIndex As Integer = tabLiveMaps.SelectedIndex - CONSTInfoTabCount
        'the dgv that the data will be pasted into.
        Dim dest As garsanoDataGridView = dgvTables(tableIndex)
        Dim x, y As Integer
        Dim i As Integer

        'Get clipboard contents.
        Dim txt As String = Clipboard.GetText

        'Split at the line breaks (CR LF on Windows, LF under Mono) to get the lines of the text.
        Dim lines() As String = txt.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
        y = 0
        x = 0

        'Iterate through the lines.
        Try
            For Each line As String In lines
                If y < dest.RowCount And line.Length > 0 Then
                    'Split tab delimited items.
                    Dim items() As String = line.Split(ChrW(9))

                    For i = 0 To items.GetLength(0) - 1
                        'Make sure there are cells to match up with the datasting.
                        If (x + i) < dest.ColumnCount Then
                            'Change datatype and assign value.
                            dest.Item(x + i, y).Value = System.Convert.ChangeType(items(i), dest.Item(x + i, y).ValueType)
                        End If
                    Next
                End If
                y += 1
            Next

        Catch ex As Exception
            setStatusLabelText("Copy Text Failed: x=" & i & ", y=" & y & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The same paste, anchored at the current cell instead of the top-left. The grid must have a
    ''' current cell, because its row and column are read before the Try.
    ''' </summary>
    Private Sub cmsPasteSelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmsPasteSelected.Click
        Dim tableIndex As Integer = tabLiveMaps.SelectedIndex - CONSTInfoTabCount
        'the dgv that the data will be pasted into.
        Dim dest As garsanoDataGridView = dgvTables(tableIndex)
        Dim x, y As Integer
        Dim i As Integer

        'Get clipboard contents.
        Dim txt As String = Clipboard.GetText

        'Split at the line breaks (CR LF on Windows, LF under Mono) to get the lines of the text.
        Dim lines() As String = txt.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
        y = dest.CurrentCell.RowIndex
        x = dest.CurrentCell.ColumnIndex

        'Iterate through the lines.
        Try
            For Each line As String In lines
                If y < dest.RowCount And line.Length > 0 Then
                    'Split tab delimited items.
                    Dim items() As String = line.Split(ChrW(9))

                    For i = 0 To items.GetLength(0) - 1
                        'Make sure there are cells to match up with the datasting.
                        If (x + i) < dest.ColumnCount Then
                            'Change datatype and assign value.
                            dest.Item(x + i, y).Value = System.Convert.ChangeType(items(i), dest.Item(x + i, y).ValueType)
                        End If
                    Next
                End If
                y += 1
            Next

        Catch ex As Exception
            setStatusLabelText("Copy Text Failed: x=" & i & x & ", y=" & y & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the smoothing tab a copy of the ignition table, so smoothing never touches the live
    ''' data. Row headers are set again because the new binding brings its own rows.
    ''' </summary>
    Private Sub cmdLoadIgnAS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLoadIgnAS.Click
        dgvTables(ignTableIdx).ClearSelection()
        dgvTables(ignTableIdx).EndEdit()
        dtAutoSmoothing.Clear()
        dtAutoSmoothing = dtTables(ignTableIdx).Copy()
        dgvAutoSmoothing.DataSource = dtAutoSmoothing
        dgvAutoSmoothing.Refresh()

        For i As Integer = 0 To currentEcuSettings.tableAt(ignTableIdx).totalYElement - 1
            Dim rowHeader As String
            rowHeader = currentEcuSettings.tableAt(ignTableIdx).yElementAt(i)
            dgvAutoSmoothing.Rows(i).HeaderCell.Value = rowHeader
        Next

        For i As Integer = 0 To dgvAutoSmoothing.Columns.Count - 1
            dgvAutoSmoothing.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub

    ''' <summary>
    ''' Replaces cells with a weighted local average that counts the centre three times. Interior
    ''' cells use their 8 neighbours over 11, and edge cells their 5 neighbours over 8. Cells update
    ''' in place, so later cells see smoothed values above and to the left. Green marks a value that
    ''' went down against originalTable, red one that went up, and the tooltip holds the difference.
    ''' </summary>
    Private Sub autoSmooth(ByVal rounding As Byte, ByRef originalTable As DataTable)
        Dim upperLeft, upper, upperRight, leftCell, centreCell, rightCell, lowerLeft, lower, lowerRight, average As Single
        Dim row As Integer
        Dim col As Integer

        Try
            For col = 0 To dtAutoSmoothing.Columns.Count - 1
                For row = 0 To dtAutoSmoothing.Rows.Count - 1
                    ' A single empty cell stops smoothing before any cell changes.
                    If IsDBNull(dtAutoSmoothing.Rows(row)(col)) Then
                        setStatusLabelText("Smoothing Table Empty")
                        Exit Sub
                    End If
                Next
            Next
        Catch ex As Exception
            setStatusLabelText("Smoothing Table Problem")
            Exit Sub
        End Try

        ' Only interior cells are smoothed here; the first row and the first column are never
        ' changed.
        For col = 1 To dtAutoSmoothing.Columns.Count - 2
            For row = 1 To dtAutoSmoothing.Rows.Count - 2
                upperLeft = CSng(dtAutoSmoothing.Rows(row - 1)(col - 1))
                upper = CSng(dtAutoSmoothing.Rows(row - 1)(col))
                leftCell = CSng(dtAutoSmoothing.Rows(row)(col - 1))
                centreCell = CSng(dtAutoSmoothing.Rows(row)(col))
                rightCell = CSng(dtAutoSmoothing.Rows(row)(col + 1))
                upperRight = CSng(dtAutoSmoothing.Rows(row - 1)(col + 1))
                lowerLeft = CSng(dtAutoSmoothing.Rows(row + 1)(col - 1))
                lower = CSng(dtAutoSmoothing.Rows(row + 1)(col))
                lowerRight = CSng(dtAutoSmoothing.Rows(row + 1)(col + 1))

                'calculate an average
                average = (centreCell + centreCell + upperLeft + upper + upperRight + leftCell + centreCell + rightCell + lowerLeft + lower + lowerRight) / 11.0!

                ' originalTable is indexed at the same row and column, so it must have the same
                ' shape as the smoothing copy.
                If Round(average, rounding) < originalTable.Rows(row)(col) Then
                    dgvAutoSmoothing.Item(col, row).Style.BackColor = Color.Green
                    dgvAutoSmoothing.Item(col, row).ToolTipText = Round(average, rounding) - originalTable.Rows(row)(col)

                ElseIf Round(average, rounding) > originalTable.Rows(row)(col) Then
                    dgvAutoSmoothing.Item(col, row).Style.BackColor = Color.Red
                    dgvAutoSmoothing.Item(col, row).ToolTipText = Round(average, rounding) - originalTable.Rows(row)(col)

                Else
                    dgvAutoSmoothing.Item(col, row).Style.BackColor = Color.FromArgb(255, 255, 255)
                    dgvAutoSmoothing.Item(col, row).ToolTipText = ""

                End If
                dtAutoSmoothing.Rows(row)(col) = Round(average, rounding)
            Next
        Next

        'bottom row, row is left on the last row by the loop above
        For col = 1 To dtAutoSmoothing.Columns.Count - 2
            upperLeft = CSng(dtAutoSmoothing.Rows(dtAutoSmoothing.Rows.Count - 2)(col - 1))
            upper = CSng(dtAutoSmoothing.Rows(dtAutoSmoothing.Rows.Count - 2)(col))
            upperRight = CSng(dtAutoSmoothing.Rows(dtAutoSmoothing.Rows.Count - 2)(col + 1))
            leftCell = CSng(dtAutoSmoothing.Rows(dtAutoSmoothing.Rows.Count - 1)(col - 1))
            centreCell = CSng(dtAutoSmoothing.Rows(dtAutoSmoothing.Rows.Count - 1)(col))
            rightCell = CSng(dtAutoSmoothing.Rows(dtAutoSmoothing.Rows.Count - 1)(col + 1))

            'calculate an average
            average = (centreCell + centreCell + upperLeft + upper + upperRight + leftCell + centreCell + rightCell) / 8.0!

            If Round(average, rounding) < originalTable.Rows(row)(col) Then
                dgvAutoSmoothing.Item(col, row).Style.BackColor = Color.Green
                dgvAutoSmoothing.Item(col, row).ToolTipText = Round(average, rounding) - originalTable.Rows(row)(col)

            ElseIf Round(average, rounding) > originalTable.Rows(row)(col) Then
                dgvAutoSmoothing.Item(col, row).Style.BackColor = Color.Red
                dgvAutoSmoothing.Item(col, row).ToolTipText = Round(average, rounding) - originalTable.Rows(row)(col)

            Else
                dgvAutoSmoothing.Item(col, row).Style.BackColor = Color.FromArgb(255, 255, 255)
                dgvAutoSmoothing.Item(col, row).ToolTipText = ""
            End If

            dtAutoSmoothing.Rows(row)(col) = Round(average, rounding)
        Next

        'last column, col is left on it by the loop above
        For row = 1 To dtAutoSmoothing.Rows.Count - 2
            upperLeft = CSng(dtAutoSmoothing.Rows(row - 1)(col - 1))
            upper = CSng(dtAutoSmoothing.Rows(row - 1)(col))
            leftCell = CSng(dtAutoSmoothing.Rows(row)(col - 1))
            centreCell = CSng(dtAutoSmoothing.Rows(row)(col))
            lowerLeft = CSng(dtAutoSmoothing.Rows(row + 1)(col - 1))
            lower = CSng(dtAutoSmoothing.Rows(row + 1)(col))

            'calculate an average
            average = (centreCell + centreCell + upperLeft + upper + leftCell + centreCell + lowerLeft + lower) / 8.0!

            If Round(average, rounding) < originalTable.Rows(row)(col) Then
                dgvAutoSmoothing.Item(col, row).Style.BackColor = Color.Green
                dgvAutoSmoothing.Item(col, row).ToolTipText = Round(average, rounding) - originalTable.Rows(row)(col)

            ElseIf Round(average, rounding) > originalTable.Rows(row)(col) Then
                dgvAutoSmoothing.Item(col, row).Style.BackColor = Color.Red
                dgvAutoSmoothing.Item(col, row).ToolTipText = Round(average, rounding) - originalTable.Rows(row)(col)

            Else
                dgvAutoSmoothing.Item(col, row).Style.BackColor = Color.FromArgb(255, 255, 255)
                dgvAutoSmoothing.Item(col, row).ToolTipText = ""
            End If
            dtAutoSmoothing.Rows(row)(col) = Round(average, rounding)
        Next
    End Sub

    ''' <summary>
    ''' Smooths to whole numbers and compares against the live ignition table, which cmdLoadIgnAS
    ''' copied.
    ''' </summary>
    Private Sub cmdSmooth_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSmooth.Click
        autoSmooth(0, dtTables(ignTableIdx))
    End Sub

    ''' <summary>
    ''' Formats numeric cells to the roundto digits of the table on the selected tab, not of the
    ''' grid raising the event. With roundto 1, 12.345 shows as "12.3". A roundto outside 0 to 4
    ''' keeps the default formatting.
    ''' </summary>
    Public Sub GarsanoCellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
        Dim tableIndex As Integer = tabLiveMaps.SelectedIndex - CONSTInfoTabCount
        If tableIndex >= 0 Then
            Dim table As Tables = currentEcuSettings.tableAt(tableIndex)
            ' Hex text, as in MUT REQUESTS and "xh" tables, is shown as it is.
            If Not IsDBNull(e.Value) And Not TypeOf e.Value Is String And IsNumeric(e.Value) Then
                Dim value As Single
                Try
                    ' If the value cannot be read as a Single, the grid's own formatting is kept.
                    value = CSng(e.Value)
                Catch ex As Exception
                    Exit Sub
                End Try

                Select Case table.roundto
                    Case 0
                        e.Value = String.Format("{0:0}", value)
                    Case 1
                        e.Value = String.Format("{0:0.0}", value)
                    Case 2
                        e.Value = String.Format("{0:0.00}", value)
                    Case 3
                        e.Value = String.Format("{0:0.000}", value)
                    Case 4
                        e.Value = String.Format("{0:0.0000}", value)
                End Select

            End If
        End If
    End Sub

End Class
