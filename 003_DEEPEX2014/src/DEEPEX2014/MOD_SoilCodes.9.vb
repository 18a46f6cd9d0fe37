' Builds three preset soil-code definitions, levels 1 to 3, each by filling a caller-supplied
' General_SoilCode in place. Every routine follows the same order: name the code, turn on general
' code mode with one of the mode constants declared here, reset the case list, then fill case 0 as
' a strength case and case 1 as a stability case. The levels differ mainly in the action and
' driving-earth factors of the strength case (1.375, 1.25, 1.125) and in the general slope minimum
' of the stability case (1.35, 1.3, 1.25). Each strength case also gets recommended minimum safety
' factors from SetCN_minFSrequirements, keyed by the level number.
#Region "Imports"

Imports System.ComponentModel
Imports DEEPEX2014.MOD_SoilCodes

#End Region ' Imports

Namespace DEEPEX2014


Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Values stored in GeneralCodeMode by the three routines below: 11 for level 1, 14 for level 2
    ''' and 15 for level 3. Changing a number here changes the stored mode of every code built by
    ''' these routines.
    ''' </summary>
    Public Const AASHTO_2010_ServiceIV As Integer = 11
    Public Const CANADIAN_CASE_1 As Integer = 14
    Public Const CANADIAN_CASE_2 As Integer = 15

#Region "General methods"

    ''' <summary>
    ''' Fills S1 with the level 1 preset, overwriting its name, mode and both cases. S1 is passed
    ''' ByRef, so the caller's variable sees the result even if General_SoilCode is a structure. The
    ''' strength factors here are the largest of the three levels: 1.375 on F_LP, F_LV, F_WaterDR
    ''' and F_DriveEarth.
    ''' </summary>
    Public Sub Set_Default_CHINA_Combs_Level1(ByRef S1 As General_SoilCode)
        ' This instance is used only to call SetDefaultEC7 on S1.PileR and is not stored anywhere.
        Dim PileRes As New PileResistanceFactors(0)
        ' The With block targets s1, which is the same variable as S1 because Visual Basic names
        ' are case-insensitive; the lines inside still spell S1 out in full.
        with s1
        .Name = "CN-Level 1"
        .HasGeneralCodeMode = True
        .GeneralCodeMode = AASHTO_2010_ServiceIV
        ' The case list is reset before any case is written. Both S(0) and S(1) are indexed
        ' afterwards, so ResetCases(1) must leave at least two cases or the writes below fail.
        .ResetCases(1)


        ' Case 0 is the strength case: it is not a service case, it is not restricted to slope
        ' analysis, and it carries the level's amplified action factors.
        Dim i As Integer = 0
        S1.S(i).Name = "STR-Lev. 1"
        S1.S(i).Description = "Strength"
        S1.S(i).F_C = 1.0
        S1.S(i).F_Fr = 1.0
        S1.S(i).F_Su = 1.0
        S1.S(i).F_EQ = 0.0
        S1.S(i).F_LP = 1.375
        S1.S(i).F_LV = 1.375
        S1.S(i).F_ANCH_P = 1.0
        S1.S(i).F_ANCH_T = 1.0
        S1.S(i).F_Wall = 1.0
        ' F_gDSTAB 1.05 and F_gSTAB 1.00 are the same in every case of all three levels; only the
        ' action, water and driving-earth factors change.
        S1.S(i).F_gDSTAB = 1.05
        S1.S(i).F_gSTAB = 1.00
        S1.S(i).F_RES = 1.0
        S1.S(i).F_WaterDR = 1.375
        S1.S(i).F_WaterRES = 1.0
        S1.S(i).F_HYDgDST = 1.00
        S1.S(i).F_HYDgSTAB = 1.00
        S1.S(i).F_DriveEarth = 1.375
        S1.S(i).UseGlobalMultiplierInParatie = True
        S1.S(i).UseGlobalMultiplierInLEM = True
        ' FS_EffectActionsLEM copies F_DriveEarth, so it must follow that assignment; here it
        ' becomes 1.375. Editing the driving-earth factor above changes this value as well.
        S1.S(i).FS_EffectActionsLEM = S1.S(i).F_DriveEarth
        S1.S(i).F_LPfavor = 1.0
        ' The pair F_LPfavor 1.0 and F_LVfavor 0.0 is repeated unchanged in every case of every
        ' level.
        S1.S(i).F_LVfavor = 0.0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        ' Skin factors chain from F_Su: F_Qskin takes F_Su (1.0) and F_QskinNails takes F_Qskin,
        ' so the order F_Su, F_Qskin, F_QskinNails matters.
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        ' Pile resistance data sits on S1 itself, not on the case, so it is sized 2 by 2 and
        ' filled by SetDefaultEC7; the same two calls run again while case 1 is filled.
        S1.RedimPileResistanceCases(2, 2)
        PileRes.SetDefaultEC7(S1.PileR)

        ' Pile and helical combination selectors both start at 0 in every case of every level.
        S1.S(i).RcombPiles = 0
        S1.S(i).RcombHelical = 0

        S1.S(i).F_Slope = 1.0
        S1.S(i).F_Bearing = 1.0
        ' F_BearingMSE mirrors F_Bearing and is read after F_Bearing is set to 1.0.
        S1.S(i).F_BearingMSE = S1.S(i).F_Bearing
        S1.S(i).F_Sliding = 1.0
        ' Level 1 keeps its strength case out of slope analysis with both flags False, whereas
        ' levels 2 and 3 set UseInSlope to True for the same case.
        S1.S(i).UseOnlyInSlope = False
        S1.S(i).UseInSlope = False
        S1.S(i).F_FrNailM = 1.0
        S1.S(i).F_CnailM = 1.0
        S1.S(i).F_SuNailM = 1.0
        S1.S(i).F_PL = 1.0
        S1.S(i).F_EksB = 1.0

        S1.S(i).F_QskinNails = S1.S(i).F_Qskin     ' Added in VAS7.1
        S1.S(i).UseFS_STR_Nails = False                ' No special F_STR_Nails for code mode setting
        S1.S(i).FS_STR_NAILS = 1.0
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1.0
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1.0
        ' The strength case points to slope case 1 and has its own slope minimums turned off; the
        ' stability case below does the opposite.
        S1.S(i).LinkCaseToSpecificSlopeCase = True
        S1.S(i).SlopeLinkCase = 1
        S1.S(i).HasFSslopeRequirements = False
        S1.S(i).FS_SlopeMinRequired_0General = 1.0
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(i).DivideRatEnd = False ' Added in VAS7.1
        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5
        ' DoNotUseNetWaterMethod is True in every case of every level.
        S1.S(i).DoNotUseNetWaterMethod = True

        ' MSE defaults are applied to this case, with False as the second argument in every call
        ' in this module.
        Set_MSE_DefaultParameters(S1.S(i), False)

        ' The slope link is assigned again after Set_MSE_DefaultParameters, so these values are
        ' final for case 0 whatever that call sets.
        S1.S(i).LinkCaseToSpecificSlopeCase = True
        S1.S(i).SlopeLinkCase = 1
        S1.S(i).HasFSrecommendations = True
        ' Recommended minimum safety factors come from SetCN_minFSrequirements with the level
        ' number: 1 here, 2 and 3 in the other routines.
        S1.S(i).FSrecommend = SetCN_minFSrequirements(1)

        ' Case 1 is the stability case: all action and water factors drop to 1.0 (F_gDSTAB stays
        ' at 1.05), and it is flagged for slope analysis only.
        i = 1
        S1.S(i).Name = "STAB.Lev. 1"
        S1.S(i).Description = "Stability"
        S1.S(i).F_C = 1.0
        S1.S(i).F_Fr = 1.0
        S1.S(i).F_Su = 1.0
        S1.S(i).F_EQ = 0.0
        S1.S(i).F_LP = 1.0  'gmax from PLS
        S1.S(i).F_LV = 1.0
        S1.S(i).F_ANCH_P = 1.0
        S1.S(i).F_ANCH_T = 1.0
        S1.S(i).F_Wall = 1.0
        S1.S(i).F_gDSTAB = 1.05
        S1.S(i).F_gSTAB = 1.00
        S1.S(i).F_RES = 1.0
        S1.S(i).F_WaterDR = 1.0
        S1.S(i).F_WaterRES = 1.00
        S1.S(i).F_HYDgDST = 1.0
        S1.S(i).F_HYDgSTAB = 1.0
        S1.S(i).F_DriveEarth = 1.0
        ' Unlike case 0, the stability case does not assign UseGlobalMultiplierInLEM or
        ' FS_EffectActionsLEM in this routine.
        S1.S(i).UseGlobalMultiplierInParatie = True
        S1.S(i).F_LPfavor = 1.0
        S1.S(i).F_LVfavor = 0.0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False

        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin     ' Added in VAS7.1

        S1.RedimPileResistanceCases(2, 2)
        PileRes.SetDefaultEC7(S1.PileR)

        S1.S(i).RcombPiles = 0
        S1.S(i).RcombHelical = 0

        S1.S(i).F_Slope = 1.0
        S1.S(i).F_Bearing = 1.0
        S1.S(i).F_BearingMSE = S1.S(i).F_Bearing
        S1.S(i).F_Sliding = 1.0
        S1.S(i).UseOnlyInSlope = True
        S1.S(i).UseInSlope = True
        S1.S(i).F_FrNailM = 1.0
        S1.S(i).F_CnailM = 1.0
        S1.S(i).F_SuNailM = 1.0
        S1.S(i).F_PL = 1.0
        S1.S(i).F_EksB = 1.0

        S1.S(i).F_QskinNails = S1.S(i).F_Qskin     ' Added in VAS7.1
        S1.S(i).UseFS_STR_Nails = False             ' No special F_STR_Nails in general code mode
        S1.S(i).FS_STR_NAILS = 1.0
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1.0
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1.0

        ' The stability case is not linked to another slope case (SlopeLinkCase 0) and carries its
        ' own slope requirement instead.
        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0

        ' Level 1 requires a general slope safety factor of 1.35. Levels 2 and 3 use 1.3 and 1.25,
        ' and this is the only slope minimum that changes between levels.
        S1.S(i).HasFSslopeRequirements = True
        S1.S(i).FS_SlopeMinRequired_0General = 1.35     ' FS_SlopeMinRequired(0) is used to apply to this case
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(i).DivideRatEnd = False ' Added in VAS7.1
        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(i).DoNotUseNetWaterMethod = True

        Set_MSE_DefaultParameters(S1.S(i), False)

        ' Turns on the slope factor for tieback shear at 0.5 and sets IgnoreNormalTiebackAtWall.
        ' These three fields are assigned only in the stability case of each level.
        S1.S(i).UseSlopeFactorForTiebackShear = True
        S1.S(i).SlopeFactorForTiebackShear = 0.5
        S1.S(i).IgnoreNormalTiebackAtWall = True

        End With
    End Sub
    ''' <summary>
    ''' Fills S1 with the level 2 preset, following the level 1 steps with strength factors of 1.25
    ''' and GeneralCodeMode set to CANADIAN_CASE_1 (14).
    ''' </summary>
    Public Sub Set_Default_CHINA_Combs_Level2(ByRef S1 As General_SoilCode)
        Dim PileRes As New PileResistanceFactors(0)
        with s1
        .Name = "CN-Level 2"

        .HasGeneralCodeMode = True
        .GeneralCodeMode = CANADIAN_CASE_1
        .ResetCases(1)

        Dim i As Integer = 0
        S1.S(i).Name = "STR-Lev. 2"
        S1.S(i).Description = "Strength"

        S1.S(i).F_C = 1.0
        S1.S(i).F_Fr = 1.0
        S1.S(i).F_Su = 1.0
        S1.S(i).F_EQ = 0.0

        S1.S(i).F_LP = 1.25
        S1.S(i).F_LV = 1.25
        S1.S(i).F_ANCH_P = 1.0
        S1.S(i).F_ANCH_T = 1.0
        S1.S(i).F_Wall = 1.0
        S1.S(i).F_gDSTAB = 1.05
        S1.S(i).F_gSTAB = 1.00
        S1.S(i).F_RES = 1.0
        S1.S(i).F_WaterDR = 1.25
        S1.S(i).F_WaterRES = 1.0
        S1.S(i).F_HYDgDST = 1.00
        S1.S(i).F_HYDgSTAB = 1.00
        ' F_DriveEarth of 1.25 is copied into FS_EffectActionsLEM three lines down, so both move
        ' together.
        S1.S(i).F_DriveEarth = 1.25
        S1.S(i).UseGlobalMultiplierInParatie = True
        S1.S(i).UseGlobalMultiplierInLEM = True
        S1.S(i).FS_EffectActionsLEM = S1.S(i).F_DriveEarth
        S1.S(i).F_LPfavor = 1.0
        S1.S(i).F_LVfavor = 0.0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        S1.RedimPileResistanceCases(2, 2)
        PileRes.SetDefaultEC7(S1.PileR)

        S1.S(i).RcombPiles = 0
        S1.S(i).RcombHelical = 0

        S1.S(i).F_Slope = 1.0
        S1.S(i).F_Bearing = 1.0
        S1.S(i).F_BearingMSE = S1.S(i).F_Bearing
        S1.S(i).F_Sliding = 1.0
        S1.S(i).UseOnlyInSlope = False
        ' The level 2 strength case is allowed in slope analysis (UseInSlope True) but is not
        ' restricted to it.
        S1.S(i).UseInSlope = True
        S1.S(i).F_FrNailM = 1.0
        S1.S(i).F_CnailM = 1.0
        S1.S(i).F_SuNailM = 1.0
        S1.S(i).F_PL = 1.0

        S1.S(i).F_EksB = 1.0

        S1.S(i).F_QskinNails = S1.S(i).F_Qskin     ' Added in VAS7.1
        S1.S(i).UseFS_STR_Nails = False                ' No special F_STR_Nails for code mode setting
        S1.S(i).FS_STR_NAILS = 1.0
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1.0
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1.0
        S1.S(i).LinkCaseToSpecificSlopeCase = True
        S1.S(i).SlopeLinkCase = 1
        S1.S(i).HasFSslopeRequirements = False
        S1.S(i).FS_SlopeMinRequired_0General = 1.0
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(i).DivideRatEnd = False ' Added in VAS7.1

        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5
        S1.S(i).DoNotUseNetWaterMethod = True

        Set_MSE_DefaultParameters(S1.S(i), False)

        ' As in level 1, the slope link is set again after the MSE defaults so that case 0 ends
        ' linked to slope case 1.
        S1.S(i).LinkCaseToSpecificSlopeCase = True
        S1.S(i).SlopeLinkCase = 1
        S1.S(i).HasFSrecommendations = True
        ' Level number 2 selects this level's recommended minimum safety factors.
        S1.S(i).FSrecommend = SetCN_minFSrequirements(2)

        i = 1
        ' The level 2 stability case is named without a level suffix, unlike levels 1 and 3.
        S1.S(i).Name = "STAB."
        S1.S(i).Description = "Stability"
        S1.S(i).F_C = 1.0
        S1.S(i).F_Fr = 1.0
        S1.S(i).F_Su = 1.0
        S1.S(i).F_EQ = 0.0

        S1.S(i).F_LP = 1.0
        S1.S(i).F_LV = 1.0
        S1.S(i).F_ANCH_P = 1.0
        S1.S(i).F_ANCH_T = 1.0
        S1.S(i).F_Wall = 1.0
        S1.S(i).F_gDSTAB = 1.05
        S1.S(i).F_gSTAB = 1.00
        S1.S(i).F_RES = 1.0
        S1.S(i).F_WaterDR = 1.0
        S1.S(i).F_WaterRES = 1.0
        S1.S(i).F_HYDgDST = 1.0
        S1.S(i).F_HYDgSTAB = 1.0
        S1.S(i).F_DriveEarth = 1.0
        S1.S(i).UseGlobalMultiplierInParatie = True
        S1.S(i).F_LPfavor = 1.0
        S1.S(i).F_LVfavor = 0.0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin     ' Added in VAS7.1
        S1.RedimPileResistanceCases(2, 2)

        ' Pile resistance is filled again on S1 rather than on the case, the same as in the
        ' strength case above.
        PileRes.SetDefaultEC7(S1.PileR)

        S1.S(i).RcombPiles = 0
        S1.S(i).RcombHelical = 0

        S1.S(i).F_Slope = 1.0
        S1.S(i).F_Bearing = 1.0
        S1.S(i).F_BearingMSE = S1.S(i).F_Bearing
        S1.S(i).F_Sliding = 1.0
        S1.S(i).UseOnlyInSlope = True
        S1.S(i).UseInSlope = True
        S1.S(i).F_FrNailM = 1.0
        S1.S(i).F_CnailM = 1.0
        S1.S(i).F_SuNailM = 1.0
        S1.S(i).F_PL = 1.0
        S1.S(i).F_EksB = 1.0

        S1.S(i).F_QskinNails = S1.S(i).F_Qskin     ' Added in VAS7.1
        S1.S(i).UseFS_STR_Nails = False                ' No special F_STR_Nails in general code mode.
        S1.S(i).FS_STR_NAILS = 1.0
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1.0
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1.0
        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0

        S1.S(i).HasFSslopeRequirements = True
        ' A general slope minimum of 1.3 sits between level 1 (1.35) and level 3 (1.25).
        S1.S(i).FS_SlopeMinRequired_0General = 1.3
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1


        S1.S(i).DivideRatEnd = False ' Added in VAS7.1
        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5
        S1.S(i).DoNotUseNetWaterMethod = True
        Set_MSE_DefaultParameters(S1.S(i), False)

        S1.S(i).UseSlopeFactorForTiebackShear = True
        S1.S(i).SlopeFactorForTiebackShear = 0.5
        S1.S(i).IgnoreNormalTiebackAtWall = True

        End With
    End Sub
    ''' <summary>
    ''' Fills S1 with the level 3 preset, which has the lowest strength factors at 1.125 and
    ''' GeneralCodeMode set to CANADIAN_CASE_2 (15).
    ''' </summary>
    Public Sub Set_Default_CHINA_Combs_Level3(ByRef S1 As General_SoilCode)
        Dim PileRes As New PileResistanceFactors(0)
        with s1
        .Name = "CN-Level 3"

        .HasGeneralCodeMode = True
        .GeneralCodeMode = CANADIAN_CASE_2
        .ResetCases(1)

        Dim i As Integer = 0
        S1.S(i).Name = "STR-Lev. 3"
        S1.S(i).Description = "Strength"
        S1.S(i).F_C = 1.0
        S1.S(i).F_Fr = 1.0
        S1.S(i).F_Su = 1.0
        S1.S(i).F_EQ = 0.0
        S1.S(i).F_LP = 1.125
        S1.S(i).F_LV = 1.125
        S1.S(i).F_ANCH_P = 1.0
        S1.S(i).F_ANCH_T = 1.0
        S1.S(i).F_Wall = 1.0
        S1.S(i).F_gDSTAB = 1.05
        S1.S(i).F_gSTAB = 1.00
        S1.S(i).F_RES = 1.0
        S1.S(i).F_WaterDR = 1.125
        S1.S(i).F_WaterRES = 1.0
        S1.S(i).F_HYDgDST = 1.00
        S1.S(i).F_HYDgSTAB = 1.00
        S1.S(i).F_DriveEarth = 1.125
        S1.S(i).UseGlobalMultiplierInParatie = True
        S1.S(i).UseGlobalMultiplierInLEM = True
        ' Worked value: F_DriveEarth of 1.125 gives FS_EffectActionsLEM of 1.125.
        S1.S(i).FS_EffectActionsLEM = S1.S(i).F_DriveEarth
        S1.S(i).F_LPfavor = 1.0
        S1.S(i).F_LVfavor = 0.0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        S1.RedimPileResistanceCases(2, 2)
        PileRes.SetDefaultEC7(S1.PileR)

        S1.S(i).RcombPiles = 0
        S1.S(i).RcombHelical = 0

        S1.S(i).F_Slope = 1.0
        S1.S(i).F_Bearing = 1.0
        S1.S(i).F_BearingMSE = S1.S(i).F_Bearing
        S1.S(i).F_Sliding = 1.0
        S1.S(i).UseOnlyInSlope = False
        ' Like level 2, the level 3 strength case takes part in slope analysis without being
        ' limited to it.
        S1.S(i).UseInSlope = True
        S1.S(i).F_FrNailM = 1.0
        S1.S(i).F_CnailM = 1.0
        S1.S(i).F_SuNailM = 1.0
        S1.S(i).F_PL = 1.0

        S1.S(i).F_EksB = 1.0

        S1.S(i).F_QskinNails = S1.S(i).F_Qskin     ' Added in VAS7.1
        S1.S(i).UseFS_STR_Nails = False                ' No special F_STR_Nails for code mode setting
        S1.S(i).FS_STR_NAILS = 1.0
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1.0
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1.0
        S1.S(i).LinkCaseToSpecificSlopeCase = True
        S1.S(i).SlopeLinkCase = 1
        S1.S(i).HasFSslopeRequirements = False
        S1.S(i).FS_SlopeMinRequired_0General = 1.0
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(i).DivideRatEnd = False ' Added in VAS7.1

        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5
        S1.S(i).DoNotUseNetWaterMethod = True

        Set_MSE_DefaultParameters(S1.S(i), False)

        S1.S(i).LinkCaseToSpecificSlopeCase = True
        S1.S(i).SlopeLinkCase = 1
        S1.S(i).HasFSrecommendations = True
        ' Level number 3 selects this level's recommended minimum safety factors.
        S1.S(i).FSrecommend = SetCN_minFSrequirements(3)

        i = 1
        S1.S(i).Name = "STAB.Lev. 3"
        S1.S(i).Description = "Stability"
        S1.S(i).F_C = 1.0
        S1.S(i).F_Fr = 1.0
        S1.S(i).F_Su = 1.0
        S1.S(i).F_EQ = 0.0
        S1.S(i).F_LP = 1.0  'gmax from PLS
        S1.S(i).F_LV = 1.0
        S1.S(i).F_ANCH_P = 1.0
        S1.S(i).F_ANCH_T = 1.0
        S1.S(i).F_Wall = 1.0
        S1.S(i).F_gDSTAB = 1.05
        S1.S(i).F_gSTAB = 1.00
        S1.S(i).F_RES = 1.0
        S1.S(i).F_WaterDR = 1.00
        S1.S(i).F_WaterRES = 1.00
        S1.S(i).F_HYDgDST = 1.0
        S1.S(i).F_HYDgSTAB = 1.0
        S1.S(i).F_DriveEarth = 1.0
        S1.S(i).UseGlobalMultiplierInParatie = True
        S1.S(i).F_LPfavor = 1.0
        S1.S(i).F_LVfavor = 0.0
        S1.S(i).UseWallFS = False
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False

        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin     ' Added in VAS7.1
        S1.RedimPileResistanceCases(2, 2)
        PileRes.SetDefaultEC7(S1.PileR)

        S1.S(i).RcombPiles = 0
        S1.S(i).RcombHelical = 0

        S1.S(i).F_Slope = 1.0
        S1.S(i).F_Bearing = 1.0
        S1.S(i).F_BearingMSE = S1.S(i).F_Bearing
        S1.S(i).F_Sliding = 1.0
        S1.S(i).UseOnlyInSlope = True
        S1.S(i).UseInSlope = True
        S1.S(i).F_FrNailM = 1.0
        S1.S(i).F_CnailM = 1.0
        S1.S(i).F_SuNailM = 1.0
        S1.S(i).F_PL = 1.0
        S1.S(i).F_EksB = 1.0

        S1.S(i).F_QskinNails = S1.S(i).F_Qskin     ' Added in VAS7.1
        S1.S(i).UseFS_STR_Nails = False                ' No special F_STR_Nails in general code mode
        S1.S(i).FS_STR_NAILS = 1.0
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1.0
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1.0
        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0

        ' The level 3 stability case has the lowest general slope minimum, 1.25.
        S1.S(i).HasFSslopeRequirements = True
        S1.S(i).FS_SlopeMinRequired_0General = 1.25     ' FS_SlopeMinRequired(0) is used to apply to this case
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(i).DivideRatEnd = False ' Added in VAS7.1

        ' Only the level 3 stability case sets FS_STR_SoilNailFacing and
        ' FS_STR_SoilNailFacingPermanent to 1.0; every other case in this module uses 1.35 and
        ' 1.5.
        S1.S(i).FS_STR_SoilNailFacing = 1.0
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.0
        S1.S(i).DoNotUseNetWaterMethod = True
        Set_MSE_DefaultParameters(S1.S(i), False)

        ' These are the same tieback settings as the stability cases of levels 1 and 2.
        S1.S(i).UseSlopeFactorForTiebackShear = True
        S1.S(i).SlopeFactorForTiebackShear = 0.5
        S1.S(i).IgnoreNormalTiebackAtWall = True

        End With
    End Sub

#End Region ' General methods

End Module
End Namespace
