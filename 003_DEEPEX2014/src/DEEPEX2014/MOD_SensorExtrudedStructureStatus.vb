' Tracks alarm categories for extruded structures and computes them from sensor readings and
' topographic survey points at a given date. Each structure carries an
' ExtrudedStructureAlertStatus that holds one SensorStatusExtrudedStructures entry per monitored
' quantity. SetCategoryForExtrudedStructure first resets every structure, then raises entries from
' connected sensors (through ReturnValue) and then from survey point displacements. After each
' connector it calls SetMaxCategoryAndColor to roll the entries up into a structure-level category
' and color. Within one pass categories only rise, so the worst result across all connectors wins.
Namespace DEEPEX2014
Public Module MOD_SensorExtrudedStructureStatus


    ''' <summary>
    ''' Per-structure alert summary: CATmax and MyColor are the rolled-up worst category and its
    ''' color, derived from the entries in Status.
    ''' </summary>
    Public Class ExtrudedStructureAlertStatus
        Public CATmax As Double
        Public MyColor As Color
        Public Status As List(Of SensorStatusExtrudedStructures)
        ''' <summary>
        ''' Status starts empty; SetDefaultStatusSets must be called, or entries added, before the
        ''' calculator can assign any category.
        ''' </summary>
        Sub New()
            Status = New List(Of SensorStatusExtrudedStructures)
        End Sub
        ''' <summary>
        ''' Replaces existing entries with one each for tilt, settlement and strain; no entry is
        ''' created for horizontal displacement or crack, so those are only graded if such entries
        ''' are added elsewhere.
        ''' </summary>
        Sub SetDefaultStatusSets()
            Status.Clear()
            Dim A As New SensorStatusExtrudedStructures With {.TYPE = SensorStatusExtrudedStructures.TYPE_TILT}
            Dim B As New SensorStatusExtrudedStructures With {.TYPE = SensorStatusExtrudedStructures.TYPE_SETTLEMENT}
            Dim C As New SensorStatusExtrudedStructures With {.TYPE = SensorStatusExtrudedStructures.TYPE_STRAIN}
            Status.Add(A)
            Status.Add(B)
            Status.Add(C)
        End Sub
        ''' <summary>
        ''' Returns the first entry whose TYPE equals the argument, or Nothing when no entry has
        ''' that type.
        ''' </summary>
        Function ReturnMathingStatusObj(ByRef TYP_TO_MATCH As Integer) As SensorStatusExtrudedStructures
            For Each A In Status
                If A.TYPE = TYP_TO_MATCH Then
                    Return A
                End If
            Next
            Return Nothing

        End Function
        ''' <summary>
        ''' Starts from 0, so when every entry is still at the reset value -1 the result is 0 rather
        ''' than -1; categories -1, 2, 1 give 2.
        ''' </summary>
        Function ReturnMaxCategory() As Double
            Dim CAT As Double = 0.0F
            For Each SensorStatusRef In Status
                CAT = Math.Max(CAT, SensorStatusRef.CAT)
            Next
            Return CAT
        End Function
        ''' <summary>
        ''' Takes the color of the entry with the highest category above 0; the strict comparison
        ''' keeps the first entry on ties, and if no entry exceeds 0 the default Color is returned.
        ''' </summary>
        Function ReturnColorCritical() As Color
            Dim CATint As Double = 0.0F
            Dim C As Color
            For Each SensorStatusRef In Status
                If SensorStatusRef.CAT > CATint Then
                    C = SensorStatusRef.MyColor
                    CATint = SensorStatusRef.CAT
                End If
            Next
            Return C
        End Function
        ''' <summary>
        ''' Must follow any update of the entries so the summary matches them; when the top category
        ''' is 0, CATmax is 0 while the color search finds no entry.
        ''' </summary>
        Sub SetMaxCategoryAndColor()
            CATmax = ReturnMaxCategory()
            MyColor = ReturnColorCritical()
        End Sub
        ''' <summary>
        ''' Returns every entry to the unrated state (CAT -1, VAL 0) so a fresh pass can raise them;
        ''' colors are left as they were.
        ''' </summary>
        Sub ResetVals()
            CATmax = -1
            For Each SensorstatusRef In Status
                SensorstatusRef.CAT = -1
                SensorstatusRef.VAL = 0
            Next

        End Sub

    End Class

    ''' <summary>
    ''' One monitored quantity; TYPE holds one of the constants below, CAT stays -1 until a limit is
    ''' matched, and VAL keeps the largest value seen while the category was set or held.
    ''' </summary>
    Public Class SensorStatusExtrudedStructures
        Public Const TYPE_TILT As Integer = 0
        Public Const TYPE_SETTLEMENT As Integer = 1
        Public Const TYPE_HOR_DX As Integer = 2
        Public Const TYPE_CRACK As Integer = 3
        Public Const TYPE_STRAIN As Integer = 4
        Public MyColor As Color
        Public CAT As Double = -1
        Public TYPE As Integer
        Public VAL As Double
    End Class


    Public Class SensorStatusStructuresCalculator
        ''' <summary>
        ''' Checked in both phases; when True the calculation branches are empty, so structures keep
        ''' their reset values.
        ''' </summary>
        Public Shared CalculateOnUpdatedDate As Boolean
        ''' <summary>
        ''' Runs in two phases over P3: the sensor connectors in L, then the project's survey point
        ''' connectors; each phase uses only connectors of TYPE 3, matched to a structure through
        ''' ITEM_TAG.
        ''' </summary>
        Public Shared Sub SetCategoryForExtrudedStructure(ByRef L As List(Of MOD_Sensors_To_Supports.SensorToSupportConnector), ByRef MyDate As Date, ByRef P3 As Project3D_Deep, ByRef MyS As MOD_InclinoViewer.Saite)
            ' Reset first so categories from an earlier date cannot survive; the later >=
            ' comparisons rely on entries starting at -1.
            For Each item In P3.ExtrudedStructures
                item.AlertStatus.ResetVals()
            Next
            For Each s In L
                If s.TYPE = 3 Then

                    Dim ETS = ExtrudedStructure.ReturnFromList(P3.ExtrudedStructures, s.ITEM_TAG)
                    If ETS IsNot Nothing Then
                        If ETS.BasicDisplacementLimits IsNot Nothing Then

                            If CalculateOnUpdatedDate Then

                            Else
                                If ETS.BasicDisplacementLimits.LIMITS.Count > 0 Then


                                    ' Each entry type draws on its own sensor general types
                                    ' through ReturnValue, which gives the largest absolute
                                    ' reading among the connector's sensors at MyDate.
                                    For Each AlertStatusRef In ETS.AlertStatus.Status

                                        Dim T As New List(Of Integer)
                                        Select Case AlertStatusRef.TYPE
                                            Case SensorStatusExtrudedStructures.TYPE_TILT 'TILT tan
                                                T.Add(1)
                                                Dim Val = ReturnValue(s, MyDate, MyS, T)
                                                ' The tilt reading is multiplied by pi/180 before
                                                ' the limit lookup, so 0.5 becomes about 0.00873.
                                                Val = Val * (Math.PI / 180)
                                                Dim BTLL As BuildingDamageActionLevelLimit = ETS.BasicDisplacementLimits.ReturnTiltLimitFromValue(Val)
                                                If Not (BTLL Is Nothing) Then
                                                    ' With >=, an equal category still overwrites the
                                                    ' color and can raise VAL; since entries start at -1
                                                    ' the first matched limit is always taken, and a
                                                    ' later connector on the same structure can only
                                                    ' keep or raise it.
                                                    If BTLL.CAT >= AlertStatusRef.CAT Then
                                                        AlertStatusRef.CAT = BTLL.CAT
                                                        AlertStatusRef.MyColor = BTLL.MyColor
                                                        AlertStatusRef.VAL = Math.Max(Val, AlertStatusRef.VAL)
                                                    End If
                                                End If
                                            Case SensorStatusExtrudedStructures.TYPE_SETTLEMENT 'Settlement
                                                ' Settlement combines sensors of general types 13
                                                ' and 6 and keeps the largest absolute value across
                                                ' both.
                                                T.Add(13)
                                                T.Add(6)

                                                Dim Val = ReturnValue(s, MyDate, MyS, T)

                                                Dim BTLL As BuildingDamageActionLevelLimit = ETS.BasicDisplacementLimits.ReturnSettlementLimitFromValue(Val)
                                                If Not (BTLL Is Nothing) Then
                                                    If BTLL.CAT >= AlertStatusRef.CAT Then
                                                        AlertStatusRef.CAT = BTLL.CAT
                                                        AlertStatusRef.MyColor = BTLL.MyColor
                                                        AlertStatusRef.VAL = Math.Max(Val, AlertStatusRef.VAL)

                                                    End If
                                                End If


                                            ' Horizontal displacement and crack entries get
                                            ' nothing from sensor connectors.
                                            Case SensorStatusExtrudedStructures.TYPE_HOR_DX
                                            Case SensorStatusExtrudedStructures.TYPE_CRACK
                                            ' Strain uses general type 3 and is graded against
                                            ' StrainActionLimits, yet this branch still needs
                                            ' BasicDisplacementLimits present with at least one
                                            ' limit.
                                            Case SensorStatusExtrudedStructures.TYPE_STRAIN '4
                                                T.Add(3)

                                                Dim Val = ReturnValue(s, MyDate, MyS, T)
                                                Dim BTLL As StrainRecommendationMonitoringCategory = ETS.StrainActionLimits.ReturnStrainLimitFromValue(Val)
                                                If Not (BTLL Is Nothing) Then
                                                    If BTLL.CAT >= AlertStatusRef.CAT Then
                                                        AlertStatusRef.CAT = BTLL.CAT
                                                        AlertStatusRef.MyColor = BTLL.MyColor
                                                        AlertStatusRef.VAL = Math.Max(Val, AlertStatusRef.VAL)

                                                    End If
                                                End If

                                        End Select


                                    Next
                                    ' Rolls up after each connector, so the summary reflects every
                                    ' connector processed so far.
                                    ETS.AlertStatus.SetMaxCategoryAndColor()

                                End If
                            End If


                        End If
                    End If

                End If

            Next
            ' Scale factor for survey displacements: 12 when UnitSystem is 1 or less, 1000
            ' otherwise; the limit lookups compare against the scaled values.
            Dim MouseQuoteUnit As Double = 12
            If P3.GeneralInfo.UnitSystem > 1 Then
                MouseQuoteUnit = 1000
            End If

            For Each TP In P3.TopoPointConnectionConnectors
                If TP.TYPE = 3 Then '' extruded 
                    If TP.Items.Count > 0 Then
                        Dim ETS = ExtrudedStructure.ReturnFromList(P3.ExtrudedStructures, TP.ITEM_TAG)
                        If ETS IsNot Nothing Then
                            For Each m In TP.Items
                                ' Each item links a monitoring group tag and a measurement set
                                ' tag; items whose group or set is not found are skipped.
                                Dim topoMonitoringItem = MyS.ReturnTopoMonitoringGroupFromTag(m.Tag_Monitoring)
                                If topoMonitoringItem IsNot Nothing Then
                                    Dim mset = MyS.ReturnTopoMeasurementFromTag(m.Tag_MeasurementSet, topoMonitoringItem.Measurements)
                                    If mset IsNot Nothing Then


                                        If CalculateOnUpdatedDate Then

                                        Else
                                            If ETS.BasicDisplacementLimits IsNot Nothing Then
                                                Dim m11 = mset.GetLastMeasurementBeforeTime(MyDate)
                                                ' Uses the last measurement before MyDate; z is
                                                ' negated so downward movement gives a positive
                                                ' settlement, e.g. z = -0.004 with factor 1000 gives
                                                ' 4.
                                                Dim Val As Double = -m11.Displacement.z * MouseQuoteUnit
                                                ' Horizontal value is the planar magnitude: x =
                                                ' 0.003 and y = 0.004 give 0.005, times 1000 gives
                                                ' 5.
                                                Dim ValPartial As Double = Math.Sqrt(Math.Pow(m11.Displacement.x, 2) + Math.Pow(m11.Displacement.y, 2)) * MouseQuoteUnit

                                                If ETS.BasicDisplacementLimits.LIMITS.Count > 0 Then


                                                    For Each AlertStatusRef In ETS.AlertStatus.Status


                                                        ' Only settlement (1) and horizontal displacement
                                                        ' (2) are graded here; tilt and strain entries are
                                                        ' not touched by survey points.
                                                        Select Case AlertStatusRef.TYPE
                                                            Case 1 'Settlement
                                                                Dim BTLL As MOD_BuildingClassification.BuildingDamageActionLevelLimit = ETS.BasicDisplacementLimits.ReturnSettlementLimitFromValue(Val)
                                                                If Not (BTLL Is Nothing) Then
                                                                    If BTLL.CAT >= AlertStatusRef.CAT Then
                                                                        AlertStatusRef.CAT = BTLL.CAT
                                                                        AlertStatusRef.MyColor = BTLL.MyColor
                                                                        AlertStatusRef.VAL = Math.Max(Val, AlertStatusRef.VAL)

                                                                    End If
                                                                End If
                                                            Case 2 'HOZ DX
                                                                ' Horizontal displacement is graded with the
                                                                ' settlement limit table, using ValPartial.
                                                                Dim BTLL As MOD_BuildingClassification.BuildingDamageActionLevelLimit = ETS.BasicDisplacementLimits.ReturnSettlementLimitFromValue(ValPartial)
                                                                If Not (BTLL Is Nothing) Then
                                                                    If BTLL.CAT >= AlertStatusRef.CAT Then
                                                                        AlertStatusRef.CAT = BTLL.CAT
                                                                        AlertStatusRef.MyColor = BTLL.MyColor
                                                                        AlertStatusRef.VAL = Math.Max(ValPartial, AlertStatusRef.VAL)

                                                                    End If
                                                                End If
                                                        End Select


                                                    Next
                                                    ' Same roll-up as the sensor phase, so a survey
                                                    ' point can raise a category already set by sensors
                                                    ' but never lower it.
                                                    ETS.AlertStatus.SetMaxCategoryAndColor()


                                                End If
                                            End If

                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If

                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns the largest absolute reading at MyDate among the connector's sensors whose
        ''' GeneralType is in TYPE_TO_MATCH, dropping the sign; readings -3.2 and 1.5 give 3.2. The
        ''' result is 0 when no sensor matches, has a reading on that date, or has a usable channel.
        ''' </summary>
        Public Shared Function ReturnValue(ByRef s As MOD_Sensors_To_Supports.SensorToSupportConnector, ByRef MyDate As Date, ByRef MyS As MOD_InclinoViewer.Saite, ByRef TYPE_TO_MATCH As List(Of Integer)) As Double
            'returns max value depending on sensor concatenation 
            Dim readingIndex As Integer = -1
            ' Left at its default of 0, which is also the floor of the running maximum.
            Dim OUT_VAL As Double
            Dim DEBUG_VALS As New List(Of Double)
            Dim DEBUG_PARTIALS As New List(Of Double)
            For Each sc In s.SENSOR_CONNECT
                'I. Analyze current sensor TAg Match

                Dim val As Double = 0

                Dim SENS = SensorCollection.SelectSensorByTag(sc.SensorTag, MyS.Sensors)
                If SENS IsNot Nothing Then
                    If TYPE_TO_MATCH.Contains(SENS.GeneralType) Then
                        ' A negative index means the sensor has no reading for MyDate, so it adds
                        ' nothing.
                        readingIndex = SENS.ReturnReadingIndexOnDate(MyDate)
                        If readingIndex >= 0 Then

                            'I. set val
                            Select Case SENS.GeneralType
                                Case 1
                                    ' For general type 1 the connector's channel only has to be
                                    ' non-negative; the value always comes from the processed
                                    ' channel matched to index 0.
                                    If sc.ChannelIndex >= 0 Then
                                        Dim cloneChannel As Integer = SENS.ReturnMatchingProcessedIndex(0)
                                        If cloneChannel >= 0 Then
                                            val = SENS.ProcessedData(cloneChannel).val(readingIndex) ' settlement
                                            DEBUG_VALS.Add(val)
                                            DEBUG_PARTIALS.Add(sc.PartialFactor)
                                            OUT_VAL = Math.Max(OUT_VAL, Math.Abs(val))
                                        End If
                                    End If
                                Case 6, 13
                                    If sc.ChannelIndex >= 0 Then
                                        ' Types 6 and 13 map the connector's channel to its
                                        ' processed result channel and read the value there.
                                        Dim cloneChannel As Integer = SENS.ReturnProcessedResultChannelIndex(sc.ChannelIndex)
                                        If cloneChannel >= 0 Then
                                            val = SENS.ProcessedData(cloneChannel).val(readingIndex) ' settlement
                                            DEBUG_VALS.Add(val)
                                            DEBUG_PARTIALS.Add(sc.PartialFactor)
                                            OUT_VAL = Math.Max(OUT_VAL, Math.Abs(val))
                                        End If
                                    End If
                                Case 3
                                    If sc.ChannelIndex >= 0 Then
                                        ' For type 3 the mapped processed channel only has to
                                        ' exist; the value used is the raw DELTA of the
                                        ' connector's own channel.
                                        Dim cloneChannel As Integer = SENS.ReturnProcessedResultChannelIndex(sc.ChannelIndex)

                                        If cloneChannel >= 0 Then
                                            val = SENS.Readings(readingIndex).READ(sc.ChannelIndex).DELTA
                                            DEBUG_VALS.Add(val)
                                            DEBUG_PARTIALS.Add(sc.PartialFactor)
                                            OUT_VAL = Math.Max(OUT_VAL, Math.Abs(val))
                                        End If

                                    End If

                            End Select


                        End If
                    End If
                End If

            Next
            Return OUT_VAL


        End Function




    End Class
End Module
End Namespace
