''' <summary>
''' Holds a car's description and physical figures, with values for one car preset as defaults. Only
''' the drag coefficient, area and weight setters check their input. Gear ratios, final drive and
''' tyre diameter accept any value.
''' </summary>
Public Class VDRCarInfo
    Dim _carDisc As String = "Evolution 8MR (JDM)"
    Dim _CarCD As Single = 0.38
    Dim _CarA As Single = 23.37
    Dim _carWeight As Single = 3086.0
    Dim _3rdGearRatio As Single = 1.434
    Dim _4thGearRatio As Single = 1.1
    Dim _FDRatio As Single = 4.583
    Dim _TyreDiameter As Single = 25.3 '(17" r) in inches ...

    Public Property carDisc() As String
        Get
            Return _carDisc
        End Get
        Set(ByVal value As String)
            _carDisc = value
        End Set
    End Property

    Public Property carCD() As Single
        Get
            Return _CarCD
        End Get
        Set(ByVal value As Single)
            ' Values outside 0 to 1 are dropped without an error and the old coefficient stays, so
            ' setting 1.5 leaves 0.38.
            If value >= 0.0 And value <= 1.0 Then
                _CarCD = value
            End If

        End Set
    End Property

    Public Property carWeight() As Single
        Get
            Return _carWeight
        End Get
        Set(ByVal value As Single)
            ' A negative weight is ignored and the old value kept; zero is accepted.
            If value >= 0.0 Then
                _carWeight = value
            End If
        End Set
    End Property

    Public Property carArea() As Single
        Get
            Return _CarA
        End Get
        Set(ByVal value As Single)
            If value >= 0.0 Then
                _CarA = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' No range check: zero or negative ratios are stored as given.
    ''' </summary>
    Public Property a3rdGearRatio() As Single
        Get
            Return _3rdGearRatio
        End Get
        Set(ByVal value As Single)
            _3rdGearRatio = value
        End Set
    End Property

    Public Property a4thGearRatio() As Single
        Get
            Return _4thGearRatio
        End Get
        Set(ByVal value As Single)
            _4thGearRatio = value
        End Set
    End Property

    Public Property FDRatio() As Single
        Get
            Return _FDRatio
        End Get
        Set(ByVal value As Single)
            _FDRatio = value
        End Set
    End Property

    Public Property tyreDiameter() As Single
        Get
            Return _TyreDiameter
        End Get
        Set(ByVal value As Single)
            _TyreDiameter = value
        End Set
    End Property
End Class
