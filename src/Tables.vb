''' <summary>
''' One map table in ECU RAM: its name, address, scalings and axis breakpoints.
''' </summary>
Public Class Tables
    Dim _name As String
    ''' <summary>
    ''' Each part defaults to "FF", so a new table's joined address is FFFFFFFF; the test
    ''' definition's Boost table joins to FFFF8060.
    ''' </summary>
    Dim _address0 As String
    Dim _address1 As String
    Dim _address2 As String
    Dim _address3 As String
    ''' <summary>
    ''' Formula in x that turns a stored value into the one shown, while scalingToRom goes the other
    ''' way; the two must undo each other for a write then read to return the same cell: with the
    ''' test pair x*2 and x/2, a cell of 100 is stored as 50 and shown as 100 again.
    ''' </summary>
    Dim _scalingToDisplay As String
    Dim _scalingToRom As String
    Dim _roundto As Byte
    Dim _isUint8 As Boolean
    Dim _isaFlipper As Boolean
    ''' <summary>
    ''' Both axis lists are created with each instance, so a table without breakpoints reports
    ''' counts of 0 rather than failing.
    ''' </summary>
    Dim _xElements As New ArrayList()
    Dim _yElements As New ArrayList()

    Public Sub New()
        _name = ""
        _address0 = "FF"
        _address1 = "FF"
        _address2 = "FF"
        _address3 = "FF"
        _scalingToDisplay = "x"
        _scalingToRom = "x"
        _roundto = 0
        ' A new table is marked uint8 and not a flipper; the Boost table in the test definition
        ' sets both the other way, and the serializer test checks they survive.
        _isUint8 = True
        _isaFlipper = False
    End Sub

    Public Property name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    ''' <summary>
    ''' The four address parts are two hex characters each; joined in order 0 to 3 they give the
    ''' table's RAM address.
    ''' </summary>
    Public Property address0() As String
        Get
            Return _address0
        End Get
        Set(ByVal value As String)
            _address0 = value
        End Set
    End Property

    Public Property address1() As String
        Get
            Return _address1
        End Get
        Set(ByVal value As String)
            _address1 = value
        End Set
    End Property

    Public Property address2() As String
        Get
            Return _address2
        End Get
        Set(ByVal value As String)
            _address2 = value
        End Set
    End Property

    Public Property address3() As String
        Get
            Return _address3
        End Get
        Set(ByVal value As String)
            _address3 = value
        End Set
    End Property

    Public Property scalingToDisplay() As String
        Get
            Return _scalingToDisplay
        End Get
        Set(ByVal value As String)
            _scalingToDisplay = value
        End Set
    End Property

    Public Property scalingToRom() As String
        Get
            Return _scalingToRom
        End Get
        Set(ByVal value As String)
            _scalingToRom = value
        End Set
    End Property

    Public Property roundto() As Byte
        Get
            Return _roundto
        End Get
        Set(ByVal value As Byte)
            _roundto = value
        End Set
    End Property

    Public Property isUint8() As Boolean
        Get
            Return _isUint8
        End Get
        Set(ByVal value As Boolean)
            _isUint8 = value
        End Set
    End Property

    Public Property isaFlipper() As Boolean
        Get
            Return _isaFlipper
        End Get
        Set(ByVal value As Boolean)
            _isaFlipper = value
        End Set
    End Property

#Region " Axis Code "
    Public Property xElements() As ArrayList
        Get
            ' Returns the live list, so adding through it changes this table; the setter replaces
            ' the list outright.
            Return _xElements
        End Get
        Set(ByVal value As ArrayList)
            _xElements = value
        End Set
    End Property

    Public Property yElements() As ArrayList
        Get
            Return _yElements
        End Get
        Set(ByVal value As ArrayList)
            _yElements = value
        End Set
    End Property

    Public Function totalXElement() As Integer
        Return _xElements.Count
    End Function

    Public Function totalYElement() As Integer
        Return _yElements.Count
    End Function

    Public Function xElementAt(ByVal index As Integer) As String
        ' Breakpoints are held as strings and come back through CStr; an index at or past
        ' totalXElement makes ArrayList throw ArgumentOutOfRangeException.
        Return CStr(_xElements.Item(index))
    End Function

    Public Function yElementAt(ByVal index As Integer) As String
        Return CStr(_yElements.Item(index))
    End Function
#End Region

End Class
