' A settings dialog that loads program options and the current ECU definition from EvoLiveMap into
' its controls on Load, lets the user edit a request grid and a list of map tables, and writes the
' edits back on OK. The requests live in a DataTable bound to the grid. OK rebuilds the ECU's
' request list from that table only if a row changed after loading. The table editor shows one
' table at a time, and prevSelectedTableIndex records which one. Before the screen changes to
' another table, saveCurrentTableSettings copies the fields back into that table. OK_Button has
' two modes, "OK" and "Save Table", chosen by its text, and the table list stays disabled while a
' new table is being entered. Validating handlers reject bad hex addresses and out-of-range
' numbers through the error provider, and handlers attached at the end of Load clear those errors
' and show help text when a box gets focus.
Imports System.IO

Public Class SettingsDialog
    ''' <summary>
    ''' Holds one row per request of the current ECU and is bound to DataGridViewRequests. Load
    ''' builds a new one each time, and OK or Cancel disposes it and sets it to Nothing.
    ''' </summary>
    Dim dtRequests As System.Data.DataTable
    ''' <summary>
    ''' Index in lstTables, and in the ECU's table collection, of the table whose fields are on
    ''' screen. A value of -1 means no table's fields are on screen, so saveCurrentTableSettings
    ''' writes nothing.
    ''' </summary>
    Private prevSelectedTableIndex As Integer
    Private tableEdited As Boolean
    Private calc As New mcCalc
    Dim dragBoxFromMouseDown As Rectangle
    Dim rowIndexFromMouseDown As Integer
    Dim rowIndexOFItemUnderMouseToDrop As Integer
    ''' <summary>
    ''' Works in one of two modes, chosen by the button's text. In "OK" mode it copies grid, address
    ''' and table edits into EvoLiveMap.currentEcuSettings and closes the dialog. In "Save Table"
    ''' mode it builds a new table from the table fields, adds it, and returns the dialog to "OK"
    ''' mode without closing.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If OK_Button.Text = "OK" Then
            Dim strRequestDisc, strRequestID, strUnit, strEvalfunction As String

            strRequestDisc = ""
            ' Load calls AcceptChanges, so GetChanges is Nothing until a row is added, edited or
            ' deleted in the grid. With no edits, the existing request list is kept as it is.
            If Not dtRequests.GetChanges() Is Nothing Then
                If dtRequests.GetChanges().Rows.Count <> 0 Then
                    Dim bLog, bLogScreen, bLogChart As Boolean
                    Dim sngMulti As Single
                    Dim byteRounding As Byte

                    ' The list is cleared and then rebuilt in grid row order, so the grid order
                    ' becomes the request order. A row that fails inside the Try below is reported
                    ' and left out, because the old list is already gone.
                    EvoLiveMap.currentEcuSettings.requests.Clear()
                    For i = 0 To dtRequests.Rows.Count - 1
                        strRequestDisc = ""
                        ' A deleted row stays in Rows until AcceptChanges runs, and reading its
                        ' items would throw, so deleted rows are skipped.
                        If Not dtRequests.Rows(i).RowState = DataRowState.Deleted Then

                            Try
                                ' Description and ID have no null default. A row where either is
                                ' null fails the String conversion and goes to the Catch, so that
                                ' row is not added.
                                strRequestDisc = dtRequests.Rows(i).Item("Request Discription")
                                strRequestID = dtRequests.Rows(i).Item("Request ID")

                                ' Each optional column gets a default when null: no unit,
                                ' evaluation function "1", rounding 0, all three flags False, and
                                ' a graph multiplier of 1.
                                If IsDBNull(dtRequests.Rows(i).Item("unit")) Then
                                    strUnit = ""
                                Else
                                    strUnit = dtRequests.Rows(i).Item("unit")
                                End If

                                If IsDBNull(dtRequests.Rows(i).Item("Evaluation Function")) Then
                                    strEvalfunction = "1"
                                Else
                                    strEvalfunction = dtRequests.Rows(i).Item("Evaluation Function")
                                End If

                                If IsDBNull(dtRequests.Rows(i).Item("Rounding")) Then
                                    byteRounding = 0
                                Else
                                    byteRounding = dtRequests.Rows(i).Item("Rounding")
                                End If

                                If IsDBNull(dtRequests.Rows(i).Item("Log To Disk")) Then
                                    bLog = False
                                Else
                                    bLog = dtRequests.Rows(i).Item("Log To Disk")
                                End If

                                If IsDBNull(dtRequests.Rows(i).Item("Log To Screen")) Then
                                    bLogScreen = False
                                Else
                                    bLogScreen = dtRequests.Rows(i).Item("Log To Screen")
                                End If


                                If IsDBNull(dtRequests.Rows(i).Item("Graphing Enabled")) Then
                                    bLogChart = False
                                Else
                                    bLogChart = dtRequests.Rows(i).Item("Graphing Enabled")
                                End If

                                If IsDBNull(dtRequests.Rows(i).Item("Graph Multiplier")) Then
                                    sngMulti = 1
                                Else
                                    sngMulti = dtRequests.Rows(i).Item("Graph Multiplier")
                                End If

                                ' The loop ends only when IsHex accepts the text, so an ID that
                                ' escaped grid validation must be corrected here before the
                                ' request can be added.
                                While Not IsHex(strRequestID)
                                    strRequestID = InputBox("Please enter a hex request ID for " & strRequestDisc)
                                End While

                                ' The arguments are not in grid column order: rounding comes
                                ' before the evaluation function here.
                                EvoLiveMap.currentEcuSettings.addRequest(strRequestDisc, strRequestID, strUnit, byteRounding, strEvalfunction, bLog, bLogScreen, bLogChart, sngMulti)
                            Catch ex As Exception
                                ' The message names the row by its description, which was reset
                                ' for each row so that an earlier row's name is not shown.
                                MsgBox("Error adding request" & vbNewLine & strRequestDisc)
                            End Try

                        End If
                    Next
                End If
            End If

            ' These values are copied as text without another check. The 8-character (4 for the
            ' segment size) hex rule comes only from the Validating handlers of these boxes.
            EvoLiveMap.currentEcuSettings.DEADLocation = txtDEADLocation.Text
            EvoLiveMap.currentEcuSettings.dataSegmentSize = txtSegSize.Text
            EvoLiveMap.currentEcuSettings.romAddressStart = txtRomAddr.Text
            EvoLiveMap.currentEcuSettings.ramAddressStart = txtRam.Text
            ' Only the table currently on screen is saved here. Edits to earlier tables were
            ' already stored when the selection moved away from them. With no table on screen
            ' (-1), nothing is saved.
            saveCurrentTableSettings(prevSelectedTableIndex)

            ' Setting DialogResult also ends a modal ShowDialog. The DataTable is released because
            ' the next Load builds a fresh one.
            Me.DialogResult = DialogResult.OK
            dtRequests.Dispose()
            dtRequests = Nothing

            Me.Close()
        ElseIf OK_Button.Text = "Save Table" Then
            ' The new table's fields come straight from the same controls that
            ' saveCurrentTableSettings reads for existing tables.
            Dim newTable As New Tables

            ' The name must not be blank and must not match the text of any table already in
            ' lstTables. On either failure the dialog stays in "Save Table" mode with the name box
            ' focused.
            If Not txtTableName.Text = "" Then
                For i As Integer = 0 To lstTables.Items.Count - 1 Step 1
                    If txtTableName.Text = lstTables.Items.Item(i).ToString Then
                        MsgBox("Table already exists, please change name")
                        txtTableName.Select()
                        Exit Sub
                    End If
                Next
                ' The address box may never have had focus, so its Validating may not have run.
                If Not IsHex(txtAddr0.Text) Or txtAddr0.TextLength <> 8 Then
                    MsgBox("Not a Valid Hex Address")
                    Exit Sub
                End If
                newTable.name = txtTableName.Text
                ' The 8-character address is split into four 2-character bytes, for example
                ' "0008A1C4" gives "00", "08", "A1" and "C4". Substring needs at least 8
                ' characters, which the check above demands.
                newTable.address0 = txtAddr0.Text.Substring(0, 2)
                newTable.address1 = txtAddr0.Text.Substring(2, 2)
                newTable.address2 = txtAddr0.Text.Substring(4, 2)
                newTable.address3 = txtAddr0.Text.Substring(6, 2)
                If txtScalingDisplay.Text = "" Then
                    newTable.scalingToDisplay = "x"
                Else
                    newTable.scalingToDisplay = txtScalingDisplay.Text
                End If
                If txtScalingRom.Text = "" Then
                    newTable.scalingToRom = "x"
                Else
                    newTable.scalingToRom = txtScalingRom.Text
                End If
                ' The rounding combo's index is stored directly, so the order of that combo's
                ' items defines what each stored value means.
                newTable.roundto = cmbRounding.SelectedIndex
                ' Index 0 of the data type combo is stored as isUint8 = True, and any other index
                ' as False. lstTables_SelectedIndexChanged maps the value back to index 0 or 1.
                If cmbDataType.SelectedIndex = 0 Then
                    newTable.isUint8 = True
                Else
                    newTable.isUint8 = False
                End If
                newTable.isaFlipper = chkFlipper.Checked
                For i As Integer = 0 To lstXElements.Items.Count - 1 Step 1
                    newTable.xElements.Add(lstXElements.Items.Item(i).ToString)
                Next

                For i As Integer = 0 To lstYElements.Items.Count - 1 Step 1
                    newTable.yElements.Add(lstYElements.Items.Item(i).ToString)
                Next
                ' Adding the table to the ECU settings and its name to lstTables together keeps
                ' the list index equal to the index that tableAt uses.
                EvoLiveMap.currentEcuSettings.addTable(newTable)
                lstTables.Items.Add(txtTableName.Text)

                txtTableName.Enabled = False
                ' The list is still disabled at this point, so the SelectedIndexChanged this
                ' raises is ignored by its handler. That is why prevSelectedTableIndex is set by
                ' hand on the next line, pointing at the new table that is now on screen.
                lstTables.SelectedIndex = lstTables.Items.Count - 1
                prevSelectedTableIndex = lstTables.Items.Count - 1

                lstTables.Enabled = True
                OK_Button.Text = "OK"
            Else
                MsgBox("Table name cannot be blank")
                txtTableName.Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In "OK" mode, Cancel discards all grid and field edits that were not yet copied. Table edits
    ''' already saved when the selection moved stay in currentEcuSettings.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' In "Save Table" mode, Cancel leaves that mode and enables the table list again, so it
        ' works the next time the dialog is shown. The button's DialogResult still closes the
        ' dialog.
        If OK_Button.Text = "OK" Then
            Me.DialogResult = DialogResult.Cancel
            dtRequests.Dispose()
            dtRequests = Nothing
            Me.Close()
        Else
            OK_Button.Text = "OK"
            txtTableName.Enabled = False
            lstTables.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Fills every control from EvoLiveMap settings, builds the request table, lists the tables,
    ''' and leaves no table selected. AcceptChanges has to run after the rows are added, or every
    ''' loaded row would count as a change and OK would always rebuild the requests.
    ''' </summary>
    Private Sub SettingsDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        dtRequests = New System.Data.DataTable
        cmbCurrentXML.Items.Clear()
        lstTables.Items.Clear()
        ' The combo is filled with the definition names first, so setting its Text below can match
        ' an existing item.
        loadXMLFileNames(cmbCurrentXML)

        txtLogsLocation.Text = EvoLiveMap.ProgramSettings.loggingDirectory
        txtBaudRate.Text = EvoLiveMap.ProgramSettings.baudrate.ToString
        txtHexFileLocation.Text = EvoLiveMap.ProgramSettings.currentEcuHexFileLocation
        cmbCurrentXML.Text = EvoLiveMap.ProgramSettings.currentEcuID
        cmbHotKey.Text = EvoLiveMap.ProgramSettings.hotKey.ToString
        chkCurrentEcuDefault.Checked = EvoLiveMap.ProgramSettings.currentEcuIsDefault
        chkSaveMapToRom.Checked = EvoLiveMap.ProgramSettings.saveToEcuHexFile
        chkEnableKnockTrace.Checked = EvoLiveMap.ProgramSettings.enableKnockTrace
        chkSelectActiveCell.Checked = EvoLiveMap.ProgramSettings.selectActiveCell
        txtGraphingPts.Text = EvoLiveMap.ProgramSettings.totalGraphingPoints.ToString
        txtGraphRefresh.Text = EvoLiveMap.ProgramSettings.graphingRefresh.ToString
        txtMUTSleep.Text = EvoLiveMap.ProgramSettings.mutSleep.ToString
        txtGraphTPS.Text = EvoLiveMap.ProgramSettings.tpsRangeForGraph.ToString
        txtFTDIDeviceID.Text = EvoLiveMap.ProgramSettings.FTDIDeviceID.ToString

        If Not EvoLiveMap.ProgramSettings.currentEcuHexFileLocation = "" Then
            ' GetFullPath resolves a relative hex file path against the current directory before
            ' the folder part is taken.
            OpenRomDialog.InitialDirectory = Path.GetDirectoryName(Path.GetFullPath(EvoLiveMap.ProgramSettings.currentEcuHexFileLocation))
        Else
            OpenRomDialog.InitialDirectory = ""
        End If


        ' These column names are the keys that OK_Button_Click and CellValidating look up, so
        ' renaming a column here means changing those lookups too.
        dtRequests.Columns.Add(New DataColumn("Request Discription", GetType(String)))
        dtRequests.Columns.Add(New DataColumn("Request ID", GetType(String)))
        dtRequests.Columns.Add(New DataColumn("Unit", GetType(String)))
        dtRequests.Columns.Add(New DataColumn("Evaluation Function", GetType(String)))
        dtRequests.Columns.Add(New DataColumn("Rounding", GetType(Byte)))
        dtRequests.Columns.Add(New DataColumn("Log To Disk", GetType(Boolean)))
        dtRequests.Columns.Add(New DataColumn("Log To Screen", GetType(Boolean)))
        dtRequests.Columns.Add(New DataColumn("Graphing Enabled", GetType(Boolean)))
        dtRequests.Columns.Add(New DataColumn("Graph Multiplier", GetType(Single)))

        ' Copies each request, by index, into a new row, in the same order as the request list.
        For i As Integer = 0 To EvoLiveMap.currentEcuSettings.requests.Count - 1 Step +1
            Dim newRow As DataRow = dtRequests.NewRow()
            newRow.Item("Request Discription") = EvoLiveMap.currentEcuSettings.requestAt(i).requestDisc
            newRow.Item("Request ID") = EvoLiveMap.currentEcuSettings.requestAt(i).requestID
            newRow.Item("Unit") = EvoLiveMap.currentEcuSettings.requestAt(i).unit
            newRow.Item("Evaluation Function") = EvoLiveMap.currentEcuSettings.requestAt(i).evalFunction
            newRow.Item("Rounding") = EvoLiveMap.currentEcuSettings.requestAt(i).rounding
            newRow.Item("Log To Disk") = EvoLiveMap.currentEcuSettings.requestAt(i).isLoggedToDisk
            newRow.Item("Log To Screen") = EvoLiveMap.currentEcuSettings.requestAt(i).isLoggedToScreen
            newRow.Item("Graphing Enabled") = EvoLiveMap.currentEcuSettings.requestAt(i).isGraphed
            newRow.Item("Graph Multiplier") = EvoLiveMap.currentEcuSettings.requestAt(i).graphMultiplier
            dtRequests.Rows.Add(newRow)
        Next
        DataGridViewRequests.DataSource = dtRequests
        For i As Integer = 0 To dtRequests.Columns.Count - 1 Step 1
            ' Sorting is turned off so that the grid row order always matches the DataTable row
            ' order, which OK uses as the new request order.
            DataGridViewRequests.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        dtRequests.AcceptChanges()

        txtEcuID.Text = EvoLiveMap.currentEcuSettings.ecuID
        txtDEADLocation.Text = EvoLiveMap.currentEcuSettings.DEADLocation
        txtRam.Text = EvoLiveMap.currentEcuSettings.ramAddressStart
        txtRomAddr.Text = EvoLiveMap.currentEcuSettings.romAddressStart
        txtSegSize.Text = EvoLiveMap.currentEcuSettings.dataSegmentSize

        ' Names are added in collection order, which makes a list index equal to a tableAt index.
        For i As Integer = 0 To EvoLiveMap.currentEcuSettings.totalTables - 1 Step 1
            lstTables.Items.Add(EvoLiveMap.currentEcuSettings.tableAt(i).name)
        Next

        ' Starting with a cleared screen and index -1 means the first selection change saves
        ' nothing before it loads a table.
        clearTablesScreen()
        prevSelectedTableIndex = -1
        ' Adds the Enter, Leave and Validated handlers. It runs last, after all the boxes have
        ' been filled.
        setupHandlersForEvents()
    End Sub

    ''' <summary>
    ''' Shared, so other forms can fill their own combo. Each file whose extension is ".xml" in any
    ''' letter case is listed by the text before its first dot, so "ecu.backup.xml" gives "ecu".
    ''' </summary>
    Public Shared Sub loadXMLFileNames(ByVal cmbXML As ComboBox)
        Dim strDirectory As String
        Dim outname() As String

        ' The current directory and xmlDefDirectory are joined by plain concatenation, with no
        ' separator added between them. The result therefore depends on the process's current
        ' directory, which btnChooseHexLocation_Click restores.
        strDirectory = System.Environment.CurrentDirectory & EvoLiveMap.ProgramSettings.xmlDefDirectory & "\"
        Dim d As New DirectoryInfo(strDirectory)
        ' GetFileSystemInfos returns subdirectories too. A directory whose name ends in ".xml"
        ' would also be listed.
        Dim Files As FileSystemInfo() = d.GetFileSystemInfos    'Gets all the items in the dir...
        For Each File As FileSystemInfo In Files                'loops in case the dir returns multiple files
            If File.Extension.ToUpper.Equals(".XML") Then
                outname = File.Name.Split(".")
                cmbXML.Items.Add(outname(0))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The browser starts at the folder already in the box, and the box changes only when the user
    ''' confirms a folder.
    ''' </summary>
    Private Sub ChooseLogFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChooseLogFolderButton.Click
        SettingsFolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.MyComputer
        SettingsFolderBrowserDialog.SelectedPath = txtLogsLocation.Text
        SettingsFolderBrowserDialog.Description = "Select Logs Location"

        If SettingsFolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtLogsLocation.Text = SettingsFolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub btnChooseHexLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChooseHexLocation.Click
        If OpenRomDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtHexFileLocation.Text = OpenRomDialog.FileName
        End If
        ' A file dialog can change the process's current directory. Resetting it keeps
        ' loadXMLFileNames, which builds its path from the current directory, pointing at the
        ' program's folder.
        Environment.CurrentDirectory = EvoLiveMap.currentStartupDirectory
    End Sub

    ''' <summary>
    ''' Accepts text that VB can convert as a "&amp;H" hex literal into a Long, so "0008A1C4" is
    ''' accepted and "G1" is not. The check puts no limit on length, which is why callers also test
    ''' the length.
    ''' </summary>
    Public Function IsHex(ByVal str As String) As Boolean
        Try
            Dim value As Long = CLng("&H" & str)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets the table fields to their blank state, with both combos on index 0. It does not
    ''' change prevSelectedTableIndex, so callers must save the table on screen before calling it.
    ''' </summary>
    Private Sub clearTablesScreen()
        txtTableName.Text = ""
        txtAddr0.Text = ""
        txtScalingDisplay.Text = ""
        txtScalingRom.Text = ""
        cmbRounding.SelectedIndex = 0
        cmbDataType.SelectedIndex = 0
        lstXElements.Items.Clear()
        lstYElements.Items.Clear()
        chkFlipper.Checked = False
    End Sub

    ''' <summary>
    ''' Saves the table on screen, clears the fields, and switches to "Save Table" mode. The list is
    ''' disabled so that no selection change can overwrite the fields while the new table is typed.
    ''' </summary>
    Private Sub btnAddTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTable.Click
        ' Edits to the table on screen are kept before the screen is cleared.
        saveCurrentTableSettings(prevSelectedTableIndex)
        clearTablesScreen()
        txtTableName.Enabled = True
        txtTableName.Select()

        lstTables.Enabled = False
        OK_Button.Text = "Save Table"
    End Sub

    ''' <summary>
    ''' Removes the table by its displayed name from the ECU settings, then removes the list entry.
    ''' </summary>
    Private Sub btnRemoveTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveTable.Click
        If lstTables.SelectedIndex >= 0 Then
            If MsgBox("Are you sure you want to delete the current table", MsgBoxStyle.YesNo, "Delete Table") = MsgBoxResult.Yes Then
                EvoLiveMap.currentEcuSettings.removeTable(lstTables.Text)
                ' Setting this to -1 before RemoveAt means the SelectedIndexChanged that the
                ' removal raises does not write the screen into the shifted index of another
                ' table.
                prevSelectedTableIndex = -1
                lstTables.Items.RemoveAt(lstTables.SelectedIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the table that was on screen, then loads the newly selected table's fields and element
    ''' lists into the controls.
    ''' </summary>
    Private Sub lstTables_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTables.SelectedIndexChanged
        Dim index, iX, iY As Integer
        ' While a new table is being entered the list is disabled, and selection changes are
        ' ignored, as they are once the last table is removed.
        If lstTables.Enabled = True And lstTables.Items.Count > 0 Then

            If OK_Button.Text = "Save Table" Then
                If MsgBox("Do you want to save current changes.", MsgBoxStyle.OkCancel, "Save") = MsgBoxResult.Ok Then
                    ' The sender is not used by OK_Button_Click, so passing 0 is enough to reuse
                    ' its "Save Table" path.
                    OK_Button_Click(0, System.EventArgs.Empty)
                Else
                    OK_Button.Text = "OK"
                    clearTablesScreen()
                End If
            End If

            ' This has to run before the new table's values replace the controls, or the edits to
            ' the old table would be lost.
            saveCurrentTableSettings(prevSelectedTableIndex)

            index = lstTables.SelectedIndex

            ' After a removal there may be no selection, and in that case the first table is
            ' shown. Example: removing the only selected item gives index -1, which becomes 0.
            If index < 0 Then
                index = 0
            End If

            txtScalingDisplay.Text = EvoLiveMap.currentEcuSettings.tableAt(index).scalingToDisplay
            txtScalingRom.Text = EvoLiveMap.currentEcuSettings.tableAt(index).scalingToRom
            cmbRounding.SelectedIndex = EvoLiveMap.currentEcuSettings.tableAt(index).roundto
            If EvoLiveMap.currentEcuSettings.tableAt(index).isUint8 Then
                cmbDataType.SelectedIndex = 0
            Else
                cmbDataType.SelectedIndex = 1
            End If
            txtTableName.Text = EvoLiveMap.currentEcuSettings.tableAt(index).name
            chkFlipper.Checked = EvoLiveMap.currentEcuSettings.tableAt(index).isaFlipper
            ' Joins the four two-character parts back into one 8-character address, the reverse of
            ' the split used when saving.
            txtAddr0.Text = EvoLiveMap.currentEcuSettings.tableAt(index).address0 & EvoLiveMap.currentEcuSettings.tableAt(index).address1 & EvoLiveMap.currentEcuSettings.tableAt(index).address2 & EvoLiveMap.currentEcuSettings.tableAt(index).address3

            lstXElements.Items.Clear()
            lstYElements.Items.Clear()

            For iX = 0 To EvoLiveMap.currentEcuSettings.tableAt(index).xElements.Count - 1
                lstXElements.Items.Add(EvoLiveMap.currentEcuSettings.tableAt(index).xElements(iX))
            Next

            For iY = 0 To EvoLiveMap.currentEcuSettings.tableAt(index).yElements.Count - 1
                lstYElements.Items.Add(EvoLiveMap.currentEcuSettings.tableAt(index).yElements(iY))
            Next

            ' Focus goes to the address box, so leaving it runs txtAddr0_Validating on this
            ' table's address.
            txtAddr0.Select()
            prevSelectedTableIndex = index

        End If
    End Sub

    ''' <summary>
    ''' The text from InputBox is inserted without any check, before the selected element, or
    ''' appended at the end when nothing is selected.
    ''' </summary>
    Private Sub btnXAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXAdd.Click

        Dim newValue As String = InputBox("Enter Value:", , )

        If lstXElements.SelectedIndex = -1 Then
            lstXElements.Items.Add(newValue)
        Else
            lstXElements.Items.Insert(lstXElements.SelectedIndex, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected X element. With nothing selected it only shows a message.
    ''' </summary>
    Private Sub btnXRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXRemove.Click
        If (lstXElements.SelectedIndex < 0) Then
            MsgBox("No Item Selected")
        Else
            lstXElements.Items.RemoveAt(lstXElements.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Works like btnXAdd_Click, but for the Y element list.
    ''' </summary>
    Private Sub btnYAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYAdd.Click
        Dim newValue As String = InputBox("Enter Value:", , )

        If lstYElements.SelectedIndex = -1 Then
            lstYElements.Items.Add(newValue)
        Else
            lstYElements.Items.Insert(lstYElements.SelectedIndex, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Works like btnXRemove_Click, but for the Y element list.
    ''' </summary>
    Private Sub btnYRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYRemove.Click
        If (lstYElements.SelectedIndex < 0) Then
            MsgBox("No Item Selected")
        Else
            lstYElements.Items.RemoveAt(lstYElements.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Writes the on-screen fields into the table at index, in place, and does nothing for a
    ''' negative index. The name is never written here, because the name box is enabled only for new
    ''' tables.
    ''' </summary>
    Private Sub saveCurrentTableSettings(ByVal index As Integer)
        Dim iX, iY As Integer
        If index < 0 Then
            Exit Sub
        End If
        If index >= 0 And index <= EvoLiveMap.currentEcuSettings.totalTables Then
            EvoLiveMap.currentEcuSettings.tableAt(index).roundto = cmbRounding.SelectedIndex
            If cmbDataType.SelectedIndex = 0 Then
                EvoLiveMap.currentEcuSettings.tableAt(index).isUint8 = True
            Else
                EvoLiveMap.currentEcuSettings.tableAt(index).isUint8 = False
            End If
            EvoLiveMap.currentEcuSettings.tableAt(index).isaFlipper = chkFlipper.Checked
            If txtScalingDisplay.Text = "" Then
                EvoLiveMap.currentEcuSettings.tableAt(index).scalingToDisplay = "x"
            Else
                EvoLiveMap.currentEcuSettings.tableAt(index).scalingToDisplay = txtScalingDisplay.Text
            End If

            If txtScalingRom.Text = "" Then
                EvoLiveMap.currentEcuSettings.tableAt(index).scalingToRom = "x"
            Else
                EvoLiveMap.currentEcuSettings.tableAt(index).scalingToRom = txtScalingRom.Text
            End If
            ' Substring needs at least 8 characters in the address box. txtAddr0_Validating is
            ' what keeps it that long.
            EvoLiveMap.currentEcuSettings.tableAt(index).address0 = txtAddr0.Text.Substring(0, 2)
            EvoLiveMap.currentEcuSettings.tableAt(index).address1 = txtAddr0.Text.Substring(2, 2)
            EvoLiveMap.currentEcuSettings.tableAt(index).address2 = txtAddr0.Text.Substring(4, 2)
            EvoLiveMap.currentEcuSettings.tableAt(index).address3 = txtAddr0.Text.Substring(6, 2)

            ' Both lists are cleared and refilled from the list boxes, so order, inserts and
            ' removals on screen become the stored element order.
            EvoLiveMap.currentEcuSettings.tableAt(index).xElements.Clear()
            EvoLiveMap.currentEcuSettings.tableAt(index).yElements.Clear()

            For iX = 0 To lstXElements.Items.Count - 1
                EvoLiveMap.currentEcuSettings.tableAt(index).xElements.Add(lstXElements.Items(iX))
            Next

            For iY = 0 To lstYElements.Items.Count - 1
                EvoLiveMap.currentEcuSettings.tableAt(index).yElements.Add(lstYElements.Items(iY))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Show opens the import dialog without blocking, so this dialog stays usable while it is open.
    ''' </summary>
    Private Sub btnImportXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportXML.Click
        ImportXMLDialog.Show()
    End Sub

    ''' <summary>
    ''' Checks the grid cell being left, for the columns that have a rule. Setting e.Cancel keeps
    ''' the user in the cell, and the row's error text stays until CellEndEdit clears it.
    ''' </summary>
    Private Sub DataGridViewRequests_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridViewRequests.CellValidating
        If DataGridViewRequests.Columns(e.ColumnIndex).Name = "Request ID" Then
            If Not e.FormattedValue Is Nothing Then
                If Not IsHex(e.FormattedValue.ToString) Then
                    DataGridViewRequests.Rows(e.RowIndex).ErrorText = "Invalid Request ID"
                    e.Cancel = True
                End If
            End If
        ElseIf DataGridViewRequests.Columns(e.ColumnIndex).Name = "Evaluation Function" Then
            If Not e.FormattedValue Is Nothing Then
                If String.IsNullOrEmpty(e.FormattedValue.ToString) Then
                    DataGridViewRequests.Rows(e.RowIndex).ErrorText = "Cannot Be Empty"
                    e.Cancel = True
                End If
            End If
        ElseIf DataGridViewRequests.Columns(e.ColumnIndex).Name = "Rounding" Then
            If Not e.FormattedValue Is Nothing Then
                ' OrElse skips Val when the value is not numeric. Example: "-2" fails the sign
                ' test and "3" passes both tests.
                If Not IsNumeric(e.FormattedValue) OrElse Val(e.FormattedValue.ToString) < 0 Then
                    DataGridViewRequests.Rows(e.RowIndex).ErrorText = "Enter Positive Number"
                    e.Cancel = True
                End If
            End If
        ElseIf DataGridViewRequests.Columns(e.ColumnIndex).Name = "Graph Multiplier" Then
            If Not e.FormattedValue Is Nothing Then
                If Not IsNumeric(e.FormattedValue) OrElse Val(e.FormattedValue.ToString) < 0 Then
                    DataGridViewRequests.Rows(e.RowIndex).ErrorText = "Enter Positive Number"
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' CellEndEdit only happens once validation lets the edit end, so this clears any error left by
    ''' an earlier rejected value.
    ''' </summary>
    Private Sub DataGridViewRequests_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewRequests.CellEndEdit
        DataGridViewRequests.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    ''' <summary>
    ''' Accepts only 8-character hex text. Example: "0008A1C" is hex but has 7 characters, so it is
    ''' rejected. Cancelling keeps focus in the box and selects the text for retyping.
    ''' </summary>
    Private Sub txtDEADLocation_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDEADLocation.Validating
        If Not IsHex(txtDEADLocation.Text) Or txtDEADLocation.TextLength <> 8 Then
            e.Cancel = True
            txtDEADLocation.Select(0, txtDEADLocation.Text.Length)
            Me.errorProviderSettingsDialog.SetError(Me.txtDEADLocation, "Not a Valid Hex Address")
        End If
    End Sub

    Private Sub txtRomAddr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRomAddr.Validating
        If Not IsHex(txtRomAddr.Text) Or txtRomAddr.TextLength <> 8 Then
            e.Cancel = True
            txtRomAddr.Select(0, txtRomAddr.Text.Length)
            Me.errorProviderSettingsDialog.SetError(Me.txtRomAddr, "Not a Valid Hex Address")
        End If
    End Sub

    Private Sub txtRam_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRam.Validating
        If Not IsHex(txtRam.Text) Or txtRam.TextLength <> 8 Then
            e.Cancel = True
            txtRam.Select(0, txtRam.Text.Length)
            Me.errorProviderSettingsDialog.SetError(Me.txtRam, "Not a Valid Hex Address")
        End If
    End Sub

    ''' <summary>
    ''' Works like the address checks but needs exactly 4 hex characters, such as "0800".
    ''' </summary>
    Private Sub txtSegSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSegSize.Validating
        If Not IsHex(txtSegSize.Text) Or txtSegSize.TextLength <> 4 Then
            e.Cancel = True
            txtSegSize.Select(0, txtSegSize.Text.Length)
            Me.errorProviderSettingsDialog.SetError(Me.txtSegSize, "Not a Valid Hex Address")
        End If
    End Sub

    ''' <summary>
    ''' Val reads only a leading number, so "-5" is rejected. Text with no leading number reads as 0
    ''' and is accepted.
    ''' </summary>
    Private Sub txtMUTSleep_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMUTSleep.Validating
        If Val(txtMUTSleep.Text) < 0 Then
            e.Cancel = True
            txtMUTSleep.Select(0, txtMUTSleep.TextLength)
            Me.errorProviderSettingsDialog.SetError(Me.txtMUTSleep, "Need a positive number")
        End If
    End Sub

    Private Sub txtGraphingPts_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtGraphingPts.Validating
        If Val(txtGraphingPts.Text) < 0 Then
            e.Cancel = True
            txtGraphingPts.Select(0, txtGraphingPts.TextLength)
            Me.errorProviderSettingsDialog.SetError(Me.txtGraphingPts, "Need a positive number")
        End If
    End Sub

    Private Sub txtGraphRefresh_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtGraphRefresh.Validating
        If Val(txtGraphRefresh.Text) < 0 Then
            e.Cancel = True
            txtGraphRefresh.Select(0, txtGraphRefresh.TextLength)
            Me.errorProviderSettingsDialog.SetError(Me.txtGraphRefresh, "Need a positive number")
        End If
    End Sub

    Private Sub txtGraphTPS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtGraphTPS.Validating
        ' Also requires IsNumeric, and the value must be from 0 to 100 inclusive. Example: "101"
        ' and "abc" are both rejected.
        If Not IsNumeric(txtGraphTPS.Text) Or Val(txtGraphTPS.Text) < 0 Or Val(txtGraphTPS.Text) > 100 Then
            e.Cancel = True
            txtGraphTPS.Select(0, txtGraphTPS.TextLength)
            Me.errorProviderSettingsDialog.SetError(Me.txtGraphTPS, "Need a positive number")
        End If
    End Sub

    ''' <summary>
    ''' Uses the same 8-character hex rule as OK_Button_Click, which also needs this rule for the
    ''' split into four bytes.
    ''' </summary>
    Private Sub txtAddr0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAddr0.Validating
        If Not IsHex(txtAddr0.Text) Or txtAddr0.TextLength <> 8 Then
            e.Cancel = True
            txtAddr0.Select(0, txtAddr0.Text.Length)
            Me.errorProviderSettingsDialog.SetError(Me.txtAddr0, "Not a Valid Hex Address")
        End If
    End Sub

    ''' <summary>
    ''' Validated only follows a Validating that was not cancelled, so this clears the error set by
    ''' that box's earlier failed check.
    ''' </summary>
    Private Sub textBoxValidatedHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim boxSender As TextBox = sender
        Me.errorProviderSettingsDialog.SetError(boxSender, "")
    End Sub

    ''' <summary>
    ''' Picks the help text by comparing the sender's Name with each box. The cast to TextBox means
    ''' that only text boxes may be attached to this handler.
    ''' </summary>
    Private Sub displayHelpHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim boxSender As TextBox = sender
        If boxSender.Name = txtGraphRefresh.Name Then
            lblHelp.Text = "Currently is based on how many lines of request from the car, might change to time eventually"
        ElseIf boxSender.Name = txtGraphTPS.Name Then
            lblHelp.Text = "Minimum TPS to enable graphing, eg if set to 100% then only graph when full throttle. Set at 0 for all events."
        ElseIf boxSender.Name = txtMUTSleep.Name Then
            lblHelp.Text = "Time in ms to wait before sending DMA request, default is 1ms."
        ElseIf boxSender.Name = txtGraphingPts.Name Then
            lblHelp.Text = "Maximum samples shown in the Graph."
        ElseIf boxSender.Name = txtEcuID.Name Then
            lblHelp.Text = "Discriptive name for current ecu defination loaded."
        ElseIf boxSender.Name = txtDEADLocation.Name Then
            lblHelp.Text = "Location of DEAD variable used to reload the data by DMA. FFFFFFFF will disable."
        ElseIf boxSender.Name = txtRomAddr.Name Then
            lblHelp.Text = "Needs to be hex and 8 chars long"
        ElseIf boxSender.Name = txtRam.Name Then
            lblHelp.Text = "Needs to be hex and 8 chars long"
        ElseIf boxSender.Name = txtSegSize.Name Then
            lblHelp.Text = "Size of data to be copied, leave it as 0800 please"
        ElseIf boxSender.Name = txtAddr0.Name Then
            lblHelp.Text = "Address in hex of the location of the table in ram."
        ElseIf boxSender.Name = txtScalingDisplay.Name Then
            lblHelp.Text = "Scaling to use to display table, use h to display hex or x for normal decimal"
        ElseIf boxSender.Name = txtScalingRom.Name Then
            lblHelp.Text = "Scaling to use to send table to rom, use h for hex or x for decimal"
        ElseIf boxSender.Name = txtFTDIDeviceID.Name Then
            lblHelp.Text = "DO NOT change this from the default 0. Only change if you have multiple FTDI devices attached to computer."
        End If
    End Sub

    Private Sub clearHelpLabelHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        lblHelp.Text = ""
    End Sub

    ''' <summary>
    ''' Each box in the first two groups shows its help on Enter and clears it on Leave. The boxes
    ''' in the last group get their error cleared after a successful validation.
    ''' </summary>
    Private Sub setupHandlersForEvents()
        AddHandler txtMUTSleep.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtGraphingPts.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtGraphRefresh.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtGraphTPS.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtEcuID.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtDEADLocation.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtRomAddr.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtRam.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtSegSize.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtAddr0.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtScalingDisplay.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtScalingRom.Leave, AddressOf clearHelpLabelHandler
        AddHandler txtFTDIDeviceID.Leave, AddressOf clearHelpLabelHandler

        AddHandler txtGraphRefresh.Enter, AddressOf displayHelpHandler
        AddHandler txtGraphTPS.Enter, AddressOf displayHelpHandler
        AddHandler txtMUTSleep.Enter, AddressOf displayHelpHandler
        AddHandler txtGraphingPts.Enter, AddressOf displayHelpHandler
        AddHandler txtEcuID.Enter, AddressOf displayHelpHandler
        AddHandler txtDEADLocation.Enter, AddressOf displayHelpHandler
        AddHandler txtRomAddr.Enter, AddressOf displayHelpHandler
        AddHandler txtRam.Enter, AddressOf displayHelpHandler
        AddHandler txtSegSize.Enter, AddressOf displayHelpHandler
        AddHandler txtAddr0.Enter, AddressOf displayHelpHandler
        AddHandler txtScalingDisplay.Enter, AddressOf displayHelpHandler
        AddHandler txtScalingRom.Enter, AddressOf displayHelpHandler
        AddHandler txtFTDIDeviceID.Enter, AddressOf displayHelpHandler

        AddHandler txtDEADLocation.Validated, AddressOf textBoxValidatedHandler
        AddHandler txtRomAddr.Validated, AddressOf textBoxValidatedHandler
        AddHandler txtRam.Validated, AddressOf textBoxValidatedHandler
        AddHandler txtSegSize.Validated, AddressOf textBoxValidatedHandler
        AddHandler txtMUTSleep.Validated, AddressOf textBoxValidatedHandler
        AddHandler txtGraphingPts.Validated, AddressOf textBoxValidatedHandler
        AddHandler txtGraphRefresh.Validated, AddressOf textBoxValidatedHandler
        AddHandler txtGraphTPS.Validated, AddressOf textBoxValidatedHandler
        AddHandler txtAddr0.Validated, AddressOf textBoxValidatedHandler

    End Sub

End Class
