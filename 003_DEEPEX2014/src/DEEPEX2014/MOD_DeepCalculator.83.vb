Option Explicit On

Imports Clipper2Lib
Imports DEEPEX2014.MODprojectInfo
Imports System.Math
Imports Microsoft.VisualBasic.CompilerServices

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    'Governing DS can not be called in parallel with the other call, because it has the ability to modify multiple walls at the same time

    Partial Public Class DeepCalculator

        ''' <summary>
        ''' Runs one construction stage for wall Windex. It logs the start, sets the stage's
        ''' soil-code factors in a working code, picks the driving side, adds the surcharges,
        ''' computes the hydraulic, basal, circular and toe-wedge safety factors, and advances the
        ''' progress bar. The stage is marked calculated only after all of these steps; most
        ''' failures are caught and logged so the stage still completes.
        ''' </summary>
        Public Shared Sub CalculateStage(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MySP As List(Of Support),
                                         ByRef MyGWT As GroundWaterStageData, ByRef MyB As Boring, ByRef MyI As ProjectInformation,
                                         ByVal Windex As Integer, ByRef MySoils As List(Of Soil),
                                         ByVal tempUserCode1 As General_SoilCode, ByRef DS As DesignSection, ByRef TXT_Up As TextBox, ByRef ImpactFromWallIndex As Integer,
                                         ByRef DS_Index As Integer, ByRef TXT_MSG As TextBox, ByRef PBAR As ProgressBar, ByRef PBARbase As Integer,
                                         ByRef UseCustomLineMode As Boolean, ByRef MyFRM As FormMainNew, ByRef OptRecalcWaterAndSoilStressesB As Boolean,
                                         ByRef OptUseDistribitionAngle As Integer,
                                         ByRef MyWinst As WallInstance, ByRef Wsec As Wall, ByRef MyScratch As ScratchWriter,
                                         ByRef P3 As Project3D_Deep)

            ' MSG is passed to each load routine to collect failure text. MSG_b starts with two
            ' tabs so the basal messages print indented.
            Dim MSG As String = "" 'message about any potential failure
            Dim MSG_b As String = vbTab & vbTab 'message about basal failure 

            'create a temporary usercode
            Dim tempUserCode As New General_SoilCode
            ' All factor changes in this stage go into tempUserCode, the result of Clone, and none
            ' are written to tempUserCode1.
            tempUserCode = tempUserCode1.Clone

            'NOTE 1: Governing Driving Side is not called in parallel
            'NOTE 2: tempUserCode1 may be updated if multiple soil codes are present, they will add resisting forces to the resisting side code
            'but the driving code will not be changed

            Dim i, StageWallSide, StageSupportWall, StageSupportSide As Integer
            ' StageSupportNo is 0 on every path, since its only assignment is 0. Every load
            ' routine below therefore receives support 0.
            Dim StageSupportNo As Integer
            Dim Msg1 As String
            Dim Msg2, ST, BasalReport As String
            Dim LPurge, LEqull, DS2 As Double
            Dim StageWithDrivingMultiCodesB, CustomCaseB As Boolean

            '******************************************************************************************
            'Resisting side code, possibly multiple code
            '******************************************************************************************

            If MyScratch IsNot Nothing Then
                ST = "***********************************************************************************"
                MyScratch.WriteMSG(ST)
            End If

            If MyScratch IsNot Nothing Then
                ST = "***********************************************************************************"
                MyScratch.WriteMSG(ST)
            End If


            ' A failure while building or posting the start message is ignored so the analysis
            ' still runs.
            Try


                ' A single wall gets no side label. For two walls, Windex 0 is labelled Left, 1 is
                ' labelled Right, and any other index is printed as a number.
                If DS.UseRightWall = False Then
                    Msg1 = "Start limit-equilibrium analysis, Stage No. " & MyN.ToString & ", name: " & MyST.Name
                Else
                    If Windex = 0 Then
                        Msg1 = "Start limit-equilibrium analysis, Left wall, Stage No. " & MyN.ToString & ", name: " & MyST.Name
                    ElseIf Windex = 1 Then
                        Msg1 = "Start limit-equilibrium analysis, Right wall, Stage No. " & MyN.ToString & ", name: " & MyST.Name
                    Else
                        Msg1 = "Start limit-equilibrium analysis, wall " & Windex & "  Stage No. " & MyN.ToString & ", name: " & MyST.Name

                    End If
                End If
                ' The XML gets the message without the line break, while the scratch file and text
                ' box get the version ending in CrLf.
                MyST.MyXML.Add_SimpleText(Msg1)
                Msg1 = Msg1 & vbCrLf
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Msg1)
                Call Update_TXTbox(TXT_MSG, Msg1)
            Catch ex As Exception
            End Try

            '********************************************************************
            'BEGIN conventional analysis process
            '********************************************************************


            'we start with tempDS which may have up to 3 states,
            'this multistage multicode, if multicodes used, and multistage if used, will be introduced as we execute the calculations
            'We start with multicode at stage 1, then we add multicode and multistage at stages 2.......n
            'tempDS, will be used throughout the calculation process. As many as 3 potential states may exist and they will be called as needed
            '   ---state 1: base state (MyN may need to be called)
            '   ---state 2: multistaging (lower stage), this may be introduced at stage > 1,  50% and 100% of predrilling (for most codes)
            '                             it is only called as required

            '********************************************************************
            'Initial soil properties
            '********************************************************************

            'determine initial soil factors (lowest soil case)

            Dim F_DriveEarth_Low, F_gSTAB_Low, F_gDSTAB_Low, F_RES_Low, F_EQ_Low, F_LPfavor_Low, F_LVfavor_Low, F_HY As Double

            ' A value of 1 leaves loads and resistances unfactored when the stage uses no soil
            ' code.
            F_DriveEarth_Low = 1
            F_gSTAB_Low = 1
            F_RES_Low = 1
            F_gDSTAB_Low = 1
            F_EQ_Low = 1
            F_LPfavor_Low = 1
            F_LVfavor_Low = 1
            F_HY = 1


            'update soil factors from original code, if Resisting Side
            'used to evaluate governing Driving side
            If MyST.SoilCode_Use = True And MyST.UseMultipleCodes = False Then
                ' With a single code, the factors come from the global SoilCodes list at the
                ' stage's code index and case. Its consequence factors are copied into the working
                ' code.
                F_DriveEarth_Low = SoilCodes.ElementAt(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_DriveEarth
                F_gSTAB_Low = SoilCodes.ElementAt(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_gSTAB
                F_RES_Low = SoilCodes.ElementAt(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_RES
                F_gDSTAB_Low = SoilCodes.ElementAt(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_gDSTAB
                F_EQ_Low = SoilCodes.ElementAt(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_EQ
                F_LPfavor_Low = SoilCodes.ElementAt(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_LPfavor
                F_LVfavor_Low = SoilCodes.ElementAt(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_LVfavor
                F_HY = SoilCodes.ElementAt(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_HYDgDST
                tempUserCode.ConsequenceFactors = MOD_SoilCodes.ConsequenceFactor.CloneList(SoilCodes.ElementAt(MyST.SoilCode_Index).ConsequenceFactors)
                StageWithDrivingMultiCodesB = True
            ElseIf MyST.UseMultipleCodes = True Then
                F_DriveEarth_Low = tempUserCode.S(0).F_DriveEarth
                F_gSTAB_Low = tempUserCode.S(0).F_gSTAB
                F_gDSTAB_Low = tempUserCode.S(0).F_gDSTAB
                F_RES_Low = tempUserCode.S(0).F_RES
                F_EQ_Low = tempUserCode.S(0).F_EQ
                F_LPfavor_Low = tempUserCode.S(0).F_LPfavor
                F_LVfavor_Low = tempUserCode.S(0).F_LVfavor
                F_HY = tempUserCode.S(0).F_HYDgDST
                StageSupportNo = 0
                StageWithDrivingMultiCodesB = True
            End If

            'we need to define tempDS soil code factors
            'lowest design approach
            'passive side for FS and soil code
            tempUserCode.S(0).F_gDSTAB = F_gDSTAB_Low 'F_gDSTAB may be updateed lated
            tempUserCode.S(0).F_gSTAB = F_gSTAB_Low
            tempUserCode.S(0).F_RES = F_RES_Low
            tempUserCode.S(0).F_DriveEarth = F_DriveEarth_Low
            tempUserCode.S(0).F_EQ = F_EQ_Low  ' some codes assume a reduction factor for favor matetrial
            tempUserCode.S(0).F_LPfavor = F_LPfavor_Low
            tempUserCode.S(0).F_LVfavor = F_LVfavor_Low
            tempUserCode.S(0).F_HYDgDST = F_HY

            '********************************************************************
            'Establish main soil case in the design approach or LRF combined soil code
            '********************************************************************

            If Not DS.Staging(0).S(MyN).SoilCode_Use = False And DS.Staging(0).S(MyN).UseMultipleCodes = False Then

                StageSupportSide = DS.Staging(0).S(MyN).SoilCode_Index
                StageSupportWall = DS.Staging(0).S(MyN).SoilCode_Case

                StageWithDrivingMultiCodesB = True
                DS.Return_TempUserCode(MyN, 0, tempUserCode)

                MyST.MyXML.Add_SimpleText("Design approach (or LRFD combination) is used:")
                MyST.MyXML.Add_SimpleText(SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).Name & ", case " & SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).Name)

            End If

            '********************************************************************
            'Begin limit-equilibrium analysis
            '********************************************************************

            '********************************************************************
            'Governing wall seismic surcharge pressures, line surcharges
            'Governing driving side is defined by ratio of AS/RS
            '********************************************************************

            'update soil codes with possible seismic loads
            DS2 = 1
            ' The global-multiplier adjustment is applied before DrivingSide, so the governing
            ' side is chosen with the adjusted case 0 factors.
            If StageWithDrivingMultiCodesB = True Then
                If tempUserCode.S(0).UseGlobalMultiplierInLEM = True Then
                    tempUserCode.S(0) = AdjustSoilCaseForEffectOfActions(tempUserCode.S(0))

                End If
            End If

            'driving side is resisting side defined by landpressures (both design approach and resisting side code can be changed here)
            'DS index is set to 0 because driving side is always calculated one side at the time

            Try
                ' Any exception is swallowed and StageWallSide keeps its default of 0, so DR_Side
                ' and every surcharge call below receive side 0.
                StageWallSide = DrivingSide(i, MyW, MyST, DS.Staging(0).S(MyN), DS.Water(Windex, MyN), MyB, MyI.UnitSystem, MySoils, tempUserCode, DS, Windex,
                                        UseCustomLineMode, MyWinst, P3)
            Catch ex As Exception
            End Try

            'since landpressure has a side wall, and may be assymetric, we need to determine governing side to propoerly calculate surcharges
            'and seismic coefficients. Additionally if any spring is on the base wall, and DrivingSide =RightSide, the O_bar is a line projected from
            'the right soil spring to the back of the wall
            MyST.DR_Side = StageWallSide

            ' The table is written after DrivingSide, so it shows any change that call made to
            ' tempUserCode.
            If MyScratch IsNot Nothing Then MyScratch.WriteSoilCodeCaseTable(tempUserCode, 0)

            'In this sub, tempUserCode was modified 1) if UserCode option 3 was applied with a high WLF with option 2 or 8 as Kp

            If StageWithDrivingMultiCodesB = True Then
                '********************************************************************
                'Write driving multiple soil codes used in this stage
                '********************************************************************
                Call GenerateSoilCode_toXML(tempUserCode, 0, MyST.MyXML, DS.HasSoilReinforcements, DS.HasSoilReinforcementSupports)
            End If



            ' This runs after the driving side is set and before the surcharges, so the stresses
            ' use the updated tempUserCode and DR_Side.
            If OptRecalcWaterAndSoilStressesB = True Then
                Call CalculateLEM_WaterPressuresAndVerticalStresses(MyN, MyW, DS, MyST, DS.Staging(Windex).Water, MyB, MySoils,
                                                                    tempUserCode, UseCustomLineMode, Windex, MyI, MyWinst, MyScratch, P3)
            End If

            'flownet generated in the paralled sub needs to be taken to the main process
            Dim FlowNetIsCalculatedLocall As Boolean = MyST.FlowNetIsCalculated

            '********************************************************************
            'Reset surcharge loads and vehicle loads
            Call Reset_Surcharges(MyN, MyW)
            'Set seismic pressures at wall if active
            '********************************************************************

            Dim WallSurcharge_method As Integer

            ' With no active wall no surcharges are added, so the stage keeps the reset loads and
            ' goes straight to the hydraulic safety factor.
            If MyST.AnyWallIsActive = False Then
                'Continue
            Else 'if there is an active wall, include a surcharge based upon selection option
                WallSurcharge_method = DS.OptUseDistributionSurchargeApproachLEM

                Select Case WallSurcharge_method
                    ' Methods 9, 10 and 11 add wall surcharges only, and line, strip and train
                    ' loads are skipped. The footing, building, area, point, vehicle and extruded
                    ' loads below apply for every method.
                    Case 9, 10, 11


                        ' Each load type has its own Try, so a failing type only logs a "No ..."
                        ' line and the remaining types are still added.
                        Try
                            If MyScratch IsNot Nothing Then
                                MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.C. Wall Surcharges Calculations")
                            End If
                            Call Calculate_WallSurcharges(MyN, MyW, MyST, Windex, DS, tempUserCode, 0, MSG, StageWallSide,
                                                      False, 1, True, MyST.MyXML, MyScratch)
                        Catch ex As Exception
                            If MyScratch IsNot Nothing Then
                                MyScratch.WriteMSG(vbTab & "No Wall Surcharges")
                            End If
                        End Try


                    Case Else

                        '********************************************************************
                        'Line Loads
                        '********************************************************************

                        Try

                            If MyScratch IsNot Nothing Then
                                MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.A. Line Surcharges Calculations")
                            End If
                            Call Calculate_LineSurcharges(MyN, MyW, MyST, Windex, DS, tempUserCode, 0, MSG, StageWallSide,
                                                          False, 1, MyST.UseElasticityRigidityEquations, MyST.MyXML, OptUseDistribitionAngle, MyB, MySoils,
                                                          MyWinst, Wsec, MyScratch, P3)
                        Catch ex As Exception
                            If MyScratch IsNot Nothing Then
                                MyScratch.WriteMSG(vbTab & "No Line Loads")
                            End If
                        End Try

                        '********************************************************************
                        'Strip Loads
                        '********************************************************************

                        Try
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.B. Strip Surcharges Calculations")
                            Call Calculate_StripSurcharges(MyN, MyW, MyST, Windex, DS, tempUserCode, 0, MSG, StageWallSide,
                                                           False, 1, True, False, MyST.UseElasticityRigidityEquations, True, MyST.MyXML,
                                                           OptUseDistribitionAngle, MyB, MySoils, MyWinst, MyScratch, P3)
                        Catch ex As Exception
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbTab & "No Strip Loads")
                        End Try


                        '********************************************************************
                        'Wall surcharges (Ph at the top level of the wall)
                        '********************************************************************

                        Try


                            If MyScratch IsNot Nothing Then
                                MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.C. Wall Surcharges Calculations")
                            End If
                            Call Calculate_WallSurcharges(MyN, MyW, MyST, Windex, DS, tempUserCode, 0, MSG, StageWallSide,
                                                          False, 1, True, MyST.MyXML, MyScratch)

                        Catch ex As Exception
                            If MyScratch IsNot Nothing Then
                                MyScratch.WriteMSG(vbTab & "No Wall Surcharges")
                            End If
                        End Try


                        '********************************************************************
                        'Train Load
                        '********************************************************************

                        Try
                            ' Train failures are ignored without any scratch message.
                            Call TrainLoadCalculator.CalculateTrainTrackLoads(DS.Trains, MyN, MyW, MyST, Windex, DS, tempUserCode,
                                                                              StageSupportNo, BasalReport, StageWallSide, False, 1, True, MyST.MyXML, MyB, MySoils,
                                                                              MyWinst, Wsec, MyScratch, P3)


                        Catch ex As Exception
                        End Try
                End Select

                '********************************************************************
                'Footing and base-of-wall region
                '********************************************************************

                Try
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.D. Footing Stresses Calculations")
                    End If


                    Call Calculate_FootingStressesOnWall(P3.Footings, MyW, MyST, MyN, DS, tempUserCode, StageSupportNo, MSG, StageWallSide,
                                                         False, 1, Windex, MySoils, MyWinst, True, MyScratch, P3, True)

                Catch ex As Exception
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG(vbTab & "No Footings are present")
                    End If
                End Try

                '********************************************************************
                'Area surcharge
                '********************************************************************
                Dim CorrectiveFactor As Double
                CorrectiveFactor = 1
                'the consequence factor should not be used here, becuase building surcharge loads do not change with consequence factor, and the
                'use of S codes have to factor surcharge the active load and reduce the passive and friction.

                Try
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.D. Building Stresses Calculations")
                    End If
                    ' Only buildings active at stage MyN are processed. An exception from
                    ' LoadFactor_Building or Calculate_BuildingSurchargeOnWall is caught outside
                    ' the loop, so the remaining buildings are skipped. Only relief-load failures
                    ' are caught per building.
                    For i = 0 To P3.Buildings.Count - 1
                        If P3.Buildings(i).IsActive(MyN) = True Then
                            ' The factor is reset to 1 for every building, so a value from the
                            ' previous building never carries over.
                            CorrectiveFactor = 1
                            CorrectiveFactor = LoadFactor_Building(MyN, P3.Buildings(i), i, DS, MyST, tempUserCode, StageSupportNo, MSG, StageWallSide,
                                                                   False, 1)
                            MyST.MyXML.Add_SimpleText("Examine surcharges on wall from 3D building " & i & ": " & P3.Buildings(i).Name)
                            If MyScratch IsNot Nothing Then
                                MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.D." & i & ". Building " & i & " Stresses")
                            End If

                            Call Calculate_BuildingSurchargeOnWall(MyN, P3.Buildings(i), P3.Buildings(i).Foot, MyW, MyB, MyST, DS, CorrectiveFactor, MyWinst, MyScratch, P3)
                            ' The relief load is applied after the building surcharge. A failure
                            ' here only logs a message and the loop moves on to the next building.
                            Try
                                If P3.Buildings(i).IncludeReliefLoad = True Then
                                    'Calculate Effective Relief Load

                                    MyST.MyXML.Add_SimpleText("Consider basement volume to remove stresses from building " & i)
                                    Call P3.Buildings(i).CALC_BuildingReliefLoad(MyN, MyWinst, MyST, MyB, MyGWT, MyI.UnitSystem, MySoils, DS, MyW, MyScratch, P3)
                                End If
                            Catch ex As Exception
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbCrLf & vbTab & "The building does not include Relief Load")
                            End Try
                        End If

                    Next
                Catch ex As Exception
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG(vbTab & "No building stresses")
                    End If
                End Try

                '********************************************************************
                'Uniform area surcharge
                '********************************************************************
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.E. Uniform Area Surcharges Calculations")
                End If
                Try
                    ' A missing list is skipped. An empty list runs the loop zero times.
                    If Not P3.UniformAreaSurcharges Is Nothing Then

                        If MyScratch IsNot Nothing Then
                            MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.E.1 Uniform area surcharges on wall Calculations")
                        End If

                        For i = 0 To P3.UniformAreaSurcharges.Count - 1

                            Call UniformSurcharge_PlaceToWall(MyN, P3.UniformAreaSurcharges(i), MyST, MyW, Windex, MyI.UnitSystem, tempUserCode,
                                                              StageSupportNo, i, DS, StageWallSide, MSG, False, 1, P3)

                        Next
                    End If
                Catch ex As Exception
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG(vbTab & "No Uniform area surcharges on wall")
                    End If
                End Try

                '********************************************************************
                'Point load
                '********************************************************************
                Try
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.E.2 Point loads on wall Calculations")
                    End If
                    If Not P3.PointLoads Is Nothing Then

                        ' For an empty array GetUpperBound(0) is -1, so the loop body never runs.
                        For i = 0 To P3.PointLoads.GetUpperBound(0)

                            Call PointLoad_PlaceToWall(MyN, P3.PointLoads(i), MyST, MyW, Windex, MyI.UnitSystem, tempUserCode, StageSupportNo, DS,
                                                       StageWallSide, MSG, i, False, 1, P3)
                        Next
                    End If
                Catch ex As Exception
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG(vbTab & "No point loads on wall")
                    End If
                End Try

                '********************************************************************
                'Fitted Vehicle loads
                '********************************************************************

                Try
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.E.3 Vehicle surcharges Calculations")
                    End If
                    If Not P3.Vehicles Is Nothing Then

                        For i = 0 To P3.Vehicles.GetUpperBound(0)

                            Vehicle_PlaceQxToWall(MyN, P3.Vehicles(i), MyST, MyW, Windex, MyI.UnitSystem, tempUserCode, StageSupportNo,
                                                           DS, StageWallSide, MSG, i, False, 1, P3)
                        Next
                    End If
                Catch ex As Exception
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG(vbTab & "No Vehicle surcharges")
                    End If
                End Try

                '********************************************************************
                'Extruded structures
                '********************************************************************

                Try
                    If Not P3.ExtrudedStructures Is Nothing Then
                        ' Extruded structures are processed only when the list exists and holds at
                        ' least one item.
                        If P3.ExtrudedStructures.Count <> 0 Then

                            If MyScratch IsNot Nothing Then
                                MyScratch.WriteMSG(vbCrLf & vbTab & "3.2.E.4 Extruded Structure Surcharge Calculations")
                            End If

                            Call ExtrudedStructure.CalculateLoadsOnSection(MyN, P3.ExtrudedStructures, MyST, MyW, Windex, tempUserCode,
                                                                           StageSupportNo, DS, StageWallSide, BasalReport, False, 1, MySoils, MyScratch, P3)
                        End If

                    End If
                Catch ex As Exception
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG(vbTab & "No Uniform area surcharges on wall")
                    End If
                End Try

            End If

            '********************************************************************
            'Hydraulic safety factor (simple flow)
            '********************************************************************
            Call Calculate_FShyd_SimpleFlow(MyN, MyST, MyW, MyGWT, tempUserCode.S(0), MyI, True, MyST.MyXML, DS.Staging(Windex).Water)

            '********************************************************************
            'Initialize EPBsp, EPs0, ELTk and EPTk
            '********************************************************************
            Dim PreliminaryB As Boolean = DS.EquationInclude.IncludePreliminaryKaKpEquations

            'when driver soil code is used, BDsrk and many other parameters need to be calculated to produce AAPPk and other
            'these parameters, like friction angle which can be conservative on both sides

            If (MyST.Drive_PressureMethod = 0 Or MyST.Drive_PressureMethod = 8 Or MyST.Drive_PressureMethod = 9 Or MyST.Drive_PressureMethod = 6) = True Then
                ' Pressure methods 0, 6, 8 and 9 with friction type 0 always need the preliminary
                ' Ka/Kp values, even when the equation option leaves them off.
                If MyWinst.DFrictionType = 0 Then PreliminaryB = True
            End If

            ' This must follow the final value of PreliminaryB and precede Conventional_Method,
            ' which uses these pressures.
            Call SetUp_SPRpressures(MyN, MyW, MyST, PreliminaryB, MyST.MyXML, MyWinst, P3.Soils, MyI)

            ' Wall elements get base moments only after the conventional method runs.
            ' Place_TotalSoilHorPress below runs in either case.
            If DS.UseConventional = True Then
                Call Conventional_Method(MyN, MyW, MyST, MySP, DS.Water(Windex, MyN), MyB, MyI, Windex, MySoils, tempUserCode,
                                     DS, TXT_Up, ImpactFromWallIndex, DS_Index, StageSupportNo, MSG, UseCustomLineMode,
                                     MyST.MyXML, MyFRM, MyWinst, DS.GetWallSection(Windex, P3), MyScratch, P3)

                Try
                    ' Moments are distributed only when wall elements exist. Failures here are
                    ' ignored.
                    If DS.WallElements.Count > 0 Then
                        DS.WallElements(0).DistributeBaseWallMomentsToElements(DS.Staging(Windex).Wres, Windex, DS.WallElements,
                                                                               P3.WallSections, MyN, DS.ProjectInfo, True, True, DS, P3)
                    End If
                Catch ex As Exception
                End Try
            End If

            'create total soil force wall for total soil horizonal pressures
            Call Place_TotalSoilHorPress(DS.Staging(Windex).Wres, MyST, MyN)

            '********************************************************************
            'Calculate FS for Basal Stability
            '********************************************************************

            'If failure already occurred LZK has value linked to depth TZK
            'Hydraulic dike failure returns no available LZK and at least one available TZK

            Dim Base_Equation As String
            Dim BasalToeZk As Double

            Try

                BasalReport = ""

                If MyST.Calculate_BasalFS = True Then

                    Dim BasalB As Boolean = DS.EquationInclude.IncludeBasalFScalculations
                    ' The left wall passes its own stage twice. A right wall passes the left
                    ' wall's stage MyN as the second stage, so the basal check for both walls
                    ' refers to the same left-wall stage.
                    If Windex = 0 Then
                        MyST.FS_BasalStability = Calculate_BasalFSIndex(MyN, MyW, MyB, MyST, MyST, MyGWT, MyI, MySoils, tempUserCode,
                                                                        DS, BasalToeZk, UseCustomLineMode, BasalReport, MSG_b,
                                                                        BasalB, MyST.MyXML, Windex, MyWinst, P3)
                    End If
                    If DS.UseRightWall = True And Windex >= 1 Then
                        MyST.FS_BasalStability = Calculate_BasalFSIndex(MyN, MyW, MyB, MyST, DS.Staging(0).S(MyN), MyGWT, MyI, MySoils, tempUserCode,
                                                                        DS, BasalToeZk, UseCustomLineMode, BasalReport, MSG_b,
                                                                        BasalB, MyST.MyXML, Windex, MyWinst, P3)
                    End If

                    MyST.FS_BasalIsCalculated = True
                Else
                    MyST.FS_BasalIsCalculated = False
                End If

            Catch ex As Exception
                ' Any failure inside the basal calculation leaves the stage marked as not
                ' calculated, whatever value FS_BasalStability already holds.
                MyST.FS_BasalIsCalculated = False
            End Try


            ' An empty report writes nothing to the scratch file.
            If BasalReport <> "" Then
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(BasalReport)
            End If

            '********************************************************************
            'Calculate toe FS circular failure
            ' for failure occurring below the toe of wall (zk=0)
            '********************************************************************
            MyST.ToeFS_Circular = -1

            ' ToeFS_Circular keeps -1 when circular failure is not requested, so -1 means not
            ' evaluated.
            If MyST.Use_FS_Circular = True Then
                Dim zTOE As Double

                ' When the basal methods already contain a circular equation, zTOE comes back from
                ' that check and is reused. It is accepted only if the basal calculation
                ' succeeded; otherwise ToeFS_Circular stays at -1 and no separate circular
                ' analysis runs.
                If MyST.BasalFS_Methods.ElementAt(0).HasBASALFS_Equation_Circular(MyST.BasalFS_Methods, zTOE) Then
                    If MyST.FS_BasalIsCalculated = True Then
                        MyST.ToeFS_Circular = zTOE
                    End If
                Else
                    MyST.MyXML.Add_SimpleText("Calculate safety factor for circular failure about lowest support level:")
                    'make temporary soil code to ensure piping equations will not run
                    Dim tempUserCode2 As General_SoilCode
                    ' tempUserCode2 is a separate copy, so substituting the slope code does not
                    ' alter tempUserCode.
                    Call CopySoilCode(tempUserCode, tempUserCode2)
                    ' This reads stage 0 of the left-wall staging, not stage MyN, so the choice of
                    ' slope soil code is the same for every stage. Case 0 of the copy is replaced
                    ' only for single-code projects that have a custom slope code.
                    If DS.Staging(0).S(0).UseMultipleCodes = False Then
                        If DS.SlopeSR(0).UseCustomSoilCode = True Then
                            tempUserCode2.S(0) = SoilCodes.ElementAt(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case)
                        End If
                    End If
                    Dim BasalB As Boolean = DS.EquationInclude.IncludeBasalFScalculations
                    MyST.ToeFS_Circular = Calculate_BasalFSIndex_CircularSlope(P3, MyN, MyW, MyB, MyST, DS.Staging(0).S(MyN), MyGWT, MyI, MySoils, tempUserCode2,
                                                                               DS, BasalToeZk, UseCustomLineMode, BasalReport, MSG_b, BasalB,
                                                                               MyST.MyXML, Windex, True)

                End If
            End If

            '********************************************************************
            'Calculate FS for Toe wedge
            '********************************************************************

            MyST.TipWedgeFS.FS = -1
            ' The toe wedge is evaluated on the side opposite the driving side, hence the negated
            ' DR_Side. It is never run when springs are used, so the FS keeps the -1 it was set to
            ' above.
            If DS.UseSprings = False Then

                If MyST.Use_FS_TipWedge = True Then
                    MyST.TipWedgeFS.FS = MyST.TipWedgeFS.ToeBaseWedgeFS(MyN, MyW, MyST, DS, -MyST.DR_Side, tempUserCode, MySoils, MyB, Windex, P3)
                End If
            End If

            Try

                If DS.UseRightWall = False Then
                    Msg1 = "Completed Conventional analysis, Stage No. " & MyN.ToString & ", name: " & MyST.Name & vbCrLf
                Else
                    If Windex = 0 Then
                        Msg1 = "Completed Conventional analysis, Left wall, Stage No. " & MyN.ToString & ", name: " & MyST.Name & vbCrLf
                    ElseIf Windex = 1 Then
                        Msg1 = "Completed Conventional analysis, Right wall, Stage No. " & MyN.ToString & ", name: " & MyST.Name & vbCrLf
                    Else
                        Msg1 = "Completed Conventional analysis, wall " & Windex & ", Stage No. " & MyN.ToString & ", name: " & MyST.Name & vbCrLf
                    End If
                End If
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG(vbCrLf & vbTab & Msg1)
                End If
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("**********************************************************************" & vbCrLf)
                End If
                Call Update_TXTbox(TXT_MSG, Msg1)
            Catch ex As Exception
            End Try


            ' The progress value counts stages from 1. For example, with PBARbase 10 and stage MyN
            ' 3 the bar is set to 14.
            Call UpdateProgressBar(PBAR, PBARbase + MyN + 1)

            'after calculation is completed we shoud be at the final design wall condition


            MyST.IsCalculated = True

        End Sub


    End Class


End Module
End Namespace
