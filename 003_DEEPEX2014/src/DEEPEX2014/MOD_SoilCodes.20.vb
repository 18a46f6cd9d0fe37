' Fills a General_SoilCode with a preset of six partial-factor cases for EC7:2023 and then
' attaches that code's default pile resistance factor sets. Set_EC7_2023_StandardCodes resets the
' case array and writes each case through the index counter A. It ends by calling
' Set_EC7_2023_DefaultPileSettings, so one call gives a caller both the case factors and the pile
' settings. Two optional multipliers scale the preset: AdditionalFactor on load-side factors and
' Km on strength factors, each only where a case's lines multiply by it. Per-case values live in
' S1.S(index), while the pile tables belong to S1 as a whole.
Option Explicit On
Imports DEEPEX2014.MODULE_CONSTANTS
Imports System.Math
Imports DeepEx
Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Every factor below is a literal unless its line multiplies it by AdditionalFactor or Km, so
    ''' with both at their default of 1 the preset values come through unchanged. S1 is ByRef, so
    ''' assignments reach the caller's variable even if General_SoilCode is a structure.
    ''' </summary>
    Public Sub Set_EC7_2023_StandardCodes(ByRef S1 As General_SoilCode, Optional ByVal AdditionalFactor As Double = 1, Optional ByVal Km As Double = 1, Optional ByVal OverrideDescription As String = "")
        ' Constructed with 0 and used here only to call SetDefaultEC7 on S1.PileR.
        Dim PileFactors As New PileResistanceFactors(0)
        Dim A As Integer = 0
        S1.Name = "EC7:2023 (Draft)"

        ' When the caller passes OverrideDescription, it replaces the name set on the line above,
        ' so this test must come after that assignment.
        If OverrideDescription <> "" Then S1.Name = OverrideDescription
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 0


        ' Load factors for cases A and E (M1) and for cases C and D (M2). Both pairs hold the same
        ' numbers, 1.5 variable and 1.35 permanent, so those cases differ in strength and
        ' resistance factors, not in these loads.
        Dim M1_Load As Double = 1.5
        Dim M1_Load_Perm As Double = 1.35

        ' Used only in case B: the first value is its variable load factor (1.3) and the second
        ' its permanent load factor (1.0).
        Dim DA3_Act_MSE_Anchor As Double = 1.3
        Dim FS_SLOPE_M1 As Double = 1.0

        Dim M2_Load As Double = 1.5
        Dim M2_Load_Perm As Double = 1.35

        ' The cases below are written at indices 0 through 5, so the array must reach index 5
        ' before any S1.S(A) assignment.
        S1.ResetCases(5)

        A = 0

        S1.S(A).Name = "Case A (VC4+M1)"
        S1.S(A).Description = "STR combination 1 for Eurocode 7"

        ' Only case A turns on the LEM global multiplier, and its effect value equals F_LP: with
        ' AdditionalFactor = 1.1 both become 1.35 × 1.1 = 1.485.
        S1.S(A).UseGlobalMultiplierInLEM = True
        S1.S(A).FS_EffectActionsLEM = M1_Load_Perm * AdditionalFactor

        ' Km scales the three strength factors. Case A starts them at 1.0, so Km = 1.2 gives F_C =
        ' F_Fr = F_Su = 1.2.
        S1.S(A).F_C = 1.0 * Km
        S1.S(A).F_Fr = 1.0 * Km
        S1.S(A).F_Su = 1.0 * Km
        S1.S(A).F_EQ = 0.0
        ' AdditionalFactor reaches F_LP, F_LV, F_WaterDR and F_DriveEarth in this case but not
        ' F_LPfavor or F_LVfavor, which stay at 1.0 and 0.0 whatever it is.
        S1.S(A).F_LP = M1_Load_Perm * AdditionalFactor
        S1.S(A).F_LV = M1_Load * AdditionalFactor
        S1.S(A).F_ANCH_P = 1.1
        S1.S(A).F_ANCH_T = 1.1
        S1.S(A).F_Wall = 1.0
        S1.S(A).F_gDSTAB = 1.1
        S1.S(A).F_gSTAB = 0.9
        S1.S(A).F_RES = 1.0
        S1.S(A).F_WaterDR = M1_Load_Perm * AdditionalFactor
        S1.S(A).F_WaterRES = 1.0
        S1.S(A).F_HYDgDST = 1.35
        S1.S(A).F_HYDgSTAB = 0.9
        S1.S(A).F_DriveEarth = M1_Load_Perm * AdditionalFactor
        S1.S(A).UseGlobalMultiplierInParatie = True
        S1.S(A).F_LPfavor = 1.0
        S1.S(A).F_LVfavor = 0.0
        S1.S(A).UseWallFS = True
        S1.S(A).AllowFSgeoUSER = True
        S1.S(A).IsService = False
        ' F_Qskin copies F_Su, so it must follow the F_Su assignment; a Km of 1.2 therefore
        ' carries into F_Qskin and F_QskinNails as 1.2.
        S1.S(A).F_Qskin = S1.S(A).F_Su
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin

        ' The pile resistance table sits on S1, not on the case. Cases A, D and E each resize and
        ' refill it with the same call and arguments, so it ends up as the last of these calls
        ' leaves it.
        S1.RedimPileResistanceCases(2, 2)
        PileFactors.SetDefaultEC7(S1.PileR)
        ' Cases A, D, E and the EQU case set None for both piles and helical piles; only cases B
        ' and C pick R1R2 for piles and R2R3 for helical ones.
        S1.S(A).RcombPiles = EC7Rfactors.None
        S1.S(A).RcombHelical = EC7Rfactors.None

        S1.S(A).F_Slope = 1.0
        S1.S(A).F_Bearing = 1.0
        ' F_BearingMSE takes F_Bearing's value at this moment, 1.0. In cases D and E, the later
        ' reassignment of F_Bearing to 1.4 does not rewrite this copy.
        S1.S(A).F_BearingMSE = S1.S(A).F_Bearing
        S1.S(A).F_Sliding = 1.0
        S1.S(A).UseOnlyInSlope = False
        S1.S(A).UseInSlope = True
        ' Nail strength factors follow the case's soil factors here, so Km reaches them too; cases
        ' D and E write 1.0 directly instead.
        S1.S(A).F_FrNailM = S1.S(A).F_Fr
        S1.S(A).F_CnailM = S1.S(A).F_C
        S1.S(A).F_SuNailM = S1.S(A).F_Su
        S1.S(A).F_PL = 1.0
        S1.S(A).F_EksB = 1.0
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin
        S1.S(A).UseFS_STR_Nails = False
        S1.S(A).FS_STR_NAILS = 1.0
        S1.S(A).UseCustomFS_DriveActive = False
        S1.S(A).FS_DriveActive = 1.0
        S1.S(A).UseCustomFS_DriveAtRest = False
        S1.S(A).FS_DriveAtRest = 1.0
        S1.S(A).LinkCaseToSpecificSlopeCase = False
        S1.S(A).SlopeLinkCase = 0 ' None
        S1.S(A).HasFSslopeRequirements = True
        ' Only the general slope requirement gets a positive value, 1.0; the other five categories
        ' get -1.0, and all six cases use this same pattern.
        S1.S(A).FS_SlopeMinRequired_0General = 1.0
        S1.S(A).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(A).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(A).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(A).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(A).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(A).DivideRatEnd = False
        S1.S(A).FS_STR_SoilNailFacing = 1.35
        S1.S(A).UseFS_STR_SoinNailFacing = False
        S1.S(A).FS_STR_SoilNailFacingPermanent = 1.5
        ' Called after the case's explicit assignments, so anything it sets on the case wins over
        ' the lines above. Cases D and E put their resistance, bearing and sliding overrides after
        ' this call for the same reason.
        Set_MSE_DefaultParameters(S1.S(A), False)

        A = 1

        ' Case B pairs stronger strength factors with lighter loads: F_LP = 1.0 × AdditionalFactor
        ' and F_LV = 1.3 × AdditionalFactor. F_WaterDR stays at an unscaled 1.0, and F_DriveEarth
        ' is 1.0 × AdditionalFactor.
        S1.S(A).Name = "Case B (VC3+M2)"
        S1.S(A).Description = "STR combination 2 for Eurocode 7"

        ' With Km = 1.2, F_C = F_Fr = 1.25 × 1.2 = 1.5 and F_Su = 1.4 × 1.2 = 1.68. That F_Su then
        ' flows into F_Qskin, F_SuNailM and F_PL.
        S1.S(A).F_C = 1.25 * Km
        S1.S(A).F_Fr = 1.25 * Km
        S1.S(A).F_Su = 1.4 * Km
        S1.S(A).F_EQ = 0.0
        S1.S(A).F_LP = FS_SLOPE_M1 * AdditionalFactor
        S1.S(A).F_LV = DA3_Act_MSE_Anchor * AdditionalFactor
        S1.S(A).F_ANCH_P = 1.1
        S1.S(A).F_ANCH_T = 1.1
        S1.S(A).F_Wall = 1.0
        S1.S(A).F_gDSTAB = 1.1
        S1.S(A).F_gSTAB = 0.9
        S1.S(A).F_RES = 1.0
        S1.S(A).F_WaterDR = 1.0
        S1.S(A).F_WaterRES = 1.0
        S1.S(A).F_HYDgDST = 1.35
        S1.S(A).F_HYDgSTAB = 0.9
        S1.S(A).F_DriveEarth = 1.0 * AdditionalFactor
        S1.S(A).UseGlobalMultiplierInParatie = False
        S1.S(A).F_LPfavor = 1.0
        S1.S(A).F_LVfavor = 0.0
        S1.S(A).UseWallFS = True
        S1.S(A).AllowFSgeoUSER = False
        S1.S(A).IsService = False
        S1.S(A).F_Qskin = S1.S(A).F_Su
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin
        S1.S(A).RcombPiles = EC7Rfactors.R1R2
        S1.S(A).RcombHelical = EC7Rfactors.R2R3
        S1.S(A).F_Slope = 1.0
        S1.S(A).F_Bearing = 1.0
        S1.S(A).F_BearingMSE = S1.S(A).F_Bearing
        S1.S(A).F_Sliding = 1.0
        S1.S(A).UseOnlyInSlope = False
        S1.S(A).UseInSlope = True
        S1.S(A).F_FrNailM = S1.S(A).F_Fr
        S1.S(A).F_CnailM = S1.S(A).F_C
        S1.S(A).F_SuNailM = S1.S(A).F_Su
        ' Unlike in cases A, D and E, F_PL here follows F_Su, 1.4 × Km, rather than staying at
        ' 1.0.
        S1.S(A).F_PL = S1.S(A).F_Su
        S1.S(A).F_EksB = 1.0
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin
        S1.S(A).UseFS_STR_Nails = False
        S1.S(A).FS_STR_NAILS = 1.0
        S1.S(A).UseCustomFS_DriveActive = False
        S1.S(A).FS_DriveActive = 1.0
        S1.S(A).UseCustomFS_DriveAtRest = False
        S1.S(A).FS_DriveAtRest = 1.0
        S1.S(A).LinkCaseToSpecificSlopeCase = False
        S1.S(A).SlopeLinkCase = 0 ' None
        S1.S(A).HasFSslopeRequirements = True
        S1.S(A).FS_SlopeMinRequired_0General = 1.0
        S1.S(A).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(A).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(A).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(A).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(A).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(A).DivideRatEnd = False

        S1.S(A).FS_STR_SoilNailFacing = 1.35
        S1.S(A).UseFS_STR_SoinNailFacing = False
        S1.S(A).FS_STR_SoilNailFacingPermanent = 1.5
        Set_MSE_DefaultParameters(S1.S(A), False)


        ' Case C keeps case B's strength factors but restores the full 1.35/1.5 loads and also
        ' applies 1.35 to water and earth driving. With AdditionalFactor = 1.2, F_LP is 1.62 and
        ' F_LV is 1.8.
        A = 2
        S1.S(A).Name = "Case C (VC1+M2)"
        S1.S(A).Description = "Primarily gravity walls"

        S1.S(A).F_C = 1.25 * Km
        S1.S(A).F_Fr = 1.25 * Km
        S1.S(A).F_Su = 1.4 * Km
        S1.S(A).F_EQ = 0.0
        S1.S(A).F_LP = M2_Load_Perm * AdditionalFactor
        S1.S(A).F_LV = M2_Load * AdditionalFactor
        S1.S(A).F_ANCH_P = 1.1
        S1.S(A).F_ANCH_T = 1.1
        S1.S(A).F_Wall = 1.0
        S1.S(A).F_gDSTAB = 1.1
        S1.S(A).F_gSTAB = 0.9
        S1.S(A).F_RES = 1.0
        S1.S(A).F_WaterDR = M2_Load_Perm * AdditionalFactor
        S1.S(A).F_WaterRES = 1.0
        S1.S(A).F_HYDgDST = 1.35
        S1.S(A).F_HYDgSTAB = 0.9
        S1.S(A).F_DriveEarth = M2_Load_Perm * AdditionalFactor
        S1.S(A).UseGlobalMultiplierInParatie = False
        S1.S(A).F_LPfavor = 1.0
        S1.S(A).F_LVfavor = 0.0
        S1.S(A).UseWallFS = True
        S1.S(A).AllowFSgeoUSER = False
        S1.S(A).IsService = False
        S1.S(A).F_Qskin = S1.S(A).F_Su
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin
        S1.S(A).RcombPiles = EC7Rfactors.R1R2
        S1.S(A).RcombHelical = EC7Rfactors.R2R3
        S1.S(A).F_Slope = 1.0
        S1.S(A).F_Bearing = 1.0
        S1.S(A).F_BearingMSE = S1.S(A).F_Bearing
        S1.S(A).F_Sliding = 1.0
        S1.S(A).UseOnlyInSlope = False
        S1.S(A).UseInSlope = True
        S1.S(A).F_FrNailM = S1.S(A).F_Fr
        S1.S(A).F_CnailM = S1.S(A).F_C
        S1.S(A).F_SuNailM = S1.S(A).F_Su
        S1.S(A).F_PL = S1.S(A).F_Su
        S1.S(A).F_EksB = 1.0
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin
        S1.S(A).UseFS_STR_Nails = False
        S1.S(A).FS_STR_NAILS = 1.0
        S1.S(A).UseCustomFS_DriveActive = False
        S1.S(A).FS_DriveActive = 1.0
        S1.S(A).UseCustomFS_DriveAtRest = False
        S1.S(A).FS_DriveAtRest = 1.0
        S1.S(A).LinkCaseToSpecificSlopeCase = False
        S1.S(A).SlopeLinkCase = 0 ' None
        S1.S(A).HasFSslopeRequirements = True
        S1.S(A).FS_SlopeMinRequired_0General = 1.0
        S1.S(A).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(A).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(A).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(A).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(A).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(A).DivideRatEnd = False

        S1.S(A).FS_STR_SoilNailFacing = 1.35
        S1.S(A).UseFS_STR_SoinNailFacing = False
        S1.S(A).FS_STR_SoilNailFacingPermanent = 1.5
        Set_MSE_DefaultParameters(S1.S(A), False)

        A = 3
        S1.S(A).Name = "Case D (VC1)"
        S1.S(A).Description = "STR combination 1 for Eurocode 7"

        ' Case D leaves strengths at a literal 1.0 with no Km multiplier, so Km has no effect on
        ' this case.
        S1.S(A).F_C = 1.0
        S1.S(A).F_Fr = 1.0
        S1.S(A).F_Su = 1.0
        S1.S(A).F_EQ = 0.0
        S1.S(A).F_LP = M2_Load_Perm * AdditionalFactor
        S1.S(A).F_LV = M2_Load * AdditionalFactor
        S1.S(A).F_ANCH_P = 1.1
        S1.S(A).F_ANCH_T = 1.1
        S1.S(A).F_Wall = 1.0
        S1.S(A).F_gDSTAB = 1.1
        S1.S(A).F_gSTAB = 0.9
        S1.S(A).F_RES = 1.0
        S1.S(A).F_WaterDR = M2_Load_Perm * AdditionalFactor
        S1.S(A).F_WaterRES = 1.0
        S1.S(A).F_HYDgDST = 1.35
        S1.S(A).F_HYDgSTAB = 0.9
        S1.S(A).F_DriveEarth = M2_Load_Perm * AdditionalFactor
        S1.S(A).UseGlobalMultiplierInParatie = False
        S1.S(A).F_LPfavor = 1.0
        S1.S(A).F_LVfavor = 0.0
        S1.S(A).UseWallFS = True
        S1.S(A).AllowFSgeoUSER = True
        S1.S(A).IsService = False
        S1.S(A).F_Qskin = S1.S(A).F_Su
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin

        ' Repeats the table reset from case A with the same call and arguments on the same
        ' S1.PileR.
        S1.RedimPileResistanceCases(2, 2)
        PileFactors.SetDefaultEC7(S1.PileR)
        S1.S(A).RcombPiles = EC7Rfactors.None
        S1.S(A).RcombHelical = EC7Rfactors.None

        S1.S(A).F_Slope = 1.0
        S1.S(A).F_Bearing = 1.0
        S1.S(A).F_BearingMSE = S1.S(A).F_Bearing
        S1.S(A).F_Sliding = 1.0
        S1.S(A).UseOnlyInSlope = False
        S1.S(A).UseInSlope = True
        S1.S(A).F_FrNailM = 1.0
        S1.S(A).F_CnailM = 1.0
        S1.S(A).F_SuNailM = 1.0
        S1.S(A).F_PL = 1.0
        S1.S(A).F_EksB = 1.0
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin

        S1.S(A).UseFS_STR_Nails = False
        S1.S(A).FS_STR_NAILS = 1.0
        S1.S(A).UseCustomFS_DriveActive = False
        S1.S(A).FS_DriveActive = 1.0
        S1.S(A).UseCustomFS_DriveAtRest = False
        S1.S(A).FS_DriveAtRest = 1.0
        S1.S(A).LinkCaseToSpecificSlopeCase = False
        S1.S(A).SlopeLinkCase = 0 ' None
        S1.S(A).HasFSslopeRequirements = True
        S1.S(A).FS_SlopeMinRequired_0General = 1.0
        S1.S(A).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(A).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(A).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(A).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(A).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(A).DivideRatEnd = False

        S1.S(A).FS_STR_SoilNailFacing = 1.35
        S1.S(A).UseFS_STR_SoinNailFacing = False
        S1.S(A).FS_STR_SoilNailFacingPermanent = 1.50

        Set_MSE_DefaultParameters(S1.S(A), False)
        ' Because these follow Set_MSE_DefaultParameters, they are case D's final values:
        ' resistance and bearing 1.4, sliding 1.1, while F_BearingMSE keeps its earlier 1.0.
        S1.S(A).F_RES = 1.4
        S1.S(A).F_Bearing = 1.4
        S1.S(A).F_Sliding = 1.1

        ' Case E has the same layout as case D but uses case A's loads, and it switches on
        ' UseGlobalMultiplierInParatie like case A. Km has no effect here either.
        A = 4
        S1.S(A).Name = "Case E (VC4)"
        S1.S(A).Description = "STR combination 1 for Eurocode 7"

        S1.S(A).F_C = 1.0
        S1.S(A).F_Fr = 1.0
        S1.S(A).F_Su = 1.0
        S1.S(A).F_EQ = 0.0
        S1.S(A).F_LP = M1_Load_Perm * AdditionalFactor
        S1.S(A).F_LV = M1_Load * AdditionalFactor
        S1.S(A).F_ANCH_P = 1.1
        S1.S(A).F_ANCH_T = 1.1
        S1.S(A).F_Wall = 1.0
        S1.S(A).F_gDSTAB = 1.1
        S1.S(A).F_gSTAB = 0.9
        S1.S(A).F_RES = 1.0
        S1.S(A).F_WaterDR = M1_Load_Perm * AdditionalFactor
        S1.S(A).F_WaterRES = 1.0
        S1.S(A).F_HYDgDST = 1.35
        S1.S(A).F_HYDgSTAB = 0.9
        S1.S(A).F_DriveEarth = M1_Load_Perm * AdditionalFactor
        S1.S(A).UseGlobalMultiplierInParatie = True
        S1.S(A).F_LPfavor = 1.0
        S1.S(A).F_LVfavor = 0.0
        S1.S(A).UseWallFS = True
        S1.S(A).AllowFSgeoUSER = True
        S1.S(A).IsService = False
        S1.S(A).F_Qskin = S1.S(A).F_Su
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin

        S1.RedimPileResistanceCases(2, 2)
        PileFactors.SetDefaultEC7(S1.PileR)
        S1.S(A).RcombPiles = EC7Rfactors.None
        S1.S(A).RcombHelical = EC7Rfactors.None

        S1.S(A).F_Slope = 1.0
        S1.S(A).F_Bearing = 1.0
        S1.S(A).F_BearingMSE = S1.S(A).F_Bearing
        S1.S(A).F_Sliding = 1.0
        S1.S(A).UseOnlyInSlope = False
        S1.S(A).UseInSlope = True
        S1.S(A).F_FrNailM = 1.0
        S1.S(A).F_CnailM = 1.0
        S1.S(A).F_SuNailM = 1.0
        S1.S(A).F_PL = 1.0
        S1.S(A).F_EksB = 1.0
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin

        S1.S(A).UseFS_STR_Nails = False
        S1.S(A).FS_STR_NAILS = 1.0
        S1.S(A).UseCustomFS_DriveActive = False
        S1.S(A).FS_DriveActive = 1.0
        S1.S(A).UseCustomFS_DriveAtRest = False
        S1.S(A).FS_DriveAtRest = 1.0
        S1.S(A).LinkCaseToSpecificSlopeCase = False
        S1.S(A).SlopeLinkCase = 0 ' None
        S1.S(A).HasFSslopeRequirements = True
        S1.S(A).FS_SlopeMinRequired_0General = 1.0
        S1.S(A).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(A).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(A).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(A).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(A).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(A).DivideRatEnd = False

        S1.S(A).FS_STR_SoilNailFacing = 1.35
        S1.S(A).UseFS_STR_SoinNailFacing = False
        S1.S(A).FS_STR_SoilNailFacingPermanent = 1.50

        Set_MSE_DefaultParameters(S1.S(A), False)
        ' The same post-call overrides as in case D, for the same reason.
        S1.S(A).F_RES = 1.4
        S1.S(A).F_Bearing = 1.4
        S1.S(A).F_Sliding = 1.1

        ' The EQU case is the only one with F_EQ = 1.0. Its load, water and earth-driving factors
        ' are an unscaled 1.0 that ignores AdditionalFactor, while its strengths still take Km.
        A = 5
        S1.S(A).Name = "EQU: M2 + R1 (EC1997)"
        S1.S(A).Description = "Design approach for seismic conditions or other extreme cases from Eurocode 8."

        S1.S(A).F_C = 1.25 * Km
        S1.S(A).F_Fr = 1.25 * Km
        S1.S(A).F_Su = 1.4 * Km
        S1.S(A).F_EQ = 1.0
        S1.S(A).F_LP = 1.0
        S1.S(A).F_LV = 1.0
        S1.S(A).F_ANCH_P = 1.1
        S1.S(A).F_ANCH_T = 1.1
        S1.S(A).F_Wall = 1.0
        S1.S(A).F_gDSTAB = 1.1
        S1.S(A).F_gSTAB = 0.9
        S1.S(A).F_RES = 1.0
        S1.S(A).F_WaterDR = 1.0
        S1.S(A).F_WaterRES = 1.0
        ' This is the only case where F_HYDgDST is 1.0 instead of 1.35; F_HYDgSTAB stays at 0.9.
        S1.S(A).F_HYDgDST = 1.0
        S1.S(A).F_HYDgSTAB = 0.9
        S1.S(A).F_DriveEarth = 1.0
        S1.S(A).UseGlobalMultiplierInParatie = False
        S1.S(A).F_LPfavor = 1.0
        S1.S(A).F_LVfavor = 0.0
        S1.S(A).UseWallFS = True
        S1.S(A).AllowFSgeoUSER = False
        S1.S(A).IsService = False
        S1.S(A).F_Qskin = S1.S(A).F_Su
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin
        S1.S(A).RcombPiles = EC7Rfactors.None
        S1.S(A).RcombHelical = EC7Rfactors.None
        S1.S(A).F_Slope = 1.0
        S1.S(A).F_Bearing = 1.0
        S1.S(A).F_BearingMSE = S1.S(A).F_Bearing
        S1.S(A).F_Sliding = 1.0
        S1.S(A).UseOnlyInSlope = False
        S1.S(A).UseInSlope = True
        S1.S(A).F_FrNailM = S1.S(A).F_Fr
        S1.S(A).F_CnailM = S1.S(A).F_C
        S1.S(A).F_SuNailM = S1.S(A).F_Su
        S1.S(A).F_PL = S1.S(A).F_Su
        S1.S(A).F_EksB = 1.0
        S1.S(A).F_QskinNails = S1.S(A).F_Qskin
        S1.S(A).UseFS_STR_Nails = False
        S1.S(A).FS_STR_NAILS = 1.0
        S1.S(A).UseCustomFS_DriveActive = False
        S1.S(A).FS_DriveActive = 1.0
        S1.S(A).UseCustomFS_DriveAtRest = False
        S1.S(A).FS_DriveAtRest = 1.0
        S1.S(A).LinkCaseToSpecificSlopeCase = False
        S1.S(A).SlopeLinkCase = 0 ' None
        S1.S(A).HasFSslopeRequirements = True
        S1.S(A).FS_SlopeMinRequired_0General = 1.0
        S1.S(A).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(A).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(A).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(A).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(A).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(A).DivideRatEnd = False

        S1.S(A).FS_STR_SoilNailFacing = 1.35
        S1.S(A).UseFS_STR_SoinNailFacing = False
        S1.S(A).FS_STR_SoilNailFacingPermanent = 1.5
        Set_MSE_DefaultParameters(S1.S(A), False)

        ' Runs after every case is written. Because it replaces S1's EC7:2023 pile factor list
        ' rather than adding to it, calling this sub again does not duplicate entries.
        Set_EC7_2023_DefaultPileSettings(S1)

    End Sub

    ''' <summary>
    ''' Public, so it can also give an existing code the EC7:2023 pile defaults on its own; it
    ''' touches only the pile fields and the HasEC72023PileSettings flag, not the cases.
    ''' </summary>
    Public Sub Set_EC7_2023_DefaultPileSettings(ByRef S1 As General_SoilCode)
        ' A new list discards any earlier sets, so after this sub the list holds exactly the two
        ' entries added below.
        S1.PileFactorsEC7_2023 = New List(Of EC7_PileResistanceFactorSet)
        S1.HasEC72023PileSettings = True
        S1.PileFactorsGammaRD = New EC7_GammaRD_Piles

        ' Each set is filled by its own default method before it is added: R1 with the
        ' ground-model defaults and M2 with the model-pile defaults.
        Dim R1 As New EC7_PileResistanceFactorSet
        R1.SetDefaultEC7_2023_GroundModel()
        Dim M2 As New EC7_PileResistanceFactorSet
        M2.SetDefaultEC7_2023_ModelPile()

        ' The add order fixes the positions: R1 is entry 0 and M2 is entry 1.
        S1.PileFactorsEC7_2023.Add(R1)
        S1.PileFactorsEC7_2023.Add(M2)

    End Sub

End Module
End Namespace
