''' <summary>
''' Program settings, saved as settings.xml in the working directory. The knock colours are kept in
''' a colorMap, from green for no knock to red.
''' </summary>
Public Class Settings
    ''' <summary>
    ''' Number of colours the constructor fills, indices 0 to 7; it must be at least 2, since the
    ''' colour formula divides by one less than it.
    ''' </summary>
    Const DEFAULT_KNOCK_COLOURS As Integer = 8

    Dim _xmlDefDirectory As String
    Dim _currentEcuID As String
    Dim _currentEcuIsDefault As Boolean
    Dim _currentEcuHexFileLocation As String
    Dim _loggingDirectory As String
    Dim _baudrate As Integer
    Dim _saveToEcuHexFile As Boolean
    Dim _enableKnockTrace As Boolean
    Dim _displayGraphing As Boolean
    Dim _selectActiveCell As Boolean
    Dim _totalGraphingPoints As Integer
    Dim _graphingRefresh As Integer
    Dim _mutSleep As Integer
    Dim _tpsRangeForGraph As Integer
    Dim _FTDIDeviceID As Byte
    Dim _hotKey As System.Windows.Forms.Keys
    Dim _knockColours As New colorMap
    ''' <summary>
    ''' Kept apart from the map itself: nothing here checks it against the colours the map holds,
    ''' and knockColourAt does not consult it.
    ''' </summary>
    Dim _knockColourCount As Integer

    Public Sub New()
        ' Definitions are found at startup directory & xmlDefDirectory & ID & ".xml".
        _xmlDefDirectory = "\definitions\"
        _currentEcuID = ""
        _currentEcuIsDefault = False
        _currentEcuHexFileLocation = ""
        ' Read once when the object is built, so it is the working directory at that moment;
        ' XmlSerializer also builds through this constructor, so a settings.xml without this
        ' element gets the directory current at load.
        _loggingDirectory = Environment.CurrentDirectory
        _baudrate = 15625
        _saveToEcuHexFile = False
        _enableKnockTrace = True
        _displayGraphing = True
        _selectActiveCell = False
        _totalGraphingPoints = 500
        _graphingRefresh = 5
        _mutSleep = 1
        _tpsRangeForGraph = 0
        ' Device index 0 is the only one the D2XX module answers; the logging tests set 1 to make
        ' opening the port fail.
        _FTDIDeviceID = 0
        _hotKey = System.Windows.Forms.Keys.None
        _knockColourCount = DEFAULT_KNOCK_COLOURS
        ' Spreads red and green evenly with integer division by 7: index 0 gives (0, 255, 0),
        ' index 3 gives 765 \ 7 = 109 red and 1020 \ 7 = 145 green, index 7 gives (255, 0, 0);
        ' blue is always 0. The arguments after the index are red, green, blue, as the settings
        ' test's assignColour(2, 1, 2, 3) reading back as FromArgb(1, 2, 3) shows.
        For i As Integer = 0 To DEFAULT_KNOCK_COLOURS - 1
            _knockColours.assignColour(i, 255 * i \ (DEFAULT_KNOCK_COLOURS - 1), 255 * (DEFAULT_KNOCK_COLOURS - 1 - i) \ (DEFAULT_KNOCK_COLOURS - 1), 0)
        Next
    End Sub

    Public Property xmlDefDirectory() As String
        Get
            Return _xmlDefDirectory
        End Get
        Set(ByVal value As String)
            _xmlDefDirectory = value
        End Set
    End Property

    Public Property currentEcuID() As String
        Get
            Return _currentEcuID
        End Get
        Set(ByVal value As String)
            _currentEcuID = value
        End Set
    End Property

    Public Property currentEcuIsDefault() As Boolean
        Get
            Return _currentEcuIsDefault
        End Get
        Set(ByVal value As Boolean)
            _currentEcuIsDefault = value
        End Set
    End Property

    Public Property currentEcuHexFileLocation() As String
        Get
            Return _currentEcuHexFileLocation
        End Get
        Set(ByVal value As String)
            _currentEcuHexFileLocation = value
        End Set
    End Property

    Public Property loggingDirectory() As String
        Get
            Return _loggingDirectory
        End Get
        Set(ByVal value As String)
            _loggingDirectory = value
        End Set
    End Property

    Public Property baudrate() As Integer
        Get
            Return _baudrate
        End Get
        Set(ByVal value As Integer)
            _baudrate = value
        End Set
    End Property

    Public Property saveToEcuHexFile() As Boolean
        Get
            Return _saveToEcuHexFile
        End Get
        Set(ByVal value As Boolean)
            _saveToEcuHexFile = value
        End Set
    End Property

    Public Property enableKnockTrace() As Boolean
        Get
            Return _enableKnockTrace
        End Get
        Set(ByVal value As Boolean)
            _enableKnockTrace = value
        End Set
    End Property

    Public Property displayGraphing() As Boolean
        Get
            Return _displayGraphing
        End Get
        Set(ByVal value As Boolean)
            _displayGraphing = value
        End Set
    End Property

    Public Property selectActiveCell() As Boolean
        Get
            Return _selectActiveCell
        End Get
        Set(ByVal value As Boolean)
            _selectActiveCell = value
        End Set
    End Property

    Public Property totalGraphingPoints() As Integer
        Get
            Return _totalGraphingPoints
        End Get
        Set(ByVal value As Integer)
            _totalGraphingPoints = value
        End Set
    End Property

    Public Property graphingRefresh() As Integer
        Get
            Return _graphingRefresh
        End Get
        Set(ByVal value As Integer)
            _graphingRefresh = value
        End Set
    End Property

    Public Property mutSleep() As Integer
        Get
            Return _mutSleep
        End Get
        Set(ByVal value As Integer)
            _mutSleep = value
        End Set
    End Property

    Public Property tpsRangeForGraph() As Integer
        Get
            Return _tpsRangeForGraph
        End Get
        Set(ByVal value As Integer)
            _tpsRangeForGraph = value
        End Set
    End Property

    Public Property FTDIDeviceID() As Byte
        Get
            Return _FTDIDeviceID
        End Get
        Set(ByVal value As Byte)
            _FTDIDeviceID = value
        End Set
    End Property

    Public Property hotKey() As System.Windows.Forms.Keys
        Get
            Return _hotKey
        End Get
        Set(ByVal value As System.Windows.Forms.Keys)
            _hotKey = value
        End Set
    End Property

#Region " Knock Colours "
    ''' <summary>
    ''' The getter hands out the live map, so assignColour through it changes these settings without
    ''' the setter; the setter swaps in a whole new map and leaves knockColourCount as it was.
    ''' </summary>
    Public Property knockColours() As colorMap
        Get
            Return _knockColours
        End Get
        Set(ByVal value As colorMap)
            _knockColours = value
        End Set
    End Property

    ''' <summary>
    ''' Changing this count adds or removes no entries in the map, and changing the map leaves this
    ''' count alone, so the two are kept in step only by whoever sets them.
    ''' </summary>
    Public Property knockColourCount() As Integer
        Get
            Return _knockColourCount
        End Get
        Set(ByVal value As Integer)
            _knockColourCount = value
        End Set
    End Property

    Public Function knockColourAt(ByVal index As Integer) As System.Drawing.Color
        ' Passes straight through to colourAt, so what an index outside the filled range gives is
        ' decided by colorMap; with the defaults, 0 is pure green and knockColourCount - 1 pure
        ' red.
        Return _knockColours.colourAt(index)
    End Function
#End Region

End Class
