' Turns the string RAW entries of a SensorCollection's readings into numeric VALUE and DELTA
' fields, with one ProcessReadings method per instrument kind, and fills ProcessedData with
' derived series for tilt meters and extensometers. Each ProcessReadings method clears
' ProcessedData, finds its channels by Sensors(i).TYPE and treats reading 0 as the initial
' reading. READ(i) of every reading is taken to belong to Sensors(i), so each READ array must
' cover all Sensors. RawOrZero and ProcessSensorRawValue are the shared parsing path. The crack,
' pressure-cell and extensometer methods handle other channels first, then thermistors, then their
' main channels, so a matched channel from the first two groups already holds this run's VALUEs.
' ProcessMaxMinForEachChannel only reads VALUE and DELTA, so its extremes reflect the last
' ProcessReadings call.
Namespace DEEPEX2014
Partial Module MOD_TiltMeter

    ''' <summary>
    ''' An empty RAW reads as 0; any other RAW converts as CDbl does, with the current culture.
    ''' </summary>
    Private Function RawOrZero(raw As String) As Double
        ' CDbl raises InvalidCastException for text that is not a number, so only the exact empty
        ' string is turned into 0.
        If raw <> "" Then Return CDbl(raw)
        Return 0
    End Function

    Partial Public Class SensorCollection


        ''' <summary>
        ''' Sets MaxVal, MinVal, MaxDelta and MinDelta of each channel from READ(i) across all
        ''' Readings. With no readings all four stay 0. The force flags are applied after the scan,
        ''' so they override what was found: VALUEs 2, 5 and -1 give MaxVal 5 and MinVal -1, and
        ''' optForceZeroMin then sets MinVal and MinDelta to 0.
        ''' </summary>
        Public Sub ProcessMaxMinForEachChannel(optForceZeroMin As Boolean, optforceZeroMax As Boolean)
            If Me.Sensors Is Nothing Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub
            For i As Integer = 0 To Me.Sensors.Count - 1
                Me.Sensors(i).MaxVal = 0
                Me.Sensors(i).MinVal = 0
                Me.Sensors(i).MaxDelta = 0
                Me.Sensors(i).MinDelta = 0
                ' Seeding from reading 0 rather than from the zero reset keeps 0 out of the
                ' result: for VALUEs 3 and 4, MinVal becomes 3, not 0. The loop below visits
                ' reading 0 again, which leaves the seed unchanged.
                If Me.Readings.Count > 0 Then
                    Me.Sensors(i).MaxVal = Me.Readings(0).READ(i).VALUE
                    Me.Sensors(i).MinVal = Me.Readings(0).READ(i).VALUE
                    Me.Sensors(i).MaxDelta = Me.Readings(0).READ(i).DELTA
                    Me.Sensors(i).MinDelta = Me.Readings(0).READ(i).DELTA
                End If

                For j As Integer = 0 To Me.Readings.Count - 1
                    Me.Sensors(i).MaxVal = Math.Max(Me.Sensors(i).MaxVal, Me.Readings(j).READ(i).VALUE)
                    Me.Sensors(i).MinVal = Math.Min(Me.Sensors(i).MinVal, Me.Readings(j).READ(i).VALUE)
                    Me.Sensors(i).MaxDelta = Math.Max(Me.Sensors(i).MaxDelta, Me.Readings(j).READ(i).DELTA)
                    Me.Sensors(i).MinDelta = Math.Min(Me.Sensors(i).MinDelta, Me.Readings(j).READ(i).DELTA)
                Next
                If optForceZeroMin Then
                    Me.Sensors(i).MinDelta = 0
                    Me.Sensors(i).MinVal = 0
                End If
                If optforceZeroMax Then
                    Me.Sensors(i).MaxDelta = 0
                    Me.Sensors(i).MaxVal = 0
                End If
            Next
        End Sub

        ''' <summary>
        ''' Converts the X and Y tilt channels and an optional STG channel, takes each tilt DELTA
        ''' against a per-axis initial value, and builds two series indexed like Readings: FROMSVR
        ''' for the combined tilt and BRG for its direction. Both are added to ProcessedData only
        ''' when there are at least two readings; otherwise ProcessedData stays empty after the
        ''' Clear.
        ''' </summary>
        Public Sub ProcessReadingsTiltMeter()
            Me.ProcessedData.Clear()
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub
            ' The result arrays get Readings.Count slots so that val(k) lines up with Readings(k);
            ' the loop below starts at reading 1, so slot 0 keeps its default 0.
            Dim ii As Integer = Me.Readings.Count - 1
            Dim FROMSVR As New SensorProcessedResults
            FROMSVR.TYPE = DEEPEX2014.MOD_TiltMeter.SensorProcessedResults.EnumSensorProcessedResult.EnumAngleDeg
            ReDim FROMSVR.val(0 To ii)
            Dim BRG As New SensorProcessedResults
            BRG.TYPE = DEEPEX2014.MOD_TiltMeter.SensorProcessedResults.EnumSensorProcessedResult.EnumAngleDir
            ReDim BRG.val(0 To ii)

            Dim ixIndex As Integer = -1
            Dim iyIndex As Integer = -1
            Dim iTIndex As Integer = -1
            ' If several channels share a type, the later index overwrites the earlier one, so the
            ' last channel of each type is used.
            For i As Integer = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(i).TYPE
                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumSTG
                        iTIndex = i
                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumTiltX
                        ixIndex = i
                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumTiltY
                        iyIndex = i
                End Select
            Next
            ' Both tilt axes are required. The STG channel is optional, and iTIndex stays -1 when
            ' it is absent.
            If ixIndex < 0 Or iyIndex < 0 Then Exit Sub

            Dim INITRDG = 0
            ' Reading 0 is converted first because its VALUEs can become the initial values that
            ' every later DELTA subtracts.
            Me.Readings(INITRDG).READ(ixIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(0), ixIndex, Me.Sensors(ixIndex))
            Me.Readings(INITRDG).READ(iyIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(0), iyIndex, Me.Sensors(iyIndex))

            ' Reading 0 takes its DELTA against the same initial value as later readings.
            Dim xINIVAL As Double
            Dim yINIVAL As Double
            ' A custom initial value replaces reading 0 as the zero point. For example, with
            ' CustomInitialValue 1.2 and a reading-0 VALUE of 1.5, reading 0 gets DELTA 0.3
            ' instead of 0.
            If Me.Sensors(ixIndex).UseCustomInitialValue Then
                xINIVAL = Me.Sensors(ixIndex).CustomInitialValue
            Else
                xINIVAL = Me.Readings(INITRDG).READ(ixIndex).VALUE
            End If
            If Me.Sensors(iyIndex).UseCustomInitialValue Then
                yINIVAL = Me.Sensors(iyIndex).CustomInitialValue
            Else
                yINIVAL = Me.Readings(INITRDG).READ(iyIndex).VALUE
            End If
            Me.Readings(INITRDG).READ(ixIndex).DELTA = Me.Readings(INITRDG).READ(ixIndex).VALUE - xINIVAL
            Me.Readings(INITRDG).READ(iyIndex).DELTA = Me.Readings(INITRDG).READ(iyIndex).VALUE - yINIVAL
            ' The STG channel has no custom-initial-value path. Its reading-0 DELTA is 0, and
            ' later DELTAs subtract reading 0's VALUE.
            If iTIndex >= 0 Then
                Me.Readings(INITRDG).READ(iTIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(0), iTIndex, Me.Sensors(iTIndex))
                Me.Readings(INITRDG).READ(iTIndex).DELTA = 0
            End If


            ' With a single reading this block is skipped, so no series is built.
            If Me.Readings.Count > INITRDG + 1 Then
                For i As Integer = INITRDG + 1 To Me.Readings.Count - 1
                    Me.Readings(i).READ(ixIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(i), ixIndex, Me.Sensors(ixIndex))
                    Me.Readings(i).READ(iyIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(i), iyIndex, Me.Sensors(iyIndex))
                    Me.Readings(i).READ(ixIndex).DELTA = Me.Readings(i).READ(ixIndex).VALUE - xINIVAL
                    Me.Readings(i).READ(iyIndex).DELTA = Me.Readings(i).READ(iyIndex).VALUE - yINIVAL
                    If iTIndex >= 0 Then
                        Me.Readings(i).READ(iTIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(i), iTIndex, Me.Sensors(iTIndex))
                        Me.Readings(i).READ(iTIndex).DELTA = Me.Readings(i).READ(iTIndex).VALUE - Me.Readings(INITRDG).READ(iTIndex).VALUE
                    End If

                    ' The combined tilt is the root of the summed squares of the two axis DELTAs,
                    ' each passed through RAD, and the result is passed back through DEG.
                    FROMSVR.val(i) = Math.Sqrt((RAD(Me.Readings(i).READ(ixIndex).DELTA)) ^ 2 + (RAD(Me.Readings(i).READ(iyIndex).DELTA)) ^ 2)
                    FROMSVR.val(i) = DEG(FROMSVR.val(i))


                    ' Direction is computed only for a non-zero combined tilt; when both DELTAs
                    ' are 0, BRG.val(i) keeps 0. FindAnglefromX gets the two axis DELTAs (after
                    ' RAD) with 0, 0 as the other pair. Its result is scaled by 180/π, and the X
                    ' channel's DIRECTION is added.
                    If FROMSVR.val(i) <> 0 Then
                        BRG.val(i) = FindAnglefromX(RAD(Me.Readings(i).READ(ixIndex).DELTA), RAD(Me.Readings(i).READ(iyIndex).DELTA), 0, 0) * 180 / Math.PI
                        BRG.val(i) += Me.Sensors(ixIndex).DIRECTION
                    End If

                Next
                ' The order is fixed: ProcessedData(0) is the combined tilt and ProcessedData(1)
                ' its direction.
                Me.ProcessedData.Add(FROMSVR)
                Me.ProcessedData.Add(BRG)

            End If
        End Sub

        ''' <summary>
        ''' Needs a LOADCELL channel (the last one if there are several), then converts every
        ''' channel in Sensors, not just the load cell. Each channel gets a VALUE and a DELTA
        ''' against its own initial value. ProcessedData is cleared and nothing is added, so it is
        ''' empty after this call.
        ''' </summary>
        Public Sub ProcessReadingsLoadCell()
            Me.ProcessedData.Clear()
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub
            Dim ii As Integer = Me.Readings.Count - 1

            Dim ixIndex As Integer = -1
            Dim iyIndex As Integer = -1
            Dim iTIndex As Integer = -1
            For i As Integer = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(i).TYPE

                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumSTG
                        iTIndex = i
                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumLOADCELL
                        ixIndex = i

                End Select
            Next
            If ixIndex < 0 Then Exit Sub

            Dim INITRDG = 0

            ' The STG VALUE of reading 0 is set here and then recomputed by the all-channel loop
            ' below. That loop also resets its DELTA to VALUE minus its initial value, which is 0
            ' unless the STG channel has a custom initial value.
            If iTIndex >= 0 Then
                Me.Readings(INITRDG).READ(iTIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(0), iTIndex, Me.Sensors(iTIndex))
                Me.Readings(INITRDG).READ(iTIndex).DELTA = 0
            End If

            ' Channels are handled one at a time: reading 0 fixes INIVAL, then readings 1 onward
            ' get VALUE and VALUE - INIVAL. For example, with INIVAL 10 and later VALUEs of 12 and
            ' 9, the DELTAs are 2 and -1.
            For i As Integer = 0 To Me.Sensors.Count - 1


                Me.Readings(INITRDG).READ(i).VALUE = Me.ProcessSensorRawValue(Me.Readings(0), i, Me.Sensors(i))

                Dim INIVAL As Double
                If Me.Sensors(i).UseCustomInitialValue Then
                    INIVAL = Me.Sensors(i).CustomInitialValue
                Else
                    INIVAL = Me.Readings(INITRDG).READ(i).VALUE
                End If
                Me.Readings(INITRDG).READ(i).DELTA = Me.Readings(INITRDG).READ(i).VALUE - INIVAL
                If Me.Readings.Count > INITRDG + 1 Then
                    For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                        Me.Readings(j).READ(i).VALUE = Me.ProcessSensorRawValue(Me.Readings(j), i, Me.Sensors(i))
                        Me.Readings(j).READ(i).DELTA = Me.Readings(j).READ(i).VALUE - INIVAL
                        If iTIndex >= 0 Then
                            Me.Readings(j).READ(iTIndex).VALUE = Me.ProcessSensorRawValue(Me.Readings(j), iTIndex, Me.Sensors(iTIndex))
                        End If

                    Next

                End If
            Next


        End Sub

        ''' <summary>
        ''' Parses RAW of the given READ slot through RawOrZero. When UseConversionFactor is set and
        ''' ConversionTypeEquation is 0, it multiplies the result by ConversionFactor, so RAW "3"
        ''' with factor 4 returns 12. Without UseConversionFactor the parsed number is returned as
        ''' is. The ByRef parameters are not reassigned here, so the callers' arguments keep their
        ''' values.
        ''' </summary>
        Public Function ProcessSensorRawValue(ByRef myread As SensorCompleteReading, ByRef iREAD As Integer, ByRef MySens As SensorChannel) As Double
            Dim dVal As Double = RawOrZero(myread.READ(iREAD).RAW)
            If MySens.UseConversionFactor Then
                Select Case MySens.ConversionTypeEquation
                    Case 0
                        dVal = MySens.ConversionFactor * dVal
                    Case 1

                End Select
            End If

            Return dVal


        End Function

        ''' <summary>
        ''' Converts three groups of channels. OTHERCHANNELS and THERMISTOR channels get VALUE and
        ''' VALUE - INIVAL. CRACK channels get their VALUE from their own equation, which receives
        ''' the initial raw number and the VALUE of a channel matched by name. Nothing is added to
        ''' ProcessedData.
        ''' </summary>
        Public Sub ProcessReadingsCrackMeters()
            Me.ProcessedData.Clear()
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub
            Dim ii As Integer = Me.Readings.Count - 1

            Dim ixIndex As New List(Of Integer)
            Dim iyIndex As New List(Of Integer)
            Dim iOTHERIndex As New List(Of Integer)
            For i As Integer = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(i).TYPE

                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumThermistor
                        iyIndex.Add(i)
                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumCrack
                        ixIndex.Add(i)
                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumOtherchannels
                        iOTHERIndex.Add(i)

                End Select
            Next
            ' Without a CRACK channel nothing is converted, not even the other and thermistor
            ' channels.
            If ixIndex.Count = 0 Then Exit Sub

            Dim ind As Integer
            Dim INITRDG = 0
            For i As Integer = 0 To iOTHERIndex.Count - 1
                ind = iOTHERIndex(i)

                Me.Readings(INITRDG).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(INITRDG), ind, Me.Sensors(ind))

                Dim INIVAL As Double
                If Me.Sensors(ind).UseCustomInitialValue Then
                    INIVAL = Me.Sensors(ind).CustomInitialValue
                Else
                    INIVAL = Me.Readings(INITRDG).READ(ind).VALUE
                End If
                If Me.Readings.Count > INITRDG + 1 Then
                    For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                        Me.Readings(j).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(j), ind, Me.Sensors(ind))
                        Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE - INIVAL
                    Next

                End If
            Next
            For i As Integer = 0 To iyIndex.Count - 1
                ind = iyIndex(i)
                ' With a conversion factor, RAW is parsed by CDbl and passed as a resistance
                ' together with the equation type. As in ProcessSensorRawValue, an empty RAW
                ' counts as 0.
                If Sensors(ind).UseConversionFactor Then
                    Dim mydblval As Double = RawOrZero(Me.Readings(INITRDG).READ(ind).RAW)
                    Me.Readings(INITRDG).READ(ind).VALUE = Me.Sensors(ind).ProcessThermistorOhmResistance(mydblval, Me.Sensors(ind).ConversionTypeEquation)
                Else
                    Me.Readings(INITRDG).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(INITRDG), ind, Me.Sensors(ind))
                End If
                Dim INIVAL As Double
                If Me.Sensors(ind).UseCustomInitialValue Then
                    INIVAL = Me.Sensors(ind).CustomInitialValue
                Else
                    INIVAL = Me.Readings(INITRDG).READ(ind).VALUE
                End If
                If Me.Readings.Count > INITRDG + 1 Then

                    ' The conversion choice is fixed for each channel, so the branch is taken
                    ' once, outside the reading loop. Both paths subtract an INIVAL taken from
                    ' reading 0 converted the same way.
                    If Me.Sensors(ind).UseConversionFactor Then
                        For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                            Dim mydblval As Double = RawOrZero(Me.Readings(j).READ(ind).RAW)
                            Me.Readings(j).READ(ind).VALUE = Me.Sensors(ind).ProcessThermistorOhmResistance(mydblval, Me.Sensors(ind).ConversionTypeEquation)
                            Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE - INIVAL
                        Next
                    Else
                        For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                            Me.Readings(j).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(j), ind, Me.Sensors(ind))
                            Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE - INIVAL
                        Next
                    End If

                End If
            Next

            For i As Integer = 0 To ixIndex.Count - 1
                ind = ixIndex(i)

                Dim INIVAL As Double = ProcessSensorRawValue(Me.Readings(INITRDG), ind, Me.Sensors(ind))
                ' INIVAL ends up as either the custom initial value or reading 0's raw number
                ' parsed by CDbl, not its converted VALUE. Unlike RawOrZero, CDbl raises
                ' InvalidCastException when that RAW is empty.
                If Me.Sensors(ind).UseCustomInitialValue Then
                    INIVAL = Me.Sensors(ind).CustomInitialValue
                Else
                    INIVAL = CDbl(Me.Readings(INITRDG).READ(ind).RAW)
                End If
                Dim OTHERINIVAL As Double
                ' ReturnMatchedParentSensorIndex looks up a channel by this crack channel's Name.
                ' A negative result means no match, and then OTHERINIVAL and OTHERVal stay 0 for
                ' the equation.
                Dim myOTHERREADINDEX = MOD_TiltMeter.SensorChannel.ReturnMatchedParentSensorIndex(Me.Sensors(ind).Name, Me.Sensors)
                If myOTHERREADINDEX >= 0 Then
                    If Me.Sensors(myOTHERREADINDEX).UseCustomInitialValue Then
                        OTHERINIVAL = Me.Sensors(myOTHERREADINDEX).CustomInitialValue
                    Else
                        OTHERINIVAL = Me.Readings(INITRDG).READ(myOTHERREADINDEX).VALUE
                    End If
                End If

                ' DELTA is set to the equation result with no subtraction. The initial raw value
                ' reaches the result only through ProcessRawDataBaseOnEquation, which also gets
                ' the matched channel's current and initial VALUE.
                If Me.Readings.Count > INITRDG + 1 Then
                    For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                        ' A Dim without an initializer inside a loop is not reset on each pass.
                        ' Here OTHERVal is either assigned on every pass or, with no match, stays
                        ' 0.
                        Dim OTHERVal As Double
                        If myOTHERREADINDEX >= 0 Then OTHERVal = Me.Readings(j).READ(myOTHERREADINDEX).VALUE
                        Me.Readings(j).READ(ind).VALUE = Me.Sensors(ind).ProcessRawDataBaseOnEquation(Me.Readings(j).READ(ind).RAW, INIVAL, OTHERVal, OTHERINIVAL)
                        Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE

                    Next
                End If

            Next
        End Sub

        ''' <summary>
        ''' Follows the same three-group order as the crack-meter path, with ULTRASP as the main
        ''' channel type. The difference is at reading 0: a ULTRASP channel with neither a custom
        ''' initial value nor a conversion factor gets VALUE equal to its raw number and DELTA 0.
        ''' </summary>
        Public Sub ProcessReadingsPressureCells()
            Me.ProcessedData.Clear()
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub
            Dim ii As Integer = Me.Readings.Count - 1

            Dim ixIndex As New List(Of Integer)
            Dim iyIndex As New List(Of Integer)
            Dim iOTHERIndex As New List(Of Integer)
            For i As Integer = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(i).TYPE

                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumTHERMISTOR
                        iyIndex.Add(i)
                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumUltraSP
                        ixIndex.Add(i)
                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumOtherchannels
                        iOTHERIndex.Add(i)

                End Select
            Next
            ' Without a ULTRASP channel nothing is converted.
            If ixIndex.Count = 0 Then Exit Sub

            Dim ind As Integer
            Dim INITRDG = 0
            For i As Integer = 0 To iOTHERIndex.Count - 1
                ind = iOTHERIndex(i)

                Me.Readings(INITRDG).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(INITRDG), ind, Me.Sensors(ind))

                Dim INIVAL As Double
                If Me.Sensors(ind).UseCustomInitialValue Then
                    INIVAL = Me.Sensors(ind).CustomInitialValue
                Else
                    INIVAL = Me.Readings(INITRDG).READ(ind).VALUE
                End If
                If Me.Readings.Count > INITRDG + 1 Then
                    For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                        Me.Readings(j).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(j), ind, Me.Sensors(ind))
                        Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE - INIVAL
                    Next

                End If
            Next
            ' A thermistor with a conversion factor passes its parsed RAW as a resistance,
            ' together with the equation type; otherwise it uses the ProcessSensorRawValue path.
            ' INIVAL comes from reading 0 converted the same way, so a later reading equal to
            ' reading 0 gets DELTA 0.
            For i As Integer = 0 To iyIndex.Count - 1
                ind = iyIndex(i)
                If Sensors(ind).UseConversionFactor Then
                    Dim mydblval As Double = RawOrZero(Me.Readings(INITRDG).READ(ind).RAW)
                    Me.Readings(INITRDG).READ(ind).VALUE = Me.Sensors(ind).ProcessThermistorOhmResistance(mydblval, Me.Sensors(ind).ConversionTypeEquation)
                Else
                    Me.Readings(INITRDG).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(INITRDG), ind, Me.Sensors(ind))
                End If
                Dim INIVAL As Double
                If Me.Sensors(ind).UseCustomInitialValue Then
                    INIVAL = Me.Sensors(ind).CustomInitialValue
                Else
                    INIVAL = Me.Readings(INITRDG).READ(ind).VALUE
                End If
                If Me.Readings.Count > INITRDG + 1 Then

                    If Me.Sensors(ind).UseConversionFactor Then
                        For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                            Dim mydblval As Double = RawOrZero(Me.Readings(j).READ(ind).RAW)
                            Me.Readings(j).READ(ind).VALUE = Me.Sensors(ind).ProcessThermistorOhmResistance(mydblval, Me.Sensors(ind).ConversionTypeEquation)
                            Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE - INIVAL
                        Next
                    Else
                        For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                            Me.Readings(j).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(j), ind, Me.Sensors(ind))
                            Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE - INIVAL
                        Next
                    End If

                End If
            Next

            For i As Integer = 0 To ixIndex.Count - 1
                ind = ixIndex(i)

                Dim INIVAL As Double = ProcessSensorRawValue(Me.Readings(INITRDG), ind, Me.Sensors(ind))
                If Me.Sensors(ind).UseCustomInitialValue Then
                    INIVAL = Me.Sensors(ind).CustomInitialValue
                Else
                    ' Without a custom initial value, INIVAL is reading 0's raw number. When no
                    ' conversion factor applies, that number is also stored as reading 0's VALUE,
                    ' so reading 0 shows zero change. CDbl raises InvalidCastException on an empty
                    ' RAW.
                    INIVAL = CDbl(Me.Readings(INITRDG).READ(ind).RAW)
                    If Not Me.Sensors(ind).UseConversionFactor Then
                        Me.Readings(INITRDG).READ(ind).VALUE = INIVAL
                        Me.Readings(INITRDG).READ(ind).DELTA = 0
                    End If

                End If
                Dim OTHERINIVAL As Double
                ' A negative match index leaves OTHERINIVAL and OTHERVal at 0 for
                ' ProcessRawDataBaseOnEquation.
                Dim myOTHERREADINDEX = MOD_TiltMeter.SensorChannel.ReturnMatchedParentSensorIndex(Me.Sensors(ind).Name, Me.Sensors)
                If myOTHERREADINDEX >= 0 Then
                    If Me.Sensors(myOTHERREADINDEX).UseCustomInitialValue Then
                        OTHERINIVAL = Me.Sensors(myOTHERREADINDEX).CustomInitialValue
                    Else
                        OTHERINIVAL = Me.Readings(INITRDG).READ(myOTHERREADINDEX).VALUE
                    End If
                End If

                If Me.Readings.Count > INITRDG + 1 Then
                    For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                        Dim OTHERVal As Double
                        If myOTHERREADINDEX >= 0 Then OTHERVal = Me.Readings(j).READ(myOTHERREADINDEX).VALUE
                        Me.Readings(j).READ(ind).VALUE = Me.Sensors(ind).ProcessRawDataBaseOnEquation(Me.Readings(j).READ(ind).RAW, INIVAL, OTHERVal, OTHERINIVAL)
                        Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE

                    Next
                End If

            Next
        End Sub

        ''' <summary>
        ''' Converts other and thermistor channels as the crack and pressure-cell paths do, then
        ''' runs EXTENSOMETER channels through ProcessRawDataBaseOnEquation, this time including
        ''' reading 0. With two or more extensometer channels it then adds one series per adjacent
        ''' pair to ProcessedData, each holding per-reading VALUE differences.
        ''' </summary>
        Public Sub ProcessReadingsExtensometers()
            Me.ProcessedData.Clear()
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Count = 0 Then Exit Sub
            If Me.Sensors.Count = 0 Then Exit Sub
            Dim ii As Integer = Me.Readings.Count - 1

            Dim ixIndex As New List(Of Integer)
            Dim iyIndex As New List(Of Integer)
            Dim iOTHERIndex As New List(Of Integer)
            For i As Integer = 0 To Me.Sensors.Count - 1
                Select Case Me.Sensors(i).TYPE

                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumTHERMISTOR
                        iyIndex.Add(i)
                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._enumExtensometer
                        ixIndex.Add(i)
                    Case DEEPEX2014.MOD_TiltMeter.SensorChannel.EnumCHANNELTYPE._EnumOtherchannels
                        iOTHERIndex.Add(i)

                End Select
            Next
            ' Without an EXTENSOMETER channel nothing is converted and ProcessedData stays empty.
            If ixIndex.Count = 0 Then Exit Sub

            Dim ind As Integer
            Dim INITRDG = 0
            ' Other channels use ProcessSensorRawValue and their own INIVAL, the same as in the
            ' crack and pressure-cell paths.
            For i As Integer = 0 To iOTHERIndex.Count - 1
                ind = iOTHERIndex(i)

                Me.Readings(INITRDG).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(INITRDG), ind, Me.Sensors(ind))

                Dim INIVAL As Double
                If Me.Sensors(ind).UseCustomInitialValue Then
                    INIVAL = Me.Sensors(ind).CustomInitialValue
                Else
                    INIVAL = Me.Readings(INITRDG).READ(ind).VALUE
                End If
                If Me.Readings.Count > INITRDG + 1 Then
                    For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                        Me.Readings(j).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(j), ind, Me.Sensors(ind))
                        Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE - INIVAL
                    Next

                End If
            Next
            For i As Integer = 0 To iyIndex.Count - 1
                ind = iyIndex(i)
                If Sensors(ind).UseConversionFactor Then
                    Dim mydblval As Double = RawOrZero(Me.Readings(INITRDG).READ(ind).RAW)
                    Me.Readings(INITRDG).READ(ind).VALUE = Me.Sensors(ind).ProcessThermistorOhmResistance(mydblval, Me.Sensors(ind).ConversionTypeEquation)
                Else
                    Me.Readings(INITRDG).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(INITRDG), ind, Me.Sensors(ind))
                End If
                Dim INIVAL As Double
                If Me.Sensors(ind).UseCustomInitialValue Then
                    INIVAL = Me.Sensors(ind).CustomInitialValue
                Else
                    INIVAL = Me.Readings(INITRDG).READ(ind).VALUE
                End If
                If Me.Readings.Count > INITRDG + 1 Then

                    If Me.Sensors(ind).UseConversionFactor Then
                        For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                            Dim mydblval As Double = RawOrZero(Me.Readings(j).READ(ind).RAW)
                            Me.Readings(j).READ(ind).VALUE = Me.Sensors(ind).ProcessThermistorOhmResistance(mydblval, Me.Sensors(ind).ConversionTypeEquation)
                            Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE - INIVAL
                        Next
                    Else
                        For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                            Me.Readings(j).READ(ind).VALUE = Me.ProcessSensorRawValue(Me.Readings(j), ind, Me.Sensors(ind))
                            Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE - INIVAL
                        Next
                    End If

                End If
            Next

            For i As Integer = 0 To ixIndex.Count - 1
                ind = ixIndex(i)

                Dim INIVAL As Double = ProcessSensorRawValue(Me.Readings(INITRDG), ind, Me.Sensors(ind))
                If Me.Sensors(ind).UseCustomInitialValue Then
                    INIVAL = Me.Sensors(ind).CustomInitialValue
                Else
                    INIVAL = CDbl(Me.Readings(INITRDG).READ(ind).RAW)
                End If
                Dim OTHERINIVAL As Double
                Dim myOTHERREADINDEX = MOD_TiltMeter.SensorChannel.ReturnMatchedParentSensorIndex(Me.Sensors(ind).Name, Me.Sensors)
                If myOTHERREADINDEX >= 0 Then
                    If Me.Sensors(myOTHERREADINDEX).UseCustomInitialValue Then
                        OTHERINIVAL = Me.Sensors(myOTHERREADINDEX).CustomInitialValue
                    Else
                        OTHERINIVAL = Me.Readings(INITRDG).READ(myOTHERREADINDEX).VALUE
                    End If
                End If
                Dim OTHERVal0 As Double
                ' Reading 0 goes through the same equation as later readings, using the matched
                ' channel's reading-0 VALUE. Its VALUE is therefore on the same scale as the rest
                ' when the difference series below reads it.
                If myOTHERREADINDEX >= 0 Then OTHERVal0 = Me.Readings(INITRDG).READ(myOTHERREADINDEX).VALUE
                Me.Readings(INITRDG).READ(ind).VALUE = Me.Sensors(ind).ProcessRawDataBaseOnEquation(Me.Readings(INITRDG).READ(ind).RAW, INIVAL, OTHERVal0, OTHERINIVAL)

                If Me.Readings.Count > INITRDG + 1 Then
                    For j As Integer = INITRDG + 1 To Me.Readings.Count - 1
                        Dim OTHERVal As Double
                        If myOTHERREADINDEX >= 0 Then OTHERVal = Me.Readings(j).READ(myOTHERREADINDEX).VALUE
                        Me.Readings(j).READ(ind).VALUE = Me.Sensors(ind).ProcessRawDataBaseOnEquation(Me.Readings(j).READ(ind).RAW, INIVAL, OTHERVal, OTHERINIVAL)
                        Me.Readings(j).READ(ind).DELTA = Me.Readings(j).READ(ind).VALUE

                    Next
                End If

            Next

            ' Pairs follow the order of the extensometer channels in Sensors. For channels A, B
            ' and C the series are B-A and C-B; if at reading j A is 1.0 and B is 1.5, the B-A
            ' series holds 0.5 at j.
            If ixIndex.Count > 1 Then
                Dim BASEIND As Integer = ixIndex.Item(0)
                For i As Integer = 1 To ixIndex.Count - 1
                    Dim FROMSVR As New SensorProcessedResults
                    FROMSVR.TYPE = DEEPEX2014.MOD_TiltMeter.SensorProcessedResults.EnumSensorProcessedResult.EnumExtensBleaf
                    ReDim FROMSVR.val(0 To ii)
                    ind = ixIndex.Item(i)
                    ' Describe names the pair as current minus base; the marker and colour come
                    ' from the current channel.
                    FROMSVR.Describe = Me.Sensors.Item(ind).Name & "-" & Me.Sensors.Item(BASEIND).Name
                    FROMSVR.MyMarker = Me.Sensors.Item(ind).MyMarker
                    FROMSVR.MyColor = Me.Sensors.Item(ind).MyColor
                    ' Reading 0 is included here, using the VALUE this method computed for it.
                    For j As Integer = 0 To ii
                        FROMSVR.val(j) = Me.Readings(j).READ(ind).VALUE - Me.Readings(j).READ(BASEIND).VALUE
                    Next
                    Me.ProcessedData.Add(FROMSVR)
                    ' The base moves to the channel just used, so each series is measured against
                    ' its neighbour rather than the first channel.
                    BASEIND = ind
                Next
            End If
        End Sub
    End Class

End Module
End Namespace
