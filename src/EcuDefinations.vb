''' <summary>
''' Holds one ECU definition: address and size values kept as text, two feature flags, a DEAD
''' location, a list of Tables and a list of Requests. The constructor fills placeholder values and
''' empty lists, and createDefaultDef can then add a starter request and three named tables. Both
''' list properties store a copy when set, but their getters return the internal list itself, so
''' edits made through a getter change this definition. Name lookups for removal ignore case, the
''' index accessors return Nothing at or past the end, and maxRequestsID reads each request ID as
''' hexadecimal.
''' </summary>
Public Class EcuDefinations
    Dim _ecuID As String
    Dim _liveMapEnabled As Boolean
    Dim _sdEnabled As Boolean
    Dim _DEADLocation As String

    Dim _tableList As New ArrayList()
    Dim _requestList As New ArrayList()

    Dim _ramAddressStart As String
    Dim _romAddressStart As String
    Dim _dataSegmentSize As String
    Dim _romMutTableAddress As String

    Public Property ramAddressStart() As String
        Get
            Return _ramAddressStart
        End Get
        Set(ByVal value As String)
            _ramAddressStart = value
        End Set
    End Property

    Public Property romAddressStart() As String
        Get
            Return _romAddressStart
        End Get
        Set(ByVal value As String)
            _romAddressStart = value
        End Set
    End Property

    Public Property dataSegmentSize() As String
        Get
            Return _dataSegmentSize
        End Get
        Set(ByVal value As String)
            _dataSegmentSize = value
        End Set
    End Property

    Public Property romMutTableAddress() As String
        Get
            Return _romMutTableAddress
        End Get
        Set(ByVal value As String)
            _romMutTableAddress = value
        End Set
    End Property

#Region " Basic ECU Definations "
    Public Property liveMapEnabled() As Boolean
        Get
            Return _liveMapEnabled
        End Get
        Set(ByVal value As Boolean)
            _liveMapEnabled = value
        End Set
    End Property

    Public Property sdEnabled() As Boolean
        Get
            Return _sdEnabled
        End Get
        Set(ByVal value As Boolean)
            _sdEnabled = value
        End Set
    End Property

    Public Property DEADLocation() As String
        Get
            ' Throws if the field is Nothing, but the constructor sets it and the setter never
            ' assigns Nothing.
            Return _DEADLocation.ToString
        End Get
        Set(ByVal value As String)

            ' An eight-character value is stored uppercased and a four-character one is padded
            ' with "FFFF" in front, so "1a2b" becomes "FFFF1A2B". Any other length is silently
            ' ignored and the previous value stays.
            If value.ToString.Length = 8 Then
                _DEADLocation = value.ToUpper
            ElseIf value.Length = 4 Then
                _DEADLocation = "FFFF" + value.ToUpper
            End If

        End Set
    End Property

    Public Property ecuID() As String
        Get
            Return _ecuID
        End Get
        Set(ByVal value As String)
            ' A Nothing value throws here, so the ID is never set to Nothing.
            _ecuID = value.ToString
        End Set
    End Property

    Public Sub New()
        _ecuID = "default"
        _DEADLocation = "FFFFFFFF"
        _liveMapEnabled = False
        _sdEnabled = False
        _ramAddressStart = "FFFFFFFF"
        _romAddressStart = "00000000"
        _dataSegmentSize = "0000"
        _tableList = New ArrayList()
        _requestList = New ArrayList()

    End Sub

#End Region


    Public Sub createDefaultDef()

        ' Adds a request described as "load" with ID "1" and unit "%". It is logged to disk only,
        ' with rounding 0 and multiplier 1.0. The three tables added next carry only a name.
        addRequest("load", "1", "%", 0, "x", True, False, False, 1.0)
        Dim newTable As New Tables()
        newTable.name = "MUT Requests"
        addTable(newTable)
        newTable = New Tables()
        newTable.name = "Fuel"
        addTable(newTable)
        newTable = New Tables()
        newTable.name = "Ignition"
        addTable(newTable)

    End Sub

#Region " Table List Code "
    Public Property tableList() As ArrayList
        Get
            Return _tableList
        End Get
        Set(ByVal value As ArrayList)
            ' Only the list is copied; its Tables objects are shared with the caller's list.
            _tableList = New ArrayList(value)
        End Set
    End Property

    Public Sub addTable(ByVal value As Tables)
        _tableList.Add(value)
    End Sub

    Public Sub removeTable(ByVal tableName As String)
        ' Only the first case-insensitive match is removed. Exiting right after RemoveAt stops the
        ' loop from indexing past the now shorter list.
        For tempint As Integer = 0 To _tableList.Count - 1
            If CType(_tableList.Item(tempint), Tables).name.ToUpper = tableName.ToUpper Then
                _tableList.RemoveAt(tempint)
                Exit Sub
            End If
        Next
    End Sub

    Public Function totalTables() As Integer
        Return _tableList.Count
    End Function

    Public Function tableAt(ByVal index As Integer) As Tables
        ' Only the upper bound is checked, so a negative index reaches ArrayList and throws.
        If index < (_tableList.Count) Then
            Return CType(_tableList.Item(index), Tables)
        Else
            Return Nothing
        End If
    End Function
#End Region

#Region " Request List Code "
    Public Property requests() As ArrayList
        Get
            Return _requestList
        End Get
        Set(ByVal value As ArrayList)
            _requestList = New ArrayList(value)
        End Set
    End Property

    Public Sub addRequest(ByVal requestDisc As String, _
                                  ByVal requestID As String, _
                                  ByVal requestUnit As String, _
                                  ByVal rounding As Byte, _
                                  ByVal evalFunction As String, _
                                  ByVal isLog2Disk As Boolean, _
                                  ByVal isLog2Screen As Boolean, _
                                   ByVal isGraphed As Boolean, _
                                   ByVal graphMulti As Single)
        Dim tempReq As New Requests(requestDisc, requestID, requestUnit, rounding, evalFunction)
        tempReq.isGraphed = isGraphed
        tempReq.isLoggedToDisk = isLog2Disk
        tempReq.isLoggedToScreen = isLog2Screen
        tempReq.graphMultiplier = graphMulti

        _requestList.Add(tempReq)
    End Sub

    Public Sub removeRequest(ByVal requestDisc As String)
        ' Walks from the end so that RemoveAt never shifts an item that has not been visited yet.
        ' Every match is removed, not just the first.
        For tempint As Integer = _requestList.Count - 1 To 0 Step -1
            If CType(_requestList.Item(tempint), Requests).requestDisc.ToUpper = requestDisc.ToUpper Then
                _requestList.RemoveAt(tempint)

            End If
        Next
    End Sub

    Public Function totalRequests() As Integer
        Return _requestList.Count
    End Function

    Public Function maxRequestsID() As Integer
        ' At least one request must exist; with an empty list requestAt(0) returns Nothing and
        ' reading requestID throws. Val with the "&h" prefix reads the ID as hexadecimal, so "1A"
        ' gives 26.
        Dim tempreturn As Integer = CInt(Val("&h" & requestAt(0).requestID))
        For i As Integer = 1 To _requestList.Count - 1
            If Val("&h" & requestAt(i).requestID) > tempreturn Then
                tempreturn = CInt(Val("&h" & requestAt(i).requestID))

            End If
        Next
        Return tempreturn
    End Function

    Public Function requestAt(ByVal index As Integer) As Requests
        If index < (_requestList.Count) Then
            ' Reads through the requests property, which returns this same internal list.
            Return CType(requests.Item(index), Requests)
        Else
            Return Nothing
        End If
    End Function
#End Region

End Class
