''' <summary>
''' A modal dialog for choosing one logging request from a freshly built MutRequestList, shown by
''' description in a combo box. Entries 0 (RAM address) and 1 (MUT request ID) are custom: OK checks
''' the typed address with UTIL_IsHex and for length, then writes it and the description into that
''' list entry. Other entries close with OK unchanged. After OK, the caller reads the chosen entry
''' through selectedRequest.
''' </summary>
Public Class NewRequestDialog
    ''' <summary>
    ''' Combo positions map directly to indices in this list, so item order must match list order.
    ''' Load replaces it, dropping custom values from an earlier showing.
    ''' </summary>
    Dim tempMutRequestList As New MutRequestList

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Only indices 0 and 1 need user input. Any other selection skips validation and falls
        ' through to OK.
        If cbNewRequestType.SelectedIndex = 0 Or cbNewRequestType.SelectedIndex = 1 Then 'Check if requesttype is RAM or MUT
            If txtAddressToLog.Text = "" Or txtRequestDescription.Text = "" Then
                MsgBox("Custom requests require valid address and description to log", , "Re-Enter Data")

                Exit Sub
            Else
                ' The hex check runs before the length checks, so "A7G0" is rejected as non-hex
                ' even though it has four characters.
                If Not (UTIL_IsHex(txtAddressToLog.Text)) Then
                    MsgBox("Please enter a valid hex value for the Address")
                    Exit Sub
                End If
                If cbNewRequestType.SelectedIndex = 0 Then
                    tempMutRequestList.requestAt(0).requestDisc = txtRequestDescription.Text 'copy in the request 
                    If txtAddressToLog.TextLength <> 4 Then
                        MsgBox("Ram Address should be 4 characters e.g. A700")
                        Exit Sub
                    End If
                    ' For example, "A700" passes both checks and is stored in entry 0, the object
                    ' selectedRequest returns.
                    tempMutRequestList.requestAt(0).ramAddress = txtAddressToLog.Text

                ElseIf cbNewRequestType.SelectedIndex = 1 Then
                    tempMutRequestList.requestAt(1).requestDisc = txtRequestDescription.Text 'copy in the request 
                    If txtAddressToLog.TextLength <> 2 Then
                        MsgBox("MUT Request ID should be 2 characters e.g. 0C")
                        Exit Sub

                    End If
                    tempMutRequestList.requestAt(1).MUTRequestID = txtAddressToLog.Text
                End If
            End If
        End If

        ' Predefined requests reach here without validation.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub NewRequestDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cbNewRequestType.SuspendLayout()
        tempMutRequestList = New MutRequestList
        cbNewRequestType.Items.Clear()
        For i As Integer = 0 To tempMutRequestList.count - 1
            cbNewRequestType.Items.Add(tempMutRequestList.requestAt(i).requestDisc)
        Next
        txtAddressToLog.Text = ""
        txtRequestDescription.Text = ""
        ' Setting index 0 raises SelectedIndexChanged, which puts the RAM address layout in place.
        cbNewRequestType.SelectedIndex = 0
        cbNewRequestType.ResumeLayout()
    End Sub

    Public Function selectedRequest() As Requests
        ' SelectedIndex is -1 when nothing is selected.
        If cbNewRequestType.SelectedIndex < 0 Then
            Return Nothing
        End If
        Return tempMutRequestList.requestAt(cbNewRequestType.SelectedIndex)
    End Function

    Private Sub cbNewRequestType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbNewRequestType.SelectedIndexChanged
        'hide custom data when non custom data selected
        If cbNewRequestType.SelectedIndex = 0 Then
            lblAddressToLog.Visible = True
            lblDescription.Text = "Description"
            txtAddressToLog.Visible = True
            lblAddressToLog.Text = "Address to Log"
            txtRequestDescription.Enabled = True
        ElseIf cbNewRequestType.SelectedIndex = 1 Then
            lblAddressToLog.Visible = True
            lblDescription.Text = "Description"
            txtAddressToLog.Visible = True
            lblAddressToLog.Text = "Mut Request ID to Log"
            txtRequestDescription.Enabled = True
        Else
            ' Predefined requests show their MUTRequestID in the disabled description box. OK
            ' never copies this text back.
            lblAddressToLog.Visible = False
            lblDescription.Text = "Request ID:"
            txtAddressToLog.Visible = False
            txtRequestDescription.Enabled = False
            txtRequestDescription.Text = tempMutRequestList.requestAt(cbNewRequestType.SelectedIndex).MUTRequestID
        End If
    End Sub

End Class
