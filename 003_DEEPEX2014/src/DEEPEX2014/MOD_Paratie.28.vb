' Derives, for one boring layer in one stage, the strength values and horizontal earth-pressure
' coefficients used on each side of the wall, and returns them through ByRef arguments along with
' report strings that show each formula and its numbers. Undrained clay layers take Su and their
' coefficients straight from the soil record, divide Su by any soil-code partial factors, and
' return early. Drained layers, and clay run in conventional mode with a drained stage, pass
' through DrivingSide and PARATIE_SetHoekBrown, then get code factors applied to friction and
' cohesion. Passive and active coefficients come either from the soil's base value scaled by a
' computed-to-Rankine ratio or straight from the equations. A first pass gives both sides the same
' values, and a second pass gives each side its own slope only when DrivingSide returns a nonzero
' index.
Imports DEEPEX2014.Mod_Math
Imports DeepExMathUtility
Imports DeepExMathUtility.DeepExMath
Imports MathNet.Numerics.RootFinding
Imports netDxf.Entities

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' The outputs ending in U, D and B hold the values that the report strings label uphill,
    ''' downhill and base. The Kp, Ka, friction, cohesion and Su outputs are overwritten. The cv and
    ''' PK outputs are written only on the clay path. BetaUphill and BetaDownHill are converted from
    ''' radians to degrees in place on the drained path, so the caller's variables come back in
    ''' degrees.
    ''' </summary>
    Public Sub PARATIE_SetLayerKpKaForStage_BASE(ByRef MyN As Integer, ByRef MyB As Boring, ByRef iLayer As Integer, ByRef MySoils As List(Of Soil), ByRef ST As Stage, ByRef MyW As WallResults, ByVal SoilCodeIndex1 As Integer, ByRef MyI As ProjectInformation, ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef GWT As GroundWater, ByRef IsClay As Boolean, ByRef IsUndrained As Boolean, ByRef MyFRB As Double, ByRef MyFRU As Double, ByRef MyFRD As Double, ByRef MyCEB As Double, ByRef MyCEU As Double, ByRef MyCED As Double, ByRef MySUB As Double, ByRef MySUU As Double, ByRef MySUD As Double, ByRef MyKPU As Double, ByRef MyKPD As Double, ByRef MyKAU As Double, ByRef MyKAD As Double, ByRef MyKPB As Double, ByRef MyKAB As Double, ByRef tempSKpU As String, ByRef tempSKpD As String, ByRef tempSKaU As String, ByRef tempSKaD As String, ByRef tempSSu As String, ByRef tempSC As String, ByRef tempCodeString As String, ByRef UseStandardizedMethod As Boolean, ByRef MyDFRD As Double, ByRef MyDFRU As Double, ByRef UseActualEquationsB As Boolean, ByRef RunInConventionalModeB As Boolean, ByRef WarningSlopeExceedsFrictionUpB As Boolean, ByRef WarningSlopeExceedsFrictionDownB As Boolean, ByRef UseCustomLineMode As Boolean, ByRef MyKPcvU As Double, ByRef MyKPcvD As Double, ByRef MyKAcvU As Double, ByRef MyKAcvD As Double, ByRef MyKPcvB As Double, ByRef MyKAcvB As Double, ByRef MyKpPKU As Double, ByRef MyKpPKD As Double, ByRef MyKaPKU As Double, ByRef MyKaPKD As Double, ByRef MyKpPKB As Double, ByRef MyKaPKB As Double, ByRef BetaUphill As Double, ByRef BetaDownHill As Double, ByRef UseSingleAlphaDR As Boolean, ByRef USeSingleAlphaR As Boolean, ByRef UseWallFRA As Boolean, ByRef UseWallFRP As Boolean, ByRef EQ_Use As Boolean, ByRef AxVAL As Double, ByRef AyVAL As Double, ByRef Windex As Integer, ByRef P3 As Project3D_Deep)


        ' SoilCodeIndex1 is ByVal, so the clamp to a minimum of 0 affects only the lookups into
        ' ST.Mult_Codes and UserSoilCodes below. For example, -1 becomes 0.
        SoilCodeIndex1 = Math.Max(SoilCodeIndex1, 0)

        ' These flags and wall-friction outputs are reset on every call. A clay layer that exits
        ' early therefore reports no slope warning and zero wall friction rather than values from
        ' an earlier layer.
        tempCodeString = ""
        WarningSlopeExceedsFrictionDownB = False
        WarningSlopeExceedsFrictionUpB = False
        MyDFRD = 0
        MyDFRU = 0

        Dim KaR As Double
        Dim KpR As Double

        Dim KpC As Double
        Dim KaC As Double

        Dim MainEquation As String
        Dim FsEquation As String
        Dim KpEruation As String

        Dim Kaeq As String
        Dim Kaeqp As String

        ' Partial factors default to 1, so every formula below leaves values unchanged when no
        ' soil code matches the layer.
        Dim Faa As Double = 1
        Dim Fr As Double = 1
        Dim Fc As Double = 1

        Dim F_gSTAB As Double = 1
        Dim F_DriveEarth As Double = 1
        Dim F_LV As Double = 1
        Dim F_LP As Double = 1
        Dim F_EQ As Double = 1
        Dim F_ANCH_T As Double = 1
        Dim F_ANCH_P As Double = 1
        Dim FrO As Double

        ' F_RES holds the reciprocal of the code's resistance factor and is used as a multiplier.
        ' F_RES1 keeps the factor as the code states it, for the report text.
        Dim faSU As Double = 1
        Dim F_RES As Double = 1
        Dim F_RES1 As Double = 1

        Dim MyFs As Double = 1000
        ' Soil strengths (Su and c) are multiplied by this unit-conversion value. The initializer
        ' of 1000 never takes effect.
        MyFs = MyI.ConvC

        Dim FoundCode As Boolean = False


        ' SoilType 1 is the undrained-clay path. The Exit Sub at the end of this block skips the
        ' drained calculation and the final rounding, except when Case 0 jumps to Continue1.
        If MySoils(MyB.MyLayers(iLayer).LayerIndx).SoilType = 1 Then
            'undrained clay
            IsClay = True
            ' All three sides start from the same base Su, rounded to 4 decimals after unit
            ' conversion. The code factors below reduce only the uphill and downhill copies.
            MySUB = Math.Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).Su * MyFs, 4)
            MySUU = MySUB
            MySUD = MySUB

            ' On this path the Kp and Ka values are the soil record's values rounded to 3 decimals
            ' and copied to all three sides. No slope or wall-friction adjustment is made here.
            MyKPU = Math.Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KpP, 3)
            MyKPD = MyKPU
            MyKPB = MyKPU

            MyKAU = Math.Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KaP, 3)
            MyKAD = MyKAU
            MyKAB = MyKAU

            MyKPcvU = Math.Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KpCV, 3)
            MyKPcvD = MyKPcvU
            MyKPcvB = MyKPcvU

            MyKAcvU = Math.Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KaCV, 3)
            MyKAcvD = MyKAcvU
            MyKAcvB = MyKAcvU

            MyKpPKU = Math.Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KpP, 3)
            MyKpPKD = MyKpPKU
            MyKpPKB = MyKpPKU
            MyKaPKU = Math.Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KaP, 3)

            MyKaPKD = MyKaPKU
            MyKaPKB = MyKaPKU

            ' faSU is reset so that a stage without a matching code leaves Su undivided.
            faSU = 1
            ' UndrainedAnalysis 0 treats the stage as drained, 1 forces undrained, and 2 follows
            ' each soil's own IsUndrained flag.
            Select Case ST.UndrainedAnalysis
                Case 0
                    IsUndrained = False
                    ' In conventional mode, a drained stage sends the clay layer through the
                    ' drained friction and cohesion calculation. IsClay stays True. Otherwise the
                    ' layer exits with its base values.
                    If RunInConventionalModeB = True Then
                        GoTo Continue1
                    End If

                Case 1
                    IsUndrained = True
                    ' A single standard code is used only when the stage enables it, the layer
                    ' takes part in variation, and multiple codes are off. The factors come from
                    ' the selected case ST.SoilCode_Case of code ST.SoilCode_Index.
                    If ST.SoilCode_Use = True And MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = False Then
                        faSU = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_Su
                        F_DriveEarth = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth
                        ' In the standardized method the driving factor is not applied to soil
                        ' strength. The report instead states that results and loads are scaled by
                        ' the code's own F_DriveEarth.
                        If UseStandardizedMethod = True Then
                            F_DriveEarth = 1
                        End If
                        ' Storing the reciprocal lets the downhill strength be multiplied rather
                        ' than divided. For example, a code F_RES of 1.25 gives F_RES = 0.8.
                        F_RES = 1 / SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_RES
                        F_gSTAB = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_gSTAB
                        F_RES1 = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_RES
                        F_LV = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_LV
                        F_LP = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_LP
                        F_EQ = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_EQ
                        F_ANCH_T = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_ANCH_T
                        F_ANCH_P = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_ANCH_P


                        tempCodeString = "*Standard Soil Code Used: " & SoilCodes(ST.SoilCode_Index).Name & ", Case:" & SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).Name & vbCrLf
                        tempCodeString = tempCodeString & "*FS_Su = " & faSU & ", FS_DriveEarth= " & F_DriveEarth & ", FS_gStab= " & F_gSTAB & ", FS_RES= " & F_RES1 & vbCrLf

                        tempCodeString = tempCodeString & "*FS_LoadVar = " & F_LV & ", FS_LoadPerm= " & F_LP & ", FS Seismic= " & F_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbCrLf

                        If UseStandardizedMethod = True Then
                            tempCodeString = tempCodeString & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth, 3) & vbCrLf
                            ' The load factors are reported divided by the code's driving factor.
                            ' For example, F_LP 1.3 with F_DriveEarth 1.3 reports a used
                            ' FS_LoadPerm of 1.
                            tempCodeString = tempCodeString & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(F_LP / SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(F_LV / SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth, 3) & vbCrLf
                        End If

                        ' When DivideRatEnd is set, both resistance factors are reset to 1. Su is
                        ' then not reduced on the downhill side here, and the text says the factor
                        ' is kept for the passive safety-factor check.
                        If SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).DivideRatEnd = True Then
                            tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_RES, 3) & " will be included in FSpassive calculations only." & vbCrLf

                            F_RES1 = 1
                            F_RES = 1

                        End If
                        ' Su is first divided by F_Su. The uphill value is then also divided by
                        ' the driving factor, and the downhill value is multiplied by 1/F_RES.
                        ' Example: Su 50, F_Su 1.4, F_DriveEarth 1, F_RES 1.1 gives 35.7143 uphill
                        ' and 32.4675 downhill.
                        MySUU = Math.Round(MySUU / faSU, 4)
                        MySUD = MySUU
                        MySUU = Math.Round(MySUU / F_DriveEarth, 4)
                        MySUD = Math.Round(MySUD * F_RES, 4)

                        ' The report strings are built after the factors are final. When
                        ' DivideRatEnd applied, the downhill line therefore shows an FS_RES of 1.
                        tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Math.Round(MySUB, 3) & "/(" & Math.Round(faSU, 3) & " x " & Math.Round(F_DriveEarth, 3) & ") = " & Math.Round(MySUU, 3) & vbCrLf
                        tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Math.Round(MySUB, 3) & "/(" & Math.Round(faSU, 3) & " x " & Math.Round(F_RES1, 3) & ") = " & Math.Round(MySUD, 3) & vbCrLf

                    ElseIf MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = True And ST.Mult_Codes(SoilCodeIndex1) = True Then

                        ' With multiple codes, the layer's user code is picked by SoilCodeIndex1,
                        ' and only its first case S(0) is read. The factor and Su steps then match
                        ' the standard-code branch.
                        faSU = UserSoilCodes(SoilCodeIndex1).S(0).F_Su
                        F_DriveEarth = UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth
                        If UseStandardizedMethod = True Then
                            F_DriveEarth = 1
                        End If
                        F_RES = 1 / UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                        F_gSTAB = UserSoilCodes(SoilCodeIndex1).S(0).F_gSTAB
                        F_RES1 = UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                        F_LV = UserSoilCodes(SoilCodeIndex1).S(0).F_LV
                        F_LP = UserSoilCodes(SoilCodeIndex1).S(0).F_LP
                        F_EQ = UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                        F_ANCH_T = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_T
                        F_ANCH_P = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_P

                        tempCodeString = "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbCrLf
                        tempCodeString = tempCodeString & "*FS_Su = " & faSU & ", FS_DriveEarth= " & F_DriveEarth & ", FS_gStab= " & F_gSTAB & ", FS_RES= " & F_RES1 & vbCrLf

                        tempCodeString = tempCodeString & "*FS_LoadVar = " & F_LV & ", FS_LoadPerm= " & F_LP & ", FS Seismic= " & F_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbCrLf
                        If UseStandardizedMethod = True Then
                            tempCodeString = tempCodeString & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbCrLf
                            tempCodeString = tempCodeString & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(F_LP / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(F_LV / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbCrLf
                        End If

                        If UserSoilCodes(SoilCodeIndex1).S(0).DivideRatEnd = True Then
                            tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_RES, 3) & " will be included in FSpassive calculations only." & vbCrLf

                            F_RES1 = 1
                            F_RES = 1
                        End If
                        MySUU = Math.Round(MySUU / faSU, 4)
                        MySUD = MySUU
                        MySUU = Math.Round(MySUU / F_DriveEarth, 4)
                        MySUD = Math.Round(MySUD * F_RES, 4)

                        tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Math.Round(MySUB, 3) & "/(" & Math.Round(faSU, 3) & " x " & Math.Round(F_DriveEarth, 3) & ") = " & Math.Round(MySUU, 3) & vbCrLf
                        tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Math.Round(MySUB, 3) & "/(" & Math.Round(faSU, 3) & " x " & Math.Round(F_RES1, 3) & ") = " & Math.Round(MySUD, 3) & vbCrLf
                    End If

                Case 2
                    ' Under mixed analysis, only soils flagged undrained get factored Su. Others
                    ' are marked drained but still exit with base values, because the GoTo applies
                    ' only to Case 0.
                    If MySoils(MyB.MyLayers(iLayer).LayerIndx).IsUndrained = True Then
                        IsUndrained = True
                        ' This block repeats the Case 1 standard-code factoring for soils flagged
                        ' undrained.
                        If ST.SoilCode_Use = True And MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = False Then
                            faSU = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_Su
                            F_DriveEarth = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth
                            If UseStandardizedMethod = True Then
                                F_DriveEarth = 1
                            End If
                            F_RES = 1 / SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_RES
                            F_gSTAB = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_gSTAB
                            F_RES1 = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_RES
                            F_LV = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_LV
                            F_LP = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_LP
                            F_EQ = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_EQ
                            F_ANCH_T = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_ANCH_T
                            F_ANCH_P = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_ANCH_P


                            tempCodeString = "*Standard Soil Code Used: " & SoilCodes(ST.SoilCode_Index).Name & ", Case:" & SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).Name & vbCrLf
                            tempCodeString = tempCodeString & "*FS_Su = " & faSU & ", FS_DriveEarth= " & F_DriveEarth & ", FS_gStab= " & F_gSTAB & ", FS_RES= " & F_RES1 & vbCrLf

                            tempCodeString = tempCodeString & "*FS_LoadVar = " & F_LV & ", FS_LoadPerm= " & F_LP & ", FS Seismic= " & F_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbCrLf


                            If UseStandardizedMethod = True Then
                                tempCodeString = tempCodeString & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth, 3) & vbCrLf
                                tempCodeString = tempCodeString & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(F_LP / SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(F_LV / SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth, 3) & vbCrLf
                            End If


                            If SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).DivideRatEnd = True Then
                                tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_RES, 3) & " will be included in FSpassive calculations only." & vbCrLf
                                F_RES1 = 1
                                F_RES = 1
                            End If
                            MySUU = Math.Round(MySUU / faSU, 4)
                            MySUD = MySUU
                            MySUU = Math.Round(MySUU / F_DriveEarth, 4)
                            MySUD = Math.Round(MySUD * F_RES, 4)

                            tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Math.Round(MySUB, 3) & "/(" & Math.Round(faSU, 3) & " x " & Math.Round(F_DriveEarth, 3) & ") = " & Math.Round(MySUU, 3) & vbCrLf
                            tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Math.Round(MySUB, 3) & "/(" & Math.Round(faSU, 3) & " x " & Math.Round(F_RES1, 3) & ") = " & Math.Round(MySUD, 3) & vbCrLf


                        ElseIf MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = True And ST.Mult_Codes(SoilCodeIndex1) = True Then
                            ' This block repeats the Case 1 user-code factoring, reading case S(0)
                            ' of UserSoilCodes(SoilCodeIndex1).
                            faSU = UserSoilCodes(SoilCodeIndex1).S(0).F_Su
                            F_DriveEarth = UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth
                            If UseStandardizedMethod = True Then
                                F_DriveEarth = 1
                            End If
                            F_RES = 1 / UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                            F_gSTAB = UserSoilCodes(SoilCodeIndex1).S(0).F_gSTAB
                            F_RES1 = UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                            F_LV = UserSoilCodes(SoilCodeIndex1).S(0).F_LV
                            F_LP = UserSoilCodes(SoilCodeIndex1).S(0).F_LP
                            F_EQ = UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                            F_ANCH_T = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_T
                            F_ANCH_P = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_P

                            tempCodeString = "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbCrLf
                            tempCodeString = tempCodeString & "*FS_Su = " & faSU & ", FS_DriveEarth= " & F_DriveEarth & ", FS_gStab= " & F_gSTAB & ", FS_RES= " & F_RES1 & vbCrLf

                            tempCodeString = tempCodeString & "*FS_LoadVar = " & F_LV & ", FS_LoadPerm= " & F_LP & ", FS Seismic= " & F_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbCrLf

                            If UseStandardizedMethod = True Then
                                tempCodeString = tempCodeString & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbCrLf
                                tempCodeString = tempCodeString & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(F_LP / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(F_LV / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbCrLf
                            End If

                            If UserSoilCodes(SoilCodeIndex1).S(0).DivideRatEnd = True Then
                                tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_RES, 3) & " will be included in FSpassive calculations only." & vbCrLf

                                F_RES1 = 1
                                F_RES = 1

                            End If
                            MySUU = Math.Round(MySUU / faSU, 4)
                            MySUD = MySUU
                            MySUU = Math.Round(MySUU / F_DriveEarth, 4)
                            MySUD = Math.Round(MySUD * F_RES, 4)

                            tempSSu = "* SuUphill= Su_base / (FS_Su x FS_DriveEarth) = " & Math.Round(MySUB, 3) & "/(" & Math.Round(faSU, 3) & " x " & Math.Round(F_DriveEarth, 3) & ") = " & Math.Round(MySUU, 3) & vbCrLf
                            tempSSu = tempSSu & "* SuDown= Su_base   / (FS_Su x FS_RES)  = " & Math.Round(MySUB, 3) & "/(" & Math.Round(faSU, 3) & " x " & Math.Round(F_RES1, 3) & ") = " & Math.Round(MySUD, 3) & vbCrLf

                        End If
                    Else
                        ' A clay soil not flagged undrained in a mixed stage keeps its unfactored
                        ' base Su and coefficients.
                        IsUndrained = False
                    End If

            End Select

            ' Leaving here skips the drained calculation and the rounding at the end of the
            ' method. The clay values were already rounded when they were read.
            Exit Sub
        End If
' The drained path starts here. It is reached by every non-clay layer and by clay in conventional
' mode with a drained stage.
Continue1:


        ' Any exception inside this block is discarded. Outputs keep whatever was assigned before
        ' the failure, and the final rounding still runs.
        Try
            ' Friction angles are in degrees and rounded to 3 decimals. Cohesion is unit-converted
            ' but not rounded.
            MyFRB = Math.Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).FR, 3)
            MyFRU = MyFRB
            MyFRD = MyFRB


            MyCEB = MySoils(MyB.MyLayers(iLayer).LayerIndx).c * MyFs
            MyCEU = MyCEB
            MyCED = MyCEB



            ' These base Kp and Ka values are the references that the ratio method scales, and the
            ' values the report strings print as KpHBase and KaHBase.
            MyKPU = Math.Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KpP, 3)
            MyKPD = MyKPU
            MyKPB = MyKPU


            MyKAU = Math.Round(MySoils(MyB.MyLayers(iLayer).LayerIndx).KaP, 3)
            MyKAD = MyKAU
            MyKAB = MyKAU


            ' These are reset so that a layer without a matching code applies no friction or
            ' cohesion factor.
            Faa = 1
            Fc = 1


            MainEquation = ""
            Kaeqp = ""
            KpEruation = ""
            FsEquation = ""

            ' A nonzero DS_Index enables the second pass below, which gives each side its own
            ' slope. With 0, both sides share the first-pass coefficients.
            Dim DS_Index As Integer = DrivingSide(MyN, MyW, ST, ST, ST.Water, MyB, MyI.UnitSystem, MySoils, tempUserCode, DS, Windex, UseCustomLineMode, DS.Staging(Windex).MyWall, P3)

            'Create Hoeck-Brown Values for layer under consideration - undrained & drained

            'HoekBrown Values must be adjusted for Driving and Resistance - in out CALC

            PARATIE_SetHoekBrown(MyN, DS_Index, MySoils(MyB.MyLayers(iLayer).LayerIndx), MySoils, MyB, iLayer, MyFRU, MyFRD, MyCEU, MyCED, DS, Windex, ST, P3)


            'Change to degrees
            BetaUphill = BetaUphill * (180 / Math.PI)

            ' The slope angles arrive in radians and are converted to the degrees that Coulomb_Ka,
            ' the warning checks and GetKaString are given. The conversion is written back to the
            ' caller's variables.
            BetaDownHill = BetaDownHill * (180 / Math.PI)

            ' AxT and AyT keep their default of 0 unless both EnableEqKpChanges and EQ_Use are
            ' set. Only the horizontal acceleration is made positive.
            Dim AxT, AyT As Double


            If EnableEqKpChanges = True Then
                If EQ_Use = True Then
                    AxT = Math.Abs(AxVAL)
                    AyT = AyVAL
                End If
            Else
                AxT = 0
                AyT = 0
            End If


            ' This branch uses the same code-selection rule as the clay path. Here it also reads
            ' the friction factor F_Fr and the cohesion factor F_C, and scales both seismic
            ' accelerations by F_EQ.
            If ST.SoilCode_Use = True And MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = False Then
                '3 types of FS codes
                'FS for DH side (typically FS=1)
                'FS for DR side
                '******************* FS's for DH when Activated
                FoundCode = True

                ' F_DriveEarth later multiplies the active coefficients unless the standardized
                ' method forces it to 1.
                F_DriveEarth = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth
                If UseStandardizedMethod = True Then
                    F_DriveEarth = 1
                End If
                F_RES = 1 / SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_RES
                F_gSTAB = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_gSTAB
                F_RES1 = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_RES
                Faa = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_Fr
                Fc = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_C
                F_LV = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_LV
                F_LP = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_LP
                F_EQ = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_EQ
                F_ANCH_T = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_ANCH_T
                F_ANCH_P = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_ANCH_P
                'adjustment to earth accel from EQ code
                AxT = AxT * SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_EQ
                AyT = AyT * SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_EQ


                tempCodeString = "*Standard Soil Code Used: " & SoilCodes(ST.SoilCode_Index).Name & ", Case:" & SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).Name & vbCrLf
                tempCodeString = tempCodeString & "*FS_FR = " & Faa & ", FS_c'= " & Fc & ", FS_DriveEarth= " & F_DriveEarth & ", FS_gStab= " & F_gSTAB & ", FS_RES= " & F_RES1 & vbCrLf

                tempCodeString = tempCodeString & "*FS_LoadVar = " & F_LV & ", FS_LoadPerm= " & F_LP & ", FS Seismic= " & F_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbCrLf
                If UseStandardizedMethod = True Then
                    tempCodeString = tempCodeString & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth, 3) & vbCrLf
                    tempCodeString = tempCodeString & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(F_LP / SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(F_LV / SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_DriveEarth, 3) & vbCrLf
                End If

                If SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).DivideRatEnd = True Then
                    tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_RES, 3) & " will be included in FSpassive calculations only." & vbCrLf

                    F_RES1 = 1
                    F_RES = 1

                End If

                'Set driving side values after FS added
                FrO = MyFRU
                'tan(phi) / FS

                MyFRU = Math.Round(Math.Atan(Math.Tan(MyFRU * Math.PI / 180) / Faa) * 180 / Math.PI, 3)
                ' The factored angle is atan(tan φ / F_Fr), and both sides share it. Example: φ 30
                ' and F_Fr 1.25 give atan(0.57735 / 1.25) ≈ 24.79 degrees. FrO keeps the
                ' unfactored angle as the reference for the Rankine ratios.
                MyFRD = MyFRU

                ' Cohesion follows the same pattern as Su. It is divided by F_C, the uphill copy
                ' is further divided by the driving factor, and the downhill copy is multiplied by
                ' 1/F_RES.
                MyCEU = Math.Round(MyCEU / Fc, 4)
                MyCED = MyCEU
                MyCEU = Math.Round(MyCEU / F_DriveEarth, 4)
                MyCED = Math.Round(MyCED * F_RES, 4)

                ' These lines print the base cohesion and each side's final value, using F_RES1 so
                ' the code's own resistance factor is shown.
                tempSC = "* c'_Uphill= c_base / (FS_c x FS_DriveEarth) = " & Math.Round(MyCEB, 3) & "/(" & Math.Round(Fc, 3) & " x " & Math.Round(F_DriveEarth, 3) & ") = " & Math.Round(MyCEU, 3) & vbCrLf
                tempSC = tempSC & "* c'_Down= c_base  / (FS_c x FS_Res)  = " & Math.Round(MyCEB, 3) & "/(" & Math.Round(Fc, 3) & " x " & Math.Round(F_RES1, 3) & ") = " & Math.Round(MyCED, 3) & vbCrLf

            ElseIf MySoils(MyB.MyLayers(iLayer).LayerIndx).UseInVariation = True And ST.UseMultipleCodes = True And ST.Mult_Codes(SoilCodeIndex1) = True Then
                ' This is the multiple-codes counterpart of the branch above. It reads case S(0)
                ' of the layer's user code.
                FoundCode = True

                F_DriveEarth = UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth
                If UseStandardizedMethod = True Then
                    F_DriveEarth = 1
                End If
                F_RES = 1 / UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                F_RES1 = UserSoilCodes(SoilCodeIndex1).S(0).F_RES
                F_gSTAB = UserSoilCodes(SoilCodeIndex1).S(0).F_gSTAB
                Faa = UserSoilCodes(SoilCodeIndex1).S(0).F_Fr
                Fc = UserSoilCodes(SoilCodeIndex1).S(0).F_C
                F_LV = UserSoilCodes(SoilCodeIndex1).S(0).F_LV
                F_LP = UserSoilCodes(SoilCodeIndex1).S(0).F_LP
                F_EQ = UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                F_ANCH_T = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_T
                F_ANCH_P = UserSoilCodes(SoilCodeIndex1).S(0).F_ANCH_P

                AxT = AxT * UserSoilCodes(SoilCodeIndex1).S(0).F_EQ
                AyT = AyT * UserSoilCodes(SoilCodeIndex1).S(0).F_EQ

                tempCodeString = "*User Soil Code Used: " & UserSoilCodes(SoilCodeIndex1).Name & ", Case:" & UserSoilCodes(SoilCodeIndex1).S(0).Name & vbCrLf
                tempCodeString = tempCodeString & "*FS_FR = " & Faa & ", FS_c'= " & Fc & ", FS_DriveEarth= " & F_DriveEarth & ", FS_gStab= " & F_gSTAB & ", FS_RES= " & F_RES1 & vbCrLf

                tempCodeString = tempCodeString & "*FS_LoadVar = " & F_LV & ", FS_LoadPerm= " & F_LP & ", FS Seismic= " & F_EQ & ", FS_AnchPerm= " & F_ANCH_P & ", FS_AnchTemp= " & F_ANCH_T & vbCrLf
                If UseStandardizedMethod = True Then
                    tempCodeString = tempCodeString & "*Final wall & support results to be multiplied by FS_DriveEarth Code= " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbCrLf
                    tempCodeString = tempCodeString & "*Loads standardized by FS_DriveEarthCode, used FS_LoadPerm= " & Math.Round(F_LP / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & ", used FS_LoadVAR= " & Math.Round(F_LV / UserSoilCodes(SoilCodeIndex1).S(0).F_DriveEarth, 3) & vbCrLf

                End If

                If UserSoilCodes(SoilCodeIndex1).S(0).DivideRatEnd = True Then
                    tempCodeString = tempCodeString & "*FSresist on Kp not included in standard analysis per code specification. FS = " & Math.Round(UserSoilCodes(SoilCodeIndex1).S(0).F_RES, 3) & " will be included in FSpassive calculations only." & vbCrLf

                    F_RES1 = 1
                    F_RES = 1

                End If


                'Set driving side values after FS added
                FrO = MyFRU


                MyFRU = Math.Round(Math.Atan(Math.Tan(MyFRU * Math.PI / 180) / Faa) * 180 / Math.PI, 3)
                MyFRD = MyFRU
                MyCEU = Math.Round(MyCEU / Fc, 4)
                MyCED = MyCEU
                MyCEU = Math.Round(MyCEU / F_DriveEarth, 4)
                MyCED = Math.Round(MyCED * F_RES, 4)

                tempSC = "* c'_Uphill= c_base / (FS_c x FS_DriveEarth) = " & Math.Round(MyCEB, 3) & "/(" & Math.Round(Fc, 3) & " x " & Math.Round(F_DriveEarth, 3) & ") = " & Math.Round(MyCEU, 3) & vbCrLf
                tempSC = tempSC & "* c'_Down= c_base / (FS_c x FS_Res) = " & Math.Round(MyCEB, 3) & "/(" & Math.Round(Fc, 3) & " x " & Math.Round(F_RES1, 3) & ") = " & Math.Round(MyCED, 3) & vbCrLf

            Else
                FoundCode = False
                ' Without a code, the Rankine reference angle is the base friction MyFRB. The
                ' factored branches instead use MyFRU as it stands after PARATIE_SetHoekBrown.
                FrO = MyFRB
            End If

            ' Cwadjust is the wall-friction angle, in degrees, passed to the coefficient routines.
            ' It is reassigned before each of the four coefficient calculations.
            Dim Cwadjust As Double

            If UseWallFRP = False Then
                Cwadjust = 0
            Else
                ' DFrictionType 1 sets wall friction as a percentage of the factored soil
                ' friction, so DFRP 50 with φ 24.79 gives about 12.40 degrees. Type 2 uses the
                ' fixed angle DFR. Any other type leaves Cwadjust at 0.
                Select Case DS.Staging(Windex).MyWall.DFrictionType
                    Case 0
                        Cwadjust = 0
                    Case 1
                        Cwadjust = DS.Staging(Windex).MyWall.DFRP * MyFRU / 100
                    Case 2
                        Cwadjust = DS.Staging(Windex).MyWall.DFR
                End Select
            End If
            ' The global switch overrides the wall setting. MyDFRD records the passive wall
            ' friction actually used on this side.
            If EnableWallFrictionAdjust = False Then Cwadjust = 0
            'save adjustments made with driving K values
            MyDFRD = Cwadjust

            'Not applicable for EQ soil codes
            'Rankine Kp = EQ Ka
            PAR_SetKpRankineBase(Auto_SoilKP_Caquot, ST, FrO, KpR, MainEquation)

            'Calculate driving Kp value - pass correct values
            PAR_SetKpValues(ST, MyFRU, KaC, KpC, FrO, KpEruation, WarningSlopeExceedsFrictionDownB, AxT, AyT, Cwadjust, BetaDownHill, 90)


            ' In ratio mode the base Kp is scaled by the computed coefficient over the Rankine
            ' one. Example: base 3.0, computed 3.6 and Rankine 3.0 give 3.6. A code F_RES of 1.2
            ' then reduces this to 3.0. The computed coefficient is read from KaC as left by
            ' PAR_SetKpValues, and KpC is not read.
            If UseActualEquationsB = False Then
                'old formula expects rankine to be in eq
                'Coulomb limited to Coulomb
                MyKPU = MyKPU * KaC / KpR
                If FoundCode = True Then
                    MyKPU = MyKPU * F_RES

                    tempSKpD = "* KpDH= [KpHBase /FS_Resist] x [" & KpEruation & "] / [" & MainEquation & "]=>" & vbCrLf
                    tempSKpD = tempSKpD & "* KpDH = [" & Math.Round(MyKPB, 3) & " /" & Math.Round(F_RES1, 3) & "] x " & Math.Round(KaC, 3) & "/" & Math.Round(KpR, 3) & " = " & Math.Round(MyKPU, 3) & vbCrLf
                Else

                    tempSKpD = "* KpDH= KpHBase x  [" & KpEruation & "] / [" & MainEquation & "]=>" & vbCrLf
                    tempSKpD = tempSKpD & "* KpDH = " & Math.Round(MyKPB, 3) & " x " & Math.Round(KaC, 3) & " /" & Math.Round(KpR, 3) & " = " & Math.Round(MyKPU, 3) & vbCrLf
                End If

            Else

                'use actual equations
                MyKPU = KaC

                ' In equation mode the computed passive coefficient replaces the base value, and
                ' only the resistance factor is applied.
                If FoundCode = True Then
                    MyKPU = MyKPU * F_RES

                    tempSKpD = "* KpDH= [1/FS_Resist] x [" & KpEruation & "] =>" & vbCrLf
                    tempSKpD = tempSKpD & "* KpDH = [1 /" & Math.Round(F_RES1, 3) & "] x [" & Math.Round(KaC, 3) & "] = " & Math.Round(MyKPU, 3) & vbCrLf
                Else
                    tempSKpD = "* KpDH= " & KpEruation & " = " & Math.Round(MyKPU, 3) & vbCrLf
                End If

            End If

            ' The downhill value is copied to the uphill output. Only the second pass below
            ' replaces MyKPU with a value that uses the uphill slope.
            MyKPD = MyKPU


            If UseWallFRA = False Then
                Cwadjust = 0
            Else
                ' The helper's result is converted to degrees by the multiplication by 180/π.
                Cwadjust = Return_ActiveWallFrictionDeltaRAD(DS.Staging(Windex).MyWall, RAD(MyFRU)) * 180 / Math.PI
            End If

            'Set KA values
            Kaeqp = GetKaString("Rankine_", FrO, 0, 0, 0, 0, True)


            'Rankine Ka
            KaR = (1 - Math.Sin(FrO * Math.PI / 180)) / (1 + Math.Sin(FrO * Math.PI / 180))


            ' Rankine is used only when there is no active wall friction and the uphill ground is
            ' flat. Otherwise Coulomb_Ka is called with the slope and wall friction. Example for
            ' the reference KaR: φ 30 gives (1 − 0.5) / (1 + 0.5) = 0.333.
            If UseWallFRA = False And BetaUphill = 0 Then
                'Rankine Ka
                Kaeq = GetKaString("Rankine_", MyFRU, 0, 0, 0, 0, True)
                KaC = (1 - Math.Sin(MyFRD * Math.PI / 180)) / (1 + Math.Sin(MyFRD * Math.PI / 180))

            ElseIf BetaUphill <> 0 And Cwadjust = 0 Then
                Kaeq = GetKaString("Coulomb_", MyFRU, 0, BetaUphill, 0, 0, True)
                KaC = Coulomb_Ka(MyFRU, 90, BetaUphill, Cwadjust, False, True)
                ' The warning is raised when the rounded slope reaches the rounded factored
                ' friction angle, where the Coulomb active expression no longer has a real value.
                If Math.Round(Math.Abs(BetaUphill), 3) >= Math.Round(MyFRU, 3) Then WarningSlopeExceedsFrictionUpB = True

            Else
                Kaeq = GetKaString("Coulomb_", MyFRU, Cwadjust, BetaUphill, 0, 0, True)
                KaC = Coulomb_Ka(MyFRU, 90, BetaUphill, Cwadjust, False, True)
                If Math.Round(Math.Abs(BetaUphill), 3) >= Math.Round(MyFRU, 3) Then WarningSlopeExceedsFrictionUpB = True
            End If
            ' In ratio mode the base Ka is scaled by the computed coefficient over the Rankine
            ' one, and then multiplied by the driving factor. Example: 0.30 × 0.40 / 0.333 = 0.36,
            ' and with F_DriveEarth 1.35 the result is 0.486.
            If UseActualEquationsB = False Then
                'old form
                'Coulomb limited to Coulomb
                If FoundCode = True Then
                    MyKAU = MyKAU * KaC / KaR
                    MyKAU = MyKAU * F_DriveEarth
                    MyKAD = MyKAU

                    tempSKaU = "* KaUH= KaHBase x FS_DriveEarth x [" & Kaeq & "] / [" & Kaeqp & "]=> " & vbCrLf
                    tempSKaU = tempSKaU & "* KaDH = " & Math.Round(MyKAB, 3) & " x " & Math.Round(F_DriveEarth, 3) & " x " & Math.Round(KaC, 3) & "/" & Math.Round(KaR, 3) & " = " & Math.Round(MyKAD, 3) & vbCrLf
                Else
                    MyKAU = MyKAU * KaC / KaR
                    MyKAD = MyKAU

                    tempSKaU = "* KaUH= KaHBase x [" & Kaeq & "] / [" & Kaeqp & "]=> " & vbCrLf
                    tempSKaU = tempSKaU & "* KaUH = " & Math.Round(MyKAB, 3) & " x " & Math.Round(KaC, 3) & "/" & Math.Round(KaR, 3) & " = " & Math.Round(MyKAD, 3) & vbCrLf
                End If

            Else
                ' In equation mode the computed active coefficient replaces the base value, and
                ' only the driving factor is applied.
                If FoundCode = True Then
                    MyKAU = KaC
                    MyKAU = MyKAU * F_DriveEarth
                    MyKAD = MyKAU

                    tempSKaU = "* KaUH=  FS_DriveEarth x [" & Kaeq & "] = " & Math.Round(F_DriveEarth, 3) & " x " & Math.Round(KaC, 3) & " = " & Math.Round(MyKAD, 3) & vbCrLf

                Else


                    MyKAU = KaC
                    MyKAD = MyKAU

                    tempSKaU = "* KaUH=  [" & Kaeq & "] = " & Math.Round(KaC, 3) & " = " & Math.Round(MyKAD, 3) & vbCrLf
                End If
            End If
            ' The second pass recomputes the uphill passive coefficient with BetaUphill and the
            ' active wall friction, then the downhill active coefficient with BetaDownHill.
            If DS_Index <> 0 Then
                'Cw' For Wall
                If UseWallFRA = False Then
                    Cwadjust = 0
                Else
                    Cwadjust = Return_ActiveWallFrictionDeltaRAD(DS.Staging(Windex).MyWall, RAD(MyFRU)) * 180 / Math.PI
                End If

                If EnableWallFrictionAdjust = False Then Cwadjust = 0
                ' MyDFRU records the active wall friction used for the uphill passive coefficient.
                MyDFRU = Cwadjust


                'changed from MyFrb to MyFRu Jan 8 2016
                'changed back to MyFrb Feb 17 2016
                PAR_SetKpRankineBase(Auto_SoilKP_Caquot, ST, FrO, KpR, MainEquation)

                'Calculate uphill Kp value - pass correct values
                PAR_SetKpValues(ST, MyFRU, KaC, KpC, FrO, KpEruation, WarningSlopeExceedsFrictionDownB, AxT, AyT, Cwadjust, BetaUphill, 90)


                ' This pass scales from MyKPB rather than MyKPU, so the first-pass result is not
                ' compounded. The factor is then applied as in the first pass.
                If UseActualEquationsB = False Then
                    'Coulomb limited to Coulomb
                    MyKPU = MyKPB * KaC / KpR

                    If FoundCode = True Then
                        MyKPU = MyKPU * F_RES

                        tempSKpU = "* KpUH= [KpHBase x /FS_Resist] x [" & KpEruation & "] / [" & MainEquation & "]=>" & vbCrLf
                        tempSKpU = tempSKpU & "* KpUH = [" & Math.Round(MyKPB, 3) & " /" & Math.Round(F_RES1, 3) & "] x [" & Math.Round(KaC, 3) & "/" & Math.Round(KpR, 3) & "] = " & Math.Round(MyKPU, 3) & vbCrLf
                    Else

                        tempSKpU = "* KpUH= KpHBase x  [" & KpEruation & "] / [" & MainEquation & "]=>" & vbCrLf
                        tempSKpU = tempSKpU & "* KpUH = " & Math.Round(MyKPB, 3) & " x " & Math.Round(KaC, 3) & " /" & Math.Round(KpR, 3) & " = " & Math.Round(MyKPU, 3) & vbCrLf
                    End If
                Else
                    'use actual equations
                    MyKPU = KaC
                    If FoundCode = True Then
                        MyKPU = MyKPU * F_RES
                        tempSKpU = "* KpUH= [1/FS_Resist] x [" & KpEruation & "] =>" & vbCrLf
                        tempSKpU = tempSKpU & "* KpUH = [1 /" & Math.Round(F_RES1, 3) & "] x [" & Math.Round(KaC, 3) & "] = " & Math.Round(MyKPU, 3) & vbCrLf
                    Else
                        tempSKpU = "* KpUH= " & KpEruation & " = " & Math.Round(MyKPU, 3) & vbCrLf


                    End If
                End If

                'set active variables to Passive analysis soil values
                'should be done without FS as they do the E value setups ahead of time without fs then when doing final adjust multiply instead
                If UseWallFRP = False Then
                    ' This wall friction is computed from the downhill friction MyFRD. It is the
                    ' value passed to Coulomb_Ka below for the downhill active coefficient.
                    Cwadjust = 0
                Else
                    Select Case DS.Staging(Windex).MyWall.DFrictionType
                        Case 0
                            Cwadjust = 0
                        Case 1
                            Cwadjust = DS.Staging(Windex).MyWall.DFRP * MyFRD / 100
                        Case 2
                            Cwadjust = DS.Staging(Windex).MyWall.DFR
                    End Select
                End If

                'Can use RaqnkineKa or Coulomb Ka st alpha - can use experimental equation, Coulomb limited to Coulomb
                'proper values need to be passed!
                Kaeqp = GetKaString("Rankine_", FrO, 0, 0, 0, 0, True)

                'Rankine Ka
                KaR = (1 - Math.Sin(FrO * Math.PI / 180)) / (1 + Math.Sin(FrO * Math.PI / 180))


                ' Rankine is used only when there is no active wall friction and the downhill
                ' ground is flat. Both other branches call Coulomb_Ka with MyFRD, BetaDownHill and
                ' Cwadjust, and differ only in the report text.
                If UseWallFRA = False And BetaDownHill = 0 Then
                    Kaeq = GetKaString("Rankine_", MyFRD, 0, 0, 0, 0, True)


                    KaC = (1 - Math.Sin(MyFRD * Math.PI / 180)) / (1 + Math.Sin(MyFRD * Math.PI / 180))

                ElseIf BetaUphill <> 0 And Cwadjust = 0 Then
                    Kaeq = GetKaString("Coulomb_", MyFRD, 0, BetaDownHill, 0, 0, True)

                    KaC = Coulomb_Ka(MyFRD, 90, BetaDownHill, Cwadjust, False, True)
                    If Math.Round(Math.Abs(BetaDownHill), 3) >= MyFRD Then WarningSlopeExceedsFrictionUpB = True

                Else
                    Kaeq = GetKaString("Coulomb_", MyFRD, Cwadjust, BetaDownHill, 0, 0, True)

                    KaC = Coulomb_Ka(MyFRD, 90, BetaDownHill, Cwadjust, False, True)
                    If Math.Round(Math.Abs(BetaDownHill), 3) >= MyFRD Then WarningSlopeExceedsFrictionUpB = True

                End If
                ' The downhill active coefficient is scaled from MyKAB, so it follows the same
                ' ratio and driving-factor rules as the uphill one.
                If UseActualEquationsB = False Then
                    'Coulomb limited to Coulomb

                    If FoundCode = True Then
                        MyKAD = MyKAB * KaC / KaR
                        MyKAD = MyKAD * F_DriveEarth
                        tempSKaD = "* KaDH= KaHBase x FS_Drive x [" & Kaeq & "] / [" & Kaeqp & "]=> " & vbCrLf
                        tempSKaD = tempSKaD & "* KaDH = " & Math.Round(MyKAB, 3) & " x " & Math.Round(F_DriveEarth, 3) & " x " & Math.Round(KaC, 3) & "/" & Math.Round(KaR, 3) & " = " & Math.Round(MyKAD, 3) & vbCrLf
                    Else
                        MyKAD = MyKAB * KaC / KaR

                        tempSKaD = "* KaDH= KaHBase x [" & Kaeq & "] / [" & Kaeqp & "]=> " & vbCrLf
                        tempSKaD = tempSKaD & "* KaDH = " & Math.Round(MyKAB, 3) & " x " & Math.Round(KaC, 3) & "/" & Math.Round(KaR, 3) & " = " & Math.Round(MyKAD, 3) & vbCrLf


                    End If
                Else
                    ' In equation mode the downhill Coulomb or Rankine value is used directly,
                    ' multiplied by the driving factor when a code applies.
                    If FoundCode = True Then
                        MyKAD = KaC
                        MyKAD = MyKAD * F_DriveEarth

                        tempSKaD = "* KaDH=  FS_Drive x [" & Kaeq & "] = " & Math.Round(F_DriveEarth, 3) & " x " & Math.Round(KaC, 3) & " = " & Math.Round(MyKAD, 3) & vbCrLf

                    Else
                        MyKAD = KaC

                        tempSKaD = "* KaDH=  [" & Kaeq & "] = " & Math.Round(KaC, 3) & " = " & Math.Round(MyKAD, 3) & vbCrLf
                    End If
                End If
            End If


        Catch ex As Exception

        End Try

        ' The final coefficients are rounded to 3 decimals here. Friction and cohesion outputs are
        ' not rounded at this step.
        MyKAB = Math.Round(MyKAB, 3)
        MyKAD = Math.Round(MyKAD, 3)
        MyKAU = Math.Round(MyKAU, 3)

        ' The passive outputs are rounded the same way, after both passes.
        MyKPB = Math.Round(MyKPB, 3)
        MyKPD = Math.Round(MyKPD, 3)
        MyKPU = Math.Round(MyKPU, 3)

    End Sub


End Module
End Namespace
