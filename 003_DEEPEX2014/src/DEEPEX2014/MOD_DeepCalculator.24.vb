' Collects the loads that act on one wall side of a design section for a stage, and the stage-0
' code settings they depend on. LineLoad_WallIndexes tags each line load with the wall it belongs
' to, and the PAXIAL routines later use those tags to add on-wall vertical loads to the axial
' force array RES.P. Calc_ALL_WallSurcharges first resets the surcharge arrays of a WallResults
' and then adds each load family in turn. Seismic, arching and wave or flood pressures come after
' the surcharges and can be folded into QpresI/QpresJ. Results are held in arrays indexed by node
' and stage number MyN, so every caller must pass the same stage to each routine.
Imports System.Reflection
Imports System.Math
Imports DEEPEX2014.MODprojectInfo.InputAndOutputUnitUnitSystem
Imports DEEPEX2014.MODsoils
Imports Newtonsoft.Json


Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Sets WallIndex on each line load from its X position relative to the walls stored in
    ''' Staging(0) and Staging(1). With no walls every load gets 0. Otherwise it acts only when the
    ''' section reports one wall and UseRwall is True. In every other case, and on any exception,
    ''' the indexes are left unchanged.
    ''' </summary>
    Public Sub LineLoad_WallIndexes(ByRef S As List(Of LineLoad), ByRef DS As DesignSection, UseRwall As Boolean)
        If S.Count = 0 Then Exit Sub
        Dim I As Integer
        Dim J As Integer
        Dim WallCount As Integer = DS.GetNumberOfWalls

        Try
            J = S.Count - 1
            If WallCount = 0 Then
                For I = 0 To J
                    S(I).WallIndex = 0
                Next
            ElseIf WallCount = 1 And UseRwall = True Then
                For I = 0 To J
                    ' Loads flagged as on a wall keep their existing index. Loads whose X lies
                    ' inside the first wall's width (between X and X+W) match no branch, so they
                    ' are left unchanged too.
                    If S(I).IsOnWall = False Then
                        ' Example with the left wall at X=0, W=1 and the right wall at X=10, W=1:
                        ' a load at X=-3 gets 0, one at X=5 gets -1, and one at X=12 gets +1.
                        If S(I).X <= DS.Staging(0).MyWall.X Then
                            S(I).WallIndex = 0
                        ElseIf S(I).X > (DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W()) And S(I).X <= DS.Staging(1).MyWall.X Then
                            S(I).WallIndex = -1
                        ElseIf S(I).X >= (DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W()) And S(I).X >= (DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W()) Then
                            S(I).WallIndex = +1
                        End If
                    End If
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Normalises the multiple-code list of wall 0, stage 0, and then gives every stage of walls 1
    ''' through GetNumberOfWalls a list built from it by MultCodeUse.CloneList. Other stages of
    ''' Staging(0) are not touched. Any exception ends the routine silently.
    ''' </summary>
    Sub PassZeroStageMultipleCodeSettingsToAllStages(ByRef DS As DesignSection)

        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim IWALL As Integer
        Dim StageCount As Integer = DS.GetNumberOfStages
        Dim VerifyUse As Boolean
        Dim SC1 As Integer
        Try
            J = DS.Staging(0).S(0).MultCode.Count - 1
            SC1 = MOD_SoilCodes.UserSoilCodes.Count - 1

            '---verify for conflicts-----
            For Each M As MultCodeUse In DS.Staging(0).S(0).MultCode
                ' CodesIsIncluded is cleared on every entry, so whatever set it later starts from
                ' False.
                M.CodesIsIncluded = False 'reset

                If M.UseCode = True Then VerifyUse = True
                ' Keeps the code index within the user soil code list; with 3 user codes (SC1=2),
                ' an index of 5 becomes 2. When there are no user codes, SC1 is -1 and indices are
                ' capped at -1.
                M.UserCodeIndex = Min(M.UserCodeIndex, SC1)
            Next
            ' Guarantees that at least one code is in use: the first entry is switched on, or, if
            ' the list is empty, a new entry using code index 0 is added.
            If VerifyUse = False Then
                If DS.Staging(0).S(0).MultCode.Count > 0 Then
                    DS.Staging(0).S(0).MultCode(0).UseCode = True

                Else
                    DS.Staging(0).S(0).MultCode.Add(New MultCodeUse() With {.UseCode = True, .UserCodeIndex = 0})
                End If
            End If
            ' -----pass the list on -----------
            If StageCount >= 1 Then
                For IWALL = 1 To DS.GetNumberOfWalls
                    ' Stages run from 0 to StageCount inclusive, so Staging(IWALL).S must have
                    ' StageCount+1 entries.
                    For I = 0 To StageCount
                        DS.Staging(IWALL).S(I).MultCode.Clear()
                        DS.Staging(IWALL).S(I).MultCode = MultCodeUse.CloneList(DS.Staging(0).S(0).MultCode)
                    Next
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Builds all external load pressures on one wall side (Windex) for stage MyN into MyW. Each
    ''' load family sits in its own Try block, so a failure in one is swallowed and the remaining
    ''' families are still added. Families run in this order: line loads, strips, wall surcharges,
    ''' footings, vertical impact, buildings, uniform areas, point loads, vehicles, trains, extruded
    ''' structures.
    ''' </summary>
    Public Sub Calc_ALL_WallSurcharges(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MyB As Boring, ByRef MyI As ProjectInformation, ByRef MyGWT As MODwater.GroundWaterStageData, ByVal IncludeWallSurcharges As Boolean, ByRef IncludeSeismic As Boolean, Use_Seismic_WOODcommands As Boolean, ByVal DR_SIDE As Integer, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, tempUserCode As General_SoilCode, ByRef UseStandardizedFactor As Boolean, ByRef StandardLoadFactor As Double, IncludeOnlyHydronamicEffectsB As Boolean, ByRef EchoString As String, ByRef SoilCase1 As Integer, ByVal AddFieldSurchargesToWallVerticalB As Boolean, ByRef IgnoreFieldSurchargesB As Boolean, PassSeismicToStageResultsB As Boolean, ByRef AddSeismicToSurchargeB As Boolean, ByRef AddWallEQinertiaToHyrdoB As Boolean, ByRef UseParatieSimplifiedApproachB As Boolean, ByRef UseCustomLineMode As Boolean, ByRef MySpaceS As String, ByRef MyXML As MyXML_Result, ByRef OptConsiderSoilArching As Boolean, ByRef optAddArchingToSurcharge As Boolean, ByRef OptConsiderDistributionAngle As Integer, ByRef MyWinst As WallInstance, ByRef Wsec As Wall, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef OptConsiderWavePressures As Boolean, ByRef OptAddWavePressuresToSurcharge As Boolean)
        Dim IBND As Integer
        Dim I As Integer, J As Integer, K As Integer
        Dim IWALL As Integer
        Dim AreActiveSTRIPS As Boolean = False
        Dim IncludeStripSurcharges As Boolean = True
        Dim IncludePointLoadSurcharge As Boolean = True
        Dim IncludeBuildingSurcharge As Boolean = True
        If DS.LineLoads.Count > 0 Then AreActiveSTRIPS = True
        Dim nW As Integer, TempI As Integer
        Dim tempR1(2) As Double
        Dim ErrorString As String
        Dim SeismicPraX As Double = 1
        Dim QCALCS As List(Of String)
        Dim SurchargeCases As Integer
        Dim FootingCases As Integer = -1
        Dim MyLoadFactor As Double

        Try
            ' If reading the count throws, IWALL keeps its default of 0, so strip surcharges stay
            ' included.
            IWALL = DS.Surcharges.Count - 1
        Catch ex As Exception
        End Try
        If IWALL < 0 Then IncludeStripSurcharges = False

        Try
            ' The reset must come before any of the accumulating calculations below, which add
            ' onto the stage's arrays.
            Reset_Surcharges(MyN, MyW)
        Catch ex As Exception
        End Try


        Try
            If AreActiveSTRIPS = True Then
                Calculate_LineSurcharges(MyN, MyW, MyST, Windex, DS, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor, MyST.UseElasticityRigidityEquations, MyXML, OptConsiderDistributionAngle, MyB, MySoils, MyWinst, Wsec, MyScratch, P3)
            End If
        Catch ex As Exception
        End Try


        Try
            ' Strip surcharges are skipped entirely when the simplified Paratie approach is
            ' selected.
            If IncludeStripSurcharges And UseParatieSimplifiedApproachB = False Then
                Calculate_StripSurcharges(MyN, MyW, MyST, Windex, DS, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor, AddFieldSurchargesToWallVerticalB, IgnoreFieldSurchargesB, MyST.UseElasticityRigidityEquations, True, MyXML, OptConsiderDistributionAngle, MyB, MySoils, MyWinst, MyScratch, P3)
            End If
        Catch ex As Exception
        End Try


        If IncludeWallSurcharges Then
            Try
                ' Wall surcharges run only if line loads or strip surcharges exist, and only when
                ' the caller passes IncludeWallSurcharges.
                If AreActiveSTRIPS = True Or IncludeStripSurcharges Then
                    Calculate_WallSurcharges(MyN, MyW, MyST, Windex, DS, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor, True, MyXML, MyScratch)
                End If
            Catch ex As Exception
            End Try
        End If

        Try

            If P3.Footings.Count > 0 Then
                Calculate_FootingStressesOnWall(P3.Footings, MyW, MyST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor, Windex, MySoils, MyWinst, True, MyScratch, P3, True)
            End If
        Catch ex As Exception
        End Try

        Try
            If DS.GetNumberOfWalls > 0 Then
                DeepCalculator.CalculateVerticalImpactStresses(MyW, MyST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor, Windex, MySoils, MyWinst, MyB, DS.OptUseDistributionSVEImpactApproachLEM, False, MyScratch, P3)
            End If
        Catch ex As Exception
        End Try


        MyLoadFactor = 1
        'BUILDINGS STRIPS
        Try

            If IncludeBuildingSurcharge = True Then


                For I = 0 To P3.Buildings.Count - 1
                    If P3.Buildings(I).IsActive(MyN) = True Then

                        J = MyW.QpresI.GetUpperBound(0)
                        MyLoadFactor = 1
                        ' Each active building gets its own load factor, which replaces the
                        ' default of 1 before its surcharge is placed.
                        MyLoadFactor = LoadFactor_Building(MyN, P3.Buildings(I), I, DS, MyST, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor)

                        Calculate_BuildingSurchargeOnWall(MyN, P3.Buildings(I), P3.Buildings(I).Foot, MyW, MyB, MyST, DS, MyLoadFactor, MyWinst, MyScratch, P3)
                        Try
                            ' Relief load is computed after the building surcharge and only for
                            ' buildings that request it; a failure there does not stop the
                            ' remaining buildings.
                            If P3.Buildings(I).IncludeReliefLoad Then
                                P3.Buildings(I).CALC_BuildingReliefLoad(MyN, MyWinst, MyST, MyB, MyGWT, MyI.UnitSystem, MySoils, DS, MyW, MyScratch, P3)
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
            I = I
        End Try


        Try
            For I = 0 To P3.UniformAreaSurcharges.Count - 1
                UniformSurcharge_PlaceToWall(MyN, P3.UniformAreaSurcharges(I), MyST, MyW, Windex, MyI.UnitSystem, tempUserCode, SoilCase1, I, DS, DR_SIDE, EchoString, UseStandardizedFactor, StandardLoadFactor, P3)
            Next
        Catch ex As Exception
        End Try


        Try
            For IBND = 0 To P3.PointLoads.GetUpperBound(0)
                PointLoad_PlaceToWall(MyN, P3.PointLoads(IBND), MyST, MyW, Windex, MyI.UnitSystem, tempUserCode, SoilCase1, DS, DR_SIDE, EchoString, IBND, UseStandardizedFactor, StandardLoadFactor, P3)
            Next
        Catch ex As Exception
        End Try


        Try
            For I = 0 To P3.Vehicles.GetUpperBound(0)
                Vehicle_PlaceQxToWall(MyN, P3.Vehicles(I), MyST, MyW, Windex, MyI.UnitSystem, tempUserCode, SoilCase1, DS, DR_SIDE, EchoString, I, UseStandardizedFactor, StandardLoadFactor, P3)
            Next
        Catch ex As Exception
        End Try


        Try
            TrainLoadCalculator.CalculateTrainTrackLoads(DS.Trains, MyN, MyW, MyST, Windex, DS, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor, True, MyST.MyXML, MyB, MySoils, MyWinst, Wsec, MyScratch, P3)
        Catch ex As Exception
        End Try


        Try

            ' Extruded structures are read from Project3D.ExtrudedStructures rather than from P3,
            ' and the scratch heading is written only when some exist.
            If Project3D.ExtrudedStructures Is Nothing = False Then
                If Project3D.ExtrudedStructures.Count > 0 Then
                    If MyScratch Is Nothing = False Then
                        MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.E.4 Extruded Structure Surcharge Calculations")
                    End If

                    ExtrudedStructure.CalculateLoadsOnSection(MyN, Project3D.ExtrudedStructures, MyST, MyW, Windex, tempUserCode, SoilCase1, DS, DR_SIDE, EchoString, False, 1, MySoils, MyScratch, P3)

                End If
            End If
        Catch ex As Exception
            If MyScratch Is Nothing = False Then
                ' Any exception in the extruded-structure step writes this message to the scratch
                ' writer.
                MyScratch.WriteMSG(vbTab & "No Uniform area surcharges on wall")
            End If
        End Try


        If IncludeSeismic Then
            If MyST.EQ_Use = True Then
                If DS.UseRightWall = True Then
                    ' For two-wall sections, mode 1 computes seismic pressures only for the left
                    ' side (Windex 0) and mode 2 only for the right side (Windex 1). Mode 0
                    ' computes them for both sides.
                    Select Case DS.EQ_SeismicModeTwoWalls
                        Case 0  'combined pressures
                        Case 1  'left wall pressures
                            If Windex = 1 Then GoTo SkipSeismic1
                        Case 2  'right wall pressures
                            If Windex = 0 Then GoTo SkipSeismic1
                    End Select
                End If
                ' Without WOOD commands, the hydrodynamic-only and wall-inertia-to-hydro options
                ' are forced to False. With WOOD commands, the caller's values are passed through.
                If Use_Seismic_WOODcommands = False Then
                    Calculate_Seismic_Pres(MyN, DR_SIDE, MyW, MyST, DS.Staging(Windex).Water, MyI, MyB, tempUserCode, False, EchoString, PassSeismicToStageResultsB, False, DS, Windex, UseCustomLineMode, MySoils, MySpaceS, False, MyXML, MyScratch, P3)
                Else 'use WOOD
                    Calculate_Seismic_Pres(MyN, DR_SIDE, MyW, MyST, DS.Staging(Windex).Water, MyI, MyB, tempUserCode, IncludeOnlyHydronamicEffectsB, EchoString, PassSeismicToStageResultsB, AddWallEQinertiaToHyrdoB, DS, Windex, UseCustomLineMode, MySoils, MySpaceS, False, MyXML, MyScratch, P3)
                End If

                I = MyW.EQI.GetUpperBound(0)
                J = MyW.QpresI.GetUpperBound(0)

                If I <> J Then  'size mismatch.....this happens
                    ' The seismic and surcharge arrays can differ in node count, so the smaller
                    ' bound is used. With an EQI bound of 50, a QpresI bound of 48 and Nd=60,
                    ' nodes 0 to 48 are summed.
                    J = Math.Min(J, I)
                End If

                If AddSeismicToSurchargeB Then
                    For I = 0 To Min(MyW.Nd, J)
                        MyW.QpresI(I, MyN) += MyW.EQI(I, MyN)
                        MyW.QpresJ(I, MyN) += MyW.EQJ(I, MyN)
                    Next
                End If
SkipSeismic1:
            End If
        End If


        ' Arching pressures fill two fresh arrays sized to the element elevations. They are always
        ' accumulated into ArchPressI/J and are added to the surcharge only when
        ' optAddArchingToSurcharge is set.
        If OptConsiderSoilArching Then
            I = MyW.RES.EL.GetUpperBound(0)
            ReDim tempR1(I)
            Dim rr2(I) As Double
            MyST.ArchingSettingsNL.GenerateArchingPressures(MyW, MyN, DS, Windex, tempR1, rr2, DR_SIDE)

            J = MyW.RES.EL.GetUpperBound(0)
            For I = 0 To J
                MyW.ArchPressI(I, MyN) += tempR1(I)
                MyW.ArchPressJ(I, MyN) += rr2(I)
            Next

            If optAddArchingToSurcharge Then
                J = MyW.RES.EL.GetUpperBound(0)
                For I = 0 To J
                    MyW.QpresI(I, MyN) += tempR1(I)
                    MyW.QpresJ(I, MyN) += rr2(I)
                Next
            End If
        End If

        Dim WavePressResults As Boolean
        If OptConsiderWavePressures Then
            WavePressResults = False

            ' A wave design method above 0 or a flood calculation mode above 0 marks results as
            ' available; both can run in the same stage.
            If MyST.WaveSettings.DesignMethod > 0 Then
                ' Do the wave pressure
                MyST.WaveSettings.CalculateWavePressures(MyN, DS, Windex, MyST.MyXML, MyW, P3, True, tempUserCode, UseStandardizedFactor, StandardLoadFactor)
                WavePressResults = True
            End If

            If DS.Staging(Windex).S(MyN).FloodSettings.CalculationMode > 0 Then 'flood
                FloodLoadCalculatorASCE7.CalculateFloodPressuresOnWallSide(DS, MyN, Windex, MyW, tempUserCode.S(0), P3.WallSections, UseStandardizedFactor, StandardLoadFactor, False, False, MyST.MyXML)
                WavePressResults = True
            End If

            If OptAddWavePressuresToSurcharge And WavePressResults Then

                J = MyW.RES.EL.GetUpperBound(0)
                For I = 0 To J
                    MyW.QpresI(I, MyN) += MyW.uWaveL(I, MyN) - MyW.uWaveR(I, MyN)
                    MyW.QpresJ(I, MyN) += MyW.uWaveL(I, MyN) - MyW.uWaveR(I, MyN)
                Next

                J = MyW.RES.EL.GetUpperBound(0)
                For I = 0 To J
                    MyW.QpresI(I, MyN) += MyW.uFlowL(I, MyN) - MyW.uFlowR(I, MyN)
                    MyW.QpresJ(I, MyN) += MyW.uFlowL(I, MyN) - MyW.uFlowR(I, MyN)
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds the vertical force of each active on-wall line load belonging to wall nWINDEX to the
    ''' axial force of stage MyN, scaled by MyW.S. Any exception stops processing silently.
    ''' </summary>
    Public Sub PAXIAL_VerticalLineLoads(ByRef L As List(Of LineLoad), ByRef MyW As WallResults, ByRef nWINDEX As Integer, ByRef MyN As Integer)
        If L.Count = 0 Then Exit Sub
        Dim I As Integer
        Dim J As Integer
        Try
            For J = 0 To L.Count - 1
                If L(J).WallIndex = nWINDEX And L(J).IsOnWall = True And L(J).IsActive(MyN) Then
                    For I = 0 To MyW.Nd
                        ' Each node at or below the load elevation receives the full force. For
                        ' example, Pz=10 with S=2 adds 20 to every node with EL <= Z.
                        If MyW.RES.EL(I) <= L(J).Z(MyN) Then
                            MyW.RES.P(I, MyN) += L(J).Pz(MyN) * MyW.S
                        End If
                    Next
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds on-wall vertical surcharges defined by two elevation/intensity pairs to the axial force
    ''' of stage MyN, scaled by MyW.S. Nodes inside the loaded span receive a per-element share, and
    ''' nodes below it receive the lower-end value.
    ''' </summary>
    Public Sub PAXIAL_VerticalSurcharge(ByRef S As List(Of Surcharge), ByRef MyN As Integer, ByRef MyW As WallResults, ByRef nWINDEX As Integer)
        If S.Count = 0 Then Exit Sub

        Dim I As Integer
        Dim J As Integer
        Dim SLOPE As Double
        Dim ZMAX As Double
        Dim ZMIN As Double

        Dim POINT1 As Double
        Dim POINT2 As Double
        Try
            For J = 0 To S.Count - 1
                If S(J).WallIndex = nWINDEX And S(J).IsOnWall = True And S(J).IsActive(MyN) Then
                    ZMAX = Max(S(J).z(0, MyN), S(J).z(1, MyN))
                    ZMIN = Min(S(J).z(0, MyN), S(J).z(1, MyN))

                    ' POINT1 always holds the scaled intensity at the higher elevation (ZMAX) and
                    ' POINT2 the one at the lower elevation (ZMIN), whichever end was listed
                    ' first.
                    If S(J).z(0, MyN) > S(J).z(1, MyN) Then
                        POINT1 = S(J).Qz(0, MyN) * MyW.S
                        POINT2 = S(J).Qz(1, MyN) * MyW.S

                        ' Example with z0=10, z1=4, Qz0=5, Qz1=2 and S=1: ZMAX=10, ZMIN=4,
                        ' POINT1=5, POINT2=2, and SLOPE=(2-5)/(4-10)=0.5.
                        SLOPE = (POINT2 - POINT1) / (ZMIN - ZMAX)
                    ElseIf S(J).z(0, MyN) < S(J).z(1, MyN) Then
                        POINT1 = S(J).Qz(1, MyN) * MyW.S
                        POINT2 = S(J).Qz(0, MyN) * MyW.S
                        SLOPE = (POINT2 - POINT1) / (ZMIN - ZMAX)
                    End If


                    ' When both elevations are equal, the surcharge contributes nothing.
                    If ZMIN <> ZMAX Then
                        For I = 1 To MyW.Nd
                            If MyW.RES.EL(I) < ZMAX And MyW.RES.EL(I) >= ZMIN Then
                                ' The increment is the element length EL(I+1)-EL(I) times
                                ' (2*POINT1 + SLOPE*(ZMAX-EL))/2. In the example above, a node at
                                ' EL=7 gets the length times (10+1.5)/2 = 5.75. The loop starts at
                                ' node 1 and reads EL(I+1), so EL needs an entry beyond Nd.
                                MyW.RES.P(I, MyN) += (MyW.RES.EL(I + 1) - MyW.RES.EL(I)) * (2 * POINT1 + SLOPE * (ZMAX - MyW.RES.EL(I))) / 2
                            ElseIf MyW.RES.EL(I) < ZMIN Then
                                ' Nodes below the loaded span get POINT2 (2 in the example) added
                                ' once each.
                                MyW.RES.P(I, MyN) += POINT2
                            End If
                        Next
                    End If

                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

End Module
End Namespace
