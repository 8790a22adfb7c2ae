''' <summary>
''' Keeps an ordered list of car records and the index of the selected one. carAt and updateCarAt
''' check their index against the list bounds; outside them they return Nothing or do nothing.
''' InitializeDefaultCarList rebuilds the list from fixed presets. The selected index is only
''' checked for being non-negative, so it can point past the end, and carAt then returns Nothing for
''' it.
''' </summary>
Public Class CarsList
    Private _carList As New ArrayList
    Private _currentlySelectedCar As Integer = 0

    Public Property currentlySelectedCar() As Integer
        Get
            Return _currentlySelectedCar
        End Get
        Set(ByVal value As Integer)
            ' A negative value such as -1 is ignored, and the previous selection stays.
            If value >= 0 Then
                _currentlySelectedCar = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the list itself, so changes made through it skip the checks in
    ''' updateCarAt.
    ''' </summary>
    Public Property carList() As ArrayList
        Get
            Return _carList
        End Get
        Set(ByVal value As ArrayList)
            _carList = value
        End Set
    End Property

    Public Function carAt(ByVal index As Integer) As VDRCarInfo
        ' Valid indices run from 0 to Count - 1. With 10 cars, index 10 or -1 returns Nothing, and
        ' an empty list returns Nothing for every index.
        If index >= 0 And index <= _carList.Count - 1 Then
            Return _carList(index)
        End If
        Return Nothing
    End Function

    Public Sub updateCarAt(ByVal VDRCarInfoTemp As VDRCarInfo, ByVal index As Integer)
        If index >= 0 And index <= _carList.Count - 1 Then
            ' A Nothing record is ignored, so a slot cannot be cleared through this method.
            If IsNothing(VDRCarInfoTemp) = False Then
                _carList.Item(index) = VDRCarInfoTemp
            End If

        End If

    End Sub

    ''' <summary>
    ''' Discards the current list and builds 10 presets, with the editable entry at index 0.
    ''' currentlySelectedCar is left unchanged.
    ''' </summary>
    Public Sub InitializeDefaultCarList()
        Dim car As New VDRCarInfo()
        _carList = New ArrayList()

        ' The first entry sets only its description, so every other field keeps its VDRCarInfo
        ' default.
        car.carDisc = "Custom"
        _carList.Add(car)

        car = New VDRCarInfo()
        car.carDisc = "Evo7 5spd GSR"
        car.carCD = 0.39F
        car.carArea = 23.03F
        car.a3rdGearRatio = 1.444F
        car.a4thGearRatio = 1.031F
        car.FDRatio = 4.529F
        _carList.Add(car)

        ' Each preset gets its own new instance before its fields are set.
        car = New VDRCarInfo()
        car.carDisc = "Evo7 5spd RS"
        car.carCD = 0.39F
        car.carArea = 23.03F
        car.carWeight = 2910.0F
        car.a3rdGearRatio = 1.444F
        car.a4thGearRatio = 1.096F
        car.FDRatio = 4.529F
        _carList.Add(car)

        car = New VDRCarInfo()
        car.carDisc = "Evo7 Auto GTA"
        car.carCD = 0.39F
        car.carArea = 23.03F
        car.carWeight = 3263.0F
        car.a3rdGearRatio = 1.421F
        car.a4thGearRatio = 1.0F
        car.FDRatio = 3.333F
        _carList.Add(car)

        car = New VDRCarInfo()
        car.carDisc = "Evo8 5spd GSR"
        car.carCD = 0.38F
        car.carArea = 23.37F
        car.carWeight = 3108.0F
        car.a3rdGearRatio = 1.407F
        car.a4thGearRatio = 1.031F
        car.FDRatio = 4.529F

        _carList.Add(car)

        ' Some presets, like this one, set no carWeight and keep whatever weight VDRCarInfo starts
        ' with.
        car = New VDRCarInfo()
        car.carDisc = "Evo8MR 6spd GSR"
        car.carCD = 0.38F
        car.carArea = 23.37F
        car.a3rdGearRatio = 1.434F
        car.a4thGearRatio = 1.1F
        car.FDRatio = 4.583F

        _carList.Add(car)

        car = New VDRCarInfo()
        car.carDisc = "Evo9 5spd RS"
        car.carCD = 0.38F
        car.carArea = 23.37F
        car.carWeight = 3064.0F
        car.a3rdGearRatio = 1.444F
        car.a4thGearRatio = 1.096F
        car.FDRatio = 4.529F
        _carList.Add(car)

        car = New VDRCarInfo()
        car.carDisc = "Evo9MR 6spd GSR"
        car.carCD = 0.38F
        car.carArea = 23.37F
        car.a3rdGearRatio = 1.434F
        car.a4thGearRatio = 1.1F
        car.FDRatio = 4.583F
        _carList.Add(car)

        car = New VDRCarInfo()
        car.carDisc = "Evo10 5spd GSR"
        car.carCD = 0.34F
        car.carArea = 24.64F
        car.a3rdGearRatio = 1.444F
        car.a4thGearRatio = 1.096F
        car.FDRatio = 4.687F
        _carList.Add(car)

        car = New VDRCarInfo()
        car.carDisc = "Evo10MR 6spd GSR"
        car.carCD = 0.34F
        car.carArea = 24.64F
        car.a3rdGearRatio = 1.754F
        car.a4thGearRatio = 1.322F
        car.FDRatio = 4.062F
        _carList.Add(car)

    End Sub
End Class
