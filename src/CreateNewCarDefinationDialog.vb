' A dialog that makes a new ECU definition file from an existing one. The constructor takes a
' private XML round-trip copy of the passed definition. Load fills the panel with label and
' textbox pairs from that copy. On OK the name is checked, then saveDefinationFile reads the
' textboxes back by position, checks the hex fields, writes the copy to "<location><name>.xml" and
' closes the dialog. Load and save must agree on the control order, because save finds every
' textbox by its index in the panel.
Imports System.IO
Imports System.Xml.Serialization

Public Class CreateNewCarDefinationDialog

    ''' <summary>
    ''' Working copy that the user's edits and the save are applied to, so the definition passed to
    ''' the constructor is left untouched.
    ''' </summary>
    Private _localEcuDefination As EcuDefinations
    ''' <summary>
    ''' Prefixed directly to the definition name with no separator added, so it must already end
    ''' with one for the file to land inside that folder.
    ''' </summary>
    Private _xmlLocation As String

    Public Sub New(ByVal ecuDefinationParameter As EcuDefinations, ByVal xmlLocation As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _xmlLocation = xmlLocation
        _localEcuDefination = deepCopy(ecuDefinationParameter) 'clone not to let blunder on the original gArrayEcuDefinations due to reference object type
    End Sub
    Private Function deepCopy(ByRef ecuDef As EcuDefinations) As EcuDefinations 'deep copy will ensure no reference of objects are copied
        ' The extra types let the serializer handle the ArrayList contents as Requests and Tables;
        ' the serializer in saveDefinationFile uses the same list.
        Dim formatter As New XmlSerializer(GetType(EcuDefinations), New Type() {GetType(ArrayList), GetType(Requests), GetType(Tables)})
        Dim stream As Stream = New MemoryStream()
        formatter.Serialize(stream, ecuDef)
        ' Rewinds to the start, otherwise Deserialize would begin reading at the end of the data
        ' just written.
        stream.Seek(0, SeekOrigin.Begin)
        Return CType(formatter.Deserialize(stream), EcuDefinations)
    End Function
    Private Function saveDefinationFile() As Boolean
        Try
            ' Index 1 is the name textbox because Load adds a label and then its textbox; with
            ' location "defs\" and name "A1" the path becomes "defs\A1.xml".
            Dim xmlSavePath As String = _xmlLocation + panelAddCarDefination.Controls(1).Text + ".xml"
            Dim x As New XmlSerializer(GetType(EcuDefinations), New Type() {GetType(ArrayList), GetType(Requests), GetType(Tables)})
            Dim tableNumber As Integer
            Dim textBoxControl As TextBox
            Dim textBoxContent As String
            textBoxControl = panelAddCarDefination.Controls(1)
            textBoxContent = textBoxControl.Text
            ' The name gets no hex check; only emptiness is tested, in the OK handler.
            _localEcuDefination.ecuID = textBoxControl.Text
            textBoxControl = panelAddCarDefination.Controls(3)
            textBoxContent = textBoxControl.Text
            ' The fixed fields sit at odd indexes 3, 5, 7, 9 and 11. The first non-hex value
            ' aborts before any file is written, but fields checked earlier have already been
            ' stored in the copy.
            If Not UTIL_IsHex(textBoxContent) Then
                MsgBox("Please verify if Ram Start Address is hex, defination not created")
                Return False
            End If
            _localEcuDefination.ramAddressStart = textBoxControl.Text
            textBoxControl = panelAddCarDefination.Controls(5)
            textBoxContent = textBoxControl.Text
            If Not UTIL_IsHex(textBoxContent) Then
                MsgBox("Please verify if Rom Start Address is hex, defination not created")
                Return False
            End If
            _localEcuDefination.romAddressStart = textBoxControl.Text
            textBoxControl = panelAddCarDefination.Controls(7)
            textBoxContent = textBoxControl.Text
            If Not UTIL_IsHex(textBoxContent) Then
                MsgBox("Please verify if Data Segment is hex, defination not created")
                Return False
            End If
            _localEcuDefination.dataSegmentSize = textBoxControl.Text
            textBoxControl = panelAddCarDefination.Controls(9)
            textBoxContent = textBoxControl.Text
            If Not UTIL_IsHex(textBoxContent) Then
                MsgBox("Please verify if Rom Mut Table Address is hex, defination not created")
                Return False
            End If
            _localEcuDefination.romMutTableAddress = textBoxControl.Text
            textBoxControl = panelAddCarDefination.Controls(11)
            textBoxContent = textBoxControl.Text
            If Not UTIL_IsHex(textBoxContent) Then
                MsgBox("Please verify if DEAD Address is hex, defination not created")
                Return False
            End If
            _localEcuDefination.DEADLocation = textBoxControl.Text
            ' Table textboxes start at index 13 and come at every second control; tableNumber
            ' starts at 0, so index 13 maps to table 0 and index 15 to table 1.
            For i = 13 To panelAddCarDefination.Controls.Count - 1 Step +2
                textBoxControl = panelAddCarDefination.Controls(i)
                ' The text is split into four two-character parts, e.g. "12345678" gives "12",
                ' "34", "56", "78". Text shorter than eight characters throws, which the Catch
                ' reports as a generic error. These fields get no hex check.
                _localEcuDefination.tableAt(tableNumber).address0 = textBoxControl.Text.Substring(0, 2)
                _localEcuDefination.tableAt(tableNumber).address1 = textBoxControl.Text.Substring(2, 2)
                _localEcuDefination.tableAt(tableNumber).address2 = textBoxControl.Text.Substring(4, 2)
                _localEcuDefination.tableAt(tableNumber).address3 = textBoxControl.Text.Substring(6, 2)
                tableNumber = tableNumber + 1
            Next
            ' FileMode.Create overwrites an existing file that has the same name.
            Dim writer As New FileStream(xmlSavePath, FileMode.Create)
            x.Serialize(writer, _localEcuDefination)
            writer.Close()
            MsgBox("File saved. Please restart ELM and choose the new defination to further edit it" + vbNewLine + "Location =" + xmlSavePath)
            Return True
        Catch ex As Exception
            ' Any failure, including a bad table address or a file error, returns False so the
            ' dialog stays open.
            MsgBox("Error in creating defination file")
            Return False
        End Try
    End Function
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Rejects an empty name before saveDefinationFile builds a path from it.
        If panelAddCarDefination.Controls(1).Text = "" Then
            MsgBox("Please enter the new defination name")
            Return
        End If
        If Not saveDefinationFile() Then
            Return
        End If
        ' OK is reported only after the file was written; a failed save leaves the dialog open for
        ' correction.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CreateNewCarDefinationDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim labelControl As New Label
        Dim txtControl As New TextBox
        ' Clears the panel, then adds the pairs in the exact order that saveDefinationFile's index
        ' lookups expect.
        panelAddCarDefination.Controls.Clear()
        labelControl.Text = "Defination Name:"
        ' Unlike the other textboxes, the name box starts empty, so the user must type a new name.
        txtControl.Name = "txtDefinationName"
        panelAddCarDefination.Controls.Add(labelControl)
        panelAddCarDefination.Controls.Add(txtControl)
        labelControl = New Label
        txtControl = New TextBox
        labelControl.Text = "Ram Start Address:"
        txtControl.Name = "txtRamStart"
        txtControl.Text = _localEcuDefination.ramAddressStart
        panelAddCarDefination.Controls.Add(labelControl)
        panelAddCarDefination.Controls.Add(txtControl)
        labelControl = New Label
        txtControl = New TextBox
        labelControl.Text = "Rom Start Address:"
        txtControl.Name = "txtRomStart"
        txtControl.Text = _localEcuDefination.romAddressStart
        panelAddCarDefination.Controls.Add(labelControl)
        panelAddCarDefination.Controls.Add(txtControl)
        labelControl = New Label
        txtControl = New TextBox
        labelControl.Text = "Segment Size:"
        txtControl.Name = "txtSegmentSize"
        txtControl.Text = _localEcuDefination.dataSegmentSize
        panelAddCarDefination.Controls.Add(labelControl)
        panelAddCarDefination.Controls.Add(txtControl)
        labelControl = New Label
        txtControl = New TextBox
        labelControl.Text = "ROM Mut Address:"
        txtControl.Name = "txtRomMut"
        txtControl.Text = _localEcuDefination.romMutTableAddress
        panelAddCarDefination.Controls.Add(labelControl)
        panelAddCarDefination.Controls.Add(txtControl)
        labelControl = New Label
        txtControl = New TextBox
        labelControl.Text = "DEAD Address:"
        txtControl.Name = "txtDEAD"
        txtControl.Text = _localEcuDefination.DEADLocation
        panelAddCarDefination.Controls.Add(labelControl)
        panelAddCarDefination.Controls.Add(txtControl)
        ' Adds one pair per table in tableAt order, so the save loop writes each address back to
        ' the same table index.
        For i = 0 To _localEcuDefination.totalTables - 1
            labelControl = New Label
            txtControl = New TextBox
            labelControl.Text = _localEcuDefination.tableAt(i).name + " Address:"
            txtControl.Name = "txt" + _localEcuDefination.tableAt(i).name.Trim(" "c)
            ' Joins the four address parts into one string, the reverse of the split done on save.
            txtControl.Text = _localEcuDefination.tableAt(i).address0 + _localEcuDefination.tableAt(i).address1 + _localEcuDefination.tableAt(i).address2 + _localEcuDefination.tableAt(i).address3
            panelAddCarDefination.Controls.Add(labelControl)
            panelAddCarDefination.Controls.Add(txtControl)
        Next
    End Sub
End Class
