' Fills a General_SoilCode with six load cases of inland flood-wall factors: one service case and
' five factored cases. The sub first resets the case data and sets the code mode and name. It then
' sizes and fills the pile resistance tables, covering both the USA service defaults and the
' AASHTO set. After that it writes S(0) through S(5) in order, with each block assigning largely
' the same list of fields. Only the I2 block also calls SetAASHTOcaseFactors, passing the module
' constant below, and then overrides three wind-related values. The target is passed ByRef and
' comes back filled; nothing is returned.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Case identifier handed to SetAASHTOcaseFactors for the I2 block (index 2); changing it
    ''' changes which factor set that call applies to S(2).
    ''' </summary>
    Public Const USACE_EM_1110_2_2014_I2 As Integer = 74


    ''' <summary>
    ''' S1 must already be a live object, since the first step calls ResetCases on it. OverWriteName
    ''' replaces the default display name only when it is not empty.
    ''' </summary>
    Public Sub Set_USACE_EM_1110_2_2014_InlandFloodWall(ByRef S1 As General_SoilCode, Optional OverWriteName As String = "", Optional UseExtendedDef As Boolean = False)

        Dim i As Integer
        Dim P6 As PileResistanceFactors

        ' Must run before any S(i) assignment, because every block below writes into the reset
        ' case array. The blocks index S(0) to S(5), so after this call the array has to hold at
        ' least six entries or the later writes fail.
        S1.ResetCases(5) 'RESET the class data ClearData
        S1.HasGeneralCodeMode = True
        ' The mode is only meaningful together with HasGeneralCodeMode, which is set to True just
        ' above.
        S1.GeneralCodeMode = 4
        S1.Name = "USACE EM 1110-2-2104 (E-2)"
        ' An empty OverWriteName, which is the default, keeps the standard name assigned on the
        ' previous line.
        If OverWriteName <> "" Then
            S1.Name = OverWriteName
        End If
        ' Sizes the pile resistance case tables before PileR is filled on the next lines.
        S1.RedimPileResistanceCases(2, 2)
        ' P6 is a local helper whose only job here is to write the USA service defaults into
        ' S1.PileR; the resulting factors live in S1, not in P6.
        P6 = New PileResistanceFactors(0)
        P6.SetDefaultServiceUSA(S1.PileR)


        ' Fills the separate AASHTO pile resistance table. The flag on the next line marks S1 as
        ' carrying these definitions.
        SetUpAASHTO_PileResistanceFactors_9TH(S1.PileR_AASHTO)
        S1.HasAASHTOdefs = True

        'Below the description is according to EM 1110-2-2104 H-2
        'SLS
        '---------------
        i = 0
        ' Index 0 is the service case: every load factor is 1 and IsService is True. It is the
        ' only case with UseInSlope True and HasFSslopeRequirements True.
        S1.S(i).Name = "SLS"
        S1.S(i).Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"

        S1.S(i).F_C = 1
        S1.S(i).F_Fr = 1
        S1.S(i).F_Su = 1
        ' A zero earthquake factor leaves out the dynamic action. Only cases 3 (1.5) and 4 (1)
        ' give it a non-zero value.
        S1.S(i).F_EQ = 0 'Dynamic
        S1.S(i).F_LP = 1
        S1.S(i).F_LV = 1
        S1.S(i).F_ANCH_P = 1
        S1.S(i).F_ANCH_T = 1
        S1.S(i).F_Wall = 1 'OUTONG ANAL
        S1.S(i).F_gDSTAB = 1
        S1.S(i).F_gSTAB = 1
        ' Passive resistance factor; it is 1 here and in cases 1, 3 and 4, and 2 in cases 2 and 5.
        S1.S(i).F_RES = 1 'Passive
        S1.S(i).F_WaterDR = 1 'ANCHOR water
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1
        S1.S(i).F_HYDgSTAB = 1
        S1.S(i).F_DriveEarth = 1
        S1.S(i).UseGlobalMultiplierInParatie = False
        S1.S(i).F_LPfavor = 1
        S1.S(i).F_LVfavor = 1
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = True
        S1.S(i).F_Qskin = 1
        ' Nail skin-friction factors are larger in this service case (2 and 1.8) than in the
        ' factored cases (1.54/1.39, or 1.2/1.1 for I3B).
        S1.S(i).F_QskinNails = 2
        S1.S(i).F_QskinNailsTests = 1.8
        S1.S(i).F_CnailM = 1
        S1.S(i).F_FrNailM = 1
        S1.S(i).F_SuNailM = 1
        S1.S(i).F_PL = 1
        S1.S(i).F_EksB = 1
        ' RcombPiles is 0 in every case. RcombHelical is 2 everywhere except I3B, which uses 1.
        S1.S(i).RcombPiles = 0
        S1.S(i).RcombHelical = 2

        S1.S(i).F_Slope = 1
        S1.S(i).F_Bearing = 1
        S1.S(i).F_Sliding = 1
        S1.S(i).F_BearingMSE = 1
        S1.S(i).UseOnlyInSlope = False

        ' Case 0 is the only block that enables slope use and the nail structural factor
        ' (FS_STR_NAILS = 2). The factored cases set both off and leave FS_STR_NAILS at 1.
        S1.S(i).UseInSlope = True
        S1.S(i).UseFS_STR_Nails = True
        S1.S(i).FS_STR_NAILS = 2
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1

        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0
        ' Only this case carries slope minimums. Cases 1 to 5 keep the general value at 1 and
        ' write -1 into every category-specific slot.
        S1.S(i).HasFSslopeRequirements = True
        S1.S(i).FS_SlopeMinRequired_0General = 1
        S1.S(i).FS_SlopeMinRequired_1Excavate = 1.2
        ' The value is rounded to three decimals, so 4/3 = 1.3333… is stored as 1.333.
        S1.S(i).FS_SlopeMinRequired_2Temporary = Math.Round(4 / 3, 3)
        ' Same rounding applies here: 1/0.65 = 1.53846… is stored as 1.538. F_BearingMSE in cases
        ' 2 and 5 uses the same ratio unrounded.
        S1.S(i).FS_SlopeMinRequired_3Permanent = Math.Round(1 / 0.65, 3)
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = 1.1
        S1.S(i).DivideRatEnd = False


        ' FS_STR_SoilNailFacing is 1.35 here, but the use flag that follows decides whether it
        ' applies. That flag is True only in this case.
        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5

        ' The flag is assigned just before the test, so the first branch runs; setting it to False
        ' would instead select the all-1 branch. Every case from 0 to 5 repeats this pattern with
        ' identical numbers.
        S1.S(i).UseSoilReinf_FS = True  '<--dec '25
        If S1.S(i).UseSoilReinf_FS Then
            ' 3 / 4 is floating-point division in Visual Basic, so the stored value is 0.75, not
            ' 0.
            S1.S(i).FS_SteelStrip_Static = 3 / 4
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 0.65
            S1.S(i).FS_SteelGrid_Eq = 0.85
            S1.S(i).FS_Geosynthetics_Static = 0.9
            S1.S(i).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(i).FS_SteelStrip_Static = 1
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 1
            S1.S(i).FS_SteelGrid_Eq = 1
            S1.S(i).FS_Geosynthetics_Static = 1
            S1.S(i).FS_Geosynthetics_Eq = 1
        End If

        ' Gravity-wall factors are written here but not flagged as custom. Cases 0 and 1 leave the
        ' custom flag False, while cases 2 to 5 set it True.
        S1.S(i).UseCustomGravityWallFactors = False
        S1.S(i).F_gWall_Bearing = 1
        S1.S(i).F_gWall_Sliding = 1
        S1.S(i).F_gBackFill_Bearing = 1
        S1.S(i).F_gBackFill_Sliding = 1

        'I1-III
        '----------------------------
        i = 1
        ' First factored case: live loads and driving earth are 1.6 and favourable vertical live
        ' load is 0. The anchor P factor of 1.11 used here repeats in all later cases.
        S1.S(i).Name = "I1 (Infrequent pool)"
        S1.S(i).Description = "Normal operating plus surcharge"

        S1.S(i).F_C = 1
        S1.S(i).F_Fr = 1
        S1.S(i).F_Su = 1
        S1.S(i).F_EQ = 0 'Dynamic
        S1.S(i).F_LP = 1.6
        S1.S(i).F_LV = 1.6
        S1.S(i).F_ANCH_P = 1.11
        S1.S(i).F_ANCH_T = 1
        S1.S(i).F_Wall = 1 'OUTONG ANAL
        S1.S(i).F_gDSTAB = 1
        S1.S(i).F_gSTAB = 1
        S1.S(i).F_RES = 1 'Passive
        S1.S(i).F_WaterDR = 1.6 'ANCHOR water
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1
        S1.S(i).F_HYDgSTAB = 1
        S1.S(i).F_DriveEarth = 1.6
        S1.S(i).UseGlobalMultiplierInParatie = False
        S1.S(i).F_LPfavor = 1
        ' A favourable vertical live load factor of 0 drops that load where it would help. Cases 1
        ' to 5 all use 0, against 1 in the service case.
        S1.S(i).F_LVfavor = 0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = 1
        S1.S(i).F_QskinNails = 1.54
        S1.S(i).F_QskinNailsTests = 1.39
        S1.S(i).F_CnailM = 1
        S1.S(i).F_FrNailM = 1
        S1.S(i).F_SuNailM = 1
        S1.S(i).F_PL = 1
        S1.S(i).F_EksB = 1
        S1.S(i).RcombPiles = 0
        S1.S(i).RcombHelical = 2
        S1.S(i).F_Slope = 1
        S1.S(i).F_Bearing = 1
        S1.S(i).F_Sliding = 1
        S1.S(i).F_BearingMSE = 1
        S1.S(i).UseOnlyInSlope = False
        S1.S(i).UseInSlope = False
        S1.S(i).UseFS_STR_Nails = False
        S1.S(i).FS_STR_NAILS = 1
        S1.S(i).UseCustomFS_DriveActive = False
        ' The drive factors below are set, but UseCustomFS_DriveActive and UseCustomFS_DriveAtRest
        ' stay False here and in every other case.
        S1.S(i).FS_DriveActive = 1.5
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1.35

        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0
        S1.S(i).HasFSslopeRequirements = False
        S1.S(i).FS_SlopeMinRequired_0General = 1
        ' -1 is written for all five category minimums in each of cases 1 to 5, while the general
        ' minimum stays at 1.
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(i).DivideRatEnd = False

        S1.S(i).FS_STR_SoilNailFacing = 1
        S1.S(i).UseFS_STR_SoinNailFacing = False
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(i).UseSoilReinf_FS = True  '<--dec '25
        If S1.S(i).UseSoilReinf_FS Then
            S1.S(i).FS_SteelStrip_Static = 3 / 4
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 0.65
            S1.S(i).FS_SteelGrid_Eq = 0.85
            S1.S(i).FS_Geosynthetics_Static = 0.9
            S1.S(i).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(i).FS_SteelStrip_Static = 1
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 1
            S1.S(i).FS_SteelGrid_Eq = 1
            S1.S(i).FS_Geosynthetics_Static = 1
            S1.S(i).FS_Geosynthetics_Eq = 1
        End If

        S1.S(i).UseCustomGravityWallFactors = False
        ' Custom gravity-wall factors are stored even though UseCustomGravityWallFactors is False
        ' in this block.
        S1.S(i).F_gWall_Bearing = 1.25
        S1.S(i).F_gWall_Sliding = 0.9
        S1.S(i).F_gBackFill_Bearing = 1.35
        S1.S(i).F_gBackFill_Sliding = 1

        'I2-II
        '----------------
        i = 2
        ' The maximum-hydraulic-head case sets vertical live load to 0, doubles passive resistance
        ' (F_RES = 2) and uses 1.3 for the driving water. It is the only case that pulls in the
        ' extended AASHTO factors.
        S1.S(i).Name = "I2 (Max. hyd head)"
        S1.S(i).Description = "Max hydraulic head"

        S1.S(i).F_C = 1
        S1.S(i).F_Fr = 1
        S1.S(i).F_Su = 1
        S1.S(i).F_EQ = 0 'Dynamic
        S1.S(i).F_LP = 1.2
        S1.S(i).F_LV = 0
        S1.S(i).F_ANCH_P = 1.11
        S1.S(i).F_ANCH_T = 1
        S1.S(i).F_Wall = 1 'OUTONG ANAL
        S1.S(i).F_gDSTAB = 1
        S1.S(i).F_gSTAB = 1
        S1.S(i).F_RES = 2 'Passive
        S1.S(i).F_WaterDR = 1.3 'ANCHOR water
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1
        S1.S(i).F_HYDgSTAB = 1
        S1.S(i).F_DriveEarth = 1.5
        S1.S(i).UseGlobalMultiplierInParatie = False
        S1.S(i).F_LPfavor = 1
        S1.S(i).F_LVfavor = 0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = 1
        S1.S(i).F_QskinNails = 1.54
        S1.S(i).F_QskinNailsTests = 1.39
        S1.S(i).F_CnailM = 1
        S1.S(i).F_FrNailM = 1
        S1.S(i).F_SuNailM = 1
        S1.S(i).F_PL = 1
        S1.S(i).F_EksB = 1

        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).RcombPiles = 0
        S1.S(i).RcombHelical = 2
        S1.S(i).F_Slope = 1
        S1.S(i).F_Bearing = 1
        S1.S(i).F_Sliding = 1
        ' 1/0.65 is stored unrounded, about 1.5385; case 5 uses the same expression.
        S1.S(i).F_BearingMSE = 1 / 0.65
        S1.S(i).UseOnlyInSlope = False
        S1.S(i).UseInSlope = False
        S1.S(i).UseFS_STR_Nails = False
        S1.S(i).FS_STR_NAILS = 1
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1.5
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1.35

        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0
        S1.S(i).HasFSslopeRequirements = False
        S1.S(i).FS_SlopeMinRequired_0General = 1
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(i).DivideRatEnd = False

        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).UseFS_STR_SoinNailFacing = False
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(i).UseSoilReinf_FS = True  '<--dec '25
        If S1.S(i).UseSoilReinf_FS Then
            S1.S(i).FS_SteelStrip_Static = 3 / 4
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 0.65
            S1.S(i).FS_SteelGrid_Eq = 0.85
            S1.S(i).FS_Geosynthetics_Static = 0.9
            S1.S(i).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(i).FS_SteelStrip_Static = 1
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 1
            S1.S(i).FS_SteelGrid_Eq = 1
            S1.S(i).FS_Geosynthetics_Static = 1
            S1.S(i).FS_Geosynthetics_Eq = 1
        End If

        ' From this case on, the custom gravity-wall factors are switched on: 1.2 and 0.9 here,
        ' 1.5 for I3A, 1 for I3B and 1.6 for I4.
        S1.S(i).UseCustomGravityWallFactors = True
        S1.S(i).F_gWall_Bearing = 1.2
        S1.S(i).F_gWall_Sliding = 0.9
        S1.S(i).F_gBackFill_Bearing = 1.35
        S1.S(i).F_gBackFill_Sliding = 1
        ' Set before the call on the next line so that S(2) is marked as using the extended
        ' definitions that the call fills in. Case 5 sets this flag explicitly to False.
        S1.S(i).UseExtendedAASHTOdefinitions = True
        ' Applies the factor set selected by the constant 74 to S(2). Anything the call writes to
        ' FS_WL, FS_WS or FS_WA is replaced by the three assignments that follow, because they run
        ' after it.
        SetAASHTOcaseFactors(S1.S(i), USACE_EM_1110_2_2014_I2, False)
        ' These two pairs are zeroed after the AASHTO call, so their final value is 0 whatever the
        ' call assigned.
        S1.S(i).FS_WL.SetValues(0.0, 0.0)
        S1.S(i).FS_WS.SetValues(0.0, 0.0)
        ' FS_WA ends at 1.0 for both values; moving these lines above the call would let the
        ' call's values win instead.
        S1.S(i).FS_WA.SetValues(1.0, 1.0)

        'aug 2022

        'I3A-I
        '----------------
        i = 3
        ' Seismic case with the lower earthquake level. The earthquake, live, driving-water and
        ' driving-earth factors are all 1.5, and favourable vertical live load is 0.
        S1.S(i).Name = "I3A (Coinc. pool+OBE)"
        S1.S(i).Description = "Normal operating plus surcharge"

        S1.S(i).F_C = 1
        S1.S(i).F_Fr = 1
        S1.S(i).F_Su = 1
        S1.S(i).F_EQ = 1.5
        S1.S(i).F_LP = 1.5
        S1.S(i).F_LV = 0
        S1.S(i).F_ANCH_P = 1.11
        S1.S(i).F_ANCH_T = 1
        S1.S(i).F_Wall = 1
        S1.S(i).F_gDSTAB = 1
        S1.S(i).F_gSTAB = 1
        S1.S(i).F_RES = 1
        S1.S(i).F_WaterDR = 1.5
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1
        S1.S(i).F_HYDgSTAB = 1
        S1.S(i).F_DriveEarth = 1.5
        S1.S(i).UseGlobalMultiplierInParatie = False
        S1.S(i).F_LPfavor = 1
        S1.S(i).F_LVfavor = 0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = 1
        S1.S(i).F_QskinNails = 1.54
        S1.S(i).F_QskinNailsTests = 1.39
        S1.S(i).F_CnailM = 1
        S1.S(i).F_FrNailM = 1
        S1.S(i).F_SuNailM = 1
        S1.S(i).F_PL = 1
        S1.S(i).F_EksB = 1
        S1.S(i).RcombPiles = 0
        S1.S(i).RcombHelical = 2
        S1.S(i).F_Slope = 1
        S1.S(i).F_Bearing = 1
        S1.S(i).F_Sliding = 1
        S1.S(i).F_BearingMSE = 1
        S1.S(i).UseOnlyInSlope = False
        S1.S(i).UseInSlope = False
        S1.S(i).UseFS_STR_Nails = False
        S1.S(i).FS_STR_NAILS = 1
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1.5
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1.35

        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0
        S1.S(i).HasFSslopeRequirements = False
        S1.S(i).FS_SlopeMinRequired_0General = 1
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(i).DivideRatEnd = False

        S1.S(i).FS_STR_SoilNailFacing = 1
        S1.S(i).UseFS_STR_SoinNailFacing = False
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(i).UseSoilReinf_FS = True  '<--dec '25
        If S1.S(i).UseSoilReinf_FS Then
            S1.S(i).FS_SteelStrip_Static = 3 / 4
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 0.65
            S1.S(i).FS_SteelGrid_Eq = 0.85
            S1.S(i).FS_Geosynthetics_Static = 0.9
            S1.S(i).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(i).FS_SteelStrip_Static = 1
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 1
            S1.S(i).FS_SteelGrid_Eq = 1
            S1.S(i).FS_Geosynthetics_Static = 1
            S1.S(i).FS_Geosynthetics_Eq = 1
        End If

        ' The custom gravity-wall factors are 1.5 for bearing and 1 for sliding, for both the wall
        ' and the backfill.
        S1.S(i).UseCustomGravityWallFactors = True
        S1.S(i).F_gWall_Bearing = 1.5
        S1.S(i).F_gWall_Sliding = 1
        S1.S(i).F_gBackFill_Bearing = 1.5
        S1.S(i).F_gBackFill_Sliding = 1
        'I3B-I
        'CASE 3B
        '--------------------
        i = 4
        ' Seismic case with the higher earthquake level. Almost every factor is 1, and the nail
        ' skin factors drop to 1.2 and 1.1.
        S1.S(i).Name = "I3B (Coinc. pool+MDE)"
        S1.S(i).Description = "Normal operating plus surcharge"

        S1.S(i).F_C = 1
        S1.S(i).F_Fr = 1
        S1.S(i).F_Su = 1
        ' F_EQ is 1 here against 1.5 in case 3. These two are the only cases with a non-zero
        ' earthquake factor.
        S1.S(i).F_EQ = 1
        S1.S(i).F_LP = 1
        S1.S(i).F_LV = 0
        S1.S(i).F_ANCH_P = 1.11
        S1.S(i).F_ANCH_T = 1
        S1.S(i).F_Wall = 1
        S1.S(i).F_gDSTAB = 1
        S1.S(i).F_gSTAB = 1
        S1.S(i).F_RES = 1
        S1.S(i).F_WaterDR = 1
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1
        S1.S(i).F_HYDgSTAB = 1
        S1.S(i).F_DriveEarth = 1
        S1.S(i).UseGlobalMultiplierInParatie = False
        S1.S(i).F_LPfavor = 1
        S1.S(i).F_LVfavor = 0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = 1
        S1.S(i).F_QskinNails = 1.2
        S1.S(i).F_QskinNailsTests = 1.1
        S1.S(i).F_CnailM = 1
        S1.S(i).F_FrNailM = 1
        S1.S(i).F_SuNailM = 1
        S1.S(i).F_PL = 1
        S1.S(i).F_EksB = 1
        S1.S(i).RcombPiles = 0
        ' RcombHelical of 1 appears only in this case; every other block uses 2.
        S1.S(i).RcombHelical = 1
        S1.S(i).F_Slope = 1
        S1.S(i).F_Bearing = 1
        S1.S(i).F_Sliding = 1
        S1.S(i).F_BearingMSE = 1
        S1.S(i).UseOnlyInSlope = False
        S1.S(i).UseInSlope = False
        S1.S(i).UseFS_STR_Nails = False
        S1.S(i).FS_STR_NAILS = 1
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1

        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0
        S1.S(i).HasFSslopeRequirements = False
        S1.S(i).FS_SlopeMinRequired_0General = 1
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(i).DivideRatEnd = False

        S1.S(i).FS_STR_SoilNailFacing = 1
        S1.S(i).UseFS_STR_SoinNailFacing = False
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(i).UseSoilReinf_FS = True  '<--dec '25
        If S1.S(i).UseSoilReinf_FS Then
            S1.S(i).FS_SteelStrip_Static = 3 / 4
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 0.65
            S1.S(i).FS_SteelGrid_Eq = 0.85
            S1.S(i).FS_Geosynthetics_Static = 0.9
            S1.S(i).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(i).FS_SteelStrip_Static = 1
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 1
            S1.S(i).FS_SteelGrid_Eq = 1
            S1.S(i).FS_Geosynthetics_Static = 1
            S1.S(i).FS_Geosynthetics_Eq = 1
        End If

        ' With custom gravity-wall factors on and all four set to 1, this case leaves the
        ' gravity-wall terms unscaled.
        S1.S(i).UseCustomGravityWallFactors = True
        S1.S(i).F_gWall_Bearing = 1
        S1.S(i).F_gWall_Sliding = 1
        S1.S(i).F_gBackFill_Bearing = 1
        S1.S(i).F_gBackFill_Sliding = 1
        'CASE 4
        '------------------------
        i = 5
        ' Construction case: live loads and driving earth are 1.6 and passive resistance is 2. The
        ' favourable horizontal live load factor is 0.9, the only value below 1 across the six
        ' cases.
        S1.S(i).Name = "I4 (Construction)"
        S1.S(i).Description = "Normal operating plus max. design eq"

        S1.S(i).F_C = 1
        S1.S(i).F_Fr = 1
        S1.S(i).F_Su = 1
        S1.S(i).F_EQ = 0
        S1.S(i).F_LP = 1.6
        S1.S(i).F_LV = 1.6
        S1.S(i).F_ANCH_P = 1.11
        S1.S(i).F_ANCH_T = 1
        S1.S(i).F_Wall = 1
        S1.S(i).F_gDSTAB = 1
        S1.S(i).F_gSTAB = 1
        S1.S(i).F_RES = 2
        S1.S(i).F_WaterDR = 1
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1
        S1.S(i).F_HYDgSTAB = 1
        S1.S(i).F_DriveEarth = 1.6
        S1.S(i).UseGlobalMultiplierInParatie = False
        ' 0.9 reduces a favourable horizontal live load; all other cases keep F_LPfavor at 1.
        S1.S(i).F_LPfavor = 0.9
        S1.S(i).F_LVfavor = 0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = 1
        S1.S(i).F_QskinNails = 1.54
        S1.S(i).F_QskinNailsTests = 1.39
        S1.S(i).F_CnailM = 1
        S1.S(i).F_FrNailM = 1
        S1.S(i).F_SuNailM = 1
        S1.S(i).F_PL = 1
        S1.S(i).F_EksB = 1
        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).RcombPiles = 0
        S1.S(i).RcombHelical = 2
        S1.S(i).F_Slope = 1
        ' Bearing factor 1.818 is used only here; every other case sets F_Bearing to 1.
        S1.S(i).F_Bearing = 1.818
        S1.S(i).F_Sliding = 1
        ' Unrounded 1/0.65, about 1.5385, matching case 2.
        S1.S(i).F_BearingMSE = 1 / 0.65
        S1.S(i).UseOnlyInSlope = False
        S1.S(i).UseInSlope = False
        S1.S(i).UseFS_STR_Nails = False
        S1.S(i).FS_STR_NAILS = 1
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1.5
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1.35

        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0
        S1.S(i).HasFSslopeRequirements = False
        S1.S(i).FS_SlopeMinRequired_0General = 1
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(i).DivideRatEnd = False

        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).UseFS_STR_SoinNailFacing = False
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(i).UseSoilReinf_FS = True  '<--dec '25
        If S1.S(i).UseSoilReinf_FS Then
            S1.S(i).FS_SteelStrip_Static = 3 / 4
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 0.65
            S1.S(i).FS_SteelGrid_Eq = 0.85
            S1.S(i).FS_Geosynthetics_Static = 0.9
            S1.S(i).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(i).FS_SteelStrip_Static = 1
            S1.S(i).FS_SteelStrip_Eq = 1
            S1.S(i).FS_SteelGrid_Static = 1
            S1.S(i).FS_SteelGrid_Eq = 1
            S1.S(i).FS_Geosynthetics_Static = 1
            S1.S(i).FS_Geosynthetics_Eq = 1
        End If

        ' Custom gravity-wall bearing factors of 1.6 match the 1.6 live-load and driving-earth
        ' factors of this case.
        S1.S(i).UseCustomGravityWallFactors = True
        S1.S(i).F_gWall_Bearing = 1.6
        S1.S(i).F_gWall_Sliding = 1
        S1.S(i).F_gBackFill_Bearing = 1.6
        S1.S(i).F_gBackFill_Sliding = 1
        ' Explicitly False, so S(5) does not pick up the extended AASHTO definitions. Among these
        ' six cases, only S(2) sets the flag True.
        S1.S(i).UseExtendedAASHTOdefinitions = False
    End Sub

End Module
End Namespace
