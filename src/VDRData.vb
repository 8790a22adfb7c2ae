''' <summary>
''' Records a logged acceleration run and turns it into power and torque curves for ZedGraph
''' plotting. addData gates samples on throttle: nothing is stored until tps reaches the maximum,
''' and the first sample below it ends the run and sets the start and end pointers to cover every
''' kept sample. StartVDR then walks the samples between those pointers. It derives power from the
''' RPM rise over time using the car and environment settings, adds drag, scales the result by the
''' environment's dyno correction factor, smooths the curves and reports their peaks. The curve
''' lists must be supplied through the five-argument constructor or setZedCurves before StartVDR
''' runs, because it clears and refills them.
''' </summary>
Public Class VDRData
    Public Enum DynoCorrectionEnum As Byte
        EvoMComparator = 0
        Dynojet = 1
        Mustang = 2
        BuschurRacingMustang = 3
        ESPMustang = 4
        GSTMustang = 5
        Uncorrected = 6
    End Enum
    ''' <summary>
    ''' Each name's number is two more than its value, running from S02 = 0 to S20 = 18.
    ''' </summary>
    Public Enum SmoothingEnum As Byte
        S02 = 0
        S03 = 1
        S04 = 2
        S05 = 3
        S06 = 4
        S07 = 5
        S08 = 6
        S09 = 7
        S10 = 8
        S11 = 9
        S12 = 10
        S13 = 11
        S14 = 12
        S15 = 13
        S16 = 14
        S17 = 15
        S18 = 16
        S19 = 17
        S20 = 18
    End Enum
    Const MAX_SMOOTHING As Byte = 19
    ''' <summary>
    ''' runViable needs more time samples than this, so at least 16.
    ''' </summary>
    Const RUN_VIABLE_ITERATIONS As Byte = 15
    ''' <summary>
    ''' Smallest RPM rise that trimRpm and zTrimOnRPM keep between neighbouring samples.
    ''' </summary>
    Const CONST_MIN_RPM_STEP As Byte = 100
    Private _Name As String
    Private _VDREnviro As VDREnvironment
    Private _currentVDRCarInfo As New VDRCarInfo
    Private _maxTPS As Integer
    ''' <summary>
    ''' Starts at -200 so that the rpm &gt; _prevRPM + 100 test in addData passes for any first
    ''' sample above -100 RPM.
    ''' </summary>
    Private _prevRPM As Integer = -200
    Private _boolMAP As Boolean = True
    Private _boolAFR As Boolean = True
    Private _boolKnock As Boolean = True
    Private _boolIgn As Boolean = True
    ''' <summary>
    ''' Run state driven by addData: the run starts when throttle first reaches _maxTPS and
    ''' completes when it later drops. Once the run is completed, addData ignores all further data.
    ''' </summary>
    Private _boolRunStarted As Boolean = False
    Private _boolRunCompleted As Boolean = False
    Private _zprevTempRPM As Integer = 0
    ''' <summary>
    ''' Samples kept by the 100-RPM filter in addData. Time, RPM and speed stay index-aligned with
    ''' each other, and knock and ignition are added at the same step when supplied.
    ''' </summary>
    Private _initialRPM As New ArrayList
    ''' <summary>
    ''' RPM axis for MAP and AFR, filled by its own strictly-rising test. Its indices pair with
    ''' _initialMap and _initialAFR, not with _initialRPM.
    ''' </summary>
    Private _initialMAPAFR_RPM As New ArrayList
    Private _initialTime As New ArrayList
    Private _initialSpeed As New ArrayList
    Private _initialMap As New ArrayList
    Private _initialAFR As New ArrayList
    Private _initialKnock As New ArrayList
    Private _initialIgn As New ArrayList
    Private _alSmoothRPM As New ArrayList
    Private _alSmoothTime As New ArrayList
    Private _albaseHP As New ArrayList
    Private _finalBaseHPArray() As Single
    Private _finalDragHPArray() As Single
    ''' <summary>
    ''' Inclusive index window into _initialRPM and _initialTime that StartVDR evaluates. The
    ''' pointer methods keep the two pointers at least two indices apart.
    ''' </summary>
    Private _startPointer As Integer
    Private _endPointer As Integer
    Private _RPMBracket As Integer = 2000
    ''' <summary>
    ''' A value of -1 means no gear has been chosen, so StartVDR detects one. The setter accepts
    ''' only 3 or 4.
    ''' </summary>
    Private _selectedGear As Integer = -1
    Private _powerList As ZedGraph.PointPairList
    Private _torqueList As ZedGraph.PointPairList
    ''' <summary>
    ''' Cached results of calculateAllConstants, computed in the constructors.
    ''' </summary>
    Private _XspeedSQRD As Single
    Private _weightParts As Single
    Private _finalHPCorrections As Single


    ''' <summary>
    ''' This form leaves the curve lists unset, so setZedCurves must be called before StartVDR.
    ''' </summary>
    Public Sub New()
        Me._Name = ""
        Me._maxTPS = 100
        Me._currentVDRCarInfo = New VDRCarInfo
        Me._VDREnviro = New VDREnvironment
        Me.calculateAllConstants()
    End Sub
    Public Sub New(ByVal curVDRcarInfo As VDRCarInfo, _
                    ByVal VDREnviromentalVars As VDREnvironment, _
                    ByVal maxTPS As Integer, _
                    ByRef powerList As ZedGraph.PointPairList, _
                    ByRef torqueList As ZedGraph.PointPairList)

        ' Environment and car info are assigned first because calculateAllConstants reads both.
        Me.VDREnvironment = VDREnviromentalVars
        currentVDRCarInfo = curVDRcarInfo
        Me._maxTPS = maxTPS
        Me._powerList = powerList
        Me._torqueList = torqueList
        Me.calculateAllConstants()
    End Sub
    Public Property VDREnvironment() As VDREnvironment
        Get
            Return Me._VDREnviro
        End Get
        Set(ByVal value As VDREnvironment)
            ' Copies the listed fields into a new instance, so the stored environment is a
            ' separate object from the caller's, and any field not listed keeps its default.
            ' Setting this property later does not rerun calculateAllConstants.
            Me._VDREnviro = New VDREnvironment
            Me._VDREnviro.airTemp = value.airTemp
            Me._VDREnviro.baroPressure = value.baroPressure
            Me._VDREnviro.dynoCorrectionToApply = value.dynoCorrectionToApply
            Me._VDREnviro.endRPM = value.endRPM
            Me._VDREnviro.contentsWeight = value.contentsWeight
            Me._VDREnviro.isImperial = value.isImperial
            Me._VDREnviro.smoothingToApply = value.smoothingToApply
            Me._VDREnviro.startRPM = value.startRPM
            Me._VDREnviro.ScaleMAP = value.ScaleMAP
        End Set
    End Property
    Public Property currentVDRCarInfo() As VDRCarInfo
        Get
            Return Me._currentVDRCarInfo
        End Get
        Set(ByVal value As VDRCarInfo)
            ' Copies the listed fields into a new instance, the same way as the VDREnvironment
            ' setter. Setting this property later does not rerun calculateAllConstants.
            Me._currentVDRCarInfo = New VDRCarInfo
            Me._currentVDRCarInfo.a3rdGearRatio = value.a3rdGearRatio
            Me._currentVDRCarInfo.a4thGearRatio = value.a4thGearRatio
            Me._currentVDRCarInfo.carArea = value.carArea
            Me._currentVDRCarInfo.carCD = value.carCD
            Me._currentVDRCarInfo.carDisc = value.carDisc
            Me._currentVDRCarInfo.carWeight = value.carWeight
            Me._currentVDRCarInfo.FDRatio = value.FDRatio
            Me._currentVDRCarInfo.tyreDiameter = value.tyreDiameter
        End Set
    End Property
    ''' <summary>
    ''' StartVDR clears and refills these lists, then hands clones of them back through its own
    ''' ByRef arguments.
    ''' </summary>
    Public Sub setZedCurves(ByRef newPowerCurve As ZedGraph.PointPairList, ByRef newTorqueCurve As ZedGraph.PointPairList)
        Me._powerList = newPowerCurve
        Me._torqueList = newTorqueCurve
    End Sub
    ''' <summary>
    ''' Order matters: calcuateWeightParts divides by _XspeedSQRD, so calculateXSpeedSQRD must run
    ''' first.
    ''' </summary>
    Private Sub calculateAllConstants()
        Me.calculateXSpeedSQRD()
        Me.calcuateWeightParts()
        Me.calculateFinalHPCorrections()
    End Sub

    Private Sub calculateXSpeedSQRD()
        Dim transmissionRatio As Single
        ' At construction _selectedGear is still -1, so this uses the 4th-gear ratio unless gear 3
        ' has already been chosen.
        If Me._selectedGear = 3 Then
            transmissionRatio = Me._currentVDRCarInfo.a3rdGearRatio
        Else
            transmissionRatio = Me._currentVDRCarInfo.a4thGearRatio
        End If

        ' The expression reduces to 336 * FD * ratio / tyreDiameter, which is the engine RPM per
        ' unit of MPH's result. For example, tyre 25, FD 3.5 and ratio 1.0 give 47.04, which
        ' squares to about 2212.8.
        Me._XspeedSQRD = 3000 / (3000 * (Me._currentVDRCarInfo.tyreDiameter / 2) / (Me._currentVDRCarInfo.FDRatio * transmissionRatio * 168))
        Me._XspeedSQRD = Me._XspeedSQRD * Me._XspeedSQRD
    End Sub
    Private Sub calcuateWeightParts()
        ' 2.1511111111111108 is the square of the 1.46666666666667 used as feetSeconds in
        ' Horsepower, so this matches Horsepower's weight term without the per-sample RPM factors.
        Me._weightParts = (((Me._currentVDRCarInfo.carWeight + Me._VDREnviro.contentsWeight) / 32.17) / Me._XspeedSQRD) * (2.1511111111111108)
    End Sub
    Private Sub calculateFinalHPCorrections()
        ' VB's / operator is floating point, so 5 / 9 is 0.555.... Example: baro 29.92 and airTemp
        ' 77 give 990 / 1013.09 ≈ 0.9772, and sqrt(298 / 298) = 1, so the result is 1.18 * 0.9772
        ' - 0.18 ≈ 0.973 before the dyno factor is applied.
        Me._finalHPCorrections = Me._VDREnviro.dynoCorrectionFactor() * (1.18 * ((990 / (Me._VDREnviro.baroPressure * 33.86)) * Math.Sqrt((5 / 9 * (Me._VDREnviro.airTemp - 32) + 273) / (298))) - 0.18)
    End Sub
    Public Sub increaseStartPointer()
        ' The start stops at endPointer - 2, so the window always keeps at least three samples.
        ' With an end of 10, the start can reach 8.
        If Me._startPointer < (Me._endPointer - 2) Then
            Me._startPointer += 1
        End If
    End Sub
    Public Sub decreaseStartPointer()
        If Me._startPointer > 0 Then
            Me._startPointer -= 1
        End If
    End Sub
    Public Sub increaseEndPointer()
        ' The end can reach the last recorded sample but never go past it.
        If Me._endPointer < (Me._initialRPM.Count - 1) Then
            Me._endPointer += 1
        End If
    End Sub
    Public Sub decreaseEndPointer()
        ' Mirrors increaseStartPointer, keeping the end at least startPointer + 2.
        If Me._endPointer > (Me._startPointer + 2) Then
            Me._endPointer -= 1
        End If
    End Sub
    Public ReadOnly Property StartPointer() As Integer
        Get
            Return Me._startPointer
        End Get
    End Property
    Public ReadOnly Property EndPointer() As Integer
        Get
            Return Me._endPointer
        End Get
    End Property
    Public ReadOnly Property runCompleted() As Boolean
        Get
            Return Me._boolRunCompleted
        End Get
    End Property
    Public ReadOnly Property runStarted() As Boolean
        Get
            Return Me._boolRunStarted
        End Get
    End Property
    Public ReadOnly Property runViable() As Boolean
        Get
            ' A run with more than 15 kept samples, meaning 16 or more, counts as viable.
            If Me._initialTime.Count > RUN_VIABLE_ITERATIONS Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns or sets the selected gear.  Attempting to set 
    ''' a value which is not 3 or 4 leaves the current setting unchanged.
    ''' </summary>
    ''' <value>integer with value 3 or 4</value>
    ''' <returns>Integer</returns>
    ''' <remarks>Only allows setting of a value of either 3 or 4</remarks>
    Public Property selectedGear() As Integer
        Get
            Return _selectedGear
        End Get
        Set(ByVal value As Integer)
            If value >= 3 And value <= 4 Then
                _selectedGear = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Optional arguments left at -100 count as not supplied and are not stored. Example with
    ''' _maxTPS 100: tps 80 before the run is dropped, tps 100 starts the run and is recorded, and a
    ''' later tps 95 completes the run without storing that sample.
    ''' </summary>
    Public Sub addData(ByVal time As Single, _
                        ByVal rpm As Integer, _
                        ByVal tps As Integer, _
                        ByVal speed As Integer, _
                        Optional ByVal map As Single = -100, _
                        Optional ByVal afr As Single = -100, _
                        Optional ByRef knock As Integer = -100, _
                        Optional ByVal ign As Integer = -100)
        If _boolRunCompleted Then                      'old run completed dont add any new data until flag is reset
            Exit Sub
        End If
        If Not _boolRunStarted And tps < _maxTPS Then    'run not started and exit till it is
            Exit Sub
        ElseIf Not _boolRunStarted And tps >= _maxTPS Then 'run has started
            _boolRunStarted = True
        ElseIf _boolRunStarted And tps < _maxTPS Then      'set run completed and set startRPM and Endrpm
            ' Completion sets the window to cover every kept sample, from index 0 to the last
            ' index.
            _startPointer = 0
            _endPointer = (_initialRPM.Count - 1)
            _boolRunCompleted = True
            Exit Sub
        End If

        ' A MAP/AFR sample is kept only when its RPM is strictly above the last kept MAP/AFR RPM.
        ' This test is independent of the 100-RPM filter below.
        If _initialMAPAFR_RPM.Count > 0 Then
            If rpm > CInt(_initialMAPAFR_RPM(_initialMAPAFR_RPM.Count - 1)) Then
                _initialMAPAFR_RPM.Add(rpm)
                If map <> -100 Then
                    _initialMap.Add(map)
                End If
                If afr <> -100 Then
                    _initialAFR.Add(afr)
                End If
            End If
        Else
            _initialMAPAFR_RPM.Add(rpm)
            If map <> -100 Then
                _initialMap.Add(map)
            End If
            If afr <> -100 Then
                _initialAFR.Add(afr)
            End If
        End If
        ' A sample is kept only if its RPM beats the previous kept RPM by more than 100. After
        ' 3000, a sample at 3100 is skipped and one at 3101 is kept.
        If rpm > _prevRPM + 100 Then
            _prevRPM = rpm
            _initialTime.Add(time)
            _initialRPM.Add(rpm)
            _initialSpeed.Add(speed)
            If knock <> -100 Then
                _initialKnock.Add(knock)
            End If
            If ign <> -100 Then
                _initialIgn.Add(ign)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Computes the gear ratio implied by each sample's RPM, speed, tyre diameter and final drive,
    ''' then averages them. It picks whichever of 3rd or 4th is closer to that average, and a tie
    ''' gives 3. Example: 3rd at 1.3, 4th at 1.0 and an average of 1.1 give differences of 0.2 and
    ''' 0.1, so the result is 4.
    ''' </summary>
    Private Function workoutSelectedGear()
        Dim avGearRatio As Single
        Dim tempCalcRatio As Single
        Dim gearDiffThreeRatio As Single
        Dim gearDiffFourRatio As Single
        Dim selectedGear As Integer

        Dim iterateRunningTotal As Single = 0
        For i As Integer = 0 To Me._initialRPM.Count - 1
            tempCalcRatio = ((Me._initialRPM(i) * 3000 * Me._currentVDRCarInfo.tyreDiameter) / _
                            (1008000 * Me._initialSpeed(i) * Me._currentVDRCarInfo.FDRatio))
            iterateRunningTotal = iterateRunningTotal + tempCalcRatio

        Next
        avGearRatio = iterateRunningTotal / Me._initialRPM.Count

        gearDiffThreeRatio = Math.Abs(Me._currentVDRCarInfo.a3rdGearRatio - avGearRatio)
        gearDiffFourRatio = Math.Abs(Me._currentVDRCarInfo.a4thGearRatio - avGearRatio)
        If gearDiffThreeRatio > gearDiffFourRatio Then
            selectedGear = 4
        Else
            selectedGear = 3
        End If
        Return selectedGear
    End Function
    ''' <summary>
    ''' Builds the MAP and AFR curves, then runs the power and torque overload. Each list is cleared
    ''' only when there is data for it. The first point is the raw value and points 1 to Count-2 are
    ''' three-point averages, so the last sample is not plotted; five MAP values give four points.
    ''' </summary>
    Public Sub StartVDR(ByRef powerList As ZedGraph.PointPairList, _
                        ByRef torqueList As ZedGraph.PointPairList, _
                        ByRef mapList As ZedGraph.PointPairList, _
                        ByRef afrList As ZedGraph.PointPairList, _
                        ByRef maxPower As Integer, _
                        ByRef maxPowerRPM As Integer, _
                        ByRef maxTorque As Integer, _
                        ByRef maxTorqueRPM As Integer)
        Dim i As Integer = 0
        If Me._initialMap.Count > 0 Then
            mapList.Clear()
            ' ScaleMAP multiplies MAP values by 10, while AFR values below are always multiplied
            ' by 10.
            If Me._VDREnviro.ScaleMAP Then
                mapList.Add(Me._initialMAPAFR_RPM(i), Math.Abs(Me._initialMap(i)) * 10)
            Else
                mapList.Add(Me._initialMAPAFR_RPM(i), Math.Abs(Me._initialMap(i)))
            End If
            For i = 1 To (Me._initialMap.Count - 2)
                If Me._VDREnviro.ScaleMAP Then
                    mapList.Add(Me._initialMAPAFR_RPM(i), ((Math.Abs((Me._initialMap(i - 1))) + Math.Abs((Me._initialMap(i))) + Math.Abs(Me._initialMap(i + 1))) / 3) * 10)
                Else
                    mapList.Add(Me._initialMAPAFR_RPM(i), (Math.Abs((Me._initialMap(i - 1))) + Math.Abs((Me._initialMap(i))) + Math.Abs((Me._initialMap(i + 1)))) / 3)
                End If
            Next
        End If
        i = 0
        If Me._initialAFR.Count > 0 Then
            afrList.Clear()
            afrList.Add(Me._initialMAPAFR_RPM(i), Math.Abs(Me._initialAFR(i)) * 10)
            For i = 1 To (Me._initialAFR.Count - 2)
                afrList.Add(Me._initialMAPAFR_RPM(i), ((Math.Abs((Me._initialAFR(i - 1))) + Math.Abs((Me._initialAFR(i))) + Math.Abs(Me._initialAFR(i + 1))) / 3) * 10)
            Next
        End If


        StartVDR(powerList, torqueList, maxPower, maxPowerRPM, maxTorque, maxTorqueRPM)
    End Sub
    ''' <summary>
    ''' Removes any sample whose RPM rise over the kept sample before it is under 100, deleting from
    ''' RPM, speed and time together. c does not advance after a removal, so the next sample is
    ''' compared with the same predecessor. Example: 3000, 3050, 3120 drops 3050 and keeps 3120,
    ''' which is 120 above 3000. The MAP, AFR, knock and ignition lists are not touched.
    ''' </summary>
    Private Sub trimRpm()
        Dim c As Integer = 1

        While c < Me._initialRPM.Count

            If (Me._initialRPM(c) - Me._initialRPM(c - 1)) < CONST_MIN_RPM_STEP Then
                Me._initialRPM.RemoveAt(c)
                Me._initialSpeed.RemoveAt(c)
                Me._initialTime.RemoveAt(c)
            Else
                c += 1
            End If
        End While
        ' Resets the window to cover the trimmed lists.
        Me._startPointer = 0
        Me._endPointer = (Me._initialTime.Count - 1)
    End Sub
    ''' <summary>
    ''' Performs the same trim and pointer reset as trimRpm.
    ''' </summary>
    Private Sub zTrimOnRPM()
        Dim c As Integer = 1

        While c < Me._initialRPM.Count

            If (Me._initialRPM(c) - Me._initialRPM(c - 1)) < CONST_MIN_RPM_STEP Then
                Me._initialRPM.RemoveAt(c)
                Me._initialSpeed.RemoveAt(c)
                Me._initialTime.RemoveAt(c)
            Else
                c += 1
            End If
        End While
        Me._startPointer = 0
        Me._endPointer = (Me._initialTime.Count - 1)
    End Sub
    ''' <summary>
    ''' The outputs are zeroed first, so a run with no samples returns all zeros and leaves the
    ''' curves unchanged.
    ''' </summary>
    Public Sub StartVDR(ByRef powerList As ZedGraph.PointPairList, _
                        ByRef torqueList As ZedGraph.PointPairList, _
                        ByRef maxPower As Integer, _
                        ByRef maxPowerRPM As Integer, _
                        ByRef maxTorque As Integer, _
                        ByRef maxTorqueRPM As Integer)

        Dim lastRPM As Double = -1
        Dim lastTime As Double = -1
        Dim pointDisplayColor As Color = Color.Black
        Dim pointDisplayRedColor As Color = Color.Red
        Dim tempFinalHP As Double
        Dim tempFinalTorque As Double
        Dim tempRPMSingle As Single
        Dim tempTimeSingle As Single
        Dim workingCorrectBaseHP As Double
        Dim applyCorrectionFactor As Boolean = False
        Dim transmissionRatio As Single = 0
        maxPower = 0
        maxTorque = 0
        maxPowerRPM = 0
        maxTorqueRPM = 0
        'dropped points check
        If Me._initialRPM.Count <= 0 Then
            Exit Sub
        End If
        _torqueList.Clear()
        _powerList.Clear()
        ' Gear detection runs only once; the chosen value is kept for later calls.
        If Me._selectedGear = -1 Then
            Me._selectedGear = workoutSelectedGear()
        End If
        ' Unlike calculateXSpeedSQRD, any value other than 4 falls back to the 3rd-gear ratio
        ' here.
        If Me._selectedGear = 4 Then
            transmissionRatio = Me._currentVDRCarInfo.a4thGearRatio
        Else
            transmissionRatio = Me._currentVDRCarInfo.a3rdGearRatio
        End If


        ' Each step pairs the current sample with the last one used. The first sample seeds
        ' lastTime and lastRPM. A sample whose RPM does not rise only moves lastRPM and keeps
        ' lastTime. A rise with a nonzero time produces one power point and one torque point.
        For i As Integer = Me._startPointer To Me._endPointer

            tempRPMSingle = Me._initialRPM(i)
            tempTimeSingle = 0
            If lastTime = -1 Then
                lastTime = CSng(Me._initialTime(i))
                lastRPM = tempRPMSingle
            Else
                If tempRPMSingle <= lastRPM Then
                    lastRPM = tempRPMSingle
                Else
                    tempTimeSingle = Me._initialTime(i)


                    ' Samples with a time of zero are skipped.
                    If tempRPMSingle = 0 OrElse tempTimeSingle <> 0 Then
                        ' Each point's power is the acceleration term from Horsepower plus drag at
                        ' the road speed that MPH derives for this RPM.
                        tempFinalHP = Horsepower(Me._currentVDRCarInfo.carWeight + Me._VDREnviro.contentsWeight, tempRPMSingle, lastRPM, tempTimeSingle, lastTime, Me._currentVDRCarInfo.tyreDiameter, transmissionRatio, Me._currentVDRCarInfo.FDRatio) + DragHorsepower(MPH(tempRPMSingle, transmissionRatio, Me._currentVDRCarInfo.FDRatio, Me._currentVDRCarInfo.tyreDiameter), Me._currentVDRCarInfo.carCD, Me._currentVDRCarInfo.carArea)

                        ' applyCorrectionFactor is set to False above and never changed, so this
                        ' atmospheric term is not applied here.
                        If applyCorrectionFactor Then
                            workingCorrectBaseHP = (1.18 * ((990 / (Me._VDREnviro.baroPressure * 33.86)) * Math.Sqrt((((0.555555555555556 * (Me._VDREnviro.airTemp - 32.0))) + 273) / (298)))) - 0.18
                            tempFinalHP = tempFinalHP * workingCorrectBaseHP
                        End If

                        ' Torque in lb-ft comes from horsepower through the 5252 relation. It is
                        ' taken before the dyno factor, but both values are scaled by the same
                        ' factor below, so their ratio holds.
                        tempFinalTorque = (tempFinalHP * 5252) / tempRPMSingle

                        tempFinalHP = tempFinalHP * Me._VDREnviro.dynoCorrectionFactor

                        tempFinalTorque = tempFinalTorque * Me._VDREnviro.dynoCorrectionFactor


                        If Me._VDREnviro.isImperial Then
                            _powerList.Add(tempRPMSingle, Math.Abs(tempFinalHP))
                            _torqueList.Add(tempRPMSingle, Math.Abs(tempFinalTorque))

                        Else
                            ' Power is converted to kW at 0.746 kW per hp, and torque to Nm at
                            ' 1.35582 Nm per lb-ft.
                            _powerList.Add(tempRPMSingle, Math.Abs(tempFinalHP * 0.746))
                            _torqueList.Add(tempRPMSingle, Math.Abs(tempFinalTorque * 1.35582))
                        End If
                        ' Only samples that produced a point advance both lastTime and lastRPM.
                        lastTime = tempTimeSingle
                        lastRPM = tempRPMSingle
                    End If

                End If

            End If

        Next
        ' SmoothPoints returns new lists, so _powerList and _torqueList stop referring to the
        ' lists passed in. Callers receive clones through the ByRef arguments.
        _powerList = Me.SmoothPoints(_powerList, Me._VDREnviro.smoothingLoopsFactor)
        _torqueList = Me.SmoothPoints(_torqueList, Me._VDREnviro.smoothingLoopsFactor)
        findMaxYandRPM(_powerList, maxPowerRPM, maxPower)
        findMaxYandRPM(_torqueList, maxTorqueRPM, maxTorque)
        powerList = Me._powerList.Clone
        torqueList = Me._torqueList.Clone
    End Sub
    ''' <summary>
    ''' Scans for the highest Y value, keeping the first one on ties because the comparison is
    ''' strict. Assignments to Integer round: a Y of 150.4 becomes 150 and 150.6 becomes 151. Any
    ''' point that throws is skipped.
    ''' </summary>
    Private Sub findMaxYandRPM(ByRef list As ZedGraph.PointPairList, _
                               ByRef maxRPM As Integer, _
                               ByRef maxCalcField As Integer)
        Dim tempCalcFieldInt As Integer
        maxRPM = 0
        maxCalcField = 0
        For j As Integer = 0 To list.Count - 1
            Try
                tempCalcFieldInt = list(j).Y
                If tempCalcFieldInt > maxCalcField Then
                    maxCalcField = list(j).Y
                    maxRPM = list(j).X
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub
    ''' <summary>
    ''' Runs SmoothingFactor + 1 passes, since the loop goes from 0 to SmoothingFactor. Each pass
    ''' reads only the previous pass's values: the end points average with their one neighbour and
    ''' inner points with both neighbours. Example: Y values 10, 20, 60 become 15, 30, 40.
    ''' </summary>
    Private Function SmoothPoints(ByVal list As ZedGraph.PointPairList, _
                                  ByVal SmoothingFactor As Integer) As ZedGraph.PointPairList

        Dim newList As New ZedGraph.PointPairList
        Dim j As Integer = 0
        For c As Integer = 0 To SmoothingFactor
            For j = 0 To list.Count - 1
                If j = 0 Then

                    newList.Add(list.Item(j).X, (list.Item(j).Y + list.Item(j + 1).Y) / 2)
                ElseIf j = (list.Count - 1) Then
                    newList.Add(list.Item(j).X, (list.Item(j - 1).Y + list.Item(j).Y) / 2)
                Else
                    newList.Add(list.Item(j).X, _
                                (list.Item(j - 1).Y + list.Item(j).Y + list.Item(j + 1).Y) / 3)
                End If
            Next
            list = newList.Clone
            newList = New ZedGraph.PointPairList

        Next

        Return list


    End Function
    'Convert to MPH imperial
    Private Function MPH(ByVal EngineRPM As Double, _
                         ByVal TransmissionRatio As Double, _
                         ByVal FinalDriveRatio As Double, _
                         ByVal TireDiameter As Double) As Double
        ' Gives road speed from RPM. Example: 6000 RPM, tyre 25, ratio 1.0 and FD 3.5 give 150000
        ' / 1176 ≈ 127.6.
        Return ((EngineRPM * TireDiameter) / (1 * TransmissionRatio * FinalDriveRatio * 336))

    End Function
    'Drag horsepower
    Private Function DragHorsepower(ByVal MPH As Double, _
                           ByVal DragCoefficient As Double, _
                           ByVal FrontalAreaFTSQ As Double) As Double
        ' Grows with the cube of speed. Example: Cd 0.3, area 20 and 100 MPH give 0.3 * 20 *
        ' 1000000 / 150000 = 40.
        Return (DragCoefficient * FrontalAreaFTSQ * (Math.Pow(MPH, 3) / 150000))
    End Function
    ''' <summary>
    ''' Power over one sample interval, from the RPM rise per unit time multiplied by the interval's
    ''' average RPM.
    ''' </summary>
    Private Function Horsepower(ByVal TotalWeight As Double, _
                            ByVal CurrentEngineRPM As Double, _
                            ByVal PrevEngineRPM As Double, _
                            ByVal CurrentTime As Double, _
                            ByVal PrevTime As Double, _
                            ByVal TireDiameter As Double, _
                            ByVal TransmissionRatio As Double, _
                            ByVal FinalGearRatio As Double) As Double

        ' Reduces the same way as calculateXSpeedSQRD, to 336 * ratio * FD / tyre, the RPM per
        ' unit of MPH's result. Its square divides the RPM-squared product formed by Acceleration
        ' and AverageRPMover550.
        Dim XSpeedSQrd As Double = 3000 / (3000 * (TireDiameter / 2) / (TransmissionRatio * FinalGearRatio * 168))
        Dim feetSeconds As Double = Math.Pow(1.46666666666667, 2)
        Dim Weightout32 As Double = TotalWeight / 32.17
        Dim XSpeedSQRDSQRD As Double = Math.Pow(XSpeedSQrd, 2)
        ' Gives the RPM gained per unit of the logged time. StartVDR passes the later sample as
        ' the current one, so a rise gives a positive value.
        Dim Acceleration As Double = (CurrentEngineRPM - PrevEngineRPM) / (CurrentTime - PrevTime)
        Dim AverageRPMover550 As Double = (CurrentEngineRPM + PrevEngineRPM) / 2 / 550
        Return feetSeconds * (Weightout32 / XSpeedSQRDSQRD) * Acceleration * AverageRPMover550

    End Function

End Class
