Option Strict Off

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Sets standard AASHTO LRFD 8th ed (2018) load and resistance factors
    ''' </summary>
    ''' <param name="S1"></param>
    Public Sub Set_AASHTO_LRFD8(ByRef S1 As General_SoilCode, Optional OverWriteName As String = "", Optional UseExtendedDef As Boolean = False)
        Dim C As Integer
        Dim Pf As PileResistanceFactors

        ' ResetCases gets the highest case index written below. Indices 0 to 4 are filled on every
        ' call and index 5 only in the extended branch at the end, so this choice and that branch
        ' must change together.
        If UseExtendedDef = True Then
            S1.ResetCases(5)
        Else
            S1.ResetCases(4)
        End If
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = SoilCodeGeneralMode.USA_AASHTO_LRFD_8th_ed_2017  'AASHTO LRFD 8th ed, 2018
        S1.Name = "AASHTO LRFD 8 (2018)"
        ' An empty OverWriteName keeps the default name set above; any other text replaces it.
        If OverWriteName <> "" Then
            S1.Name = OverWriteName
        End If
        S1.RedimPileResistanceCases(2, 2)

        ' Pf is local and serves only to write the service pile defaults into S1.PileR.
        Pf = New PileResistanceFactors(PileCodeEC7.AASHTO_LRFD_8th_edition_USA)
        Pf.SetDefaultServiceUSA(S1.PileR)
        ' The AASHTO pile set goes into PileR_AASHTO, apart from PileR filled on the line above.
        Call SetUpAASHTO_PileResistanceFactors_9TH(S1.PileR_AASHTO)
        ' HasAASHTOdefs is raised only after PileR_AASHTO has been filled.
        S1.HasAASHTOdefs = True

        'SERVICE I
        C = 0
        S1.S(C).Name = "Service I"
        S1.S(C).Description = _
        "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"
        S1.S(C).F_C = 1.0
        S1.S(C).F_Fr = 1.0
        S1.S(C).F_Su = 1.0
        S1.S(C).F_EQ = 0.0
        S1.S(C).F_LP = 1.0
        S1.S(C).F_LV = 1.0
        S1.S(C).F_ANCH_P = 1.0
        S1.S(C).F_ANCH_T = 1.0
        S1.S(C).F_Wall = 1.0
        S1.S(C).F_gDSTAB = 1.0
        S1.S(C).F_gSTAB = 1.0
        S1.S(C).F_RES = 1.0
        S1.S(C).F_WaterDR = 1.0
        S1.S(C).F_WaterRES = 1.0
        S1.S(C).F_HYDgDST = 1.0
        S1.S(C).F_HYDgSTAB = 1.0
        S1.S(C).F_DriveEarth = 1.0
        S1.S(C).UseGlobalMultiplierInParatie = False  'user defined is maybe OK at service but no scientific basis
        S1.S(C).F_LPfavor = 1.0
        S1.S(C).F_LVfavor = 1.0
        S1.S(C).UseWallFS = False
        S1.S(C).AllowFSgeoUSER = True 'allow user to add FS values when case is used
        ' IsService is True only in this case; every later case sets it False.
        S1.S(C).IsService = True
        'NAILS - SERVICE
        S1.S(C).F_Qskin = 1.0  'no factor for skin part
        ' Tested nails take the smaller factor in every case: 1.8 against 2.0 here, and 1.39
        ' against 1.54 in the strength and extreme cases.
        S1.S(C).F_QskinNails = 2.0
        S1.S(C).F_QskinNailsTests = 1.8
        S1.S(C).F_CnailM = 1.0
        S1.S(C).F_FrNailM = 1.0
        S1.S(C).F_SuNailM = 1.0
        'PILES
        S1.S(C).F_PL = 1.0 '( Alternate to RcombPile)
        S1.S(C).F_EksB = 1.0   'FS-1
        ' RcombPiles is 0 and RcombHelical is 2 in every case, so the pile and helical anchor
        ' combinations do not vary between service, strength and extreme.
        S1.S(C).RcombPiles = 0  'SERVICE USES FS - NOT USED BUT SELECTED for clarity
        'ANCHORS
        S1.S(C).RcombHelical = 2  'SERVICE USES FS
        'SLOPE STAB
        S1.S(C).F_Slope = 1.0  'DO NOT USE
        'GEO - ULTIMATE 2 stability RESISTANCE
        S1.S(C).F_Bearing = 1.0
        ' Sliding stays 1.0 in every case. Bearing goes from 1.0 here to 1.818 in the other cases,
        ' and MSE bearing goes to 1.5384615384615383, the unrounded form of the 1.538 computed for
        ' the permanent slope minimum.
        S1.S(C).F_Sliding = 1.0
        'MSE walls FOR soil and weak rock
        S1.S(C).F_BearingMSE = 1.0
        'CASE SELECT
        S1.S(C).UseOnlyInSlope = False
        S1.S(C).UseInSlope = True 'SERVICE CASE INCLUDED BY DEFAULT
        'FS REQUIREMENTS

        S1.S(C).UseFS_STR_Nails = True 'STATIC (NO EQ)
        ' The nail structural FS of 2.0 is switched on only in Service I. The other cases turn it
        ' off and keep 1.0.
        S1.S(C).FS_STR_NAILS = 2.0  'STATIC
        S1.S(C).UseCustomFS_DriveActive = False
        S1.S(C).FS_DriveActive = 1.0
        S1.S(C).UseCustomFS_DriveAtRest = False
        S1.S(C).FS_DriveAtRest = 1.0
        S1.S(C).LinkCaseToSpecificSlopeCase = False
        S1.S(C).SlopeLinkCase = 0
        S1.S(C).HasFSslopeRequirements = True

        S1.S(C).FS_SlopeMinRequired_0General = 1.0  'DO NOT USE (NO SPECIFIC FS SPECIFIED)
        S1.S(C).FS_SlopeMinRequired_1Excavate = 1.2 'TEMPORARY SLOPES / EXCAVATION (DO NOT USE) - REPLACED BY REDUCED PARAMETERS
        ' Worked numbers: 1/(1 - 0.25) = 1.3333..., stored as 1.333. The permanent minimum on the
        ' next line is 1/(1 - 0.35) = 1.53846..., stored as 1.538.
        S1.S(C).FS_SlopeMinRequired_2Temporary = Math.Round(1.0 / (1 - 0.25), 3)  'TEMPORARY SLOPES / EXCAVATION
        S1.S(C).FS_SlopeMinRequired_3Permanent = Math.Round(1.0 / (1 - 0.35), 3)  'PERMANENT Normal without water
        S1.S(C).FS_SlopeMinRequired_5ExtremeWater = 1.1  'PERMANENT water - never impose other FS requirements or Seismic requirements on this case
        S1.S(C).FS_SlopeMinRequired_4ExtremeEQK = 1.1 'IS CALCULATED OUTSIDE CODE
        S1.S(C).DivideRatEnd = False
        S1.S(C).FS_STR_SoilNailFacing = 1.35  'STATIC
        S1.S(C).UseFS_STR_SoinNailFacing = True
        S1.S(C).FS_STR_SoilNailFacingPermanent = 1.5  'STATIC
        S1.S(C).UseSoilReinf_FS = True
        ' The same layered reinforcement values are written in every case: strip 0.75 static and
        ' 1.0 seismic, grid 0.65 and 0.85, geosynthetics 0.9 and 1.2.
        If S1.S(C).UseSoilReinf_FS = True Then
            'below is for layered systems
            S1.S(C).FS_SteelStrip_Static = 0.75
            S1.S(C).FS_SteelStrip_Eq = 1.0
            S1.S(C).FS_SteelGrid_Static = 0.65
            S1.S(C).FS_SteelGrid_Eq = 0.85
            S1.S(C).FS_Geosynthetics_Static = 0.9
            S1.S(C).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(C).FS_SteelStrip_Static = 1.0
            S1.S(C).FS_SteelStrip_Eq = 1.0
            S1.S(C).FS_SteelGrid_Static = 1.0
            S1.S(C).FS_SteelGrid_Eq = 1.0
            S1.S(C).FS_Geosynthetics_Static = 1.0
            S1.S(C).FS_Geosynthetics_Eq = 1.0
        End If
        S1.S(C).UseCustomGravityWallFactors = False
        S1.S(C).F_gWall_Bearing = 1.0  'No information available
        S1.S(C).F_gWall_Sliding = 1.0  'No information available
        S1.S(C).F_gBackFill_Bearing = 1.0  'No information available
        S1.S(C).F_gBackFill_Sliding = 1.0  'No information available
        'STRENGTH I
        'Basic load combination relating to normal vehicular use of the bridge without wind
        C = 1
        S1.S(C).Name = "Strength Ia"
        S1.S(C).Description = _
        "Basic load combination relating to normal use without wind (with min factors for permanent favorable loads). Combination is not applicable to slope stability analysis."
        S1.S(C).F_C = 1.0
        S1.S(C).F_Fr = 1.0
        S1.S(C).F_Su = 1.0
        S1.S(C).F_EQ = 0.0
        S1.S(C).F_LP = 1.0
        ' F_LV of 1.75 is the only load amplification in Strength Ia, since F_LP stays at 1.0
        ' here.
        S1.S(C).F_LV = 1.75
        ' F_ANCH_P is 1.11 in every non-service case and 1.0 only in Service I.
        S1.S(C).F_ANCH_P = 1.11  'STATIC - permanent case only
        S1.S(C).F_ANCH_T = 1.0
        S1.S(C).F_Wall = 1.0
        S1.S(C).F_gDSTAB = 1.0
        S1.S(C).F_gSTAB = 1.0
        S1.S(C).F_RES = 1.33
        S1.S(C).F_WaterDR = 1.0
        S1.S(C).F_WaterRES = 1.0
        S1.S(C).F_HYDgDST = 1.0
        S1.S(C).F_HYDgSTAB = 1.0
        S1.S(C).F_DriveEarth = 1.35
        S1.S(C).UseGlobalMultiplierInParatie = False 'user defined is maybe OK at service but no scientific basis
        S1.S(C).F_LPfavor = 0.90  'min
        S1.S(C).F_LVfavor = 0.0
        S1.S(C).UseWallFS = False
        S1.S(C).AllowFSgeoUSER = True 'allow user to add FS values when case is used
        S1.S(C).IsService = False
        'NAILS - STRENGTH I STEEL
        S1.S(C).F_Qskin = 1.0
        S1.S(C).F_QskinNails = 1.54
        S1.S(C).F_QskinNailsTests = 1.39
        S1.S(C).F_CnailM = 1.0
        S1.S(C).F_FrNailM = 1.0
        S1.S(C).F_SuNailM = 1.0
        'PILES
        S1.S(C).F_PL = 1.0  '( Alternate to RcombPile)
        S1.S(C).F_EksB = 1.0
        S1.S(C).RcombPiles = 0
        'ANCHORS
        S1.S(C).RcombHelical = 2  'SERVICE CASE
        'SLOPE STAB
        S1.S(C).F_Slope = 1.0  'DO NOT USE
        'GEO - ULTIMATE 2 stability RESISTANCE
        S1.S(C).F_Bearing = 1.818 'STRENGTH
        S1.S(C).F_Sliding = 1.0
        'MSE walls FOR soil and weak rock
        S1.S(C).F_BearingMSE = 1.5384615384615383
        'CASE SELECT
        S1.S(C).UseOnlyInSlope = False
        S1.S(C).UseInSlope = False
        'FS REQUIREMENTS
        S1.S(C).UseFS_STR_Nails = False
        S1.S(C).FS_STR_NAILS = 1.0
        S1.S(C).UseCustomFS_DriveActive = True
        S1.S(C).FS_DriveActive = 1.5  'STRENGTH
        S1.S(C).UseCustomFS_DriveAtRest = True
        S1.S(C).FS_DriveAtRest = 1.35  'STRENGTH
        S1.S(C).LinkCaseToSpecificSlopeCase = False
        S1.S(C).SlopeLinkCase = 0
        S1.S(C).HasFSslopeRequirements = False

        S1.S(C).FS_SlopeMinRequired_0General = 1.0  'DO NOT USE (NO SPECIFIC FS SPECIFIED)
        ' In the strength and extreme cases every slope requirement slot except the general one
        ' holds -1.0, paired with HasFSslopeRequirements False just above.
        S1.S(C).FS_SlopeMinRequired_1Excavate = -1.0      'TEMPORARY SLOPES / EXCAVATION (DO NOT USE) - REPLACED BY REDUCED PARAMETERS
        S1.S(C).FS_SlopeMinRequired_2Temporary = -1.0   'TEMPORARY SLOPES / EXCAVATION
        S1.S(C).FS_SlopeMinRequired_3Permanent = -1.0 'PERMANENT (+ water or no water depending wheter water pressure factor is FS_HYDgDST or g_w
        S1.S(C).FS_SlopeMinRequired_5ExtremeWater = -1.0 'PERMANENT water - never impose other FS requirements or Seismic requirements on this case
        S1.S(C).FS_SlopeMinRequired_4ExtremeEQK = -1.0   'IS CALCULATED OUTSIDE CODE
        S1.S(C).DivideRatEnd = False
        S1.S(C).FS_STR_SoilNailFacing = 1.35  'STATIC  (NOT USED)
        S1.S(C).UseFS_STR_SoinNailFacing = True
        S1.S(C).FS_STR_SoilNailFacingPermanent = 1.5  'STATIC (NOT USED)
        S1.S(C).UseSoilReinf_FS = True
        If S1.S(C).UseSoilReinf_FS = True Then
            'below is for layered systems
            S1.S(C).FS_SteelStrip_Static = 0.75
            S1.S(C).FS_SteelStrip_Eq = 1.0
            S1.S(C).FS_SteelGrid_Static = 0.65
            S1.S(C).FS_SteelGrid_Eq = 0.85
            S1.S(C).FS_Geosynthetics_Static = 0.9
            S1.S(C).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(C).FS_SteelStrip_Static = 1.0
            S1.S(C).FS_SteelStrip_Eq = 1.0
            S1.S(C).FS_SteelGrid_Static = 1.0
            S1.S(C).FS_SteelGrid_Eq = 1.0
            S1.S(C).FS_Geosynthetics_Static = 1.0
            S1.S(C).FS_Geosynthetics_Eq = 1.0
        End If

        S1.S(C).UseCustomGravityWallFactors = True
        S1.S(C).F_gWall_Bearing = 1.25
        S1.S(C).F_gWall_Sliding = 0.9
        S1.S(C).F_gBackFill_Bearing = 1.35
        S1.S(C).F_gBackFill_Sliding = 1.0

        If UseExtendedDef = True Then
            S1.S(C).UseExtendedAASHTOdefinitions = True
            ' This call comes after every assignment for the case, so any factor it writes
            ' replaces the value set above. Its second argument does not follow C: indices 1 and 2
            ' both pass 1, index 3 passes 2, index 4 passes 6 and index 5 passes 7.
            Call SetAASHTOcaseFactors(S1.S(C), AASHTO_2010_StrengthI, False)
        End If

        'STRENGTH I2 - ALTERNATIVE FAVORABLE PERMANENT LOAD
        C = 2
        S1.S(C).Name = "Strength Ib"
        S1.S(C).Description = _
        "Basic load combination relating to normal use without wind (with max factors for permanent favorable loads). Combination is not applicable to slope stability analysis."
        S1.S(C).F_C = 1.0
        S1.S(C).F_Fr = 1.0
        S1.S(C).F_Su = 1.0
        S1.S(C).F_EQ = 0.0
        S1.S(C).F_LP = 1.35
        S1.S(C).F_LV = 1.75
        S1.S(C).F_ANCH_P = 1.11  'STATIC - permanent case only
        S1.S(C).F_ANCH_T = 1.0 'STATIC - permanent case only
        S1.S(C).F_Wall = 1.0
        S1.S(C).F_gDSTAB = 1.0
        S1.S(C).F_gSTAB = 1.0
        S1.S(C).F_RES = 1.33
        S1.S(C).F_WaterDR = 1.0
        S1.S(C).F_WaterRES = 1.0
        S1.S(C).F_HYDgDST = 1.0
        S1.S(C).F_HYDgSTAB = 1.0
        S1.S(C).F_DriveEarth = 1.35
        S1.S(C).UseGlobalMultiplierInParatie = False 'user defined is maybe OK at service but no scientific basis
        S1.S(C).F_LPfavor = 1.0       'max
        S1.S(C).F_LVfavor = 0.0
        S1.S(C).UseWallFS = False
        S1.S(C).AllowFSgeoUSER = True 'allow user to add FS values when case is used
        S1.S(C).IsService = False
        'NAILS - STRENGTH I STEEL
        S1.S(C).F_Qskin = 1.0
        S1.S(C).F_QskinNails = 1.54
        S1.S(C).F_QskinNailsTests = 1.39
        S1.S(C).F_CnailM = 1.0
        S1.S(C).F_FrNailM = 1.0
        S1.S(C).F_SuNailM = 1.0
        'PILES
        S1.S(C).F_PL = 1.0    '( Alternate to RcombPile)
        S1.S(C).F_EksB = 1.0
        S1.S(C).RcombPiles = 0
        'ANCHORS
        S1.S(C).RcombHelical = 2  'SERVICE CASE
        'SLOPE STAB
        S1.S(C).F_Slope = 1.0  'DO NOT USE
        'GEO - ULTIMATE 2 stability RESISTANCE
        S1.S(C).F_Bearing = 1.818 'STRENGTH
        S1.S(C).F_Sliding = 1.0
        'MSE walls FOR soil and weak rock
        S1.S(C).F_BearingMSE = 1.5384615384615383
        'CASE SELECT
        S1.S(C).UseOnlyInSlope = False
        S1.S(C).UseInSlope = False
        'FS REQUIREMENTS
        S1.S(C).UseFS_STR_Nails = False
        S1.S(C).FS_STR_NAILS = 1.0
        S1.S(C).UseCustomFS_DriveActive = True
        S1.S(C).FS_DriveActive = 1.5  'STRENGTH
        S1.S(C).UseCustomFS_DriveAtRest = True
        S1.S(C).FS_DriveAtRest = 1.35  'STRENGTH
        S1.S(C).LinkCaseToSpecificSlopeCase = False
        S1.S(C).SlopeLinkCase = 0
        S1.S(C).HasFSslopeRequirements = False

        S1.S(C).FS_SlopeMinRequired_0General = 1.0  'DO NOT USE (NO SPECIFIC FS SPECIFIED)
        S1.S(C).FS_SlopeMinRequired_1Excavate = -1.0       'TEMPORARY SLOPES / EXCAVATION (DO NOT USE) - REPLACED BY REDUCED PARAMETERS
        S1.S(C).FS_SlopeMinRequired_2Temporary = -1.0   'TEMPORARY SLOPES / EXCAVATION
        S1.S(C).FS_SlopeMinRequired_3Permanent = -1.0 'PERMANENT (+ water or no water depending wheter water pressure factor is FS_HYDgDST or g_w
        S1.S(C).FS_SlopeMinRequired_5ExtremeWater = -1.0 'PERMANENT water - never impose other FS requirements or Seismic requirements on this case
        S1.S(C).FS_SlopeMinRequired_4ExtremeEQK = -1.0   'IS CALCULATED OUTSIDE CODE
        S1.S(C).DivideRatEnd = False
        S1.S(C).FS_STR_SoilNailFacing = 1.35  'STATIC  (NOT USED)
        S1.S(C).UseFS_STR_SoinNailFacing = True
        S1.S(C).FS_STR_SoilNailFacingPermanent = 1.5  'STATIC (NOT USED)
        S1.S(C).UseSoilReinf_FS = True
        If S1.S(C).UseSoilReinf_FS = True Then
            'below is for layered systems
            S1.S(C).FS_SteelStrip_Static = 0.75
            S1.S(C).FS_SteelStrip_Eq = 1.0
            S1.S(C).FS_SteelGrid_Static = 0.65
            S1.S(C).FS_SteelGrid_Eq = 0.85
            S1.S(C).FS_Geosynthetics_Static = 0.9
            S1.S(C).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(C).FS_SteelStrip_Static = 1.0
            S1.S(C).FS_SteelStrip_Eq = 1.0
            S1.S(C).FS_SteelGrid_Static = 1.0
            S1.S(C).FS_SteelGrid_Eq = 1.0
            S1.S(C).FS_Geosynthetics_Static = 1.0
            S1.S(C).FS_Geosynthetics_Eq = 1.0
        End If

        S1.S(C).UseCustomGravityWallFactors = True
        S1.S(C).F_gWall_Bearing = 1.25
        S1.S(C).F_gWall_Sliding = 0.9
        S1.S(C).F_gBackFill_Bearing = 1.35
        S1.S(C).F_gBackFill_Sliding = 1.0

        If UseExtendedDef = True Then
            S1.S(C).UseExtendedAASHTOdefinitions = True
            Call SetAASHTOcaseFactors(S1.S(C), AASHTO_2010_StrengthI, False)
        End If

        'STRENGTH II
        'load combination relating to the use of bridge by Owner-specified special design vehicles (if applicable) and/or evaluation of the bridge under Legal Loads.
        C = 3
        ' Strength II matches Strength Ib except for F_LV, which is 1.35 instead of 1.75.
        S1.S(C).Name = "Strength II"
        S1.S(C).Description = _
        "Load combination relating to the use of bridge by Owner-specified special design vehicles"
        S1.S(C).F_C = 1.0
        S1.S(C).F_Fr = 1.0
        S1.S(C).F_Su = 1.0
        S1.S(C).F_EQ = 0.0
        S1.S(C).F_LP = 1.35
        S1.S(C).F_LV = 1.35
        S1.S(C).F_ANCH_P = 1.11  'STATIC - permanent case only
        S1.S(C).F_ANCH_T = 1.0 'STATIC - permanent case only
        S1.S(C).F_Wall = 1.0
        S1.S(C).F_gDSTAB = 1.0
        S1.S(C).F_gSTAB = 1.0
        S1.S(C).F_RES = 1.33
        S1.S(C).F_WaterDR = 1.0
        S1.S(C).F_WaterRES = 1.0
        S1.S(C).F_HYDgDST = 1.0
        S1.S(C).F_HYDgSTAB = 1.0
        S1.S(C).F_DriveEarth = 1.35
        S1.S(C).UseGlobalMultiplierInParatie = False 'user defined is maybe OK at service but no scientific basis
        S1.S(C).F_LPfavor = 1.0  'max
        S1.S(C).F_LVfavor = 0.0
        S1.S(C).UseWallFS = False
        S1.S(C).AllowFSgeoUSER = True 'allow user to add FS values when case is used
        S1.S(C).IsService = False
        'NAILS - STRENGTH II STEEL
        S1.S(C).F_Qskin = 1.0
        S1.S(C).F_QskinNails = 1.54
        S1.S(C).F_QskinNailsTests = 1.39
        S1.S(C).F_CnailM = 1.0
        S1.S(C).F_FrNailM = 1.0
        S1.S(C).F_SuNailM = 1.0
        'PILES
        S1.S(C).F_PL = 1.0   '( Alternate to RcombPile)
        S1.S(C).F_EksB = 1.0
        'SOIL NAILED WALLS II STRENGTH
        S1.S(C).FS_STR_SoilNailFacing = 1.35
        'ANCHORS
        S1.S(C).RcombPiles = 0
        S1.S(C).RcombHelical = 2  'SERVICE CASE
        'SLOPE STAB
        S1.S(C).F_Slope = 1.0  'DO NOT USE
        'GEO - ULTIMATE 2 stability RESISTANCE
        S1.S(C).F_Bearing = 1.818 'STRENGTH
        S1.S(C).F_Sliding = 1.0
        'MSE walls FOR soil and weak rock
        S1.S(C).F_BearingMSE = 1.5384615384615383
        'CASE SELECT
        S1.S(C).UseOnlyInSlope = False
        S1.S(C).UseInSlope = False
        'FS REQUIREMENTS
        S1.S(C).UseFS_STR_Nails = False
        S1.S(C).FS_STR_NAILS = 1.0
        S1.S(C).UseCustomFS_DriveActive = True
        S1.S(C).FS_DriveActive = 1.5  'STRENGTH
        S1.S(C).UseCustomFS_DriveAtRest = True
        S1.S(C).FS_DriveAtRest = 1.35 'STRENGTH
        S1.S(C).LinkCaseToSpecificSlopeCase = False
        S1.S(C).SlopeLinkCase = 0
        S1.S(C).HasFSslopeRequirements = False

        S1.S(C).FS_SlopeMinRequired_0General = 1.0  'DO NOT USE (NO SPECIFIC FS SPECIFIED)
        S1.S(C).FS_SlopeMinRequired_1Excavate = -1.0     'TEMPORARY SLOPES / EXCAVATION (DO NOT USE) - REPLACED BY REDUCED PARAMETERS
        S1.S(C).FS_SlopeMinRequired_2Temporary = -1.0   'TEMPORARY SLOPES / EXCAVATION
        S1.S(C).FS_SlopeMinRequired_3Permanent = -1.0 'PERMANENT (+ water or no water depending wheter water pressure factor is FS_HYDgDST or g_w
        S1.S(C).FS_SlopeMinRequired_5ExtremeWater = -1.0 'PERMANENT water - never impose other FS requirements or Seismic requirements on this case
        S1.S(C).FS_SlopeMinRequired_4ExtremeEQK = -1.0   'IS CALCULATED OUTSIDE CODE
        S1.S(C).DivideRatEnd = False
        S1.S(C).FS_STR_SoilNailFacing = 1.35  'STATIC
        S1.S(C).UseFS_STR_SoinNailFacing = True
        S1.S(C).FS_STR_SoilNailFacingPermanent = 1.5  'STATIC
        S1.S(C).UseSoilReinf_FS = True
        If S1.S(C).UseSoilReinf_FS = True Then
            'below is for layered systems
            S1.S(C).FS_SteelStrip_Static = 0.75
            S1.S(C).FS_SteelStrip_Eq = 1.0
            S1.S(C).FS_SteelGrid_Static = 0.65
            S1.S(C).FS_SteelGrid_Eq = 0.85
            S1.S(C).FS_Geosynthetics_Static = 0.9
            S1.S(C).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(C).FS_SteelStrip_Static = 1.0
            S1.S(C).FS_SteelStrip_Eq = 1.0
            S1.S(C).FS_SteelGrid_Static = 1.0
            S1.S(C).FS_SteelGrid_Eq = 1.0
            S1.S(C).FS_Geosynthetics_Static = 1.0
            S1.S(C).FS_Geosynthetics_Eq = 1.0
        End If

        S1.S(C).UseCustomGravityWallFactors = True
        S1.S(C).F_gWall_Bearing = 1.25
        S1.S(C).F_gWall_Sliding = 0.9
        S1.S(C).F_gBackFill_Bearing = 1.35
        S1.S(C).F_gBackFill_Sliding = 1.0

        If UseExtendedDef = True Then
            S1.S(C).UseExtendedAASHTOdefinitions = True
            Call SetAASHTOcaseFactors(S1.S(C), AASHTO_2010_StrengthII, False)
        End If

        'EXTREME I  Load combination including earthquake
        '(EQ=1.00 where g_eq determined on project basis.)
        C = 4
        S1.S(C).Name = "Extreme I"
        S1.S(C).Description = _
        "EQK: Load combination including earthquake, load factor gammaEQ might have to be determined for each project."
        S1.S(C).F_C = 1.0
        S1.S(C).F_Fr = 1.0
        S1.S(C).F_Su = 1.0
        S1.S(C).F_EQ = 1.0
        S1.S(C).F_LP = 1.0
        S1.S(C).F_LV = 0.5
        S1.S(C).F_ANCH_P = 1.11 'STATIC - permanent case only
        S1.S(C).F_ANCH_T = 1.0 'STATIC - permanent case only
        S1.S(C).F_Wall = 1.0
        S1.S(C).F_gDSTAB = 1.0
        S1.S(C).F_gSTAB = 1.0
        S1.S(C).F_RES = 1.0
        S1.S(C).F_WaterDR = 1.0
        S1.S(C).F_WaterRES = 1.0
        S1.S(C).F_HYDgDST = 1.0
        S1.S(C).F_HYDgSTAB = 1.0
        S1.S(C).F_DriveEarth = 1.0
        S1.S(C).UseGlobalMultiplierInParatie = False 'user defined is maybe OK at service but no scientific basis
        S1.S(C).F_LPfavor = 1.0  'max
        S1.S(C).F_LVfavor = 0.0
        S1.S(C).UseWallFS = False
        S1.S(C).AllowFSgeoUSER = True 'allow user to add FS values when case is used
        S1.S(C).IsService = False
        'NAILS - STRENGTH I STEEL
        S1.S(C).F_Qskin = 1.0
        S1.S(C).F_QskinNails = 1.54
        S1.S(C).F_QskinNailsTests = 1.39
        S1.S(C).F_CnailM = 1.0
        S1.S(C).F_FrNailM = 1.0
        S1.S(C).F_SuNailM = 1.0
        'PILES
        S1.S(C).F_PL = 1.0 '( Alternate to RcombPile)
        S1.S(C).F_EksB = 1.0
        S1.S(C).RcombPiles = 0
        'ANCHORS
        S1.S(C).RcombHelical = 2  'SERVICE CASE
        'SLOPE STAB
        S1.S(C).F_Slope = 1.0  'DO NOT USE
        'GEO - ULTIMATE 2 stability RESISTANCE
        S1.S(C).F_Bearing = 1.818 'STRENGTH
        S1.S(C).F_Sliding = 1.0
        'MSE walls FOR soil and weak rock
        S1.S(C).F_BearingMSE = 1.5384615384615383
        'CASE SELECT
        S1.S(C).UseOnlyInSlope = False
        S1.S(C).UseInSlope = False
        'FS REQUIREMENTS
        S1.S(C).UseFS_STR_Nails = False
        S1.S(C).FS_STR_NAILS = 1.0
        S1.S(C).UseCustomFS_DriveActive = True
        S1.S(C).FS_DriveActive = 1.0  'STRENGTH
        S1.S(C).UseCustomFS_DriveAtRest = True
        S1.S(C).FS_DriveAtRest = 1.0 'STRENGTH
        S1.S(C).LinkCaseToSpecificSlopeCase = False
        S1.S(C).SlopeLinkCase = 0
        S1.S(C).HasFSslopeRequirements = False

        S1.S(C).FS_SlopeMinRequired_0General = 1.0  'DO NOT USE (NO SPECIFIC FS SPECIFIED)
        S1.S(C).FS_SlopeMinRequired_1Excavate = -1.0      'TEMPORARY SLOPES / EXCAVATION (DO NOT USE) - REPLACED BY REDUCED PARAMETERS
        S1.S(C).FS_SlopeMinRequired_2Temporary = -1.0   'TEMPORARY SLOPES / EXCAVATION
        S1.S(C).FS_SlopeMinRequired_3Permanent = -1.0 'PERMANENT (+ water or no water depending wheter water pressure factor is FS_HYDgDST or g_w
        S1.S(C).FS_SlopeMinRequired_5ExtremeWater = -1.0 'PERMANENT water - never impose other FS requirements or Seismic requirements on this case
        S1.S(C).FS_SlopeMinRequired_4ExtremeEQK = -1.0   'IS CALCULATED OUTSIDE CODE
        S1.S(C).DivideRatEnd = False
        S1.S(C).FS_STR_SoilNailFacing = 1.35  'STATIC
        S1.S(C).UseFS_STR_SoinNailFacing = True
        S1.S(C).FS_STR_SoilNailFacingPermanent = 1.5  'STATIC
        S1.S(C).UseSoilReinf_FS = True
        If S1.S(C).UseSoilReinf_FS = True Then
            'below is for layered systems
            S1.S(C).FS_SteelStrip_Static = 0.75
            S1.S(C).FS_SteelStrip_Eq = 1.0
            S1.S(C).FS_SteelGrid_Static = 0.65
            S1.S(C).FS_SteelGrid_Eq = 0.85
            S1.S(C).FS_Geosynthetics_Static = 0.9
            S1.S(C).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(C).FS_SteelStrip_Static = 1.0
            S1.S(C).FS_SteelStrip_Eq = 1.0
            S1.S(C).FS_SteelGrid_Static = 1.0
            S1.S(C).FS_SteelGrid_Eq = 1.0
            S1.S(C).FS_Geosynthetics_Static = 1.0
            S1.S(C).FS_Geosynthetics_Eq = 1.0
        End If

        S1.S(C).UseCustomGravityWallFactors = True
        S1.S(C).F_gWall_Bearing = 1.25
        S1.S(C).F_gWall_Sliding = 0.9
        S1.S(C).F_gBackFill_Bearing = 1.35
        S1.S(C).F_gBackFill_Sliding = 1.0

        If UseExtendedDef = True Then
            S1.S(C).UseExtendedAASHTOdefinitions = True
            Call SetAASHTOcaseFactors(S1.S(C), AASHTO_2010_ExtremeEventI, False)
        End If

        'EXTREME II  Load combination (other than seismic) including ice load, vehicle and vessel collision
        'and selected hydraulic events; these loading conditions are classified as low probability events
        If UseExtendedDef = True Then
            ' Index 5 is written only inside this branch, which matches the larger ResetCases
            ' argument chosen at the top.
            C = 5
            S1.S(C).Name = "Extreme II"
            S1.S(C).Description = "Extreme load other than seismic"
            S1.S(C).F_C = 1.0
            S1.S(C).F_Fr = 1.0
            S1.S(C).F_Su = 1.0
            S1.S(C).F_EQ = 1.0
            S1.S(C).F_LP = 1.0  'LIMIT EQUILLIBRIUM AND MAX LOAD COMBINATION
            S1.S(C).F_LV = 0.5
            S1.S(C).F_ANCH_P = 1.11 'STATIC - permanent case only
            S1.S(C).F_ANCH_T = 1.0 'STATIC - permanent case only
            S1.S(C).F_Wall = 1.0
            S1.S(C).F_gDSTAB = 1.0
            S1.S(C).F_gSTAB = 1.0
            S1.S(C).F_RES = 1.0
            S1.S(C).F_WaterDR = 1.0
            S1.S(C).F_WaterRES = 1.0
            S1.S(C).F_HYDgDST = 1.0
            S1.S(C).F_HYDgSTAB = 1.0
            S1.S(C).F_DriveEarth = 1.0 'DO NOT USE
            S1.S(C).UseGlobalMultiplierInParatie = False 'user defined is maybe OK at service but no scientific basis
            S1.S(C).F_LPfavor = 1.0 'DISABLE AND USE AS DEFAULT FAVORABLE
            S1.S(C).F_LVfavor = 0.0
            S1.S(C).UseWallFS = False
            S1.S(C).AllowFSgeoUSER = True 'allow user to add FS values when case is used
            S1.S(C).IsService = False
            'NAILS - STRENGTH I STEEL
            S1.S(C).F_Qskin = 1.0
            S1.S(C).F_QskinNails = 1.54
            S1.S(C).F_QskinNailsTests = 1.39
            S1.S(C).F_CnailM = 1.0
            S1.S(C).F_FrNailM = 1.0
            S1.S(C).F_SuNailM = 1.0
            'PILES
            S1.S(C).F_PL = 1.0 '( Alternate to RcombPile)
            S1.S(C).F_EksB = 1.0
            'RcomPiles Case
            S1.S(C).RcombPiles = 0
            S1.S(C).RcombHelical = 2  'SERVICE CASE
            'SLOPE STAB
            S1.S(C).F_Slope = 1.0  'DO NOT USE
            'GEO - ULTIMATE 2 stability RESISTANCE
            S1.S(C).F_Bearing = 1.818 'STRENGTH
            S1.S(C).F_Sliding = 1.0
            'MSE walls FOR soil and weak rock
            S1.S(C).F_BearingMSE = 1.5384615384615383
            'CASE SELECT
            S1.S(C).UseOnlyInSlope = False
            S1.S(C).UseInSlope = False
            'FS REQUIREMENTS
            S1.S(C).UseFS_STR_Nails = False
            S1.S(C).FS_STR_NAILS = 1.0
            S1.S(C).UseCustomFS_DriveActive = True
            S1.S(C).FS_DriveActive = 1.0  'STRENGTH
            S1.S(C).UseCustomFS_DriveAtRest = True
            S1.S(C).FS_DriveAtRest = 1.0  'STRENGTH
            S1.S(C).LinkCaseToSpecificSlopeCase = False
            S1.S(C).SlopeLinkCase = 0
            S1.S(C).HasFSslopeRequirements = False

            S1.S(C).FS_SlopeMinRequired_0General = 1.0  'DO NOT USE (NO SPECIFIC FS SPECIFIED)
            S1.S(C).FS_SlopeMinRequired_1Excavate = -1.0      'TEMPORARY SLOPES / EXCAVATION (DO NOT USE) - REPLACED BY REDUCED PARAMETERS
            S1.S(C).FS_SlopeMinRequired_2Temporary = -1.0   'TEMPORARY SLOPES / EXCAVATION
            S1.S(C).FS_SlopeMinRequired_3Permanent = -1.0 'PERMANENT (+ water or no water depending wheter water pressure factor is FS_HYDgDST or g_w
            S1.S(C).FS_SlopeMinRequired_5ExtremeWater = -1.0 'PERMANENT water - never impose other FS requirements or Seismic requirements on this case
            S1.S(C).FS_SlopeMinRequired_4ExtremeEQK = -1.0   'IS CALCULATED OUTSIDE CODE
            S1.S(C).DivideRatEnd = False
            S1.S(C).FS_STR_SoilNailFacing = 1.35  'STATIC
            S1.S(C).UseFS_STR_SoinNailFacing = True
            S1.S(C).FS_STR_SoilNailFacingPermanent = 1.5  'STATIC
            S1.S(C).UseSoilReinf_FS = True
            If S1.S(C).UseSoilReinf_FS = True Then
                'below is for layered systems
                S1.S(C).FS_SteelStrip_Static = 0.75
                S1.S(C).FS_SteelStrip_Eq = 1.0
                S1.S(C).FS_SteelGrid_Static = 0.65
                S1.S(C).FS_SteelGrid_Eq = 0.85
                S1.S(C).FS_Geosynthetics_Static = 0.9
                S1.S(C).FS_Geosynthetics_Eq = 1.2
            Else
                S1.S(C).FS_SteelStrip_Static = 1.0
                S1.S(C).FS_SteelStrip_Eq = 1.0
                S1.S(C).FS_SteelGrid_Static = 1.0
                S1.S(C).FS_SteelGrid_Eq = 1.0
                S1.S(C).FS_Geosynthetics_Static = 1.0
                S1.S(C).FS_Geosynthetics_Eq = 1.0
            End If

            S1.S(C).UseCustomGravityWallFactors = True
            S1.S(C).F_gWall_Bearing = 1.25
            S1.S(C).F_gWall_Sliding = 0.9
            S1.S(C).F_gBackFill_Bearing = 1.35
            S1.S(C).F_gBackFill_Sliding = 1.0

            If UseExtendedDef = True Then
                S1.S(C).UseExtendedAASHTOdefinitions = True
                Call SetAASHTOcaseFactors(S1.S(C), AASHTO_2010_ExtremeEventII, False)
            End If
        End If

    End Sub


End Module
End Namespace
