' Fills a General_SoilCode with a fixed set of five load cases (Service I, Strength Ia, Strength
' Ib, Strength II and Extreme I) for a CALTRANS 2012 multiplier code mode, and sets up its pile
' resistance table. The single sub first resizes the case and pile resistance arrays and marks the
' code mode. It then writes every factor of each case by index, one block per case. Each block
' ends with the shared helper Set_MSE_DefaultParameters and then the gravity wall factors. The
' caller passes in the soil code object and receives it fully populated; no value is read back or
' checked here.
Imports DEEPEX2014.UNSTABLE_GLOBAL
Imports DEEPEX2014.MOD_GLOBAL
Imports System.Xml.Serialization
Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    '**************************************************************
    '***           CALTRANS 2012 
    '***           with mulitplier modification
    '**************************************************************

    Public Sub Set_Default_CALTRANS_2012_MODIFIED(ByRef S1 As General_SoilCode)
        ' Case index into S1.S; each block below sets it once and then writes only that slot, so
        ' reordering whole blocks is harmless as long as each keeps its own index.
        Dim i As Integer
        ' Used only as the object that fills S1.PileR with service defaults below; it is not
        ' stored on S1.
        Dim value As New PileResistanceFactors(0)
        ' The blocks below write S(0) through S(4), so after this call the case array must accept
        ' index 4, which means five cases.
        S1.ResetCases(4)
        ' The mode flag and mode value go together; the mode value is the multiplier variant,
        ' which matches the name suffix set below.
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = enumGeneralCodeMode.GEN_CALTRANS_2012_MULTIPLIER
        S1.Name = "CALTRANS LRFD (2012) x Approach "

        ' Resizes the pile resistance table before SetDefaultServiceUSA writes into S1.PileR, so
        ' the defaults land in the table at its new size.
        S1.RedimPileResistanceCases(2, 2)
        '0QS,1QP,2Rs1,3Rp1,4Rs2,5Rp2[na], 6Rs3,7Rp3[na] 
        value.SetDefaultServiceUSA(S1.PileR)
        ' Marks S1 as carrying the AASHTO style members that the blocks below fill in.
        S1.HasAASHTOdefs = True
        'ALWAYS CASE 1 SERVICE ***************************************************************
        i = 0
        ' Service case: nearly every load and material factor is 1, and IsService is True, which
        ' sets it apart from the four factored cases after it.
        S1.S(i).Name = "Service I"
        S1.S(i).Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"

        ' Cohesion, friction, undrained strength, earthquake, permanent and variable load, anchor,
        ' wall and global factors are all 1 here, so this case leaves loads and strengths
        ' unscaled.
        S1.S(i).F_C = 1
        S1.S(i).F_Fr = 1
        S1.S(i).F_Su = 1
        S1.S(i).F_EQ = 1
        S1.S(i).F_LP = 1
        S1.S(i).F_LV = 1
        S1.S(i).F_ANCH_P = 1
        S1.S(i).F_ANCH_T = 1
        S1.S(i).F_Wall = 1
        '<----x Global Section
        S1.S(i).F_gDSTAB = 1 'NEW ON 26 SEPT 2011
        S1.S(i).F_gSTAB = 1 'NEW ON 26 SEPT 2011
        S1.S(i).F_RES = 1
        S1.S(i).F_WaterDR = 1
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1
        S1.S(i).F_HYDgSTAB = 1
        S1.S(i).F_DriveEarth = 1
        ' Service keeps the global multiplier off and F_DriveEarth at 1; the strength and extreme
        ' cases turn it on with F_DriveEarth 1.35.
        S1.S(i).UseGlobalMultiplierInParatie = False
        S1.S(i).F_LPfavor = 1
        S1.S(i).F_LVfavor = 1
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = True
        '----------->
        S1.S(i).F_Qskin = 1 'NEW ON 26 SEPT 2011
        ' Nail skin resistance is divided more strictly in service (2 and 1.8 with tests) than in
        ' the factored cases (1.54 and 1.39).
        S1.S(i).F_QskinNails = 2 'NEW ON ?
        S1.S(i).F_QskinNailsTests = 1.8 'NEW ON ?
        S1.S(i).F_CnailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_FrNailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_SuNailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_PL = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_EksB = 1 'NEW on 1 OCTOBER 2012
        ' Every case in this sub uses the same pile and helical combination codes, 0 and 2.
        S1.S(i).RcombPiles = 0 'SD
        S1.S(i).RcombHelical = 2 'MAX

        S1.S(i).F_Slope = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_Bearing = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_Sliding = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_BearingMSE = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).UseOnlyInSlope = False
        ' Only this case is used in slope analysis; all four factored cases set UseInSlope False,
        ' as their descriptions state.
        S1.S(i).UseInSlope = True

        ' Structural nail safety factor 2.0 is applied only here; the other cases switch it off
        ' and leave the value at 1.
        S1.S(i).UseFS_STR_Nails = True 'NEW on 1 OCTOBER 2012
        S1.S(i).FS_STR_NAILS = 2.0 'NEW on 1 OCTOBER 2012

        ' Custom drive factors are off in service, so the values of 1 are placeholders; the
        ' factored cases switch both on with 1.5 and 1.35.
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1
        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0
        ' Slope minimum safety factors are enabled here, matching UseInSlope True above; the
        ' factored cases disable them and store -1 instead.
        S1.S(i).HasFSslopeRequirements = True
        S1.S(i).FS_SlopeMinRequired_0General = 1
        S1.S(i).FS_SlopeMinRequired_1Excavate = 1.2 ' ASD based
        ' Math.Round to 3 decimals stores 1.333 here and 1.538 on the next line, so these two
        ' minimums carry three decimals while 1.2 and 1.1 are exact.
        S1.S(i).FS_SlopeMinRequired_2Temporary = Math.Round(1.3333333333333333, 3)
        S1.S(i).FS_SlopeMinRequired_3Permanent = Math.Round(1.5384615384615383, 3)
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = 1.1
        S1.S(i).DivideRatEnd = False
        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5
        S1.S(i).DoNotUseNetWaterMethod = False

        ' Runs after the factor assignments, so any member it also sets takes the helper's value;
        ' the same call with True closes every case block.
        Set_MSE_DefaultParameters(S1.S(i), True)

        ' With custom gravity wall factors off, the four values of 1 are placeholders; the
        ' factored cases turn them on.
        S1.S(i).UseCustomGravityWallFactors = False
        S1.S(i).F_gWall_Bearing = 1
        S1.S(i).F_gWall_Sliding = 1
        S1.S(i).F_gBackFill_Bearing = 1
        S1.S(i).F_gBackFill_Sliding = 1
        'ALWAYS CASE 2 STRENGTH Ia*************************************************
        i = 1
        ' Strength Ia: strength factors stay 1 and earthquake is 0, while loads are scaled; it
        ' differs from Ib only in the permanent load pair F_LP and F_LPfavor.
        S1.S(i).Name = "Strength Ia"
        S1.S(i).Description = "Basic load combination relating to normal use without wind (with min factors for permanent favorable loads). Combination is not applicable to slope stability analysis."
        S1.S(i).F_C = 1
        S1.S(i).F_Fr = 1
        S1.S(i).F_Su = 1
        S1.S(i).F_EQ = 0
        ' Permanent load factor 1 with favorable factor 0.9 gives the minimum permanent-load
        ' variant; Strength Ib raises these to 1.35 and 1.
        S1.S(i).F_LP = 1 'modidied UDEC_15
        ' Variable load is scaled by 1.75 when unfavorable and dropped entirely (F_LVfavor 0) when
        ' favorable.
        S1.S(i).F_LV = 1.75 'modidied UDEC_15
        ' The anchor factor 1.11 applies to the four factored cases; service keeps it at 1.
        S1.S(i).F_ANCH_P = 1.11
        S1.S(i).F_ANCH_T = 1 'UDEC 15
        S1.S(i).F_Wall = 1
        '<----x Global Section
        S1.S(i).F_gDSTAB = 1
        S1.S(i).F_gSTAB = 1
        S1.S(i).F_RES = 1
        S1.S(i).F_WaterDR = 1
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1
        S1.S(i).F_HYDgSTAB = 1
        ' Driving earth pressure is multiplied by 1.35 and the global multiplier is enabled for
        ' this and the remaining factored cases.
        S1.S(i).F_DriveEarth = 1.35
        S1.S(i).UseGlobalMultiplierInParatie = True
        S1.S(i).F_LPfavor = 0.9 'modidied UDEC_15
        S1.S(i).F_LVfavor = 0 'modidied UDEC_15
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        '----------->
        S1.S(i).F_Qskin = 1 'NEW ON 26 SEPT 2011 'modidied UDEC_15
        S1.S(i).F_QskinNails = 1.54 'NEW ON ?
        S1.S(i).F_QskinNailsTests = 1.39 'NEW ON ?
        S1.S(i).F_CnailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_FrNailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_SuNailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_PL = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_EksB = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).RcombPiles = 0 'SD
        S1.S(i).RcombHelical = 2 'MAX

        S1.S(i).F_Slope = 1 'NEW on 1 OCTOBER 2012
        ' Bearing uses 1.818, while MSE bearing stores the full-precision 1.5384615384615383
        ' without the rounding used for the slope minimums in service.
        S1.S(i).F_Bearing = 1.818 'NEW on 1 OCTOBER 2012
        S1.S(i).F_Sliding = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_BearingMSE = 1.5384615384615383 'NEW on 1 OCTOBER 2012
        S1.S(i).UseOnlyInSlope = False 'modidied UDEC_15
        S1.S(i).UseInSlope = False 'modidied UDEC_15

        S1.S(i).UseFS_STR_Nails = False 'NEW on 1 OCTOBER 2012
        S1.S(i).FS_STR_NAILS = 1 'NEW on 1 OCTOBER 2012

        ' Custom driving factors are active here: 1.5 for active and 1.35 for at-rest pressure,
        ' the same values for every factored case.
        S1.S(i).UseCustomFS_DriveActive = True
        S1.S(i).FS_DriveActive = 1.5
        S1.S(i).UseCustomFS_DriveAtRest = True
        S1.S(i).FS_DriveAtRest = 1.35
        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0
        ' Slope requirements are disabled for this case and each minimum except the general one is
        ' set to -1; the general value stays 1.
        S1.S(i).HasFSslopeRequirements = False
        S1.S(i).FS_SlopeMinRequired_0General = 1
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(i).DivideRatEnd = False
        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5
        S1.S(i).DoNotUseNetWaterMethod = False
        Set_MSE_DefaultParameters(S1.S(i), True)
        ' Gravity wall factors are custom in the factored cases: wall bearing 1.25, wall sliding
        ' 0.9, backfill bearing 1.35, backfill sliding 1.
        S1.S(i).UseCustomGravityWallFactors = True
        S1.S(i).F_gWall_Bearing = 1.25
        S1.S(i).F_gWall_Sliding = 0.9
        S1.S(i).F_gBackFill_Bearing = 1.35
        S1.S(i).F_gBackFill_Sliding = 1
        'ALWAYS CASE 3 STRENGTH1b*************************************************
        i = 2
        ' Strength Ib repeats Strength Ia except for the permanent load pair, which becomes 1.35
        ' unfavorable and 1 favorable.
        S1.S(i).Name = "Strength Ib"
        S1.S(i).Description =
         "Basic load combination relating to normal use without wind (with max factors for permanent favorable loads). Combination is not applicable to slope stability analysis."
        S1.S(i).F_C = 1
        S1.S(i).F_Fr = 1
        S1.S(i).F_Su = 1
        S1.S(i).F_EQ = 0
        ' Permanent load raised to 1.35 here against 1 in Strength Ia; F_LPfavor below becomes 1
        ' instead of 0.9.
        S1.S(i).F_LP = 1.35
        S1.S(i).F_LV = 1.75
        S1.S(i).F_ANCH_P = 1.11
        S1.S(i).F_ANCH_T = 1
        S1.S(i).F_Wall = 1
        '<----x Global Section
        S1.S(i).F_gDSTAB = 1
        S1.S(i).F_gSTAB = 1
        S1.S(i).F_RES = 1
        S1.S(i).F_WaterDR = 1
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1
        S1.S(i).F_HYDgSTAB = 1
        S1.S(i).F_DriveEarth = 1.35
        S1.S(i).UseGlobalMultiplierInParatie = True
        S1.S(i).F_LPfavor = 1
        S1.S(i).F_LVfavor = 0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        '----------->
        S1.S(i).F_Qskin = 1 'NEW ON 26 SEPT 2011
        S1.S(i).F_QskinNails = 1.54 'NEW ON ?
        S1.S(i).F_QskinNailsTests = 1.39 'NEW ON ?
        S1.S(i).F_CnailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_FrNailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_SuNailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_PL = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_EksB = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).RcombPiles = 0 'SD
        S1.S(i).RcombHelical = 2 'MAX

        S1.S(i).F_Slope = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_Bearing = 1.818 'NEW on 1 OCTOBER 2012
        S1.S(i).F_Sliding = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_BearingMSE = 1.5384615384615383 'NEW on 1 OCTOBER 2012
        S1.S(i).UseOnlyInSlope = False
        S1.S(i).UseInSlope = False

        S1.S(i).UseFS_STR_Nails = False 'NEW on 1 OCTOBER 2012
        S1.S(i).FS_STR_NAILS = 1 'NEW on 1 OCTOBER 2012

        S1.S(i).UseCustomFS_DriveActive = True
        S1.S(i).FS_DriveActive = 1.5
        S1.S(i).UseCustomFS_DriveAtRest = True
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
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5
        S1.S(i).DoNotUseNetWaterMethod = False

        Set_MSE_DefaultParameters(S1.S(i), True)
        S1.S(i).UseCustomGravityWallFactors = True
        S1.S(i).F_gWall_Bearing = 1.25
        S1.S(i).F_gWall_Sliding = 0.9
        S1.S(i).F_gBackFill_Bearing = 1.35
        S1.S(i).F_gBackFill_Sliding = 1
        'ALWAYS CASE STRENGTH II*************************************************
        i = 3
        ' Strength II matches Strength Ib except that the variable load factor drops from 1.75 to
        ' 1.35.
        S1.S(i).Name = "Strength II"
        S1.S(i).Description = "Load combination relating to the use of bridge by Owner-specified special design vehicles"
        S1.S(i).F_C = 1
        S1.S(i).F_Fr = 1
        S1.S(i).F_Su = 1
        S1.S(i).F_EQ = 0
        S1.S(i).F_LP = 1.35
        ' Variable load factor 1.35, the only change to the loads from Strength Ib.
        S1.S(i).F_LV = 1.35
        S1.S(i).F_ANCH_P = 1.11
        S1.S(i).F_ANCH_T = 1
        S1.S(i).F_Wall = 1
        '<----x Global Section
        S1.S(i).F_gDSTAB = 1
        S1.S(i).F_gSTAB = 1
        S1.S(i).F_RES = 1
        S1.S(i).F_WaterDR = 1
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1
        S1.S(i).F_HYDgSTAB = 1
        S1.S(i).F_DriveEarth = 1.35
        S1.S(i).UseGlobalMultiplierInParatie = True
        S1.S(i).F_LPfavor = 1
        S1.S(i).F_LVfavor = 0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        '----------->
        S1.S(i).F_Qskin = 1 'NEW ON 26 SEPT 2011
        S1.S(i).F_QskinNails = 1.54 'NEW ON ?
        S1.S(i).F_QskinNailsTests = 1.39 'NEW ON ?
        S1.S(i).F_CnailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_FrNailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_SuNailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_PL = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_EksB = 1 'NEW on 1 OCTOBER 2012

        ' Facing factor and net water flag are written here and again later in this block with the
        ' same values, so the end result matches the other cases.
        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).DoNotUseNetWaterMethod = False
        S1.S(i).RcombPiles = 0 'SD
        S1.S(i).RcombHelical = 2 'MAX

        S1.S(i).F_Slope = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_Bearing = 1.818 'NEW on 1 OCTOBER 2012
        S1.S(i).F_Sliding = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_BearingMSE = 1.5384615384615383 'NEW on 1 OCTOBER 2012
        S1.S(i).UseOnlyInSlope = False
        S1.S(i).UseInSlope = False

        S1.S(i).UseFS_STR_Nails = False 'NEW on 1 OCTOBER 2012
        S1.S(i).FS_STR_NAILS = 1 'NEW on 1 OCTOBER 2012

        S1.S(i).UseCustomFS_DriveActive = True
        S1.S(i).FS_DriveActive = 1.5
        S1.S(i).UseCustomFS_DriveAtRest = True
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
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(i), True)
        S1.S(i).UseCustomGravityWallFactors = True
        S1.S(i).F_gWall_Bearing = 1.25
        S1.S(i).F_gWall_Sliding = 0.9
        S1.S(i).F_gBackFill_Bearing = 1.35
        S1.S(i).F_gBackFill_Sliding = 1
        'ALWAYS CASE EXTREME I*************************************************
        i = 4
        S1.S(i).Name = "Extreme I"
        S1.S(i).Description = "EQK: Load combination including earthquake, load factor gammaEQ might have to be determined for each project."
        S1.S(i).F_C = 1
        S1.S(i).F_Fr = 1
        S1.S(i).F_Su = 1
        ' Earthquake factor 1, against 0 in the three strength cases; service also has 1, but
        ' there every other factor is 1 too.
        S1.S(i).F_EQ = 1
        S1.S(i).F_LP = 1.35
        ' Variable load 0.5 replaces the 1.75 or 1.35 used in the strength cases.
        S1.S(i).F_LV = .5
        S1.S(i).F_ANCH_P = 1.11
        S1.S(i).F_ANCH_T = 1
        S1.S(i).F_Wall = 1
        '<----x Global Section
        S1.S(i).F_gDSTAB = 1
        S1.S(i).F_gSTAB = 1
        S1.S(i).F_RES = 1
        S1.S(i).F_WaterDR = 1
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1
        S1.S(i).F_HYDgSTAB = 1
        S1.S(i).F_DriveEarth = 1.35
        S1.S(i).UseGlobalMultiplierInParatie = True
        S1.S(i).F_LPfavor = 1
        S1.S(i).F_LVfavor = 0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        '----------->
        S1.S(i).F_Qskin = 1 'NEW ON 26 SEPT 2011
        S1.S(i).F_QskinNails = 1.54 'NEW ON ?
        S1.S(i).F_QskinNailsTests = 1.39 'NEW ON ?
        S1.S(i).F_CnailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_FrNailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_SuNailM = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_PL = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_EksB = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).RcombPiles = 0 'SD
        S1.S(i).RcombHelical = 2 'MAX

        S1.S(i).F_Slope = 1 'NEW on 1 OCTOBER 2012
        S1.S(i).F_Bearing = 1.818 'NEW on 1 OCTOBER 2012
        S1.S(i).F_Sliding = 1 'NEW on 1 OCTOBER 2012
        ' MSE bearing 1.846153846153846 is higher than the 1.5384615384615383 used in the strength
        ' cases; the plain bearing factor stays at 1.818.
        S1.S(i).F_BearingMSE = 1.846153846153846 'NEW on 1 OCTOBER 2012
        S1.S(i).UseOnlyInSlope = False
        S1.S(i).UseInSlope = False

        S1.S(i).UseFS_STR_Nails = False 'NEW on 1 OCTOBER 2012
        S1.S(i).FS_STR_NAILS = 1 'NEW on 1 OCTOBER 2012

        S1.S(i).UseCustomFS_DriveActive = True
        S1.S(i).FS_DriveActive = 1.5
        S1.S(i).UseCustomFS_DriveAtRest = True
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
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5
        S1.S(i).DoNotUseNetWaterMethod = False

        ' Same helper call as every other case, after the factors are set.
        Set_MSE_DefaultParameters(S1.S(i), True)
        S1.S(i).UseCustomGravityWallFactors = True
        S1.S(i).F_gWall_Bearing = 1.25
        S1.S(i).F_gWall_Sliding = 0.9
        S1.S(i).F_gBackFill_Bearing = 1.35
        S1.S(i).F_gBackFill_Sliding = 1
    End Sub

End Module
End Namespace
