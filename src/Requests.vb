''' <summary>
''' One logged value: the request ID is the hex index of its byte in the MUT table reply, and
''' evalFunction turns that byte (x) into the value shown, graphed and logged.
''' </summary>
Public Class Requests
    ''' <summary>
    ''' Description text of the request; ModbusRequestList is not involved here, and the test
    ''' definition's rpm request keeps "rpm" in this field through XML.
    ''' </summary>
    Dim _requestDisc As String
    ''' <summary>
    ''' Hex text, such as the test definition's "01" for rpm, naming the byte of the MUT table reply
    ''' that this request reads; MUTRequestID reads and writes this same field.
    ''' </summary>
    Dim _requestID As String
    Dim _unit As String
    Dim _rounding As Byte
    Dim _evalFunction As String
    Dim _isGraphed As Boolean
    Dim _isLoggedToDisk As Boolean
    Dim _isLoggedToScreen As Boolean
    Dim _graphMultiplier As Single
    ''' <summary>
    ''' Set only through ramAddress, so it stays Nothing after either constructor; the
    ''' NewRequestDialog test checks that it is still Nothing after a refused address.
    ''' </summary>
    Dim _ramAddress As String

    Public Sub New()
        ' Chains to the full constructor so that an object built with no arguments, as
        ' XmlSerializer does before filling in the saved elements, still starts with ID "00",
        ' formula "x" and multiplier 1 for any element the XML omits.
        Me.New("", "00", "", 0, "x")
    End Sub

    Public Sub New(ByVal requestDisc As String, ByVal requestID As String, ByVal requestUnit As String, ByVal rounding As Byte, ByVal evalFunction As String)
        _requestDisc = requestDisc
        _requestID = requestID
        _unit = requestUnit
        _rounding = rounding
        _evalFunction = evalFunction
        ' With the formula "x" a raw byte of 80 is shown as 80; graphMultiplier is the only field
        ' besides the arguments given a value here, and the three Boolean flags stay False, so a
        ' new request is neither graphed nor logged until they are set.
        _graphMultiplier = 1
    End Sub

    Public Property requestDisc() As String
        Get
            Return _requestDisc
        End Get
        Set(ByVal value As String)
            _requestDisc = value
        End Set
    End Property

    Public Property requestID() As String
        Get
            Return _requestID
        End Get
        Set(ByVal value As String)
            _requestID = value
        End Set
    End Property

    ''' <summary>
    ''' The ID of a MUT request is its request ID, under the name NewRequestDialog uses.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property MUTRequestID() As String
        Get
            ' Shares _requestID with requestID, so the two always agree; XmlIgnore keeps the value
            ' from being written to the XML a second time.
            Return _requestID
        End Get
        Set(ByVal value As String)
            _requestID = value
        End Set
    End Property

    Public Property ramAddress() As String
        Get
            Return _ramAddress
        End Get
        Set(ByVal value As String)
            _ramAddress = value
        End Set
    End Property

    Public Property unit() As String
        Get
            Return _unit
        End Get
        Set(ByVal value As String)
            _unit = value
        End Set
    End Property

    Public Property rounding() As Byte
        Get
            Return _rounding
        End Get
        Set(ByVal value As Byte)
            _rounding = value
        End Set
    End Property

    Public Property evalFunction() As String
        Get
            Return _evalFunction
        End Get
        Set(ByVal value As String)
            _evalFunction = value
        End Set
    End Property

    Public Property isGraphed() As Boolean
        Get
            Return _isGraphed
        End Get
        Set(ByVal value As Boolean)
            _isGraphed = value
        End Set
    End Property

    Public Property isLoggedToDisk() As Boolean
        Get
            Return _isLoggedToDisk
        End Get
        Set(ByVal value As Boolean)
            _isLoggedToDisk = value
        End Set
    End Property

    Public Property isLoggedToScreen() As Boolean
        Get
            Return _isLoggedToScreen
        End Get
        Set(ByVal value As Boolean)
            _isLoggedToScreen = value
        End Set
    End Property

    Public Property graphMultiplier() As Single
        Get
            Return _graphMultiplier
        End Get
        Set(ByVal value As Single)
            _graphMultiplier = value
        End Set
    End Property

End Class
