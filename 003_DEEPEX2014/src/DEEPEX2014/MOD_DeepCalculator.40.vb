' Builds the lateral earth pressures on the wall springs for one construction stage. One routine
' places driving pressures, another places resisting pressures, and two functions give the
' depth-dependent ratio of an FHWA apparent pressure envelope. Each placement routine first runs a
' slope check, then dispatches on the stage's pressure method to a routine that writes into the
' spring data of the shared WallResults, then applies stage-wide adjustments in a fixed order. The
' driving routine adds a separate below-subgrade step, and the resisting routine ends by capping
' passive pressures. Stage index MyN selects which entry of each spring's per-stage arrays is read
' and written.
Option Explicit On
Imports System.Windows.Forms
Imports DEEPEX2014.MOD_Geometry
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports Clipper2Lib
Imports MathNet.Numerics
Imports DEEPEX2014.MOD_WMATA
Imports DEEPEX2014.MOD_WallTemplate
Imports System.Text.Json
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Caps stage MyN's Sp and R values at MaxPress on the springs of one side. MySide -1 selects
    ''' the left springs (SpLI, SpLJ) and 1 selects the right springs (SpRI, SpRJ); any other value
    ''' changes nothing. Values at or below the cap, including negatives, pass through Math.Min
    ''' unchanged. For example, a cap of 40 turns 55 into 40 and leaves 30 as 30.
    ''' </summary>
    Public Sub Resist_LimitMaxPressure(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer,
                                        ByVal MaxPress As Double)

        Dim Li As Integer
        If MySide = -1 Then
            'restrain left side
            For Li = 0 To MyW.Nd

                If MyW.SpLI(Li).IsActive(MyN) = True Then
                    MyW.SpLI(Li).Sp(MyN) = Math.Min(MyW.SpLI(Li).Sp(MyN), MaxPress)
                    MyW.SpLI(Li).R(MyN) = Math.Min(MyW.SpLI(Li).R(MyN), MaxPress)
                End If
                If MyW.SpLJ(Li).IsActive(MyN) = True Then
                    MyW.SpLJ(Li).Sp(MyN) = Math.Min(MyW.SpLJ(Li).Sp(MyN), MaxPress)
                    MyW.SpLJ(Li).R(MyN) = Math.Min(MyW.SpLJ(Li).R(MyN), MaxPress)
                End If
            Next Li

        End If
        If MySide = 1 Then
            'restrain right side
            For Li = 0 To MyW.SpRI.GetUpperBound(0)
                If MyW.SpRI(Li).IsActive(MyN) = True Then
                    MyW.SpRI(Li).Sp(MyN) = Math.Min(MyW.SpRI(Li).Sp(MyN), MaxPress)
                    MyW.SpRI(Li).R(MyN) = Math.Min(MyW.SpRI(Li).R(MyN), MaxPress)
                End If
                If MyW.SpRJ(Li).IsActive(MyN) = True Then
                    MyW.SpRJ(Li).Sp(MyN) = Math.Min(MyW.SpRJ(Li).Sp(MyN), MaxPress)
                    MyW.SpRJ(Li).R(MyN) = Math.Min(MyW.SpRJ(Li).R(MyN), MaxPress)
                End If
            Next Li
        End If
    End Sub
    ''' <summary>
    ''' Places driving pressures on side DR_Side for stage MyN. The steps run in this order: active
    ''' slope check, surface inclination, spring initial values, method-specific pressures,
    ''' below-subgrade pressures, then an optional Ka multiplier. Methods that find no excavation
    ''' jump to an at-rest fallback instead of their own routine.
    ''' </summary>
    Public Sub Place_ActingPressures1(ByVal MyN As Integer, ByRef MyW As WallResults,
            ByRef MyST As Stage, ByRef MySTF As Stage, MyGWTY As GroundWaterStageData,
            ByRef MyB As Boring,
            ByRef MyU As Integer, ByVal DR_Side As Integer, ByRef MySoils As List(Of Soil),
            ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection,
            ByVal SkipKaCalcs As Boolean, ByRef TXT_UP As System.Windows.Forms.TextBox, ByRef UseCustomLineMode As Boolean,
            ByRef MyXML As MyXML_Result, ByRef MyFRM As FormMainNew, ByRef OptShowFRM As Boolean,
            ByRef Windex As Integer, ByRef OptAllow3D As Boolean, ByRef MyWinst As WallInstance, ByRef MyScratch As ScratchWriter,
            ByRef P3 As Project3D_Deep)



        Dim FHWA_sAng As Double, MyEmbed As Double
        Dim MyMSG As String
        Dim theInd As String = vbTab & vbTab
        Dim theMsg As String = ""
        ' Runs ahead of every pressure method, with this stage's excavation index taken from
        ' MyW.RES.iExc.
        Check_Slope_Active_Solution(MyN, MyW, MyGWTY, 1, MyST, MySTF, DR_Side, MyW.RES.iExc(MyN), MyU,
                MySoils, tempUserCode, DS, TXT_UP, UseCustomLineMode, MyFRM, OptShowFRM, OptAllow3D, MyWinst, MyScratch, P3, Windex)

        Dim go_GoRankineOnly As Boolean
        ' SingleStageSurfaceAlpha fills FHWA_sAng by reference and returns go_GoRankineOnly; its
        ' Boolean argument is True when DR_Side is zero or negative. Both results are passed to
        ' the Peck, FHWA, AASHTO, adaptive, Schnabel 1982 and EAB routines below.
        If DR_Side > 0 Then
            go_GoRankineOnly = SingleStageSurfaceAlpha(FHWA_sAng, MyST, False)
        Else
            go_GoRankineOnly = SingleStageSurfaceAlpha(FHWA_sAng, MyST, True)
        End If

        ' Runs for every method before the dispatch.
        PassSpringSaToSaInitial(MyN, MyW, DR_Side)

        Select Case MyST.Drive_PressureMethod

            Case MDrive.Rankine_Classic_ComboLessPassive
                Calc_Message = "Stage " & MyN & " Calculations " & vbCrLf
                Calc_Message += "Conventional: Active Driving Pressure Calculations"
                Drive_Ka(MyN, MyW, DR_Side)
                If MyST.UseWallFRA = True Then
                    Drive_ReCALC_WallFriction(MyN, DR_Side, MyW, MyST, theMsg, theInd, False, MyXML, MyWinst, P3.Soils, DS.ProjectInfo)

                End If

            Case MDrive.Peck_LimitHT
                ' When the last point of the left surface has the same elevation as the first
                ' point of the right surface, the stage counts as having no excavation. Control
                ' then jumps to the at-rest fallback instead of placing the trapezoid.
                If MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y = MyST.SurfaceR(0).Y Then GoTo GoCheckExcavationTRAPEZOIDAL
                Drive_Ka_Trap(MyN, MyW, DR_Side, MyST.Drive_Ka_Mult, MyST.Drive_Ka_HtriBot, MyST.Drive_Ka_Htri, MyST.UseWallFRA,
                        MyST, MyB, MySoils, tempUserCode, SkipKaCalcs, theMsg, theInd, MyXML, DS, Windex, MyWinst, True, P3.Soils)
            Case MDrive.Peck_TBActive
                Drive_Peck(MyN, MyW, DR_Side, MyST.mClay, MyST.Use50PerCentLimitStiffProfiles,
                           theMsg, theInd, go_GoRankineOnly, FHWA_sAng, MyXML, P3.Soils, P3.GeneralInfo,
                           MyST.FHWA_PECK_SOFT_CLAY_METHOD)
            Case MDrive.TwoStep
                ' Embedment is the elevation difference between this stage's surface node and
                ' excavation node; for example, 100.0 minus 85.0 gives 15.0.
                MyEmbed = MyW.RES.EL(MyW.RES.iSUR(MyN)) - MyW.RES.EL(MyW.RES.iExc(MyN))

                ' MyMSG is cleared before each call and written to the scratch output afterwards,
                ' so each routine's messages are emitted once.
                MyMSG = ""
                Drive_TwoStep(MyN, DR_Side, MyW, MyST, MyGWTY, MyEmbed,
                   MyMSG, theInd, MyXML, P3.GeneralInfo)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MyMSG)

                MyMSG = ""
                Drive_ShMIN_Clays(MyN, MyW, DR_Side, MyST, MyB, False, MySoils, tempUserCode, MyMSG, theInd, MyXML, DS.ProjectInfo)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MyMSG)
                MyMSG = ""
            Case MDrive.TwoStepUser
                Drive_TwoStepUser(MyN, DR_Side, MyW, MyST, MyGWTY, MyEmbed, MyMSG, theInd, MyXML, P3.GeneralInfo)

            Case MDrive.FHWA_PRESSURES
                ' An exception from this method is reported to the scratch output and the results
                ' text, leaving whatever pressures were already placed, and the below-subgrade step
                ' still runs. The same holds for the other Try blocks in this Select.
                Try
                    FHWA_PRESSURES(MyN, DS, DS.ProjectInfo, MyW, MyST, MyGWTY, DS.Supports, MyB, MySoils,
                                   tempUserCode, Windex, SkipKaCalcs, UseCustomLineMode, MyXML, go_GoRankineOnly, FHWA_sAng,
                                   DR_Side, MyWinst, MyScratch, P3)
                Catch EX As Exception
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(theInd & "* FHWA pressure calculation failed for stage " & CStr(MyN) & ": " & EX.Message)
                    MyXML.Add_SimpleText("FHWA pressure calculation failed: " & EX.Message & " Driving pressures for this stage may be incomplete.")

                End Try

            Case MDrive.AASHTO_TempWorksPressures
                Try
                    AASHTO_TEMP_WORKS_PRESSURES(MyN, DS, DS.ProjectInfo, MyW, MyST, MyGWTY, DS.Supports, MyB, MySoils,
                                   tempUserCode, Windex, SkipKaCalcs, UseCustomLineMode, MyXML, go_GoRankineOnly, FHWA_sAng,
                                   DR_Side, MyWinst, MyScratch, P3)
                Catch EX As Exception
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(theInd & "* AASHTO temporary works pressure calculation failed for stage " & CStr(MyN) & ": " & EX.Message)
                    MyXML.Add_SimpleText("AASHTO temporary works pressure calculation failed: " & EX.Message & " Driving pressures for this stage may be incomplete.")

                End Try

            Case MDrive.AdaptiveAparent
                Try
                    Drive_AdaptiveAparent(MyN, DS, DS.ProjectInfo, MyW, MyST, MyGWTY, DS.Supports, MyB, MySoils,
                                   tempUserCode, Windex, SkipKaCalcs, UseCustomLineMode, MyXML, go_GoRankineOnly, FHWA_sAng,
                                   MyWinst, MyScratch, P3)
                Catch EX As Exception
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(theInd & "* Adaptive apparent pressure calculation failed for stage " & CStr(MyN) & ": " & EX.Message)
                    MyXML.Add_SimpleText("Adaptive apparent pressure calculation failed: " & EX.Message & " Driving pressures for this stage may be incomplete.")

                End Try

            Case MDrive.Schnabel_1982
                If MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y = MyST.SurfaceR(0).Y Then GoTo GoCheckExcavationTRAPEZOIDAL
                ' Reuses the trapezoid routine with the fixed arguments 1.4, 20 and 0 in place of
                ' the stage's multiplier and heights.
                Drive_Ka_Trap(MyN, MyW, DR_Side, 1.4, 20, 0, MyST.UseWallFRA, MyST, MyB, MySoils, tempUserCode, SkipKaCalcs, theMsg, theInd, MyXML, DS, Windex, MyWinst, True, P3.Soils)

            Case MDrive.ALLEN_2021_HybridSCHABEL
                ' Same no-excavation test as above, but this method also reports the reversion to
                ' the scratch output and to the results text before jumping.
                If MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y = MyST.SurfaceR(0).Y Then
                    MyMSG = ""
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(theInd & "* In this stage there is no excavation, Schnabel method cannot be applied, solution automatically reverted to at-rest for stage " & CStr(MyN))
                    MyXML.Add_SimpleText("No excavation in current stage, Schnabel method cannot be applied. Solution automatically reverted to at-rest conditions.")
                    GoTo GoCheckExcavationTRAPEZOIDAL
                End If
                MyMSG = ""
                Drive_Schabel1982(MyN, DS, DS.ProjectInfo, MyW, MyST, MyGWTY, DS.Supports, MyB, MySoils, tempUserCode, Windex, SkipKaCalcs, UseCustomLineMode, MyXML, go_GoRankineOnly, FHWA_sAng, MyWinst, MyScratch, P3)

            Case MDrive.NYC_DEP
                ' Trapezoid routine with the fixed arguments 1.36, 10 and 20 and with wall
                ' friction off; the minimum surcharge step then runs afterwards.
                Drive_Ka_Trap(MyN, MyW, DR_Side, 1.36, 10, 20, False, MyST, MyB, MySoils, tempUserCode, SkipKaCalcs, MyMSG, theInd, MyXML, DS, Windex, MyWinst, True, P3.Soils)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MyMSG)
                MyMSG = ""
                MOD_Surcharges.NYC_DEP_MinSurcharge(MyST, MyW, MyN, DS.ProjectInfo, MySoils, MyWinst)

            Case MDrive.At_Rest

                ' At-rest pressures are followed by a wedge recheck. The next case repeats both
                ' steps and then passes the stage's Ka/Ko ratio to Drive_KaKo.
                Drive_Ko(MyN, MyW, DR_Side)
                RecheckSKo_ForWedgeSolution(MyN, DR_Side, MyW, MyST, theMsg, theInd)

            Case MDrive.At_Rest_WithM
                Drive_Ko(MyN, MyW, DR_Side)
                RecheckSKo_ForWedgeSolution(MyN, DR_Side, MyW, MyST, theMsg, theInd)
                Drive_KaKo(MyN, MyW, DR_Side, MyST.Drive_KaKoRat)

            Case MDrive.EAB
                Try
                    Dim EABobj As New MOD_GermanEAB.EABmethods
                    EABobj.Analyze(MyW, Windex, DR_Side, MyN,
                               DS, MyST, theMsg, go_GoRankineOnly, FHWA_sAng, MyXML, MySoils,
                               MyWinst, P3.Soils, P3)
                Catch ex As Exception
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(theInd & "* EAB pressure calculation failed for stage " & CStr(MyN) & ": " & ex.Message)
                    MyXML.Add_SimpleText("EAB pressure calculation failed: " & ex.Message & " Driving pressures for this stage may be incomplete.")

                End Try


            Case MDrive.WMATA
                WMATA_METHODS.SetEarthPressures(MyN, MyW, DS, Windex, MyST, MyXML, P3.WallSections, DR_Side, MySoils, MyWinst, P3)


            Case MDrive.CUSTOM
                'MY Xml, custom pressures
                MyXML.Add_SimpleText("Driving lateral earth pressures from user defined values:")

                Drive_Custom(MyN, DR_Side, MyW, MyST)

            ' Methods without a case here, including Rankine_With_Ka_M, place no method-specific
            ' driving pressures in this Select.
            Case Else

        End Select

        ' Skips the at-rest fallback, so only the jumps from the no-excavation tests reach it.
        GoTo GoFinishBelowSubgrade
' Reached only by the GoTo statements in the Peck_LimitHT, Schnabel_1982 and
' ALLEN_2021_HybridSCHABEL cases. It places at-rest pressures with the same wedge recheck as the
' At_Rest case.
GoCheckExcavationTRAPEZOIDAL:
        Drive_Ko(MyN, MyW, DR_Side)
        RecheckSKo_ForWedgeSolution(MyN, DR_Side, MyW, MyST, theMsg, theInd)
GoFinishBelowSubgrade:
        ' Runs after every method and after the fallback alike. Codes 1 to 4 select zero, active,
        ' user-slope and NYC DEP pressures; any other code adds nothing.
        Select Case MyST.DriveType_PressuresBelowGrade

            Case 2
                MyXML.Add_SimpleText("Active lateral driving soil pressures defined below excavation subgrade.")
                ' Spring Ka values are adjusted for the section's soil changes before the
                ' below-subgrade active pressures are placed, and the minimum clay pressure check
                ' runs last.
                MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN, DS.Soil_Changes, MyST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, False, MyWinst, 1)
                Drive_Ka_BelowSubgrade(MyN, DR_Side, MyW)
                '20230901
                ' for 2d calcs all soils are at MIN at rest values
                MyMSG = ""
                Drive_ShMIN_Clays(MyN, MyW, DR_Side, MyST, MyB, False, MySoils, tempUserCode, MyMSG, theInd, MyXML, DS.ProjectInfo)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MyMSG)
                MyMSG = ""

            Case 1
                MyXML.Add_SimpleText("Zero lateral driving soil pressures defined below excavation subgrade.")
                Drive_Zero_BelowSubgrade(MyN, DR_Side, MyW)

            Case 3
                MyXML.Add_SimpleText("Active lateral pressures below excavation subgrade with user defined pressure and slopes.")
                Drive_UserDefinedSlopeMethod(MyN, DR_Side, MyW, MyST, DS, True, MyXML)
            Case 4
                MyXML.Add_SimpleText("Active lateral pressures below excavation subgrade with NYC DEP approach.")
                SetActBelowExcNYCDEP(MyW, MyN, FHWA_sAng, DR_Side, MyST, MyWinst)

        End Select
        ' Runs after the below-subgrade step. Rankine_With_Ka_M has no case in the Select above,
        ' so this multiplier is the only method-specific step for it.
        If MyST.Drive_PressureMethod = MDrive.Rankine_With_Ka_M Then
            Drive_KaMult(MyN, MyW, DR_Side, MyST.Drive_Ka_Mult)
        End If
    End Sub


    ''' <summary>
    ''' Places resisting pressures on side RS_Side for stage MyN. The steps run in this order:
    ''' passive slope check, method-specific pressures, optional removal of passive pressure over a
    ''' depth, then an optional cap.
    ''' </summary>
    Public Sub Place_ResistingPressures1(ByRef Windex As Integer, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage,
            ByRef MySTF As Stage, ByRef MyGWTY As GroundWaterStageData,
           ByRef MyB As Boring, ByVal RS_Side As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil),
           ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean,
           ByRef MySpaceS As String, ByRef tempECHO As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef TXT_Up As System.Windows.Forms.TextBox,
           ByRef MyFRM As FormMainNew, ByRef OptShowFRMB As Boolean, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)

        Calc_Message = "Stage " & MyN & " Calculations " & vbCrLf
        Calc_Message += "Conventional: Resisting Pressure Calculations Slope Check"
        ' The argument 5 selects the passive mode of the slope check, in contrast to the 1 used
        ' for the active check.
        Check_Slope_Passive_Solution(MyN, MyW, MyGWTY, 5, MyST, MySTF, RS_Side, MyW.RES.iExc(MyN), MyU,
                MySoils, tempUserCode, DS, UseCustomLineMode, TXT_Up, MyFRM, OptShowFRMB, Winst, P3, Windex, True)

        ' The at-rest cases use MRest members while the other cases use MPass members, and all of
        ' them are matched against the stage setting by their numeric values.
        Select Case MyST.Resist_PressureMethod

            Case MPass.Rankine_Classic_ComboLessPassive
                Calc_Message = "Stage " & MyN & " Calculations " & vbCrLf
                Calc_Message += "Conventional: Passive Resisting Pressure Calculations"
                Resist_Kp(MyN, MyW, RS_Side)

                If MyST.UseWallFRP = True Then
                    Resist_ReCALC_WallFriction(MyN, RS_Side, MyW, MyST, MySpaceS, tempECHO, tempUserCode, OptRecordXML, MyXML, Winst, P3.Soils, P3.GeneralInfo)
                End If
                ' Passes the factor 1 to the soil-change adjustment, whereas the FHWA curve case
                ' passes its Kp divisor.
                MODIFY_WALLsprings_ChangeKp(Windex, MyW, MyN, DS.Soil_Changes, MyST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, True, Winst, 1)

            Case MRest.At_Rest

                Resist_Ko(MyN, MyW, 1, RS_Side)
                RecheckSKo_ForWedgeSolution(MyN, RS_Side, MyW, MyST, tempECHO, MySpaceS)

            Case MRest.At_Rest_WithM

                Resist_Ko(MyN, MyW, MyST.Resist_Ko_M, RS_Side)
                RecheckSKo_ForWedgeSolution(MyN, RS_Side, MyW, MyST, tempECHO, MySpaceS)

            Case MPass.FHWA_CurveKpm
                ' Kp is divided by the stage's divisor, and the same divisor is passed to the
                ' soil-change adjustment at the end of this case.
                Resist_KpDIV(MyN, MyW, RS_Side, MyST.Resist_KpDIV)
                If MyST.UseWallFRP = True Then 'INCLUDE FRICTION
                    Resist_ReCALC_WallFriction(MyN, RS_Side, MyW, MyST, MySpaceS, tempECHO, tempUserCode, OptRecordXML, MyXML, Winst, P3.Soils, P3.GeneralInfo)
                End If
                MODIFY_WALLsprings_ChangeKp(Windex, MyW, MyN, DS.Soil_Changes, MyST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, True, Winst, MyST.Resist_KpDIV)

            Case MPass.CUSTOM

                Resist_Custom(MyN, RS_Side, MyW, MyST)

            Case MPass.SLOPED
                Resist_UserDefinedSlopeMethod(MyN, RS_Side, MyW, MyST, DS, True, MyXML)


        End Select
        If MyST.Resist_IgnorePassiveForEmbedmentDepth Then
            ' The side passed here is the negative of RS_Side, unlike every other call in this
            ' routine.
            Resist_Kp_IgnorePassiveOverDepth(MyW, MyN, 0 - RS_Side, MyST, MyST.Resist_IgnorePasssiveDepth, True, MyXML, DS.ProjectInfo)

        End If
        ' 20240415
        If MyST.UseMaxPassivePressure Then
            ' Applied last, so the cap bounds the values left by every earlier step, including the
            ' passive removal above.
            Resist_LimitMaxPressure(MyN, MyW, RS_Side, MyST.PassiveMaxPressure)
        End If
    End Sub

    ''' <summary>
    ''' Returns the fraction of full apparent pressure at depth Hc for a wall of height H with one
    ''' support at depth H1A. The envelope rises linearly over the top 2·A1/3, equals 1.0 in the
    ''' middle, and falls linearly to 0 over the bottom 2·(H−A1)/3. Depths at or above zero-depth,
    ''' or below H, give 0. With H=30 and A1=6: Hc=2 gives 0.5, Hc=10 gives 1.0, and Hc=20 gives
    ''' 0.625.
    ''' </summary>
    Public Function FHWA_PER_SINGLE(ByRef H1A As Double, ByRef H As Double, ByRef Hc As Double, ByRef Use50PercentLimit As Boolean) As Double
        Dim RD As Double
        Dim A1 As Double
        ' A negative support depth is treated as 0, which gives the top ramp zero length so
        ' shallow depths fall in the constant part.
        A1 = Math.Max(H1A, 0)
        Try
            If Hc <= 0.0 Then RD = 0.0 : GoTo DoneFHWA
            If Hc > H Then
                RD = 0
            ElseIf Hc >= ((2 * A1 / 3) + (H / 3)) Then
                RD = (H - Hc) / ((2 * (H - A1)) / 3)

                If Use50PercentLimit = True Then
                    ' With the limit on, the ratio stops falling at HTRAP = H − (H−A1)/3, where
                    ' RD_T always equals 0.5. Below that depth it climbs linearly back to 1.0 at
                    ' Hc = H. With H=30 and A1=6, HTRAP is 22, so Hc=26 gives 0.5 + 0.5·4/8 = 0.75
                    ' instead of 0.25.
                    Dim HTRAP As Double = H - (H - A1) / 3
                    If Hc >= HTRAP Then
                        Dim RD_T, RD_P, Hc_TRAP, HXX As Double
                        Hc_TRAP = HTRAP
                        HXX = H - Hc_TRAP
                        RD_T = (H - Hc_TRAP) / ((2 * (H - A1)) / 3)
                        RD_P = (1.0 - RD_T) / (HXX)
                        RD = RD_T + RD_P * (Hc - Hc_TRAP)
                    End If
                Else
                    If Hc >= H Then RD = 0.0
                End If

            ElseIf Hc >= (2 * A1 / 3) And Hc <= H - (2 * (H - A1) / 3) Then
                RD = 1.0
            Else
                ' Reached only for Hc below 2A1/3, so A1 is positive and the divisor is non-zero.
                RD = Hc / ((2 * A1 / 3))
            End If
        Catch ex As Exception

        End Try
DoneFHWA:
        ' Clamps any negative ratio to 0 before returning.
        RD = Math.Max(RD, 0)
        FHWA_PER_SINGLE = RD
    End Function

    ''' <summary>
    ''' Same envelope for a wall with several supports. The top ramp length is 2·H1/3 from the first
    ''' support depth H1, and the bottom ramp length is 2·Hn/3 from the bottom span Hn. With H=30,
    ''' H1=6 and Hn=12: Hc=2 gives 0.5, Hc=15 gives 1.0, and Hc=24 gives 0.75.
    ''' </summary>
    Public Function FHWA_PER_MULT(ByRef H1 As Double, ByRef H As Double, ByRef Hn As Double, ByRef Hc As Double, ByRef Use50PercentLimit As Boolean) As Double
        Dim RD As Double = 1.0
        Dim Y As Double = Hn

        Try
            If Hc <= 0.0 Then RD = 0.0 : GoTo DoneFHWA

            If Hc > H Then
                RD = 0.0
            ElseIf Hc >= (H - (2 * Y / 3)) Then
                ' With a zero bottom span the ramp has no length, so the ratio stays 1.0 down to
                ' H.
                If Y > 0 Then
                    RD = (H - Hc) / ((2 * Y) / 3)
                Else
                    RD = 1.0
                End If

                If Use50PercentLimit = True Then
                    ' With the limit on, HTRAP = H − Hn/2, where the ramp value always equals
                    ' 0.75. Below that depth the ratio climbs linearly to 1.0 at H. With H=30 and
                    ' Hn=12, HTRAP is 24, so Hc=27 gives 0.75 + 0.25·3/6 = 0.875 instead of 0.375.
                    Dim HTRAP As Double = H - 0.5 * Y
                    If Hc >= HTRAP Then
                        Dim RD_T, RD_P, Hc_TRAP As Double
                        Hc_TRAP = HTRAP
                        RD_T = (H - Hc_TRAP) / ((2 * Y) / 3)
                        RD_P = (1.0 - RD_T) * (Hc - Hc_TRAP) / (H - Hc_TRAP)
                        RD = RD_T + RD_P

                    End If
                End If
            ElseIf Hc >= (2 * H1 / 3) And Hc <= (H - (2 * Y / 3)) Then
                RD = 1.0
            ElseIf Hc < (2 * H1 / 3) Then
                ' Reached only for Hc below 2H1/3, so H1 is positive here and the divisor is
                ' non-zero.
                RD = Hc / ((2 * H1 / 3))
            End If
        Catch ex As Exception

        End Try

DoneFHWA:
        ' Clamps any negative ratio to 0 before returning.
        RD = Math.Max(RD, 0)
        FHWA_PER_MULT = RD
    End Function
End Module
End Namespace
