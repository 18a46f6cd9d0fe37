' Runs one construction stage of the limit-equilibrium analysis for one wall and writes the
' results into the wall, stage and support objects. It first decides which side carries the
' driving earth pressure and which side resists. It then builds the driving pressures: optional
' seismic, then either a single-angle coefficient, a wedge search or a flat-ground setup, followed
' by the stage's chosen pressure method, surcharges and impact from a neighbouring wall. It then
' builds the resisting pressures the same way and applies the design-approach factors. Next it
' solves the wall as a cantilever, a single-anchor wall or a multi-support beam, and finishes with
' sliding and bearing checks, embedment safety factor, displacement accumulation, axial load and
' support design. The steps share the per-stage arrays in MyW.RES and the stage object MyST, so
' each step's order matters: later steps scale, cap or overwrite the pressures earlier ones
' stored.
Imports System.Math
Namespace DEEPEX2014
    Partial Module MOD_DeepCalculator
        ''' <summary>
        ''' MyN selects the stage column in every per-stage result array. Windex selects this wall
        ''' in DS.Staging, where 0 is the left wall and 1 the right wall when two walls are used. A
        ''' negative ImpactFromWallIndex means no neighbouring wall pushes on this one. Results are
        ''' written into MyW, MyST, the supports in MySP and DS; the routine returns nothing.
        ''' </summary>
        Public Sub Conventional_Method(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByRef MySP As List(Of MOD_Supports.Support), ByVal MyGWTY As MODwater.GroundWaterStageData, ByRef MyB As MOD_BoringClass.Boring, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal Windex As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef TXT_Up As Object, ByVal ImpactFromWallIndex As Integer, ByRef DS_Index As Integer, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef UseCustomLineMode As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyFRM As FormMainNew, ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef MyWsec As MOD_Walls.Wall, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim I As Integer
            Dim BoringNumber As Integer
            Dim BoringNumber1 As Integer
            Dim KpEQ As Integer
            Dim SupportIndex As Integer
            Dim tempEchoStr As String
            Dim MyWA As String
            Dim Alpha As Double
            Dim AlphaT As Double
            Dim BU As String
            Dim ASt As String
            ' Counts active supports attached to this wall; it stays 0 on the cantilever path,
            ' which later decides whether toe safety requirements are set.
            Dim NumberSupportLevels As Integer 'points
            Dim MultiImpactFactors() As Double
            Dim IsSingleActiveSolution As Boolean

            Dim ThisAnalysisStage As Integer = 0 'is the driving analysis stage for reasonable values of pressures

            ' True only when this design section is the one indexed by ModMain.nDesignSection; the
            ' flag is passed on to the wedge solvers and the 3D ratio routine.
            Dim MyBoringNumber As Boolean = False
            If DS_Index = ModMain.nDesignSection Then MyBoringNumber = True
            ' Calc_Message is a module-level buffer, reused below for progress text sent to the
            ' text box and the scratch log.
            Calc_Message = "Stage " & MyN & " Calculations ****************************" & vbNewLine

            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbNewLine & vbTab & Calc_Message)
            ' In two-wall sections the report header names the wall: index 0 is left, 1 is right,
            ' and any other index is printed as a number.
            If DS.UseRightWall = False Then
                MyXML.Add_SimpleText("Stage " & MyN & ": " & MyST.Name & " calculations:")
            Else
                Select Case Windex
                    Case 0 'left wall
                        MyXML.Add_SimpleText("Stage " & MyN & ": " & MyST.Name & " left wall calculations:")
                    Case 1 'right wall
                        MyXML.Add_SimpleText("Stage " & MyN & ": " & MyST.Name & " right wall calculations:")
                    Case Else
                        MyXML.Add_SimpleText("Stage " & MyN & ": " & MyST.Name & ", " & Windex & " wall calculations:")
                End Select
            End If

            MyXML.Add_SimpleText(" ")
            MyXML.Add_SimpleText("Limit equilibrium method calculations")
            ' Above subgrade the full spacing S applies; below subgrade active and passive
            ' pressures use their own spacings, while water keeps S, as the next lines report.
            MyXML.Add_SimpleEqual("S", "wall", Math.Round(MyWsec.S, 3), MyI.UnitL & " (wall spacing, used above excavation level)")
            'Below excavation adjust the values if necessary
            MyXML.Add_SimpleText("Below excavation subgrade the following wall spacings are utilized:")
            MyXML.Add_SimpleEqual("S", "act", Math.Round(MyWsec.Sact, 3), MyI.UnitL & " (wall spacing for driving or active soil pressures)")
            MyXML.Add_SimpleEqual("S", "pass", Math.Round(MyWsec.Spass, 3), MyI.UnitL & " (wall spacing for resisting or passive soil pressures)")
            MyXML.Add_SimpleEqual("S", "water", Math.Round(MyWsec.S, 3), MyI.UnitL & " (wall spacing for water pressures)")

            ' The elevation down to which the user assumes full spacing is reported only when that
            ' option is switched on.
            If MyWinst.UseElPass = True Then
                MyXML.Add_SimpleEqual("Full wall spacing Swall assumed by user to El.", "pass.User", Math.Round(MyWinst.ELpass, 3), DS.ProjectInfo.UnitL)
            End If

            ' Toe tip resistance is cleared at the start of every call, so a value from an earlier
            ' run of this stage is never carried into the new one.
            MyST.Toe_TipResist = 0

            Dim TabL As String = vbTab & vbTab
            ' When no wall is active in this stage nothing below runs, so the stage's result
            ' arrays keep whatever values they already held.
            If MyST.AnyWallIsActive = False Then
                MyXML.Add_SimpleText("Wall is not active for stage. Calculations are not performed.")
            Else
                If Windex = 1 And MyN = 6 Then
                    MyN = MyN
                End If
                ' F_WALL starts at 1. The stage's own structural factor is taken first, and a
                ' factor defined by the design approach for SoilCase1 then overrides it. For
                ' example, a stage factor of 1.5 and an approach factor of 1.3, both enabled, give
                ' 1.3.
                Dim UseSFworst As Boolean = False
                Dim F_WALL As Double = 1
                Dim F_LEM As Double = 1
                If MyST.UseWallFS Then
                    F_WALL = MyST.FS_STR_Wall
                    MyWA = "Defined structural wall safety factor from user "
                End If
                If tempUserCode.S(SoilCase1).UseWallFS Then
                    F_WALL = tempUserCode.S(SoilCase1).F_Wall
                    MyWA = "Design approach (or load combination) defined structural wall safety factor "
                End If
                ' The label text in MyWA is set only by the two branches above; a factor that
                ' stays at 1 is not reported.
                If F_WALL <> 1 Then
                    MyXML.Add_SimpleEqual(MyWA & "FS", "str.wall", Math.Round(F_WALL, 3), " ")
                End If

                ' F_LEM scales the final moments and shears after the beam solutions and is passed
                ' into the anchor and beam solvers. Zero or negative values fall back to 1 so
                ' results are never zeroed or flipped in sign.
                If tempUserCode.S(SoilCase1).UseGlobalMultiplierInLEM = True Then
                    F_LEM = tempUserCode.S(SoilCase1).FS_EffectActionsLEM
                End If
                If F_LEM <= 0 Then F_LEM = 1


                Dim DriveSoilPressureEntered As Boolean = False
                Dim DoSingleAlphaAnalysis As Boolean = False
                Dim IsSinglePassiveSolution As Boolean = False
                Dim MyAPcalc As Boolean = False
                Dim DriveSingleAlpha As Boolean
                Dim ResistSingleAlpha As Boolean

                ' The calculator is used only for the 3D pressure ratios and for adjusting the
                ' soil springs with those ratios.
                Dim PP As New MOD_SlopeActivePassive.ActivePassivePressureCalculator
                ' Cleared so that ratios left over from an earlier stage are not applied at the 3D
                ' spring adjustment further down unless Set3D_AnalysisRatios fills them again.
                MyST.Drive_3D_RatioResults.IsCalculated = False
                ' Driving methods 0, 8 and 9 restrict the active wedge search to the monolithic
                ' case, unless the simple-wedge 3D option is set, which clears the restriction
                ' again.
                Dim ONLYMONOLITH As Boolean = False
                If MyST.Drive_PressureMethod = 0 Then ONLYMONOLITH = True
                If MyST.Drive_PressureMethod = 8 Then ONLYMONOLITH = True
                If MyST.Drive_PressureMethod = 0 Then ONLYMONOLITH = True
                If MyST.Drive_PressureMethod = 9 Then ONLYMONOLITH = True
                If MyST.Drive_3DUseSimpleWedge = True Then ONLYMONOLITH = False

                ' The excavation and surface node indices are stored per stage. The wedge solvers,
                ' the wall height for the two-step methods and the embedment length all read them
                ' later, so they must be set before those steps.
                MyW.RES.iExc(MyN) = MOD_Walls.Find_iExc(MyW, MyST)
                MyW.RES.iSUR(MyN) = MOD_Walls.Find_iSur(MyW, MyST)
                'check the side where the slope is steeper and driving soil pressures apply
                Dim ActiveSoilPressureSide As Integer = DrivingSide(MyN, MyW, MyST, DS.Staging(0).S(MyN), MyGWTY, MyB, MyI.UnitSystem,
                                                         MySoils, tempUserCode, DS, Windex, UseCustomLineMode, MyWinst, P3)
                ' An undecided side defaults to left (-1). With two walls, the ground surfaces are
                ' compared instead, and the higher side is taken as driving.
                If ActiveSoilPressureSide = 0 Then
                    ActiveSoilPressureSide = -1
                    If DS.UseRightWall = True Then
                        Select Case Windex
                            Case 0
                                ' For the left wall the first right-surface point of wall 1's
                                ' stage is compared with the first left-surface point of wall 0's
                                ' stage. For example, left at 10 and right at 8 keep the left side
                                ' driving; right at 12 switches to the right side.
                                If DS.Staging(1).S(MyN).SurfaceR(0).Y <= DS.Staging(0).S(MyN).SurfaceL(0).Y Then
                                    ActiveSoilPressureSide = -1
                                Else
                                    ActiveSoilPressureSide = 1
                                End If
                            Case 1
                                ' For the right wall the last points of wall 0's left and right
                                ' surfaces are compared; the right side drives only when it is
                                ' strictly higher, so equal levels leave the left side driving.
                                BoringNumber = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
                                BoringNumber1 = DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)
                                If DS.Staging(0).S(MyN).SurfaceL(BoringNumber).Y < DS.Staging(0).S(MyN).SurfaceR(BoringNumber1).Y Then
                                    ActiveSoilPressureSide = 1
                                Else
                                    ActiveSoilPressureSide = -1
                                End If
                            Case Else
                                ' Other wall indices use the staging of the preceding wall (Windex
                                ' - 1), with the same rule as for the right wall.
                                BoringNumber = DS.Staging(Windex - 1).S(MyN).SurfaceL.GetUpperBound(0)
                                BoringNumber1 = DS.Staging(Windex - 1).S(MyN).SurfaceR.GetUpperBound(0)
                                If DS.Staging(Windex - 1).S(MyN).SurfaceL(BoringNumber).Y < DS.Staging(Windex - 1).S(MyN).SurfaceR(BoringNumber1).Y Then
                                    ActiveSoilPressureSide = 1
                                Else
                                    ActiveSoilPressureSide = -1
                                End If
                        End Select

                    End If
                End If


                'ActiveSoilPressureSide = 1 then acting soil pressures are applied to the right side
                Dim ResistSoilPressureSide As Integer
                ' The resisting side is always the opposite of the driving side, so every later
                ' routine that receives it must pair it with ActiveSoilPressureSide.
                If ActiveSoilPressureSide = -1 Then
                    ResistSoilPressureSide = 1
                End If
                If ActiveSoilPressureSide = 1 Then
                    ResistSoilPressureSide = -1
                End If

                If ActiveSoilPressureSide = -1 Then
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "Acting earth pressures are applied on the left side")
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "Resisting earth pressures are applied on the right side")
                    MyXML.Add_SimpleText("Acting earth pressures are applied on the left side.")
                    MyXML.Add_SimpleText("Resisting earth pressures are applied on the right side.")
                End If
                If ActiveSoilPressureSide = 1 Then
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "Acting earth pressures are applied on the right side")
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "Resisting earth pressures are applied on the left side")
                    MyXML.Add_SimpleText("Acting earth pressures are applied on the right side.")
                    MyXML.Add_SimpleText("Resisting earth pressures are applied on the left side.")
                End If
                ' The chosen driving side is stored on the stage so that routines called later
                ' with only the stage object can read it.
                MyST.DR_Side = ActiveSoilPressureSide

                'check how the lateral soil pressures are calculated for this case
                Dim UseNetWater As Boolean = MOD_Stages.UseNetWaterMethod(MyST, tempUserCode.S(0))
                Try
                    MODwater.Place_NetWaterPressuresToWall(MyN, DS.Staging(Windex).Wres,
                                                       ActiveSoilPressureSide, tempUserCode.S(0).F_WaterDR,
                                                       tempUserCode.S(0).F_WaterRES,
                                                       UseNetWater)
                Catch ex As Exception

                End Try

                Calc_Message = "Stage " & MyN & " Calculations ****************************" & vbNewLine
                Calc_Message &= "Conventional: Driving Pressure Calculations Check if Wedge Solution must be used" & vbNewLine
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "Conventional: Driving Pressure Calculations Check if Wedge Solution must be used")

                ' TXT_Up is late-bound and may be Nothing, so progress updates are wrapped to keep
                ' a display failure from stopping the analysis.
                Try
                    Update_TXTbox(TXT_Up, Calc_Message)
                Catch ex As Exception

                End Try

                ' Seismic soil and water factors are reset every stage, so a stage without seismic
                ' loading never inherits the previous stage's values.
                MyST.EQ_FEQwater = 0
                MyST.EQ_FEQsoil = 0
                ' A zero seismic factor in design case 0 skips seismic pressures entirely by
                ' jumping to L0.
                If tempUserCode.S(0).F_EQ = 0 Then
                    GoTo L0
                End If
                EchoString = ""
                If DS.UseRightWall = True Then
                    ' With two walls the seismic mode picks the walls: mode 0 computes seismic
                    ' pressures on every wall, mode 1 skips wall index 1, and mode 2 skips wall
                    ' index 0.
                    Select Case DS.EQ_SeismicModeTwoWalls
                        Case 0
                            'driving soil pressures are calculated with both methods
                        Case 1
                            If Windex = 1 Then GoTo L0
                        Case 2
                            If Windex = 0 Then GoTo L0
                    End Select
                End If

                ' Seismic pressures use this wall's own water table from DS.Staging(Windex).Water
                ' rather than MyGWTY. The echo text they produce is flushed to the scratch log and
                ' then cleared.
                MOD_Seismic.Calculate_Seismic_Pres(MyN, ActiveSoilPressureSide, MyW, MyST, DS.Staging(Windex).Water, DS.MyInfo,
                                       MyB, tempUserCode, False, EchoString, True, False,
                                       DS, Windex, UseCustomLineMode, MySoils, TabL & vbTab, True, MyXML, MyScratch, P3)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                EchoString = ""
L0:
                ' SingleStageSurfaceAlpha reports whether the ground on one side is a single plane
                ' and returns its angle in Alpha, in radians. The flag selects the side: it is
                ' False when the right side drives and True when the left side drives.
                If ActiveSoilPressureSide > 0 Then
                    DriveSingleAlpha = SingleStageSurfaceAlpha(Alpha, MyST, False)
                Else
                    DriveSingleAlpha = SingleStageSurfaceAlpha(Alpha, MyST, True)
                End If
                If MyST.AnyWallIsActive = False Then
                    MyXML.Add_SimpleText("All walls are inactive. Speed up calculation & run pressures with single angle")
                    DriveSingleAlpha = True
                End If
                ' Forcing the active wedge clears the single-angle flag, so the single-angle block
                ' below is skipped and control reaches the wedge search.
                If MyST.WedgeSettings.Wedge_ForceACT = True Then
                    DriveSingleAlpha = False
                End If
                ' A single sloping plane is solved directly with a Ka coefficient for the angle
                ' Alpha. For example, Alpha = 0.1745 rad is reported as 10 degrees.
                If DriveSingleAlpha = True And Alpha <> 0 Then
                    If MyST.WedgeSettings.Wedge_ForceACT = True Then
                        If ActiveSoilPressureSide = 1 Then
                            Calc_Message = "Wall: User forces driving wedge analysis on left wall (center region) stage" & MyN
                            MyXML.Add_SimpleText(Calc_Message)
                            Calc_Message = Calc_Message & vbNewLine
                            Try
                                Update_TXTbox(TXT_Up, Calc_Message)
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & Calc_Message)
                            Catch ex As Exception

                            End Try
                            GoTo L1
                        End If
                        If ActiveSoilPressureSide = -1 Then
                            Calc_Message = "Wall: User forces driving wedge analysis on right wall (center region) stage " & MyN
                            MyXML.Add_SimpleText(Calc_Message)
                            Calc_Message = Calc_Message & vbNewLine
                            Try
                                Update_TXTbox(TXT_Up, Calc_Message)
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & Calc_Message)
                            Catch ex As Exception

                            End Try
                            GoTo L1
                        End If
                    End If

                    Calc_Message = "Calculate driving pressures with a single surface angle " & Math.Round(Alpha * 180 / PI, 3) & " deg, and Ka equation stage " & MyN
                    MyXML.Add_SimpleText(Calc_Message)
                    Calc_Message = Calc_Message & vbNewLine

                    Try
                        Update_TXTbox(TXT_Up, Calc_Message)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & Calc_Message)
                    Catch ex As Exception
                    End Try
                    ' Marks that driving pressures already exist, so at L2 only the spring values
                    ' are passed on instead of rebuilding the initial pressures.
                    DoSingleAlphaAnalysis = True
                    ' Angles for the gravity-type wall are set only when this call is not
                    ' computing impact from another wall.
                    If MyWinst.UseRT_Wall = True And ImpactFromWallIndex < 0 Then
                        MOD_RT_WALL.Set_RT_Wall_Angles(DS.Staging(Windex).RT_Wal, MyW, MyWinst)
                    End If

                    EchoString = ""
                    Dim TopWidthPsoe As Boolean = False
                    ' Method 17 asks the Ka routine for the top-width variant.
                    If MyST.Drive_PressureMethod = 17 Then TopWidthPsoe = True
                    ' The Ka pressures are built first. The anisotropic and discrete soil settings
                    ' then adjust them, and the minimum pressures for clays are applied last, so
                    ' clay minimums are checked against the final Ka values.
                    Drive_Ka_Alpha_DFR(MyN, MyW, MyST, ActiveSoilPressureSide, Alpha, 0,
                                       False, True, EchoString, TabL & vbTab, MyXML, MyWinst, P3.Soils, P3.GeneralInfo, TopWidthPsoe)
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                    EchoString = ""
                    SetupActiveEarthPressuresAnisotropicDiscrete(MyN, MySoils, MyST, MyWinst, MyW, Alpha, ActiveSoilPressureSide, tempUserCode, P3.GeneralInfo)


                    'set minimum pressures in the center of the wall for clays
                    EchoString = ""
                    Drive_ShMIN_Clays(MyN, MyW, ActiveSoilPressureSide, MyST, MyB, True, MySoils, tempUserCode, EchoString, TabL, MyXML, P3.GeneralInfo)
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                    EchoString = ""

                    GoTo L2
                End If

                ' A single plane whose angle rounds to zero (for example 0.0004 rad gives 0.000)
                ' is treated as flat ground. No wedge is searched, and the pressures are set up
                ' from scratch at L2.
                If DriveSingleAlpha = True And Math.Round(Alpha, 3) = 0 Then
                    GoTo L2 'no driving pressure wedge analysis is needed
                End If

' Reached when the surface is not a single plane or when a wedge is forced. The result tells
' whether the wedge search entered driving pressures, and the surcharge step below reuses it.
L1:

                If Windex = 0 Then
                    Calc_Message = "Left wall: Driving pressures wedge solution under progress for stage " & MyN & vbNewLine
                    Try
                        Update_TXTbox(TXT_Up, Calc_Message)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & Calc_Message)
                    Catch ex As Exception

                    End Try
                    ' The left wall passes its own stage twice as both the current and the
                    ' reference stage.
                    DriveSoilPressureEntered = Check_Slope_Active_Solution(MyN, MyW, MyGWTY, 1, MyST, MyST, ActiveSoilPressureSide, MyW.RES.iExc(MyN),
                                                                      MyI.UnitSystem, MySoils, tempUserCode, DS, TXT_Up, UseCustomLineMode,
                                                                      MyFRM, MyBoringNumber, ONLYMONOLITH, MyWinst, MyScratch, P3, Windex)
                ElseIf Windex >= 1 And DS.UseRightWall = True Then
                    Calc_Message = "Right wall: Driving pressures wedge solution under progress for stage " & MyN & vbNewLine
                    Try
                        Update_TXTbox(TXT_Up, Calc_Message)

                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & Calc_Message)
                    Catch ex As Exception
                    End Try
                    DriveSoilPressureEntered = Check_Slope_Active_Solution(MyN, MyW, MyGWTY, 1, MyST, DS.Staging(0).S(MyN), ActiveSoilPressureSide, MyW.RES.iExc(MyN),
                                                                      MyI.UnitSystem, MySoils, tempUserCode, DS, TXT_Up, UseCustomLineMode,
                                                                      MyFRM, MyBoringNumber, ONLYMONOLITH, MyWinst, MyScratch, P3, Windex)

                End If

L2:
                ' 3D pressure ratios are computed only when 3D driving is enabled and the section
                ' shape is not type 2. They are stored in Drive_3D_RatioResults for the spring
                ' adjustment after the pressure methods.
                If MyST.Drive_Use3D = True And DS.ShapeType <> 2 Then
                    MOD_DesignSections.Set3D_AnalysisRatios(MyN, MyST, MyW, DS, MySoils, PP, ActiveSoilPressureSide, MyBoringNumber,
                        MyB, MyST.Drive_3D_RatioResults, MyFRM, TXT_Up, DS_Index, Windex, MyScratch, False, P3)
                End If
                ' Flat-ground and wedge cases get their initial active pressures built here. In
                ' either branch the flag ends up True, so every routine below that receives
                ' DoSingleAlphaAnalysis gets True.
                If DoSingleAlphaAnalysis = False Then 'Do regular driving soil pressure analysis
                    SetupActiveEarthPressuresInitial(MyN, DS, ActiveSoilPressureSide, MyW, MyST, EchoString, TabL, MyXML, MyWinst, Windex, TXT_Up, MySoils, MyScratch, P3.Soils)
                    DoSingleAlphaAnalysis = True
                Else
                    PassSpringSaToSaInitial(MyN, MyW, ActiveSoilPressureSide)
                End If

                ' Surcharge approaches 9 to 11 take their surcharge distribution from the wedge
                ' solution, using whether the wedge search entered pressures; all other approaches
                ' do nothing here.
                Select Case DS.OptUseDistributionSurchargeApproachLEM
                    Case 9, 10, 11
                        CalculateSurchargesFromWedgeSolution(DriveSoilPressureEntered, MyN, MyW, MyGWTY, 1, MyST, DS.Staging(0).S(MyN), ActiveSoilPressureSide, MyW.RES.iExc(MyN),
                                                                      MyI.UnitSystem, MySoils, tempUserCode, DS, TXT_Up, UseCustomLineMode,
                                                                      MyFRM, MyBoringNumber, ONLYMONOLITH, MyWinst, MyScratch, P3, Windex, True)
                    Case Else

                End Select

                ' Method 0 applies the clay minimums first and then the stage's minimum-pressure
                ' options. All other methods apply the minimum-pressure options before their own
                ' method runs.
                If MyST.Drive_PressureMethod = 0 Or (MyST.Drive_PressureMethod = 9 And DoSingleAlphaAnalysis = False) Then
                    EchoString = ""
                    Drive_ShMIN_Clays(MyN, MyW, ActiveSoilPressureSide, MyST, MyB, True, MySoils, tempUserCode, EchoString, TabL, MyXML, P3.GeneralInfo)
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                    EchoString = ""
                    'the driving min pressures are set before any other step here
                    If MyST.MinPressureOpts.OptApplyToActivePressures = True And MyST.MinPressureOpts.Type > 0 Then
                        MyST.MinPressureOpts.SetMinActivePressures(MyW, MyN, ActiveSoilPressureSide, MyST, DS, Windex, -1)
                        MyST.MinPressureOpts.SetSpringMinR(MyW, MyN, ActiveSoilPressureSide, MyST, DS, Windex)
                    End If
                Else
                    If MyST.MinPressureOpts.OptApplyToActivePressures = True And MyST.MinPressureOpts.Type > 0 Then
                        MyST.MinPressureOpts.SetMinActivePressures(MyW, MyN, ActiveSoilPressureSide, MyST, DS, Windex, -1)
                        MyST.MinPressureOpts.SetSpringMinR(MyW, MyN, ActiveSoilPressureSide, MyST, DS, Windex)
                    End If
                    ' Each case replaces or scales the driving pressures built so far. MyAPcalc
                    ' marks the apparent-pressure results that may later be scaled by the 3D
                    ' ratios.
                    Select Case MyST.Drive_PressureMethod
                        Case 1 'ko driving pressures
' Label if0 is also the fallback target for methods 3, 13, 15, 16 and 17 when the stage has no
' excavation.
if0:
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* Driving earth pressures are set to at-rest (ko) for stage " & MyN)
                            Drive_Ko(MyN, MyW, ActiveSoilPressureSide)
                            EchoString = ""
                            ' Rechecks the at-rest springs against any wedge solution already
                            ' stored, and reports through EchoString.
                            RecheckSKo_ForWedgeSolution(MyN, ActiveSoilPressureSide, MyW, MyST, EchoString, TabL)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                            EchoString = ""
                        Case 8 'ko x Ka
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* Driving earth pressures are set to at-rest (ko) for stage " & MyN)
                            ' At-rest pressures are set first. Ka-based springs are rebuilt next,
                            ' and Drive_KaKo then combines the two using the stage's Ka/Ko ratio.
                            Drive_Ko(MyN, MyW, ActiveSoilPressureSide)
                            EchoString = ""
                            RecheckSKo_ForWedgeSolution(MyN, ActiveSoilPressureSide, MyW, MyST, EchoString, TabL)
                            MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN, DS.Soil_Changes, MyST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, False, MyWinst, 1)
                            Drive_KaKo(MyN, MyW, ActiveSoilPressureSide, MyST.Drive_KaKoRat)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                            EchoString = ""
                        Case 3 'trapezoidal loads
                            ' No excavation means the last left-surface point and the first
                            ' right-surface point are at the same elevation, for example both at
                            ' 100.0. A trapezoid needs an excavation height, so control jumps to
                            ' the at-rest case.
                            If MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y = MyST.SurfaceR(0).Y Then
                                EchoString = ""
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* In this stage there is no excavation, Ka-Trapezoid method cannot be applied," &
                                             " solution automatically reverted to at-rest for stage " & MyN)
                                MyXML.Add_SimpleText("No excavation in current stage, Ka-Trapezoid method cannot be applied. Solution automatically reverted to at-rest conditions.")
                                GoTo if0
                            End If

                            EchoString = ""
                            ' The stage supplies the trapezoid multiplier and the top and bottom
                            ' triangle heights, so this case is fully driven by user input.
                            Drive_Ka_Trap(MyN, MyW, ActiveSoilPressureSide, MyST.Drive_Ka_Mult, MyST.Drive_Ka_Htri,
                                          MyST.Drive_Ka_HtriBot, MyST.UseWallFRA, MyST, MyB, MySoils, tempUserCode,
                                          DoSingleAlphaAnalysis, EchoString, TabL, MyXML, DS, Windex, MyWinst, True, P3.Soils)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                            EchoString = ""
                            MyAPcalc = True
                        Case 15 'trapezoidal loads
                            If MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y = MyST.SurfaceR(0).Y Then
                                EchoString = ""
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* In this stage there is no excavation, CTA-2017 method cannot be applied," &
                                             " solution automatically reverted to at-rest for stage " & MyN)
                                MyXML.Add_SimpleText("No excavation in current stage, Ka-Trapezoid method cannot be applied. Solution automatically reverted to at-rest conditions.")
                                GoTo if0
                            End If

                            EchoString = ""
                            ' This case permanently sets the stage's minimum-pressure type to 7
                            ' and uses fixed trapezoid inputs of 1.4, 20 and 0 instead of the
                            ' stage values.
                            MyST.MinPressureOpts.Type = 7
                            Drive_Ka_Trap(MyN, MyW, ActiveSoilPressureSide, 1.4, 20, 0,
                                          MyST.UseWallFRA, MyST, MyB, MySoils, tempUserCode,
                                          DoSingleAlphaAnalysis, EchoString, TabL, MyXML, DS, Windex, MyWinst, True, P3.Soils)
                            ' After the trapezoid, the wall's passive friction setting is capped
                            ' at 25, which the report states as 25% of phi.
                            DS.Staging(Windex).MyWall.DFRP = Min(DS.Staging(Windex).MyWall.DFRP, 25)
                            MyXML.Add_SimpleText("Passive wall friction percentage limited to 25% of " & GREEK_PHI & ", per CTA-17")

                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                            EchoString = ""
                            MyAPcalc = True
                        Case 2 'Peck
                            EchoString = ""
                            ' This case may also produce a trapezoidal load; it receives the
                            ' single-angle flag and Alpha so a sloping surface can be accounted
                            ' for.
                            Drive_Peck(MyN, MyW, ActiveSoilPressureSide, MyST.mClay, MyST.Use50PerCentLimitStiffProfiles, EchoString, TabL & vbTab, DriveSingleAlpha, Alpha, MyXML, P3.Soils, P3.GeneralInfo,
                                       MyST.FHWA_PECK_SOFT_CLAY_METHOD)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                            'this methods may also evaluate a trapezoidal load
                            MyAPcalc = True
                        Case 5, 12 ' Two-step
                            ' Wall height is the elevation at the surface node minus the elevation
                            ' at the excavation node; for example, 100.0 minus 85.0 gives 15.0.
                            Dim WallHeight = MyW.RES.EL(MyW.RES.iSUR(MyN)) - MyW.RES.EL(MyW.RES.iExc(MyN))
                            EchoString = ""
                            Select Case MyST.Drive_PressureMethod
                                Case 5
                                    Drive_TwoStep(MyN, ActiveSoilPressureSide, MyW, MyST, MyGWTY, WallHeight, EchoString, TabL, MyXML, P3.GeneralInfo)
                                Case 12
                                    Drive_TwoStepUser(MyN, ActiveSoilPressureSide, MyW, MyST, MyGWTY, WallHeight, EchoString, TabL, MyXML, P3.GeneralInfo)
                            End Select

                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                            EchoString = ""
                            ' After either two-step variant, the clay minimums are reapplied with
                            ' the check flag False.
                            Drive_ShMIN_Clays(MyN, MyW, ActiveSoilPressureSide, MyST, MyB, False, MySoils, tempUserCode, EchoString, TabL, MyXML, P3.GeneralInfo)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                            EchoString = ""
                        Case 6 'FHWA
                            ' These methods run inside Try. A failure is logged to both outputs
                            ' and the stage goes on with whatever driving pressures were already
                            ' present.
                            Try
                                FHWA_PRESSURES(MyN, DS, MyI, MyW, MyST, MyGWTY, MySP, MyB, MySoils, tempUserCode,
                                               Windex, DoSingleAlphaAnalysis, UseCustomLineMode, MyXML,
                                               DriveSingleAlpha, Alpha, ActiveSoilPressureSide, MyWinst, MyScratch, P3)
                                MyAPcalc = True
                            Catch ex As Exception
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* FHWA pressure calculation failed for stage " & CStr(MyN) & ": " & ex.Message)
                                MyXML.Add_SimpleText("FHWA pressure calculation failed: " & ex.Message & " Driving pressures for this stage may be incomplete.")
                            End Try
                        Case 14 'AASHTO Temp Works
                            Try
                                AASHTO_TEMP_WORKS_PRESSURES(MyN, DS, MyI, MyW, MyST, MyGWTY, MySP, MyB, MySoils, tempUserCode,
                                               Windex, DoSingleAlphaAnalysis, UseCustomLineMode, MyXML,
                                               DriveSingleAlpha, Alpha, ActiveSoilPressureSide, MyWinst, MyScratch, P3)
                                MyAPcalc = True
                            Catch ex As Exception
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* AASHTO temporary works pressure calculation failed for stage " & CStr(MyN) & ": " & ex.Message)
                                MyXML.Add_SimpleText("AASHTO temporary works pressure calculation failed: " & ex.Message & " Driving pressures for this stage may be incomplete.")

                            End Try
                        Case 7 'AA
                            Try
                                Drive_AdaptiveAparent(MyN, DS, MyI, MyW, MyST, MyGWTY, MySP, MyB, MySoils, tempUserCode,
                                                      Windex, DoSingleAlphaAnalysis, UseCustomLineMode, MyXML,
                                                      DriveSingleAlpha, Alpha, MyWinst, MyScratch, P3)
                                MyAPcalc = True
                            Catch ex As Exception
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* Adaptive apparent pressure calculation failed for stage " & CStr(MyN) & ": " & ex.Message)
                                MyXML.Add_SimpleText("Adaptive apparent pressure calculation failed: " & ex.Message & " Driving pressures for this stage may be incomplete.")
                            End Try
                        Case 10 'German EAB, a simplified approach that may combine anchoring into driving pressures
                            Try
                                ' A new calculator is created for each stage and wall, so nothing
                                ' carries over between calls.
                                Dim MyEAB As New MOD_GermanEAB.EABmethods()
                                MyEAB.Analyze(MyW, Windex, ActiveSoilPressureSide, MyN, DS, MyST, tempEchoStr, DriveSingleAlpha, Alpha, MyXML, MySoils, MyWinst, P3.Soils, P3)
                                MyAPcalc = True
                            Catch ex As Exception
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* EAB pressure calculation failed for stage " & CStr(MyN) & ": " & ex.Message)
                                MyXML.Add_SimpleText("EAB pressure calculation failed: " & ex.Message & " Driving pressures for this stage may be incomplete.")
                            End Try
                        Case 11 'WMATA empirical
                            ' This case does not set MyAPcalc, so 3D ratios are never applied to
                            ' its pressures.
                            WMATA_METHODS.SetEarthPressures(MyN, MyW, DS, Windex, MyST, MyXML, P3.WallSections, ActiveSoilPressureSide, MySoils, MyWinst, P3)
                        Case 13 'NYC DEP CHECK AND REPORT
                            If MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y = MyST.SurfaceR(0).Y Then
                                EchoString = ""
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* In this stage there is no excavation, NY DEP method cannot be applied," &
                                             " solution automatically reverted to at-rest for stage " & MyN)
                                MyXML.Add_SimpleText("No excavation in current stage, NYC DEP method cannot be applied. Solution automatically reverted to at-rest conditions.")
                                GoTo if0
                            End If
                            EchoString = ""
                            ' Uses fixed inputs of 1.36, 10 and 20 with wall friction off.
                            ' MyAPcalc stays False so 3D scaling is skipped, and a minimum
                            ' surcharge is added after the trapezoid.
                            MyXML.Add_SimpleText("NYC DEP approach (0.8 Ka) max apparent pressures, with 10%H top and 20%H bottom triangular pressure")
                            Drive_Ka_Trap(MyN, MyW, ActiveSoilPressureSide, 1.36, 10, 20,
                                          False, MyST, MyB, MySoils, tempUserCode,
                                          DoSingleAlphaAnalysis, EchoString, TabL, MyXML, DS, Windex, MyWinst, True, P3.Soils)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                            EchoString = ""
                            MyAPcalc = False
                            MyXML.Add_SimpleText("NYC DEP min surcharge = 3ft of top soil x Ka above excavation")
                            MOD_Surcharges.NYC_DEP_MinSurcharge(MyST, MyW, MyN, MyI, MySoils, MyWinst)
                        Case 16 'Schnabel
                            If MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y = MyST.SurfaceR(0).Y Then
                                EchoString = ""
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* In this stage there is no excavation, Schnabel method cannot be applied," &
                                             " solution automatically reverted to at-rest for stage " & MyN)
                                MyXML.Add_SimpleText("No excavation in current stage, Schnabel method cannot be applied. Solution automatically reverted to at-rest conditions.")
                                GoTo if0
                            End If
                            EchoString = ""
                            ' This method leaves MyAPcalc unset, so its pressures are not rescaled
                            ' by 3D ratios.
                            Drive_Schabel1982(MyN, DS, MyI, MyW, MyST, MyGWTY, MySP, MyB, MySoils, tempUserCode,
                                              Windex, DoSingleAlphaAnalysis, UseCustomLineMode, MyXML,
                                              DriveSingleAlpha, Alpha, MyWinst, MyScratch, P3)
                        Case 17 'MSE
                            If MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y = MyST.SurfaceR(0).Y Then
                                EchoString = ""
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* In this stage there is no excavation, MSE method cannot be applied," &
                                             " solution automatically reverted to at-rest for stage " & MyN)
                                MyXML.Add_SimpleText("No excavation in current stage, MSE method cannot be applied. Solution automatically reverted to at-rest conditions.")
                                GoTo if0
                            End If
                            ' Plain Ka pressures are laid down first as the base that the coherent
                            ' and stiffness method then works from. The two local values are
                            ' passed in with their defaults of 1 and False.
                            Drive_Ka(MyN, MyW, ActiveSoilPressureSide)
                            Dim MSEFY As Double = 1
                            Dim MSEBU As Boolean = False
                            DeepCalculator.DriveMSE_CoherentAndStiffnessMethod(MyN, DS, DS.ProjectInfo, MyW, MyST, MyGWTY, DS.Supports, MyB, MySoils, tempUserCode,
                                Windex, DoSingleAlphaAnalysis, UseCustomLineMode, MyXML, DriveSingleAlpha, Alpha, MyWinst, MyScratch, P3,
                                MSEBU, MSEFY, SoilCase1, True)
                        Case 18 'Fluid Pressures
                            Drive_FluidPressures(MyN, MyW, ActiveSoilPressureSide, MyST)
                    End Select


                End If

                'if 3D was used then adjust the springs for the 3D pressure ratios
                If MyAPcalc = True And MyST.Drive_Use3D = True Then
                    If MyST.Drive_3D_RatioResults.EL IsNot Nothing And MyST.Drive_3D_RatioResults.IsCalculated = True Then
                        PP.AdjustSoilSpringsFor3DpressRat(MyW, MyN, MyST.Drive_3D_RatioResults, ActiveSoilPressureSide)
                    End If
                End If
                ' Vertical surcharge stresses are added after the driving method, so they add to
                ' the method's pressures instead of being replaced by them.
                DeepCalculator.CalculateVerticalImpactStressesWithLogic(MyW, MyST, MyN, DS, tempUserCode, SoilCase1, BU, ActiveSoilPressureSide, False, 1, Windex, MySoils, MyWinst,
                                      MyB, DS.OptUseDistributionSurchargeApproachLEM, True, DriveSoilPressureEntered, MyWinst, MyScratch, P3)

                ' Compaction roller pressures are added next. Minimum active pressures and minimum
                ' springs are then reapplied unconditionally, so any surcharge change is followed
                ' by the minimum check.
                MOD_Compaction_Pressures.CompactionPressureCalculator.CalculateCompactorSurchargesRollerLoad(MyST.RollerCompact, MyN, MyW, MyST, ActiveSoilPressureSide, 1)
                MyST.MinPressureOpts.SetMinActivePressures(MyW, MyN, ActiveSoilPressureSide, MyST, DS, Windex, -1)
                MyST.MinPressureOpts.SetSpringMinR(MyW, MyN, ActiveSoilPressureSide, MyST, DS, Windex)
                If DS.UseRightWall = False Then
                    GoTo L5 ' skip the analysis of impact from another wall against this wall
                End If

                ' Runs only when another wall pushes on this one. Self-impact (same index) is
                ' ignored.
                If ImpactFromWallIndex >= 0 And ImpactFromWallIndex <> Windex Then
                    Calc_Message = "Stage " & MyN & " Calculations ************" & vbNewLine
                    Calc_Message = Calc_Message & "Calculating Impact from wall:" & ImpactFromWallIndex & ": " & DS.MyWall(ImpactFromWallIndex).Name
                    Calc_Message = Calc_Message & " on wall: " & Windex & ": " & DS.Staging(Windex).MyWall.Name & vbNewLine
                    MyXML.Add_SimpleText(" ")
                    MyXML.Add_SimpleText("Calculate impact thrust from wall:" & ImpactFromWallIndex & ": " & DS.MyWall(ImpactFromWallIndex).Name & " on wall: " & Windex & ": " & DS.Staging(Windex).MyWall.Name)

                    Try
                        Update_TXTbox(TXT_Up, Calc_Message)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & Calc_Message)
                    Catch ex As Exception
                    End Try
                    EchoString = ""
                    ' The impact factor routine always receives the lower-indexed wall first. For
                    ' example, impact from wall 1 on wall 0 gives WI = 0 and Wj = 1.
                    Dim WI As Integer = Min(ImpactFromWallIndex, Windex)
                    Dim Wj As Integer = Max(ImpactFromWallIndex, Windex)
                    Dim Impact As Double = DeepCalculator.SteppedWalls_ImpactFactor(MyN, DS.Staging(WI).MyWall, DS.Staging(Wj).MyWall, DS.Staging(WI).S(MyN), DS.Staging(Wj).S(MyN),
                                                                       IsSingleActiveSolution, EchoString, TabL, True, MyXML, DS.ProjectInfo)
                    If EchoString <> "" Then
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                    End If
                    EchoString = ""
                    ' Stresses flow from the source wall's results into this wall's results,
                    ' scaled by the impact factor just computed.
                    DeepCalculator.SetImpactStresses_MyWToW2(MyN, DS.Staging(ImpactFromWallIndex).Wres, DS.Staging(Windex).Wres, DS.Staging(ImpactFromWallIndex).S(MyN),
                                                 MyST, ActiveSoilPressureSide, Impact, EchoString, TabL, True, MyXML, DS.ProjectInfo)
                    If EchoString <> "" Then
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                    End If
                    EchoString = ""
                    ' A gravity-type source wall adds a bearing surcharge. Its pile effects are
                    ' added only when that wall is active in this stage.
                    If DS.MyWall(ImpactFromWallIndex).UseRT_Wall Then
                        MOD_RT_WALL.CALC_RT_Wall_ImpactSurchargeBearing(MyN, DS.Staging(ImpactFromWallIndex).RT_Wal, DS.Staging(Windex).Wres, MyST, Windex,
                                                            DS, DS.Staging(Windex).MyWall, P3)
                        If DS.WallIsActive(MyN, ImpactFromWallIndex) = True Then
                            DeepCalculator.CalculateAbutmentPileEffectsOnWall(DS.Staging(ImpactFromWallIndex).RT_Wal, MyST, MyN, DS, tempUserCode,
                                                               SoilCase1, EchoString, ActiveSoilPressureSide, False, 1,
                                                                   ImpactFromWallIndex, Windex, MySoils, DS.Staging(Windex).Wres,
                                                                   DS.Staging(Windex).MyWall, MyScratch, P3)
                        End If
                    End If
                End If
L5:

                ' User-defined driving pressures (method 4) are applied after surcharges and
                ' impacts.
                If MyST.Drive_PressureMethod = 4 Then
                    MyXML.Add_SimpleText("Driving lateral earth pressures from user defined values:")
                    Drive_Custom(MyN, ActiveSoilPressureSide, MyW, MyST)
                End If
                ' Pressure below subgrade is treated separately. Case 2 rebuilds the Ka springs
                ' and extends active pressure below subgrade with a clay minimum, case 1 zeroes
                ' it, case 3 uses the user's slopes, and case 4 uses the fixed rule set with its
                ' own clay minimum.
                Select Case MyST.DriveType_PressuresBelowGrade
                    Case 2 'active/rest soil pressures 100% below excavation to Sh min
                        MyXML.Add_SimpleText("Active lateral driving soil pressures defined below excavation subgrade.")
                        MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN, DS.Soil_Changes, MyST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, False, MyWinst, 1)
                        Drive_Ka_BelowSubgrade(MyN, ActiveSoilPressureSide, MyW)
                        EchoString = ""
                        Drive_ShMIN_Clays(MyN, MyW, ActiveSoilPressureSide, MyST, MyB, False, MySoils, tempUserCode, EchoString, TabL, MyXML, P3.GeneralInfo)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                        EchoString = ""
                    Case 1 'zero soil pressures below excavation
                        MyXML.Add_SimpleText("Zero lateral driving soil pressures defined below excavation subgrade.")
                        Drive_Zero_BelowSubgrade(MyN, ActiveSoilPressureSide, MyW)
                    Case 3 'user defined values up to full depth
                        MyXML.Add_SimpleText("Active lateral pressures below excavation subgrade with user defined pressure and slopes.")
                        Drive_UserDefinedSlopeMethod(MyN, ActiveSoilPressureSide, MyW, MyST, DS, True, MyXML)
                    Case 4
                        MyXML.Add_SimpleText("NYC DEP lateral driving soil pressures defined below excavation subgrade.")
                        MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN, DS.Soil_Changes, MyST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, False, MyWinst, 1)
                        SetActBelowExcNYCDEP(MyW, MyN, Alpha, ActiveSoilPressureSide, MyST, MyWinst)
                        EchoString = ""
                        Drive_ShMIN_Clays(MyN, MyW, ActiveSoilPressureSide, MyST, MyB, False, MySoils, tempUserCode, EchoString, TabL, MyXML, DS.ProjectInfo)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                        EchoString = ""
                End Select

                ' Method 9 scales the driving pressures by the stage's Ka multiplier after the
                ' below-subgrade handling, so the multiplier also reaches the pressures below
                ' subgrade.
                If MyST.Drive_PressureMethod = 9 Then
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "* Driving earth pressures are set to active Ka x LF for stage " & MyN)
                    EchoString = ""
                    Drive_KaMult(MyN, MyW, ActiveSoilPressureSide, MyST.Drive_Ka_Mult)
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                    EchoString = ""
                End If


                ' The resisting surface angle goes into AlphaT. The side flag is the reverse of
                ' the driving call because resistance acts on the other side.
                If ActiveSoilPressureSide > 0 Then
                    ResistSingleAlpha = SingleStageSurfaceAlpha(AlphaT, MyST, True)
                Else
                    ResistSingleAlpha = SingleStageSurfaceAlpha(AlphaT, MyST, False)
                End If

                If MyST.AnyWallIsActive = False Then
                    MyXML.Add_SimpleText("All walls are inactive. Speed up calculation & run passive pressures with single angle")
                    ResistSingleAlpha = True
                Else
                    ' Forcing the passive wedge turns off the single-angle passive path.
                    If MyST.WedgeSettings.Wedge_ForcePAS = True Then
                        ResistSingleAlpha = False
                    End If
                End If

                If ResistSingleAlpha = True Then

                    Dim RT_WallSTEM As Boolean = False
                    If MyWinst.UseRT_Wall = False Then
                        RT_WallSTEM = MyWinst.WallIsInclined
                    End If
                    ' A single-angle Kp solution is computed only when the surface slopes, seismic
                    ' loading is on, or a non-gravity wall stem is inclined. A flat, static,
                    ' vertical case leaves passive pressures to the method-1 step after L7.
                    If AlphaT <> 0 Or MyST.EQ_Use = True Or RT_WallSTEM = True Then
                        If MyST.WedgeSettings.Wedge_ForcePAS = True And DS.UseRightWall = True Then
                            If ResistSoilPressureSide = 1 And Windex = 0 Then
                                Calc_Message = "Wall: User forces passive wedge analysis on left wall (center region)" & MyN & vbNewLine
                                MyXML.Add_SimpleText("User forces use of passive wedge analysis used on left wall (center region).")
                                Try
                                    Update_TXTbox(TXT_Up, Calc_Message)
                                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & Calc_Message)
                                Catch ex As Exception
                                End Try
                                GoTo L6
                            End If
                            If ResistSoilPressureSide = -1 And Windex = 1 Then
                                Calc_Message = "Wall: User forces passive wedge analysis on right wall (center region)" & MyN & vbNewLine
                                MyXML.Add_SimpleText("User forces use of passive wedge analysis used on right wall (center region).")
                                Try
                                    Update_TXTbox(TXT_Up, Calc_Message)
                                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & Calc_Message)
                                Catch ex As Exception
                                End Try
                                GoTo L6
                            End If
                        End If
                        Calc_Message = "Wall: Resisting pressures with single surface angle and Kp equation." & MyN & vbNewLine
                        MyXML.Add_SimpleText("Passive earth pressures calculated with single angle and Kp equation for stage: " & MyST.Name)
                        Try
                            Update_TXTbox(TXT_Up, Calc_Message)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & Calc_Message)
                        Catch ex As Exception
                        End Try
                        IsSinglePassiveSolution = True
                        ' The stage's equation choice, 0 to 6, selects how the passive coefficient
                        ' is computed; the report line names the choice.
                        KpEQ = MyST.RESIST_KP_EQUATION_DFR
                        Select Case MyST.RESIST_KP_EQUATION_DFR
                            Case 0
                                MyXML.Add_SimpleText("Passive pressure coefficients with Rankine or Coulomb equations.")
                            Case 1
                                MyXML.Add_SimpleText("Passive pressure coefficients in accordance with Caquot-Kerisel tables.")
                            Case 2
                                MyXML.Add_SimpleText("Passive pressure coefficients in accordance with NAVFAC DM7.2 fitted equations Figure 6.")
                            Case 3
                                MyXML.Add_SimpleText("Passive pressure coefficients according to Lancellotta.")
                            Case 4
                                MyXML.Add_SimpleText("Passive pressure coefficients according to EC7 equation C.6 analytical procedure.")
                            Case 5
                                MyXML.Add_SimpleText("Passive pressure coefficients according to EC7 equation as modified by Orr & Babatunde, 2017.")
                            Case 6
                                MyXML.Add_SimpleText("Passive pressure coefficients with Rankine or Coulomb equations in Das 3rd ed.")
                        End Select
                        EchoString = vbNewLine & TabL & vbTab & "* Wall: Resisting pressures with single surface angle and Kp equation stage " & MyN & vbNewLine
                        ' Passive pressures use AlphaT and the chosen equation. The anisotropic
                        ' and discrete adjustment is then applied on the resisting side.
                        Resist_Kp_Alpha_DFR(MyN, MyW, MyST, ActiveSoilPressureSide, AlphaT, KpEQ, False, True, EchoString, TabL & vbTab, tempUserCode, MyXML,
                                            MyWinst, P3.Soils, P3.GeneralInfo)
                        SetupPassiveEarthPressuresAnisotropicDiscrete(MyN, MySoils, MyST, MyWinst, MyW, AlphaT, ResistSoilPressureSide, tempUserCode, P3.GeneralInfo)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                        EchoString = ""
                    End If

                    ' With 3D resistance enabled the wedge search at L6 still runs after a
                    ' single-angle solution. Otherwise the wedge is skipped.
                    If MyST.RES_Use3D = True Then GoTo L6
                    GoTo L7
                Else
                    Calc_Message = "Stage " & MyN & " Calculations ************" & vbNewLine
                    Calc_Message &= "Conventional: Resisting Pressure Calculations Check if Wedge Solution must be used" & vbNewLine
                    Try
                        Update_TXTbox(TXT_Up, Calc_Message)
                    Catch ex As Exception
                    End Try
                    Calc_Message = "Conventional: Resisting Pressure Calculations Check if Wedge Solution must be used"
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbNewLine & vbTab & Calc_Message)
                End If
' Passive wedge search. As on the driving side, the left wall uses its own stage as reference and
' right walls use wall 0's stage. The single-angle flag is passed through.
L6:
                If Windex = 0 Then
                    Calc_Message = "Left wall: Resisting pressures wedge solution under progress for stage " & MyN & vbNewLine
                    Update_TXTbox(TXT_Up, Calc_Message)
                    MyXML.Add_SimpleText("Wedge analysis performed for resisting pressures on left wall.")
                    Check_Slope_Passive_Solution(MyN, MyW, MyGWTY, 5, MyST, MyST, ResistSoilPressureSide, MyW.RES.iExc(MyN),
                              MyI.UnitSystem, MySoils, tempUserCode, DS, UseCustomLineMode, TXT_Up, MyFRM, MyBoringNumber, MyWinst, P3, Windex, ResistSingleAlpha)
                ElseIf Windex >= 1 And DS.UseRightWall = True Then
                    Calc_Message = "Right wall: Resisting pressures wedge solution under progress for stage " & MyN & vbNewLine
                    MyXML.Add_SimpleText("Wedge analysis performed for resisting pressures on right wall.")
                    Try
                        Update_TXTbox(TXT_Up, Calc_Message)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & Calc_Message)
                    Catch ex As Exception
                    End Try
                    Check_Slope_Passive_Solution(MyN, MyW, MyGWTY, 5, MyST, DS.Staging(0).S(MyN), ResistSoilPressureSide, MyW.RES.iExc(MyN),
                                                                      MyI.UnitSystem, MySoils, tempUserCode, DS, UseCustomLineMode,
                                                                      TXT_Up, MyFRM, MyBoringNumber, MyWinst, P3, Windex, ResistSingleAlpha)

                End If
L7:

                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbNewLine & TabL & "Conventional: Resisting pressure calculations")

                ' Cohesion or Su is softened over the given depth below subgrade before the
                ' resisting method runs, so the passive values reflect the reduced strength.
                If MyST.RES_UsePassiveSofteningCohesion = True Then
                    MyXML.Add_SimpleText("Linear softening of cohesion or Su assumed on passive side to a depth of:" & Math.Round(MyST.RES_PassiveSofteningDepth, 3) & MyI.UnitL & " below subgrade.")
                    Resist_Passive_SofteningCohesion(MyW, MyN, ResistSoilPressureSide, MyST, MyWinst, DS.ProjectInfo)
                End If

                ' When a single-angle passive solution already set the pressures, method 1 only
                ' rebuilds the Kp springs.
                If MyST.Resist_PressureMethod = 1 And IsSinglePassiveSolution = True Then 'Kp resist
                    MODIFY_WALLsprings_ChangeKp(Windex, MyW, MyN, DS.Soil_Changes, MyST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, True, MyWinst, 1)
                End If

                ' Without a single-angle solution, method 1 first sets plain Kp with no wall
                ' friction. Gravity-type walls then always recompute friction together with wall
                ' inclination; other walls do so only when inclined, or add friction alone when it
                ' is enabled.
                If MyST.Resist_PressureMethod = 1 And IsSinglePassiveSolution = False Then
                    Calc_Message = "Stage " & MyN & " Calculations " & vbNewLine
                    Calc_Message &= "Conventional: Passive Resisting Pressure Calculations" & vbNewLine
                    Try
                        Update_TXTbox(TXT_Up, Calc_Message)
                        If TXT_Up IsNot Nothing Then
                            ' Moves the caret to the end of the text so the box scrolls to the
                            ' newest message.
                            TXT_Up.SelectionStart = TXT_Up.Text.Length - 1
                        End If
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbNewLine & TabL & "Calculate resisting pressures with passive earth pressure theory initial with no wall friction")

                    Catch ex As Exception
                    End Try
                    Resist_Kp(MyN, MyW, ResistSoilPressureSide)
                    If MyWinst.UseRT_Wall = False Then
                        If MyST.UseWallFRP = True Or MyWinst.WallIsInclined = True Then
                            If MyWinst.WallIsInclined = True Then
                                EchoString = ""

                                Resist_ReCALC_WallFriction_With_Bwall(MyN, ResistSoilPressureSide, MyW, MyST, MyWinst, MyScratch)

                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & vbTab & "Passive earth pressures include wall friction and wall inclination when applicable.")
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                            Else
                                EchoString = ""
                                Resist_ReCALC_WallFriction(MyN, ResistSoilPressureSide, MyW, MyST, TabL & vbTab, EchoString, tempUserCode, True, MyXML, MyWinst, P3.Soils, P3.GeneralInfo)
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & vbTab & "Passive earth pressures include wall friction when applicable.")
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                            End If
                        End If
                    Else
                        Resist_ReCALC_WallFriction_With_Bwall(MyN, ResistSoilPressureSide, MyW, MyST, MyWinst, MyScratch)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & vbTab & "Passive earth pressuresinclude wall friction when applicable, but also include the wall inclination for gravity walls.")
                    End If
                    MODIFY_WALLsprings_ChangeKp(Windex, MyW, MyN, DS.Soil_Changes, MyST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, True, MyWinst, 1)
                End If

                ' Other resisting methods: 0 uses at-rest with factor 1, 2 uses at-rest times
                ' Resist_Ko_M, 3 divides passive by Resist_KpDIV, 4 uses user stresses, and 5 uses
                ' user slopes.
                Select Case MyST.Resist_PressureMethod
                    Case 0 'ko
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "Resisting earth pressures are calculated with at-rest coefficients.")
                        Resist_Ko(MyN, MyW, 1, ResistSoilPressureSide)
                        RecheckSKo_ForWedgeSolution(MyN, ResistSoilPressureSide, MyW, MyST, EchoString, TabL)
                    Case 2 'a*ko
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "Resisting earth pressures are calculated with at-rest coefficients times a multiplier Ko_m= " & MyST.Resist_Ko_M)
                        Resist_Ko(MyN, MyW, MyST.Resist_Ko_M, ResistSoilPressureSide)
                        RecheckSKo_ForWedgeSolution(MyN, ResistSoilPressureSide, MyW, MyST, EchoString, TabL)
                    Case 3 'kp/f.s.
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & "Resisting earth pressures are calculated from passive divided by a safety factor FS= " & MyST.Resist_KpDIV)
                        MyXML.Add_SimpleEqual("Resisting earth pressures are calculated from passive divided by FS", "passive", Math.Round(MyST.Resist_KpDIV, 3), " ")
                        Resist_KpDIV(MyN, MyW, ResistSoilPressureSide, MyST.Resist_KpDIV)
                        ' For method 3 wall friction is recomputed only when no single-angle
                        ' passive solution exists. The springs are then rebuilt with the same
                        ' divisor, so pressures and springs stay consistent.
                        If MyWinst.UseRT_Wall = False And IsSinglePassiveSolution = False Then
                            If MyST.UseWallFRP = True Then
                                EchoString = ""
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & vbTab & "The passive pressures also include wall friction when applicable.")
                                Resist_ReCALC_WallFriction(MyN, ResistSoilPressureSide, MyW, MyST, TabL & vbTab, EchoString, tempUserCode, True, MyXML, MyWinst, P3.Soils, P3.GeneralInfo)
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                            End If
                        ElseIf MyWinst.UseRT_Wall = True And IsSinglePassiveSolution = False Then
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TabL & vbTab & "The passive pressures also include wall friction and wall inclination when applicable (gravity walls).")
                            Resist_ReCALC_WallFriction_With_Bwall(MyN, ResistSoilPressureSide, MyW, MyST, MyWinst, MyScratch)
                        End If
                        MODIFY_WALLsprings_ChangeKp(Windex, MyW, MyN, DS.Soil_Changes, MyST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, True, MyWinst, MyST.Resist_KpDIV)
                    Case 4 'user define custom stresses
                        Resist_Custom(MyN, ResistSoilPressureSide, MyW, MyST)
                    Case 5
                        Resist_UserDefinedSlopeMethod(MyN, ResistSoilPressureSide, MyW, MyST, DS, True, MyXML)
                End Select
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbNewLine & TabL & "Examine if minimum pressures must be applied for clays on the driving side.")

                ' Receives the driving side, matching the scratch message about clays on the
                ' driving side.
                Resist_ShMIN_Clays(MyN, MyW, ActiveSoilPressureSide, MyST, MyB, False, MySoils, tempUserCode, DS, UseCustomLineMode, MyWsec, MyWinst, P3)

                'zero out resisting soil pressures over a designated soil depth
                If MyST.Resist_IgnorePassiveForEmbedmentDepth = True Then
                    Resist_Kp_IgnorePassiveOverDepth(MyW, MyN, ActiveSoilPressureSide, MyST, MyST.Resist_IgnorePasssiveDepth, True, MyXML, P3.GeneralInfo)
                End If
                If MyST.UseMaxPassivePressure = True Then 'constant maximum where this value is specified
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbNewLine & TabL & "User is using an upper limit to resisting pressures Ppassive.max= " & Math.Round(MyST.PassiveMaxPressure, 3) & MyI.UnitS)
                    MyXML.Add_SimpleEqual("Upper limit to resisting pressures set at " & GREEK_Sigma, "p.h.max", Math.Round(MyST.PassiveMaxPressure, 3), MyI.UnitS)
                    Resist_LimitMaxPressure(MyN, MyW, ResistSoilPressureSide, MyST.PassiveMaxPressure)
                End If

                ' Default factors come from design case 0. Resisting earth is divided by F_RES;
                ' for example F_RES = 1.4 gives 0.714. A zero F_RES gives Infinity because Double
                ' division does not throw.
                Dim AW As Double = tempUserCode.S(0).F_DriveEarth
                Dim SoilDivider As Double = 1 / tempUserCode.S(0).F_RES
                Dim SW As Double = 1
                Dim AC As Double = 1
                Dim AB As Double = 1 'adjustment below excavation
                If tempUserCode.S(0).UseCustomFS_DriveActive = True Then
                    ' With custom design-approach factors, method 0 uses the active factor and
                    ' method 1 the at-rest factor, and each jumps straight to the application
                    ' step.
                    If MyST.Drive_PressureMethod = 0 Then 'active apparent general code methods
                        AW = tempUserCode.S(0).FS_DriveActive
                        ASt = vbNewLine & TabL &
                            "Base actions for soil are now multiplied by appropriate factors (in this case Code uses ACTIVE factor"
                        ASt &= TabL & vbTab & "m drive.earth.Active = " & AW & vbNewLine
                        ASt &= TabL & vbTab & "m_Resisting earth= 1/Design approach F_RES = 1/" & tempUserCode.S(0).F_RES & " = " & Math.Round(SoilDivider, 3) & vbNewLine
                        ASt &= TabL & vbTab & "Note: water pressures are multiplied on the net water load within the beam analysis"
                        If AW <> 1 Then
                            MyXML.Add_SimpleEqual("m", "drive.Earth", Math.Round(AW, 3), " (load factor on active driving earth pressures from design approach)")
                        End If
                        If SoilDivider <> 1 Then
                            MyXML.Add_TwoParameterFractionExtended("m", "res.Earth", "1", "", "", "Design approach F", "res", "", Math.Round(SoilDivider, 3), " (factor on resisting soil pressures)",
                                                       1, 1, 1, Math.Round(tempUserCode.S(0).F_RES, 3))
                        End If
                        GoTo ContouneSOI
                    End If
                    If MyST.Drive_PressureMethod = 1 Then 'at-rest driving pressures
                        AW = tempUserCode.S(0).FS_DriveAtRest
                        ASt = vbNewLine & TabL &
                            "Base actions for soil are now multiplied by appropriate factors (in this case Code uses At-rest factor"
                        ASt &= TabL & vbTab & "m drive.earth.Atrest = " & AW & vbNewLine
                        ASt &= TabL & vbTab & "m_Resisting earth= 1/Design approach F_RES = 1/" & tempUserCode.S(0).F_RES & " = " & Math.Round(SoilDivider, 3) & vbNewLine
                        ASt &= TabL & vbTab & "Note: water pressures are multiplied on the net water load within the beam analysis"
                        If AW <> 1 Then
                            MyXML.Add_SimpleEqual("m", "drive.Earth", Math.Round(AW, 3), " (load factor on at-rest driving earth pressures from design approach)")
                        End If
                        If SoilDivider <> 1 Then
                            MyXML.Add_TwoParameterFractionExtended("m", "res.Earth", "1", "", "", "Design approach F", "res", "", Math.Round(SoilDivider, 3), " (factor on resisting soil pressures)",
                                                       1, 1, 1, Math.Round(tempUserCode.S(0).F_RES, 3))
                        End If
                        GoTo ContouneSOI
                    End If
                    ' For other methods, pressures below subgrade can be rescaled toward the
                    ' active factor: AB = FS_DriveActive / AW. For example, 1.35 / 1.5 = 0.9.
                    If tempUserCode.S(0).UseActiveFactorBelowExcavation = True Or DS.UseActiveFactorBelowExcavation = True Then
                        AB = tempUserCode.S(0).FS_DriveActive / AW
                        If AB <> 1 Then
                            MyXML.Add_SimpleText("Factor for driving earth pressures below excavation set to active factor.")
                            MyXML.Add_TwoParameterFractionExtended("m", "dr.Earth.belowExc", "F", "dr.Ka", "", "Design approach F", "dr.Apparent", "", Math.Round(AB, 3), " (adjustment factor on act. pressures below exc.)",
                                                          Math.Round(tempUserCode.S(0).FS_DriveActive, 3), 1, 1, Math.Round(AW, 3))
                        End If
                    End If
                End If
                ' The generic factor summary is written only when a factor differs from 1.
                If AW <> 1 Or SoilDivider <> 1 Then
                    ASt = vbNewLine & TabL &
                        "Base actions for soil are now multiplied by appropriate factors"
                    ASt &= TabL & vbTab & "m drive.earth = " & AW & vbNewLine
                    ASt &= TabL & vbTab & "m_Resisting earth= 1/Design approach F_RES = 1/" & tempUserCode.S(0).F_RES & " = " & Math.Round(SoilDivider, 3) & vbNewLine
                    ASt &= TabL & vbTab & "Note: water pressures are multiplied on the net water load within the beam analysis"
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(ASt)
                End If
ContouneSOI:
                ' Driving earth is multiplied by AW and resisting earth by SoilDivider, with the
                ' other two factors fixed at 1. Water is not scaled here.
                Conventional_ApplyActionToEarthPressures(MyW, MyN, ActiveSoilPressureSide, AW, SoilDivider, SW, AC, True, MyST.MyXML, DS.ProjectInfo)
                ' Driving pressures from the excavation node downward are multiplied by AB. A
                ' negative excavation index is clamped to 0, so the scaling then starts at the top
                ' node.
                If AB <> 1 Then
                    Dim il As Integer = MyW.RES.iExc(MyN)
                    il = Math.Max(il, 0)
                    Conventional_MultiplDrivingPressuresBelowNode(MyW, MyN, ActiveSoilPressureSide, AB, il, True, MyST.MyXML, DS.ProjectInfo)
                End If
                ' Gravity-type walls work per unit width, so all four spacings are set to 1 before
                ' the section spacings are passed on.
                If MyWinst.UseRT_Wall = True Then
                    If MyW.S = 0 Then
                        MyW.S = 1
                        MyW.Sact = 1
                        MyW.Spass = 1
                    End If
                    MyW.S = 1
                    MyW.Sact = 1
                    MyW.Spass = 1
                    MyW.Swater = 1
                End If
                DS.SetWallResultSpacings(P3.WallSections)

                MOD_RT_WALL.RT_Wall_SetNanToZero(MyW, MyN, MyWinst)

                ' NumSupports of -1 means cantilever. With one wall it is the support count minus
                ' 1 whatever their activity. With two walls it counts active supports attached at
                ' either end to this wall. Any exception also gives -1.
                Dim NumSupports As Integer
                Try
                    If DS.UseRightWall = False Then
                        NumSupports = MySP.Count - 1
                    Else
                        NumSupports = -1
                        For I = 0 To MySP.Count - 1
                            If MySP(I).IsActive(MyN) = True Then
                                If MySP(I).WallIndex = Windex Or MySP(I).WallIndexEnd = Windex Then
                                    NumSupports = NumSupports + 1
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                    NumSupports = -1
                End Try

                If Windex = 1 Then
                    I = I
                End If

                Dim IsPile As Boolean = False
                Dim IsTiedBack As Boolean = False
                ' For gravity-type walls the stem node index is found before solving, because the
                ' result copy after the solution needs it.
                If MyWinst.UseRT_Wall Then
                    MyW.RT_Istem = DS.ReturnRTstem(MyWinst, Windex, MyW)
                End If
                If NumSupports = -1 Then 'single cantilever analysis
                    Cantilever_Conventional(MyN, MyW, MyST, DS.Staging(0).S(MyN), MyGWTY, MyB, ActiveSoilPressureSide,
                                            ResistSoilPressureSide, MyI.UnitSystem, Windex, MySoils, tempUserCode, DS,
                                            False, 1, EchoString, TXT_Up, UseCustomLineMode,
                                            TabL, True, MyXML, MyFRM, False, MyWinst, MyScratch, P3)

                    If MyWinst.UseRT_Wall Then 'CALCULATE RT WALL
                        ' Moment and shear at the stem node are copied to every node below it. For
                        ' example, stem node 10 and Nd = 40 fill nodes 11 to 40. Min and Max keep
                        ' the range inside the wall.
                        For I = Min(MyW.RT_Istem + 1, MyW.Nd) To MyW.Nd
                            MyW.RES.M(I, MyN) = MyW.RES.M(Max(MyW.RT_Istem, 0), MyN)
                            MyW.RES.VI(I, MyN) = MyW.RES.VI(Max(MyW.RT_Istem, 0), MyN)
                            MyW.RES.VJ(I, MyN) = MyW.RES.VI(Max(MyW.RT_Istem, 0), MyN)
                        Next
                    End If

                Else
                    ' Looks for the first active support on this wall. For gravity-type walls
                    ' piles are flagged and skipped and tiedowns are skipped. Finding one jumps to
                    ' the support analysis; otherwise the loop ends and the wall is solved as a
                    ' cantilever.
                    For I = 0 To MySP.Count - 1
                        If MySP(I).IsActive(MyN) = True Then
                            If MySP(I).WallIndex = Windex Or MySP(I).WallIndexEnd = Windex Then 'if supports are above the wall not in line with the wall they are not considered
                                If MyWinst.UseRT_Wall Then
                                    IsPile = MOD_RT_WALL.SupportIsPile(MyN, DS.Staging(Windex).RT_Wal, Windex, MySP(I), False)
                                    If IsPile Then
                                        MySP(I).IsPile = True
                                        GoTo skippingsupport
                                    End If
                                    MySP(I).IsPile = False
                                    IsTiedBack = MOD_RT_WALL.SupportIsTiedown(MyN, DS.Staging(Windex).RT_Wal, Windex, MySP(I), False)
                                    If IsTiedBack Then
                                        GoTo skippingsupport
                                    End If
                                End If
                                GoTo runmulticantilever
                            End If
                        End If
skippingsupport:
                    Next
                    ' Shear at the top node is cleared before the cantilever solution.
                    MyW.RES.VI(0, MyN) = 0
                    'calculate cantilever moments here
                    Cantilever_Conventional(MyN, MyW, MyST, DS.Staging(0).S(MyN), MyGWTY, MyB, ActiveSoilPressureSide,
                                            ResistSoilPressureSide, MyI.UnitSystem, Windex, MySoils, tempUserCode, DS,
                                            False, 1, EchoString, TXT_Up, UseCustomLineMode,
                                            TabL, True, MyXML, MyFRM, False, MyWinst, MyScratch, P3)
                    If MyWinst.UseRT_Wall Then 'CALCULATE RT WALL
                        For I = Min(MyW.RT_Istem + 1, MyW.Nd) To MyW.Nd
                            MyW.RES.M(I, MyN) = MyW.RES.M(Max(MyW.RT_Istem, 0), MyN)
                            MyW.RES.VI(I, MyN) = MyW.RES.VI(Max(MyW.RT_Istem, 0), MyN)
                            MyW.RES.VJ(I, MyN) = MyW.RES.VI(Max(MyW.RT_Istem, 0), MyN)
                        Next
                    End If
                    GoTo Skip1
runmulticantilever:
                    ' Counts support levels with the same filter, so piles and tiedowns never
                    ' count as levels for gravity-type walls.
                    NumberSupportLevels = 0
                    For I = 0 To MySP.Count - 1
                        If MySP(I).IsActive(MyN) = True Then
                            If MySP(I).WallIndex = Windex Or MySP(I).WallIndexEnd = Windex Then 'if supports are above the wall not in line with the wall they are not considered
                                If MyWinst.UseRT_Wall = True Then
                                    IsPile = MOD_RT_WALL.SupportIsPile(MyN, DS.Staging(Windex).RT_Wal, Windex, MySP(I), False)
                                    If IsPile Then
                                        GoTo skippingsupport1
                                    End If
                                    IsTiedBack = MOD_RT_WALL.SupportIsTiedown(MyN, DS.Staging(Windex).RT_Wal, Windex, MySP(I), False)
                                    If IsTiedBack Then
                                        GoTo skippingsupport1
                                    End If
                                End If
                                NumberSupportLevels = NumberSupportLevels + 1
                            End If
                        End If
skippingsupport1:
                    Next
                    ' With one level, other walls use the first active support on this wall in a
                    ' single-anchor solution, while gravity-type walls use the fixed
                    ' finite-element solution.
                    If NumberSupportLevels = 1 Then
                        If MyWinst.UseRT_Wall = False Then
                            For I = 0 To MySP.Count - 1
                                If MySP(I).IsActive(MyN) = True Then
                                    If MySP(I).WallIndex = Windex Or MySP(I).WallIndexEnd = Windex Then 'if supports are above the wall not in line with the wall they are not considered
                                        SupportIndex = I
                                        Exit For
                                    End If
                                End If
                            Next
                            Anch_Conventional(MyN, MyW, MySP(SupportIndex), MyST, MyGWTY, MyB, ActiveSoilPressureSide,
                                          ResistSoilPressureSide, MyI.UnitSystem, Windex, DS, tempUserCode,
                                          0, False, 1, EchoString, TabL, True, MyXML, F_LEM, MyWinst, P3)
                        ElseIf MyWinst.UseRT_Wall = True Then
                            FEM_Solution_Fixed_RT_wall(MyN, MyW, MyST, MySP, MyGWTY, MyB, ActiveSoilPressureSide,
                                                       ResistSoilPressureSide, MyW.RT_Istem, MyI.UnitSystem, Windex, DS,
                                                       tempUserCode, 0, False, 1, EchoString, TabL, True, MyXML, F_LEM,
                                                       MyWinst, P3)
                        End If
                    ElseIf NumberSupportLevels > 1 Then
                        If MyWinst.UseRT_Wall = False Then
                            EchoString = ""
                            ' Beam type 0 is the fixed-end beam solution, 1 and 3 are two
                            ' simple-span variants, 2 is simple span with a user negative-moment
                            ' percentage, and 4 is the method 11 beam solution; ASt holds the
                            ' matching log line.
                            Select Case MyST.WallBeamAnalysisType
                                Case 0
                                    ASt = vbNewLine & TabL & " Wall with multiple supports in stage " & MyN & " analyzed with beam analysis according to Blum"
                                    FEM_Solution_Fixed(P3, MyN, MyW, MyST, MySP, MyGWTY, MyB, ActiveSoilPressureSide,
                                                       ResistSoilPressureSide, MyI.UnitSystem, Windex, DS,
                                                       tempUserCode, 0, False, 1, EchoString, TabL, True, MyXML, F_LEM,
                                                       MySoils, MyWinst, False)
                                Case 2
                                    ASt = vbNewLine & TabL & " Wall with multiple supports in stage " & MyN & " analyzed with simplified beam analysis with negative moments"
                                    FEM_Solution_Fixed_SimpleSpanToZeroNetShear(MyN, MyW, MyST, MySP, MyGWTY, MyB, ActiveSoilPressureSide,
                                                          ResistSoilPressureSide, MyI.UnitSystem, Windex, DS,
                                                          tempUserCode, 0, False, 1, EchoString, TabL, True, MyXML, MyST.WallBeam_NegativeMomentPercent, F_LEM,
                                                          MySoils, MyWinst, P3)
                                Case 1
                                    ASt = vbNewLine & TabL & " Wall with multiple supports in stage " & MyN & " analyzed with FHWA simple span beam analysis (very approximate method)"
                                    FEM_Solution_Fixed_SimpleSpan(MyN, MyW, MyST, MySP, MyGWTY, MyB, ActiveSoilPressureSide,
                                                          ResistSoilPressureSide, MyI.UnitSystem, Windex, DS,
                                                          tempUserCode, 0, False, 1, EchoString, TabL, True, MyXML, F_LEM,
                                                          MySoils, MyWinst, P3)
                                Case 3
                                    ASt = vbNewLine & TabL & " Wall with multiple supports in stage " & MyN & " analyzed with California Shoring Manual simple span beam analysis (very approximate method)"
                                    FEM_Solution_Fixed_SimpleSpanCT_ShoringManual(MyN, MyW, MyST, MySP, MyGWTY, MyB, ActiveSoilPressureSide,
                                                          ResistSoilPressureSide, MyI.UnitSystem, Windex, DS,
                                                          tempUserCode, 0, False, 1, EchoString, TabL, True, MyXML, MyST.WallBeam_NegativeMomentPercent, F_LEM,
                                                          MySoils, MyWinst, P3)
                                Case 4
                                    ASt = vbNewLine & TabL & " Wall with multiple supports in stage " & MyN & " analyzed with beam analysis according to WMATA"
                                    FEM_Solution_WMATA(MyN, MyW, MyST, MySP, MyGWTY, MyB, ActiveSoilPressureSide,
                                                              ResistSoilPressureSide, MyI.UnitSystem, Windex, DS,
                                                              tempUserCode, 0, False, 1, EchoString, TabL, True, MyXML, F_LEM,
                                                              MySoils, MyWinst, P3)
                            End Select
                            ' Optional redistribution of support forces over line loads; any
                            ' exception is swallowed and the beam results stand.
                            If MyST.Multi_DistributeF = True Then
                                Try
                                    EchoString = ""
                                    Multi_DistributeF(MyN, MyST, MySP,
                                                      MyW, MyGWTY, ActiveSoilPressureSide,
                                                      DS.LineLoads, Windex, DS, MyB, tempUserCode, 0, False, 1, EchoString, TabL, True, MyXML, F_LEM, MySoils, MyWinst, P3)
                                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
                                Catch ex As Exception
                                End Try
                            End If
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(ASt)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)

                            EchoString = ""
                            ' The wall can also be solved as lagging spanning between supports
                            ' after the main beam solution.
                            If MyST.WallModelAsLaggingBetweenWalers = True Then
                                ASt = vbNewLine & TabL & " Wall treated as lagging between supports, ideally waler rings"
                                FEM_Solution_WallAsLagging(MyN, MyW, MyST, MySP, MyGWTY, MyB, ActiveSoilPressureSide,
                                                               ResistSoilPressureSide, MyI.UnitSystem, Windex, DS,
                                                               tempUserCode, 0, False, 1, EchoString, TabL, True, MyXML, F_LEM,
                                                               MyWinst, True)
                            End If
                        ElseIf MyWinst.UseRT_Wall = True Then
                            FEM_Solution_Fixed_RT_wall(MyN, MyW, MyST, MySP, MyGWTY, MyB, ActiveSoilPressureSide,
                                                       ResistSoilPressureSide, MyW.RT_Istem, MyI.UnitSystem, Windex, DS,
                                                       tempUserCode, 0, False, 1, EchoString, TabL, True, MyXML, F_LEM,
                                                       MyWinst, P3)
                        End If
                    End If

                End If
Skip1:
                ' Simplified reinforcement reactions are placed after the wall solution, so the
                ' MSE checks and the force comparison below can read them.
                DeepCalculator.MSE_PlaceSimplMethodReactions(MyN, DS, MyST, Windex)

                ' Method 0 turns off the sliding check and stores -1. Method 1 stores the computed
                ' factor, and only a value above -1 marks the result as available.
                Select Case MyST.MSE_Sliding_METHOD
                    Case 0
                        MyST.HasMSE_FSsliding = False
                        MyST.FS_Sliding_MSE = -1
                    Case 1
                        MyST.FS_Sliding_MSE = DeepCalculator.MSE_SlidingCheck(MyN, DS, DS.ProjectInfo, MyST, Windex, ActiveSoilPressureSide, P3, MySoils, tempUserCode, MyGWTY, MyW, SoilCase1, False, 1, MyXML)
                        If MyST.FS_Sliding_MSE > -1 Then
                            MyST.HasMSE_FSsliding = True
                        End If
                End Select

                ' The bearing check follows the same -1 rule and also supplies the rotation
                ' factor.
                Select Case MyST.MSE_Bearing_METHOD
                    Case 0
                        MyST.HasMSE_FSbearing = False
                        MyST.FS_Bearing_MSE = -1
                        MyST.FS_ROT_MSE = -1
                    Case 1
                        MyST.FS_Bearing_MSE = DeepCalculator.MSE_BearingCapacityCheck(MyN, DS, DS.ProjectInfo, MyST, Windex, ActiveSoilPressureSide, P3, MySoils, tempUserCode, MyGWTY, MyW, SoilCase1, False, 1, MyXML, MyST.FS_ROT_MSE)
                        If MyST.FS_Bearing_MSE > -1 Then
                            MyST.HasMSE_FSbearing = True
                        End If
                End Select


                Select Case MyST.Drive_PressureMethod
                    Case 17 'mse
                        Dim MS As Integer = -1
                        ' For reinforcement-type supports (types 8, 9, 10) the larger of the
                        ' simplified tension and the beam reaction is stored in both force arrays.
                        ' For example, 50 and 42 give 50. MS is the support's position in
                        ' DS.Supports.
                        For Each S1 As MOD_Supports.Support In DS.Supports
                            MS = MS + 1
                            If S1.Type = 9 Or S1.Type = 10 Or S1.Type = 8 Then
                                MyXML.Add_SimpleText("Compare georeinforcement force from MSE analysis against beam analysis reactions and use largest load for support at EL." & Math.Round(S1.Z, 3))
                                Dim TEntered As Double = Max(S1.SoilReinfResults(MyN).Tsimple, S1.Fx(MyN))
                                MyXML.Add_TwoParameterMaxComma("F", "support." & MS, "F", "x.beam", "T", "mse.simple", Math.Round(TEntered, MyI.RoundF), MyI.UnitF)

                                MyXML.Add_TwoParameterMaxComma("F", "support." & MS, Math.Round(S1.SoilReinfResults(MyN).Tsimple, MyI.RoundF), "", Math.Round(S1.Fx(MyN), MyI.RoundF), "", Math.Round(TEntered, MyI.RoundF), MyI.UnitF)
                                S1.Fx(MyN) = TEntered
                                S1.FxST(MyN) = TEntered
                            End If
                        Next
                    Case Else

                End Select


                ' All moments and shears are scaled once after every solution. For example, F_LEM
                ' = 1.35 turns 100 into 135.
                If F_LEM <> 1 Then
                    Multiply_WallM(MyW, MyN, F_LEM)
                    Multiply_WallV(MyW, MyN, F_LEM)
                End If

                ' Toe safety requirements are set only when at least one support level was
                ' counted; cantilevers keep their existing value.
                If NumberSupportLevels >= 1 Then
                    MyST.ToeFS_required = SetMinToeFSrequirements(tempUserCode.S(0), False)
                End If
                If MyWinst.UseRT_Wall = False Then
                    If MyST.Use_FS_Embed = True Then
                        ' Embedment factor = available embedment / required embedment at FS 1.0,
                        ' and the toe factor keeps the smaller value. For example, excavation at
                        ' 90.0 and wall bottom at 78.0 give 12.0; with 8.0 required that is 1.5,
                        ' so a ToeFS of 1.3 stays 1.3.
                        If MyST.ToeFS >= 1 And MyST.ReqToe > 0 Then
                            Dim E1 As Double
                            Try
                                E1 = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyST.WallBottomActive
                                MyST.ToeFSembed = E1 / MyST.ReqToe
                                MyST.ToeFS = Min(MyST.ToeFSembed, MyST.ToeFS)
                                MyXML.Add_SimpleText("Calculations for wall embedment safety factor based on available length:")
                                MyXML.Add_SimpleEqual("L", "embedment", Math.Round(E1, 3), DS.ProjectInfo.UnitL & " (available wall embedment)")
                                MyXML.Add_SimpleEqual("L", "toe.FS=1.0", Math.Round(MyST.ReqToe, 3), DS.ProjectInfo.UnitL & " (required maximum wall embedment for FS=1.0)")
                                MyXML.Add_TwoParameterFraction("FS", "toe.Embed", "L", "embedment", "L", "toe.FS=1.0", Math.Round(MyST.ToeFSembed, 3), " ")
                            Catch ex As Exception
                            End Try
                        Else
                            ' Without a valid toe factor (below 1) or a positive required length,
                            ' the embedment factor just mirrors ToeFS.
                            MyST.ToeFSembed = MyST.ToeFS
                        End If
                    End If
                    MyXML.Add_SimpleEqual("FS", "toe", Math.Round(MyST.ToeFS, 3), " minimum wall embedement safety factor")
                End If


                ' Displacements above the active top of wall are zeroed. The loop stops at the
                ' first node not above the top, so it relies on elevations falling as the node
                ' index rises.
                If MyW.RES.EL(0) > MyST.WallTopActive Then
                    For I = 0 To MyW.Nd
                        If MyW.RES.EL(I) > MyST.WallTopActive Then
                            MyW.Dx(I, MyN) = 0
                        End If
                        If MyW.RES.EL(I) <= MyST.WallTopActive Then
                            Exit For
                        End If
                    Next
                End If

                ' With cumulative displacements on, each node adds the previous stage's value; for
                ' example 5 plus 3 gives 8. The previous stage must therefore be solved before
                ' this one.
                If MyN > 0 And MyST.Mutli_PreviousDx = True Then
                    For I = 0 To MyW.Nd
                        MyW.Dx(I, MyN) = MyW.Dx(I, MyN) + MyW.Dx(I, MyN - 1)
                    Next
                End If
                'dx is always relative to the original position

                MOD_Walls.Calc_AxialWallLoad(MyN, DS, Windex, MultiImpactFactors, MyST.UseWallAxial, P3.WallSections, P3.Steel, P3.Concrete, P3.RebarSteel, P3)
                Dim SupportNew As New Support_New

                SupportNew.PassThermalLoadsToSupports(MySP, MyN, P3)
                ' Support design runs last, after the MSE force comparison, so it sees the final
                ' support forces; any failure is swallowed.
                Try
                    tempEchoStr = ""
                    MOD_Supports.Update_SupportDesign(MyN, MySP, MyWinst, MyB, MyI.UnitSystem, MySoils, tempUserCode, DS, DS_Index, UseCustomLineMode, False, tempEchoStr, TabL, P3)
                    If tempEchoStr <> "" Then
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(" ")
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(tempEchoStr & vbNewLine)
                        tempEchoStr = ""
                    End If
                Catch ex As Exception
                End Try

                ' Gravity-type walls get their stress calculation only after supports are
                ' designed, using the same stage, side and impact index.
                If MyWinst.UseRT_Wall = True Then
                    MOD_RT_WALL.Calculate_RT_WallStress(DS.Staging(Windex).RT_Wal, MyWinst,
                                                             MyN, MyST, ActiveSoilPressureSide, MyB, MyGWTY, MyI.UnitSystem, MySoils, DS,
                                                             Windex, tempUserCode, SoilCase1, False, 1, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), UseCustomLineMode, DS_Index,
                                                             ImpactFromWallIndex, MyW, MyScratch, P3)
                End If

            End If 'this end if is here if the wall is active for a given stage
        End Sub

    End Module
End Namespace
