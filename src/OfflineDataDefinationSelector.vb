Imports System.Windows.Forms

Public Class OfflineDataDefinationSelector
    Private _mainIndexList As TableCommonIndexes
    Private _altIndexList As TableCommonIndexes
    Private _columnList As String()
    Private _boolPropertiesSet As Boolean = False

    Private _boolAltListSelected As Boolean = False

    ''' <summary>
    ''' to set the properties, refrence of main and alternate index list and the header columns of the log file
    ''' </summary>
    ''' <param name="mainIndexList"> refrence of the main index list of the idx file normally it is evoLiveMap.offLineTable </param>
    ''' <param name="altIndexList"> refrence of the empty new index list</param>
    ''' <param name="columnNameList">the cloumn names from the first line of the log file</param>
    ''' <remarks></remarks>
    Public Sub setProperties(ByRef mainIndexList As TableCommonIndexes, ByRef altIndexList As TableCommonIndexes, ByRef columnNameList As String())
        ' These fields must be set before customShowDialog or Load, because both read the column
        ' list and index lists.
        _mainIndexList = mainIndexList
        _altIndexList = altIndexList
        _columnList = columnNameList
        _boolPropertiesSet = True
    End Sub

    ''' <summary>
    ''' get the selected IndexList by a refrence varible provided by pointer
    ''' </summary>
    ''' <param name="indexList">empty index list varible</param>
    ''' <remarks></remarks>
    Public Sub getSelectedIndexListRef(ByRef indexList As TableCommonIndexes)

        If Not _boolPropertiesSet Then
            indexList = Nothing
            Exit Sub
        End If

        If _boolAltListSelected Then
            indexList = _altIndexList
        Else
            indexList = _mainIndexList
        End If

    End Sub

    ''' <summary>
    ''' capture the information from the form to the altIndexList
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        ' A required field left on "None", which would store a negative index, cancels the dialog
        ' and drops the alternate list. After this, getSelectedIndexListRef returns Nothing only
        ' if the alternate list had already been chosen.
        If cmbTimeIdx.SelectedIndex < 1 Or cmbRPMIdx.SelectedIndex < 2 Or cmbTPSIdx.SelectedIndex < 2 Then 'mandatory up
            _altIndexList = Nothing
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If

        ' Combo item 0 is "None" and item k is column k - 1. Time stores the column itself, so
        ' item 4 gives column 3.
        _altIndexList.LogTimeRequestIndex = cmbTimeIdx.SelectedIndex - 1
        ' Non-time fields subtract 2 to match the column - 1 storage. For example, item 6 gives
        ' column 5, which is stored as 4.
        _altIndexList.RPMRequestIndex = cmbRPMIdx.SelectedIndex - 2
        _altIndexList.TPSRequestIndex = cmbTPSIdx.SelectedIndex - 2


        ' Choosing "None" stores -1, which marks the optional field as absent.
        If cmbSpeedIdx.SelectedIndex = 0 Then
            _altIndexList.SpeedRequestIndex = -1
        Else
            _altIndexList.SpeedRequestIndex = cmbSpeedIdx.SelectedIndex - 2
        End If

        If cmbIgnIdx.SelectedIndex = 0 Then
            _altIndexList.TimingRequestIndex = -1
        Else
            _altIndexList.TimingRequestIndex = cmbIgnIdx.SelectedIndex - 2
        End If

        If cmbBoostIdx.SelectedIndex = 0 Then
            _altIndexList.MAPRequestIndex = -1
        Else
            _altIndexList.MAPRequestIndex = cmbBoostIdx.SelectedIndex - 2
        End If

        If cmbWBIdx.SelectedIndex = 0 Then
            _altIndexList.WBRequestIndex = -1
        Else
            _altIndexList.WBRequestIndex = cmbWBIdx.SelectedIndex - 2
        End If

        _boolAltListSelected = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        _altIndexList = Nothing
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' initialize the combobox lists and get the selected column index for the start column numbers
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OfflineDataDefinationSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not _boolPropertiesSet Then
            Cancel_Button_Click(sender, e)
        End If

        cmbTimeIdx.SuspendLayout()
        setCMBItems(cmbTimeIdx)
        ' setCMBItems has just reset the selection to 0. This assignment fires
        ' SelectedIndexChanged, which rewrites the text box before the explicit assignment below.
        cmbTimeIdx.SelectedIndex = _altIndexList.LogTimeRequestIndex + 1
        txtTime.Text = _altIndexList.LogTimeRequestIndex
        cmbTimeIdx.ResumeLayout()


        cmbRPMIdx.SuspendLayout()
        setCMBItems(cmbRPMIdx)
        ' This is the inverse of OK_Button_Click: stored index + 2 gives the combo item, and
        ' stored index + 1 gives the column shown.
        cmbRPMIdx.SelectedIndex = _altIndexList.RPMRequestIndex + 2
        txtRPM.Text = (_altIndexList.RPMRequestIndex + 1)
        cmbRPMIdx.ResumeLayout()


        cmbSpeedIdx.SuspendLayout()
        setCMBItems(cmbSpeedIdx)
        cmbSpeedIdx.SelectedIndex = _altIndexList.SpeedRequestIndex + 2
        txtSpeed.Text = (_altIndexList.SpeedRequestIndex + 1)
        cmbSpeedIdx.ResumeLayout()

        cmbIgnIdx.SuspendLayout()
        setCMBItems(cmbIgnIdx)
        cmbIgnIdx.SelectedIndex = _altIndexList.TimingRequestIndex + 2
        txtIgn.Text = (_altIndexList.TimingRequestIndex + 1)
        cmbIgnIdx.ResumeLayout()

        cmbBoostIdx.SuspendLayout()
        setCMBItems(cmbBoostIdx)
        cmbBoostIdx.SelectedIndex = _altIndexList.MAPRequestIndex + 2
        txtBoost.Text = (_altIndexList.MAPRequestIndex + 1)
        cmbBoostIdx.ResumeLayout()

        cmbWBIdx.SuspendLayout()
        setCMBItems(cmbWBIdx)
        cmbWBIdx.SelectedIndex = _altIndexList.WBRequestIndex + 2
        txtWB.Text = (_altIndexList.WBRequestIndex + 1)
        cmbWBIdx.ResumeLayout()

        cmbTPSIdx.SuspendLayout()
        setCMBItems(cmbTPSIdx)
        cmbTPSIdx.SelectedIndex = _altIndexList.TPSRequestIndex + 2
        txtTPS.Text = (_altIndexList.TPSRequestIndex + 1).ToString
        cmbTPSIdx.ResumeLayout()


    End Sub

    ''' <summary>
    ''' check for the primary/evoscan formated csv log file's column headers
    ''' </summary>
    ''' <returns>the DialogResult by ShowDialog</returns>
    ''' <remarks></remarks>
    Public Function customShowDialog() As Windows.Forms.DialogResult

        ' A primary match returns OK without showing the form, and the caller then gets the main
        ' list. An EvoScan match marks the alternate list as chosen and still shows the form,
        ' pre-filled, so the user can confirm it.
        If isPrimaryOK() Then
            _boolAltListSelected = False
            Return Windows.Forms.DialogResult.OK
        ElseIf isEvoScanOK() Then
            _boolAltListSelected = True
        End If
        Return Me.ShowDialog
    End Function

    ''' <summary>
    ''' return true if log filie column headers is compatible with the current idx file
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function isPrimaryOK() As Boolean
        isPrimaryOK = False
        ' Passes only when the first header is LogEntrySeconds in any case, and the log has a
        ' header at RPMRequestIndex + 1 that starts with the main list's RPM name. Only that
        ' prefix is compared, so extra text after the name still matches.
        If String.Compare(_columnList(0).ToUpper, "LogEntrySeconds".ToUpper) = 0 AndAlso _
        _mainIndexList.RPMRequestIndex + 1 < _columnList.Count AndAlso _
        _columnList(_mainIndexList.RPMRequestIndex + 1).ToUpper.StartsWith(_mainIndexList.RPMRequestString.ToUpper) Then 'mandatory up
            isPrimaryOK = True
        End If
    End Function

    ''' <summary>
    ''' return true is log file's header is same as evoscn log
    ''' </summary>
    ''' <returns>boolean value</returns>
    ''' <remarks></remarks>
    Private Function isEvoScanOK() As Boolean
        isEvoScanOK = False
        ' EvoScan logs are recognised by LOGID in column 0 and LogEntrySeconds in column 3, so
        ' time is fixed at column 3.
        If String.Compare(_columnList(0).ToUpper, "LOGID") = 0 AndAlso _
           String.Compare(_columnList(3).ToUpper, "LogEntrySeconds".ToUpper) = 0 Then
            _altIndexList.LogTimeRequestIndex = 3
            _altIndexList.LogTimeRequestString = _columnList(3)


            For i = 0 To _columnList.Count - 1

                ' A new RPM match is taken only while the field is unset or its stored name no
                ' longer matches. The header test itself ignores case.
                If _altIndexList.RPMRequestIndex = -1 OrElse Not String.Compare(_columnList(_altIndexList.RPMRequestIndex + 1), _altIndexList.RPMRequestString) = 0 Then
                    If String.Compare(_columnList(i).ToUpper, "RPM") = 0 Then
                        ' Non-time fields store the column position minus one. For example, RPM in
                        ' column 5 is stored as 4.
                        _altIndexList.RPMRequestIndex = i - 1
                        _altIndexList.RPMRequestString = _columnList(i)
                    End If
                End If

                If _altIndexList.TPSRequestIndex = -1 OrElse Not String.Compare(_columnList(_altIndexList.TPSRequestIndex + 1), _altIndexList.TPSRequestString) = 0 Then
                    If String.Compare(_columnList(i).ToUpper, "TPS") = 0 Then
                        _altIndexList.TPSRequestIndex = i - 1
                        _altIndexList.TPSRequestString = _columnList(i)
                    End If
                End If

            Next

            ' Both required fields must be found. Otherwise the caller still gets the dialog to
            ' choose columns by hand.
            If Not _altIndexList.RPMRequestIndex = -1 And Not _altIndexList.TPSRequestIndex = -1 Then
                isEvoScanOK = True
            End If
        End If
    End Function

    ''' <summary>
    ''' populate the give combobox with the available headers in the column list and "none" option in the first index
    ''' also set the index to none "0"
    ''' </summary>
    ''' <param name="cmb">combobox to be filled</param>
    ''' <remarks></remarks>
    Private Sub setCMBItems(ByRef cmb As ComboBox)
        ' Rebuilding the list keeps the "None" row at 0, so every item index is column + 1.
        cmb.Items.Clear()
        cmb.Items.Add("None")
        For i = 0 To _columnList.Count - 1
            cmb.Items.Add(_columnList(i))
        Next
        cmb.SelectedIndex = 0
    End Sub

    Private Sub cmbTimeIdx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTimeIdx.SelectedIndexChanged
        ' The text box shows the column position, which is the combo item minus the "None" row.
        txtTime.Text = cmbTimeIdx.SelectedIndex - 1
    End Sub

    Private Sub cmbRPMIdx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRPMIdx.SelectedIndexChanged
        txtRPM.Text = cmbRPMIdx.SelectedIndex - 1
    End Sub

    Private Sub cmbSpeedIdx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSpeedIdx.SelectedIndexChanged
        txtSpeed.Text = cmbSpeedIdx.SelectedIndex - 1
    End Sub

    Private Sub cmbIgnIdx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIgnIdx.SelectedIndexChanged
        txtIgn.Text = cmbIgnIdx.SelectedIndex - 1
    End Sub

    Private Sub cmbBoostIdx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBoostIdx.SelectedIndexChanged
        txtBoost.Text = cmbBoostIdx.SelectedIndex - 1
    End Sub

    Private Sub cmbWBIdx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbWBIdx.SelectedIndexChanged
        txtWB.Text = cmbWBIdx.SelectedIndex - 1
    End Sub

    Private Sub cmbTPSIdx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTPSIdx.SelectedIndexChanged
        txtTPS.Text = cmbTPSIdx.SelectedIndex - 1
    End Sub

  
End Class
