' Fills a caller-supplied General_SoilCode with preset BS EN 1997-1 partial-factor cases, in three
' variants: a two-case standard set, a two-case accidental set, and a three-case set. The third
' case of the three-case set uses the same factor values as the accidental set's second case. Each
' sub resets the case list, names the code and selects general mode 0, then writes the fields of
' S1.S(0), S1.S(1) and, in the third variant, S1.S(2) in turn. Pile resistance factors are loaded
' into S1.PileR by a PileResistanceFactors helper partway through the first case. Each case ends
' with a call to Set_MSE_DefaultParameters on that case.
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Builds the two-case standard set: case 0 factors the actions (LP 1.35, LV 1.5) with unit
    ''' material factors, and case 1 factors the materials (C and Fr 1.25, Su 1.4) with lighter
    ''' actions (LP 1.0, LV 1.3). The changes land in the caller's S1 object.
    ''' </summary>
    Public Sub Set_BS_EC7_Standard(ByRef S1 As General_SoilCode)


        ' The argument is the last index written below (1 here, 2 in the three-case variant), so
        ' it must change if a case is added or removed.
        S1.ResetCases(1)
        S1.Name = "BSEN 1997-1"
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 0 'STR - Combination 1!!!

        ' Until n is reassigned, S1.S(0) and S1.S(n) address the same case, so the first block's
        ' mixed indexing all lands in case 0; moving the n = 1 line earlier would split those
        ' writes across two cases.
        Dim n As Integer = 0 'FIRST ANALYSIS (M1/A1)

        S1.S(0).Name = "DA-1, Comb. 1: A1 + M1 + R1"
        S1.S(0).Description = "STR case 1 for Eurocode 7, 1997)"
        S1.S(0).F_C = 1.0#
        S1.S(0).F_Fr = 1.0#
        S1.S(0).F_Su = 1.0#
        S1.S(0).F_EQ = 0.0#

        ' Case 0 raises permanent and variable loads, while the ground parameters above stay at
        ' 1.0.
        S1.S(0).F_LP = 1.35
        S1.S(0).F_LV = 1.5
        S1.S(0).F_ANCH_P = 1.1
        S1.S(0).F_ANCH_T = 1.1
        S1.S(0).F_Wall = 1.0
        S1.S(0).F_gDSTAB = 1.1
        S1.S(0).F_gSTAB = 0.9
        S1.S(0).F_RES = 1.0

        ' Water driving and hydraulic destabilising factors both take 1.35 here; in case 1 only
        ' the hydraulic one keeps 1.35.
        S1.S(0).F_WaterDR = 1.35
        S1.S(0).F_WaterRES = 1.0
        S1.S(0).F_HYDgDST = 1.35
        S1.S(0).F_HYDgSTAB = 0.9

        S1.S(0).F_DriveEarth = 1.35

        ' Only case 0 of every set turns this on; each later case sets it False.
        S1.S(0).UseGlobalMultiplierInParatie = True

        ' The favourable permanent factor stays 1.0 and the favourable variable factor 0.0 in
        ' every case of all three subs.
        S1.S(0).F_LPfavor = 1.0

        S1.S(0).F_LVfavor = 0.0

        S1.S(0).UseWallFS = True

        ' True in case 0 of the standard and accidental sets, False in every other case, including
        ' case 0 of the ground-anchor set.
        S1.S(0).AllowFSgeoUSER = True

        S1.S(0).IsService = False

        ' Copies F_Su instead of a literal, so F_Su must be set first; here it yields 1.0, and
        ' F_QskinNails then copies that 1.0 too.
        S1.S(0).F_Qskin = S1.S(0).F_Su
        S1.S(0).F_QskinNails = S1.S(0).F_Qskin

        ' Nail material factors stay at 1.0 in case 0 and are raised separately from the soil
        ' factors in case 1.
        S1.S(n).F_CnailM = 1.0
        S1.S(n).F_FrNailM = 1.0
        S1.S(n).F_SuNailM = 1.0

        S1.S(n).F_PL = 1.0
        S1.S(n).F_EksB = 1.0

        ' Sizes the pile resistance table before the helper fills it; the fill below writes into
        ' S1.PileR and so depends on this call coming first.
        S1.RedimPileResistanceCases(2, 2)

        ' A short-lived helper, constructed with 0, whose only use here is to load S1.PileR;
        ' nothing keeps it afterwards.
        Dim PResF1 As New PileResistanceFactors(0)
        PResF1.SetDefaultEC7(S1.PileR)

        ' Case 0 stores 0 for both pile and helical combinations, while every later case stores 3.
        S1.S(0).RcombPiles = 0
        S1.S(0).RcombHelical = 0

        S1.S(0).F_Slope = 1.0
        S1.S(0).F_Bearing = 1.0
        S1.S(0).F_BearingMSE = 1.0
        S1.S(0).F_Sliding = 1.0

        S1.S(0).UseOnlyInSlope = False
        S1.S(0).UseInSlope = True

        S1.S(n).UseFS_STR_Nails = False
        S1.S(n).FS_STR_NAILS = 1.0


        'SOIL DRIVING
        S1.S(n).UseCustomFS_DriveActive = False
        S1.S(n).FS_DriveActive = 1.0
        S1.S(n).UseCustomFS_DriveAtRest = False
        S1.S(n).FS_DriveAtRest = 1.0

        S1.S(n).LinkCaseToSpecificSlopeCase = False ' link to slope analysis
        S1.S(n).SlopeLinkCase = 0

        'GLOBAL STABILITY
        S1.S(n).HasFSslopeRequirements = True 'use general FS minima or link to specific analysis
        ' The general minimum is 1.0, while each specific situation below is set to -1.0, a value
        ' distinct from the general one.
        S1.S(n).FS_SlopeMinRequired_0General = 1.0

        S1.S(n).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(n).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(n).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(n).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(n).FS_SlopeMinRequired_4ExtremeEQK = -1.0


        S1.S(n).DivideRatEnd = False

        ' The facing factor is 1.35 for the temporary value and 1.5 for the permanent value in
        ' both cases of this set.
        S1.S(n).FS_STR_SoilNailFacing = 1.35
        S1.S(n).UseFS_STR_SoinNailFacing = True
        S1.S(n).FS_STR_SoilNailFacingPermanent = 1.5

        ' Called last for each case, after all other fields of S1.S(n) are written; it must stay
        ' after n points to the intended case.
        Set_MSE_DefaultParameters(S1.S(n), False)


        ' From here on, all writes go through S1.S(n) with n = 1.
        n = 1 'SECOND ANALYSIS (M2/A2)

        S1.S(n).Name = "DA-1, Comb. 2: A2 + M2 + R1"

        ' Case 1 moves the factoring onto soil strength: a cohesion of 10 would be used as 10 /
        ' 1.25 = 8 if these act as divisors, with Su reduced more strongly at 1.4.
        S1.S(n).F_C = 1.25
        S1.S(n).F_Fr = 1.25
        S1.S(n).F_Su = 1.4
        S1.S(n).F_EQ = 0.0#

        ' Permanent load drops back to 1.0 and variable load to 1.3, the opposite balance to case
        ' 0.
        S1.S(n).F_LP = 1.0
        S1.S(n).F_LV = 1.3
        S1.S(n).F_ANCH_P = 1.1
        S1.S(n).F_ANCH_T = 1.1
        S1.S(n).F_Wall = 1.0
        S1.S(n).F_gDSTAB = 1.1
        S1.S(n).F_gSTAB = 0.9
        S1.S(n).F_RES = 1.0

        S1.S(n).F_WaterDR = 1.0
        S1.S(n).F_WaterRES = 1.0
        S1.S(n).F_HYDgDST = 1.35
        S1.S(n).F_HYDgSTAB = 0.9

        S1.S(n).F_DriveEarth = 1.0

        S1.S(n).UseGlobalMultiplierInParatie = False

        S1.S(n).F_LPfavor = 1.0

        S1.S(n).F_LVfavor = 0.0

        S1.S(n).UseWallFS = True

        S1.S(n).AllowFSgeoUSER = False

        S1.S(n).IsService = False

        ' Set as a literal equal to F_Su, not copied from it, so editing F_Su alone leaves this at
        ' 1.4.
        S1.S(n).F_Qskin = 1.4
        ' Nail factors differ from the soil ones: friction 1.35 and cohesion 1.7, against 1.25 for
        ' both in the soil.
        S1.S(n).F_FrNailM = 1.35
        S1.S(n).F_CnailM = 1.7
        S1.S(n).F_SuNailM = 1.4
        S1.S(n).F_PL = 1.0
        S1.S(n).F_EksB = 1.0

        ' Nails follow the skin factor just set, giving 1.4.
        S1.S(n).F_QskinNails = S1.S(n).F_Qskin


        'RESISTANCE COMBINATION PILES
        S1.S(n).RcombPiles = 3
        S1.S(n).RcombHelical = 3

        'SLOPE STABILITY

        S1.S(n).F_Slope = 1.0
        S1.S(n).F_Bearing = 1.0
        S1.S(n).F_BearingMSE = 1.0
        S1.S(n).F_Sliding = 1.0

        S1.S(n).UseOnlyInSlope = False
        S1.S(n).UseInSlope = True

        S1.S(n).UseFS_STR_Nails = False
        S1.S(n).FS_STR_NAILS = 1.0

        'SOIL DRIVING
        S1.S(n).UseCustomFS_DriveActive = False
        S1.S(n).FS_DriveActive = 1.0
        S1.S(n).UseCustomFS_DriveAtRest = False
        S1.S(n).FS_DriveAtRest = 1.0

        S1.S(n).LinkCaseToSpecificSlopeCase = False ' link to slope analysis
        S1.S(n).SlopeLinkCase = 0

        'GLOBAL STABILITY
        S1.S(n).HasFSslopeRequirements = True 'use general FS minima or link to specific analysis
        S1.S(n).FS_SlopeMinRequired_0General = 1.0

        S1.S(n).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(n).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(n).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(n).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(n).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(n).DivideRatEnd = False

        S1.S(n).FS_STR_SoilNailFacing = 1.35
        S1.S(n).UseFS_STR_SoinNailFacing = True
        S1.S(n).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(n), False)

    End Sub


    ''' <summary>
    ''' Builds the two-case accidental set: loads and water stay at 1.0, material factors in case 1
    ''' are milder (1.12 and 1.18) than in the standard set, and the nail facing factors are lower.
    ''' </summary>
    Public Sub Set_BS_EC7_Accidental(ByRef S1 As General_SoilCode)


        S1.ResetCases(1)
        ' The name differs from the standard set only by the suffix, which is the only thing
        ' separating the two presets by name.
        S1.Name = "BSEN-1997-1-Accidental"
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 0 'STR - Combination 1!!!

        Dim n As Integer = 0 'FIRST ANALYSIS (M1/A1)

        S1.S(0).Name = "DA1C1-Accidental: A1+M1+R1"
        S1.S(0).Description = "STR case 1 for Eurocode 7, 1997)"
        S1.S(0).F_C = 1.0#
        S1.S(0).F_Fr = 1.0#
        S1.S(0).F_Su = 1.0#
        S1.S(0).F_EQ = 0.0#

        ' Unlike the standard case 0, permanent and variable loads both stay at 1.0 here.
        S1.S(0).F_LP = 1.0
        S1.S(0).F_LV = 1.0
        S1.S(0).F_ANCH_P = 1.1
        S1.S(0).F_ANCH_T = 1.1
        S1.S(0).F_Wall = 1.0
        S1.S(0).F_gDSTAB = 1.1
        S1.S(0).F_gSTAB = 0.9
        S1.S(0).F_RES = 1.0

        ' Water and hydraulic destabilising factors drop to 1.0, while the stabilising hydraulic
        ' factor keeps 0.9.
        S1.S(0).F_WaterDR = 1.0
        S1.S(0).F_WaterRES = 1.0
        S1.S(0).F_HYDgDST = 1.0
        S1.S(0).F_HYDgSTAB = 0.9

        S1.S(0).F_DriveEarth = 1.0

        S1.S(0).UseGlobalMultiplierInParatie = True

        S1.S(0).F_LPfavor = 1.0

        S1.S(0).F_LVfavor = 0.0

        S1.S(0).UseWallFS = True

        S1.S(0).AllowFSgeoUSER = True

        S1.S(0).IsService = False

        ' Yields 1.0, because F_Su was set to 1.0 a few lines above.
        S1.S(0).F_Qskin = S1.S(0).F_Su
        S1.S(0).F_QskinNails = S1.S(0).F_Qskin

        S1.S(n).F_CnailM = 1.0
        S1.S(n).F_FrNailM = 1.0
        S1.S(n).F_SuNailM = 1.0
        S1.S(n).F_PL = 1.0
        S1.S(n).F_EksB = 1.0

        S1.RedimPileResistanceCases(2, 2)

        Dim PResF1 As New PileResistanceFactors(0)
        ' Loads S1.PileR through SetDefaultUnityValues, where the other two subs call
        ' SetDefaultEC7.
        PResF1.SetDefaultUnityValues(S1.PileR)

        S1.S(0).RcombPiles = 0
        S1.S(0).RcombHelical = 0

        S1.S(0).F_Slope = 1.0
        S1.S(0).F_Bearing = 1.0
        ' n is still 0, so this copies case 0's F_Bearing just set to 1.0; reordering it above
        ' that line would copy a stale value.
        S1.S(n).F_BearingMSE = S1.S(n).F_Bearing

        S1.S(0).F_Sliding = 1.0

        S1.S(0).UseOnlyInSlope = False
        S1.S(0).UseInSlope = True

        S1.S(n).UseFS_STR_Nails = False
        S1.S(n).FS_STR_NAILS = 1.0

        'SOIL DRIVING
        S1.S(n).UseCustomFS_DriveActive = False
        S1.S(n).FS_DriveActive = 1.0
        S1.S(n).UseCustomFS_DriveAtRest = False
        S1.S(n).FS_DriveAtRest = 1.0

        S1.S(n).LinkCaseToSpecificSlopeCase = False ' link to slope analysis
        S1.S(n).SlopeLinkCase = 0

        'GLOBAL STABILITY
        S1.S(n).HasFSslopeRequirements = True 'use general FS minima or link to specific analysis
        S1.S(n).FS_SlopeMinRequired_0General = 1.0

        S1.S(n).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(n).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(n).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(n).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(n).FS_SlopeMinRequired_4ExtremeEQK = -1.0


        S1.S(n).DivideRatEnd = False

        ' Lower than the standard set: 1.1 for the temporary value and 1.25 for the permanent
        ' value, with case 1 below using 1.1 for both.
        S1.S(n).FS_STR_SoilNailFacing = 1.1
        S1.S(n).UseFS_STR_SoinNailFacing = True
        S1.S(n).FS_STR_SoilNailFacingPermanent = 1.25

        Set_MSE_DefaultParameters(S1.S(n), False)

        ' Case 1 of this set uses M3-labelled material factors instead of M2.
        n = 1 'SECOND ANALYSIS (M3/A2)

        S1.S(n).Name = "DA1C2-Accidental: A2+M3+R1"
        ' Cohesion and friction share 1.12 and Su takes 1.18, and these same values are reused for
        ' the nail and skin factors below.
        S1.S(n).F_C = 1.12
        S1.S(n).F_Fr = 1.12
        S1.S(n).F_Su = 1.18
        S1.S(n).F_EQ = 0.0#

        S1.S(n).F_LP = 1.0
        S1.S(n).F_LV = 1.0
        S1.S(n).F_ANCH_P = 1.1
        S1.S(n).F_ANCH_T = 1.1
        S1.S(n).F_Wall = 1.0
        S1.S(n).F_gDSTAB = 1.1
        S1.S(n).F_gSTAB = 0.9
        S1.S(n).F_RES = 1.0

        S1.S(n).F_WaterDR = 1.0
        S1.S(n).F_WaterRES = 1.0
        S1.S(n).F_HYDgDST = 1.0
        S1.S(n).F_HYDgSTAB = 0.9

        S1.S(n).F_DriveEarth = 1.0

        S1.S(n).UseGlobalMultiplierInParatie = False

        S1.S(n).F_LPfavor = 1.0

        S1.S(n).F_LVfavor = 0.0

        S1.S(n).UseWallFS = True

        S1.S(n).AllowFSgeoUSER = False

        S1.S(n).IsService = False

        ' Equals F_Su by literal, so both must be edited together to stay matched.
        S1.S(n).F_Qskin = 1.18
        S1.S(n).F_FrNailM = 1.12
        S1.S(n).F_CnailM = 1.12
        S1.S(n).F_SuNailM = 1.18
        S1.S(n).F_PL = 1.0
        S1.S(n).F_EksB = 1.0

        S1.S(n).F_QskinNails = S1.S(n).F_Qskin


        'RESISTANCE COMBINATION PILES
        S1.S(n).RcombPiles = 3
        S1.S(n).RcombHelical = 3

        'SLOPE STABILITY

        S1.S(n).F_Slope = 1.0
        S1.S(n).F_Bearing = 1.0
        ' Copies the F_Bearing just written, giving 1.0.
        S1.S(n).F_BearingMSE = S1.S(n).F_Bearing

        S1.S(n).F_Sliding = 1.0

        S1.S(n).UseOnlyInSlope = False
        S1.S(n).UseInSlope = True

        S1.S(n).UseFS_STR_Nails = False
        S1.S(n).FS_STR_NAILS = 1.0

        'SOIL DRIVING
        S1.S(n).UseCustomFS_DriveActive = False
        S1.S(n).FS_DriveActive = 1.0
        S1.S(n).UseCustomFS_DriveAtRest = False
        S1.S(n).FS_DriveAtRest = 1.0

        S1.S(n).LinkCaseToSpecificSlopeCase = False ' link to slope analysis
        S1.S(n).SlopeLinkCase = 0

        'GLOBAL STABILITY
        S1.S(n).HasFSslopeRequirements = True 'use general FS minima or link to specific analysis
        S1.S(n).FS_SlopeMinRequired_0General = 1.0

        S1.S(n).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(n).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(n).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(n).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(n).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(n).DivideRatEnd = False

        S1.S(n).FS_STR_SoilNailFacing = 1.1
        S1.S(n).UseFS_STR_SoinNailFacing = True
        ' Both facing values are 1.1 in this case.
        S1.S(n).FS_STR_SoilNailFacingPermanent = 1.1

        Set_MSE_DefaultParameters(S1.S(n), False)

    End Sub

    ''' <summary>
    ''' Builds a three-case set: cases 0 and 1 repeat the standard set with different skin and
    ''' user-FS settings, and case 2 repeats the accidental set's second case.
    ''' </summary>
    Public Sub Set_BS_EC7_Standard_UpdatedGroundAnchors(ByRef S1 As General_SoilCode)


        ' The argument is 2 because this sub fills S1.S(0) through S1.S(2).
        S1.ResetCases(2)
        S1.Name = "BSEN 1997-1 (M=1 Anchors)"
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 0 'STR - Combination 1!!!

        Dim n As Integer = 0 'FIRST ANALYSIS (M1/A1)

        S1.S(0).Name = "DA-1, Comb. 1: A1 + M1 + R1"
        S1.S(0).Description = "STR case 1 for Eurocode 7, 1997)"
        S1.S(0).F_C = 1.0#
        S1.S(0).F_Fr = 1.0#
        S1.S(0).F_Su = 1.0#
        S1.S(0).F_EQ = 0.0#

        S1.S(0).F_LP = 1.35
        S1.S(0).F_LV = 1.5
        S1.S(0).F_ANCH_P = 1.1
        S1.S(0).F_ANCH_T = 1.1
        S1.S(0).F_Wall = 1.0
        S1.S(0).F_gDSTAB = 1.1
        S1.S(0).F_gSTAB = 0.9
        S1.S(0).F_RES = 1.0

        S1.S(0).F_WaterDR = 1.35
        S1.S(0).F_WaterRES = 1.0
        S1.S(0).F_HYDgDST = 1.35
        S1.S(0).F_HYDgSTAB = 0.9

        S1.S(0).F_DriveEarth = 1.35

        S1.S(0).UseGlobalMultiplierInParatie = True

        S1.S(0).F_LPfavor = 1.0

        S1.S(0).F_LVfavor = 0.0

        S1.S(0).UseWallFS = True

        ' False here, where the standard set's case 0 sets it True; this and F_Qskin are the only
        ' case 0 differences from that sub.
        S1.S(0).AllowFSgeoUSER = False

        S1.S(0).IsService = False

        ' A literal 1.0 instead of a copy of F_Su, which gives the same value in case 0 because
        ' F_Su is also 1.0.
        S1.S(0).F_Qskin = 1.0
        S1.S(0).F_QskinNails = S1.S(0).F_Qskin

        S1.S(n).F_CnailM = 1.0
        S1.S(n).F_FrNailM = 1.0
        S1.S(n).F_SuNailM = 1.0
        S1.S(n).F_PL = 1.0
        S1.S(n).F_EksB = 1.0

        S1.RedimPileResistanceCases(2, 2)

        Dim PResF1 As New PileResistanceFactors(0)
        ' Uses the same EC7 defaults as the standard set, not the values used by the accidental
        ' set.
        PResF1.SetDefaultEC7(S1.PileR)

        S1.S(0).RcombPiles = 0
        S1.S(0).RcombHelical = 0

        S1.S(0).F_Slope = 1.0
        S1.S(0).F_Bearing = 1.0
        S1.S(0).F_BearingMSE = 1.0
        S1.S(0).F_Sliding = 1.0

        S1.S(0).UseOnlyInSlope = False
        S1.S(0).UseInSlope = True

        S1.S(n).UseFS_STR_Nails = False
        S1.S(n).FS_STR_NAILS = 1.0


        'SOIL DRIVING
        S1.S(n).UseCustomFS_DriveActive = False
        S1.S(n).FS_DriveActive = 1.0
        S1.S(n).UseCustomFS_DriveAtRest = False
        S1.S(n).FS_DriveAtRest = 1.0

        S1.S(n).LinkCaseToSpecificSlopeCase = False ' link to slope analysis
        S1.S(n).SlopeLinkCase = 0

        'GLOBAL STABILITY
        S1.S(n).HasFSslopeRequirements = True 'use general FS minima or link to specific analysis
        S1.S(n).FS_SlopeMinRequired_0General = 1.0

        S1.S(n).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(n).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(n).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(n).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(n).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(n).DivideRatEnd = False

        S1.S(n).FS_STR_SoilNailFacing = 1.35
        S1.S(n).UseFS_STR_SoinNailFacing = True
        S1.S(n).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(n), False)


        n = 1 'SECOND ANALYSIS (M2/A2)

        S1.S(n).Name = "DA-1, Comb. 2: A2 + M2 + R1"

        S1.S(n).F_C = 1.25
        S1.S(n).F_Fr = 1.25
        S1.S(n).F_Su = 1.4
        S1.S(n).F_EQ = 0.0#

        S1.S(n).F_LP = 1.0
        S1.S(n).F_LV = 1.3
        S1.S(n).F_ANCH_P = 1.1
        S1.S(n).F_ANCH_T = 1.1
        S1.S(n).F_Wall = 1.0
        S1.S(n).F_gDSTAB = 1.1
        S1.S(n).F_gSTAB = 0.9
        S1.S(n).F_RES = 1.0

        S1.S(n).F_WaterDR = 1.0
        S1.S(n).F_WaterRES = 1.0
        S1.S(n).F_HYDgDST = 1.35
        S1.S(n).F_HYDgSTAB = 0.9

        S1.S(n).F_DriveEarth = 1.0

        S1.S(n).UseGlobalMultiplierInParatie = False

        S1.S(n).F_LPfavor = 1.0

        S1.S(n).F_LVfavor = 0.0

        S1.S(n).UseWallFS = True

        S1.S(n).AllowFSgeoUSER = False

        S1.S(n).IsService = False

        ' Kept at 1.0 while F_Su is 1.4, unlike the standard set, where case 1 uses 1.4 for both;
        ' F_QskinNails below follows this 1.0.
        S1.S(n).F_Qskin = 1.0
        S1.S(n).F_FrNailM = 1.35
        S1.S(n).F_CnailM = 1.7
        S1.S(n).F_SuNailM = 1.4
        S1.S(n).F_PL = 1.0
        S1.S(n).F_EksB = 1.0

        S1.S(n).F_QskinNails = S1.S(n).F_Qskin


        'RESISTANCE COMBINATION PILES
        S1.S(n).RcombPiles = 3
        S1.S(n).RcombHelical = 3

        'SLOPE STABILITY

        S1.S(n).F_Slope = 1.0
        S1.S(n).F_Bearing = 1.0
        S1.S(n).F_BearingMSE = 1.0
        S1.S(n).F_Sliding = 1.0

        S1.S(n).UseOnlyInSlope = False
        S1.S(n).UseInSlope = True

        S1.S(n).UseFS_STR_Nails = False
        S1.S(n).FS_STR_NAILS = 1.0

        'SOIL DRIVING
        S1.S(n).UseCustomFS_DriveActive = False
        S1.S(n).FS_DriveActive = 1.0
        S1.S(n).UseCustomFS_DriveAtRest = False
        S1.S(n).FS_DriveAtRest = 1.0

        S1.S(n).LinkCaseToSpecificSlopeCase = False ' link to slope analysis
        S1.S(n).SlopeLinkCase = 0

        'GLOBAL STABILITY
        S1.S(n).HasFSslopeRequirements = True 'use general FS minima or link to specific analysis
        S1.S(n).FS_SlopeMinRequired_0General = 1.0

        S1.S(n).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(n).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(n).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(n).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(n).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(n).DivideRatEnd = False

        S1.S(n).FS_STR_SoilNailFacing = 1.35
        S1.S(n).UseFS_STR_SoinNailFacing = True
        S1.S(n).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(n), False)

        ' The third case takes its material, load, water, nail, skin and facing factors from the
        ' accidental set's second case.
        n = 2 'THIRD ANALYSIS (M3/A2)

        S1.S(n).Name = "Accidental: A2+M3+R1"
        S1.S(n).F_C = 1.12
        S1.S(n).F_Fr = 1.12
        S1.S(n).F_Su = 1.18
        S1.S(n).F_EQ = 0.0#

        S1.S(n).F_LP = 1.0
        S1.S(n).F_LV = 1.0
        S1.S(n).F_ANCH_P = 1.1
        S1.S(n).F_ANCH_T = 1.1
        S1.S(n).F_Wall = 1.0
        S1.S(n).F_gDSTAB = 1.1
        S1.S(n).F_gSTAB = 0.9
        S1.S(n).F_RES = 1.0

        S1.S(n).F_WaterDR = 1.0
        S1.S(n).F_WaterRES = 1.0
        S1.S(n).F_HYDgDST = 1.0
        S1.S(n).F_HYDgSTAB = 0.9

        S1.S(n).F_DriveEarth = 1.0

        S1.S(n).UseGlobalMultiplierInParatie = False

        S1.S(n).F_LPfavor = 1.0

        S1.S(n).F_LVfavor = 0.0

        S1.S(n).UseWallFS = True

        S1.S(n).AllowFSgeoUSER = False

        S1.S(n).IsService = False

        ' Matches F_Su at 1.18 by literal, differing from case 1 of this sub, where the skin
        ' factor stays at 1.0.
        S1.S(n).F_Qskin = 1.18
        S1.S(n).F_FrNailM = 1.12
        S1.S(n).F_CnailM = 1.12
        S1.S(n).F_SuNailM = 1.18
        S1.S(n).F_PL = 1.0
        S1.S(n).F_EksB = 1.0

        S1.S(n).F_QskinNails = S1.S(n).F_Qskin


        'RESISTANCE COMBINATION PILES
        S1.S(n).RcombPiles = 3
        S1.S(n).RcombHelical = 3

        'SLOPE STABILITY

        S1.S(n).F_Slope = 1.0
        S1.S(n).F_Bearing = 1.0
        ' Copies F_Bearing as the accidental set does, so the value is 1.0.
        S1.S(n).F_BearingMSE = S1.S(n).F_Bearing

        S1.S(n).F_Sliding = 1.0

        S1.S(n).UseOnlyInSlope = False
        S1.S(n).UseInSlope = True

        S1.S(n).UseFS_STR_Nails = False
        S1.S(n).FS_STR_NAILS = 1.0

        'SOIL DRIVING
        S1.S(n).UseCustomFS_DriveActive = False
        S1.S(n).FS_DriveActive = 1.0
        S1.S(n).UseCustomFS_DriveAtRest = False
        S1.S(n).FS_DriveAtRest = 1.0

        S1.S(n).LinkCaseToSpecificSlopeCase = False ' link to slope analysis
        S1.S(n).SlopeLinkCase = 0

        'GLOBAL STABILITY
        S1.S(n).HasFSslopeRequirements = True 'use general FS minima or link to specific analysis
        S1.S(n).FS_SlopeMinRequired_0General = 1.0

        S1.S(n).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(n).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(n).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(n).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(n).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(n).DivideRatEnd = False

        S1.S(n).FS_STR_SoilNailFacing = 1.1
        S1.S(n).UseFS_STR_SoinNailFacing = True
        S1.S(n).FS_STR_SoilNailFacingPermanent = 1.1

        ' Applied to case 2 last, after n = 2 is set, as in the earlier cases.
        Set_MSE_DefaultParameters(S1.S(n), False)

    End Sub


End Module
End Namespace
