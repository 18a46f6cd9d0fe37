' Sets the earth pressure coefficients, friction angles, cohesion and undrained strengths for one
' boring layer in one stage of an inclined-wall analysis, and returns all of them through ByRef
' arguments together with report text. Wall inclination moves the two face angles away from 90
' degrees. An optional slope adjustment picks the driving side and the surface slope on each side.
' Clay layers (SoilType 1) have Su and friction reduced by the selected soil code, are handed to
' Paratie_SetClayKaKpForStage and end the call early. Other layers, and drained clay in
' conventional mode, take a path that factors friction and cohesion and then scales the stored Kp
' and Ka by the ratio of a slope- and friction-aware coefficient to a plain base coefficient. Only
' this second path rounds the final coefficients at the end.
Imports DEEPEX2014.ModMain
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' The layer is iLayer in MyB.MyLayers, and its LayerIndx selects the soil in MySoils. The soil
    ''' code choice is read from STcodes, not from ST. Suffixes U, D and B mark the uphill, downhill
    ''' and base copies of each value. SoilCodeIndex1 is the only ByVal argument; every other
    ''' argument is ByRef, so results such as MyKPU, MyKAD, MyDFRD, the warning flags and the report
    ''' strings are written in place.
    ''' </summary>
    Public Sub PARATIE_SetLayerKpKaForStage_InclinedWall(ByRef MyN As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef iLayer As Integer, ByRef MySoils As System.Collections.Generic.List(Of MODsoils.Soil), ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, SoilCodeIndex1 As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, _
                ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef GWT As MODwater.GroundWater, ByRef IsClay As Boolean, ByRef IsUndrained As Boolean, _
                ByRef MyFRB As Double, ByRef MyFRU As Double, ByRef MyFRD As Double, _
                ByRef MyCEB As Double, ByRef MyCEU As Double, ByRef MyCED As Double, _
                ByRef MySUB As Double, ByRef MySUU As Double, ByRef MySUD As Double, _
                ByRef MyKPU As Double, ByRef MyKPD As Double, ByRef MyKAU As Double, ByRef MyKAD As Double, _
                ByRef MyKPB As Double, ByRef MyKAB As Double, _
                ByRef tempSKpU As String, ByRef tempSKpD As String, _
                ByRef tempSKaU As String, ByRef tempSKaD As String, ByRef tempSSu As String, ByRef tempSC As String, ByRef tempCodeString As String, _
                ByRef UseStandardizedMethod As Boolean, ByRef MyDFRD As Double, ByRef MyDFRU As Double, ByRef UseActualEquationsB As Boolean, ByRef RunInConventionalModeB As Boolean, ByRef WarningSlopeExceedsFrictionUpB As Boolean, ByRef WarningSlopeExceedsFrictionDownB As Boolean, ByRef UseCustomLineMode As Boolean, _
                ByRef MyKPcvU As Double, ByRef MyKPcvD As Double, ByRef MyKAcvU As Double, ByRef MyKAcvD As Double, ByRef MyKPcvB As Double, ByRef MyKAcvB As Double, _
                ByRef MyKpPKU As Double, ByRef MyKpPKD As Double, ByRef MyKaPKU As Double, ByRef MyKaPKD As Double, ByRef MyKpPKB As Double, ByRef MyKaPKB As Double, _
                ByRef MyFRcvB As Double, ByRef MyFRcvU As Double, ByRef MyFRcvD As Double, ByRef MyFRpkB As Double, ByRef MyFRpkU As Double, ByRef MyFRpkD As Double, _
                ByRef MySpaceS As String, ByRef STcodes As MOD_StageClass.Stage, ByRef Windex As Integer, ByRef MyWres As MOD_WallResults.WallResults, ByRef P3 As MOD_3D_Project.Project3D_Deep)


        'Purpose: set the Ka and Kp values for each layer and stage
        '==============================================================================
        Dim Mydelta As Double
        ' b_orig is not assigned in this method before it is passed ByRef to PAR_SetKpValues.
        Dim b_orig As Double
        ' DrivingSideIndex stays 0 unless slope adjustment is enabled. A value of 0 or less keeps
        ' the usual side driving. Any non-zero value, negative included, enables the opposite-side
        ' block that follows the active coefficient.
        Dim DrivingSideIndex As Integer = 0
        ' MyK is reused as a scratch coefficient: first the resisting Kp from PAR_SetKpValues,
        ' then the driving Ka, then the Kp and Ka for the opposite side.
        Dim MyK As Double
        ' EQ_ax and EQ_ay stay at their default of 0.0 unless seismic Kp changes are enabled and
        ' the stage uses seismic loading.
        Dim EQ_ax As Double
        Dim EQ_ay As Double
        Dim SingleStageSurfaceAlphaR As Boolean

        ' SoilCodeIndex1 is ByVal, so clamping it to at least 0 affects only this call; it keeps
        ' the Mult_Codes and UserSoilCodes lookups off negative indexes.
        SoilCodeIndex1 = Max(SoilCodeIndex1, 0)
        ' A Nothing indent string becomes empty. Every code branch below rebuilds tempCodeString,
        ' so this value survives only when no code applies.
        tempCodeString = If(MySpaceS, "")

        'set defaults variables.
        WarningSlopeExceedsFrictionDownB = False
        ' The warnings and wall friction outputs are reset on every call, so nothing carries over
        ' from the previous layer. The clay path never passes them on, so it returns them at these
        ' defaults.
        WarningSlopeExceedsFrictionUpB = False
        MyDFRD = 0.0
        MyDFRU = 0.0
        Dim KpMultiplier As Double
        Dim KaBase As Double
        ' Ka_H_Driving, RESFs and the other factors default to 1.0, so without a soil code every
        ' divide or multiply by them leaves the value unchanged.
        Dim Ka_H_Driving As Double = 1.0
        Dim RESFs As Double = 1.0
        ' These report fragments are combined into tempSKpD, tempSKpU, tempSKaU and tempSKaD. Each
        ' shows the formula name beside the number actually used.
        Dim KpBaseS As String
        Dim KaBaseS As String
        Dim tempSKa As String
        Dim tempSKp As String
        Dim tempSKr As String
        Dim FS_Sd As Double = 1.0
        Dim KaMultiplier As Double = 1.0
        Dim Fs_c As Double = 1.0
        Dim RES As Double = 1.0
        Dim GSTAB As Double = 1.0
        Dim Fs_LV As Double = 1.0
        Dim Fs_LP As Double = 1.0
        Dim Fs_EQ As Double = 1.0
        Dim F_ANCH_T As Double = 1.0
        Dim F_ANCH_P As Double = 1.0
        ' Despite its name, MytanphiBase holds an unfactored friction angle in degrees, not a
        ' tangent. The base Kp and Ka that the scaling divides by are computed from it.
        Dim MytanphiBase As Double
        ' The initial 1000.0 is replaced at once by MyI.ConvC, which scales the soil's Su and c
        ' into the user's pressure unit.
        Dim temp_USER_Press_Unit_code As Double = 1000.0
        temp_USER_Press_Unit_code = MyI.ConvC
        Dim AlphaDriving As Double
        Dim AlphaResisting As Double
        Dim SingleStageSurfaceAlphaD As Boolean
        ' The standard code index, case and on/off flag are read once from STcodes and used by
        ' every branch below.
        Dim IsCodeBeingUsed As Boolean = False
        Dim SOIL_INDEX As Integer = STcodes.SoilCode_Index
        Dim SOIL_CASE As Integer = STcodes.SoilCode_Case
        Dim SOIL_USE As Boolean = STcodes.SoilCode_Use
        ' Both face angles start at 90 degrees, the vertical-face value that the Rankine tests
        ' check for later.
        Dim AlphacurrentDriving As Double = 90.0
        Dim AlphacurrentResisting As Double = 90.0

        ' An inclined wall tilts the two faces in opposite directions: with BetaWall = 10 the
        ' driving face becomes 100 degrees and the resisting face 80 degrees.
        If MyW.WallIsInclined = True Then
            AlphacurrentDriving = AlphacurrentDriving + MyW.BetaWall
            AlphacurrentResisting = AlphacurrentResisting - MyW.BetaWall
        End If

        ' These working copies are what the Coulomb and Kp routines receive. They are swapped
        ' below when the other side drives.
        Dim driveAlphascurrent As Double = AlphacurrentDriving
        Dim resistAlphascurrent As Double = AlphacurrentResisting

        ' With slope adjustment off, both surface slopes are zero and DrivingSideIndex stays 0,
        ' which also disables the opposite-side block later on.
        If EnableSlopeAngleAdjust = False Then
            AlphaResisting = 0.0
            AlphaDriving = 0.0
        Else
            DrivingSideIndex = 0
            AlphaResisting = 0.0
            AlphaDriving = 0.0
            ' DrivingSide decides which side of the wall pushes in this stage. A positive result
            ' means the other side drives, so the Boolean passed to SingleStageSurfaceAlpha is
            ' flipped and the inclined face angles swap between driving and resisting.
            DrivingSideIndex = MOD_DeepCalculator.DrivingSide(MyN, MyWres, ST, ST, ST.Water, MyB, MyI.UnitSystem, MySoils, tempUserCode, DS, Windex, UseCustomLineMode, MyW, P3)
            If DrivingSideIndex <= 0 Then
                SingleStageSurfaceAlphaD = MOD_DeepCalculator.SingleStageSurfaceAlpha(AlphaDriving, ST, True)
                driveAlphascurrent = AlphacurrentDriving
                resistAlphascurrent = AlphacurrentResisting
            Else
                SingleStageSurfaceAlphaD = MOD_DeepCalculator.SingleStageSurfaceAlpha(AlphaDriving, ST, False)
                driveAlphascurrent = AlphacurrentResisting
                resistAlphascurrent = AlphacurrentDriving
            End If
            ' The resisting surface always gets the flag opposite to the driving one, so the two
            ' calls look at different sides. A False result for the resisting side triggers the
            ' averaged wedge angle on the sand path.
            If DrivingSideIndex <= 0 Then
                SingleStageSurfaceAlphaR = MOD_DeepCalculator.SingleStageSurfaceAlpha(AlphaResisting, ST, False)
            Else
                SingleStageSurfaceAlphaR = MOD_DeepCalculator.SingleStageSurfaceAlpha(AlphaResisting, ST, True)
            End If
        End If
        ' The slopes are converted from radians to degrees: zero stays zero, and 0.1745 rad
        ' becomes about 10.0 degrees.
        AlphaDriving = AlphaDriving * (180.0 / PI)
        AlphaResisting = AlphaResisting * (180.0 / PI)

        ' SoilType 1 marks a clay layer. Its Su and friction are prepared here, and the method
        ' ends at Exit Sub unless drained conventional mode jumps to the sand path. IsClay is only
        ' ever set here and is never cleared for other layers by this method.
        If MySoils(MyB.MyLayers(iLayer).LayerIndx).SoilType = 1 Then
            IsClay = True

            ' MySUB is the base Su in user pressure units, rounded to 4 decimals. It is never
            ' reduced and is what the report lines print as Su_base.
            MySUB = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).Su * temp_USER_Press_Unit_code, 4)

            ' When the design section has Su profiles, Su is read at an elevation inside the layer
            ' instead of taken from the soil's constant value.
            If DS.SuProfileTags.Count > 0 Then
                Dim lastlayer As Integer = MyB.MyLayers.Count - 1
                Dim SuCurrentEl As Double

                ' The elevation is the layer midpoint when a next layer exists, so layer tops at
                ' 10.0 and 4.0 give 7.0. The last layer, or a boring whose last index is 1, uses a
                ' point 1.0 below the layer top instead.
                If iLayer = lastlayer Or lastlayer = 1 Then
                    SuCurrentEl = MyB.MyLayers(iLayer).EL - 1.0
                Else
                    SuCurrentEl = (MyB.MyLayers(iLayer + 1).EL + MyB.MyLayers(iLayer).EL) * 0.5
                End If

                Dim returnedSU As MOD_SuProfile.SuProfilePoint
                returnedSU = ModMain.ReturnSuProfilePointAtEL(MySoils(MyB.MyLayers(iLayer).LayerIndx), MyB.MyLayers(iLayer).LayerIndx, MyB, DS, SuCurrentEl, P3.SuProfiles)
                ' If no profile point is returned for that elevation, the soil's constant Su is
                ' kept.
                If returnedSU IsNot Nothing Then
                    MySUB = Round(returnedSU.Su * temp_USER_Press_Unit_code, 4)
                End If
            End If

            ' Uphill and downhill Su start equal to the base value and are then adjusted
            ' separately.
            MySUU = MySUB
            MySUD = MySUB


            ' Wall adhesion raises Su by sqrt(1 + adhesionPerSu/100): adhesionPerSu = 50 gives
            ' 1.2247, so Su 50.0 becomes 61.2372. UseWallKaC applies this to the uphill value and
            ' UseWallKpC to the downhill value.
            If ST.UseWallKaC = True Then
                Dim FS_d As Double = Sqrt(1.0 + DS.Staging(Windex).MyWall.adhesionPerSu / 100.0)
                MySUU = MySUU * FS_d
                MySUU = Round(MySUU, 4)
            End If

            If ST.UseWallKpC = True Then
                Dim FS_d As Double = Sqrt(1.0 + DS.Staging(Windex).MyWall.adhesionPerSu / 100.0)
                MySUD = MySUD * FS_d
                MySUD = Round(MySUD, 4)
            End If


            ' All Kp and Ka variants (stored, critical-state and peak) and both friction angles
            ' are copied unchanged into the U, D and B slots at 3 decimals. The branches below
            ' reduce only the friction angles and Su before everything is passed to
            ' Paratie_SetClayKaKpForStage.
            MyKPU = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KpP, 3)
            MyKPD = MyKPU
            MyKPB = MyKPU
            MyKAU = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KaP, 3)
            MyKAD = MyKAU
            MyKAB = MyKAU

            MyKPcvU = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KpCV, 3)
            MyKPcvD = MyKPcvU
            MyKPcvB = MyKPcvU

            MyKAcvU = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KaCV, 3)
            MyKAcvD = MyKAcvU
            MyKAcvB = MyKAcvU
            MyKpPKU = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KpP, 3)
            MyKpPKD = MyKpPKU
            MyKpPKB = MyKpPKU

            MyKaPKU = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KaP, 3)
            MyKaPKD = MyKaPKU
            MyKaPKB = MyKaPKU

            MyFRcvU = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).FRcv, 3)
            MyFRcvD = MyFRcvU
            MyFRcvB = MyFRcvU

            MyFRpkU = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).FRpeak, 3)
            MyFRpkD = MyFRpkU
            MyFRpkB = MyFRpkU
            ' IsCodeBeingUsed stays False unless a code branch below matches. It is passed on to
            ' the clay routine.
            IsCodeBeingUsed = False

            KaMultiplier = 1.0

            ' UndrainedAnalysis selects the clay model: 0 is drained, 1 and 3 are undrained for
            ' every clay, and 2 defers to each soil's own IsUndrained flag. Any other value leaves
            ' Su and friction unreduced.
            Select Case ST.UndrainedAnalysis
                Case 0
                    '********************************************************************************************************************
                    'drained analysis
                    IsUndrained = False
                    IsCodeBeingUsed = False

                    ' Conventional mode sends drained clay straight to the sand-style path,
                    ' skipping all clay code factors. The label lies before the Try block, so the
                    ' jump is legal.
                    If RunInConventionalModeB = True Then GoTo label_conventional

                    FS_Sd = 1.0

                    ' A standard code applies when the stage enables it, the soil takes part in
                    ' variations and multiple codes are off. Otherwise a user code applies when
                    ' multiple codes are on and the flag at SoilCodeIndex1 is set. With neither,
                    ' friction stays unreduced.
                    If SOIL_USE = True And MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And STcodes.UseMultipleCodes = False Then
                        IsCodeBeingUsed = True
                        tempCodeString = MySpaceS & "*Standard Soil Code Used: " & SoilCodes(SOIL_INDEX).Name & ", Case:" & SoilCodes(SOIL_INDEX).S(SOIL_CASE).Name & vbNewLine
                        FS_Sd = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_Fr
                        ' Friction is factored on its tangent: phi = 30 with F_Fr = 1.25 gives
                        ' atan(0.57735/1.25) = 24.79 degrees. Both the critical-state and peak
                        ' angles start from the unfactored B slots, so a repeated call does not
                        ' reduce them twice.
                        MyFRcvU = Round(Atan((Tan(MyFRcvB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                        MyFRcvD = MyFRcvU
                        MyFRpkU = Round(Atan((Tan(MyFRpkB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                        MyFRpkD = MyFRpkU
                    ElseIf MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = True And ST.Mult_Codes(SoilCodeIndex1) = True Then
                        ' User codes always use their first case, S(0), whatever SOIL_CASE holds.
                        tempCodeString = MySpaceS & "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbNewLine
                        FS_Sd = UserSoilCodes(SoilCodeIndex1).S(0).F_Fr
                        IsCodeBeingUsed = True
                        MyFRcvU = Round(Atan((Tan(MyFRcvB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                        MyFRcvD = MyFRcvU
                        MyFRpkU = Round(Atan((Tan(MyFRpkB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                        MyFRpkD = MyFRpkU
                    End If
                Case 1, 3
                    '********************************************************************************************************************
                    'STANDARD OR PRESUMPTIVE UNDRAINED ANALYSIS
                    IsUndrained = True
                    ' Undrained clay takes its whole factor set from the code. F_Su and
                    ' F_DriveEarth reduce uphill Su, F_Su and F_RES reduce downhill Su, and
                    ' friction is reduced as in the drained case.
                    If SOIL_USE = True And MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And STcodes.UseMultipleCodes = False Then
                        IsCodeBeingUsed = True
                        KaMultiplier = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_Su
                        Ka_H_Driving = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth
                        If UseStandardizedMethod = True Then
                            Ka_H_Driving = 1  'code is being standardized so use frec = 1
                        End If

                        FS_Sd = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_Fr
                        ' RESFs is the reciprocal of F_RES, so resisting strength is multiplied by
                        ' it: F_RES = 1.25 gives 0.8.
                        RESFs = 1.0 / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES
                        GSTAB = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_gSTAB
                        RES = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES
                        Fs_LV = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_LV
                        Fs_LP = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_LP
                        Fs_EQ = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_EQ
                        F_ANCH_T = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_ANCH_T
                        F_ANCH_P = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_ANCH_P
                        ' The report is rebuilt from MySpaceS here, replacing the default set at
                        ' the start.
                        tempCodeString = MySpaceS & "*Standard Soil Code Used: " & SoilCodes(SOIL_INDEX).Name & ", Case:" & SoilCodes(SOIL_INDEX).S(SOIL_CASE).Name & vbNewLine
                        tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & KaMultiplier & ", FS_DriveEarth= " & Ka_H_Driving & ", FS_gStab= " & GSTAB & ", FS_RES= " & RES & vbNewLine
                        tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & Fs_LV & ", FS_LoadPerm= " & Fs_LP & ", FS Seismic= " & Fs_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbNewLine

                        ' In standardized mode the report shows F_DriveEarth and the loads divided
                        ' by it, while Ka_H_Driving has already been forced to 1. For example,
                        ' F_LP 1.35 over F_DriveEarth 1.35 prints 1.0.
                        If UseStandardizedMethod = True Then
                            tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Round(SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Round(Fs_LP / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Round(Fs_LV / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & vbNewLine
                        End If

                        ' When DivideRatEnd is set, the resisting factor is dropped for Su. The
                        ' header lines above already printed the code's FS_RES, while the SuDown
                        ' line below shows 1.
                        If SoilCodes(SOIL_INDEX).S(SOIL_CASE).DivideRatEnd Then 'specification: do not reduce Kp: zero DIFFERENCE
                            tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Round(SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                            RES = 1.0
                            RESFs = 1.0
                        End If

                        ' Order matters here. Both sides are first divided by F_Su, then uphill is
                        ' divided by F_DriveEarth and downhill multiplied by 1/F_RES. With Su 70,
                        ' F_Su 1.4, F_DriveEarth 1.25 and F_RES 1.1: 70/1.4 = 50, uphill 40.0,
                        ' downhill 45.4545. MySUD restarts from the uphill value here.
                        MySUU = Round(MySUU / KaMultiplier, 4)
                        MySUD = MySUU

                        MySUU = Round(MySUU / Ka_H_Driving, 4)
                        MySUD = Round(MySUD * RESFs, 4)


                        MyFRcvU = Round(Atan((Tan(MyFRcvB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                        MyFRcvD = MyFRcvU
                        MyFRpkU = Round(Atan((Tan(MyFRpkB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                        MyFRpkD = MyFRpkU

                        ' The report lines show the rounded base Su next to the final uphill and
                        ' downhill values and the factors used.
                        tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Round(MySUB, 3) & "/(" & Round(KaMultiplier, 3) & " x " & Round(Ka_H_Driving, 3) & ") = " & Round(MySUU, 3) & vbNewLine
                        tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Round(MySUB, 3) & "/(" & Round(KaMultiplier, 3) & " x " & Round(RES, 3) & ") = " & Round(MySUD, 3) & vbNewLine

                    ElseIf MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = True And STcodes.Mult_Codes(SoilCodeIndex1) = True Then
                        IsCodeBeingUsed = True

                        FS_Sd = UserSoilCodes(SoilCodeIndex1).S(0).F_Fr  'Multiple analyses: Friction
                        KaMultiplier = UserSoilCodes(SoilCodeIndex1).S(0).F_Su  'Multiple analyses: Multiplier for D and DH calcs

                        Ka_H_Driving = UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth
                        If UseStandardizedMethod = True Then
                            Ka_H_Driving = 1.0  'code is being standardized so use frec = 1
                        End If

                        RESFs = 1.0 / UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                        GSTAB = UserSoilCodes(SoilCodeIndex1).S(0).F_gSTAB
                        RES = UserSoilCodes(SoilCodeIndex1).S(0).F_RES

                        Fs_LV = UserSoilCodes(SoilCodeIndex1).S(0).F_LV
                        Fs_LP = UserSoilCodes(SoilCodeIndex1).S(0).F_LP
                        Fs_EQ = UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                        F_ANCH_T = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_T
                        F_ANCH_P = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_P

                        tempCodeString = MySpaceS & "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbNewLine
                        tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & KaMultiplier & ", FS_DriveEarth= " & Ka_H_Driving & ", FS_gStab= " & GSTAB & ", FS_RES= " & RES & vbNewLine
                        tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & Fs_LV & ", FS_LoadPerm= " & Fs_LP & ", FS Seismic= " & Fs_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbNewLine
                        If UseStandardizedMethod = True Then
                            tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Round(UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Round(Fs_LP / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Round(Fs_LV / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                        End If

                        If UserSoilCodes(SoilCodeIndex1).S(0).DivideRatEnd Then
                            'specification: do not reduce Kp: zero Difference
                            tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Round(UserSoilCodes(SoilCodeIndex1).S(0).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                            RES = 1.0
                            RESFs = 1.0
                        End If

                        MySUU = Round(MySUU / KaMultiplier, 4)
                        MySUD = MySUU

                        MySUU = Round(MySUU / Ka_H_Driving, 4)
                        MySUD = Round(MySUD * RESFs, 4)


                        MyFRcvU = Round(Atan((Tan(MyFRcvB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                        MyFRcvD = MyFRcvU
                        MyFRpkU = Round(Atan((Tan(MyFRpkB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                        MyFRpkD = MyFRpkU

                        tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Round(MySUB, 3) & "/(" & Round(KaMultiplier, 3) & " x " & Round(Ka_H_Driving, 3) & ") = " & Round(MySUU, 3) & vbNewLine
                        tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Round(MySUB, 3) & "/(" & Round(KaMultiplier, 3) & " x " & Round(RES, 3) & ") = " & Round(MySUD, 3) & vbNewLine
                    End If

                ' In case 2, each clay soil's own IsUndrained flag decides whether Su is factored
                ' or only friction.
                Case 2
                    If MySoils(MyB.MyLayers(iLayer).LayerIndx).IsUndrained = True Then
                        '********************************************************************************************************************
                        'Undrained Soil
                        IsUndrained = True
                        ' Undrained soils here factor Su and friction exactly as in cases 1 and 3.
                        If SOIL_USE = True And MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = False Then
                            IsCodeBeingUsed = True
                            FS_Sd = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_Fr
                            KaMultiplier = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_Su

                            Ka_H_Driving = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth
                            If UseStandardizedMethod = True Then
                                Ka_H_Driving = 1.0  'code is being standardized so use frec = 1
                            End If

                            RESFs = 1.0 / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES
                            GSTAB = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_gSTAB
                            RES = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES
                            Fs_LV = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_LV
                            Fs_LP = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_LP
                            Fs_EQ = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_EQ
                            F_ANCH_T = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_ANCH_T
                            F_ANCH_P = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_ANCH_P

                            tempCodeString = MySpaceS & "*Standard Soil Code Used: " & SoilCodes(SOIL_INDEX).Name & ", Case:" & SoilCodes(SOIL_INDEX).S(SOIL_CASE).Name & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & KaMultiplier & ", FS_DriveEarth= " & Ka_H_Driving & ", FS_gStab= " & GSTAB & ", FS_RES= " & RES & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & Fs_LV & ", FS_LoadPerm= " & Fs_LP & ", FS Seismic= " & Fs_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbNewLine


                            If UseStandardizedMethod = True Then
                                tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Round(SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & vbNewLine
                                tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Round(Fs_LP / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Round(Fs_LV / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & vbNewLine
                            End If

                            If SoilCodes(SOIL_INDEX).S(SOIL_CASE).DivideRatEnd Then 'i.e. do not reduce Kp: zero DIFFERENCE
                                tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Round(SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                                RES = 1.0
                                RESFs = 1.0
                            End If

                            MySUU = Round(MySUU / KaMultiplier, 4)
                            MySUD = MySUU

                            MySUU = Round(MySUU / Ka_H_Driving, 4)
                            MySUD = Round(MySUD * RESFs, 4)

                            MyFRcvU = Round(Atan((Tan(MyFRcvB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                            MyFRcvD = MyFRcvU
                            MyFRpkU = Round(Atan((Tan(MyFRpkB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                            MyFRpkD = MyFRpkU

                            tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Round(MySUB, 3) & "/(" & Round(KaMultiplier, 3) & " x " & Round(Ka_H_Driving, 3) & ") = " & Round(MySUU, 3) & vbNewLine
                            tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Round(MySUB, 3) & "/(" & Round(KaMultiplier, 3) & " x " & Round(RES, 3) & ") = " & Round(MySUD, 3) & vbNewLine

                        ElseIf MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = True And STcodes.Mult_Codes(SoilCodeIndex1) = True Then
                            IsCodeBeingUsed = True
                            FS_Sd = UserSoilCodes(SoilCodeIndex1).S(0).F_Fr  'Multiple analyses: Friction
                            KaMultiplier = UserSoilCodes(SoilCodeIndex1).S(0).F_Su  'Multiple analyses: Multiplier for D and DH calcs

                            Ka_H_Driving = UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth
                            If UseStandardizedMethod = True Then
                                Ka_H_Driving = 1.0  'code is being standardized so use frec = 1
                            End If

                            RESFs = 1.0 / UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                            GSTAB = UserSoilCodes(SoilCodeIndex1).S(0).F_gSTAB
                            RES = UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                            Fs_LV = UserSoilCodes(SoilCodeIndex1).S(0).F_LV
                            Fs_LP = UserSoilCodes(SoilCodeIndex1).S(0).F_LP
                            Fs_EQ = UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                            F_ANCH_T = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_T
                            F_ANCH_P = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_P

                            tempCodeString = MySpaceS & "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & KaMultiplier & ", FS_DriveEarth= " & Ka_H_Driving & ", FS_gStab= " & GSTAB & ", FS_RES= " & RES & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & Fs_LV & ", FS_LoadPerm= " & Fs_LP & ", FS Seismic= " & Fs_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbNewLine
                            If UseStandardizedMethod = True Then
                                tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Round(UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                                tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Round(Fs_LP / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Round(Fs_LV / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                            End If

                            If UserSoilCodes(SoilCodeIndex1).S(0).DivideRatEnd Then
                                'specification: do not reduce Kp: zero difference
                                tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Round(UserSoilCodes(SoilCodeIndex1).S(0).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                                RES = 1.0
                                RESFs = 1.0
                            End If

                            MySUU = Round(MySUU / KaMultiplier, 4)
                            MySUD = MySUU

                            MySUU = Round(MySUU / Ka_H_Driving, 4)
                            MySUD = Round(MySUD * RESFs, 4)

                            MyFRcvU = Round(Atan((Tan(MyFRcvB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                            MyFRcvD = MyFRcvU
                            MyFRpkU = Round(Atan((Tan(MyFRpkB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                            MyFRpkD = MyFRpkU

                            tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Round(MySUB, 3) & "/(" & Round(KaMultiplier, 3) & " x " & Round(Ka_H_Driving, 3) & ") = " & Round(MySUU, 3) & vbNewLine
                            tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Round(MySUB, 3) & "/(" & Round(KaMultiplier, 3) & " x " & Round(RES, 3) & ") = " & Round(MySUD, 3) & vbNewLine
                        End If

                    Else
                        '********************************************************************************************************************
                        'DRAINED ANALYSIS FOR CLAY
                        IsUndrained = False
                        ' For drained clay in case 2 the factors are loaded and reported, but only
                        ' the friction angles are reduced. Su keeps any adhesion scaling but gets
                        ' no code reduction, as the report line says.
                        If SOIL_USE = True And MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And STcodes.UseMultipleCodes = False Then
                            IsCodeBeingUsed = True
                            FS_Sd = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_Fr
                            KaMultiplier = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_Su

                            Ka_H_Driving = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth
                            If UseStandardizedMethod = True Then
                                Ka_H_Driving = 1.0  'code is being standardized so use frec = 1
                            End If

                            RESFs = 1.0 / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES
                            GSTAB = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_gSTAB
                            RES = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES
                            Fs_LV = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_LV
                            Fs_LP = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_LP
                            Fs_EQ = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_EQ
                            F_ANCH_T = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_ANCH_T
                            F_ANCH_P = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_ANCH_P

                            tempCodeString = MySpaceS & "*Standard Soil Code Used: " & SoilCodes(SOIL_INDEX).Name & ", Case:" & SoilCodes(SOIL_INDEX).S(SOIL_CASE).Name & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & KaMultiplier & ", FS_DriveEarth= " & Ka_H_Driving & ", FS_gStab= " & GSTAB & ", FS_RES= " & RES & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & Fs_LV & ", FS_LoadPerm= " & Fs_LP & ", FS Seismic= " & Fs_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbNewLine

                            If UseStandardizedMethod = True Then
                                tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Round(SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & vbNewLine
                                tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Round(Fs_LP / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Round(Fs_LV / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & vbNewLine
                            End If

                            If SoilCodes(SOIL_INDEX).S(SOIL_CASE).DivideRatEnd Then 'i.e. do not reduce Kp: zero Difference
                                tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Round(SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                                RES = 1.0
                                RESFs = 1.0
                            End If

                            tempCodeString = tempCodeString & MySpaceS & "* NOTE Su NOT ADJUSTED BECAUSE LAYER IS DRAINED IN THIS STAGE." & vbNewLine

                            MyFRcvU = Round(Atan((Tan(MyFRcvB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                            MyFRcvD = MyFRcvU
                            MyFRpkU = Round(Atan((Tan(MyFRpkB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                            MyFRpkD = MyFRpkU
                        ElseIf MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = True And STcodes.Mult_Codes(SoilCodeIndex1) = True Then
                            IsCodeBeingUsed = True
                            FS_Sd = UserSoilCodes(SoilCodeIndex1).S(0).F_Fr
                            KaMultiplier = UserSoilCodes(SoilCodeIndex1).S(0).F_Su

                            Ka_H_Driving = UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth
                            If UseStandardizedMethod = True Then
                                Ka_H_Driving = 1.0  'code is being standardized so use frec = 1
                            End If

                            RESFs = 1.0 / UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                            GSTAB = UserSoilCodes(SoilCodeIndex1).S(0).F_gSTAB
                            RES = UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                            Fs_LV = UserSoilCodes(SoilCodeIndex1).S(0).F_LV
                            Fs_LP = UserSoilCodes(SoilCodeIndex1).S(0).F_LP
                            Fs_EQ = UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                            F_ANCH_T = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_T
                            F_ANCH_P = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_P

                            tempCodeString = MySpaceS & "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_Su = " & KaMultiplier & ", FS_DriveEarth= " & Ka_H_Driving & ", FS_gStab= " & GSTAB & ", FS_RES= " & RES & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & Fs_LV & ", FS_LoadPerm= " & Fs_LP & ", FS Seismic= " & Fs_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbNewLine
                            tempCodeString = tempCodeString & MySpaceS & "* NOTE Su NOT ADJUSTED BECAUSE LAYER IS DRAINED IN THIS STAGE." & vbNewLine

                            If UseStandardizedMethod = True Then
                                tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Round(UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                                tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Round(Fs_LP / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Round(Fs_LV / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                            End If

                            If UserSoilCodes(SoilCodeIndex1).S(0).DivideRatEnd Then 'i.e. do not reduce Kp: zero Difference
                                tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Round(UserSoilCodes(SoilCodeIndex1).S(0).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                                RES = 1.0
                                RESFs = 1.0
                            End If

                            MyFRcvU = Round(Atan((Tan(MyFRcvB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                            MyFRcvD = MyFRcvU
                            MyFRpkU = Round(Atan((Tan(MyFRpkB * PI / 180) / FS_Sd)) * 180 / PI, 3)
                            MyFRpkD = MyFRpkU
                        End If
                    End If
            End Select

            ' Outside conventional mode, the clay coefficients come from
            ' Paratie_SetClayKaKpForStage. It receives the slopes in degrees, the factored
            ' friction angles, RES, Ka_H_Driving and the report text.
            If RunInConventionalModeB = False Then
                Paratie_SetClayKaKpForStage(MyW, ST, AlphaDriving, AlphaResisting, MyFRcvB, MyFRpkB, MyFRcvD, MyFRcvU, MyFRpkD, MyFRpkU, _
                                            MyKAcvB, MyKPcvB, MyKaPKB, MyKpPKB, MyKAcvD, MyKAcvU, MyKPcvD, MyKPcvU, MyKaPKD, MyKaPKU, MyKpPKD, MyKpPKU, _
                                            ST.IncludeWallFrictionForClays, DS.UseActualKpEquationsInParatie, False, IsCodeBeingUsed, RES, Ka_H_Driving, tempCodeString, MySpaceS, MyWres)
            End If
            ' The clay path always returns here, so clay never reaches the rounding at the end. In
            ' conventional mode with an undrained case, nothing beyond the copies above is
            ' computed.
            Exit Sub

        End If

' This point is reached by every non-clay layer and by drained clay in conventional mode.
label_conventional:
        'Purpose: This subroutine sets the values of the Ka and Kp array for each layer and stage for the sand layers
        '=====================================================================================================
        '
        Try

            ' Friction is rounded to 3 decimals. Cohesion is only unit-converted here; the code
            ' branches round it to 4 decimals later.
            MyFRB = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).FR, 3)
            MyFRU = MyFRB
            MyFRD = MyFRB

            MyCEB = MySoils(MyB.MyLayers(iLayer).LayerIndx).c * temp_USER_Press_Unit_code
            MyCEU = MyCEB
            MyCED = MyCEB

            MyKPU = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KpP, 3)
            MyKPD = MyKPU
            MyKPB = MyKPU

            MyKAU = Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KaP, 3)
            MyKAD = MyKAU
            MyKAB = MyKAU
            FS_Sd = 1.0
            Fs_c = 1.0

            ' PARATIE_SetHoekBrown receives the driving side and the U and D copies of friction
            ' and cohesion before any code factor is applied. Whatever those copies hold
            ' afterwards is what gets reduced below.
            PARATIE_SetHoekBrown(MyN, DrivingSideIndex, MySoils(MyB.MyLayers(iLayer).LayerIndx), MySoils, MyB, iLayer, MyFRU, MyFRD, MyCEU, MyCED, DS, Windex, ST, P3)


            KpBaseS = ""
            KaBaseS = ""
            tempSKp = ""
            tempSKr = ""

            ' The horizontal seismic acceleration is taken as an absolute value, while the
            ' vertical one keeps its sign. With the feature off, both are forced to 0 and Kp
            ' carries no seismic term.
            If EnableEqKpChanges = True Then
                If ST.EQ_Use = True Then
                    EQ_ax = Abs(ST.EQ_ax)
                    EQ_ay = ST.EQ_ay
                End If
            Else
                EQ_ax = 0.0
                EQ_ay = 0.0
            End If


            ' Code selection matches the clay branches, but here F_C reduces cohesion and F_EQ
            ' scales the seismic accelerations.
            If SOIL_USE = True And MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And STcodes.UseMultipleCodes = False Then
                IsCodeBeingUsed = True
                Ka_H_Driving = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth

                If UseStandardizedMethod = True Then
                    Ka_H_Driving = 1.0  'code is being standardized so use frec = 1
                End If

                RESFs = 1.0 / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES
                GSTAB = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_gSTAB
                RES = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES
                FS_Sd = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_Fr
                Fs_c = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_C
                Fs_LV = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_LV
                Fs_LP = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_LP
                Fs_EQ = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_EQ
                F_ANCH_T = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_ANCH_T
                F_ANCH_P = SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_ANCH_P
                ' The seismic accelerations are multiplied, not divided, by F_EQ: EQ_ax 0.15 with
                ' F_EQ 1.2 becomes 0.18.
                EQ_ax = EQ_ax * (SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_EQ)   'static to active is multiplied
                EQ_ay = EQ_ay * (SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_EQ)

                tempCodeString = MySpaceS & "*Standard Soil Code Used: " & SoilCodes(SOIL_INDEX).Name & ", Case:" & SoilCodes(SOIL_INDEX).S(SOIL_CASE).Name & vbNewLine
                tempCodeString = tempCodeString & MySpaceS & "*FS_FR = " & FS_Sd & ", FS_c'= " & Fs_c & ", FS_DriveEarth= " & Ka_H_Driving & ", FS_gStab= " & GSTAB & ", FS_RES= " & RES & vbNewLine
                tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & Fs_LV & ", FS_LoadPerm= " & Fs_LP & ", FS Seismic= " & Fs_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbNewLine

                If UseStandardizedMethod = True Then
                    tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Round(SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & vbNewLine
                    tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Round(Fs_LP / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Round(Fs_LV / SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_DriveEarth, 3) & vbNewLine
                End If

                If SoilCodes(SOIL_INDEX).S(SOIL_CASE).DivideRatEnd Then 'i.e. do not reduce Kp: zero Difference
                    tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Round(SoilCodes(SOIL_INDEX).S(SOIL_CASE).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                    RES = 1.0
                    RESFs = 1.0
                End If

                ' The base angle is captured before the reduction, so the base coefficient matches
                ' the soil's stored KpP and KaP. MyFRD then takes the reduced uphill value,
                ' whatever PARATIE_SetHoekBrown left in MyFRD before.
                MytanphiBase = MyFRU
                MyFRU = Round(Atan((Tan(MyFRU * PI / 180) / FS_Sd)) * 180 / PI, 3)
                MyFRD = MyFRU

                ' Cohesion is factored the same way as Su. With c 20 and F_C 1.25 it becomes 16.0;
                ' uphill is 16/1.25 = 12.8 with F_DriveEarth 1.25, and downhill is 16 × (1/1.1) =
                ' 14.5455.
                MyCEU = Round(MyCEU / Fs_c, 4)
                MyCED = MyCEU
                'Terzaghi Method: Cohesion Value: Reduce by FS and REs
                MyCEU = Round(MyCEU / Ka_H_Driving, 4)
                MyCED = Round(MyCED * RESFs, 4)

                tempSC = "* c'_Uphill= c_base / (FS_c x FS_DriveEarth) = " & Round(MyCEB, 3) & "/(" & Round(Fs_c, 3) & " x " & Round(Ka_H_Driving, 3) & ") = " & Round(MyCEU, 3) & vbNewLine
                tempSC = tempSC & "* c'_Down= c_base  / (FS_c x FS_Res)  = " & Round(MyCEB, 3) & "/(" & Round(Fs_c, 3) & " x " & Round(RES, 3) & ") = " & Round(MyCED, 3) & vbNewLine


            ElseIf MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = True And STcodes.Mult_Codes(SoilCodeIndex1) = True Then
                IsCodeBeingUsed = True


                Ka_H_Driving = UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth
                If UseStandardizedMethod = True Then
                    Ka_H_Driving = 1.0  'code is being standardized so use frec = 1
                End If

                RESFs = 1.0 / UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                RES = UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                GSTAB = UserSoilCodes(SoilCodeIndex1).S(0).F_gSTAB
                FS_Sd = UserSoilCodes(SoilCodeIndex1).S(0).F_Fr   'Multiple analyses: Friction
                Fs_c = UserSoilCodes(SoilCodeIndex1).S(0).F_C       'Multiple analyses: Multiplier for Cohesion

                Fs_LV = UserSoilCodes(SoilCodeIndex1).S(0).F_LV
                Fs_LP = UserSoilCodes(SoilCodeIndex1).S(0).F_LP
                Fs_EQ = UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                F_ANCH_T = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_T
                F_ANCH_P = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_P

                EQ_ax = EQ_ax * (UserSoilCodes(SoilCodeIndex1).S(0).F_EQ)   'static to active is multiplied
                EQ_ay = EQ_ay * (UserSoilCodes(SoilCodeIndex1).S(0).F_EQ)

                tempCodeString = MySpaceS & "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbNewLine
                tempCodeString = tempCodeString & MySpaceS & "*FS_FR = " & FS_Sd & ", FS_c'= " & Fs_c & ", FS_DriveEarth= " & Ka_H_Driving & ", FS_gStab= " & GSTAB & ", FS_RES= " & RES & vbNewLine
                tempCodeString = tempCodeString & MySpaceS & "*FS_LoadVar = " & Fs_LV & ", FS_LoadPerm= " & Fs_LP & ", FS Seismic= " & Fs_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbNewLine

                If UseStandardizedMethod = True Then
                    tempCodeString = tempCodeString & MySpaceS & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Round(UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                    tempCodeString = tempCodeString & MySpaceS & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Round(Fs_LP / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Round(Fs_LV / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbNewLine
                End If

                If UserSoilCodes(SoilCodeIndex1).S(0).DivideRatEnd Then  'i.e. do not reduce Kp: zero Difference
                    tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Round(UserSoilCodes(SoilCodeIndex1).S(0).F_RES, 3) & " will be included in FSpassive calculations only." & vbNewLine
                    RES = 1.0
                    RESFs = 1.0
                End If

                MytanphiBase = MyFRU
                MyFRU = Round(Atan((Tan(MyFRU * PI / 180) / FS_Sd)) * 180 / PI, 3)
                MyFRD = MyFRU

                MyCEU = Round(MyCEU / Fs_c, 4)
                MyCED = MyCEU
                'Terzaghi Method: Cohesion Value: Reduce by FS and REs
                MyCEU = Round(MyCEU / Ka_H_Driving, 4)
                MyCED = Round(MyCED * RESFs, 4)

                tempSC = "* c'_Uphill= c_base / (FS_c x FS_DriveEarth) = " & Round(MyCEB, 3) & "/(" & Round(Fs_c, 3) & " x " & Round(Ka_H_Driving, 3) & ") = " & Round(MyCEU, 3) & vbNewLine
                tempSC = tempSC & "* c'_Down= c_base / (FS_c x FS_Res) = " & Round(MyCEB, 3) & "/(" & Round(Fs_c, 3) & " x " & Round(RES, 3) & ") = " & Round(MyCED, 3) & vbNewLine
            Else
                ' Without a code, MyFRU and MyFRD keep their unfactored values, and the base angle
                ' is the rounded soil friction MyFRB.
                IsCodeBeingUsed = False
                MytanphiBase = MyFRB
            End If


            ' An irregular resisting surface gets an averaged slope from the passive wedge, using
            ' the factored MyFRD and the side opposite DrivingSideIndex. This replaces the slope
            ' found by SingleStageSurfaceAlpha.
            If SingleStageSurfaceAlphaR = False And EnableSlopeAngleAdjust = True Then
                AlphaResisting = Find_AverageWedgeAngle(MyN, ST, -DrivingSideIndex, MyW, MyFRD, iLayer, MyB, DS.ProjectInfo, P3)
                tempSC = tempSC & "* Resisting side irregular surface: Program approximates average surface angle based on passive wedge at Friction+45/2, surface angle = " & Round(AlphaResisting, 3) & " deg" & vbNewLine
            End If

            ' Passive wall friction: type 1 is a percentage of the factored friction (DFRP 50 with
            ' MyFRU 24.79 gives 12.395 degrees), and type 2 is the fixed angle DFR. Any other type
            ' leaves Mydelta at its initial 0.0.
            If ST.UseWallFRP = False Then
                Mydelta = 0.0
            Else
                Select Case MyW.DFrictionType
                    Case 0
                        Mydelta = 0.0
                    Case 1
                        Mydelta = MyW.DFRP * MyFRU / 100.0
                    Case 2
                        Mydelta = MyW.DFR
                End Select
            End If
            ' The global switch overrides the stage setting, so MyDFRD reports the delta actually
            ' used.
            If EnableWallFrictionAdjust = False Then
                Mydelta = 0.0
            End If

            'friction
            MyDFRD = Mydelta

            ' The base Kp for the ratio comes from the unfactored angle. Rankine with 30 degrees
            ' gives (1 + 0.5)/(1 − 0.5) = 3.0. Otherwise Caquot is used when
            ' RESIST_KP_EQUATION_DFR is 2, and the Butee table for any other value.
            If MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = False Then
                'rankine approach
                KpMultiplier = (1.0 + Sin(MytanphiBase * PI / 180.0)) / (1.0 - Sin(MytanphiBase * PI / 180.0))
                KpBaseS = MODsoils.GetKpString("Rankine_", MytanphiBase, 0.0, 0.0, 0.0, 0.0, True)
            Else
                Select Case ST.RESIST_KP_EQUATION_DFR
                    Case 2 'Caquot
                        KpMultiplier = MODsoils.Caquot_Kp(MytanphiBase, 0.0, 0.0, False, False)
                        KpBaseS = MODsoils.GetKpString("DM7.2_", MytanphiBase, 0.0, 0.0, 0.0, 0.0, True)
                    Case Else
                        'Butee table as default
                        KpMultiplier = MODsoils.Kp_ButteeTable(0.0, 0.0, MytanphiBase, False, True)
                        KpBaseS = MODsoils.GetKpString("Butee_", MytanphiBase, 0.0, 0.0, 0.0, 0.0, True)
                End Select
            End If


            ' PAR_SetKpValues receives the factored friction, the passive delta, the resisting
            ' slope, the seismic terms and the resisting face angle. The code below treats the MyK
            ' it returns as the resisting Kp, and tempSKp as its description.
            Call PAR_SetKpValues(ST, MyFRU, MyK, b_orig, MytanphiBase, tempSKp, WarningSlopeExceedsFrictionDownB, EQ_ax, EQ_ay, Mydelta, AlphaResisting, resistAlphascurrent)


            ' By default the stored KpP is kept and only scaled by MyK/KpMultiplier: KpP 3.0, MyK
            ' 4.5 and KpMultiplier 3.0 give 4.5, and a code F_RES of 1.1 brings that to 4.0909.
            ' Actual-equation mode uses MyK directly.
            If UseActualEquationsB = False Then
                MyKPU = MyKPU * MyK / KpMultiplier
                If IsCodeBeingUsed = True Then
                    MyKPU = MyKPU * RESFs
                    tempSKpD = "* KpDH= [KpHBase /FS_Resist] x [" & tempSKp & "] / [" & KpBaseS & "]=>" & vbNewLine
                    tempSKpD = tempSKpD & "* KpDH = [" & Round(MyKPB, 3) & " /" & Round(RES, 3) & "] x " & Round(MyK, 3) & "/" & Round(KpMultiplier, 3) & " = " & Round(MyKPU, 3) & vbNewLine

                Else
                    tempSKpD = "* KpDH= KpHBase x  [" & tempSKp & "] / [" & KpBaseS & "]=>" & vbNewLine
                    tempSKpD = tempSKpD & "* KpDH = " & Round(MyKPB, 3) & " x " & Round(MyK, 3) & " /" & Round(KpMultiplier, 3) & " = " & Round(MyKPU, 3) & vbNewLine
                End If
            Else
                MyKPU = MyK
                If IsCodeBeingUsed = True Then
                    MyKPU = MyKPU * RESFs
                    tempSKpD = "* KpDH= [1/FS_Resist] x [" & tempSKp & "] =>" & vbNewLine
                    tempSKpD = tempSKpD & "* KpDH = [1 /" & Round(RES, 3) & "] x [" & Round(MyK, 3) & "] = " & Round(MyKPU, 3) & vbNewLine
                Else
                    ' Without a code, the report shows the direct coefficient only.
                    tempSKpD = "* KpDH= " & tempSKp & " = " & Round(MyKPU, 3) & vbNewLine
                End If
            End If

            ' Downhill passive is set equal to uphill here. The opposite-side block later
            ' overwrites MyKPU but leaves MyKPD alone.
            MyKPD = MyKPU   'no adjustment in general analysis

            ' Active wall friction comes from Return_ActiveWallFrictionDeltaRAD. It is given the
            ' factored angle in radians, and its result is converted back to degrees.
            If STcodes.UseWallFRA = False Then
                Mydelta = 0.0
            Else
                Mydelta = MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(MyW, Mod_Math.RAD(MyFRU)) * 180 / PI
            End If

            'Find the Active Pressure coefficient
            KaBaseS = MODsoils.GetKaString("Rankine_", MytanphiBase, 0.0, 0.0, 0.0, 0.0, True)
            ' Rankine Ka from the unfactored angle is the divisor for the scaling: 30 degrees
            ' gives 0.3333.
            KaBase = (1.0 - Sin(MytanphiBase * PI / 180.0)) / (1.0 + Sin(MytanphiBase * PI / 180.0))

            ' Rankine applies only with no active wall friction, an exactly flat driving
            ' surface and a vertical driving face. MyFRU and MyFRD are equal at this point.
            If STcodes.UseWallFRA = False And (AlphaDriving = 0.0) And driveAlphascurrent = 90 Then
                ' Rankine uses the factored angle: with phi reduced to 24.79 degrees, Ka = (1 −
                ' 0.4193)/(1 + 0.4193) = 0.409.
                tempSKa = MODsoils.GetKaString("Rankine_", MyFRU, 0.0, 0.0, 0.0, 0.0, True)
                MyK = (1.0 - Sin(MyFRD * PI / 180.0)) / (1.0 + Sin(MyFRD * PI / 180.0))
            ElseIf (Not AlphaDriving = 0.0) And Mydelta = 0.0 Then
                tempSKa = MODsoils.GetKaString("Coulomb_", MyFRU, 0.0, AlphaDriving, 0.0, 0.0, True)
                MyK = MODsoils.Coulomb_Ka(MyFRU, driveAlphascurrent, AlphaDriving, Mydelta, False, True)
                If Round(Abs(AlphaDriving), 3) >= Round(MyFRU, 3) Then WarningSlopeExceedsFrictionUpB = True
            Else
                ' This branch covers a non-zero delta or an inclined driving face. Coulomb then
                ' includes the wall friction together with the driving face angle.
                tempSKa = MODsoils.GetKaString("Coulomb_", MyFRU, Mydelta, AlphaDriving, 0.0, 0.0, True)
                MyK = MODsoils.Coulomb_Ka(MyFRU, driveAlphascurrent, AlphaDriving, Mydelta, False, True)
                If Round(Abs(AlphaDriving), 3) >= Round(MyFRU, 3) Then WarningSlopeExceedsFrictionUpB = True
            End If

            ' Ka is scaled the same way as Kp, then multiplied by the code's driving factor: KaP
            ' 0.333, MyK 0.409 and KaBase 0.333 give 0.409, and F_DriveEarth 1.35 brings that to
            ' 0.552. Uphill and downhill Ka are set equal here.
            If UseActualEquationsB = False Then
                If IsCodeBeingUsed = True Then
                    MyKAU = MyKAU * MyK / KaBase
                    MyKAU = MyKAU * Ka_H_Driving
                    MyKAD = MyKAU
                    tempSKaU = "* KaUH= KaHBase x FS_DriveEarth x [" & tempSKa & "] / [" & KaBaseS & "]=> " & vbNewLine
                    tempSKaU = tempSKaU & "* KaDH = " & Round(MyKAB, 3) & " x " & Round(Ka_H_Driving, 3) & " x " & Round(MyK, 3) & "/" & Round(KaBase, 3) & " = " & Round(MyKAD, 3) & vbNewLine
                Else
                    MyKAU = MyKAU * MyK / KaBase
                    MyKAD = MyKAU
                    tempSKaU = "* KaUH= KaHBase x [" & tempSKa & "] / [" & KaBaseS & "]=> " & vbNewLine
                    tempSKaU = tempSKaU & "* KaUH = " & Round(MyKAB, 3) & " x " & Round(MyK, 3) & "/" & Round(KaBase, 3) & " = " & Round(MyKAD, 3) & vbNewLine
                End If
            Else
                ' In actual-equation mode Ka is the direct coefficient, multiplied only by the
                ' driving factor when a code applies.
                If IsCodeBeingUsed = True Then
                    MyKAU = MyK
                    MyKAU = MyKAU * Ka_H_Driving
                    MyKAD = MyKAU
                    tempSKaU = "* KaUH=  FS_DriveEarth x [" & tempSKa & "] = " & Round(Ka_H_Driving, 3) & " x " & Round(MyK, 3) & " = " & Round(MyKAD, 3) & vbNewLine
                Else
                    MyKAU = MyK
                    MyKAD = MyKAU
                    tempSKaU = "* KaUH=  [" & tempSKa & "] = " & Round(MyK, 3) & " = " & Round(MyKAD, 3) & vbNewLine
                End If
            End If

            ' A non-zero DrivingSideIndex, possible only with slope adjustment, recomputes uphill
            ' Kp and downhill Ka with the sides exchanged. MyKAU and MyKPD keep the values found
            ' above.
            If DrivingSideIndex <> 0 Then
                'if sand: use delta values of existing Effective Cohesion (usually user friction angle)
                If STcodes.UseWallFRA = False Then
                    Mydelta = 0.0
                Else
                    Select Case MyW.DFrictionType
                        Case 0
                            Mydelta = 0.0
                        Case 1
                            Mydelta = MyW.DFRP * MyFRU / 100.0
                        Case 2
                            Mydelta = MyW.DFR
                    End Select
                End If

                If EnableWallFrictionAdjust = False Then
                    Mydelta = 0.0
                End If
                ' MyDFRU reports the passive friction used for this second Kp.
                MyDFRU = Mydelta

                ' Kp: Passive Earth Pressure Coeffic
                If MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = False Then
                    'rankine
                    KpMultiplier = (1.0 + Sin(MytanphiBase * PI / 180.0)) / (1.0 - Sin(MytanphiBase * PI / 180.0))
                Else
                    ' The base Kp is recomputed from the same unfactored angle, but this time the
                    ' equation choice is read from STcodes.
                    Select Case STcodes.RESIST_KP_EQUATION_DFR
                        Case 2 'Caquot
                            KpMultiplier = MODsoils.Caquot_Kp(MytanphiBase, 0.0, 0.0, False, True)
                        Case Else
                            KpMultiplier = MODsoils.Kp_ButteeTable(0.0, 0.0, MytanphiBase, False, True)
                    End Select
                End If

                ' Unlike the first call, this one reads STcodes and passes the driving slope,
                ' while the face angle is still the resisting one.
                Call PAR_SetKpValues(STcodes, MyFRU, MyK, b_orig, MytanphiBase, tempSKp, WarningSlopeExceedsFrictionDownB, EQ_ax, EQ_ay, Mydelta, AlphaDriving, resistAlphascurrent)


                If UseActualEquationsB = False Then
                    'Coulomb theory eqns. for Kp
                    MyKPU = MyKPB * MyK / KpMultiplier

                    If IsCodeBeingUsed = True Then
                        MyKPU = MyKPU * RESFs
                        tempSKpU = "* KpUH= [KpHBase x /FS_Resist] x [" & tempSKp & "] / [" & KpBaseS & "]=>" & vbNewLine
                        tempSKpU = tempSKpU & "* KpUH = [" & Round(MyKPB, 3) & " /" & Round(RES, 3) & "] x [" & Round(MyK, 3) & "/" & Round(KpMultiplier, 3) & "] = " & Round(MyKPU, 3) & vbNewLine
                    Else
                        tempSKpU = "* KpUH= KpHBase x  [" & tempSKp & "] / [" & KpBaseS & "]=>" & vbNewLine
                        tempSKpU = tempSKpU & "* KpUH = " & Round(MyKPB, 3) & " x " & Round(MyK, 3) & " /" & Round(KpMultiplier, 3) & " = " & Round(MyKPU, 3) & vbNewLine
                    End If

                Else

                    'Lime Manual eqns. for Kp
                    MyKPU = MyK

                    If IsCodeBeingUsed = True Then
                        MyKPU = MyKPU * RESFs
                        tempSKpU = "* KpUH= [1/FS_Resist] x [" & tempSKp & "] =>" & vbNewLine
                        tempSKpU = tempSKpU & "* KpUH = [1 /" & Round(RES, 3) & "] x [" & Round(MyK, 3) & "] = " & Round(MyKPU, 3) & vbNewLine
                    Else
                        tempSKpU = "* KpUH= " & tempSKp & " = " & Round(MyKPU, 3) & vbNewLine
                    End If
                End If

                ' In percentage mode, downhill active friction uses the factored MyFRD, which
                ' equals MyFRU on this path.
                If STcodes.UseWallFRP = False Then
                    Mydelta = 0.0
                Else
                    Select Case MyW.DFrictionType
                        Case 0
                            Mydelta = 0.0
                        Case 1
                            Mydelta = MyW.DFRP * MyFRD / 100.0
                        Case 2
                            Mydelta = MyW.DFR
                    End Select
                End If

                'go back to using Rankine for sand
                KaBaseS = MODsoils.GetKaString("Rankine_", MytanphiBase, 0.0, 0.0, 0.0, 0.0, True)
                ' KaBase is the unfactored Rankine divisor again. Plain Rankine is used only with
                ' no stage active wall friction, a flat resisting slope and a vertical resisting
                ' face; otherwise Coulomb uses the resisting slope and face angle.
                KaBase = (1.0 - Sin(MytanphiBase * PI / 180.0)) / (1.0 + Sin(MytanphiBase * PI / 180.0))

                'Ka: Active Earth Pressure Coeffic

                If STcodes.UseWallFRA = False And AlphaResisting = 0 And resistAlphascurrent = 90 Then
                    'using Rankine as default
                    tempSKa = MODsoils.GetKaString("Rankine_", MyFRD, 0.0, 0.0, 0.0, 0.0, True)
                    ' Rankine here uses the factored downhill angle.
                    MyK = (1.0 - Sin(MyFRD * PI / 180.0)) / (1.0 + Sin(MyFRD * PI / 180.0))

                ElseIf Not AlphaDriving = 0 And Mydelta = 0.0 Then
                    'sand with slope angle but not wall friction
                    tempSKa = MODsoils.GetKaString("Coulomb_", MyFRD, 0.0, AlphaResisting, 0.0, 0.0, True)
                    ' Coulomb Ka for the resisting side uses the factored downhill angle, the
                    ' resisting face angle and the resisting slope.
                    MyK = MODsoils.Coulomb_Ka(MyFRD, resistAlphascurrent, AlphaResisting, Mydelta, False, True)
                    If Round(Abs(AlphaResisting), 3) >= MyFRD Then WarningSlopeExceedsFrictionUpB = True
                Else
                    'sand with wall friction and slope angle OR clay
                    tempSKa = MODsoils.GetKaString("Coulomb_", MyFRD, Mydelta, AlphaResisting, 0.0, 0.0, True)
                    MyK = MODsoils.Coulomb_Ka(MyFRD, resistAlphascurrent, AlphaResisting, Mydelta, False, True)
                    If Round(Abs(AlphaResisting), 3) >= MyFRD Then WarningSlopeExceedsFrictionUpB = True
                End If
                ' MyKAD is rebuilt from MyKAB, the stored KaP, with the same ratio scaling and
                ' driving factor as the first Ka.
                If UseActualEquationsB = False Then
                    'Coulomb theory eqns. for Ka
                    If IsCodeBeingUsed = True Then
                        MyKAD = MyKAB * MyK / KaBase
                        MyKAD = MyKAD * Ka_H_Driving
                        tempSKaD = "* KaDH= KaHBase x FS_Drive x [" & tempSKa & "] / [" & KaBaseS & "]=> " & vbNewLine
                        tempSKaD = tempSKaD & "* KaDH = " & Round(MyKAB, 3) & " x " & Round(Ka_H_Driving, 3) & " x " & Round(MyK, 3) & "/" & Round(KaBase, 3) & " = " & Round(MyKAD, 3) & vbNewLine
                    Else
                        MyKAD = MyKAB * MyK / KaBase
                        tempSKaD = "* KaDH= KaHBase x [" & tempSKa & "] / [" & KaBaseS & "]=> " & vbNewLine
                        tempSKaD = tempSKaD & "* KaDH = " & Round(MyKAB, 3) & " x " & Round(MyK, 3) & "/" & Round(KaBase, 3) & " = " & Round(MyKAD, 3) & vbNewLine
                    End If
                Else
                    'Lime Manual eqns. for Ka
                    If IsCodeBeingUsed = True Then
                        ' In actual-equation mode the downhill Ka is the direct Coulomb or Rankine
                        ' value, times the driving factor when a code applies.
                        MyKAD = MyK
                        MyKAD = MyKAD * Ka_H_Driving
                        tempSKaD = "* KaDH=  FS_Drive x [" & tempSKa & "] = " & Round(Ka_H_Driving, 3) & " x " & Round(MyK, 3) & " = " & Round(MyKAD, 3) & vbNewLine
                    Else
                        MyKAD = MyK
                        tempSKaD = "* KaDH=  [" & tempSKa & "] = " & Round(MyK, 3) & " = " & Round(MyKAD, 3) & vbNewLine
                    End If
                End If
            End If

        Catch ex As Exception

        End Try


        ' The final rounding to 3 decimals runs only on this path. If anything inside the Try
        ' throws, the values assigned before the throw are kept and still rounded here.
        MyKAB = Round(MyKAB, 3)
        MyKAD = Round(MyKAD, 3)

        MyKAU = Round(MyKAU, 3)

        MyKPB = Round(MyKPB, 3)
        MyKPD = Round(MyKPD, 3)

        MyKPU = Round(MyKPU, 3)
    End Sub


End Module
End Namespace
