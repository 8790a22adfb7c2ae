' Collects wideband readings against the load and RPM cells of a fuel map and turns them into a
' recommended fuel table. The constructor builds four DataTables of the same shape from the map
' (target, previous, current and recommended), plus two grids of sample lists. tableReadBuffer
' loads the live table; on its first call it also snapshots that table and opens the log file.
' addData files each sample into the lists of the cells it lies close to, and raises
' readyForAutoTune when a full-throttle pull ends. runTrace then scales each well-sampled cell
' toward its target, clears the lists, moves current into previous and recommended into current,
' and logs the changes; the show methods bind one table to the shared grid.
Imports ZedGraph
Imports System.IO

Public Class AutoTune
    'Setup GarsanoGrid View
    'is responsible for managment of the grid
    Dim _DEBUG As Boolean = False 'turn on/off debuging code
    ''' <summary>
    ''' Throttle value at which addData starts a pull; the pull ends when throttle drops below half
    ''' of it, which is 50.
    ''' </summary>
    Private _CONST_MAX_TPS As Integer = 100
    ''' <summary>
    ''' Single grid shared by all the show methods; each one rebinds its DataSource to a different
    ''' table.
    ''' </summary>
    Private _dgvDisplay As garsanoDataGridView

    ''' <summary>
    ''' Map definition whose x elements (load) give the columns and whose y elements (RPM) give the
    ''' rows of every table and trace grid. The constructor accepts it only when its name is FUEL,
    ''' compared case-insensitively.
    ''' </summary>
    Private _mapTable As Tables

    'This is the Autotune definition
    Private _ATSettings As AutoTuneSettings

    ''' <summary>
    ''' Holds the per-cell target value that runTrace divides the mean reading into;
    ''' initialiseFuelATTables sets it by load column.
    ''' </summary>
    Private _ATTargetTable As DataTable  'target is recorded in Mbar
    ''' <summary>
    ''' Snapshot of the table as it was before the latest runTrace; it is used to find changed cells
    ''' for bold display and for the log.
    ''' </summary>
    Private _ATPreviousTable As DataTable 'WBAFR is recorded
    Private _ATCurrentTable As DataTable 'WBAFR is recorded
    ''' <summary>
    ''' Holds the output of runTrace; a cell with too few samples, or with too small a change, keeps
    ''' the current value.
    ''' </summary>
    Private _ATRecomendedTable As DataTable 'WBAFR is recorded

    Private _tableReadBuffer() As Byte


    ''' <summary>
    ''' True until the first tableReadBuffer call, which captures the previous table and opens the
    ''' log.
    ''' </summary>
    Private _boolEmptyOriginal As Boolean
    ''' <summary>
    ''' Set when a pull ends in addData and cleared by runTrace.
    ''' </summary>
    Private _boolReadyForAutoTune As Boolean
    Private _boolMaxTPSAchieved As Boolean
    Private _boolPullStarted As Boolean
    Private _pullCountSinceLastAutotuneRun As Integer

    Private _rpmLoadWBDataArray(3) As Single ' allways 4 elements

    ''' <summary>
    ''' One sample list per cell, indexed (row, column). _TraceArray gets readings close to both
    ''' breakpoints; _TraceExcessArray gets readings near one breakpoint and midway along the other
    ''' axis. runTrace prefers the first.
    ''' </summary>
    Private _TraceArray(,) As ArrayList
    Private _TraceExcessArray(,) As ArrayList

    Private calc As New mcCalc
    ''' <summary>
    ''' Time of the last accepted sample; addData drops any sample that is not strictly later, so a
    ''' sample at time 0 is dropped.
    ''' </summary>
    Private prevTime As Single = 0
    Private _fileName As String

    'Autotune Logging Routins
    Private ATLogger As StreamWriter
    ''' <summary>
    ''' Collects log text between background writes; it is replaced with a fresh builder after each
    ''' write and set to Nothing by closeLogger.
    ''' </summary>
    Private AToutpBuffer As New System.Text.StringBuilder

    'Thread safe writing
    Private delegLogger As InvokeWrite 'Used to call a async write in the context of the worker thread
    ''' <summary>
    ''' Only the most recent write is tracked. Each writer polls it until it completes before
    ''' starting another, so writes reach the StreamWriter one at a time and in order.
    ''' </summary>
    Private arLogger As IAsyncResult 'used to store the result of the async write call
    Private Delegate Sub InvokeWrite(ByVal data As String) 'delegate used to call the async writes

    ''' <summary>
    ''' Throws if the map is not named FUEL, before any file name is derived; an empty fileName
    ''' leaves _fileName empty.
    ''' </summary>
    Public Sub New(ByRef dgvDisplay As garsanoDataGridView, ByRef mapingTable As Tables, ByRef fileName As String)

        _dgvDisplay = dgvDisplay
        _mapTable = mapingTable
        _ATSettings = New AutoTuneSettings

        _boolEmptyOriginal = True

        _boolReadyForAutoTune = False
        _boolMaxTPSAchieved = False
        _boolPullStarted = False

        If _mapTable.name.ToUpper = "FUEL" Then
            initialiseFuelATTables()
        Else
            Throw New Exception("Fuel table not recieved, please ensure that the table is called FUEL")
        End If

        If fileName = "" Then
            _fileName = ""
        Else
            Dim newFileName As String
            ' The log name is the original base name with -ATFuel appended, passed through
            ' UTIL_incrementFilename, then placed in the original directory with the original
            ' extension. For example, C:\logs\run.csv passes run-ATFuel and keeps C:\logs and .csv
            ' around the result.
            newFileName = UTIL_incrementFilename(Path.GetFileNameWithoutExtension(fileName) + "-ATFuel", False, "-")

            _fileName = Path.GetDirectoryName(fileName) + "\" + newFileName + Path.GetExtension(fileName)
        End If
        initialiseArrays()
    End Sub

    Private Sub initialiseFuelATTables()

        ' All four tables get the same shape, so cell (row, column) means the same map cell in
        ' each of them.
        _ATTargetTable = New DataTable
        _ATPreviousTable = New DataTable
        _ATCurrentTable = New DataTable
        _ATRecomendedTable = New DataTable

        'Initialise table columns
        For xEl As Integer = 0 To _mapTable.totalXElement - 1
            ' Column names are the load breakpoints.
            _ATTargetTable.Columns.Add(New DataColumn(_mapTable.xElementAt(xEl), GetType(Single)))
            _ATPreviousTable.Columns.Add(New DataColumn(_mapTable.xElementAt(xEl), GetType(Single)))
            _ATCurrentTable.Columns.Add(New DataColumn(_mapTable.xElementAt(xEl), GetType(Single)))
            _ATRecomendedTable.Columns.Add(New DataColumn(_mapTable.xElementAt(xEl), GetType(Single)))
        Next

        'Initialise table rows -- note we dont init this for the ylabel cell
        For yEl As Integer = 0 To _mapTable.totalYElement - 1
            ' One empty row per RPM breakpoint; the RPM labels live only in the grid row headers
            ' that initialiseATdgv sets.
            _ATTargetTable.Rows.Add()
            _ATPreviousTable.Rows.Add()
            _ATCurrentTable.Rows.Add()
            _ATRecomendedTable.Rows.Add()
        Next

        ' Setup target values
        Dim ATtempSingle As Single
        For xEl As Integer = 0 To _mapTable.totalXElement - 1

            ' The target depends only on the load breakpoint: 100 gives 14.7, 150 gives 12.5 and
            ' 250 gives 11.5, the same down every row.
            If _mapTable.xElementAt(xEl) <= 120 Then
                ATtempSingle = 14.7
            ElseIf _mapTable.xElementAt(xEl) <= 200 Then
                ATtempSingle = 12.5
            Else
                ATtempSingle = 11.5
            End If

            For yEl As Integer = 0 To _mapTable.totalYElement - 1
                'calculate table values
                _ATTargetTable.Rows(yEl)(xEl) = ATtempSingle
                ' Current and previous keep these fixed values until tableReadBuffer overwrites
                ' them; recommended stays 0 until runTrace fills it.
                _ATCurrentTable.Rows(yEl)(xEl) = 14.7
                _ATPreviousTable.Rows(yEl)(xEl) = 14.5
                _ATRecomendedTable.Rows(yEl)(xEl) = 0
            Next
        Next

    End Sub

    Private Sub initialiseArrays()
        ' Sized to the map and indexed (row, column) to match the DataTables; each cell starts
        ' with its own empty list.
        ReDim _TraceArray(_mapTable.totalYElement - 1, _mapTable.totalXElement - 1)
        ReDim _TraceExcessArray(_mapTable.totalYElement - 1, _mapTable.totalXElement - 1)
        For xEl As Integer = 0 To _mapTable.totalXElement - 1
            For yEl As Integer = 0 To _mapTable.totalYElement - 1
                _TraceArray(yEl, xEl) = New ArrayList
                _TraceExcessArray(yEl, xEl) = New ArrayList
            Next
        Next
    End Sub


    ''' <summary>
    ''' Run after each DataSource change so the bound rows get RPM labels in their headers. It also
    ''' gives the grid a read-only layout: users can't add, delete, reorder or edit, and clipboard
    ''' copies leave out header text.
    ''' </summary>
    Private Sub initialiseATdgv()
        Dim cellValue As String

        For yEl As Integer = 0 To _mapTable.totalYElement - 1
            'calculate table values
            cellValue = _mapTable.yElementAt(yEl)
            _dgvDisplay.Rows(yEl).HeaderCell.Value = cellValue
            _dgvDisplay.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders

        Next

        _dgvDisplay.tableDef = _mapTable

        _dgvDisplay.DoubleBuffered(True)

        _dgvDisplay.Dock = DockStyle.Fill

        _dgvDisplay.AllowUserToAddRows = False
        _dgvDisplay.AllowUserToDeleteRows = False
        _dgvDisplay.AllowUserToOrderColumns = False
        _dgvDisplay.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        _dgvDisplay.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        _dgvDisplay.EditMode = DataGridViewEditMode.EditProgrammatically
        _dgvDisplay.tableDef = _mapTable
        AddHandler _dgvDisplay.CellFormatting, AddressOf GarsanoCellFormatting
        _dgvDisplay.Refresh()

    End Sub

    ''' <summary>
    ''' Formats numeric cells to _mapTable.roundto decimals; for example, roundto 2 shows 11.5384 as
    ''' 11.54. Null or non-numeric values, and roundto values above 4, are left as they are.
    ''' </summary>
    Private Sub GarsanoCellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        Dim DPs As Byte = _mapTable.roundto
        Dim cellValue As Single

        If Not IsDBNull(e.Value) And IsNumeric(e.Value) Then
            Try
                ' If conversion to Single fails, the cell keeps its raw value.
                cellValue = e.Value
            Catch ex As Exception
                Return
            End Try

            If DPs = 0 Then
                e.Value = String.Format("{0:0}", cellValue)
            ElseIf DPs = 1 Then
                e.Value = String.Format("{0:0.0}", cellValue)
            ElseIf DPs = 2 Then
                e.Value = String.Format("{0:0.00}", cellValue)
            ElseIf DPs = 3 Then
                e.Value = String.Format("{0:0.000}", cellValue)
            ElseIf DPs = 4 Then
                e.Value = String.Format("{0:0.0000}", cellValue)
            End If

        End If
    End Sub

    Public ReadOnly Property readyForAutoTune() As Boolean
        Get
            Return _boolReadyForAutoTune
        End Get
    End Property

    Public Sub showTargetTable()
        _dgvDisplay.DataSource = _ATTargetTable
        initialiseATdgv()
        _dgvDisplay.Refresh()
    End Sub

    Public Sub showPreviousTable()
        _dgvDisplay.DataSource = _ATPreviousTable
        initialiseATdgv()
        _dgvDisplay.Refresh()
    End Sub

    Public Sub showCurrentTable()
        _dgvDisplay.DataSource = _ATCurrentTable
        initialiseATdgv()
        _dgvDisplay.Refresh()
    End Sub

    ''' <summary>
    ''' Before binding, cells whose recommended value differs from previous at two decimals are made
    ''' bold. Where samples exist they also get a count tooltip, from the main list first and the
    ''' excess list otherwise. runTrace clears the lists, so the counts cover only samples added
    ''' since the last run.
    ''' </summary>
    Public Sub showRecomendedTable()
        _dgvDisplay.DataSource = _ATRecomendedTable
        _dgvDisplay.DoubleBuffered(True)

        For yEl As Integer = 0 To _mapTable.totalYElement - 1

            For xEl As Integer = 0 To _mapTable.totalXElement - 1
                If Math.Round(_ATRecomendedTable.Rows(yEl).Item(xEl), 2) <> Math.Round(_ATPreviousTable.Rows(yEl).Item(xEl), 2) Then
                    If _TraceArray(yEl, xEl).Count > 0 Then
                        _dgvDisplay(xEl, yEl).ToolTipText = "Count=" & _TraceArray(yEl, xEl).Count
                    ElseIf _TraceExcessArray(yEl, xEl).Count > 0 Then
                        _dgvDisplay(xEl, yEl).ToolTipText = "Count=" & _TraceExcessArray(yEl, xEl).Count
                    End If
                    _dgvDisplay(xEl, yEl).Style.Font = New Font(_dgvDisplay.Font, FontStyle.Bold)
                End If
            Next
        Next

        initialiseATdgv()
        _dgvDisplay.Refresh()
    End Sub
    ''' <summary>
    ''' Takes the live fuel table, whose values must sit at the same (row, column) positions as this
    ''' class's tables. Each call replaces current; only the first call also replaces previous.
    ''' </summary>
    Public Sub tableReadBuffer(ByRef tempDataTable As DataTable)
        _ATCurrentTable = tempDataTable.Copy

        If _boolEmptyOriginal Then _ATPreviousTable = tempDataTable.Copy

        For yEl As Integer = 0 To _mapTable.totalYElement - 1
            For xEl As Integer = 0 To _mapTable.totalXElement - 1
                _ATCurrentTable.Rows(yEl)(xEl) = tempDataTable.Rows(yEl).Item(xEl)

                If _boolEmptyOriginal Then
                    _ATPreviousTable.Rows(yEl)(xEl) = tempDataTable.Rows(yEl).Item(xEl)
                End If
            Next
        Next

        'we only start logging when the table has been read for the first time to capture any edits made in the original
        'map.
        If _boolEmptyOriginal Then
            _boolEmptyOriginal = False
            ' The logger starts here, so the initial map it writes is the table as first read,
            ' including any edits made before that.
            startLogger()
        End If
    End Sub

    'Param value below
    Public Sub addData(ByVal time As Single, ByVal tps As Single, ByVal rpm As Integer, ByVal load As Integer, ByVal wbo2 As Single, ByVal loadColumnIndex As Integer, ByVal rpmRowIndex As Integer)
        ' rpmPercent and loadPercent are the sample's distance from its breakpoint as a fraction
        ' of the gap to the neighbouring breakpoint on the same side. They stay 0 when the
        ' last-breakpoint case applies.
        Dim rpmPercent As Single
        Dim loadPercent As Single
        Dim BorderCaseLoad As Boolean = False
        Dim BorderCaseRPM As Boolean = False

        'We want to add the same time only once
        If time <= prevTime Then
            Exit Sub
        End If

        ' Samples below minLoadForAT are dropped before prevTime is updated, so they don't block a
        ' later sample with the same time.
        If load < _ATSettings.minLoadForAT Then Exit Sub

        prevTime = time

        If rpmRowIndex = 0 Or loadColumnIndex = 0 Then   'Can happen on startup (RPM = 0 or) or MAP below min cell boundery
            Return 'To stop out of bounds exception
        End If
        ' A sample at or beyond the last breakpoint is traced on the last row or column, as sitting
        ' on that breakpoint.
        rpmRowIndex = Math.Min(rpmRowIndex, _mapTable.totalYElement - 1)
        loadColumnIndex = Math.Min(loadColumnIndex, _mapTable.totalXElement - 1)
        'Determine whether we are on a border case for RPM or Load
        If rpmRowIndex = _mapTable.totalYElement - 1 AndAlso rpm >= Val(_mapTable.yElementAt(rpmRowIndex)) Then
            BorderCaseRPM = True
        Else
            If rpm >= _mapTable.yElementAt(rpmRowIndex) Then
                ' Example: breakpoints 2000 and 2500 with rpm 2050 give 50 / 500 = 0.1; below the
                ' breakpoint, the gap to the previous breakpoint is used. With an
                ' ATBorderPercentage of 0.15 this would be a border case.
                rpmPercent = Math.Abs(rpm - Val(_mapTable.yElementAt(rpmRowIndex))) / Math.Abs(Val(_mapTable.yElementAt(rpmRowIndex + 1)) - Val(_mapTable.yElementAt(rpmRowIndex)))
            Else
                rpmPercent = Math.Abs(rpm - Val(_mapTable.yElementAt(rpmRowIndex))) / Math.Abs(Val(_mapTable.yElementAt(rpmRowIndex)) - Val(_mapTable.yElementAt(rpmRowIndex - 1)))
            End If
            If rpmPercent <= _ATSettings.ATBorderPercentage Then
                BorderCaseRPM = True
            End If
        End If
        If loadColumnIndex = _mapTable.totalXElement - 1 AndAlso load >= Val(_mapTable.xElementAt(loadColumnIndex)) Then
            BorderCaseLoad = True
        Else
            ' Same measure for load against the column breakpoints; index 0 was rejected above, so
            ' loadColumnIndex - 1 stays in range.
            If load >= _mapTable.xElementAt(loadColumnIndex) Then
                loadPercent = Math.Abs(load - Val(_mapTable.xElementAt(loadColumnIndex))) / Math.Abs(Val(_mapTable.xElementAt(loadColumnIndex + 1)) - Val(_mapTable.xElementAt(loadColumnIndex)))
            Else
                loadPercent = Math.Abs(load - Val(_mapTable.xElementAt(loadColumnIndex))) / Math.Abs(Val(_mapTable.xElementAt(loadColumnIndex)) - Val(_mapTable.xElementAt(loadColumnIndex - 1)))
            End If
            If loadPercent <= _ATSettings.ATBorderPercentage Then
                BorderCaseLoad = True
            End If
        End If

        ' Close to both breakpoints, so the reading belongs to that cell alone.
        If BorderCaseLoad And BorderCaseRPM Then
            _TraceArray(rpmRowIndex, loadColumnIndex).Add(wbo2)
        ElseIf BorderCaseLoad Then
            ' Near the load breakpoint but roughly midway between RPM breakpoints, from 0.35 to
            ' 0.65 of the gap. The reading goes to this cell's excess list and to the row on the
            ' side where the RPM lies; fractions outside that band record nothing.
            If rpmPercent >= 0.35 And rpmPercent <= 0.65 Then
                _TraceExcessArray(rpmRowIndex, loadColumnIndex).Add(wbo2)
                If rpm >= _mapTable.yElementAt(rpmRowIndex) Then
                    If rpmRowIndex < _mapTable.totalYElement - 1 Then
                        _TraceExcessArray(rpmRowIndex + 1, loadColumnIndex).Add(wbo2)
                    End If
                Else
                    If rpmRowIndex > 0 Then
                        _TraceExcessArray(rpmRowIndex - 1, loadColumnIndex).Add(wbo2)
                    End If
                End If
            End If
        ElseIf BorderCaseRPM Then
            ' Mirror of the case above: near the RPM breakpoint and midway in load, so the reading
            ' is shared with the column on the side where the load lies.
            If loadPercent >= 0.35 And loadPercent <= 0.65 Then
                _TraceExcessArray(rpmRowIndex, loadColumnIndex).Add(wbo2)
                If load >= _mapTable.xElementAt(loadColumnIndex) Then
                    If loadColumnIndex < _mapTable.totalXElement - 1 Then
                        _TraceExcessArray(rpmRowIndex, loadColumnIndex + 1).Add(wbo2)
                    End If
                Else
                    If loadColumnIndex > 0 Then
                        _TraceExcessArray(rpmRowIndex, loadColumnIndex - 1).Add(wbo2)
                    End If
                End If
            End If
        End If

        ' Pull state doesn't gate tracing: every sample that reached this point has already been
        ' traced, whatever the throttle. The sample that starts the pull ends the call here.
        If Not _boolPullStarted And tps >= _CONST_MAX_TPS Then 'User has started WOT
            _boolPullStarted = True
            Exit Sub
        End If

        ' The pull ends only below half the maximum; readyForAutoTune is then raised for the
        ' caller, which must call runTrace itself.
        If _boolPullStarted And tps < (_CONST_MAX_TPS * 0.5) Then 'User has stopped pulling
            _boolPullStarted = False
            _boolReadyForAutoTune = True
        End If

    End Sub
    ''' <summary>
    ''' Meant to run once readyForAutoTune is set. Run with no new samples, it just copies current
    ''' into recommended.
    ''' </summary>
    Public Sub runTrace()
        Dim meanReading As Single
        Dim newValue As Single
        'Take the trace data and the target data and work out the amount that the fuel needs to change
        For yEl As Integer = 0 To _mapTable.totalYElement - 1
            For xEl As Integer = 0 To _mapTable.totalXElement - 1
                _ATRecomendedTable.Rows(yEl)(xEl) = _ATCurrentTable.Rows(yEl).Item(xEl)

                ' A cell needs at least minHitsForAt samples; the excess list is used only when
                ' the main list falls short.
                If _TraceArray(yEl, xEl).Count >= _ATSettings.minHitsForAt Then
                    newValue = 0
                    For i As Integer = 0 To _TraceArray(yEl, xEl).Count - 1
                        newValue = newValue + _TraceArray(yEl, xEl).Item(i)
                    Next

                    meanReading = newValue / _TraceArray(yEl, xEl).Count
                    ' newValue first sums the readings; meanReading is the mean wideband reading
                    ' for the cell and newValue becomes the new cell value, current * target /
                    ' mean. For example, 12.0 * 12.5 / 13.0 gives about 11.54.
                    newValue = _ATCurrentTable.Rows(yEl).Item(xEl) * _ATTargetTable.Rows(yEl).Item(xEl) / meanReading
                    ' Changes within discardCloseToTargetVarianceValue are ignored, and larger
                    ' ones are limited to maxAcceptiableOutputVariance. For example, current 12.0
                    ' and new 11.54 with a limit of 0.3 give 11.7.
                    If Math.Abs(newValue - _ATCurrentTable.Rows(yEl).Item(xEl)) > _ATSettings.discardCloseToTargetVarianceValue Then
                        If Math.Abs(newValue - _ATCurrentTable.Rows(yEl).Item(xEl)) > _ATSettings.maxAcceptiableOutputVariance Then
                            If newValue > _ATCurrentTable.Rows(yEl).Item(xEl) Then
                                newValue = _ATCurrentTable.Rows(yEl).Item(xEl) + _ATSettings.maxAcceptiableOutputVariance
                            Else
                                newValue = _ATCurrentTable.Rows(yEl).Item(xEl) - _ATSettings.maxAcceptiableOutputVariance
                            End If
                        End If
                        _ATRecomendedTable.Rows(yEl)(xEl) = newValue
                    End If
                ElseIf _TraceExcessArray(yEl, xEl).Count >= _ATSettings.minHitsForAt Then
                    ' Same calculation, using the excess list.
                    newValue = 0
                    For i As Integer = 0 To _TraceExcessArray(yEl, xEl).Count - 1
                        newValue = newValue + _TraceExcessArray(yEl, xEl).Item(i)
                    Next

                    meanReading = newValue / _TraceExcessArray(yEl, xEl).Count
                    newValue = _ATCurrentTable.Rows(yEl).Item(xEl) * _ATTargetTable.Rows(yEl).Item(xEl) / meanReading
                    If Math.Abs(newValue - _ATCurrentTable.Rows(yEl).Item(xEl)) > _ATSettings.discardCloseToTargetVarianceValue Then
                        If Math.Abs(newValue - _ATCurrentTable.Rows(yEl).Item(xEl)) > _ATSettings.maxAcceptiableOutputVariance Then
                            If newValue > _ATCurrentTable.Rows(yEl).Item(xEl) Then
                                newValue = _ATCurrentTable.Rows(yEl).Item(xEl) + _ATSettings.maxAcceptiableOutputVariance
                            Else
                                newValue = _ATCurrentTable.Rows(yEl).Item(xEl) - _ATSettings.maxAcceptiableOutputVariance
                            End If
                        End If
                        _ATRecomendedTable.Rows(yEl)(xEl) = newValue
                    End If
                End If
            Next
        Next

        ' The lists are cleared after use, so the next run sees only new samples.
        _boolReadyForAutoTune = False
        setupForNextTrace()

        'copy the fuel table to the main table
        _ATPreviousTable = _ATCurrentTable.Copy
        ' Previous takes the pre-run current and current takes the recommended values, so the next
        ' run scales from the recommended table. writeTableToBuffer then compares recommended
        ' against the pre-run table.
        For yEl As Integer = 0 To _mapTable.totalYElement - 1
            For xEl As Integer = 0 To _mapTable.totalXElement - 1
                _ATPreviousTable.Rows(yEl)(xEl) = _ATCurrentTable.Rows(yEl).Item(xEl)
                _ATCurrentTable.Rows(yEl)(xEl) = _ATRecomendedTable.Rows(yEl).Item(xEl)
            Next
        Next

        'Write the fuel table to the buffer
        writeTableToBuffer()

    End Sub

    'This routin will not copy across the traces to the trace table so the copy has to occur before the trace is run
    Public Sub setupForNextTrace()
        ' Empties both sample grids and leaves every table untouched.
        For yEl As Integer = 0 To _mapTable.totalYElement - 1
            For xEl As Integer = 0 To _mapTable.totalXElement - 1
                _TraceArray(yEl, xEl).Clear()
                _TraceExcessArray(yEl, xEl).Clear()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Replaces the caller's variable with a new copy, so later changes to the recommended table
    ''' don't reach it.
    ''' </summary>
    Public Sub copyRecomendedTableOut(ByRef tempDataTable As DataTable)
        tempDataTable = _ATRecomendedTable.Copy

        For yEl As Integer = 0 To _mapTable.totalYElement - 1
            For xEl As Integer = 0 To _mapTable.totalXElement - 1
                tempDataTable.Rows(yEl)(xEl) = _ATRecomendedTable.Rows(yEl).Item(xEl)
            Next
        Next
    End Sub

    Public Property ATSettings() As AutoTuneSettings
        Get
            Return _ATSettings
        End Get
        Set(ByVal value As AutoTuneSettings)
            _ATSettings = value
        End Set
    End Property

    'Setup a logger for the original table
    Public Sub startLogger()
        Dim xEl As Integer, yEl As Integer
        ' Opens the log at _fileName, creating or overwriting it; tableReadBuffer calls this on
        ' its first read.
        ATLogger = New System.IO.StreamWriter(_fileName)
        AToutpBuffer = New System.Text.StringBuilder
        AToutpBuffer.Capacity = 1000

        'Write the initial map

        AToutpBuffer.Append("INITIAL MAP HERE")
        AToutpBuffer.AppendLine()
        AToutpBuffer.Append("----------------")
        AToutpBuffer.AppendLine()
        For yEl = 0 To _mapTable.totalYElement - 1
            For xEl = 0 To _mapTable.totalXElement - 1
                ' Values are rounded to two decimals and each is followed by a comma, with one map
                ' row per line.
                AToutpBuffer.Append(Math.Round(_ATPreviousTable.Rows(yEl)(xEl), 2) & ",") 'could write directly to the table (just do a while on status = busy, but this is quicker)
            Next
            AToutpBuffer.AppendLine()
        Next
        AToutpBuffer.AppendLine("--Finished--")

        While arLogger IsNot Nothing AndAlso Not arLogger.IsCompleted
            System.Threading.Thread.Sleep(5) 'ensure that the log file is ready to be flushed to
        End While

        ATBeginWrite(AToutpBuffer.ToString) 'its quicker to flush once rather than many times.
        AToutpBuffer = New System.Text.StringBuilder


    End Sub
    ''' <summary>
    ''' Waits for the background write, writes any still-buffered text synchronously, then closes
    ''' the file; the buffer is then dropped.
    ''' </summary>
    Public Sub closeLogger()
        If ATLogger IsNot Nothing Then
            ' A background write still running finishes before anything else is written.
            While arLogger IsNot Nothing AndAlso Not arLogger.IsCompleted
                System.Threading.Thread.Sleep(5)
            End While
            If AToutpBuffer IsNot Nothing Then
                ATLogger.Write(AToutpBuffer.ToString) 'could write directly to the table (just do a while on status = busy, but this is quicker)
            End If
            ATLogger.Close()
        End If

        AToutpBuffer = Nothing
    End Sub

    Private Sub writeTableToBuffer()
        Dim xEl As Integer, yEl As Integer


        ' Unchanged cells, equal to previous at two decimals, are written as empty fields, so only
        ' changed values show and every value keeps its column position.
        AToutpBuffer.AppendLine("AT Fuel written to, the new table is below " & Date.Now)
        For yEl = 0 To _mapTable.totalYElement - 1
            For xEl = 0 To _mapTable.totalXElement - 1
                If Math.Round(_ATRecomendedTable.Rows(yEl).Item(xEl), 2) <> Math.Round(_ATPreviousTable.Rows(yEl).Item(xEl), 2) Then
                    AToutpBuffer.Append(Math.Round(_ATRecomendedTable.Rows(yEl).Item(xEl), 2) & ",")
                Else
                    AToutpBuffer.Append(",")
                End If
            Next
            AToutpBuffer.AppendLine()
        Next
        AToutpBuffer.AppendLine("--Finished--")

        While arLogger IsNot Nothing AndAlso Not arLogger.IsCompleted
            System.Threading.Thread.Sleep(5) 'ensure that the log file is ready to be flushed to
        End While

        ATBeginWrite(AToutpBuffer.ToString) 'its quicker to flush once rather than many times.

        AToutpBuffer = New System.Text.StringBuilder

    End Sub

    'these two to take advantage of multi cores
    Private Sub ATBeginWrite(ByVal output As String)
        ' BeginInvoke runs ATFlushToLogger on a thread-pool thread; its IAsyncResult is kept in
        ' arLogger for the next writer to wait on.
        delegLogger = New InvokeWrite(AddressOf ATFlushToLogger)
        arLogger = delegLogger.BeginInvoke(output, Nothing, Nothing)
    End Sub
    Private Sub ATFlushToLogger(ByVal output As String)
        ' Errors are shown in a message box from the background thread and are not rethrown.
        Try
            ATLogger.Write(output)
        Catch ex As Exception
            MsgBox("Error Writing AutoTune Table to disk")
        End Try
    End Sub

End Class
