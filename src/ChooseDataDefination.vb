''' <summary>
''' A dialog for picking one entry from a list of table or request objects, which reports the chosen
''' index back to the caller. The constructor stores the list, a short description, the starting
''' index and whether the list holds tables. The Load handler then fills the combo box from that
''' state and preselects the index. Each later selection change updates the stored index, and the
''' request ID box for requests, so selectedID read after OK or Cancel holds the last selection.
''' </summary>
Public Class ChooseDataDefination


    Private _List As New ArrayList
    Private _tableList As New ArrayList

    Private _discription As String
    Private _selectedID As Integer
    Private _isTable As Boolean

    Public ReadOnly Property selectedID() As Integer
        Get
            Return _selectedID
        End Get
    End Property

    ''' <summary>
    ''' Replaces the list the constructor received; it only reaches the combo box if set before the
    ''' form loads, because Load reads _List once.
    ''' </summary>
    Public WriteOnly Property requestList() As ArrayList
        Set(ByVal value As ArrayList)
            _List = value
        End Set
    End Property

    ''' <summary>
    ''' Overrides the colon-split text from the constructor with the raw string; like requestList it
    ''' only shows if called before Load.
    ''' </summary>
    Public Sub setDiscription(ByVal strDiscription As String)
        _discription = strDiscription
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ChooseDataDefination_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblDiscription.Text = _discription + " Discription:"
        Me.Text = _discription + " Data Defination Update"

        cmbDiscription.SuspendLayout()
        cmbDiscription.Items.Clear()

        ' The _isTable flag decides how every element is cast, so all elements must be of the type
        ' the flag names.
        For i = 0 To _List.Count - 1
            If _isTable = True Then
                cmbDiscription.Items.Add(CType(_List.Item(i), Tables).name)
            Else
                cmbDiscription.Items.Add(CType(_List.Item(i), Requests).requestDisc)
            End If

        Next

        'set the selected index defined by the user request in the main form
        cmbDiscription.SelectedIndex = _selectedID

        'look up the request index if this is a request that is being worked with
        If _isTable = True Then
            lblRequestIndex.Visible = False
            txtRequestIndex.Visible = False

        Else
            Try
                ' Falls back to an empty ID box when the stored index has no element in the list.
                txtRequestIndex.Text = CType(_List.Item(_selectedID), Requests).requestID
            Catch ex As Exception
                txtRequestIndex.Text = ""
            End Try
        End If

        cmbDiscription.ResumeLayout()

    End Sub

    Public Sub New(ByRef requestOrTableList As ArrayList, ByRef strDiscription As String, ByVal selectedID As Integer, ByVal isTable As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _List = requestOrTableList
        Try
            ' Keeps the text after the first colon, so "Request:Boost" gives "Boost" and "a:b:c"
            ' gives "b". With no colon, Split yields one element, index 1 throws, and the catch
            ' keeps the whole string.
            _discription = strDiscription.Split(":")(1)

        Catch ex As Exception
            _discription = strDiscription.Split(":")(0)
        End Try

        _selectedID = selectedID
        _isTable = isTable

    End Sub

    Private Sub cmbDiscription_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDiscription.SelectedIndexChanged
        ' This also fires when Load assigns SelectedIndex, so for requests the ID box is filled
        ' there as well.
        If _isTable = False Then
            txtRequestIndex.Text = CType(_List.Item(cmbDiscription.SelectedIndex), Requests).requestID
        End If
        'Save the selected index
        _selectedID = cmbDiscription.SelectedIndex

    End Sub
End Class
