' Computes, for one boring layer in one stage, the factored strength values (Su, c', friction) and
' the active and passive earth-pressure coefficients for the base (B), uphill (U) and downhill (D)
' sides. Every result and its report text is written back through ByRef arguments. Surface slope
' angles are resolved first, then control splits on soil type. Clay (SoilType 1) takes Su from the
' soil or an Su profile, applies partial factors from a standard or user soil code chosen by the
' stage, and passes friction and coefficient sets to Paratie_SetClayKaKpForStage. Every other
' soil, plus clay in a drained stage run in conventional mode, takes the frictional path, which
' factors friction and cohesion, builds Kp and Ka from the equation the stage selects, and either
' uses them directly or scales the soil's stored base coefficients by their ratio to an unfactored
' reference.
Imports System.Math
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Partial Module MOD_PARATIE
    ''' <summary>
    ''' Suffixes B, U and D mark base, uphill and downhill values; the Su comments below tie U to
    ''' the drive direction and D to the resisting direction. Most arguments are outputs. STcodes
    ''' supplies which soil code and case apply. ST supplies slope, analysis mode and Kp equation
    ''' settings. STwallFriction, when passed, replaces ST as the source of the passive
    ''' wall-friction flags. SoilCodeIndex1 is ByVal, so clamping it below changes only the local
    ''' copy.
    ''' </summary>
    Public Sub PARATIE_SetLayerKpKaForStage(ByRef MyN As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef iLayer As Integer,
                                         ByRef MySoils As List(Of MODsoils.Soil), ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance,
                                         ByVal SoilCodeIndex1 As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                         ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef GWT As MODwater.GroundWater, ByRef IsClay As Boolean, ByRef IsUndrained As Boolean, ByRef MyFRB As Double, ByRef MyFRU As Double, ByRef MyFRD As Double,
                                         ByRef MyCEB As Double, ByRef MyCEU As Double, ByRef MyCED As Double, ByRef MySUB As Double, ByRef MySUU As Double, ByRef MySUD As Double,
                                         ByRef MyKPU As Double, ByRef MyKPD As Double, ByRef MyKAU As Double, ByRef MyKAD As Double, ByRef MyKPB As Double, ByRef MyKAB As Double,
                                         ByRef tempSKpU As String, ByRef tempSKpD As String, ByRef tempSKaU As String, ByRef tempSKaD As String, ByRef tempSSu As String,
                                         ByRef tempSC As String, ByRef tempCodeString As String, ByRef UseStandardizedMethod As Boolean, ByRef MyDFRD As Double, ByRef MyDFRU As Double,
                                         ByRef UseActualEquationsB As Boolean, ByRef RunInConventionalModeB As Boolean, ByRef WarningSlopeExceedsFrictionUpB As Boolean, ByRef WarningSlopeExceedsFrictionDownB As Boolean, ByRef UseCustomLineMode As Boolean,
                                         ByRef MyKPcvU As Double, ByRef MyKPcvD As Double, ByRef MyKAcvU As Double, ByRef MyKAcvD As Double, ByRef MyKPcvB As Double, ByRef MyKAcvB As Double,
                                         ByRef MyKpPKU As Double, ByRef MyKpPKD As Double, ByRef MyKaPKU As Double, ByRef MyKaPKD As Double, ByRef MyKpPKB As Double, ByRef MyKaPKB As Double,
                                         ByRef MyFRcvB As Double, ByRef MyFRcvU As Double, ByRef MyFRcvD As Double,
                                         ByRef MyFRpkB As Double, ByRef MyFRpkU As Double, ByRef MyFRpkD As Double,
                                         ByRef MySpaceS As String, ByRef STcodes As MOD_StageClass.Stage, ByRef Windex As Integer, ByRef MyWres As MOD_WallResults.WallResults, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional STwallFriction As MOD_StageClass.Stage = Nothing)

        ' Friction angle in degrees at which the reference coefficients are evaluated. When a code
        ' applies, it is the friction after the Hoek-Brown call and before code factoring;
        ' otherwise it is the soil's own friction MyFRB. Base Kp and Ka are divided by these
        ' references, so with Rankine on both sides and unchanged friction the ratio is exactly 1
        ' and the stored base value survives.
        Dim KPB1 As Double
        ' K18 is the reference Kp and K19 the reference Rankine Ka, both at KPB1. Example: KPB1 =
        ' 30 gives K18 = (1 + 0.5) / (1 - 0.5) = 3.0 and K19 = 0.5 / 1.5 = 0.333.
        Dim K18, K19 As Double
        ' K1 and K2 label the reference Kp and Ka equations, and K4 and K5 label the equations
        ' actually used. All four are embedded in the Kp and Ka report strings.
        Dim K1, K2, K3 As String
        Dim K4, K5 As String
        ' KP1 is reused: it first holds the adjusted Kp, then, in each active step, the adjusted
        ' Ka, so each read must follow its own assignment.
        Dim KAT, KP1 As Double
        ' Wall friction angle in degrees for whichever side is being computed. It is reassigned
        ' before each Kp or Ka step and copied to MyDFRD or MyDFRU.
        Dim DELB1 As Double
        ' Starts at 1000 but is replaced at once by the project's conversion factor. It scales the
        ' soil's stored Su and c before any code factor is applied.
        Dim UnitF As Double = 1000
        UnitF = MyI.ConvC
        ' Horizontal and vertical seismic coefficients fed to the Kp equations. They stay 0 unless
        ' EnableEqKpChanges is on and the stage uses EQ, and are then multiplied by the code's
        ' F_EQ when a code applies.
        Dim SR_AX, SR_AY As Double
        ' Set True once a standard or user soil code has been applied to this layer. It decides
        ' whether the 1/F_RES and FS_DriveEarth factors enter Kp and Ka.
        Dim UseCodeForLayer As Boolean = False
        ' Ground surface angles on the two sides. SingleStageSurfaceAlpha returns them in radians,
        ' and they are converted to degrees before use; both stay 0 when slope adjustment is
        ' disabled.
        Dim ALPHA_UPHILL, ALPHA_DOWNHILL As Double
        ' Stays False when slope adjustment is off; otherwise it holds the success of the uphill
        ' angle lookup. A False value with adjustment on triggers the passive-wedge average angle
        ' further down.
        Dim CanUseSurfaceSlopes As Boolean
        ' Result of DrivingSide; it remains 0 when slope adjustment is off. Its sign decides which
        ' side's surface angle goes into each alpha, and any nonzero value triggers the second
        ' pass that recomputes uphill Kp and downhill Ka.
        Dim ReturnInt As Integer
        Dim SoilCodeCaseIndex, SoilCodeIndex As Integer
        Dim StageCode_Use As Boolean

        ' Soil-code selection is read from STcodes rather than ST, so it can come from a different
        ' Stage object than the one supplying slopes and equations.
        SoilCodeIndex = STcodes.SoilCode_Index
        SoilCodeCaseIndex = STcodes.SoilCode_Case
        StageCode_Use = STcodes.SoilCode_Use
        'Force to zero in case index < zero
        SoilCodeIndex1 = Max(SoilCodeIndex1, 0)
        ' The If operator with two arguments gives an empty string when MySpaceS is Nothing, so
        ' the code report always starts from a string.
        tempCodeString = If(MySpaceS, "")
        'Initialize
        WarningSlopeExceedsFrictionDownB = False
        ' Both slope warnings are reset on every call and set True only inside the frictional
        ' path. A clay layer that never reaches that path always returns them False.
        WarningSlopeExceedsFrictionUpB = False
        ' Wall friction outputs default to 0. MyDFRD is set by the first passive step, and MyDFRU
        ' only in the second pass when ReturnInt is nonzero.
        MyDFRD = 0
        MyDFRU = 0
        'DEFAULT ADJUSTMENT FACTORS TO 1, will change below if codes used.
        Dim Resist_DRIVE_EARTH As Double = 1
        ' Holds 1/F_RES, the multiplier on downhill Su, c' and Kp. It is set back to 1 when the
        ' code's DivideRatEnd flag defers F_RES to the passive safety factor.
        Dim ResistFR_forFROM_F_RES As Double = 1
        ' Divisor on tan(friction). Example: friction 30 with F_Fr 1.25 gives atan(0.5774 / 1.25)
        ' = atan(0.4619) = 24.79 degrees.
        Dim ResistFR As Double = 1
        ' GAMMAGB takes the Su factor F_Su and GAMMA_C the cohesion factor F_C. Each divides the
        ' base strength before the directional factors are applied.
        Dim GAMMAGB As Double = 1
        Dim GAMMA_C As Double = 1
        ' ResistRES keeps F_RES itself for the report text. FS_gSTAB and the load, seismic and
        ' anchor factors below are read from the code only to be printed in tempCodeString.
        Dim ResistRES As Double = 1
        Dim FS_gSTAB As Double = 1
        Dim FS_LV As Double = 1
        Dim FS_LP As Double = 1
        Dim FS_EQ As Double = 1
        Dim FS_ANCH_T As Double = 1
        Dim FS_ANCH_P As Double = 1

        ' With slope adjustment disabled, no DrivingSide call is made, so ReturnInt and
        ' CanUseSurfaceSlopes keep their defaults of 0 and False.
        If EnableSlopeAngleAdjust = False Then
            ALPHA_DOWNHILL = 0
            ALPHA_UPHILL = 0
        Else
            ReturnInt = 0
            ALPHA_DOWNHILL = 0
            ALPHA_UPHILL = 0
            ' Only the sign of DrivingSide's result is used here, to decide which of the stage's
            ' two surfaces is read as uphill and which as downhill.
            ReturnInt = MOD_DeepCalculator.DrivingSide(MyN, MyWres, ST, ST, ST.Water, MyB, MyI.UnitSystem, MySoils, tempUserCode, DS, Windex, UseCustomLineMode, MyW, P3)
            Dim TestOK As Boolean
            ' For a positive result the downhill angle is read with False and the uphill angle
            ' with True. For zero or a negative result the flags swap, so the two angles exchange
            ' sides.
            If ReturnInt > 0 Then
                TestOK = MOD_DeepCalculator.SingleStageSurfaceAlpha(ALPHA_DOWNHILL, ST, False)
            Else
                TestOK = MOD_DeepCalculator.SingleStageSurfaceAlpha(ALPHA_DOWNHILL, ST, True)
            End If

            If ReturnInt > 0 Then
                ' Only the uphill lookup's success is kept. If it fails and slope adjustment is
                ' on, ALPHA_UPHILL is later replaced by an average passive-wedge angle.
                CanUseSurfaceSlopes = MOD_DeepCalculator.SingleStageSurfaceAlpha(ALPHA_UPHILL, ST, True)
            Else
                CanUseSurfaceSlopes = MOD_DeepCalculator.SingleStageSurfaceAlpha(ALPHA_UPHILL, ST, False)
            End If
        End If
        ' Converted from radians to degrees because these angles are passed alongside friction
        ' angles in degrees to every Kp and Ka routine below. Example: 0.1 rad becomes 5.73
        ' degrees.
        ALPHA_DOWNHILL = ALPHA_DOWNHILL * (180 / PI)
        ALPHA_UPHILL = ALPHA_UPHILL * (180 / PI)
        ' The boring layer stores an index into MySoils, and every soil property below is read
        ' through iCurrIND.
        Dim iCurrIND As Integer = MyB.MyLayers(iLayer).LayerIndx
        Dim SUBPT As MOD_SuProfile.SuProfilePoint


        ' SoilType 1 takes the clay path. Other types go straight to the frictional path, which
        ' clay also reaches by GoTo for drained stages in conventional mode.
        If MySoils.Item(iCurrIND).SoilType = 1 Then
            IsClay = True
            ' Su is scaled by UnitF and rounded to 4 places. This value is used unless a matching
            ' Su profile point is found below.
            MySUB = Math.Round(MySoils.Item(iCurrIND).Su * UnitF, 4)
            'This is the point at the layer EL.
            If DS.SuProfileTags.Count > 0 Then
                Dim LastLayer As Integer
                Dim CheckEL As Double = 0
                LastLayer = MyB.MyLayers.Count - 1
                ' The profile is sampled 1 below the layer elevation when this is the last layer
                ' or the boring's last index is 1. Otherwise it is sampled midway between this
                ' layer's elevation and the next layer's. Example: a layer at EL 10 over one at EL
                ' 4 is sampled at EL 7.
                If iLayer = LastLayer Or LastLayer = 1 Then 'Is this last layer?
                    CheckEL = MyB.MyLayers(iLayer).EL - 1
                Else
                    CheckEL = 0.5 * (MyB.MyLayers(iLayer + 1).EL + MyB.MyLayers(iLayer).EL)
                End If
                ' When no profile point comes back, the soil's own scaled Su stays in MySUB.
                SUBPT = ReturnSuProfilePointAtEL(MySoils.Item(iCurrIND), iCurrIND, MyB, DS, CheckEL, P3.SuProfiles)
                If SUBPT IsNot Nothing Then
                    MySUB = Math.Round(SUBPT.Su * UnitF, 4)
                End If
            End If
            'MySUU = Uphill Su adjusted for gSTAB factor and FS_su (Input)
            'MySUD = Downhill Su adjusted for gstab factor and FS_su (input)
            MySUU = MySUB
            MySUD = MySUB
            ' Wall adhesion raises Su by sqrt(1 + adhesionPerSu / 100) on each side the stage
            ' enables. Example: adhesionPerSu 50 gives sqrt(1.5) = 1.225, so Su 40 becomes 48.99.
            Dim WallADJSU_U As Double
            Dim WallADJSU_D As Double
            If ST.UseWallKaC = True Then
                WallADJSU_U = Math.Sqrt(1 + DS.Staging(Windex).MyWall.adhesionPerSu / 100)
                MySUU *= WallADJSU_U
                MySUU = Math.Round(MySUU, 4)
            End If
            ' Wherever a soil code factors Su below, MySUD is rebuilt from MySUU, so this downhill
            ' adjustment is replaced by the uphill one.
            If ST.UseWallKpC = True Then
                WallADJSU_D = Math.Sqrt(1 + DS.Staging(Windex).MyWall.adhesionPerSu / 100)
                MySUD *= WallADJSU_D
                MySUD = Math.Round(MySUD, 4)
            End If

            ' The clay Kp and Ka start as the soil's stored values for all three sides. They are
            ' not passed to Paratie_SetClayKaKpForStage, so for clay they are returned as the
            ' soil's KpP and KaP.
            MyKPU = Math.Round(MySoils.Item(iCurrIND).KpP, 3)
            MyKPD = MyKPU
            MyKPB = MyKPU
            MyKAU = Math.Round(MySoils.Item(iCurrIND).KaP, 3)
            MyKAD = MyKAU
            MyKAB = MyKAU

            ' The critical-state (cv) and peak coefficient sets are filled identically for B, U
            ' and D. Paratie_SetClayKaKpForStage receives them later outside conventional mode.
            MyKPcvU = Math.Round(MySoils.Item(iCurrIND).KpCV, 3)
            MyKPcvD = MyKPcvU
            MyKPcvB = MyKPcvU
            MyKAcvU = Math.Round(MySoils.Item(iCurrIND).KaCV, 3)
            MyKAcvD = MyKAcvU
            MyKAcvB = MyKAcvU

            MyKpPKU = Math.Round(MySoils.Item(iCurrIND).KpP, 3)
            MyKpPKD = MyKpPKU
            MyKpPKB = MyKpPKU
            MyKaPKU = Math.Round(MySoils.Item(iCurrIND).KaP, 3)
            MyKaPKD = MyKaPKU
            MyKaPKB = MyKaPKU

            ' Friction angles in degrees. The B values stay unfactored, while U and D receive the
            ' code's F_Fr reduction below.
            MyFRcvU = Math.Round(MySoils.Item(iCurrIND).FRcv, 3)
            MyFRcvD = MyFRcvU
            MyFRcvB = MyFRcvU

            MyFRpkU = Math.Round(MySoils.Item(iCurrIND).FRpeak, 3)
            MyFRpkD = MyFRpkU
            MyFRpkB = MyFRpkU


            ' Reset per call so that a layer with no matching code keeps factors of 1.
            UseCodeForLayer = False
            GAMMAGB = 1
            ' The stage mode sets IsUndrained: 0 sets it False, 1 and 3 set it True, and 2 follows
            ' the soil's own IsUndrained. Any other value applies no code factors and leaves
            ' IsUndrained unchanged.
            Select Case ST.UndrainedAnalysis

                Case 0
                    IsUndrained = False
                    UseCodeForLayer = False
                    ' In conventional mode a drained clay stage is treated as frictional. Control
                    ' jumps into the cohesionless branch with IsClay still True.
                    If RunInConventionalModeB = True Then
                        GoTo CohesionlessAnalysis
                    Else
                        ResistFR = 1
                        ' A standard code applies when the stage enables it, the soil takes part
                        ' in variation and single-code mode is active. Otherwise a user code
                        ' applies when multiple-code mode is on and the flag for SoilCodeIndex1 is
                        ' set. In this drained case only friction is reduced and Su is left
                        ' unchanged.
                        If StageCode_Use = True And MySoils.Item(iCurrIND).UseInVariation = True And STcodes.UseMultipleCodes = False Then 'sets analyses for direct cases
                            UseCodeForLayer = True
                            tempCodeString = MySpaceS & "*Standard Soil Code Used: " & SoilCodes(SoilCodeIndex).Name & ", Case:" & SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).Name & vbNewLine
                            ResistFR = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_Fr

                            ' Only the U and D friction angles are reduced. MyFRcvB and MyFRpkB
                            ' keep the unfactored value for the clay routine.
                            MyFRcvU = Math.Round(Math.Atan(Math.Tan(MyFRcvB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRcvD = MyFRcvU
                            MyFRpkU = Math.Round(Math.Atan(Math.Tan(MyFRpkB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRpkD = MyFRpkU

                        ElseIf MySoils.Item(iCurrIND).UseInVariation = True And ST.UseMultipleCodes = True And ST.Mult_Codes(SoilCodeIndex1) = True Then  'uses cases defined in Multiple Soil Codes in Variation Setup.
                            ' User codes are always read at case S(0), whatever case index the
                            ' stage holds.
                            tempCodeString = MySpaceS & "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbNewLine
                            ResistFR = UserSoilCodes(SoilCodeIndex1).S(0).F_Fr    'FS_PHI

                            UseCodeForLayer = True
                            MyFRcvU = Math.Round(Math.Atan(Math.Tan(MyFRcvB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRcvD = MyFRcvU
                            MyFRpkU = Math.Round(Math.Atan(Math.Tan(MyFRpkB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRpkD = MyFRpkU
                        End If
                    End If
                Case 1, 3

                    'Partially Drained Case Here.
                    IsUndrained = True
                    ' Undrained stage: Su is factored as well as friction, using the code's F_Su,
                    ' FS_DriveEarth and F_RES.
                    If StageCode_Use = True And MySoils.Item(iCurrIND).UseInVariation = True And STcodes.UseMultipleCodes = False Then 'sets analyses for direct cases
                        UseCodeForLayer = True
                        GAMMAGB = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_Su
                        Resist_DRIVE_EARTH = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth
                        ' Under the standardized method FS_DriveEarth is forced to 1 here. The
                        ' report lines below state that final wall and support results are
                        ' multiplied by the code's value instead.
                        If UseStandardizedMethod = True Then
                            Resist_DRIVE_EARTH = 1
                        End If
                        ResistFR = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_Fr
                        ' Stored as a reciprocal so that the resisting side is multiplied rather
                        ' than divided.
                        ResistFR_forFROM_F_RES = 1 / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES
                        FS_gSTAB = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_gSTAB
                        ResistRES = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES
                        FS_LV = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_LV
                        FS_LP = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_LP
                        FS_EQ = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_EQ
                        FS_ANCH_T = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_ANCH_T
                        FS_ANCH_P = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_ANCH_P

                        tempCodeString = MySpaceS & "*Standard Soil Code Used: " & SoilCodes(SoilCodeIndex).Name & ", Case:" & SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).Name & vbNewLine
                        tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & GAMMAGB & ", FS_DriveEarth= " & Resist_DRIVE_EARTH & ", FS_gStab= " & FS_gSTAB & ", FS_RES= " & ResistRES & vbNewLine
                        tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & FS_LV & ", FS_LoadPerm= " & FS_LP & ", FS Seismic= " & FS_EQ & ", FS_AnchPerm= " & FS_ANCH_P & ", FS_AnchTemp= " & FS_ANCH_T & vbNewLine
                        ' Reports the code's original F_DriveEarth, not the 1 now held in
                        ' Resist_DRIVE_EARTH, and shows the permanent and variable load factors
                        ' divided by it. Example: FS_LP 1.35 with F_DriveEarth 1.35 is reported as
                        ' used FS_LoadPerm = 1.0.
                        If UseStandardizedMethod = True Then
                            tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(FS_LP / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(FS_LV / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & vbNewLine
                        End If
                        ' With DivideRatEnd, F_RES is removed from Su and Kp by setting both
                        ' holders to 1, and its value appears only in the report.
                        If SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).DivideRatEnd = True Then
                            tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                            ResistRES = 1
                            ResistFR_forFROM_F_RES = 1
                        End If
                        ' Su factoring order: divide by F_Su, copy the result to the downhill
                        ' side, then divide the uphill value by FS_DriveEarth and multiply the
                        ' downhill value by 1/F_RES. Example: Su 50, F_Su 1.4, FS_DriveEarth 1.0
                        ' and F_RES 1.1 give SuU = 35.7143 and SuD = 35.7143 / 1.1 = 32.4675.
                        MySUU = Math.Round(MySUU / GAMMAGB, 4)
                        'Resitive direction
                        MySUD = MySUU
                        'Drive direction
                        MySUU = Math.Round(MySUU / Resist_DRIVE_EARTH, 4)
                        MySUD = Math.Round(MySUD * ResistFR_forFROM_F_RES, 4)
                        MyFRcvU = Math.Round(Math.Atan(Math.Tan(MyFRcvB * PI / 180) / ResistFR) * 180 / PI, 3)
                        MyFRcvD = MyFRcvU
                        MyFRpkU = Math.Round(Math.Atan(Math.Tan(MyFRpkB * PI / 180) / ResistFR) * 180 / PI, 3)
                        MyFRpkD = MyFRpkU

                        ' The report shows MySUB as the starting value, while the arithmetic began
                        ' from MySUU, which already carries any uphill wall adhesion multiplier.
                        tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Math.Round(MySUB, 3) & "/(" & Math.Round(GAMMAGB, 3) & " x " & Math.Round(Resist_DRIVE_EARTH, 3) & ") = " & Math.Round(MySUU, 3) & vbNewLine
                        tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Math.Round(MySUB, 3) & "/(" & Math.Round(GAMMAGB, 3) & " x " & Math.Round(ResistRES, 3) & ") = " & Math.Round(MySUD, 3) & vbNewLine
                    ElseIf MySoils.Item(iCurrIND).UseInVariation = True And ST.UseMultipleCodes = True And STcodes.Mult_Codes(SoilCodeIndex1) = True Then
                        UseCodeForLayer = True
                        ResistFR = UserSoilCodes(SoilCodeIndex1).S(0).F_Fr   'FS_PHI
                        GAMMAGB = UserSoilCodes(SoilCodeIndex1).S(0).F_Su
                        Resist_DRIVE_EARTH = UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth
                        If UseStandardizedMethod = True Then
                            Resist_DRIVE_EARTH = 1
                        End If
                        ResistFR_forFROM_F_RES = 1 / UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                        FS_gSTAB = UserSoilCodes(SoilCodeIndex1).S(0).F_gSTAB
                        ResistRES = UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                        FS_LV = UserSoilCodes(SoilCodeIndex1).S(0).F_LV
                        FS_LP = UserSoilCodes(SoilCodeIndex1).S(0).F_LP
                        FS_EQ = UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                        FS_ANCH_T = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_T
                        FS_ANCH_P = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_P

                        tempCodeString = MySpaceS & "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbNewLine
                        tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & GAMMAGB & ", FS_DriveEarth= " & Resist_DRIVE_EARTH & ", FS_gStab= " & FS_gSTAB & ", FS_RES= " & ResistRES & vbNewLine
                        tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & FS_LV & ", FS_LoadPerm= " & FS_LP & ", FS Seismic= " & FS_EQ & ", FS_AnchPerm= " & FS_ANCH_P & ", FS_AnchTemp= " & FS_ANCH_T & vbNewLine
                        If UseStandardizedMethod = True Then
                            tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(FS_LP / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(FS_LV / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                        End If

                        If UserSoilCodes(SoilCodeIndex1).S(0).DivideRatEnd = True Then
                            tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                            ResistRES = 1
                            ResistFR_forFROM_F_RES = 1
                        End If

                        ' Same order as the standard-code branch: F_Su first, then the direction
                        ' factors, each step rounded to 4 places.
                        MySUU = Math.Round(MySUU / GAMMAGB, 4)
                        'Resitive direction
                        MySUD = MySUU
                        'Drive direction
                        MySUU = Math.Round(MySUU / Resist_DRIVE_EARTH, 4)
                        MySUD = Math.Round(MySUD * ResistFR_forFROM_F_RES, 4)

                        MyFRcvU = Math.Round(Math.Atan(Math.Tan(MyFRcvB * PI / 180) / ResistFR) * 180 / PI, 3)
                        MyFRcvD = MyFRcvU
                        MyFRpkU = Math.Round(Math.Atan(Math.Tan(MyFRpkB * PI / 180) / ResistFR) * 180 / PI, 3)
                        MyFRpkD = MyFRpkU

                        tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Math.Round(MySUB, 3) & "/(" & Math.Round(GAMMAGB, 3) & " x " & Math.Round(Resist_DRIVE_EARTH, 3) & ") = " & Math.Round(MySUU, 3) & vbNewLine
                        tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Math.Round(MySUB, 3) & "/(" & Math.Round(GAMMAGB, 3) & " x " & Math.Round(ResistRES, 3) & ") = " & Math.Round(MySUD, 3) & vbNewLine
                    End If
                ' In this mode the soil's own IsUndrained decides whether Su is factored.
                Case 2
                    'IsUndrained can be true or false in Drained Start layers.

                    If MySoils.Item(iCurrIND).IsUndrained = True Then
                        IsUndrained = True
                        ' Undrained soil: the same factors, report text and Su order are used as
                        ' in the undrained stage case.
                        If StageCode_Use = True And MySoils.Item(iCurrIND).UseInVariation = True And STcodes.UseMultipleCodes = False Then 'sets analyses for direct cases
                            UseCodeForLayer = True
                            ResistFR = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_Fr
                            GAMMAGB = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_Su
                            Resist_DRIVE_EARTH = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth

                            If UseStandardizedMethod = True Then
                                Resist_DRIVE_EARTH = 1
                            End If
                            ResistFR_forFROM_F_RES = 1 / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES

                            FS_gSTAB = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_gSTAB
                            ResistRES = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES
                            FS_LV = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_LV
                            FS_LP = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_LP
                            FS_EQ = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_EQ
                            FS_ANCH_T = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_ANCH_T
                            FS_ANCH_P = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_ANCH_P

                            tempCodeString = MySpaceS & "*Standard Soil Code Used: " & SoilCodes(SoilCodeIndex).Name & ", Case:" & SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).Name & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & GAMMAGB & ", FS_DriveEarth= " & Resist_DRIVE_EARTH & ", FS_gStab= " & FS_gSTAB & ", FS_RES= " & ResistRES & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & FS_LV & ", FS_LoadPerm= " & FS_LP & ", FS Seismic= " & FS_EQ & ", FS_AnchPerm= " & FS_ANCH_P & ", FS_AnchTemp= " & FS_ANCH_T & vbNewLine
                            If UseStandardizedMethod = True Then
                                tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & vbNewLine
                                tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(FS_LP / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(FS_LV / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & vbNewLine
                            End If
                            If SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).DivideRatEnd = True Then
                                tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                                ResistRES = 1
                                ResistFR_forFROM_F_RES = 1
                            End If

                            MySUU = Math.Round(MySUU / GAMMAGB, 4)
                            'Resitive direction
                            MySUD = MySUU
                            'Drive direction
                            MySUU = Math.Round(MySUU / Resist_DRIVE_EARTH, 4)
                            MySUD = Math.Round(MySUD * ResistFR_forFROM_F_RES, 4)

                            MyFRcvU = Math.Round(Math.Atan(Math.Tan(MyFRcvB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRcvD = MyFRcvU
                            MyFRpkU = Math.Round(Math.Atan(Math.Tan(MyFRpkB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRpkD = MyFRpkU

                            tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Math.Round(MySUB, 3) & "/(" & Math.Round(GAMMAGB, 3) & " x " & Math.Round(Resist_DRIVE_EARTH, 3) & ") = " & Math.Round(MySUU, 3) & vbNewLine
                            tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Math.Round(MySUB, 3) & "/(" & Math.Round(GAMMAGB, 3) & " x " & Math.Round(ResistRES, 3) & ") = " & Math.Round(MySUD, 3) & vbNewLine
                        ElseIf MySoils.Item(iCurrIND).UseInVariation = True And ST.UseMultipleCodes = True And STcodes.Mult_Codes(SoilCodeIndex1) = True Then
                            UseCodeForLayer = True
                            ResistFR = UserSoilCodes(SoilCodeIndex1).S(0).F_Fr   'FS_PHI
                            GAMMAGB = UserSoilCodes(SoilCodeIndex1).S(0).F_Su
                            Resist_DRIVE_EARTH = UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth

                            If UseStandardizedMethod = True Then
                                Resist_DRIVE_EARTH = 1
                            End If
                            ResistFR_forFROM_F_RES = 1 / UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                            FS_gSTAB = UserSoilCodes(SoilCodeIndex1).S(0).F_gSTAB
                            ResistRES = UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                            FS_LV = UserSoilCodes(SoilCodeIndex1).S(0).F_LV
                            FS_LP = UserSoilCodes(SoilCodeIndex1).S(0).F_LP
                            FS_EQ = UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                            FS_ANCH_T = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_T
                            FS_ANCH_P = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_P

                            tempCodeString = MySpaceS & "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & GAMMAGB & ", FS_DriveEarth= " & Resist_DRIVE_EARTH & ", FS_gStab= " & FS_gSTAB & ", FS_RES= " & ResistRES & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & FS_LV & ", FS_LoadPerm= " & FS_LP & ", FS Seismic= " & FS_EQ & ", FS_AnchPerm= " & FS_ANCH_P & ", FS_AnchTemp= " & FS_ANCH_T & vbNewLine
                            If UseStandardizedMethod = True Then
                                tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                                tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(FS_LP / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(FS_LV / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                            End If
                            If UserSoilCodes(SoilCodeIndex1).S(0).DivideRatEnd = True Then
                                tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                                ResistRES = 1
                                ResistFR_forFROM_F_RES = 1
                            End If

                            MySUU = Math.Round(MySUU / GAMMAGB, 4)
                            'Resitive direction
                            MySUD = MySUU
                            'Drive direction
                            MySUU = Math.Round(MySUU / Resist_DRIVE_EARTH, 4)
                            MySUD = Math.Round(MySUD * ResistFR_forFROM_F_RES, 4)

                            MyFRcvU = Math.Round(Math.Atan(Math.Tan(MyFRcvB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRcvD = MyFRcvU
                            MyFRpkU = Math.Round(Math.Atan(Math.Tan(MyFRpkB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRpkD = MyFRpkU

                            tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Math.Round(MySUB, 3) & "/(" & Math.Round(GAMMAGB, 3) & " x " & Math.Round(Resist_DRIVE_EARTH, 3) & ") = " & Math.Round(MySUU, 3) & vbNewLine
                            tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Math.Round(MySUB, 3) & "/(" & Math.Round(GAMMAGB, 3) & " x " & Math.Round(ResistRES, 3) & ") = " & Math.Round(MySUD, 3) & vbNewLine
                        End If
                    Else
                        ' Drained soil: factors are read and reported, but only friction is
                        ' reduced. MySUU and MySUD keep the Su from above, including any wall
                        ' adhesion.
                        IsUndrained = False
                        If StageCode_Use = True And MySoils.Item(iCurrIND).UseInVariation = True And STcodes.UseMultipleCodes = False Then 'sets analyses for direct cases
                            UseCodeForLayer = True
                            ResistFR = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_Fr
                            GAMMAGB = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_Su
                            Resist_DRIVE_EARTH = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth

                            If UseStandardizedMethod = True Then
                                Resist_DRIVE_EARTH = 1
                            End If
                            ResistFR_forFROM_F_RES = 1 / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES

                            FS_gSTAB = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_gSTAB
                            ResistRES = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES
                            FS_LV = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_LV
                            FS_LP = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_LP
                            FS_EQ = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_EQ
                            FS_ANCH_T = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_ANCH_T
                            FS_ANCH_P = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_ANCH_P

                            tempCodeString = MySpaceS & "*Standard Soil Code Used: " & SoilCodes(SoilCodeIndex).Name & ", Case:" & SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).Name & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & GAMMAGB & ", FS_DriveEarth= " & Resist_DRIVE_EARTH & ", FS_gStab= " & FS_gSTAB & ", FS_RES= " & ResistRES & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & FS_LV & ", FS_LoadPerm= " & FS_LP & ", FS Seismic= " & FS_EQ & ", FS_AnchPerm= " & FS_ANCH_P & ", FS_AnchTemp= " & FS_ANCH_T & vbNewLine
                            If UseStandardizedMethod = True Then
                                tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & vbNewLine
                                tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(FS_LP / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(FS_LV / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & vbNewLine
                            End If
                            If SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).DivideRatEnd = True Then
                                tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                                ResistRES = 1
                                ResistFR_forFROM_F_RES = 1
                                'Dont adjust SU here.
                            End If
                            tempCodeString = tempCodeString & MySpaceS & "* NOTE Su NOT ADJUSTED BECAUSE LAYER IS DRAINED IN THIS STAGE." & vbNewLine
                            ' Friction reduction is the only strength change in this drained
                            ' branch.
                            MyFRcvU = Math.Round(Math.Atan(Math.Tan(MyFRcvB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRcvD = MyFRcvU
                            MyFRpkU = Math.Round(Math.Atan(Math.Tan(MyFRpkB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRpkD = MyFRpkU

                        ElseIf MySoils.Item(iCurrIND).UseInVariation = True And ST.UseMultipleCodes = True And STcodes.Mult_Codes(SoilCodeIndex1) = True Then
                            ' User-code drained branch: factors come from S(0), and Su is again
                            ' left as it was.
                            UseCodeForLayer = True
                            ResistFR = UserSoilCodes(SoilCodeIndex1).S(0).F_Fr   'FS_PHI
                            GAMMAGB = UserSoilCodes(SoilCodeIndex1).S(0).F_Su
                            Resist_DRIVE_EARTH = UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth

                            If UseStandardizedMethod = True Then
                                Resist_DRIVE_EARTH = 1
                            End If
                            ResistFR_forFROM_F_RES = 1 / UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                            FS_gSTAB = UserSoilCodes(SoilCodeIndex1).S(0).F_gSTAB
                            ResistRES = UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                            FS_LV = UserSoilCodes(SoilCodeIndex1).S(0).F_LV
                            FS_LP = UserSoilCodes(SoilCodeIndex1).S(0).F_LP
                            FS_EQ = UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                            FS_ANCH_T = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_T
                            FS_ANCH_P = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_P

                            tempCodeString = MySpaceS & "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & GAMMAGB & ", FS_DriveEarth= " & Resist_DRIVE_EARTH & ", FS_gStab= " & FS_gSTAB & ", FS_RES= " & ResistRES & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & FS_LV & ", FS_LoadPerm= " & FS_LP & ", FS Seismic= " & FS_EQ & ", FS_AnchPerm= " & FS_ANCH_P & ", FS_AnchTemp= " & FS_ANCH_T & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "* NOTE Su NOT ADJUSTED BECAUSE LAYER IS DRAINED IN THIS STAGE." & vbNewLine
                            If UseStandardizedMethod = True Then
                                tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                                tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(FS_LP / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(FS_LV / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                            End If
                            If UserSoilCodes(SoilCodeIndex1).S(0).DivideRatEnd = True Then
                                tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                                ResistRES = 1
                                ResistFR_forFROM_F_RES = 1
                                'Don't adjust SU here.
                            End If

                            ' As in the standard-code drained branch, only the U and D friction
                            ' angles are reduced.
                            MyFRcvU = Math.Round(Math.Atan(Math.Tan(MyFRcvB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRcvD = MyFRcvU
                            MyFRpkU = Math.Round(Math.Atan(Math.Tan(MyFRpkB * PI / 180) / ResistFR) * 180 / PI, 3)
                            MyFRpkD = MyFRpkU

                        End If
                    End If


            End Select

            ' Outside conventional mode, the clay routine takes the factored friction, the cv and
            ' peak coefficient sets, ResistRES and FS_DriveEarth. In conventional mode the stored
            ' coefficients above are returned as they are.
            If RunInConventionalModeB = False Then
                'NOTE WHAT COMES IN HERE IS Su BASE if YOU LOOK ABOVE
                If STwallFriction Is Nothing Then
                    ' STwallFriction, when supplied, is passed in place of ST.
                    ' IncludeWallFrictionForClays is still read from ST in both calls.
                    Call Paratie_SetClayKaKpForStage(MyW, ST, ALPHA_DOWNHILL, ALPHA_UPHILL, MyFRcvB, MyFRpkB, MyFRcvD,
                                                     MyFRcvU, MyFRpkD, MyFRpkU, MyKAcvB, MyKPcvB, MyKaPKB, MyKpPKB,
                                                     MyKAcvD, MyKAcvU, MyKPcvD, MyKPcvU, MyKaPKD, MyKaPKU, MyKpPKD,
                                                     MyKpPKU, ST.IncludeWallFrictionForClays, DS.UseActualKpEquationsInParatie, False, UseCodeForLayer, ResistRES,
                                                     Resist_DRIVE_EARTH, tempCodeString, MySpaceS, MyWres)
                Else
                    Call Paratie_SetClayKaKpForStage(MyW, STwallFriction, ALPHA_DOWNHILL, ALPHA_UPHILL, MyFRcvB, MyFRpkB, MyFRcvD,
                                                     MyFRcvU, MyFRpkD, MyFRpkU, MyKAcvB, MyKPcvB, MyKaPKB, MyKpPKB,
                                                     MyKAcvD, MyKAcvU, MyKPcvD, MyKPcvU, MyKaPKD, MyKaPKU, MyKpPKD,
                                                     MyKpPKU, ST.IncludeWallFrictionForClays, DS.UseActualKpEquationsInParatie, False, UseCodeForLayer, ResistRES,
                                                     Resist_DRIVE_EARTH, tempCodeString, MySpaceS, MyWres)
                End If


            End If

        Else
            '**************COHESIONLESS MONOTONIC
CohesionlessAnalysis:
            ' Any exception inside this block is swallowed. Outputs keep whatever was assigned up
            ' to the failing step and are then rounded.
            Try
                ' Base friction and cohesion are copied to all three sides. Cohesion is scaled by
                ' UnitF; friction, being an angle, is not.
                MyFRB = Math.Round(MySoils.Item(iCurrIND).FR, 3)
                MyFRU = MyFRB
                MyFRD = MyFRB

                MyCEB = MySoils.Item(iCurrIND).c * UnitF
                MyCEU = MyCEB
                MyCED = MyCEB

                ' Base Kp and Ka come from the soil's stored values for all sides and are the
                ' starting point for the scaled mode below.
                MyKPU = Math.Round(MySoils.Item(iCurrIND).KpP, 3)
                MyKPD = MyKPU
                MyKPB = MyKPU
                MyKAU = Math.Round(MySoils.Item(iCurrIND).KaP, 3)
                MyKAD = MyKAU
                MyKAB = MyKAU

                ' The Hoek-Brown routine is given the U and D friction and cohesion before any
                ' code factor. The factoring below works on whatever values these variables hold
                ' after the call, while MyFRB and MyCEB stay as read from the soil.
                Call PARATIE_SetHoekBrown(MyN, ReturnInt, MySoils(iCurrIND), MySoils, MyB, iLayer, MyFRU, MyFRD, MyCEU, MyCED, DS, Windex, ST, P3)

                ' Reset to 1 so that the friction and cohesion formulas leave the values unchanged
                ' when no code applies.
                ResistFR = 1.0 'no adjustment to Earth Pressure
                GAMMA_C = 1.0

                ' Report labels start empty, and a label whose branch is not reached stays empty
                ' in the report text.
                K1 = ""
                K2 = ""
                K4 = ""
                K3 = ""
                'SR_AX are adjustments made by the stage.If Ax isnt used, then 0
                If EnableEqKpChanges = False Then
                    SR_AX = 0
                    SR_AY = 0
                Else
                    If ST.EQ_Use = True Then
                        ' Only the horizontal coefficient is made positive; the vertical one keeps
                        ' its sign.
                        SR_AX = Math.Abs(ST.EQ_ax)
                        SR_AY = ST.EQ_ay
                    End If
                End If


                ' Same code selection rule as the clay path. This path reads the cohesion factor
                ' F_C in place of F_Su and also scales the seismic coefficients.
                If StageCode_Use = True And MySoils.Item(iCurrIND).UseInVariation = True And STcodes.UseMultipleCodes = False Then 'sets analyses for direct cases
                    UseCodeForLayer = True
                    Resist_DRIVE_EARTH = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth
                    If UseStandardizedMethod = True Then
                        Resist_DRIVE_EARTH = 1
                    End If

                    ResistFR_forFROM_F_RES = 1 / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES
                    FS_gSTAB = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_gSTAB
                    ResistRES = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES
                    ResistFR = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_Fr
                    GAMMA_C = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_C
                    FS_LV = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_LV
                    FS_LP = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_LP
                    FS_EQ = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_EQ
                    FS_ANCH_T = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_ANCH_T
                    FS_ANCH_P = SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_ANCH_P

                    ' Example: ax 0.15 with F_EQ 1.2 becomes 0.18.
                    SR_AX = SR_AX * SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_EQ
                    SR_AY = SR_AY * SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_EQ

                    tempCodeString = MySpaceS & "*Standard Soil Code Used: " & SoilCodes(SoilCodeIndex).Name & ", Case:" & SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).Name & vbNewLine
                    tempCodeString = tempCodeString & MySpaceS & "*FS_FR = " & ResistFR & ", FS_c'= " & GAMMA_C & ", FS_DriveEarth= " & Resist_DRIVE_EARTH & ", FS_gStab= " & FS_gSTAB & ", FS_RES= " & ResistRES & vbNewLine
                    tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & FS_LV & ", FS_LoadPerm= " & FS_LP & ", FS Seismic= " & FS_EQ & ", FS_AnchPerm= " & FS_ANCH_P & ", FS_AnchTemp= " & FS_ANCH_T & vbNewLine
                    If UseStandardizedMethod = True Then
                        tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & vbNewLine
                        tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(FS_LP / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(FS_LV / SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_DriveEarth, 3) & vbNewLine
                    End If
                    ' DivideRatEnd removes F_RES from cohesion and Kp here, exactly as on the clay
                    ' path.
                    If SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).DivideRatEnd = True Then
                        tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(SoilCodes(SoilCodeIndex).S(SoilCodeCaseIndex).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                        ResistRES = 1
                        ResistFR_forFROM_F_RES = 1
                    End If
                    ' The reference angle is taken before the friction reduction, so the later
                    ' ratio KP1/K18 carries the effect of F_Fr on Kp.
                    KPB1 = MyFRU

                    ' Uphill and downhill friction are equal after factoring. They can differ only
                    ' when no code applies and the Hoek-Brown call left them different.
                    MyFRU = Math.Round(Math.Atan(Math.Tan(MyFRU * PI / 180) / ResistFR) * 180 / PI, 3)
                    MyFRD = MyFRU
                    'Relationship for cohesion, FScu is defined by the stage.
                    MyCEU = Math.Round(MyCEU / GAMMA_C, 4)
                    'Resitive direction
                    MyCED = MyCEU
                    'Drive direction
                    MyCEU = Math.Round(MyCEU / Resist_DRIVE_EARTH, 4)
                    ' Example: c' 10 with F_C 1.25, FS_DriveEarth 1.0 and F_RES 1.1 gives c'U =
                    ' 8.0 and c'D = 8.0 / 1.1 = 7.2727.
                    MyCED = Math.Round(MyCED * ResistFR_forFROM_F_RES, 4)
                    ' The report shows MyCEB as the base, which is the soil's scaled cohesion
                    ' before the Hoek-Brown call.
                    tempSC = "* c'_Uphill= c_base / (FS_c x FS_DriveEarth) = " & Math.Round(MyCEB, 3) & "/(" & Math.Round(GAMMA_C, 3) & " x " & Math.Round(Resist_DRIVE_EARTH, 3) & ") = " & Math.Round(MyCEU, 3) & vbNewLine
                    tempSC = tempSC & "* c'_Down= c_base  / (FS_c x FS_Res)  = " & Math.Round(MyCEB, 3) & "/(" & Math.Round(GAMMA_C, 3) & " x " & Math.Round(ResistRES, 3) & ") = " & Math.Round(MyCED, 3) & vbNewLine

                ElseIf MySoils.Item(iCurrIND).UseInVariation = True And ST.UseMultipleCodes = True And STcodes.Mult_Codes(SoilCodeIndex1) = True Then
                    ' User-code counterpart. All factors come from S(0), and seismic, friction and
                    ' cohesion are treated as in the standard-code branch.
                    UseCodeForLayer = True
                    Resist_DRIVE_EARTH = UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth
                    If UseStandardizedMethod = True Then
                        Resist_DRIVE_EARTH = 1
                    End If
                    ResistFR_forFROM_F_RES = 1 / UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                    ResistRES = UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                    FS_gSTAB = UserSoilCodes(SoilCodeIndex1).S(0).F_gSTAB
                    ResistFR = UserSoilCodes(SoilCodeIndex1).S(0).F_Fr   'FS_PHI
                    GAMMA_C = UserSoilCodes(SoilCodeIndex1).S(0).F_C
                    FS_LV = UserSoilCodes(SoilCodeIndex1).S(0).F_LV
                    FS_LP = UserSoilCodes(SoilCodeIndex1).S(0).F_LP
                    FS_EQ = UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                    FS_ANCH_T = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_T
                    FS_ANCH_P = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_P

                    SR_AX = SR_AX * UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                    SR_AY = SR_AY * UserSoilCodes(SoilCodeIndex1).S(0).F_EQ


                    tempCodeString = MySpaceS & "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbNewLine
                    tempCodeString = tempCodeString & MySpaceS & "*FS_FR = " & ResistFR & ", FS_c'= " & GAMMA_C & ", FS_DriveEarth= " & Resist_DRIVE_EARTH & ", FS_gStab= " & FS_gSTAB & ", FS_RES= " & ResistRES & vbNewLine
                    tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & FS_LV & ", FS_LoadPerm= " & FS_LP & ", FS Seismic= " & FS_EQ & ", FS_AnchPerm= " & FS_ANCH_P & ", FS_AnchTemp= " & FS_ANCH_T & vbNewLine
                    If UseStandardizedMethod = True Then
                        tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                        tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(FS_LP / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(FS_LV / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                    End If
                    If UserSoilCodes(SoilCodeIndex1).S(0).DivideRatEnd = True Then
                        tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                        ResistRES = 1
                        ResistFR_forFROM_F_RES = 1
                    End If

                    ' The reference angle is again taken before friction is reduced.
                    KPB1 = MyFRU
                    MyFRU = Math.Round(Math.Atan(Math.Tan(MyFRU * PI / 180) / ResistFR) * 180 / PI, 3)
                    MyFRD = MyFRU
                    'Relationship for cohesion, FScu is defined by the stage.
                    MyCEU = Math.Round(MyCEU / GAMMA_C, 4)
                    'Resitive direction
                    MyCED = MyCEU
                    'Drive direction
                    MyCEU = Math.Round(MyCEU / Resist_DRIVE_EARTH, 4)
                    MyCED = Math.Round(MyCED * ResistFR_forFROM_F_RES, 4)

                    tempSC = "* c'_Uphill= c_base / (FS_c x FS_DriveEarth) = " & Math.Round(MyCEB, 3) & "/(" & Math.Round(GAMMA_C, 3) & " x " & Math.Round(Resist_DRIVE_EARTH, 3) & ") = " & Math.Round(MyCEU, 3) & vbNewLine
                    tempSC = tempSC & "* c'_Down= c_base / (FS_c x FS_Res) = " & Math.Round(MyCEB, 3) & "/(" & Math.Round(GAMMA_C, 3) & " x " & Math.Round(ResistRES, 3) & ") = " & Math.Round(MyCED, 3) & vbNewLine

                Else
                    UseCodeForLayer = False
                    ' Without a code the reference angle is the soil's own friction, not MyFRU, so
                    ' any change the Hoek-Brown call made shows up in the Kp and Ka ratios.
                    KPB1 = MyFRB
                End If

                ' When the uphill surface could not be read, the passive-side angle is replaced by
                ' an average wedge angle. It is found from the downhill friction on the side
                ' opposite to ReturnInt's sign.
                If CanUseSurfaceSlopes = False And EnableSlopeAngleAdjust = True Then
                    ALPHA_UPHILL = Find_AverageWedgeAngle(MyN, ST, 0 - ReturnInt, MyW, MyFRD, iLayer, MyB, DS.ProjectInfo, P3)
                    ' Appended to tempSC, which keeps the caller's text when no code branch
                    ' assigned it.
                    tempSC = tempSC & "* Resisting side irregular surface: Program approximates average surface angle based on passive wedge at Friction+45/2, surface angle = " & Math.Round(ALPHA_UPHILL, 3) & " deg" & vbNewLine
                End If


                ' Passive-side wall friction takes its on/off flag from STwallFriction when
                ' supplied, otherwise from ST. The friction type always comes from the wall MyW.
                If STwallFriction Is Nothing Then
                    If ST.UseWallFRP = False Then
                        DELB1 = 0
                    Else
                        Select Case MyW.DFrictionType
                            Case Is = MOD_WallTemplate.WallInstance.DFrictionTypes.fHORIZ
                                DELB1 = 0
                            Case Is = MOD_WallTemplate.WallInstance.DFrictionTypes.fPHI
                                ' Percentage of the factored friction. Example: DFRP 50 with MyFRU
                                ' 24.79 gives 12.395 degrees.
                                DELB1 = MyW.DFRP * MyFRU / 100
                            Case Is = MOD_WallTemplate.WallInstance.DFrictionTypes.fSPECIFIED
                                DELB1 = MyW.DFR
                        End Select
                    End If
                Else

                    If STwallFriction.UseWallFRP = False Then
                        DELB1 = 0
                    Else
                        Select Case MyW.DFrictionType
                            Case Is = MOD_WallTemplate.WallInstance.DFrictionTypes.fHORIZ
                                DELB1 = 0
                            Case Is = MOD_WallTemplate.WallInstance.DFrictionTypes.fPHI
                                DELB1 = MyW.DFRP * MyFRU / 100
                            Case Is = MOD_WallTemplate.WallInstance.DFrictionTypes.fSPECIFIED
                                DELB1 = MyW.DFR
                        End Select
                    End If
                End If
                'We adjust from the Base Soil Frictional angle.
                If EnableWallFrictionAdjust = False Then
                    ' The global switch overrides any wall friction chosen above.
                    DELB1 = 0.0#
                End If
                MyDFRD = DELB1
                ' Reference Kp at KPB1 is Rankine unless Auto_SoilKP_Caquot is set. When it is
                ' set, equation 2 uses Caquot and any other equation uses the Butee table.
                If MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = False Then
                    K18 = (1 + Math.Sin(KPB1 * PI / 180)) / (1 - Math.Sin(KPB1 * PI / 180))
                    K1 = GetKpString("Rankine_", KPB1, 0, 0, 0, 0, True)
                Else
                    Select Case ST.RESIST_KP_EQUATION_DFR
                        Case 2
                            'Get the special DM7.2 case of the adjusted basic caquot.
                            K18 = Caquot_Kp(KPB1, 0, 0.0#, False, False)
                            K1 = GetKpString("DM7.2_", KPB1, 0, 0, 0, 0, True)
                        Case Else
                            K18 = Kp_ButteeTable(0, 0, KPB1, False, True)
                            K1 = GetKpString("Butee_", KPB1, 0, 0, 0, 0, True)
                    End Select
                End If

                'NOTE ALWAYS uphill side that sets these values
                KP1 = (1 + Math.Sin(MyFRU * PI / 180)) / (1 - Math.Sin(MyFRU * PI / 180))
                ' Plain Rankine Kp at MyFRU is replaced by the stage's chosen equation whenever
                ' wall friction, surface slope or a seismic coefficient is nonzero. The choices
                ' are 3 Lancellotta, 1 Butee table, 2 Caquot (DM7.2), 4 EC7, 5 EC7 Orr, 6 Coulomb
                ' DAS, and Coulomb for any other value.
                If DELB1 <> 0 Or ALPHA_UPHILL <> 0 Or SR_AX <> 0 Or SR_AY <> 0 Then
                    Select Case ST.RESIST_KP_EQUATION_DFR
                        Case 3
                            KP1 = Lancellota_Kp(MyFRU, ALPHA_UPHILL, DELB1, False, True, SR_AX, SR_AY)
                            K4 = GetKpString("Lancellotta_", MyFRU, DELB1, ALPHA_UPHILL, SR_AX, SR_AY, True)
                        Case 1
                            KP1 = Kp_ButteeTable(ALPHA_UPHILL, DELB1, MyFRU, False, True)
                            K4 = GetKpString("Butee_", MyFRU, DELB1, ALPHA_UPHILL, SR_AX, SR_AY, True)
                        Case 2
                            KP1 = Caquot_Kp(MyFRU, DELB1, ALPHA_UPHILL, False, True)
                            K4 = GetKpString("DM7.2_", MyFRU, DELB1, ALPHA_UPHILL, SR_AX, SR_AY, True)
                        Case 4
                            KP1 = EC7_Kp(MyFRU, ALPHA_UPHILL, 90, DELB1, False, True)
                            K4 = GetKpString("EC7_", MyFRU, DELB1, ALPHA_UPHILL, SR_AX, SR_AY, True)
                        Case 5
                            KP1 = EC7_Kp_Orr(MyFRU, ALPHA_UPHILL, 90, DELB1, False, True)
                            K4 = GetKpString("EC7.Orr_", MyFRU, DELB1, ALPHA_UPHILL, SR_AX, SR_AY, True)
                        Case 6
                            KP1 = Coulomb_Kp_DAS(MyFRU, ALPHA_UPHILL, 90, DELB1, False, True, SR_AX, SR_AY)
                            K4 = GetKpString("Coulomb_DAS", MyFRU, DELB1, ALPHA_UPHILL, SR_AX, SR_AY, True)
                            KAT = Coulomb_Ka(MyFRU, 90, ALPHA_UPHILL, DELB1, False, True)
                        Case Else
                            KP1 = Coulomb_Kp(MyFRU, ALPHA_UPHILL, 90, DELB1, False, True, SR_AX, SR_AY)
                            K4 = GetKpString("Coulomb_", MyFRU, DELB1, ALPHA_UPHILL, SR_AX, SR_AY, True)
                            KAT = Coulomb_Ka(MyFRU, 90, ALPHA_UPHILL, DELB1, False, True)
                    End Select
                    ' Sets the downhill-named warning when the uphill slope angle, rounded to 3
                    ' places, reaches the factored friction. Example: slope 25 against friction
                    ' 24.79 sets it.
                    If Math.Round(Abs(ALPHA_UPHILL), 3) >= Math.Round(MyFRU, 3) Then WarningSlopeExceedsFrictionDownB = True
                Else
                    ' With no slope, wall friction or seismic input, the equation family follows
                    ' the same Auto_SoilKP_Caquot choice used for the reference K18.
                    If MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = False Then
                        K4 = GetKpString("Rankine_", MyFRU, 0, 0, 0, 0, True)
                        KP1 = (1 + Math.Sin(MyFRU * PI / 180)) / (1 - Math.Sin(MyFRU * PI / 180))
                    Else
                        Select Case ST.RESIST_KP_EQUATION_DFR
                            Case 2
                                K4 = GetKpString("Caquot_EQ._", MyFRU, 0, 0, 0, 0, True)
                                KP1 = Caquot_Kp(MyFRU, 0, 0, False, True)
                            Case Else
                                K4 = GetKpString("Butee_", MyFRU, 0, 0, 0, 0, True)
                                KP1 = Kp_ButteeTable(0, 0, MyFRU, False, True)
                        End Select
                    End If
                End If
                ' Scaled mode keeps the soil's stored Kp and multiplies it by KP1/K18. Example:
                ' base Kp 3.2 with friction 30 reduced to 24.79 under Rankine gives KP1 = 1.4193 /
                ' 0.5807 = 2.444, so Kp = 3.2 x 2.444 / 3.0 = 2.607.
                If UseActualEquationsB = False Then
                    MyKPU = MyKPU * KP1 / K18

                    If UseCodeForLayer = True Then
                        ' With a code applied, Kp is further multiplied by 1/F_RES unless
                        ' DivideRatEnd reset it to 1. Example: 2.607 with F_RES 1.1 gives 2.370.
                        MyKPU = MyKPU * ResistFR_forFROM_F_RES
                        tempSKpD = "* KpDH= [KpHBase /FS_Resist] x [" & K4 & "] / [" & K1 & "]=>" & vbNewLine
                        tempSKpD = tempSKpD & "* KpDH = [" & Math.Round(MyKPB, 3) & " /" & Math.Round(ResistRES, 3) & "] x " & Math.Round(KP1, 3) & "/" & Math.Round(K18, 3) & " = " & Math.Round(MyKPU, 3) & vbNewLine
                    Else
                        tempSKpD = "* KpDH= KpHBase x  [" & K4 & "] / [" & K1 & "]=>" & vbNewLine
                        tempSKpD = tempSKpD & "* KpDH = " & Math.Round(MyKPB, 3) & " x " & Math.Round(KP1, 3) & " /" & Math.Round(K18, 3) & " = " & Math.Round(MyKPU, 3) & vbNewLine
                    End If
                Else
                    ' Actual-equation mode ignores the stored base Kp and uses the computed
                    ' coefficient directly.
                    MyKPU = KP1
                    If UseCodeForLayer = True Then
                        MyKPU = MyKPU * ResistFR_forFROM_F_RES
                        tempSKpD = "* KpDH= [1/FS_Resist] x [" & K4 & "] =>" & vbNewLine
                        tempSKpD = tempSKpD & "* KpDH = [1 /" & Math.Round(ResistRES, 3) & "] x [" & Math.Round(KP1, 3) & "] = " & Math.Round(MyKPU, 3) & vbNewLine
                    Else
                        tempSKpD = "* KpDH= " & K4 & " = " & Math.Round(MyKPU, 3) & vbNewLine
                    End If

                End If
                ' MyKPD is fixed here. When ReturnInt is nonzero, MyKPU is recomputed below for
                ' the other slope; otherwise both sides share this value.
                MyKPD = MyKPU

                ' Active-side wall friction comes from the wall through
                ' Return_ActiveWallFrictionDeltaRAD. It is given the factored friction in radians,
                ' converted back to degrees, and is not subject to EnableWallFrictionAdjust.
                If STcodes.UseWallFRA = False Then
                    DELB1 = 0
                Else
                    DELB1 = MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(MyW, Mod_Math.RAD(MyFRU)) * 180 / PI
                End If

                K2 = GetKaString("Rankine_", KPB1, 0, 0, 0, 0, True)
                ' The reference Ka is always Rankine at KPB1, whatever Auto_SoilKP_Caquot holds.
                K19 = (1 - Math.Sin(KPB1 * PI / 180)) / (1 + Math.Sin(KPB1 * PI / 180))
                ' KP1 now holds Ka. Rankine is used when active wall friction is off and the
                ' downhill surface is flat. Coulomb without wall friction is used when only the
                ' slope is nonzero. Coulomb with both is used otherwise, including when wall
                ' friction is on but both angles are 0.
                If STcodes.UseWallFRA = False And ALPHA_DOWNHILL = 0 Then
                    K5 = GetKaString("Rankine_", MyFRU, 0, 0, 0, 0, True)
                    KP1 = (1 - Math.Sin(MyFRD * PI / 180)) / (1 + Math.Sin(MyFRD * PI / 180))
                ElseIf ALPHA_DOWNHILL <> 0 And DELB1 = 0 Then
                    K5 = GetKaString("Coulomb_", MyFRU, 0, ALPHA_DOWNHILL, 0, 0, True)
                    KP1 = Coulomb_Ka(MyFRU, 90, ALPHA_DOWNHILL, DELB1, False, True)
                    ' Sets the uphill-named warning when the downhill slope, rounded to 3 places,
                    ' reaches the factored friction.
                    If Math.Round(Abs(ALPHA_DOWNHILL), 3) >= Math.Round(MyFRU, 3) Then WarningSlopeExceedsFrictionUpB = True
                Else
                    K5 = GetKaString("Coulomb_", MyFRU, DELB1, ALPHA_DOWNHILL, 0, 0, True)
                    KP1 = Coulomb_Ka(MyFRU, 90, ALPHA_DOWNHILL, DELB1, False, True)
                    If Math.Round(Abs(ALPHA_DOWNHILL), 3) >= Math.Round(MyFRU, 3) Then WarningSlopeExceedsFrictionUpB = True
                End If
                'KaDH
                If UseActualEquationsB = False Then
                    ' Scaled mode multiplies base Ka by Ka/K19, then by FS_DriveEarth when a code
                    ' applies. Example: base Ka 0.30 with friction 30 reduced to 24.79 gives Ka =
                    ' 0.5807 / 1.4193 = 0.409, so 0.30 x 0.409 / 0.333 = 0.368.
                    If UseCodeForLayer = True Then

                        MyKAU = MyKAU * KP1 / K19
                        MyKAU = MyKAU * Resist_DRIVE_EARTH
                        ' Both sides share this Ka unless the second pass below recomputes MyKAD.
                        MyKAD = MyKAU
                        tempSKaU = "* KaUH= KaHBase x FS_DriveEarth x [" & K5 & "] / [" & K2 & "]=> " & vbNewLine
                        tempSKaU = tempSKaU & "* KaDH = " & Math.Round(MyKAB, 3) & " x " & Math.Round(Resist_DRIVE_EARTH, 3) & " x " & Math.Round(KP1, 3) & "/" & Math.Round(K19, 3) & " = " & Math.Round(MyKAD, 3) & vbNewLine
                    Else
                        MyKAU = MyKAU * KP1 / K19
                        MyKAD = MyKAU
                        tempSKaU = "* KaUH= KaHBase x [" & K5 & "] / [" & K2 & "]=> " & vbNewLine
                        tempSKaU = tempSKaU & "* KaUH = " & Math.Round(MyKAB, 3) & " x " & Math.Round(KP1, 3) & "/" & Math.Round(K19, 3) & " = " & Math.Round(MyKAD, 3) & vbNewLine
                    End If
                Else
                    ' Actual-equation mode uses the computed Ka directly. It is multiplied by
                    ' FS_DriveEarth when a code applies, which is 1 under the standardized method.
                    If UseCodeForLayer = True Then
                        MyKAU = KP1
                        MyKAU = MyKAU * Resist_DRIVE_EARTH
                        MyKAD = MyKAU
                        tempSKaU = "* KaUH=  FS_DriveEarth x [" & K5 & "] = " & Math.Round(Resist_DRIVE_EARTH, 3) & " x " & Math.Round(KP1, 3) & " = " & Math.Round(MyKAD, 3) & vbNewLine
                    Else
                        MyKAU = KP1
                        MyKAD = MyKAU
                        tempSKaU = "* KaUH=  [" & K5 & "] = " & Math.Round(KP1, 3) & " = " & Math.Round(MyKAD, 3) & vbNewLine
                    End If
                End If
                'If located on the uphill then you will need to adjust this the delta
                If ReturnInt <> 0 Then
                    ' Second pass, run only for a nonzero ReturnInt: it recomputes MyKPU with the
                    ' downhill surface angle and MyKAD with the uphill one. The passive wall
                    ' friction here is switched by STcodes.UseWallFRA, and the friction type is
                    ' matched by the numbers 0, 1 and 2.
                    If STcodes.UseWallFRA = False Then
                        DELB1 = 0
                    Else
                        Select Case MyW.DFrictionType
                            Case Is = 0
                                DELB1 = 0
                            Case Is = 1
                                DELB1 = MyW.DFRP * MyFRU / 100
                            Case Is = 2
                                DELB1 = MyW.DFR
                        End Select
                    End If
                    'We adjust from the Base Soil Frictional angle.
                    If EnableWallFrictionAdjust = False Then
                        DELB1 = 0.0#
                    End If
                    ' This is the only assignment of MyDFRU, so it stays 0 whenever ReturnInt is
                    ' 0.
                    MyDFRU = DELB1
                    ' K18 is recomputed from the same KPB1. The Caquot reference here passes True
                    ' as its last argument, where the first pass passed False.
                    If MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = False Then
                        K18 = (1 + Math.Sin(KPB1 * PI / 180)) / (1 - Math.Sin(KPB1 * PI / 180))
                    Else
                        Select Case ST.RESIST_KP_EQUATION_DFR
                            Case 2
                                'Get the special DM7.2 case of the adjusted basic caquot.
                                K18 = Caquot_Kp(KPB1, 0, 0.0#, False, True)
                            Case Else
                                K18 = Kp_ButteeTable(0, 0, KPB1, False, True)
                        End Select
                    End If

                    KP1 = (1 + Math.Sin(MyFRU * PI / 180)) / (1 - Math.Sin(MyFRU * PI / 180))
                    ' Same equation selection as the first pass, now using the downhill surface
                    ' angle.
                    If DELB1 <> 0 Or ALPHA_DOWNHILL <> 0 Or SR_AX <> 0 Or SR_AY <> 0 Then
                        Select Case ST.RESIST_KP_EQUATION_DFR
                            Case 3
                                KP1 = Lancellota_Kp(MyFRU, ALPHA_DOWNHILL, DELB1, False, True, SR_AX, SR_AY)
                                K4 = GetKpString("Lancellotta_", MyFRU, DELB1, ALPHA_DOWNHILL, SR_AX, SR_AY, True)
                            Case 1
                                KP1 = Kp_ButteeTable(ALPHA_DOWNHILL, DELB1, MyFRU, False, True)
                                K4 = GetKpString("Butee_", MyFRU, DELB1, ALPHA_DOWNHILL, SR_AX, SR_AY, True)
                            Case 2
                                KP1 = Caquot_Kp(MyFRU, DELB1, ALPHA_DOWNHILL, False, True)
                                K4 = GetKpString("DM7.2_", MyFRU, DELB1, ALPHA_DOWNHILL, SR_AX, SR_AY, True)
                            Case 4
                                KP1 = EC7_Kp(MyFRU, ALPHA_DOWNHILL, 90, DELB1, False, True)
                                K4 = GetKpString("EC7_", MyFRU, DELB1, ALPHA_DOWNHILL, SR_AX, SR_AY, True)
                            Case 5
                                KP1 = EC7_Kp_Orr(MyFRU, ALPHA_DOWNHILL, 90, DELB1, False, True)
                                K4 = GetKpString("EC7.Orr_", MyFRU, DELB1, ALPHA_DOWNHILL, SR_AX, SR_AY, True)
                            Case 6
                                KP1 = Coulomb_Kp_DAS(MyFRU, ALPHA_DOWNHILL, 90, DELB1, False, True, SR_AX, SR_AY)
                                K4 = GetKpString("Coulomb_DAS", MyFRU, DELB1, ALPHA_DOWNHILL, SR_AX, SR_AY, True)
                                KAT = Coulomb_Ka(MyFRU, 90, ALPHA_DOWNHILL, DELB1, False, True)
                            Case Else
                                KP1 = Coulomb_Kp(MyFRU, ALPHA_DOWNHILL, 90, DELB1, False, True, SR_AX, SR_AY)
                                K4 = GetKpString("Coulomb_", MyFRU, DELB1, ALPHA_DOWNHILL, SR_AX, SR_AY, True)
                                KAT = Coulomb_Ka(MyFRU, 90, ALPHA_DOWNHILL, DELB1, False, True)
                        End Select
                    Else
                        If MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = False Then
                            K4 = GetKpString("Rankine_", MyFRU, 0, 0, 0, 0, True)
                            KP1 = (1 + Math.Sin(MyFRU * PI / 180)) / (1 - Math.Sin(MyFRU * PI / 180))
                        Else
                            Select Case ST.RESIST_KP_EQUATION_DFR
                                Case 2
                                    K4 = GetKpString("DM7.2_", MyFRU, 0, 0, 0, 0, True)
                                    'Get the special DM7.2 case of the adjusted basic caquot.
                                    KP1 = Caquot_Kp(MyFRU, 0, 0, False, True)
                                Case Else
                                    K4 = GetKpString("Butee_", MyFRU, 0, 0, 0, 0, True)
                                    KP1 = Kp_ButteeTable(0, 0, MyFRU, False, True)
                            End Select
                        End If

                    End If

                    'Next KpUH(J,iLayer)/KpHB(J)
                    If UseActualEquationsB = False Then
                        ' Scaling starts again from MyKPB, so the first-pass result is not
                        ' compounded; MyKPD already holds that first-pass value.
                        MyKPU = MyKPB * KP1 / K18

                        If UseCodeForLayer = True Then
                            MyKPU = MyKPU * ResistFR_forFROM_F_RES
                            tempSKpU = "* KpUH= [KpHBase x /FS_Resist] x [" & K4 & "] / [" & K1 & "]=>" & vbNewLine
                            tempSKpU = tempSKpU & "* KpUH = [" & Math.Round(MyKPB, 3) & " /" & Math.Round(ResistRES, 3) & "] x [" & Math.Round(KP1, 3) & "/" & Math.Round(K18, 3) & "] = " & Math.Round(MyKPU, 3) & vbNewLine
                        Else
                            tempSKpU = "* KpUH= KpHBase x  [" & K4 & "] / [" & K1 & "]=>" & vbNewLine
                            tempSKpU = tempSKpU & "* KpUH = " & Math.Round(MyKPB, 3) & " x " & Math.Round(KP1, 3) & " /" & Math.Round(K18, 3) & " = " & Math.Round(MyKPU, 3) & vbNewLine
                        End If
                    Else
                        MyKPU = KP1
                        ' As in the first pass, a code multiplies Kp by 1/F_RES, which is 1 under
                        ' DivideRatEnd.
                        If UseCodeForLayer = True Then
                            MyKPU = MyKPU * ResistFR_forFROM_F_RES
                            tempSKpU = "* KpUH= [1/FS_Resist] x [" & K4 & "] =>" & vbNewLine
                            tempSKpU = tempSKpU & "* KpUH = [1 /" & Math.Round(ResistRES, 3) & "] x [" & Math.Round(KP1, 3) & "] = " & Math.Round(MyKPU, 3) & vbNewLine
                        Else
                            tempSKpU = "* KpUH= " & K4 & " = " & Math.Round(MyKPU, 3) & vbNewLine
                        End If
                    End If

                    ' Downhill active wall friction is chosen by UseWallFRP and scaled from MyFRD.
                    ' EnableWallFrictionAdjust is not applied to it.
                    If STcodes.UseWallFRP = False Then
                        DELB1 = 0
                    Else
                        Select Case MyW.DFrictionType
                            Case Is = 0
                                DELB1 = 0
                            Case Is = 1
                                DELB1 = MyW.DFRP * MyFRD / 100
                            Case Is = 2
                                DELB1 = MyW.DFR
                        End Select
                    End If
                    K2 = GetKaString("Rankine_", KPB1, 0, 0, 0, 0, True)
                    K19 = (1 - Math.Sin(KPB1 * PI / 180)) / (1 + Math.Sin(KPB1 * PI / 180))
                    ' Ka for the downhill side uses the uphill surface angle and MyFRD. Rankine is
                    ' used only when active wall friction is off and the uphill surface is flat.
                    ' Both Coulomb branches pass DELB1 and differ only in the label shown.
                    If STcodes.UseWallFRA = False And ALPHA_UPHILL = 0 Then
                        K5 = GetKaString("Rankine_", MyFRD, 0, 0, 0, 0, True)
                        KP1 = (1 - Math.Sin(MyFRD * PI / 180)) / (1 + Math.Sin(MyFRD * PI / 180))
                    ElseIf ALPHA_DOWNHILL <> 0 And DELB1 = 0 Then
                        K5 = GetKaString("Coulomb_", MyFRD, 0, ALPHA_UPHILL, 0, 0, True)
                        KP1 = Coulomb_Ka(MyFRD, 90, ALPHA_UPHILL, DELB1, False, True)
                        ' Here the rounded slope is compared against MyFRD without rounding.
                        If Math.Round(Abs(ALPHA_UPHILL), 3) >= MyFRD Then WarningSlopeExceedsFrictionUpB = True
                    Else
                        K5 = GetKaString("Coulomb_", MyFRD, DELB1, ALPHA_UPHILL, 0, 0, True)
                        KP1 = Coulomb_Ka(MyFRD, 90, ALPHA_UPHILL, DELB1, False, True)
                        If Math.Round(Abs(ALPHA_UPHILL), 3) >= MyFRD Then WarningSlopeExceedsFrictionUpB = True
                    End If
                    ' Same scaling as the first-pass Ka, but it starts from MyKAB and writes only
                    ' MyKAD; MyKAU keeps its first-pass value.
                    If UseActualEquationsB = False Then
                        If UseCodeForLayer = True Then
                            ' Example: MyKAB 0.30 with Coulomb Ka 0.45 and K19 0.333 gives 0.405,
                            ' before any FS_DriveEarth factor.
                            MyKAD = MyKAB * KP1 / K19
                            MyKAD = MyKAD * Resist_DRIVE_EARTH
                            tempSKaD = "* KaDH= KaHBase x FS_Drive x [" & K5 & "] / [" & K2 & "]=> " & vbNewLine

                            tempSKaD = tempSKaD & "* KaDH = " & Math.Round(MyKAB, 3) & " x " & Math.Round(Resist_DRIVE_EARTH, 3) & " x " & Math.Round(KP1, 3) & "/" & Math.Round(K19, 3) & " = " & Math.Round(MyKAD, 3) & vbNewLine
                        Else
                            MyKAD = MyKAB * KP1 / K19
                            tempSKaD = "* KaDH= KaHBase x [" & K5 & "] / [" & K2 & "]=> " & vbNewLine
                            tempSKaD = tempSKaD & "* KaDH = " & Math.Round(MyKAB, 3) & " x " & Math.Round(KP1, 3) & "/" & Math.Round(K19, 3) & " = " & Math.Round(MyKAD, 3) & vbNewLine
                        End If
                    Else
                        If UseCodeForLayer = True Then
                            MyKAD = KP1
                            MyKAD = MyKAD * Resist_DRIVE_EARTH
                            tempSKaD = "* KaDH=  FS_Drive x [" & K5 & "] = " & Math.Round(Resist_DRIVE_EARTH, 3) & " x " & Math.Round(KP1, 3) & " = " & Math.Round(MyKAD, 3) & vbNewLine
                        Else
                            MyKAD = KP1
                            tempSKaD = "* KaDH=  [" & K5 & "] = " & Math.Round(KP1, 3) & " = " & Math.Round(MyKAD, 3) & vbNewLine
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try

            ' Coefficients are rounded to 3 places only on the frictional path and after the Try
            ' block, so values left by a swallowed exception are rounded too.
            MyKAB = Math.Round(MyKAB, 3)
            MyKAD = Math.Round(MyKAD, 3)
            MyKAU = Math.Round(MyKAU, 3)
            MyKPB = Math.Round(MyKPB, 3)
            MyKPD = Math.Round(MyKPD, 3)
            MyKPU = Math.Round(MyKPU, 3)
        End If
    End Sub

End Module

End Namespace
