''' <summary>
''' Holds auto-tune thresholds as plain values and sets fixed defaults in the constructor. Each
''' property reads or writes one field directly with no range checks, so callers can keep the
''' defaults or overwrite any of them, negative values included.
''' </summary>
Public Class AutoTuneSettings

    Private _minHitsForAT As Integer
    Private _ATBorderPercentage As Single
    Private _MaxAcceptiableOutputVariance As Single
    Private _DiscardAsCloseToTargentVarianceValue As Single
    Private _minLoadForAT As Integer
    Private _maxTPSValue As Integer


    ''' <summary>
    ''' Every new instance starts from the same defaults. The Single fields take F-suffixed
    ''' literals, so these assignments need no narrowing from Double.
    ''' </summary>
    Sub New()
        _ATBorderPercentage = 0.35F
        _minHitsForAT = 4
        _MaxAcceptiableOutputVariance = 1.0F
        _DiscardAsCloseToTargentVarianceValue = 0.15F
        _minLoadForAT = 140
        _maxTPSValue = 100

    End Sub

    Public Property minHitsForAt() As Integer
        Get
            Return _minHitsForAT
        End Get
        Set(ByVal value As Integer)
            _minHitsForAT = value
        End Set
    End Property

    Public Property ATBorderPercentage() As Single
        Get
            Return _ATBorderPercentage
        End Get
        Set(ByVal value As Single)
            _ATBorderPercentage = value
        End Set
    End Property

    Public Property maxAcceptiableOutputVariance() As Single
        Get
            Return _MaxAcceptiableOutputVariance
        End Get
        Set(ByVal value As Single)
            _MaxAcceptiableOutputVariance = value
        End Set
    End Property

    Public Property discardCloseToTargetVarianceValue() As Single
        Get
            Return _DiscardAsCloseToTargentVarianceValue
        End Get
        Set(ByVal value As Single)
            _DiscardAsCloseToTargentVarianceValue = value
        End Set
    End Property

    Public Property minLoadForAT() As Integer
        Get
            Return _minLoadForAT
        End Get
        Set(ByVal value As Integer)
            _minLoadForAT = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other setters, this one stores any Integer unchanged, so 0 or a negative value is
    ''' kept as given.
    ''' </summary>
    Public Property maxTPSValue() As Integer
        Get
            Return _maxTPSValue
        End Get
        Set(ByVal value As Integer)
            _maxTPSValue = value
        End Set
    End Property

End Class
