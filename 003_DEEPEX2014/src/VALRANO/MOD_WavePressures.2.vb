' Computes the wave loads on a quay wall for one construction stage and stores them in the
' WallResults arrays at that stage's index. The main routine first compares the water level on
' each side with that side's ground surface to decide which sides carry water, and it estimates
' the overtopping flow for one chosen side. For each side that carries water,
' WaterTypeDirectionLeft or WaterTypeDirectionRight gives the wave direction. That side then
' either takes run-up pressures or has base values built and applied as high or retreating wave
' pressures. Steps are logged to the MyXML report, and the stage pressures may finally be scaled
' by a code factor.
Option Explicit On

Imports DEEPEX2014.MOD_General_Math
Imports DEEPEX2014.MOD_General_Geometry

Namespace DEEPEX2014
Partial Module MOD_WavePressures
    Partial Public Class WaveAnalysisSettings



        ''' <summary>
        ''' Value of DesignMethod that routes high-water sides to CalculateWaveRunUpPressures
        ''' instead of the standard pressure build-up.
        ''' </summary>
        Public Const DesignMethod_WaveRunup As Integer = 13


        Public Sub CalculateWavePressures(ByRef MyN As Integer,
                                          ByRef DS As DesignSection,
                                          ByRef Windex As Integer,
                                          ByRef MyXML As MyXML_Result,
                                          ByRef Wres As WallResults,
                                          ByRef P3 As Project3D_Deep,
                                          AmplifyWavePressures As Boolean, ByRef tempUserCode As General_SoilCode,
                                          UseStandardFactor As Boolean, StandardFactor As Double)


            ' The whole routine is a no-op unless the quay module is enabled, so Wres is left
            ' untouched for this stage.
            If EnableQuayModule = False Then Exit Sub

            Dim ST0 As Stage
            ST0 = DS.Staging(Windex).S(MyN)

            Dim surfaceEL_L As Double
            surfaceEL_L = ST0.GetSurfaceELleft
            Dim surfaceEL_R As Double
            surfaceEL_R = ST0.GetSurfaceELright

            ' A wall top at or below both ground surfaces produces no standard wave load, so the
            ' routine stops here; run-up design is the one method allowed to continue.
            If ST0.WallTopActive <= Math.Min(surfaceEL_R, surfaceEL_L) Then
                If DesignMethod = DesignMethod_WaveRunup Then
                Else
                    Exit Sub
                End If
            End If

            ' Held at zero, so the side tests below compare the water level directly with the
            ' surface elevation.
            Dim PopStepWaveNb As Double = 0
            Dim wLeft As Double
            Dim wRight As Double

            ST0.GetLeftRightWaterElev(wLeft, wRight, DS.Staging(Windex).MyWall.X)

            MyXML.Add_SimpleText("Examine wave pressures for stage " & ST0.Name)
            MyXML.Add_SimpleEqual("EL", "wL", Math.Round(wLeft, 3), DS.ProjectInfo.UnitL & " water level of left side")
            MyXML.Add_SimpleEqual("EL", "wR", Math.Round(wRight, 3), DS.ProjectInfo.UnitL & " water level of right side")


            Dim leftProtected As Boolean
            Dim rightProtected As Boolean

            ' A side counts as carrying water when its level is above that side's surface
            ' elevation, or failing that above a reference point: the first point of SurfaceL here
            ' and the last point of SurfaceR below. Example: wLeft 2.0 with surfaceEL_L 1.5 sets
            ' leftProtected.
            If wLeft + PopStepWaveNb > surfaceEL_L Then
                leftProtected = True
            Else
                If wLeft > ST0.SurfaceL(0).Y Then leftProtected = True
            End If

            If wRight + PopStepWaveNb > surfaceEL_R Then
                rightProtected = True
            Else
                If wRight > ST0.SurfaceR(ST0.SurfaceR.GetUpperBound(0)).Y Then rightProtected = True
            End If


            Try

                Dim TempSW_Elev As Double
                Dim TempSW_Elev_EL As Double
                Dim SWdir As Integer = 1

                ' When neither side carries water, none of these branches runs, so the overtop
                ' estimate gets zero elevations and direction +1.
                If leftProtected = True And rightProtected = False Then
                    TempSW_Elev = wLeft
                    TempSW_Elev_EL = surfaceEL_L
                    SWdir = -1
                End If

                If leftProtected = False And rightProtected = True Then
                    TempSW_Elev = wRight
                    TempSW_Elev_EL = surfaceEL_R
                    SWdir = 1
                End If

                ' With water on both sides, the left side is chosen only when
                ' WaterTypeDirectionLeft reports high water (1); a retreat (-1) or no water (0)
                ' falls back to the right side.
                If leftProtected = True And rightProtected = True Then

                    If WaterTypeDirectionLeft(ST0) > 0 Then
                        TempSW_Elev = wLeft
                        TempSW_Elev_EL = surfaceEL_L
                        SWdir = -1
                    Else
                        'default to right side surcharge
                        TempSW_Elev = wRight
                        TempSW_Elev_EL = surfaceEL_R
                        SWdir = +1
                    End If

                End If

                ' SWdir is -1 for the left side and +1 for the right side, the same side
                ' convention passed to the pressure routines below.
                Wres.q_overtop(MyN) = OvertopFlowRate(MyN, DS, Windex, TempSW_Elev, TempSW_Elev_EL, MyXML, SWdir,
                                                              Wres.overTopEQ(MyN), P3)

            Catch ex As Exception
                ' A failed overtopping estimate is recorded as -1 for this stage instead of
                ' aborting, and the pressure steps that follow still run.
                Wres.q_overtop(MyN) = -1
            End Try

            Dim WTl As Integer
            Dim WTr As Integer

            Dim zLWT As Double
            Dim pLWT As Double

            Dim zRWT As Double
            Dim pRWT As Double

            Dim PLfront As Double
            Dim PLback As Double
            Dim PLback_WATER As Double
            Dim PLbase_WATER As Double
            Dim PbaseLfront As Double
            Dim PbaseLback As Double

            Dim wave_frontL As Double
            Dim wave_backL As Double
            Dim wave_back_WATERL As Double

            Dim PRfront As Double
            Dim PRback As Double
            Dim PRback_WATER As Double
            Dim PRbase_WATER As Double
            Dim PbaseRfront As Double
            Dim PbaseRback As Double

            Dim wave_frontR As Double
            Dim wave_backR As Double
            Dim wave_back_WATERR As Double


            'perfom back wall and wave pressures as two different proceedures--if both sides are protected EL<surface (case water does not overtop wall)


            If leftProtected = True Then

                WTl = WaterTypeDirectionLeft(ST0)

                If WTl <> 0 Then

                    ' Under run-up design, a retreat coming from WaveType 0 (Side 1) or
                    ' WaveTypeLeft 0 (Side 3) is promoted to high water so that run-up is applied;
                    ' a retreat from Side 0 is kept.
                    If DesignMethod = DesignMethod_WaveRunup Then
                        If WTl < 0 Then
                            Select Case Side
                                Case 1
                                    If WaveType = 0 Then WTl = 1
                                Case 3
                                    If WaveTypeLeft = 0 Then WTl = 1
                            End Select
                        End If
                    End If

                    Dim WaveRunUpAnalysisPerformedLeft As Boolean = False
                    'DEEP 29.12: If the Design method is 13_wave run-up, then the left-side load is computed using a different method. At this point, the code continues if the method 13 is active, otherwise it calculates the pressures with the standard Deep method.

                    If WTl = 1 And DesignMethod = DesignMethod_WaveRunup Then

                        'Caculate wave run-up pressures 
                        WaveRunUpAnalysisPerformedLeft = True
                        ' Once run-up has handled this side, the flag skips the standard
                        ' base-value path, so the two methods never both write the left-side
                        ' pressures.
                        CalculateWaveRunUpPressures(DS, ST0, Wres, MyN, -1, Windex, MyXML, P3)
                    End If
                    If WaveRunUpAnalysisPerformedLeft = False Then

                        ' Fills the front, back, water and base pressure outputs by reference, and
                        ' these feed the apply calls that follow; -1 selects the left side.
                        GenerateWavePressureBaseValues(MyN, DS, Windex, wLeft, surfaceEL_L, MyXML, -1, wave_frontL,
                                                       wave_backL, zLWT, PLfront, PLback, PLback_WATER,
                                                       wave_back_WATERL, DesignMethod, PLbase_WATER, PbaseLfront, PbaseLback, P3)

                        ' A retreating wave uses the still-water level and the back-water profile,
                        ' with its pressures negated to reverse the load direction.
                        If WTl = -1 Then

                            If Not MyXML Is Nothing Then MyXML.Add_SimpleText("Apply retreating wave pressures on left side")

                            'Back-stream calculations (reverse water direction)

                            ApplyWavePressuresLeft(MyN, Wres, wLeft, wave_back_WATERL, zLWT, -PLback_WATER, -PLbase_WATER)


                            ' The back base pressure is sign-reversed unless
                            ' LowWaveBaseAssumeUplift is set, in which case it is stored as
                            ' computed, as uplift.
                            If LowWaveBaseAssumeUplift = False Then PbaseLback *= -1
                            Wres.pu_wave_baseL(MyN) = PbaseLback

                        ElseIf WTl = 1 Then

                            'Front-stream calculations

                            If Not MyXML Is Nothing Then MyXML.Add_SimpleText("Apply high wave pressures on left side")


                            ApplyWavePressuresLeft(MyN, Wres, wave_frontL, wave_backL, zLWT, PLfront, PLback)


                            ' A high wave stores the front base pressure, while a retreating wave
                            ' stores the back base pressure.
                            Wres.pu_wave_baseL(MyN) = PbaseLfront


                        End If
                    End If
                End If
            End If

            If rightProtected = True Then

                WTr = WaterTypeDirectionRight(ST0)

                If WTr <> 0 Then

                    ' Mirrors the left-side promotion for the right side, using WaveType when Side
                    ' is 2 and WaveTypeRight when Side is 3.
                    If DesignMethod = DesignMethod_WaveRunup Then
                        If WTr < 0 Then
                            Select Case Side
                                Case 2
                                    If WaveType = 0 Then WTr = 1
                                Case 3
                                    If WaveTypeRight = 0 Then WTr = 1
                            End Select
                        End If
                    End If

                    Dim WaveRunUpAnalysisPerformedRight As Boolean = False
                    'DEEP 29.12: If the Design method is 13_wave run-up, then the right-side load is computed using a different method. At this point, the code continues if the method 13 is active, otherwise it calculates the pressures with the standard Deep method.

                    If WTr = 1 And DesignMethod = DesignMethod_WaveRunup Then

                        'Caculate wave run-up pressures 
                        WaveRunUpAnalysisPerformedRight = True
                        ' Right-side run-up uses direction +1, which is why the standard path
                        ' below is skipped for this side.
                        CalculateWaveRunUpPressures(DS, ST0, Wres, MyN, 1, Windex, MyXML, P3)
                    End If
                    If WaveRunUpAnalysisPerformedRight = False Then

                        GenerateWavePressureBaseValues(MyN, DS, Windex, wRight, surfaceEL_R, MyXML, 1, wave_frontR,
                                                       wave_backR, zRWT, PRfront, PRback, PRback_WATER,
                                                       wave_back_WATERR, DesignMethod, PRbase_WATER, PbaseRfront, PbaseRback, P3)

                        ' Same split as on the left: still-water level with negated back-water
                        ' pressures for a retreat, and front/back wave profile pressures for a
                        ' high wave.
                        If WTr = -1 Then

                            If Not MyXML Is Nothing Then MyXML.Add_SimpleText("Apply retreating wave pressures on right side")

                            'Back-stream calculations (reverse water direction)

                            ApplyWavePressuresRight(MyN, Wres, wRight, wave_back_WATERR, zRWT, -PRback_WATER, -PRbase_WATER)


                            ' Same rule as on the left: without the uplift assumption the
                            ' retreating base pressure is sign-reversed.
                            If LowWaveBaseAssumeUplift = False Then PbaseRback *= -1
                            Wres.pu_wave_baseR(MyN) = PbaseRback

                        ElseIf WTr = 1 Then

                            'Front-stream calculations

                            If Not MyXML Is Nothing Then MyXML.Add_SimpleText("Apply high wave pressures on right side")


                            ApplyWavePressuresRight(MyN, Wres, wave_frontR, wave_backR, zRWT, PRfront, PRback)


                            Wres.pu_wave_baseR(MyN) = PbaseRfront


                        End If
                    End If
                End If
            End If

            If AmplifyWavePressures = True Then

                ' One factor is taken from the first entry of the user soil code and used for both
                ' the favourable and the unfavourable multipliers.
                Dim pFav = tempUserCode.S(0).ReturnWaveFactorUnfavorable(False, True)
                Dim pUnfav = pFav


                If UseStandardFactor = True Then
                    ' Divides out the standard factor. Example: a code factor of 1.3 with
                    ' StandardFactor 1.3 gives 1.0, so the pressures are left unchanged.
                    pFav = pFav * (1 / StandardFactor)
                    pUnfav = pUnfav * (1 / StandardFactor)

                End If


                If Not MyXML Is Nothing Then MyXML.Add_SimpleEqual("LF", "wave.pressures", Math.Round(pFav, 3), " multiplier for waver pressures")

                ' Runs after both sides are filled, so the scaling covers every wave pressure
                ' stored for this stage.
                AmplifyStageWavePressures(pFav, pUnfav, Wres, MyN)

            End If

        End Sub

        ''' <summary>
        ''' Maps the wave settings onto the left-side load direction: 1 for high water, -1 for
        ''' retreating water, and 0 for none. Any unlisted Side or wave-type value leaves the
        ''' default return of 0.
        ''' </summary>
        Public Function WaterTypeDirectionLeft(ByRef ST As Stage) As Integer

            Const No_Water As Integer = 0
            Const Retreat_Water As Integer = -1
            Const High_Water As Integer = 1

            Select Case Me.Side
                Case 0
                    ' With Side 0 the two sides are opposed: a positive DR_Side gives retreat on
                    ' the left and high water on the right, and any other value gives the reverse.
                    If ST.DR_Side > 0 Then
                        WaterTypeDirectionLeft = Retreat_Water
                    Else
                        WaterTypeDirectionLeft = High_Water
                    End If
                Case 1
                    Select Case Me.WaveType

                        Case 0 : WaterTypeDirectionLeft = Retreat_Water
                        Case 1 : WaterTypeDirectionLeft = High_Water
                    End Select
                Case 2
                    ' Side 2 loads only the right side, so the left side gets no wave pressures
                    ' and the caller skips it.
                    WaterTypeDirectionLeft = No_Water

                Case 3
                    Select Case Me.WaveTypeLeft

                        Case 0 : WaterTypeDirectionLeft = Retreat_Water
                        Case 1 : WaterTypeDirectionLeft = High_Water
                    End Select
            End Select

        End Function

        ''' <summary>
        ''' Right-side counterpart of WaterTypeDirectionLeft with the roles of Side 1 and Side 2
        ''' swapped; it uses WaveTypeRight when Side is 3.
        ''' </summary>
        Public Function WaterTypeDirectionRight(ST As Stage) As Integer

            Const No_Water As Integer = 0
            Const Retreat_Water As Integer = -1
            Const High_Water As Integer = 1


            Select Case Me.Side
                Case 0
                    ' The opposite of the left-side result for the same DR_Side, so under Side 0
                    ' one side is always high and the other retreating.
                    If ST.DR_Side > 0 Then

                        WaterTypeDirectionRight = High_Water

                    Else

                        WaterTypeDirectionRight = Retreat_Water

                    End If
                Case 1
                    ' Side 1 loads only the left side, so no pressures are applied on the right.
                    WaterTypeDirectionRight = No_Water

                Case 2

                    Select Case Me.WaveType

                        Case 0 : WaterTypeDirectionRight = Retreat_Water
                        Case 1 : WaterTypeDirectionRight = High_Water
                    End Select


                Case 3
                    Select Case Me.WaveTypeRight

                        Case 0 : WaterTypeDirectionRight = Retreat_Water
                        Case 1 : WaterTypeDirectionRight = High_Water
                    End Select
            End Select


        End Function

    End Class

End Module
End Namespace
