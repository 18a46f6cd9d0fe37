' Converts the stored raw readings of a sensor collection into engineering values and changes from
' a baseline, with one entry point per instrument kind: piezometers, check rods, rebar force and
' convergence gauges. Each entry point sorts sensor positions into settlement, thermistor and
' primary lists, then processes those lists in that order. The order matters because the primary
' channels read the already stored VALUE of their matched parent channel. Results are written back
' in place into Readings(i).READ(sensor index).VALUE and DELTA. The first reading is the baseline
' unless a sensor sets a custom initial value. ProcessedData is cleared on every call and refilled
' only by the check-rod method and, under the strain-gauge yield-point setting, by the rebar
' method.
Imports System.Runtime.InteropServices
Imports DEEPEX2014.MyMath
Imports GeometryLibNet


Namespace DEEPEX2014
Partial Module MOD_TiltMeter


    Partial Public Class SensorCollection




        ''' <summary>
        ''' Rebuilds piezometer values in place. It returns early, leaving ProcessedData empty, when
        ''' there are no readings, no sensors or no piezometer channel. In that last case the
        ''' settlement and thermistor channels are not reprocessed either.
        ''' </summary>
        Public Sub ProcessReadingsPiezoMeters()
            ' Cleared before the guards, so an early exit still leaves no results from a previous
            ' call. This method adds nothing to it.
            Me.ProcessedData.Clear()

            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub

            Dim R As Integer = Me.Readings.Count - 1

            Dim piezoSensor As New List(Of Integer)
            Dim thermistorSensor As New List(Of Integer)
            Dim primarySensor As New List(Of Integer)
            ' CI is never assigned, so it stays 0, and the first reading is the baseline for every
            ' channel in this method.
            Dim CI As Integer
            Dim Si As Integer
            ' Each sensor position lands in at most one list, and sensors of any other type are
            ' left untouched. The stored indices are positions in Sensors and are used as they are
            ' to index each reading's READ.
            For i = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(i).TYPE
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_THERMISTOR
                        thermistorSensor.Add(i)
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_PIEZOMETER
                        piezoSensor.Add(i)
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_SETTLEMENT_SENSOR
                        primarySensor.Add(i)
                    Case Else
                End Select
            Next
            ' Without a piezometer the method stops before any channel is touched, so settlement
            ' and thermistor values from an earlier run remain as they were.
            If piezoSensor.Count = 0 Then Exit Sub

            ' Settlement channels are handled first. The baseline reading gets its VALUE, and
            ' every later reading gets both VALUE and DELTA against the chosen reference.
            For P = 0 To primarySensor.Count - 1
                ' settlement sensors
                ' first reading included datum op factor of safety
                Si = primarySensor(P)
                ' The baseline VALUE is written even when a custom initial value replaces it as
                ' the reference below. The baseline's own DELTA is not set here.
                Me.Readings(CI).READ(Si).VALUE = Me.ProcessSensorRawValue _
                                                (Me.Readings(CI), Si, Me.Sensors(Si))
                Dim Iinit As Double
                ' A custom initial value replaces the first reading as the reference for every
                ' delta of this channel.
                If Me.Sensors(Si).UseCustomInitialValue _
                    Then Iinit = Me.Sensors(Si).CustomInitialValue _
                    Else Iinit = Me.Readings(CI).READ(Si).VALUE

                ' With a single reading this block is skipped, and only the baseline VALUE is set.
                If Me.Readings.Count > CI + 1 Then
                    For i = CI + 1 To Me.Readings.Count - 1
                        Me.Readings(i).READ(Si).VALUE = Me.ProcessSensorRawValue _
                            (Me.Readings(i), Si, Me.Sensors(Si))
                        ' Example: a baseline VALUE of 10.0 and a later VALUE of 10.4 give a DELTA
                        ' of 0.4. With a custom initial value of 9.5, the same reading gives 0.9.
                        Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - Iinit
                    Next
                End If

            Next
            ' Thermistors are converted before the piezometer loop, because that loop reads the
            ' matched parent's stored VALUE rather than recomputing it.
            For T = 0 To thermistorSensor.Count - 1
                Si = thermistorSensor(T)
                ' thermistor reading for initial with custom initial offset
                ' must be calculate first to obtain correct ruductant force value
                Dim tempStoredInitialValue As Double
                ' There are two conversion paths. With UseConversionFactor, the raw entry goes
                ' through RawOrZero and then the sensor's ohm-resistance equation selected by
                ' ConversionTypeEquation. Otherwise the general ProcessSensorRawValue is used. The
                ' same choice is repeated for later readings, so a channel never mixes the two
                ' paths.
                If Me.Sensors(Si).UseConversionFactor Then
                    ' using ohm resistance with user equation
                    Dim ohm As Double = RawOrZero(Me.Readings(CI).READ(Si).RAW)
                    Me.Readings(CI).READ(Si).VALUE = Me.Sensors(Si).ProcessThermistorOhmResistance _
                                                                  (ohm, Me.Sensors(Si).ConversionTypeEquation)
                Else
                    Me.Readings(CI).READ(Si).VALUE = Me.ProcessSensorRawValue _
                           (Me.Readings(CI), Si, Me.Sensors(Si))
                End If

                ' The reference is chosen after the baseline VALUE is written, so without a custom
                ' value it equals the freshly converted first reading.
                If Me.Sensors(Si).UseCustomInitialValue Then
                    tempStoredInitialValue = Me.Sensors(Si).CustomInitialValue
                Else
                    tempStoredInitialValue = Me.Readings(CI).READ(Si).VALUE
                End If

                ' thermistor reading for other than first reading
                ' apply it too, so the program will not process again, when processing piezometer
                ' also apply for conversion factor method
                If Me.Readings.Count > CI + 1 Then
                    ' The branch is chosen once per channel, outside the reading loop, and each
                    ' branch writes VALUE and DELTA for every reading after the first.
                    If Me.Sensors(Si).UseConversionFactor Then
                        ' using ohm resistance with user equation
                        For i = CI + 1 To Me.Readings.Count - 1
                            Dim ohm As Double = RawOrZero(Me.Readings(i).READ(Si).RAW)
                            Me.Readings(i).READ(Si).VALUE = Me.Sensors(Si).ProcessThermistorOhmResistance _
                                    (ohm, Me.Sensors(Si).ConversionTypeEquation)
                            ' Example: a reference of 20.0 and a converted value of 23.5 give a
                            ' DELTA of 3.5.
                            Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - tempStoredInitialValue
                        Next
                    Else
                        ' applying regular way of processing sensor
                        For i = CI + 1 To Me.Readings.Count - 1
                            Me.Readings(i).READ(Si).VALUE = Me.ProcessSensorRawValue _
                            (Me.Readings(i), Si, Me.Sensors(Si))
                            Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - tempStoredInitialValue
                        Next
                    End If
                End If
            Next

            ' Primary piezometer channels. Each one is paired by name with a parent channel. The
            ' parent's stored VALUE at each reading and the parent's initial value are passed,
            ' together with the raw reading, to the sensor's own equation.
            For P = 0 To piezoSensor.Count - 1
                ' piezo sensor reading
                ' determine the main piezo reading matched with main Pz
                Si = piezoSensor(P)
                Dim uncorrectedReading As Double
                uncorrectedReading = Me.ProcessSensorRawValue _
                                                (Me.Readings(CI), Si, Me.Sensors(Si))
                Dim mainPzReading As Double
                Dim mainPzInitialReading As Double
                ' The baseline handed to the equation is the custom initial value when one is set.
                ' Otherwise it is the first reading's RAW converted with CDbl, which throws if RAW
                ' cannot be converted to Double.
                If Me.Sensors(Si).UseCustomInitialValue _
                    Then uncorrectedReading = Me.Sensors(Si).CustomInitialValue _
                    Else uncorrectedReading = CDbl(Me.Readings(CI).READ(Si).RAW)
                ' A negative index means no parent was found. In that case both parent arguments
                ' stay at 0 for every reading.
                Dim mainPz As Integer = SensorChannel.ReturnMatchedParentSensorIndex _
                                           (Me.Sensors(Si).Name, Me.Sensors)
                If Not mainPz < 0 Then
                    ' The parent's initial value follows the same rule as its own deltas: its
                    ' custom initial value when set, otherwise the first reading's stored VALUE.
                    ' The loops above have already written that VALUE if the parent is a
                    ' settlement sensor or a thermistor.
                    If Me.Sensors(mainPz).UseCustomInitialValue _
                        Then mainPzInitialReading = Me.Sensors(mainPz).CustomInitialValue _
                        Else mainPzInitialReading = Me.Readings(CI).READ(mainPz).VALUE
                End If
                ' process raw temperature reading for the rest of the readings
                If Me.Readings.Count > CI + 1 Then
                    ' Only readings after the first are written. The first reading's VALUE and
                    ' DELTA for a piezometer keep whatever they held before the call.
                    For i = CI + 1 To Me.Readings.Count - 1
                        If Not mainPz < 0 Then
                            mainPzReading = Me.Readings(i).READ(mainPz).VALUE
                        End If
                        ' mainPzReading is refreshed from the parent at each reading. When there
                        ' is no parent it stays at its initial 0.
                        Me.Readings(i).READ(Si).VALUE = Me.Sensors(Si).ProcessRawDataBaseOnEquation _
                                                        (Me.Readings(i).READ(Si).RAW, uncorrectedReading, mainPzReading, mainPzInitialReading)
                        ' DELTA is the equation result itself, not a difference, because the
                        ' baseline already enters the equation as an argument.
                        Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE
                    Next
                End If

            Next

        End Sub




        ''' <summary>
        ''' Same flow as the piezometer method, but with location check rods as the primary
        ''' channels. It also adds one combined result to ProcessedData holding the lowest check-rod
        ''' value at each reading.
        ''' </summary>
        Public Sub ProcessReadingsSloughMeters()


            ' Cleared first. When a guard or the missing-check-rod exit is taken, no result is
            ' added.
            Me.ProcessedData.Clear()
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub

            ' R is the last reading index, and it sizes the combined result array below.
            Dim R As Integer = Me.Readings.Count - 1

            Dim piezoSensor As New List(Of Integer)
            Dim thermistorSensor As New List(Of Integer)
            Dim primarySensor As New List(Of Integer)
            ' CI stays 0, so the first reading is the baseline throughout.
            Dim CI As Integer
            Dim Si As Integer
            For i = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(i).TYPE
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_THERMISTOR
                        thermistorSensor.Add(i)
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_LOCATION_CHECKROD
                        piezoSensor.Add(i)
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_SETTLEMENT_SENSOR
                        primarySensor.Add(i)
                    Case Else
                End Select
            Next
            ' Without any check rod, the method exits before the settlement and thermistor
            ' channels are touched and before the combined result is created.
            If piezoSensor.Count = 0 Then Exit Sub

            For P = 0 To primarySensor.Count - 1
                ' settlement sensors
                ' first reading included datum op factor of safety
                Si = primarySensor(P)
                ' Settlement channels get a baseline VALUE. Every later reading then gets VALUE
                ' and DELTA against the baseline or the custom initial value.
                Me.Readings(CI).READ(Si).VALUE = Me.ProcessSensorRawValue _
                                                (Me.Readings(CI), Si, Me.Sensors(Si))
                Dim Iinit As Double
                If Me.Sensors(Si).UseCustomInitialValue _
                    Then Iinit = Me.Sensors(Si).CustomInitialValue _
                    Else Iinit = Me.Readings(CI).READ(Si).VALUE

                If Me.Readings.Count > CI + 1 Then
                    For i = CI + 1 To Me.Readings.Count - 1
                        Me.Readings(i).READ(Si).VALUE = Me.ProcessSensorRawValue _
                            (Me.Readings(i), Si, Me.Sensors(Si))
                        Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - Iinit
                    Next
                End If

            Next
            ' Thermistors are converted before the check rods, whose equation reads the matched
            ' parent's stored VALUE.
            For T = 0 To thermistorSensor.Count - 1
                Si = thermistorSensor(T)
                ' thermistor reading for initial with custom initial offset
                ' must be calculate first to obtain correct ruductant force value
                Dim tempStoredInitialValue As Double
                ' This is the ohm-resistance path through RawOrZero and ConversionTypeEquation.
                ' The else branch uses the general conversion, and the same choice is kept for the
                ' later readings.
                If Me.Sensors(Si).UseConversionFactor Then
                    ' using ohm resistance with user equation
                    Dim ohm As Double = RawOrZero(Me.Readings(CI).READ(Si).RAW)
                    Me.Readings(CI).READ(Si).VALUE = Me.Sensors(Si).ProcessThermistorOhmResistance _
                                                                  (ohm, Me.Sensors(Si).ConversionTypeEquation)
                Else
                    Me.Readings(CI).READ(Si).VALUE = Me.ProcessSensorRawValue _
                           (Me.Readings(CI), Si, Me.Sensors(Si))
                End If

                ' The delta reference is the custom initial value, or else the baseline VALUE just
                ' written.
                If Me.Sensors(Si).UseCustomInitialValue Then
                    tempStoredInitialValue = Me.Sensors(Si).CustomInitialValue
                Else
                    tempStoredInitialValue = Me.Readings(CI).READ(Si).VALUE
                End If

                ' thermistor reading for other than first reading
                ' apply it too, so the program will not process again, when processing piezometer
                ' also apply for conversion factor method
                If Me.Readings.Count > CI + 1 Then
                    If Me.Sensors(Si).UseConversionFactor Then
                        ' using ohm resistance with user equation
                        For i = CI + 1 To Me.Readings.Count - 1
                            Dim ohm As Double = RawOrZero(Me.Readings(i).READ(Si).RAW)
                            Me.Readings(i).READ(Si).VALUE = Me.Sensors(Si).ProcessThermistorOhmResistance _
                                    (ohm, Me.Sensors(Si).ConversionTypeEquation)
                            ' Example: a reference of 18.0 and a later value of 16.5 give a DELTA
                            ' of -1.5.
                            Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - tempStoredInitialValue
                        Next
                    Else
                        ' applying regular way of processing sensor
                        For i = CI + 1 To Me.Readings.Count - 1
                            Me.Readings(i).READ(Si).VALUE = Me.ProcessSensorRawValue _
                            (Me.Readings(i), Si, Me.Sensors(Si))
                            Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - tempStoredInitialValue
                        Next
                    End If
                End If
            Next

            ' One combined result serves all check rods. It is tagged with the check-rod type, and
            ' no MatchingChannel is set on it.
            Dim RF As New SensorProcessedResults()
            RF.TYPE = INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_LOCATION_CHECKROD
            ' ReDim sizes val to R + 1 entries, one per reading, all starting at 0.
            ReDim RF.val(R)
            For P = 0 To piezoSensor.Count - 1
                ' piezo sensor reading
                ' determine the main piezo reading matched with main Pz
                Si = piezoSensor(P)
                Dim uncorrectedReading As Double
                uncorrectedReading = Me.ProcessSensorRawValue _
                                                (Me.Readings(CI), Si, Me.Sensors(Si))
                Dim mainPzReading As Double
                Dim mainPzInitialReading As Double
                ' The equation baseline is the custom initial value, or else the first reading's
                ' RAW through CDbl.
                If Me.Sensors(Si).UseCustomInitialValue _
                    Then uncorrectedReading = Me.Sensors(Si).CustomInitialValue _
                    Else uncorrectedReading = CDbl(Me.Readings(CI).READ(Si).RAW)
                ' A negative index means no parent was found, and both parent arguments then stay
                ' 0.
                Dim mainPz As Integer = SensorChannel.ReturnMatchedParentSensorIndex _
                                           (Me.Sensors(Si).Name, Me.Sensors)
                If Not mainPz < 0 Then
                    ' The parent's initial value is its custom initial value or its stored
                    ' first-reading VALUE.
                    If Me.Sensors(mainPz).UseCustomInitialValue _
                        Then mainPzInitialReading = Me.Sensors(mainPz).CustomInitialValue _
                        Else mainPzInitialReading = Me.Readings(CI).READ(mainPz).VALUE
                End If
                ' process raw temperature reading for the rest of the readings
                If Me.Readings.Count > CI + 1 Then
                    ' Only readings after the first are written for check rods.
                    For i = CI + 1 To Me.Readings.Count - 1
                        If Not mainPz < 0 Then
                            mainPzReading = Me.Readings(i).READ(mainPz).VALUE
                        End If
                        ' The parent's current VALUE, the parent's initial value and this
                        ' channel's baseline all enter the sensor's equation together with the raw
                        ' reading.
                        Me.Readings(i).READ(Si).VALUE = Me.Sensors(Si).ProcessRawDataBaseOnEquation _
                                                        (Me.Readings(i).READ(Si).RAW, uncorrectedReading, mainPzReading, mainPzInitialReading)
                        ' DELTA is set to the equation result directly.
                        Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE
                        ' This keeps a running minimum across check rods at reading i. Because val
                        ' starts at 0, each entry ends as the smaller of 0 and the lowest
                        ' check-rod value. Rods at 1.5 and -2.0 give -2.0, while rods at 1.5 and
                        ' 3.0 give 0. Entry 0 is never written and stays 0.
                        RF.val(i) = Math.Min(RF.val(i), Me.Readings(i).READ(Si).VALUE)
                    Next
                End If
            Next
            ' The result is added even when there is only one reading, in which case every entry
            ' is 0.
            Me.ProcessedData.Add(RF)

        End Sub


        ''' <summary>
        ''' Rebar force variant of the piezometer flow. The first reading is also run through the
        ''' equation, and later deltas are taken against it. Under the strain-gauge yield-point
        ''' setting, one yield-point result per rebar channel is added to ProcessedData.
        ''' </summary>
        Public Sub ProcessReadingsRebarForce()

            Me.ProcessedData.Clear()
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub
            ' R is the last reading index, and it sizes each yield-point result array.
            Dim R As Integer = Me.Readings.Count - 1

            Dim rebarForce As New List(Of Integer)
            Dim thermistorSensor As New List(Of Integer)
            Dim primarySensor As New List(Of Integer)
            ' CI stays 0, so the first reading is the baseline.
            Dim CI As Integer
            Dim Si As Integer
            For i = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(i).TYPE
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_THERMISTOR
                        thermistorSensor.Add(i)
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_REBAR_FORCE
                        rebarForce.Add(i)
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_SETTLEMENT_SENSOR
                        primarySensor.Add(i)
                    Case Else
                End Select
            Next
            ' Without a rebar force channel, nothing is processed and ProcessedData stays empty.
            If rebarForce.Count = 0 Then Exit Sub

            ' Settlement channels get a baseline VALUE, then VALUE and DELTA for later readings
            ' against the baseline or custom initial value.
            For P = 0 To primarySensor.Count - 1
                ' settlement sensors
                ' first reading included datum op factor of safety
                Si = primarySensor(P)
                Me.Readings(CI).READ(Si).VALUE = Me.ProcessSensorRawValue _
                                                (Me.Readings(CI), Si, Me.Sensors(Si))
                Dim Iinit As Double
                If Me.Sensors(Si).UseCustomInitialValue _
                    Then Iinit = Me.Sensors(Si).CustomInitialValue _
                    Else Iinit = Me.Readings(CI).READ(Si).VALUE

                If Me.Readings.Count > CI + 1 Then
                    For i = CI + 1 To Me.Readings.Count - 1
                        Me.Readings(i).READ(Si).VALUE = Me.ProcessSensorRawValue _
                            (Me.Readings(i), Si, Me.Sensors(Si))
                        Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - Iinit
                    Next
                End If

            Next
            ' Thermistors are converted before the rebar channels, so a rebar channel whose parent
            ' is a thermistor finds its stored VALUE ready.
            For T = 0 To thermistorSensor.Count - 1
                Si = thermistorSensor(T)
                ' thermistor reading for initial with custom initial offset
                ' must be calculate first to obtain correct ruductant force value
                Dim tempStoredInitialValue As Double
                If Me.Sensors(Si).UseConversionFactor Then
                    ' using ohm resistance with user equation
                    Dim ohm As Double = RawOrZero(Me.Readings(CI).READ(Si).RAW)
                    Me.Readings(CI).READ(Si).VALUE = Me.Sensors(Si).ProcessThermistorOhmResistance _
                                                                  (ohm, Me.Sensors(Si).ConversionTypeEquation)
                Else
                    Me.Readings(CI).READ(Si).VALUE = Me.ProcessSensorRawValue _
                           (Me.Readings(CI), Si, Me.Sensors(Si))
                End If

                ' The delta reference is the custom initial value, or else the converted first
                ' reading.
                If Me.Sensors(Si).UseCustomInitialValue Then
                    tempStoredInitialValue = Me.Sensors(Si).CustomInitialValue
                Else
                    tempStoredInitialValue = Me.Readings(CI).READ(Si).VALUE
                End If

                ' thermistor reading for other than first reading
                ' apply it too, so the program will not process again, when processing piezometer
                ' also apply for conversion factor method
                If Me.Readings.Count > CI + 1 Then
                    If Me.Sensors(Si).UseConversionFactor Then
                        ' using ohm resistance with user equation
                        For i = CI + 1 To Me.Readings.Count - 1
                            Dim ohm As Double = RawOrZero(Me.Readings(i).READ(Si).RAW)
                            Me.Readings(i).READ(Si).VALUE = Me.Sensors(Si).ProcessThermistorOhmResistance _
                                    (ohm, Me.Sensors(Si).ConversionTypeEquation)
                            Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - tempStoredInitialValue
                        Next
                    Else
                        ' applying regular way of processing sensor
                        For i = CI + 1 To Me.Readings.Count - 1
                            Me.Readings(i).READ(Si).VALUE = Me.ProcessSensorRawValue _
                            (Me.Readings(i), Si, Me.Sensors(Si))
                            Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - tempStoredInitialValue
                        Next
                    End If
                End If
            Next

            ' Each rebar channel is paired by name with a parent, whose stored VALUE feeds the
            ' equation as tempReading.
            For P = 0 To rebarForce.Count - 1
                ' rebar force
                Si = rebarForce(P)
                Dim uncorrectedReading As Double
                uncorrectedReading = Me.ProcessSensorRawValue _
                                                (Me.Readings(CI), Si, Me.Sensors(Si))

                Dim tempReading As Double
                Dim tempInitialReading As Double
                ' The equation baseline is the custom initial value when set, otherwise the first
                ' reading's RAW through CDbl.
                If Me.Sensors(Si).UseCustomInitialValue _
                    Then uncorrectedReading = Me.Sensors(Si).CustomInitialValue _
                    Else uncorrectedReading = CDbl(Me.Readings(CI).READ(Si).RAW)

                ' With a negative index, tempInitialReading and tempReading both remain 0.
                Dim mainPz As Integer = SensorChannel.ReturnMatchedParentSensorIndex _
                                           (Me.Sensors(Si).Name, Me.Sensors)
                If Not mainPz < 0 Then
                    ' The parent's initial value is its custom initial value, or its stored
                    ' first-reading VALUE.
                    If Me.Sensors(mainPz).UseCustomInitialValue _
                        Then tempInitialReading = Me.Sensors(mainPz).CustomInitialValue _
                        Else tempInitialReading = Me.Readings(CI).READ(mainPz).VALUE
                End If
                ' Index 0 is the same reading as CI here. At this point tempReading has not been
                ' assigned, so it is 0 when the first reading is processed.
                Me.Readings(0).READ(Si).VALUE = Me.Sensors(Si).ProcessRawDataBaseOnEquation _
                                                     (Me.Readings(0).READ(Si).RAW, uncorrectedReading, tempReading, tempInitialReading)


                If Me.Readings.Count > CI + 1 Then
                    For i = CI + 1 To Me.Readings.Count - 1
                        If Not mainPz < 0 Then
                            ' tempReading is refreshed from the parent at each later reading.
                            ' Without a parent it stays 0.
                            tempReading = Me.Readings(i).READ(mainPz).VALUE
                        End If
                        Me.Readings(i).READ(Si).VALUE = Me.Sensors(Si).ProcessRawDataBaseOnEquation _
                                                            (Me.Readings(i).READ(Si).RAW, uncorrectedReading, tempReading, tempInitialReading)
                        ' Deltas are taken against the first reading's processed VALUE, not
                        ' against the custom initial value. Example: a first VALUE of 120.0 and a
                        ' later VALUE of 135.5 give a DELTA of 15.5.
                        Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - Me.Readings(0).READ(Si).VALUE
                    Next
                End If
                ' YieldPointInstrumentType is a collection-level setting, and only the
                ' strain-gauge setting produces results here.
                If YieldPointInstrumentType = INI_YIELD_POINT_INSTRUMENT_TYPE.INI_YIELD_POINT_INSTRUMENT_TYPE_STRAIN_GAUGE Then
                    ' One result is created per rebar channel. It is tagged as strain gauge, and
                    ' MatchingChannel points back to the sensor index Si.
                    Dim RFprocessed As New SensorProcessedResults()
                    RFprocessed.TYPE = INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_STRAIN_GAUGE
                    RFprocessed.MatchingChannel = Si
                    ReDim RFprocessed.val(R)
                    ' The loop covers every reading, including the first, so every VALUE for this
                    ' channel has to be written first. The steps above do that.
                    For i = 0 To R
                        ' ForceRebarYieldPoint is applied to each stored VALUE, so the result
                        ' array lines up reading by reading with Readings.
                        RFprocessed.val(i) = Me.ForceRebarYieldPoint(Me.Readings(i).READ(Si).VALUE)
                    Next
                    Me.ProcessedData.Add(RFprocessed)
                End If
            Next


        End Sub


        ''' <summary>
        ''' Convergence gauge variant of the piezometer flow. It runs the same settlement and
        ''' thermistor steps, uses convergence strain gauges as the primary channels, and produces
        ''' no ProcessedData output.
        ''' </summary>
        Public Sub ProcessReadingsConvergenceDisplacementMeters()

            ' Cleared first and never refilled by this method, so ProcessedData is always empty
            ' afterwards.
            Me.ProcessedData.Clear()
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub

            Dim R As Integer = Me.Readings.Count - 1

            Dim convergenceSensor As New List(Of Integer)
            Dim thermistorSensor As New List(Of Integer)
            Dim primarySensor As New List(Of Integer)
            ' CI stays 0, so the first reading is the baseline.
            Dim CI As Integer
            Dim Si As Integer
            For i = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(i).TYPE
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_THERMISTOR
                        thermistorSensor.Add(i)
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_CONVERGENCE_STRAIN_GAUGE
                        convergenceSensor.Add(i)
                    Case INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_SETTLEMENT_SENSOR
                        primarySensor.Add(i)
                    Case Else
                End Select
            Next
            ' Without a convergence gauge, the method exits before the settlement and thermistor
            ' channels are processed.
            If convergenceSensor.Count = 0 Then Exit Sub

            ' Settlement channels get a baseline VALUE, then VALUE and DELTA for later readings
            ' against the baseline or custom initial value.
            For P = 0 To primarySensor.Count - 1
                ' settlement sensors
                ' first reading included datum op factor of safety
                Si = primarySensor(P)
                Me.Readings(CI).READ(Si).VALUE = Me.ProcessSensorRawValue _
                                                (Me.Readings(CI), Si, Me.Sensors(Si))
                Dim Iinit As Double
                If Me.Sensors(Si).UseCustomInitialValue _
                    Then Iinit = Me.Sensors(Si).CustomInitialValue _
                    Else Iinit = Me.Readings(CI).READ(Si).VALUE

                If Me.Readings.Count > CI + 1 Then
                    For i = CI + 1 To Me.Readings.Count - 1
                        Me.Readings(i).READ(Si).VALUE = Me.ProcessSensorRawValue _
                            (Me.Readings(i), Si, Me.Sensors(Si))
                        Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - Iinit
                    Next
                End If

            Next
            ' Thermistors come before the convergence gauges, whose equation reads the parent's
            ' stored VALUE.
            For T = 0 To thermistorSensor.Count - 1
                Si = thermistorSensor(T)
                ' thermistor reading for initial with custom initial offset
                ' must be calculate first to obtain correct ruductant force value
                Dim tempStoredInitialValue As Double
                ' The channel is converted either through RawOrZero and its ohm-resistance
                ' equation, or through the general conversion. The same path is used for all of
                ' its readings.
                If Me.Sensors(Si).UseConversionFactor Then
                    ' using ohm resistance with user equation
                    Dim ohm As Double = RawOrZero(Me.Readings(CI).READ(Si).RAW)
                    Me.Readings(CI).READ(Si).VALUE = Me.Sensors(Si).ProcessThermistorOhmResistance _
                                                                  (ohm, Me.Sensors(Si).ConversionTypeEquation)
                Else
                    Me.Readings(CI).READ(Si).VALUE = Me.ProcessSensorRawValue _
                           (Me.Readings(CI), Si, Me.Sensors(Si))
                End If

                If Me.Sensors(Si).UseCustomInitialValue Then
                    tempStoredInitialValue = Me.Sensors(Si).CustomInitialValue
                Else
                    tempStoredInitialValue = Me.Readings(CI).READ(Si).VALUE
                End If

                ' thermistor reading for other than first reading
                ' apply it too, so the program will not process again, when processing piezometer
                ' also apply for conversion factor method
                If Me.Readings.Count > CI + 1 Then
                    If Me.Sensors(Si).UseConversionFactor Then
                        ' using ohm resistance with user equation
                        For i = CI + 1 To Me.Readings.Count - 1
                            Dim ohm As Double = RawOrZero(Me.Readings(i).READ(Si).RAW)
                            Me.Readings(i).READ(Si).VALUE = Me.Sensors(Si).ProcessThermistorOhmResistance _
                                    (ohm, Me.Sensors(Si).ConversionTypeEquation)
                            Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - tempStoredInitialValue
                        Next
                    Else
                        ' applying regular way of processing sensor
                        For i = CI + 1 To Me.Readings.Count - 1
                            Me.Readings(i).READ(Si).VALUE = Me.ProcessSensorRawValue _
                            (Me.Readings(i), Si, Me.Sensors(Si))
                            Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE - tempStoredInitialValue
                        Next
                    End If
                End If
            Next


            ' Each convergence gauge is paired by name with a parent channel, and the parent's
            ' stored VALUE at each reading is passed to the equation.
            For P = 0 To convergenceSensor.Count - 1
                ' convergence sensor reading
                ' determine the main convergence reading matched with main Pz
                Si = convergenceSensor(P)
                Dim uncorrectedReading As Double
                uncorrectedReading = Me.ProcessSensorRawValue _
                                                (Me.Readings(CI), Si, Me.Sensors(Si))
                Dim tempReading As Double
                Dim tempInitialReading As Double
                ' The equation baseline is the custom initial value when set, otherwise the first
                ' reading's RAW through CDbl.
                If Me.Sensors(Si).UseCustomInitialValue _
                    Then uncorrectedReading = Me.Sensors(Si).CustomInitialValue _
                    Else uncorrectedReading = CDbl(Me.Readings(CI).READ(Si).RAW)
                ' A negative index means no parent, so both parent arguments stay 0 for every
                ' reading.
                Dim mainPz As Integer = SensorChannel.ReturnMatchedParentSensorIndex _
                                           (Me.Sensors(Si).Name, Me.Sensors)
                If Not mainPz < 0 Then
                    ' The parent's initial value is its custom initial value or its stored
                    ' first-reading VALUE.
                    If Me.Sensors(mainPz).UseCustomInitialValue _
                        Then tempInitialReading = Me.Sensors(mainPz).CustomInitialValue _
                        Else tempInitialReading = Me.Readings(CI).READ(mainPz).VALUE
                End If
                ' process raw temperature reading for the rest of the readings
                If Me.Readings.Count > CI + 1 Then
                    ' Only readings after the first are written. The first reading's VALUE for a
                    ' convergence gauge keeps whatever it held before the call.
                    For i = CI + 1 To Me.Readings.Count - 1
                        If Not mainPz < 0 Then
                            tempReading = Me.Readings(i).READ(mainPz).VALUE
                        End If
                        Me.Readings(i).READ(Si).VALUE = Me.Sensors(Si).ProcessRawDataBaseOnEquation _
                                                        (Me.Readings(i).READ(Si).RAW, uncorrectedReading, tempReading, tempInitialReading)
                        ' As with piezometers, DELTA is the equation result itself, because the
                        ' baseline already enters the equation.
                        Me.Readings(i).READ(Si).DELTA = Me.Readings(i).READ(Si).VALUE
                    Next
                End If

            Next

        End Sub


    End Class
End Module
End Namespace
