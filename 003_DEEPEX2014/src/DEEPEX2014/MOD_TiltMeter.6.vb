' Turns the raw values in each reading of a sensor collection into processed values and deltas,
' with one routine per instrument layout. Each processing routine clears ProcessedData, sorts
' sensor indexes into groups by TYPE, then handles the groups in a fixed order so that channels
' acting as parents already hold VALUE when the equation-driven channels read them. Reading 0 is
' the baseline unless a sensor supplies a custom initial value. The tiltmeter routine also
' converts axis readings to angles, can reorder channels in both Sensors and every reading, and
' adds XY magnitude and direction results to ProcessedData. A shared helper folds sensor max and
' min limits across several collections.
Namespace DEEPEX2014
Partial Module MOD_TiltMeter
    Public Partial Class SensorCollection

        ''' <summary>
        ''' Processes stress and strain meter collections. Sensors of deflection_mV, thermo_Const
        ''' and the three stress or strain types go into separate index lists, and any other type is
        ''' ignored. ProcessedData is cleared and nothing is added to it, so the results live only
        ''' in each reading's VALUE and DELTA fields.
        ''' </summary>
        Public Sub ProcessReadings3DstressMeters()
            'greater than zero, need to have data and more one sensor. these readings are invalid. 
            ProcessedData.Clear()
            ' With Nothing or empty Readings, or no sensors, the routine returns having changed
            ' nothing except the cleared ProcessedData.
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub

            Dim LastIndex As Integer = Me.Readings.Count - 1
            Dim ListOfIndexPressureSensors As New List(Of Integer)
            Dim ListOfIndexSolarSensors As New List(Of Integer)
            Dim ListOfIndexTemp As New List(Of Integer)

            ' Each sensor index lands in at most one list according to its TYPE. Types not named
            ' in the Select are left unprocessed by this routine.
            For I As Integer = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(I).TYPE
                    Case Tilt_Meter_Type.deflection_mV
                        ListOfIndexSolarSensors.Add(I)
                    Case Tilt_Meter_Type.Stressmeter_MultiVibrChord, Tilt_Meter_Type.Stressmeter_SingleVibrChord, Tilt_Meter_Type.Strainmeter_3axisMicroStrain
                        ListOfIndexPressureSensors.Add(I)
                    Case Tilt_Meter_Type.thermo_Const
                        ListOfIndexTemp.Add(I)
                End Select
            Next

            ' FirstIndex keeps the Integer default of 0, so reading 0 is the baseline for every
            ' group below. The check that follows stops the routine when no stress or strain
            ' sensor exists, so the temperature and deflection groups are skipped as well.
            Dim FirstIndex As Integer
            'process  values
            If ListOfIndexPressureSensors.Count = 0 Then Exit Sub
            Dim CurrentIndex As Integer
            Dim LocalInitValue As Double
            ' Constant-temperature channels run first. Reading 0 gets VALUE only, and each later
            ' reading gets VALUE from ProcessSensorRawValue and DELTA as VALUE minus the baseline.
            ' Example: a baseline VALUE of 20.0 and a later VALUE of 22.5 give DELTA 2.5; with
            ' UseCustomInitialValue set and CustomInitialValue 21 the same reading gives 1.5.
            For ListPosition As Integer = 0 To ListOfIndexTemp.Count - 1
                CurrentIndex = ListOfIndexTemp(ListPosition)
                ' Reading 0 is processed before the baseline is chosen because the non-custom
                ' baseline is read back from its VALUE.
                Readings(FirstIndex).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(FirstIndex), CurrentIndex, Me.Sensors(CurrentIndex))
                If Me.Sensors(CurrentIndex).UseCustomInitialValue Then
                    LocalInitValue = Me.Sensors(CurrentIndex).CustomInitialValue
                Else
                    LocalInitValue = Me.Readings(FirstIndex).READ(CurrentIndex).VALUE
                End If
                Dim I As Integer
                ' With only reading 0 present there is no later reading to give a delta, so the
                ' loop is skipped.
                If Me.Readings.Count > FirstIndex + 1 Then
                    For I = FirstIndex + 1 To Me.Readings.Count - 1

                        Readings(I).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(I), CurrentIndex, Me.Sensors(CurrentIndex))
                        Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE - LocalInitValue


                    Next
                End If

            Next

            ' Deflection channels run second. Each channel picks one conversion path by
            ' UseConversionFactor and applies it to reading 0 and to every later reading, so the
            ' baseline and the later values share the same units.
            For ListPosition As Integer = 0 To ListOfIndexSolarSensors.Count - 1
                CurrentIndex = ListOfIndexSolarSensors(ListPosition)
                ' With the factor on, RAW goes straight to ProcessThermistorOhmResistance together
                ' with the sensor's ConversionTypeEquation; otherwise ProcessSensorRawValue
                ' converts the reading.
                If Me.Sensors(CurrentIndex).UseConversionFactor Then
                    'if using conversion factorr, then process readings using factor function
                    Dim rawResistanceValue As Double = Me.Readings(FirstIndex).READ(CurrentIndex).RAW
                    Me.Readings(FirstIndex).READ(CurrentIndex).VALUE = Me.Sensors(CurrentIndex).ProcessThermistorOhmResistance(rawResistanceValue, Me.Sensors(CurrentIndex).ConversionTypeEquation)
                Else
                    Readings(FirstIndex).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(FirstIndex), CurrentIndex, Me.Sensors(CurrentIndex))
                End If
                ' Same baseline rule as the temperature group: CustomInitialValue when requested,
                ' else reading 0's converted VALUE.
                If Me.Sensors(CurrentIndex).UseCustomInitialValue Then
                    LocalInitValue = Me.Sensors(CurrentIndex).CustomInitialValue
                Else
                    LocalInitValue = Me.Readings(FirstIndex).READ(CurrentIndex).VALUE
                End If
                Dim I As Integer
                If Me.Readings.Count > FirstIndex + 1 Then
                    ' The flag is tested once per channel outside the loop, so every later reading
                    ' follows the same path that produced the baseline.
                    If Me.Sensors(CurrentIndex).UseConversionFactor Then
                        For I = FirstIndex + 1 To Me.Readings.Count - 1
                            Dim rawResistanceValue As Double = Me.Readings(I).READ(CurrentIndex).RAW
                            Me.Readings(I).READ(CurrentIndex).VALUE = Me.Sensors(CurrentIndex).ProcessThermistorOhmResistance(rawResistanceValue, Me.Sensors(CurrentIndex).ConversionTypeEquation)
                            Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE - LocalInitValue
                        Next
                    Else
                        For I = FirstIndex + 1 To Me.Readings.Count - 1

                            Readings(I).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(I), CurrentIndex, Me.Sensors(CurrentIndex))
                            Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE - LocalInitValue
                        Next
                    End If

                End If

            Next

            ' Stress and strain channels run last because their equation reads the matched
            ' parent's VALUE, which the two groups above have already written when the parent is
            ' one of their channels.
            Dim LocalInitX As Double
            Dim LocalY As Double
            Dim ParentInitValue As Double
            For ListPosition As Integer = 0 To ListOfIndexPressureSensors.Count - 1
                CurrentIndex = ListOfIndexPressureSensors(ListPosition)
                LocalInitX = Me.ProcessSensorRawValue(Me.Readings(FirstIndex), CurrentIndex, Me.Sensors(CurrentIndex))
                ' The baseline passed to the equation is raw: CustomInitialValue when set, else
                ' reading 0's RAW, not a processed VALUE.
                If Me.Sensors(CurrentIndex).UseCustomInitialValue Then
                    LocalInitX = Me.Sensors(CurrentIndex).CustomInitialValue
                Else
                    LocalInitX = Me.Readings(FirstIndex).READ(CurrentIndex).RAW
                End If
                ' The parent is looked up by this sensor's Name. A negative index is treated as no
                ' parent, and the parent lookups below are then skipped.
                Dim matchedParent As Integer = SensorChannel.ReturnMatchedParentSensorIndex(Me.Sensors(CurrentIndex).Name, Me.Sensors)
                'get parent local initial value
                If matchedParent >= 0 Then
                    ' The parent baseline is its CustomInitialValue when set, else its reading-0
                    ' VALUE, so it is in processed units, unlike LocalInitX.
                    If Me.Sensors(matchedParent).UseCustomInitialValue Then
                        ParentInitValue = Me.Sensors(matchedParent).CustomInitialValue
                    Else
                        ParentInitValue = Me.Readings(FirstIndex).READ(matchedParent).VALUE
                    End If
                End If
                If Me.Readings.Count > FirstIndex + 1 Then
                    ' For each later reading the equation receives this channel's RAW, its raw
                    ' baseline, the parent's VALUE in that same reading and the parent's baseline.
                    For I As Integer = FirstIndex + 1 To Me.Readings.Count - 1
                        If matchedParent >= 0 Then LocalY = Me.Readings(I).READ(matchedParent).VALUE
                        Me.Readings(I).READ(CurrentIndex).VALUE = Me.Sensors(CurrentIndex).ProcessRawDataBaseOnEquation(Me.Readings(I).READ(CurrentIndex).RAW, LocalInitX, LocalY, ParentInitValue)
                        ' DELTA is the equation output itself with no subtraction, since both
                        ' baselines were already passed into the equation.
                        Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE
                    Next

                End If

            Next
        End Sub
        ''' <summary>
        ''' Same three-group layout and order as the stress routine, but thermometer_C sensors take
        ''' the equation-driven group, so each thermometer is computed from its raw value, its raw
        ''' baseline and a matched parent's values. Nothing is processed when no thermometer_C
        ''' sensor exists, and ProcessedData is left empty.
        ''' </summary>
        Public Sub ProcessReadingsThermalString()
            'greater than zero, need to have data and more one sensor. these readings are invalid. 
            ProcessedData.Clear()
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub
            Dim LastIndex As Integer = Me.Readings.Count - 1
            Dim ListOfIndexPressureSensors As New List(Of Integer)
            Dim ListOfIndexSolarSensors As New List(Of Integer)
            Dim ListOfIndexTemp As New List(Of Integer)

            ' deflection_mV goes to the conversion group, thermometer_C to the equation group and
            ' thermo_Const to the constant group; other types are skipped.
            For I As Integer = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(I).TYPE
                    Case Tilt_Meter_Type.deflection_mV
                        ListOfIndexSolarSensors.Add(I)
                    Case Tilt_Meter_Type.thermometer_C
                        ListOfIndexPressureSensors.Add(I)
                    Case Tilt_Meter_Type.thermo_Const
                        ListOfIndexTemp.Add(I)
                End Select
            Next

            ' FirstIndex stays 0, so reading 0 is the baseline; the following check exits before
            ' any group runs if there are no thermometers.
            Dim FirstIndex As Integer
            'process  values
            If ListOfIndexPressureSensors.Count = 0 Then Exit Sub
            Dim CurrentIndex As Integer
            Dim LocalInitValue As Double
            ' Constant channels: reading 0 is converted first, then each later reading gets VALUE
            ' and DELTA against the baseline.
            For ListPosition As Integer = 0 To ListOfIndexTemp.Count - 1
                CurrentIndex = ListOfIndexTemp(ListPosition)
                Readings(FirstIndex).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(FirstIndex), CurrentIndex, Me.Sensors(CurrentIndex))
                If Me.Sensors(CurrentIndex).UseCustomInitialValue Then
                    LocalInitValue = Me.Sensors(CurrentIndex).CustomInitialValue
                Else
                    LocalInitValue = Me.Readings(FirstIndex).READ(CurrentIndex).VALUE
                End If
                Dim I As Integer
                If Me.Readings.Count > FirstIndex + 1 Then
                    For I = FirstIndex + 1 To Me.Readings.Count - 1

                        Readings(I).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(I), CurrentIndex, Me.Sensors(CurrentIndex))
                        Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE - LocalInitValue


                    Next
                End If

            Next

            ' Deflection channels use the thermistor conversion or ProcessSensorRawValue by
            ' UseConversionFactor, applied consistently to reading 0 and later readings.
            For ListPosition As Integer = 0 To ListOfIndexSolarSensors.Count - 1
                CurrentIndex = ListOfIndexSolarSensors(ListPosition)
                If Me.Sensors(CurrentIndex).UseConversionFactor Then
                    'if using conversion factorr, then process readings using factor function
                    Dim rawResistanceValue As Double = Me.Readings(FirstIndex).READ(CurrentIndex).RAW
                    Me.Readings(FirstIndex).READ(CurrentIndex).VALUE = Me.Sensors(CurrentIndex).ProcessThermistorOhmResistance(rawResistanceValue, Me.Sensors(CurrentIndex).ConversionTypeEquation)
                Else
                    Readings(FirstIndex).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(FirstIndex), CurrentIndex, Me.Sensors(CurrentIndex))
                End If
                If Me.Sensors(CurrentIndex).UseCustomInitialValue Then
                    LocalInitValue = Me.Sensors(CurrentIndex).CustomInitialValue
                Else
                    LocalInitValue = Me.Readings(FirstIndex).READ(CurrentIndex).VALUE
                End If
                Dim I As Integer
                ' A collection with a single reading gets only its reading-0 VALUE here.
                If Me.Readings.Count > FirstIndex + 1 Then
                    If Me.Sensors(CurrentIndex).UseConversionFactor Then
                        For I = FirstIndex + 1 To Me.Readings.Count - 1
                            Dim rawResistanceValue As Double = Me.Readings(I).READ(CurrentIndex).RAW
                            Me.Readings(I).READ(CurrentIndex).VALUE = Me.Sensors(CurrentIndex).ProcessThermistorOhmResistance(rawResistanceValue, Me.Sensors(CurrentIndex).ConversionTypeEquation)
                            Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE - LocalInitValue
                        Next
                    Else
                        For I = FirstIndex + 1 To Me.Readings.Count - 1

                            Readings(I).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(I), CurrentIndex, Me.Sensors(CurrentIndex))
                            Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE - LocalInitValue
                        Next
                    End If

                End If

            Next

            Dim LocalInitX As Double
            Dim LocalY As Double
            Dim ParentInitValue As Double
            ' Thermometers run last so that a parent in the earlier groups already has VALUE for
            ' every reading.
            For ListPosition As Integer = 0 To ListOfIndexPressureSensors.Count - 1
                CurrentIndex = ListOfIndexPressureSensors(ListPosition)
                LocalInitX = Me.ProcessSensorRawValue(Me.Readings(FirstIndex), CurrentIndex, Me.Sensors(CurrentIndex))
                If Me.Sensors(CurrentIndex).UseCustomInitialValue Then
                    LocalInitX = Me.Sensors(CurrentIndex).CustomInitialValue
                Else
                    ' Raw baseline for the equation: CustomInitialValue when set, otherwise
                    ' reading 0's RAW.
                    LocalInitX = Me.Readings(FirstIndex).READ(CurrentIndex).RAW
                End If
                ' A negative result means no parent was matched by Name.
                Dim matchedParent As Integer = SensorChannel.ReturnMatchedParentSensorIndex(Me.Sensors(CurrentIndex).Name, Me.Sensors)
                'get parent local initial value
                If matchedParent >= 0 Then
                    If Me.Sensors(matchedParent).UseCustomInitialValue Then
                        ParentInitValue = Me.Sensors(matchedParent).CustomInitialValue
                    Else
                        ParentInitValue = Me.Readings(FirstIndex).READ(matchedParent).VALUE
                    End If
                End If
                If Me.Readings.Count > FirstIndex + 1 Then
                    For I As Integer = FirstIndex + 1 To Me.Readings.Count - 1
                        If matchedParent >= 0 Then LocalY = Me.Readings(I).READ(matchedParent).VALUE
                        Me.Readings(I).READ(CurrentIndex).VALUE = Me.Sensors(CurrentIndex).ProcessRawDataBaseOnEquation(Me.Readings(I).READ(CurrentIndex).RAW, LocalInitX, LocalY, ParentInitValue)
                        ' As in the stress routine, DELTA is the equation result, not a
                        ' difference.
                        Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE
                    Next

                End If

            Next
        End Sub
        ''' <summary>
        ''' Returns the position in ProcessedData of the first result whose MatchingChannel equals
        ''' the given channel index, scanning from the start. It returns -1 when ProcessedData is
        ''' Nothing, empty or holds no match; the ByRef argument is only read.
        ''' </summary>
        Public Function ReturnProcessedResultChannelIndex(ByRef ChannelIndexToMatch As Integer) As Integer
            Dim I As Integer

            If Me.ProcessedData Is Nothing Then Return -1
            If Me.ProcessedData.Count = 0 Then Return -1


            For I = 0 To Me.ProcessedData.Count - 1
                If Me.ProcessedData(I).MatchingChannel = ChannelIndexToMatch Then Return I
            Next

            Return -1

        End Function
        ''' <summary>
        ''' Sets each index to the last channel of its type; a type with no channel leaves its index
        ''' as it was.
        ''' </summary>
        Private Sub FindTiltMeterChannelIndexes(ByRef iTemperature As Integer, ByRef iX As Integer, ByRef iY As Integer, ByRef iZ As Integer, ByRef iAngleDeg As Integer)
            For I As Integer = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(I).TYPE
                    Case Tilt_Meter_Type.thermometer_C
                        iTemperature = I
                    Case Tilt_Meter_Type.deflection_X_mV
                        iX = I
                    Case Tilt_Meter_Type.deflection_Y_mV
                        iY = I
                    Case Tilt_Meter_Type.deflection_Z_mV
                        iZ = I
                    Case Tilt_Meter_Type.VWtilt
                        iAngleDeg = I
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Converts tiltmeter X/Y/Z channels to angles and computes deltas from the first reading.
        ''' It adds two results, XY tilt magnitude and tilt direction. It needs an X and a Y
        ''' deflection channel and the VWtilt channel that gives each reading's mode.
        ''' </summary>
        Public Sub ProcessReadingsTiltMeterYieldPoint()
            'process data per reading and channel
            Me.ProcessedData.Clear()
            'greater than zero, need to have data and more one sensor. these readings are invalid. 
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub
            'add list of processed data
            Dim lastIndex = Me.Readings.Count - 1
            ' Both result arrays get one slot per reading; slot 0 and any slot the loop below does
            ' not fill keep the default 0.
            Dim DeflectionXYSensorResults As New SensorProcessedResults With {.TYPE = Processed_Sensor_Result_Type.magnitude_deflection_XY}
            ReDim DeflectionXYSensorResults.val(lastIndex)
            Dim AngleDeviation As New SensorProcessedResults With {.TYPE = Processed_Sensor_Result_Type.angle_deflection_deg}
            ReDim AngleDeviation.val(lastIndex)
            ' -1 marks an axis as not found, because FindTiltMeterChannelIndexes leaves an index
            ' untouched when no channel has that type.
            Dim IndexX_Deflection As Integer = -1
            Dim IndexY_Deflection As Integer = -1
            Dim IndexZ_Deflection As Integer = -1
            Dim IndexTEMPERATURE As Integer = -1
            Dim IndexAngleDeg As Integer = -1

            'if X axis and y axis deflection is not available, exit
            Dim I As Integer
            FindTiltMeterChannelIndexes(IndexTEMPERATURE, IndexX_Deflection, IndexY_Deflection, IndexZ_Deflection, IndexAngleDeg)
            ' Z is not checked here; the blocks below skip Z when it is absent.
            If IndexX_Deflection < 0 Or IndexY_Deflection < 0 Or IndexAngleDeg < 0 Then Exit Sub
            Dim TMP_TYPE As Integer
            Dim TMP_Z_ANGLE As Double
            Dim TMP_X_ANGLE As Double
            Dim TMP_Y_ANGLE As Double
            Dim _offset As Integer

            Dim localRawAngle As Double
            Dim channelsReordered As Boolean = False
            'get offset

            _offset = 0
            I = _offset
            For I = 0 To Me.Readings.Count - 1
                ' Each reading's mode comes from the VWtilt channel processed by
                ' ProcessSensorRawValue. Assigning it to an Integer rounds it to a whole number,
                ' and any mode other than 0, 1 or 2 leaves that reading's axis VALUEs unchanged.
                TMP_TYPE = Me.ProcessSensorRawValue(Me.Readings(I), IndexAngleDeg, Me.Sensors(IndexAngleDeg))
                Select Case TMP_TYPE
                    Case 0
                        If (IndexX_Deflection) >= 0 Then

                            ' Mode 0 scales RAW by 1/256000 and takes the arcsine: RAW 128000
                            ' gives 0.5, and Asin gives π/6 radians, which is passed to DEG. RAW
                            ' beyond ±256000 gives a ratio outside [-1, 1], and Math.Asin then
                            ' returns NaN.
                            TMP_X_ANGLE = Readings(I).READ(IndexX_Deflection).RAW
                            TMP_X_ANGLE = TMP_X_ANGLE / 256000.0
                            Readings(I).READ(IndexX_Deflection).VALUE = DEG(Math.Asin(TMP_X_ANGLE))

                        End If
                        If (IndexY_Deflection) >= 0 Then
                            TMP_Y_ANGLE = Readings(I).READ(IndexY_Deflection).RAW
                            TMP_Y_ANGLE = TMP_Y_ANGLE / 256000.0
                            Readings(I).READ(IndexY_Deflection).VALUE = DEG(Math.Asin(TMP_Y_ANGLE))
                        End If
                        If IndexZ_Deflection >= 0 Then
                            TMP_Z_ANGLE = Readings(I).READ(IndexZ_Deflection).RAW
                            TMP_Z_ANGLE = TMP_Z_ANGLE / 256000.0
                            Readings(I).READ(IndexZ_Deflection).VALUE = DEG(Math.Asin(TMP_Z_ANGLE))
                        End If
                    Case 1
                        ' Runs at most once, because it sets channelsReordered. After that,
                        ' later readings in mode 1 skip the reordering.
                        If IndexX_Deflection <> 1 AndAlso Not channelsReordered Then
                            ' The reordering copies Sensors(3) to the front as channel 0, removes
                            ' the original (now at index 4 after the insert) and renumbers every
                            ' ChannelNumber to its list position. It needs at least four sensors
                            ' and a column 3 in every reading.
                            Dim ChannelA As SensorChannel = New SensorChannel()
                            ChannelA = Sensors(3).Clone
                            ChannelA.ChannelNumber = 0
                            Me.Sensors.Insert(0, ChannelA)
                            Me.Sensors.RemoveAt(4)
                            For K As Integer = 0 To Me.Sensors.Count - 1
                                Me.Sensors(K).ChannelNumber = K
                            Next
                            ' The axis indexes are refreshed because the sensor types have shifted
                            ' positions in the list.
                            FindTiltMeterChannelIndexes(IndexTEMPERATURE, IndexX_Deflection, IndexY_Deflection, IndexZ_Deflection, IndexAngleDeg)
                            channelsReordered = True
                            ' Every reading, including those already handled earlier in this loop,
                            ' has column 3 moved to column 0 so that readings stay aligned with
                            ' the reordered Sensors.
                            For J As Integer = 0 To Me.Readings.Count - 1
                                Readings(J).MoveColumn(3, 0)
                            Next
                        End If
                        ' Mode 1 treats RAW as a cosine and takes the arccosine: RAW 0.5 gives π/3
                        ' radians before DEG. RAW outside [-1, 1] makes Math.Acos return NaN.
                        localRawAngle = Readings(I).READ(IndexX_Deflection).RAW
                        localRawAngle = Math.Acos(localRawAngle)
                        Readings(I).READ(IndexX_Deflection).VALUE = DEG(localRawAngle)
                        localRawAngle = Readings(I).READ(IndexY_Deflection).RAW
                        localRawAngle = Math.Acos(localRawAngle)
                        Readings(I).READ(IndexY_Deflection).VALUE = DEG(localRawAngle)
                        If IndexZ_Deflection >= 0 Then
                            localRawAngle = Readings(I).READ(IndexZ_Deflection).RAW
                            localRawAngle = Math.Acos(localRawAngle)
                            Readings(I).READ(IndexZ_Deflection).VALUE = DEG(localRawAngle)
                        End If
                    Case 2
                        If (IndexX_Deflection) >= 0 Then
                            ' Mode 2 converts each present axis with its own sensor's
                            ' ProcessSensorRawValue.
                            Readings(I).READ(IndexX_Deflection).VALUE = Me.ProcessSensorRawValue(Me.Readings(I), IndexX_Deflection, Me.Sensors(IndexX_Deflection))
                        End If
                        If (IndexY_Deflection) >= 0 Then Readings(I).READ(IndexY_Deflection).VALUE = Me.ProcessSensorRawValue(Me.Readings(I), IndexY_Deflection, Me.Sensors(IndexY_Deflection))
                        If (IndexZ_Deflection) >= 0 Then Readings(I).READ(IndexZ_Deflection).VALUE = Me.ProcessSensorRawValue(Me.Readings(I), IndexZ_Deflection, Me.Sensors(IndexZ_Deflection))

                End Select
            Next
            'initialize offsets
            '-------------------raw values---------------------------------------------------
            Me.Readings(_offset).READ(IndexX_Deflection).DELTA = 0
            Me.Readings(_offset).READ(IndexY_Deflection).DELTA = 0

            ' Each axis baseline is the sensor's CustomInitialValue when set, else reading 0's
            ' VALUE. A missing Z axis gets 0, and its deltas are never written.
            Dim OffsetXVal, OffsetYVal, OffsetZVal As Double
            '--- get base indexes
            If Me.Sensors(IndexX_Deflection).UseCustomInitialValue Then
                OffsetXVal = Me.Sensors(IndexX_Deflection).CustomInitialValue
            Else
                OffsetXVal = Me.Readings(_offset).READ(IndexX_Deflection).VALUE
            End If
            If Me.Sensors(IndexY_Deflection).UseCustomInitialValue Then
                OffsetYVal = Me.Sensors(IndexY_Deflection).CustomInitialValue
            Else
                OffsetYVal = Me.Readings(_offset).READ(IndexY_Deflection).VALUE
            End If
            'Z type
            If IndexZ_Deflection < 0 Then
                OffsetZVal = 0
            ElseIf Me.Sensors(IndexZ_Deflection).UseCustomInitialValue Then
                OffsetZVal = Me.Sensors(IndexZ_Deflection).CustomInitialValue
            Else
                OffsetZVal = Me.Readings(_offset).READ(IndexZ_Deflection).VALUE
            End If


            ' With a single reading this block is skipped, so ProcessedData stays empty and no
            ' delta beyond reading 0 is written.
            If Me.Readings.Count > _offset + 1 Then
                For I = _offset + 1 To Me.Readings.Count - 1
                    ' Example: an X baseline of 1.0 and a later X VALUE of 1.4 give an X DELTA of
                    ' 0.4.
                    If IndexX_Deflection >= 0 Then Me.Readings(I).READ(IndexX_Deflection).DELTA = Me.Readings(I).READ(IndexX_Deflection).VALUE - OffsetXVal
                    If IndexY_Deflection >= 0 Then Me.Readings(I).READ(IndexY_Deflection).DELTA = Me.Readings(I).READ(IndexY_Deflection).VALUE - OffsetYVal
                    If IndexZ_Deflection >= 0 Then Me.Readings(I).READ(IndexZ_Deflection).DELTA = Me.Readings(I).READ(IndexZ_Deflection).VALUE - OffsetZVal

                    ' The magnitude combines the X and Y deltas as the square root of the sum of
                    ' their squares after RAD, then passes it to DEG; converted deltas of 3 and 4
                    ' give 5 before DEG. Z is not included.
                    DeflectionXYSensorResults.val(I) = DEG(Math.Sqrt(RAD(Me.Readings(I).READ(IndexX_Deflection).DELTA) ^ 2 + RAD(Me.Readings(I).READ(IndexY_Deflection).DELTA) ^ 2))

                    ' When the magnitude is exactly 0 no direction is computed and the slot keeps
                    ' 0.
                    If DeflectionXYSensorResults.val(I) <> 0 Then
                        ' FindAnglefromX receives the converted X and Y deltas plus two zeros; its
                        ' result is multiplied by 180/π and then shifted by the X sensor's
                        ' DIRECTION. A result of π/2 becomes 90, and a DIRECTION of 45 makes it
                        ' 135.
                        AngleDeviation.val(I) = (FindAnglefromX(RAD(Me.Readings(I).READ(IndexX_Deflection).DELTA), RAD(Me.Readings(I).READ(IndexY_Deflection).DELTA), 0, 0)) * 180.0 / Math.PI
                        AngleDeviation.val(I) += Me.Sensors(IndexX_Deflection).DIRECTION
                    End If

                Next

                ' Results are added magnitude first, then direction, so after the earlier Clear
                ' they sit at positions 0 and 1 of ProcessedData.
                ProcessedData.Add(DeflectionXYSensorResults)
                ProcessedData.Add(AngleDeviation)
                Dim angleBetween As New SensorProcessedResults With {.TYPE = Processed_Sensor_Result_Type.magnitude_deflection_XY}
                ReDim angleBetween.val(lastIndex)

                If TMP_TYPE = 1 Then
                    'return the measured angles
                    For I = 0 To Me.Readings.Count - 1

                        angleBetween.val(I) = Me.Readings(I).READ(3).RAW

                    Next
                Else
                    'use base readings
                    'original vector
                    Dim x0 = Math.Cos(RAD(Me.Readings(_offset).READ(IndexX_Deflection).VALUE))
                    Dim y0 = Math.Cos(RAD(Me.Readings(_offset).READ(IndexY_Deflection).VALUE))
                    Dim z0 As Double = If(IndexZ_Deflection >= 0, Math.Cos(RAD(Me.Readings(_offset).READ(IndexZ_Deflection).VALUE)), 0.0)

                    'calculate dot product

                    Dim xNew, yNew, zNew As Double
                    Dim ratio As Double
                    For I = _offset + 1 To Me.Readings.Count - 1
                        xNew = Math.Cos(RAD(Me.Readings(I).READ(IndexX_Deflection).VALUE))
                        yNew = Math.Cos(RAD(Me.Readings(I).READ(IndexY_Deflection).VALUE))
                        If IndexZ_Deflection >= 0 Then zNew = Math.Cos(RAD(Me.Readings(I).READ(IndexZ_Deflection).VALUE))

                        ratio = (x0 * xNew + y0 * yNew + z0 * zNew) / (Math.Sqrt(x0 ^ 2 + y0 ^ 2 + z0 ^ 2) * Math.Sqrt(xNew ^ 2 + yNew ^ 2 + zNew ^ 2))
                        angleBetween.val(I) = DEG(Math.Acos(ratio))
                    Next

                End If
            End If
        End Sub
        ''' <summary>
        ''' Applies the same three-stage order to any mix of sensors: thermometer_C and
        ''' deflection_mV take the conversion path, thermo_Const the constant-temperature path, and
        ''' every other type the equation path with a parent. Because of the Case Else, every sensor
        ''' falls into one of the three groups, and ProcessedData is cleared with nothing added.
        ''' </summary>
        Public Sub ProcessReadingsGeneric()
            'greater than zero, need to have data and more one sensor. these readings are invalid. 
            ProcessedData.Clear()
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub
            Dim LastIndex As Integer = Me.Readings.Count - 1
            Dim ListOfIndexCustom As New List(Of Integer)
            Dim ListOfIndexZero As New List(Of Integer)
            Dim ListOfIndexConstant As New List(Of Integer)

            ' A sensor's TYPE picks exactly one list, so no channel is processed twice.
            For I As Integer = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(I).TYPE
                    Case Tilt_Meter_Type.thermometer_C, Tilt_Meter_Type.deflection_mV
                        ListOfIndexZero.Add(I)
                    Case Tilt_Meter_Type.thermo_Const
                        ListOfIndexConstant.Add(I)
                    Case Else
                        ListOfIndexCustom.Add(I)
                End Select
            Next

            ' FirstIndex stays 0, so reading 0 is the baseline for all three groups.
            Dim FirstIndex As Integer
            'process  values
            If ListOfIndexCustom.Count = 0 And ListOfIndexZero.Count = 0 And ListOfIndexConstant.Count = 0 Then Exit Sub
            Dim CurrentIndex As Integer
            Dim LocalInitValue As Double
            ' Constant channels first: reading 0 is converted, then later readings get VALUE and
            ' DELTA against CustomInitialValue or reading 0's VALUE.
            For ListPosition As Integer = 0 To ListOfIndexConstant.Count - 1
                CurrentIndex = ListOfIndexConstant(ListPosition)
                Readings(FirstIndex).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(FirstIndex), CurrentIndex, Me.Sensors(CurrentIndex))
                If Me.Sensors(CurrentIndex).UseCustomInitialValue Then
                    LocalInitValue = Me.Sensors(CurrentIndex).CustomInitialValue
                Else
                    LocalInitValue = Me.Readings(FirstIndex).READ(CurrentIndex).VALUE
                End If
                Dim I As Integer
                If Me.Readings.Count > FirstIndex + 1 Then
                    For I = FirstIndex + 1 To Me.Readings.Count - 1

                        Readings(I).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(I), CurrentIndex, Me.Sensors(CurrentIndex))
                        Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE - LocalInitValue


                    Next
                End If

            Next

            For ListPosition As Integer = 0 To ListOfIndexZero.Count - 1
                CurrentIndex = ListOfIndexZero(ListPosition)
                ' With UseConversionFactor set, RAW passes through RawOrZero before the thermistor
                ' conversion, both for reading 0 and for later readings.
                If Me.Sensors(CurrentIndex).UseConversionFactor Then
                    'if using conversion factorr, then process readings using factor function
                    Dim rawResistanceValue As Double = RawOrZero(Me.Readings(FirstIndex).READ(CurrentIndex).RAW)
                    Me.Readings(FirstIndex).READ(CurrentIndex).VALUE = Me.Sensors(CurrentIndex).ProcessThermistorOhmResistance(rawResistanceValue, Me.Sensors(CurrentIndex).ConversionTypeEquation)
                Else
                    Readings(FirstIndex).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(FirstIndex), CurrentIndex, Me.Sensors(CurrentIndex))
                End If
                If Me.Sensors(CurrentIndex).UseCustomInitialValue Then
                    LocalInitValue = Me.Sensors(CurrentIndex).CustomInitialValue
                Else
                    LocalInitValue = Me.Readings(FirstIndex).READ(CurrentIndex).VALUE
                End If
                Dim I As Integer
                If Me.Readings.Count > FirstIndex + 1 Then
                    ' The path is fixed per channel, so the baseline and the later values come
                    ' from the same conversion.
                    If Me.Sensors(CurrentIndex).UseConversionFactor Then
                        For I = FirstIndex + 1 To Me.Readings.Count - 1
                            Dim rawResistanceValue As Double = RawOrZero(Me.Readings(I).READ(CurrentIndex).RAW)
                            Me.Readings(I).READ(CurrentIndex).VALUE = Me.Sensors(CurrentIndex).ProcessThermistorOhmResistance(rawResistanceValue, Me.Sensors(CurrentIndex).ConversionTypeEquation)
                            Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE - LocalInitValue
                        Next
                    Else
                        For I = FirstIndex + 1 To Me.Readings.Count - 1

                            Readings(I).READ(CurrentIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(I), CurrentIndex, Me.Sensors(CurrentIndex))
                            Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE - LocalInitValue
                        Next
                    End If

                End If

            Next

            Dim LocalInitX As Double
            Dim LocalY As Double
            Dim ParentInitValue As Double
            ' Equation channels run last, after any parent in the earlier groups has its VALUE set
            ' for every reading.
            For ListPosition As Integer = 0 To ListOfIndexCustom.Count - 1
                CurrentIndex = ListOfIndexCustom(ListPosition)
                LocalInitX = Me.ProcessSensorRawValue(Me.Readings(FirstIndex), CurrentIndex, Me.Sensors(CurrentIndex))
                If Me.Sensors(CurrentIndex).UseCustomInitialValue Then
                    LocalInitX = Me.Sensors(CurrentIndex).CustomInitialValue
                Else
                    ' The raw baseline is CustomInitialValue when set, else reading 0's RAW; the
                    ' parent's baseline below is in processed units.
                    LocalInitX = Me.Readings(FirstIndex).READ(CurrentIndex).RAW
                End If
                ' A negative index means no parent matched this sensor's Name, and the parent
                ' baseline lookup is skipped.
                Dim matchedParent As Integer = SensorChannel.ReturnMatchedParentSensorIndex(Me.Sensors(CurrentIndex).Name, Me.Sensors)
                'get parent local initial value
                If matchedParent >= 0 Then
                    If Me.Sensors(matchedParent).UseCustomInitialValue Then
                        ParentInitValue = Me.Sensors(matchedParent).CustomInitialValue
                    Else
                        ParentInitValue = Me.Readings(FirstIndex).READ(matchedParent).VALUE
                    End If
                End If
                If Me.Readings.Count > FirstIndex + 1 Then
                    For I As Integer = FirstIndex + 1 To Me.Readings.Count - 1
                        If matchedParent >= 0 Then LocalY = Me.Readings(I).READ(matchedParent).VALUE
                        Me.Readings(I).READ(CurrentIndex).VALUE = Me.Sensors(CurrentIndex).ProcessRawDataBaseOnEquation(Me.Readings(I).READ(CurrentIndex).RAW, LocalInitX, LocalY, ParentInitValue)
                        ' DELTA is the equation output directly, because the baselines already
                        ' went into the equation.
                        Me.Readings(I).READ(CurrentIndex).DELTA = Me.Readings(I).READ(CurrentIndex).VALUE
                    Next

                End If

            Next
        End Sub
        ''' <summary>
        ''' Scans every collection in L, asks each for the indexes of sensors whose types are in
        ''' VAL_CHANNEL_TYPES, and widens maxVal and minVal with each matching sensor's MaxVal and
        ''' MinVal. The starting values of -10,000,000 and 100,000,000 are replaced by the first
        ''' match; if nothing matches they remain, leaving minVal above maxVal. Example: limits (-5,
        ''' 12) and (-8, 3) give minVal -8 and maxVal 12.
        ''' </summary>
        Public Shared Sub ReturnMaxMinSelectedChannels(ByRef L As List(Of SensorCollection), ByRef VAL_CHANNEL_TYPES As List(Of Integer), ByRef maxVal As Double, ByRef minVal As Double)
            Dim S_L As SensorCollection
            Dim ListIndex As List(Of Integer)
            Dim K As Integer
            maxVal = -10000000
            minVal = 100000000
            For Each S_L In L
                ListIndex = S_L.ReturnMatchingSensorIndexList(VAL_CHANNEL_TYPES)
                ' A Nothing or empty index list from a collection contributes no limits.
                If Not ListIndex Is Nothing Then
                    If ListIndex.Count > 0 Then
                        For Each K In ListIndex
                            maxVal = Math.Max(S_L.Sensors(K).MaxVal, maxVal)
                            minVal = Math.Min(S_L.Sensors(K).MinVal, minVal)
                        Next
                    End If
                End If
            Next
        End Sub
    End Class
End Module
End Namespace
