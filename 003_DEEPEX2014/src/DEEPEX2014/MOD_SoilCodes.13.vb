' Fills one General_SoilCode with a six-case Canadian factor set: a service case at index 0 and
' five ultimate cases at indices 1 to 5. Code-level fields are set first: the mode, the name and
' two pile resistance tables. Each case then gets its load and resistance multipliers, nail,
' slope, MSE and gravity wall settings, and ends with a call to SetCanadianCaseFactors with its
' own case constant. A final loop marks every case for extended AASHTO definitions. ResetCases
' must run first because every later line writes into S1.S, and anything the helper calls set
' overrides the explicit values written before them.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Case identifiers passed to SetCanadianCaseFactors, one per ultimate case; CANADIAN_CASE_1
    ''' and CANADIAN_CASE_2 are also used below.
    ''' </summary>
    Public Const CANADIAN_CASE_3 As Integer = 16
    Public Const CANADIAN_CASE_4 As Integer = 17
    Public Const CANADIAN_CASE_5 As Integer = 18

    ''' <summary>
    ''' Rewrites S1 in place through ByRef, so any cases and factors it held before are replaced.
    ''' The indices used below run from 0 to 5, so ResetCases(5) must leave at least six entries in
    ''' S1.S.
    ''' </summary>
    Public Sub Set_Canadian_2018_WithoutCranes(ByRef S1 As General_SoilCode, Optional ByVal OverWriteName As String = "")
        S1.ResetCases(5)

        S1.HasGeneralCodeMode = True
        ' CANADIAN_CASE_4 (17) serves as the code mode and also as the identifier for the fourth
        ' ultimate case, so changing the constant changes both.
        S1.GeneralCodeMode = CANADIAN_CASE_4
        S1.Name = "Canadian NR24-28-2018"

        S1.HasAASHTOdefs = True
        ' Runs after the default name is assigned, so a caller-supplied name replaces it.
        If OverWriteName <> "" Then S1.Name = OverWriteName

        ' Sizes the pile resistance storage before PileR and PileR_AASHTO are filled on the next
        ' lines.
        S1.RedimPileResistanceCases(2, 2)

        Dim PRF As New PileResistanceFactors(0)
        '-----------Set default old USA facters for Pile Resistance-----
        PRF.SetDefaultServiceUSA(S1.PileR)
        ' PileR_AASHTO gets the NBCC 2005 pile resistance factors, while PileR keeps the USA
        ' service defaults, so the two tables hold different sets.
        SetUpCanadian_NBCC_PileResistanceFactors_2005(S1.PileR_AASHTO)

        S1.HasAASHTOdefs = True

        Dim ic As Integer

        'Service case
        ic = 0
        S1.S(ic).Name = "Service"
        S1.S(ic).Description = "Service case"

        ' Only the service case calls SetAASHTOcaseFactors. It runs before the explicit
        ' assignments below, so any field it sets that is also written here ends up with the value
        ' written here.
        SetAASHTOcaseFactors(S1.S(ic), 8, False)
        ' Every load and strength multiplier in the service case is 1.0, so service checks use
        ' unfactored values.
        S1.S(ic).F_C = 1.0#
        S1.S(ic).F_Fr = 1.0#
        S1.S(ic).F_Su = 1.0#
        S1.S(ic).F_EQ = 1.0#
        S1.S(ic).F_LP = 1.0#
        S1.S(ic).F_LV = 1.0#
        S1.S(ic).F_ANCH_P = 1.0#
        S1.S(ic).F_ANCH_T = 1.0#
        S1.S(ic).F_Wall = 1.0#
        S1.S(ic).F_gDSTAB = 1.0#
        S1.S(ic).F_gSTAB = 1.0#
        S1.S(ic).F_RES = 1.0#
        S1.S(ic).F_WaterDR = 1.0#
        S1.S(ic).F_WaterRES = 1.0#
        S1.S(ic).F_HYDgDST = 1.0#
        S1.S(ic).F_HYDgSTAB = 1.0#
        S1.S(ic).F_DriveEarth = 1.0#
        S1.S(ic).UseGlobalMultiplierInParatie = False
        S1.S(ic).F_LPfavor = 1.0#
        S1.S(ic).F_LVfavor = 1.0#
        S1.S(ic).UseWallFS = False
        S1.S(ic).AllowFSgeoUSER = True
        ' IsService is True only for index 0; all five ultimate cases set it False.
        S1.S(ic).IsService = True

        S1.S(ic).F_Qskin = 1.0#
        ' Nail skin capacity is still divided down in service, by 2.0 without tests and 1.8 with
        ' tests. The ultimate cases use 1.54 and 1.39 instead.
        S1.S(ic).F_QskinNails = 2.0#
        S1.S(ic).F_QskinNailsTests = 1.8

        S1.S(ic).F_CnailM = 1.0#
        S1.S(ic).F_FrNailM = 1.0#
        S1.S(ic).F_SuNailM = 1.0#
        S1.S(ic).F_PL = 1.0#
        S1.S(ic).F_EksB = 1.0#

        S1.S(ic).RcombPiles = 0
        S1.S(ic).RcombHelical = 2

        S1.S(ic).F_Slope = 1.0#
        S1.S(ic).F_Bearing = 1.0#
        S1.S(ic).F_Sliding = 1.0#
        ' Copies F_Bearing, so it must stay after the F_Bearing assignment; otherwise it would
        ' pick up the previous value. Here it gives 1.0, and in the ultimate cases it gives 1.818.
        S1.S(ic).F_BearingMSE = S1.S(ic).F_Bearing

        S1.S(ic).UseOnlyInSlope = False
        ' Only the service case is offered to slope analyses; every ultimate case below sets
        ' UseInSlope to False.
        S1.S(ic).UseInSlope = True

        S1.S(ic).UseFS_STR_Nails = True
        S1.S(ic).FS_STR_NAILS = 2.0#
        S1.S(ic).UseCustomFS_DriveActive = False
        S1.S(ic).FS_DriveActive = 1.0#
        S1.S(ic).UseCustomFS_DriveAtRest = False
        S1.S(ic).FS_DriveAtRest = 1.0#

        S1.S(ic).LinkCaseToSpecificSlopeCase = False
        S1.S(ic).SlopeLinkCase = 0

        ' The service case is the only one with slope safety requirements switched on.
        S1.S(ic).HasFSslopeRequirements = True
        S1.S(ic).FS_SlopeMinRequired_0General = 1.0#
        S1.S(ic).FS_SlopeMinRequired_1Excavate = 1.2#
        S1.S(ic).FS_SlopeMinRequired_2Temporary = Math.Round(1.0 / 0.75, 3)
        S1.S(ic).FS_SlopeMinRequired_3Permanent = Math.Round(1.0 / 0.65, 3)
        S1.S(ic).FS_SlopeMinRequired_5ExtremeWater = 1.1#
        S1.S(ic).FS_SlopeMinRequired_4ExtremeEQK = 1.1#

        S1.S(ic).DivideRatEnd = False

        S1.S(ic).FS_STR_SoilNailFacing = 1.35#
        S1.S(ic).UseFS_STR_SoinNailFacing = True
        S1.S(ic).FS_STR_SoilNailFacingPermanent = 1.5#
        ' Called with True in every case, after the soil nail facing fields are set; any field it
        ' writes overrides those values.
        Set_MSE_DefaultParameters(S1.S(ic), True)


        ' Custom gravity wall factors are off in service, so the 1.0 values below stay inactive.
        ' All five ultimate cases turn them on with 1.25, 0.9, 1.35 and 1.0.
        S1.S(ic).UseCustomGravityWallFactors = False
        S1.S(ic).F_gWall_Bearing = 1.0#
        S1.S(ic).F_gWall_Sliding = 1.0#
        S1.S(ic).F_gBackFill_Bearing = 1.0#
        S1.S(ic).F_gBackFill_Sliding = 1.0#

        '-------------CASE 1_1  - without cranes-----------------

        ic = 1
        S1.S(ic).Name = "Case 1"
        S1.S(ic).Description = "Without cranes"

        ' Unlike cases 2 to 5, this case never assigns F_EQ, F_LP or F_LV, so they keep whatever
        ' the case held before this block.
        S1.S(ic).F_C = 1.0#
        S1.S(ic).F_Fr = 1.0#
        S1.S(ic).F_Su = 1.0#
        S1.S(ic).F_ANCH_P = 1.0#
        S1.S(ic).F_ANCH_T = 1.0#
        S1.S(ic).F_Wall = 1.0#
        S1.S(ic).F_gDSTAB = 1.0#
        S1.S(ic).F_gSTAB = 1.0#
        ' Ultimate resistance and earth-driving multipliers: F_RES 1.33 is used in cases 1 to 3
        ' and drops to 1.0 in cases 4 and 5, while F_DriveEarth stays 1.35 throughout.
        S1.S(ic).F_RES = 1.33#
        S1.S(ic).F_WaterDR = 1.0#
        S1.S(ic).F_WaterRES = 1.0#
        S1.S(ic).F_HYDgDST = 1.0#
        S1.S(ic).F_HYDgSTAB = 1.0#
        S1.S(ic).F_DriveEarth = 1.35#
        S1.S(ic).UseGlobalMultiplierInParatie = False
        ' Favourable live loads are reduced: LP to 0.9 here but 1.0 in cases 2 to 5, and LV to 0
        ' in every ultimate case.
        S1.S(ic).F_LPfavor = 0.9
        S1.S(ic).F_LVfavor = 0.0#
        S1.S(ic).UseWallFS = False
        S1.S(ic).AllowFSgeoUSER = True
        S1.S(ic).IsService = False

        S1.S(ic).F_Qskin = 1.0#
        S1.S(ic).F_QskinNails = 1.54#
        S1.S(ic).F_QskinNailsTests = 1.39

        S1.S(ic).F_CnailM = 1.0#
        S1.S(ic).F_FrNailM = 1.0#
        S1.S(ic).F_SuNailM = 1.0#
        S1.S(ic).F_PL = 1.0#
        S1.S(ic).F_EksB = 1.0#

        ' RcombPiles 0 and RcombHelical 2 are identical in all six cases.
        S1.S(ic).RcombPiles = 0 'default setting when Canadian is chosen
        S1.S(ic).RcombHelical = 2

        S1.S(ic).F_Slope = 1.0#
        S1.S(ic).F_Bearing = 1.818#
        S1.S(ic).F_Sliding = 1.0#
        S1.S(ic).F_BearingMSE = S1.S(ic).F_Bearing

        S1.S(ic).UseOnlyInSlope = False
        S1.S(ic).UseInSlope = False
        S1.S(ic).UseFS_STR_Nails = False

        S1.S(ic).FS_STR_NAILS = 1.0#
        ' The custom drive factors are switched on in every ultimate case, with 1.5 active and
        ' 1.35 at rest; service keeps both flags off.
        S1.S(ic).UseCustomFS_DriveActive = True
        S1.S(ic).FS_DriveActive = 1.5#
        S1.S(ic).UseCustomFS_DriveAtRest = True
        S1.S(ic).FS_DriveAtRest = 1.35#

        S1.S(ic).LinkCaseToSpecificSlopeCase = False
        S1.S(ic).SlopeLinkCase = 0

        ' Slope requirements are switched off here, and the per-type minimums are parked at -1
        ' while only the general entry keeps 1.0. The same pattern is used in cases 2 to 5.
        S1.S(ic).HasFSslopeRequirements = False
        S1.S(ic).FS_SlopeMinRequired_0General = 1.0#
        S1.S(ic).FS_SlopeMinRequired_1Excavate = -1.0#
        S1.S(ic).FS_SlopeMinRequired_2Temporary = -1.0#
        S1.S(ic).FS_SlopeMinRequired_3Permanent = -1.0#
        S1.S(ic).FS_SlopeMinRequired_5ExtremeWater = -1.0#
        S1.S(ic).FS_SlopeMinRequired_4ExtremeEQK = -1.0#

        S1.S(ic).DivideRatEnd = False

        S1.S(ic).FS_STR_SoilNailFacing = 1.35#
        S1.S(ic).UseFS_STR_SoinNailFacing = True
        S1.S(ic).FS_STR_SoilNailFacingPermanent = 1.5#
        Set_MSE_DefaultParameters(S1.S(ic), True)

        S1.S(ic).UseCustomGravityWallFactors = True
        S1.S(ic).F_gWall_Bearing = 1.25#
        S1.S(ic).F_gWall_Sliding = 0.9#
        S1.S(ic).F_gBackFill_Bearing = 1.35#
        S1.S(ic).F_gBackFill_Sliding = 1.0#

        ' Runs last in the block, so any field SetCanadianCaseFactors assigns overrides the
        ' explicit values above.
        SetCanadianCaseFactors(S1.S(ic), CANADIAN_CASE_1)

        '-------------CASE 2 - without cranes-----------------

        ic = 2
        S1.S(ic).Name = "Case 2"
        S1.S(ic).Description = "Without cranes"

        ' Case 2 adds explicit load multipliers: no earthquake (F_EQ 0), LP 1.35, LV 1.75 and
        ' anchor preload F_ANCH_P 1.11.
        S1.S(ic).F_C = 1.0#
        S1.S(ic).F_Fr = 1.0#
        S1.S(ic).F_Su = 1.0#
        S1.S(ic).F_EQ = 0.0#
        S1.S(ic).F_LP = 1.35#

        S1.S(ic).F_LV = 1.75#
        S1.S(ic).F_ANCH_P = 1.11#
        S1.S(ic).F_ANCH_T = 1.0#
        S1.S(ic).F_Wall = 1.0#
        S1.S(ic).F_gDSTAB = 1.0#
        S1.S(ic).F_gSTAB = 1.0#
        S1.S(ic).F_RES = 1.33#
        S1.S(ic).F_WaterDR = 1.0#
        S1.S(ic).F_WaterRES = 1.0#
        S1.S(ic).F_HYDgDST = 1.0#
        S1.S(ic).F_HYDgSTAB = 1.0#
        S1.S(ic).F_DriveEarth = 1.35#
        S1.S(ic).UseGlobalMultiplierInParatie = False

        S1.S(ic).F_LPfavor = 1.0#
        S1.S(ic).F_LVfavor = 0.0#
        S1.S(ic).UseWallFS = False
        S1.S(ic).AllowFSgeoUSER = True
        S1.S(ic).IsService = False

        S1.S(ic).F_Qskin = 1.0#
        S1.S(ic).F_QskinNails = 1.54#
        S1.S(ic).F_QskinNailsTests = 1.39

        S1.S(ic).F_CnailM = 1.0#
        S1.S(ic).F_FrNailM = 1.0#
        S1.S(ic).F_SuNailM = 1.0#
        S1.S(ic).F_PL = 1.0#
        S1.S(ic).F_EksB = 1.0#

        S1.S(ic).RcombPiles = 0
        S1.S(ic).RcombHelical = 2

        S1.S(ic).F_Slope = 1.0#
        S1.S(ic).F_Bearing = 1.818#
        S1.S(ic).F_Sliding = 1.0#
        S1.S(ic).F_BearingMSE = S1.S(ic).F_Bearing

        S1.S(ic).UseOnlyInSlope = False
        S1.S(ic).UseInSlope = False
        S1.S(ic).UseFS_STR_Nails = False

        S1.S(ic).FS_STR_NAILS = 1.0#
        S1.S(ic).UseCustomFS_DriveActive = True
        S1.S(ic).FS_DriveActive = 1.5#
        S1.S(ic).UseCustomFS_DriveAtRest = True
        S1.S(ic).FS_DriveAtRest = 1.35#

        S1.S(ic).LinkCaseToSpecificSlopeCase = False
        S1.S(ic).SlopeLinkCase = 0

        S1.S(ic).HasFSslopeRequirements = False
        S1.S(ic).FS_SlopeMinRequired_0General = 1.0#
        S1.S(ic).FS_SlopeMinRequired_1Excavate = -1.0#
        S1.S(ic).FS_SlopeMinRequired_2Temporary = -1.0#
        S1.S(ic).FS_SlopeMinRequired_3Permanent = -1.0#
        S1.S(ic).FS_SlopeMinRequired_5ExtremeWater = -1.0#
        S1.S(ic).FS_SlopeMinRequired_4ExtremeEQK = -1.0#

        S1.S(ic).DivideRatEnd = False

        S1.S(ic).FS_STR_SoilNailFacing = 1.35#
        S1.S(ic).UseFS_STR_SoinNailFacing = True
        S1.S(ic).FS_STR_SoilNailFacingPermanent = 1.5#
        Set_MSE_DefaultParameters(S1.S(ic), True)

        S1.S(ic).UseCustomGravityWallFactors = True
        S1.S(ic).F_gWall_Bearing = 1.25#
        S1.S(ic).F_gWall_Sliding = 0.9#
        S1.S(ic).F_gBackFill_Bearing = 1.35#
        S1.S(ic).F_gBackFill_Sliding = 1.0#

        SetCanadianCaseFactors(S1.S(ic), CANADIAN_CASE_2)

        '-------------CASE 3 - without cranes-----------------

        ic = 3
        ' Case 3 matches case 2 except that F_LV is 1.35 instead of 1.75.
        S1.S(ic).Name = "Case 3"
        S1.S(ic).Description = "Without cranes"

        S1.S(ic).F_C = 1.0#
        S1.S(ic).F_Fr = 1.0#
        S1.S(ic).F_Su = 1.0#
        S1.S(ic).F_EQ = 0.0#
        S1.S(ic).F_LP = 1.35#

        S1.S(ic).F_LV = 1.35
        S1.S(ic).F_ANCH_P = 1.11#
        S1.S(ic).F_ANCH_T = 1.0#
        S1.S(ic).F_Wall = 1.0#
        S1.S(ic).F_gDSTAB = 1.0#
        S1.S(ic).F_gSTAB = 1.0#
        S1.S(ic).F_RES = 1.33#
        S1.S(ic).F_WaterDR = 1.0#
        S1.S(ic).F_WaterRES = 1.0#
        S1.S(ic).F_HYDgDST = 1.0#
        S1.S(ic).F_HYDgSTAB = 1.0#
        S1.S(ic).F_DriveEarth = 1.35#
        S1.S(ic).UseGlobalMultiplierInParatie = False

        S1.S(ic).F_LPfavor = 1.0#
        S1.S(ic).F_LVfavor = 0.0#
        S1.S(ic).UseWallFS = False
        S1.S(ic).AllowFSgeoUSER = True
        S1.S(ic).IsService = False

        S1.S(ic).F_Qskin = 1.0#
        S1.S(ic).F_QskinNails = 1.54#
        S1.S(ic).F_QskinNailsTests = 1.39

        S1.S(ic).F_CnailM = 1.0#
        S1.S(ic).F_FrNailM = 1.0#
        S1.S(ic).F_SuNailM = 1.0#
        S1.S(ic).F_PL = 1.0#
        S1.S(ic).F_EksB = 1.0#

        S1.S(ic).FS_STR_SoilNailFacing = 1.35#

        S1.S(ic).RcombPiles = 0
        S1.S(ic).RcombHelical = 2

        S1.S(ic).F_Slope = 1.0#
        S1.S(ic).F_Bearing = 1.818#
        S1.S(ic).F_Sliding = 1.0#
        S1.S(ic).F_BearingMSE = S1.S(ic).F_Bearing

        S1.S(ic).UseOnlyInSlope = False
        S1.S(ic).UseInSlope = False
        S1.S(ic).UseFS_STR_Nails = False

        S1.S(ic).FS_STR_NAILS = 1.0#
        S1.S(ic).UseCustomFS_DriveActive = True
        S1.S(ic).FS_DriveActive = 1.5#
        S1.S(ic).UseCustomFS_DriveAtRest = True
        S1.S(ic).FS_DriveAtRest = 1.35#

        S1.S(ic).LinkCaseToSpecificSlopeCase = False
        S1.S(ic).SlopeLinkCase = 0

        S1.S(ic).HasFSslopeRequirements = False
        S1.S(ic).FS_SlopeMinRequired_0General = 1.0#
        S1.S(ic).FS_SlopeMinRequired_1Excavate = -1.0#
        S1.S(ic).FS_SlopeMinRequired_2Temporary = -1.0#
        S1.S(ic).FS_SlopeMinRequired_3Permanent = -1.0#
        S1.S(ic).FS_SlopeMinRequired_5ExtremeWater = -1.0#
        S1.S(ic).FS_SlopeMinRequired_4ExtremeEQK = -1.0#

        S1.S(ic).DivideRatEnd = False

        S1.S(ic).FS_STR_SoilNailFacing = 1.35#
        S1.S(ic).UseFS_STR_SoinNailFacing = True
        S1.S(ic).FS_STR_SoilNailFacingPermanent = 1.5#
        Set_MSE_DefaultParameters(S1.S(ic), True)

        S1.S(ic).UseCustomGravityWallFactors = True
        S1.S(ic).F_gWall_Bearing = 1.25#
        S1.S(ic).F_gWall_Sliding = 0.9#
        S1.S(ic).F_gBackFill_Bearing = 1.35#
        S1.S(ic).F_gBackFill_Sliding = 1.0#

        SetCanadianCaseFactors(S1.S(ic), CANADIAN_CASE_3)

        '-------------CASE 4 - without cranes-----------------

        ic = 4
        ' Case 4 switches the earthquake multiplier on (F_EQ 1.0), cuts F_LV to 0.5 and drops
        ' F_RES to 1.0.
        S1.S(ic).Name = "Case 4"
        S1.S(ic).Description = "Without cranes"

        S1.S(ic).F_C = 1.0#
        S1.S(ic).F_Fr = 1.0#
        S1.S(ic).F_Su = 1.0#
        S1.S(ic).F_EQ = 1.0#
        S1.S(ic).F_LP = 1.35#

        S1.S(ic).F_LV = 0.5#
        S1.S(ic).F_ANCH_P = 1.11#
        S1.S(ic).F_ANCH_T = 1.0#
        S1.S(ic).F_Wall = 1.0#
        S1.S(ic).F_gDSTAB = 1.0#
        S1.S(ic).F_gSTAB = 1.0#
        S1.S(ic).F_RES = 1.0#
        S1.S(ic).F_WaterDR = 1.0#
        S1.S(ic).F_WaterRES = 1.0#
        S1.S(ic).F_HYDgDST = 1.0#
        S1.S(ic).F_HYDgSTAB = 1.0#
        S1.S(ic).F_DriveEarth = 1.35#
        S1.S(ic).UseGlobalMultiplierInParatie = False

        S1.S(ic).F_LPfavor = 1.0#
        S1.S(ic).F_LVfavor = 0.0#
        S1.S(ic).UseWallFS = False
        S1.S(ic).AllowFSgeoUSER = True
        S1.S(ic).IsService = False

        S1.S(ic).F_Qskin = 1.0#
        S1.S(ic).F_QskinNails = 1.54#
        S1.S(ic).F_QskinNailsTests = 1.39

        S1.S(ic).F_CnailM = 1.0#
        S1.S(ic).F_FrNailM = 1.0#
        S1.S(ic).F_SuNailM = 1.0#
        S1.S(ic).F_PL = 1.0#
        S1.S(ic).F_EksB = 1.0#

        S1.S(ic).RcombPiles = 0
        S1.S(ic).RcombHelical = 2

        S1.S(ic).F_Slope = 1.0#
        S1.S(ic).F_Bearing = 1.818#
        S1.S(ic).F_Sliding = 1.0#
        S1.S(ic).F_BearingMSE = S1.S(ic).F_Bearing

        S1.S(ic).UseOnlyInSlope = False
        S1.S(ic).UseInSlope = False
        S1.S(ic).UseFS_STR_Nails = False

        S1.S(ic).FS_STR_NAILS = 1.0#
        S1.S(ic).UseCustomFS_DriveActive = True
        S1.S(ic).FS_DriveActive = 1.5#
        S1.S(ic).UseCustomFS_DriveAtRest = True
        S1.S(ic).FS_DriveAtRest = 1.35#

        S1.S(ic).LinkCaseToSpecificSlopeCase = False
        S1.S(ic).SlopeLinkCase = 0

        S1.S(ic).HasFSslopeRequirements = False
        S1.S(ic).FS_SlopeMinRequired_0General = 1.0#
        S1.S(ic).FS_SlopeMinRequired_1Excavate = -1.0#
        S1.S(ic).FS_SlopeMinRequired_2Temporary = -1.0#
        S1.S(ic).FS_SlopeMinRequired_3Permanent = -1.0#
        S1.S(ic).FS_SlopeMinRequired_5ExtremeWater = -1.0#
        S1.S(ic).FS_SlopeMinRequired_4ExtremeEQK = -1.0#

        S1.S(ic).DivideRatEnd = False

        S1.S(ic).FS_STR_SoilNailFacing = 1.35#
        S1.S(ic).UseFS_STR_SoinNailFacing = True
        S1.S(ic).FS_STR_SoilNailFacingPermanent = 1.5#
        Set_MSE_DefaultParameters(S1.S(ic), True)

        S1.S(ic).UseCustomGravityWallFactors = True
        S1.S(ic).F_gWall_Bearing = 1.25#
        S1.S(ic).F_gWall_Sliding = 0.9#
        S1.S(ic).F_gBackFill_Bearing = 1.35#
        S1.S(ic).F_gBackFill_Sliding = 1.0#

        SetCanadianCaseFactors(S1.S(ic), CANADIAN_CASE_4)

        '-------------CASE 5  - without cranes-----------------

        ic += 1
        ' The increment sets ic to 5. This case repeats the case 4 multipliers; only the name, the
        ' description and the constant passed at the end differ.
        S1.S(ic).Name = "Case 5 (EQ)"
        S1.S(ic).Description = "Without cranes Seismic"

        S1.S(ic).F_C = 1.0#
        S1.S(ic).F_Fr = 1.0#
        S1.S(ic).F_Su = 1.0#
        S1.S(ic).F_EQ = 1.0#
        S1.S(ic).F_LP = 1.35#

        S1.S(ic).F_LV = 0.5#
        S1.S(ic).F_ANCH_P = 1.11#
        S1.S(ic).F_ANCH_T = 1.0#
        S1.S(ic).F_Wall = 1.0#
        S1.S(ic).F_gDSTAB = 1.0#
        S1.S(ic).F_gSTAB = 1.0#
        S1.S(ic).F_RES = 1.0#
        S1.S(ic).F_WaterDR = 1.0#
        S1.S(ic).F_WaterRES = 1.0#
        S1.S(ic).F_HYDgDST = 1.0#
        S1.S(ic).F_HYDgSTAB = 1.0#
        S1.S(ic).F_DriveEarth = 1.35#
        S1.S(ic).UseGlobalMultiplierInParatie = False

        S1.S(ic).F_LPfavor = 1.0#
        S1.S(ic).F_LVfavor = 0.0#
        S1.S(ic).UseWallFS = False
        S1.S(ic).AllowFSgeoUSER = True
        S1.S(ic).IsService = False

        S1.S(ic).F_Qskin = 1.0#
        S1.S(ic).F_QskinNails = 1.54#
        S1.S(ic).F_QskinNailsTests = 1.39

        S1.S(ic).F_CnailM = 1.0#
        S1.S(ic).F_FrNailM = 1.0#
        S1.S(ic).F_SuNailM = 1.0#
        S1.S(ic).F_PL = 1.0#
        S1.S(ic).F_EksB = 1.0#

        S1.S(ic).RcombPiles = 0
        S1.S(ic).RcombHelical = 2

        S1.S(ic).F_Slope = 1.0#
        S1.S(ic).F_Bearing = 1.818#
        S1.S(ic).F_Sliding = 1.0#
        S1.S(ic).F_BearingMSE = S1.S(ic).F_Bearing

        S1.S(ic).UseOnlyInSlope = False
        S1.S(ic).UseInSlope = False
        S1.S(ic).UseFS_STR_Nails = False

        S1.S(ic).FS_STR_NAILS = 1.0#
        S1.S(ic).UseCustomFS_DriveActive = True
        S1.S(ic).FS_DriveActive = 1.5#
        S1.S(ic).UseCustomFS_DriveAtRest = True
        S1.S(ic).FS_DriveAtRest = 1.35#

        S1.S(ic).LinkCaseToSpecificSlopeCase = False
        S1.S(ic).SlopeLinkCase = 0

        S1.S(ic).HasFSslopeRequirements = False
        S1.S(ic).FS_SlopeMinRequired_0General = 1.0#
        S1.S(ic).FS_SlopeMinRequired_1Excavate = -1.0#
        S1.S(ic).FS_SlopeMinRequired_2Temporary = -1.0#
        S1.S(ic).FS_SlopeMinRequired_3Permanent = -1.0#
        S1.S(ic).FS_SlopeMinRequired_5ExtremeWater = -1.0#
        S1.S(ic).FS_SlopeMinRequired_4ExtremeEQK = -1.0#

        S1.S(ic).DivideRatEnd = False

        S1.S(ic).FS_STR_SoilNailFacing = 1.35#
        S1.S(ic).UseFS_STR_SoinNailFacing = True
        S1.S(ic).FS_STR_SoilNailFacingPermanent = 1.5#

        Set_MSE_DefaultParameters(S1.S(ic), True)

        S1.S(ic).UseCustomGravityWallFactors = True
        S1.S(ic).F_gWall_Bearing = 1.25#
        S1.S(ic).F_gWall_Sliding = 0.9#

        S1.S(ic).F_gBackFill_Bearing = 1.35#
        S1.S(ic).F_gBackFill_Sliding = 1.0#

        ' After this call ic is 5, which is the upper bound the closing loop uses.
        SetCanadianCaseFactors(S1.S(ic), CANADIAN_CASE_5)

        'Setup extended factors for include in wall and stability module
        Dim i As Integer

        ' Runs over index 0 as well, so the service case also gets the extended AASHTO flag. It
        ' also sets the non-redundant pile factor of 1.0 with its flag off.
        For i = 0 To ic
            S1.S(i).UseExtendedAASHTOdefinitions = True
            S1.S(i).HasAdditionalPHIforNonRedundantPiles = False
            S1.S(i).PHI_NON_REDUNDANT_PILES = 1.0
        Next
    End Sub
End Module
End Namespace
