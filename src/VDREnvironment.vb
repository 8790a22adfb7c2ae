''' <summary>
''' Holds the settings for a dyno run: RPM window, unit flag, barometric pressure, air temperature,
''' contents weight, scale flags and the chosen smoothing and dyno-correction enum values.
''' dynoCorrectionFactor and smoothingLoopsFactor turn those enum choices into numbers by using each
''' enum's underlying integer as an index into a fixed table. Every field has a default, so a new
''' instance can be used without setting anything.
''' </summary>
Public Class VDREnvironment

    Private _startRPM As Integer = 2000
    Private _endRPM As Integer = 8000
    Private _isImperial As Boolean = True
    Private _smoothingToApply As VDRData.SmoothingEnum = VDRData.SmoothingEnum.S03
    Private _dynoCorrectionToApply As VDRData.DynoCorrectionEnum = VDRData.DynoCorrectionEnum.EvoMComparator
    Private _baroPressure As Single = 29.92
    Private _airTemp As Single = 77.0

    'X values of the SmoothingEnum Values
    Private _smoothingLoopsArray() As Byte = {1, 2, 3, 4, 6, 8, 10, 12, 14, 16, 20, 24, 28, 33, 36, 40, 45, 50, 55}

    'In the same order as DynoCorrectionEnum, starting with 0
    Private _DynoCurrectionArray() As Single = {1.029F, 1.09F, 0.95F, 0.917F, 0.955F, 1.006F, 1.0F}
    Private _contentsWeight As Integer = 220
    Private _boolScaleMAP As Boolean = True
    Private _boolScaleAFR As Boolean = True


    Public Property ScaleMAP() As Boolean
        Get
            Return _boolScaleMAP
        End Get
        Set(ByVal Value As Boolean)
            _boolScaleMAP = Value
        End Set
    End Property
    Public Property startRPM() As Integer
        Get
            Return _startRPM
        End Get
        Set(ByVal value As Integer)
            ' A negative value is dropped silently and the previous start stays. Start and end are
            ' set independently and never compared with each other.
            If value >= 0 Then
                _startRPM = value
            End If
        End Set
    End Property

    Public Property endRPM() As Integer
        Get
            Return _endRPM
        End Get
        Set(ByVal value As Integer)
            ' Same rule as startRPM: a negative value leaves the old end value in place.
            If value >= 0 Then
                _endRPM = value
            End If
        End Set
    End Property

    Public Property isImperial() As Boolean
        Get
            Return _isImperial
        End Get
        Set(ByVal value As Boolean)
            _isImperial = value
        End Set
    End Property

    Public Property dynoCorrectionToApply() As VDRData.DynoCorrectionEnum
        Get
            Return _dynoCorrectionToApply
        End Get
        Set(ByVal value As VDRData.DynoCorrectionEnum)
            _dynoCorrectionToApply = value
        End Set
    End Property

    Public Function dynoCorrectionFactor() As Single
        ' The enum's integer value indexes the seven-entry table, so only values 0 to 6 give a
        ' factor and any other value throws IndexOutOfRangeException. For example, an enum value
        ' of 3 gives 0.917.
        Return _DynoCurrectionArray(_dynoCorrectionToApply)
    End Function

    Public Property smoothingToApply() As VDRData.SmoothingEnum
        Get
            Return _smoothingToApply
        End Get
        Set(ByVal value As VDRData.SmoothingEnum)
            _smoothingToApply = value
        End Set
    End Property

    Public Function smoothingLoopsFactor() As Integer
        ' The enum's integer value indexes the 19-entry table and the Byte is widened to Integer.
        ' For example, value 4 yields 6 loops, and values past 18 throw IndexOutOfRangeException.
        Return _smoothingLoopsArray(_smoothingToApply)
    End Function

    Public Property airTemp() As Single
        Get
            Return _airTemp
        End Get
        Set(ByVal value As Single)
            _airTemp = value
        End Set
    End Property

    Public Property baroPressure() As Single
        Get
            Return _baroPressure
        End Get
        Set(ByVal value As Single)
            _baroPressure = value
        End Set
    End Property

    Property contentsWeight() As Integer
        Get
            Return _contentsWeight
        End Get
        Set(ByVal value As Integer)
            _contentsWeight = value
        End Set
    End Property

End Class
