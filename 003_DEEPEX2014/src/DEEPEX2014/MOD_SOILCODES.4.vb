' Builds one design code's complete set of load and resistance cases on the General_SoilCode
' passed in, covering one service case, six strength cases and one or two extreme cases. The
' routine first sizes the case list, then writes code-level settings and pile resistance defaults,
' and finally fills each case in turn through the single index CaseID. When UseExtendedDef is
' True, each strength and extreme case is also handed to SetAASHTOcaseFactors, and a few factor
' pairs are overwritten after that call returns. S1 is the only state touched, so the order
' matters: the cases are prepared before any of them is written, and the per-case overrides follow
' the factor-set call.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MOD_SoilCodes

Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    ''' <summary>
    ''' Fills S1 in place with this code's cases. Index 0 is Service I, indices 1 to 6 are the
    ''' strength cases and index 7 is Extreme I. Index 8, Extreme II, is written only when
    ''' UseExtendedDef is True. An empty OverWriteName keeps the built-in name.
    ''' </summary>
    Public Sub Set_AASHTO_LRFD9_WITH_WIND_SEPARATE(ByRef S1 As General_SoilCode, Optional ByVal OverWriteName As String = "", Optional ByVal UseExtendedDef As Boolean = True)
        ' CaseID is the only index used for S1.S below. Each block assigns it before its first
        ' write, so a copied block that kept the previous value would overwrite the previous case
        ' instead of filling a new one.
        Dim CaseID As Integer
        ' The case count follows UseExtendedDef, and ResetCases is called before any S1.S(...)
        ' access below. With the extended definitions the blocks write up to index 8.
        If UseExtendedDef Then
            S1.ResetCases(8)

        Else
            S1.ResetCases(7)


        End If

        ' These code-level flags are written the same way whether or not UseExtendedDef is set.
        ' Only the case count and the per-case extended factors depend on that argument.
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 4
        ' The built-in name is written first, so the check below can only replace it. For example,
        ' OverWriteName "Project A" leaves Name as "Project A", and a single space also replaces
        ' it because " " is not equal to "". A Nothing argument compares equal to "" in Visual
        ' Basic, so it keeps the built-in name.
        S1.Name = "AASHTO LRFD 9 (2020)"
        If OverWriteName <> "" Then
            S1.Name = OverWriteName

        End If


        ' The pile resistance case arrays are redimensioned with (2, 2) before the two pile factor
        ' sets below are written into S1.PileR and S1.PileR_AASHTO.
        S1.RedimPileResistanceCases(2, 2)


        ' MYV is a local object used only to run SetDefaultServiceUSA with S1.PileR as its
        ' argument. MYV itself is never stored on S1.
        Dim MYV As New PileResistanceFactors(0)
        MYV.SetDefaultServiceUSA(S1.PileR)
        ' The AASHTO pile resistance factors go to the separate PileR_AASHTO member. HasAASHTOdefs
        ' is raised even when UseExtendedDef is False.
        SetUpAASHTO_PileResistanceFactors_9TH(S1.PileR_AASHTO)
        S1.HasAASHTOdefs = True

        CaseID = 0
        S1.S(CaseID).Name = "Service I"
        S1.S(CaseID).Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"

        ' F_C, F_Fr and F_Su are 1 in every case this routine writes, so the cases differ only in
        ' load, resistance and FS factors, never in these three soil strength factors.
        S1.S(CaseID).F_C = 1
        S1.S(CaseID).F_Fr = 1
        S1.S(CaseID).F_Su = 1
        ' F_EQ is 0 here and in all strength cases, so no earthquake load is scaled in until the
        ' extreme cases.
        S1.S(CaseID).F_EQ = 0

        ' F_LP and F_LV stay at 1 in Service I. The strength cases raise them, for example F_LV to
        ' 1.75 in Strength Ia and Strength Ib.
        S1.S(CaseID).F_LP = 1
        S1.S(CaseID).F_LV = 1
        S1.S(CaseID).F_ANCH_P = 1
        S1.S(CaseID).F_ANCH_T = 1

        S1.S(CaseID).F_Wall = 1

        ' 1.0# is a Double literal and has the same value as the plain 1 written on the
        ' neighbouring lines.
        S1.S(CaseID).F_gDSTAB = 1.0#

        S1.S(CaseID).F_gSTAB = 1

        S1.S(CaseID).F_RES = 1

        ' The water, hydraulic and earth-pressure factors are 1 here. Among these, only
        ' F_DriveEarth changes later, to 1.35 in the strength cases.
        S1.S(CaseID).F_WaterDR = 1
        S1.S(CaseID).F_WaterRES = 1

        S1.S(CaseID).F_HYDgDST = 1
        S1.S(CaseID).F_HYDgSTAB = 1

        S1.S(CaseID).F_DriveEarth = 1

        ' UseGlobalMultiplierInParatie is False in every case below as well.
        S1.S(CaseID).UseGlobalMultiplierInParatie = False

        S1.S(CaseID).F_LPfavor = 1#
        S1.S(CaseID).F_LVfavor = 1#
        S1.S(CaseID).UseWallFS = False

        ' AllowFSgeoUSER is True in every case this routine writes.
        S1.S(CaseID).AllowFSgeoUSER = True

        ' Only case 0 is a service case. Every other case sets IsService False.
        S1.S(CaseID).IsService = True
        ' F_Qskin stays 1 in all cases. The nail skin factors are 2, and 1.8 for tested nails,
        ' only here; every other case uses 1.54 and 1.39.
        S1.S(CaseID).F_Qskin = 1
        S1.S(CaseID).F_QskinNails = 2
        S1.S(CaseID).F_QskinNailsTests = 1.8
        S1.S(CaseID).F_CnailM = 1
        S1.S(CaseID).F_FrNailM = 1
        S1.S(CaseID).F_SuNailM = 1
        S1.S(CaseID).F_PL = 1
        S1.S(CaseID).F_EksB = 1

        ' RcombPiles 0 and RcombHelical 2 are the same in every case, so any change must be made
        ' in each block.
        S1.S(CaseID).RcombPiles = 0
        S1.S(CaseID).RcombHelical = 2

        ' F_Bearing is 1 only in Service I; every later case uses 1.818. F_Slope and F_Sliding
        ' stay 1 throughout.
        S1.S(CaseID).F_Slope = 1
        S1.S(CaseID).F_Bearing = 1
        S1.S(CaseID).F_Sliding = 1

        ' F_BearingMSE is 1 here, while every later case stores 4/2.6, which is about 1.538.
        S1.S(CaseID).F_BearingMSE = 1

        ' UseInSlope is True only in Service I. This matches the strength descriptions, which say
        ' those combinations do not apply to slope stability. UseOnlyInSlope is False in every
        ' case.
        S1.S(CaseID).UseOnlyInSlope = False
        S1.S(CaseID).UseInSlope = True

        ' A nail structural FS of 2 is applied only here. The strength and extreme cases turn
        ' UseFS_STR_Nails off and leave FS_STR_NAILS at 1.
        S1.S(CaseID).UseFS_STR_Nails = True
        S1.S(CaseID).FS_STR_NAILS = 2

        ' Both custom driving FS switches are off in Service I, with their values left at 1. The
        ' later cases switch them on.
        S1.S(CaseID).UseCustomFS_DriveActive = False
        S1.S(CaseID).FS_DriveActive = 1
        S1.S(CaseID).UseCustomFS_DriveAtRest = False
        S1.S(CaseID).FS_DriveAtRest = 1
        S1.S(CaseID).LinkCaseToSpecificSlopeCase = False
        ' No case links to a specific slope case. LinkCaseToSpecificSlopeCase is False and
        ' SlopeLinkCase is 0 in every block.
        S1.S(CaseID).SlopeLinkCase = 0



        ' HasFSslopeRequirements is True only here, so this is the only case whose slope minimums
        ' are all positive. The values are general 1.0, excavation 1.2, temporary 1.333, permanent
        ' 1.538, and 1.1 for both extreme slope cases.
        S1.S(CaseID).HasFSslopeRequirements = True
        S1.S(CaseID).FS_SlopeMinRequired_0General = 1.0#
        S1.S(CaseID).FS_SlopeMinRequired_1Excavate = 1.2
        ' 4/3 rounded to three places gives 1.333.
        S1.S(CaseID).FS_SlopeMinRequired_2Temporary = Math.Round(4.0# / 3.0#, 3)
        ' 4/2.6 rounded to three places gives 1.538. The strength and extreme cases store the same
        ' ratio unrounded in F_BearingMSE (1.5384615...), so the two do not match to the last
        ' digit.
        S1.S(CaseID).FS_SlopeMinRequired_3Permanent = Math.Round(4.0# / 2.6#, 3)
        S1.S(CaseID).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(CaseID).FS_SlopeMinRequired_4ExtremeEQK = 1.1
        ' DivideRatEnd is False in every case.
        S1.S(CaseID).DivideRatEnd = False

        ' The nail facing FS values, 1.35 with the switch on and 1.5 for permanent facing, are
        ' identical in every case.
        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).UseFS_STR_SoinNailFacing = True
        S1.S(CaseID).FS_STR_SoilNailFacingPermanent = 1.5

        ' The six reinforcement values are the same in each block: steel strip 0.75 static and 1
        ' for earthquake, steel grid 0.65 and 0.85, and geosynthetics 0.9 and 1.2. A change to one
        ' of them has to be repeated in every case.
        S1.S(CaseID).UseSoilReinf_FS = True 'AASTHO SOIL SERVICE II is 0.9
        If S1.S(CaseID).UseSoilReinf_FS = True Then
            S1.S(CaseID).FS_SteelStrip_Static = 0.75
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 0.65
            S1.S(CaseID).FS_SteelGrid_Eq = 0.85
            S1.S(CaseID).FS_Geosynthetics_Static = 0.9
            S1.S(CaseID).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(CaseID).FS_SteelStrip_Static = 1
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 1
            S1.S(CaseID).FS_SteelGrid_Eq = 1
            S1.S(CaseID).FS_Geosynthetics_Static = 1
            S1.S(CaseID).FS_Geosynthetics_Eq = 1
        End If


        S1.S(CaseID).UseCustomGravityWallFactors = False
        S1.S(CaseID).F_gWall_Bearing = 1
        S1.S(CaseID).F_gWall_Sliding = 1
        S1.S(CaseID).F_gBackFill_Bearing = 1
        S1.S(CaseID).F_gBackFill_Sliding = 1

        ' Strength Ia block. It takes the live load at 1.75 and keeps the permanent load at 1
        ' while lowering its favorable factor, as the description says, to the minimum.
        CaseID = 1
        S1.S(CaseID).Name = "Strength Ia"
        S1.S(CaseID).Description = "Basic load combination relating to normal use without wind (with min factors for permanent favorable loads). Combination is not applicable to slope stability analysis."

        S1.S(CaseID).F_C = 1
        S1.S(CaseID).F_Fr = 1
        S1.S(CaseID).F_Su = 1
        S1.S(CaseID).F_EQ = 0

        S1.S(CaseID).F_LP = 1
        ' F_LV is 1.75 only in Strength Ia and Strength Ib.
        S1.S(CaseID).F_LV = 1.75
        ' F_ANCH_P is 1.11 in every strength and extreme case but 1 in Service I. F_RES of 1.33
        ' and F_DriveEarth of 1.35 apply to the strength cases only; the extreme cases go back to
        ' 1.
        S1.S(CaseID).F_ANCH_P = 1.11
        ' F_ANCH_T is 1 in every case; only F_ANCH_P changes between the service case and the
        ' others.
        S1.S(CaseID).F_ANCH_T = 1

        S1.S(CaseID).F_Wall = 1

        ' The stabilising and destabilising weight factors stay 1 in all cases. The strength cases
        ' scale driving earth pressure and resistance instead, through F_DriveEarth and F_RES.
        S1.S(CaseID).F_gDSTAB = 1

        S1.S(CaseID).F_gSTAB = 1

        S1.S(CaseID).F_RES = 1.33

        S1.S(CaseID).F_WaterDR = 1
        S1.S(CaseID).F_WaterRES = 1

        S1.S(CaseID).F_HYDgDST = 1
        S1.S(CaseID).F_HYDgSTAB = 1

        S1.S(CaseID).F_DriveEarth = 1.35

        S1.S(CaseID).UseGlobalMultiplierInParatie = False

        ' Strength Ia alone sets F_LPfavor to 0.9. This gives the "min factors for permanent
        ' favorable loads" named in its description, and is the one value that separates it from
        ' Strength Ib apart from F_LP.
        S1.S(CaseID).F_LPfavor = 0.9#
        S1.S(CaseID).F_LVfavor = 0#

        S1.S(CaseID).UseWallFS = False

        S1.S(CaseID).AllowFSgeoUSER = True

        S1.S(CaseID).IsService = False
        S1.S(CaseID).F_Qskin = 1
        ' These are the nail skin factors shared by every strength and extreme case: 1.54, or 1.39
        ' when tests are counted.
        S1.S(CaseID).F_QskinNails = 1.54
        S1.S(CaseID).F_QskinNailsTests = 1.39

        S1.S(CaseID).F_CnailM = 1
        S1.S(CaseID).F_FrNailM = 1
        S1.S(CaseID).F_SuNailM = 1
        S1.S(CaseID).F_PL = 1
        S1.S(CaseID).F_EksB = 1

        S1.S(CaseID).RcombPiles = 0
        S1.S(CaseID).RcombHelical = 2
        S1.S(CaseID).F_Slope = 1
        ' The bearing factor 1.818 is shared by every case from here on, the extreme ones
        ' included.
        S1.S(CaseID).F_Bearing = 1.818
        S1.S(CaseID).F_Sliding = 1
        S1.S(CaseID).F_BearingMSE = 1.0# * 4 / 2.6

        S1.S(CaseID).UseOnlyInSlope = False
        ' UseInSlope is False, so this combination is kept out of slope use, matching its
        ' description.
        S1.S(CaseID).UseInSlope = False

        ' The nail structural FS is switched off and left at 1 in this and every later case.
        S1.S(CaseID).UseFS_STR_Nails = False
        S1.S(CaseID).FS_STR_NAILS = 1
        ' The strength cases raise the active and at-rest driving FS to 1.5 and 1.35. The extreme
        ' cases keep both custom switches on but set both values to 1.
        S1.S(CaseID).UseCustomFS_DriveActive = True
        S1.S(CaseID).FS_DriveActive = 1.5
        S1.S(CaseID).UseCustomFS_DriveAtRest = True

        S1.S(CaseID).FS_DriveAtRest = 1.35
        S1.S(CaseID).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseID).SlopeLinkCase = 0

        ' With the requirement flag False, only the general minimum keeps a value of 1. The five
        ' specific minimums are -1 here and in every later case.
        S1.S(CaseID).HasFSslopeRequirements = False
        S1.S(CaseID).FS_SlopeMinRequired_0General = 1
        S1.S(CaseID).FS_SlopeMinRequired_1Excavate = -1
        S1.S(CaseID).FS_SlopeMinRequired_2Temporary = -1
        S1.S(CaseID).FS_SlopeMinRequired_3Permanent = -1
        S1.S(CaseID).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(CaseID).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(CaseID).DivideRatEnd = False

        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).UseFS_STR_SoinNailFacing = True
        S1.S(CaseID).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(CaseID).UseSoilReinf_FS = True 'AASTHO SOIL SERVICE II is 0.9
        If S1.S(CaseID).UseSoilReinf_FS = True Then
            S1.S(CaseID).FS_SteelStrip_Static = 0.75
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 0.65
            S1.S(CaseID).FS_SteelGrid_Eq = 0.85
            S1.S(CaseID).FS_Geosynthetics_Static = 0.9
            S1.S(CaseID).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(CaseID).FS_SteelStrip_Static = 1
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 1
            S1.S(CaseID).FS_SteelGrid_Eq = 1
            S1.S(CaseID).FS_Geosynthetics_Static = 1
            S1.S(CaseID).FS_Geosynthetics_Eq = 1
        End If

        ' The gravity wall factors are switched on here with the same four values that every later
        ' case uses.
        S1.S(CaseID).UseCustomGravityWallFactors = True
        S1.S(CaseID).F_gWall_Bearing = 1.25
        S1.S(CaseID).F_gWall_Sliding = 0.9
        S1.S(CaseID).F_gBackFill_Bearing = 1.35
        S1.S(CaseID).F_gBackFill_Sliding = 1.0#


        ' Nothing in this branch runs when UseExtendedDef is False, so without the extended
        ' definitions each case keeps only the plain factors written above.
        If UseExtendedDef Then

            ' UseExtendedAASHTOdefinitions is written only inside this branch. Without extended
            ' definitions, the routine never writes the flag on any case.
            S1.S(CaseID).UseExtendedAASHTOdefinitions = True
            ' The second argument is not CaseID. Strength Ia and Strength Ib both pass 1. From
            ' Strength II on it is CaseID minus one: 2 for case 3, up to 7 for case 8. Keep this
            ' mapping if cases are inserted or reordered.
            SetAASHTOcaseFactors(S1.S(CaseID), AASHTO_2010_StrengthI, False)
            ' These calls come after SetAASHTOcaseFactors, so the separate live-load and wind
            ' pairs given here are the ones left on the case, whatever that call writes to them.
            ' Both pairs are zero in Strength Ia and Strength Ib.
            S1.S(CaseID).FS_WL.SetValues(0, 0)
            S1.S(CaseID).FS_WS.SetValues(0.0#, 0.0#)

        End If


        ' Strength Ib block. Apart from its name and description, it repeats Strength Ia except
        ' for the two permanent load values noted below.
        CaseID = 2
        S1.S(CaseID).Name = "Strength Ib"
        S1.S(CaseID).Description = "Basic load combination relating to normal use without wind (with max factors for permanent favorable loads). Combination is not applicable to slope stability analysis."

        S1.S(CaseID).F_C = 1
        S1.S(CaseID).F_Fr = 1
        S1.S(CaseID).F_Su = 1
        S1.S(CaseID).F_EQ = 0

        ' Strength Ib differs from Strength Ia only in F_LP (1.35 here, 1 there) and F_LPfavor (1
        ' here, 0.9 there). Both cases pass the same factor set to SetAASHTOcaseFactors.
        S1.S(CaseID).F_LP = 1.35
        S1.S(CaseID).F_LV = 1.75
        S1.S(CaseID).F_ANCH_P = 1.11
        S1.S(CaseID).F_ANCH_T = 1

        S1.S(CaseID).F_Wall = 1

        S1.S(CaseID).F_gDSTAB = 1

        S1.S(CaseID).F_gSTAB = 1

        S1.S(CaseID).F_RES = 1.33

        S1.S(CaseID).F_WaterDR = 1
        S1.S(CaseID).F_WaterRES = 1

        S1.S(CaseID).F_HYDgDST = 1
        S1.S(CaseID).F_HYDgSTAB = 1

        ' F_DriveEarth 1.35 and F_RES 1.33 are repeated unchanged in every strength case.
        S1.S(CaseID).F_DriveEarth = 1.35


        S1.S(CaseID).UseGlobalMultiplierInParatie = False


        S1.S(CaseID).F_LPfavor = 1#
        S1.S(CaseID).F_LVfavor = 0#

        S1.S(CaseID).UseWallFS = False

        S1.S(CaseID).AllowFSgeoUSER = True

        S1.S(CaseID).IsService = False
        S1.S(CaseID).F_Qskin = 1
        S1.S(CaseID).F_QskinNails = 1.54
        S1.S(CaseID).F_QskinNailsTests = 1.39
        S1.S(CaseID).F_CnailM = 1
        S1.S(CaseID).F_FrNailM = 1
        S1.S(CaseID).F_SuNailM = 1
        S1.S(CaseID).F_PL = 1
        S1.S(CaseID).F_EksB = 1

        ' The pile, bearing and MSE factors repeat the Strength Ia values.
        S1.S(CaseID).RcombPiles = 0
        S1.S(CaseID).RcombHelical = 2
        S1.S(CaseID).F_Slope = 1
        S1.S(CaseID).F_Bearing = 1.818
        S1.S(CaseID).F_Sliding = 1
        S1.S(CaseID).F_BearingMSE = 1.0# * 4 / 2.6

        S1.S(CaseID).UseOnlyInSlope = False
        S1.S(CaseID).UseInSlope = False

        S1.S(CaseID).UseFS_STR_Nails = False
        S1.S(CaseID).FS_STR_NAILS = 1
        S1.S(CaseID).UseCustomFS_DriveActive = True
        S1.S(CaseID).FS_DriveActive = 1.5
        S1.S(CaseID).UseCustomFS_DriveAtRest = True
        S1.S(CaseID).FS_DriveAtRest = 1.35

        S1.S(CaseID).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseID).SlopeLinkCase = 0
        ' The slope requirement pattern is the same as in Strength Ia: the flag is off, the
        ' general minimum is 1 and the rest are -1.
        S1.S(CaseID).HasFSslopeRequirements = False
        S1.S(CaseID).FS_SlopeMinRequired_0General = 1
        S1.S(CaseID).FS_SlopeMinRequired_1Excavate = -1
        S1.S(CaseID).FS_SlopeMinRequired_2Temporary = -1
        S1.S(CaseID).FS_SlopeMinRequired_3Permanent = -1
        S1.S(CaseID).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(CaseID).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(CaseID).DivideRatEnd = False

        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).UseFS_STR_SoinNailFacing = True
        S1.S(CaseID).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(CaseID).UseSoilReinf_FS = True 'AASTHO SOIL SERVICE II is 0.9
        If S1.S(CaseID).UseSoilReinf_FS = True Then
            S1.S(CaseID).FS_SteelStrip_Static = 0.75
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 0.65
            S1.S(CaseID).FS_SteelGrid_Eq = 0.85
            S1.S(CaseID).FS_Geosynthetics_Static = 0.9
            S1.S(CaseID).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(CaseID).FS_SteelStrip_Static = 1
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 1
            S1.S(CaseID).FS_SteelGrid_Eq = 1
            S1.S(CaseID).FS_Geosynthetics_Static = 1
            S1.S(CaseID).FS_Geosynthetics_Eq = 1
        End If


        S1.S(CaseID).UseCustomGravityWallFactors = True
        S1.S(CaseID).F_gWall_Bearing = 1.25
        S1.S(CaseID).F_gWall_Sliding = 0.9
        S1.S(CaseID).F_gBackFill_Bearing = 1.35
        S1.S(CaseID).F_gBackFill_Sliding = 1


        ' Strength Ib passes the same factor set and the same second argument as Strength Ia, and
        ' then zeroes the same two pairs.
        If UseExtendedDef Then

            S1.S(CaseID).UseExtendedAASHTOdefinitions = True
            SetAASHTOcaseFactors(S1.S(CaseID), AASHTO_2010_StrengthI, False)
            S1.S(CaseID).FS_WL.SetValues(0, 0)
            S1.S(CaseID).FS_WS.SetValues(0.0#, 0.0#)

        End If


        ' Strength II block. It matches Strength Ib except that the live load factor drops from
        ' 1.75 to 1.35.
        CaseID = 3
        S1.S(CaseID).Name = "Strength II"
        S1.S(CaseID).Description = "Load combination relating to the use of bridge by Owner-specified special design vehicles"


        S1.S(CaseID).F_C = 1
        S1.S(CaseID).F_Fr = 1
        S1.S(CaseID).F_Su = 1
        S1.S(CaseID).F_EQ = 0

        S1.S(CaseID).F_LP = 1.35
        S1.S(CaseID).F_LV = 1.35
        S1.S(CaseID).F_ANCH_P = 1.11
        S1.S(CaseID).F_ANCH_T = 1

        S1.S(CaseID).F_Wall = 1

        S1.S(CaseID).F_gDSTAB = 1

        S1.S(CaseID).F_gSTAB = 1

        S1.S(CaseID).F_RES = 1.33

        S1.S(CaseID).F_WaterDR = 1
        S1.S(CaseID).F_WaterRES = 1

        S1.S(CaseID).F_HYDgDST = 1
        S1.S(CaseID).F_HYDgSTAB = 1

        S1.S(CaseID).F_DriveEarth = 1.35


        S1.S(CaseID).UseGlobalMultiplierInParatie = False
        S1.S(CaseID).F_LPfavor = 1#
        S1.S(CaseID).F_LVfavor = 0#

        S1.S(CaseID).UseWallFS = False

        S1.S(CaseID).AllowFSgeoUSER = True

        S1.S(CaseID).IsService = False
        S1.S(CaseID).F_Qskin = 1
        S1.S(CaseID).F_QskinNails = 1.54
        S1.S(CaseID).F_QskinNailsTests = 1.39
        S1.S(CaseID).F_CnailM = 1
        S1.S(CaseID).F_FrNailM = 1
        S1.S(CaseID).F_SuNailM = 1
        S1.S(CaseID).F_PL = 1
        S1.S(CaseID).F_EksB = 1

        ' FS_STR_SoilNailFacing is also written again below with the same 1.35. The later write is
        ' the value that stands, so both lines must change together.
        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).RcombPiles = 0
        S1.S(CaseID).RcombHelical = 2
        S1.S(CaseID).F_Slope = 1
        S1.S(CaseID).F_Bearing = 1.818
        S1.S(CaseID).F_Sliding = 1
        S1.S(CaseID).F_BearingMSE = 1.0# * 4 / 2.6

        S1.S(CaseID).UseOnlyInSlope = False
        S1.S(CaseID).UseInSlope = False

        S1.S(CaseID).UseFS_STR_Nails = False
        S1.S(CaseID).FS_STR_NAILS = 1
        S1.S(CaseID).UseCustomFS_DriveActive = True
        S1.S(CaseID).FS_DriveActive = 1.5

        S1.S(CaseID).UseCustomFS_DriveAtRest = True
        S1.S(CaseID).FS_DriveAtRest = 1.35

        S1.S(CaseID).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseID).SlopeLinkCase = 0

        S1.S(CaseID).HasFSslopeRequirements = False
        S1.S(CaseID).FS_SlopeMinRequired_0General = 1
        S1.S(CaseID).FS_SlopeMinRequired_1Excavate = -1
        S1.S(CaseID).FS_SlopeMinRequired_2Temporary = -1
        S1.S(CaseID).FS_SlopeMinRequired_3Permanent = -1
        S1.S(CaseID).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(CaseID).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(CaseID).DivideRatEnd = False

        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).UseFS_STR_SoinNailFacing = True
        S1.S(CaseID).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(CaseID).UseSoilReinf_FS = True 'AASTHO SOIL SERVICE II is 0.9
        If S1.S(CaseID).UseSoilReinf_FS = True Then
            S1.S(CaseID).FS_SteelStrip_Static = 0.75
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 0.65
            S1.S(CaseID).FS_SteelGrid_Eq = 0.85
            S1.S(CaseID).FS_Geosynthetics_Static = 0.9
            S1.S(CaseID).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(CaseID).FS_SteelStrip_Static = 1
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 1
            S1.S(CaseID).FS_SteelGrid_Eq = 1
            S1.S(CaseID).FS_Geosynthetics_Static = 1
            S1.S(CaseID).FS_Geosynthetics_Eq = 1
        End If


        S1.S(CaseID).UseCustomGravityWallFactors = True
        S1.S(CaseID).F_gWall_Bearing = 1.25
        S1.S(CaseID).F_gWall_Sliding = 0.9
        S1.S(CaseID).F_gBackFill_Bearing = 1.35
        S1.S(CaseID).F_gBackFill_Sliding = 1


        If UseExtendedDef Then

            S1.S(CaseID).UseExtendedAASHTOdefinitions = True
            ' The Strength II factor set is passed with second argument 2, one less than CaseID.
            ' After the call, the live-load and wind pairs are zeroed.
            SetAASHTOcaseFactors(S1.S(CaseID), AASHTO_2010_StrengthII, False)
            S1.S(CaseID).FS_WL.SetValues(0, 0)
            S1.S(CaseID).FS_WS.SetValues(0.0#, 0.0#)
            ' FS_WA is set only in Strength II and Strength IV, both times to (1, 1).
            S1.S(CaseID).FS_WA.SetValues(1, 1)
            ' The name is set again after SetAASHTOcaseFactors, so the case keeps this label even
            ' if that call writes one. Strength III does the same, but the other extended cases do
            ' not.
            S1.S(CaseID).Name = "Strength II"
        End If



        ' Strength III block. It matches Strength II except that F_LV is 0. Its description is a
        ' single space rather than empty text.
        CaseID = 4
        S1.S(CaseID).Name = "Strength III"
        S1.S(CaseID).Description = " "

        S1.S(CaseID).F_C = 1
        S1.S(CaseID).F_Fr = 1
        S1.S(CaseID).F_Su = 1
        S1.S(CaseID).F_EQ = 0

        S1.S(CaseID).F_LP = 1.35
        ' Strength III and Strength IV drop the live load factor to 0. Strength II and Strength V
        ' use 1.35, and Strength Ia and Strength Ib use 1.75.
        S1.S(CaseID).F_LV = 0
        S1.S(CaseID).F_ANCH_P = 1.11
        S1.S(CaseID).F_ANCH_T = 1

        S1.S(CaseID).F_Wall = 1

        S1.S(CaseID).F_gDSTAB = 1

        S1.S(CaseID).F_gSTAB = 1

        S1.S(CaseID).F_RES = 1.33

        S1.S(CaseID).F_WaterDR = 1
        S1.S(CaseID).F_WaterRES = 1

        S1.S(CaseID).F_HYDgDST = 1
        S1.S(CaseID).F_HYDgSTAB = 1

        S1.S(CaseID).F_DriveEarth = 1.35

        S1.S(CaseID).UseGlobalMultiplierInParatie = False

        S1.S(CaseID).F_LPfavor = 1#
        S1.S(CaseID).F_LVfavor = 0#
        S1.S(CaseID).UseWallFS = False

        S1.S(CaseID).AllowFSgeoUSER = True

        S1.S(CaseID).IsService = False

        S1.S(CaseID).F_Qskin = 1
        S1.S(CaseID).F_QskinNails = 1.54
        S1.S(CaseID).F_QskinNailsTests = 1.39
        S1.S(CaseID).F_CnailM = 1
        S1.S(CaseID).F_FrNailM = 1
        S1.S(CaseID).F_SuNailM = 1
        S1.S(CaseID).F_PL = 1
        S1.S(CaseID).F_EksB = 1

        ' Like Strength II, this block sets FS_STR_SoilNailFacing twice to 1.35.
        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).RcombPiles = 0
        S1.S(CaseID).RcombHelical = 2

        S1.S(CaseID).F_Slope = 1
        S1.S(CaseID).F_Bearing = 1.818
        S1.S(CaseID).F_Sliding = 1
        S1.S(CaseID).F_BearingMSE = 1.0# * 4 / 2.6

        S1.S(CaseID).UseOnlyInSlope = False
        S1.S(CaseID).UseInSlope = False

        S1.S(CaseID).UseFS_STR_Nails = False
        S1.S(CaseID).FS_STR_NAILS = 1
        S1.S(CaseID).UseCustomFS_DriveActive = True
        S1.S(CaseID).FS_DriveActive = 1.5
        S1.S(CaseID).UseCustomFS_DriveAtRest = True
        S1.S(CaseID).FS_DriveAtRest = 1.35
        S1.S(CaseID).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseID).SlopeLinkCase = 0

        S1.S(CaseID).HasFSslopeRequirements = False
        S1.S(CaseID).FS_SlopeMinRequired_0General = 1
        S1.S(CaseID).FS_SlopeMinRequired_1Excavate = -1
        S1.S(CaseID).FS_SlopeMinRequired_2Temporary = -1
        S1.S(CaseID).FS_SlopeMinRequired_3Permanent = -1
        S1.S(CaseID).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(CaseID).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(CaseID).DivideRatEnd = False

        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).UseFS_STR_SoinNailFacing = True
        S1.S(CaseID).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(CaseID).UseSoilReinf_FS = True 'AASTHO SOIL SERVICE II is 0.9
        If S1.S(CaseID).UseSoilReinf_FS = True Then
            S1.S(CaseID).FS_SteelStrip_Static = 0.75
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 0.65
            S1.S(CaseID).FS_SteelGrid_Eq = 0.85
            S1.S(CaseID).FS_Geosynthetics_Static = 0.9
            S1.S(CaseID).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(CaseID).FS_SteelStrip_Static = 1
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 1
            S1.S(CaseID).FS_SteelGrid_Eq = 1
            S1.S(CaseID).FS_Geosynthetics_Static = 1
            S1.S(CaseID).FS_Geosynthetics_Eq = 1
        End If

        S1.S(CaseID).UseCustomGravityWallFactors = True
        S1.S(CaseID).F_gWall_Bearing = 1.25
        S1.S(CaseID).F_gWall_Sliding = 0.9
        S1.S(CaseID).F_gBackFill_Bearing = 1.35
        S1.S(CaseID).F_gBackFill_Sliding = 1


        If UseExtendedDef Then

            S1.S(CaseID).UseExtendedAASHTOdefinitions = True
            ' The Strength III factor set is passed with second argument 3.
            SetAASHTOcaseFactors(S1.S(CaseID), AASHTO_2010_StrengthIII, False)
            S1.S(CaseID).FS_WL.SetValues(0, 0)
            ' Of the extended cases, only Strength III and Strength V give FS_WS a non-zero first
            ' value. Only Strength V also gives FS_WL one.
            S1.S(CaseID).FS_WS.SetValues(1, 0)
            S1.S(CaseID).Name = "Strength III"
        End If


        ' Strength IV block. Its plain factors match Strength III line for line, and its
        ' description repeats Strength II's. It differs only in the extended branch, where the
        ' wind pair stays zero, FS_WA is set and the name is not written again.
        CaseID = 5
        S1.S(CaseID).Name = "Strength IV"
        S1.S(CaseID).Description = "Load combination relating to the use of bridge by Owner-specified special design vehicles"

        S1.S(CaseID).F_C = 1
        S1.S(CaseID).F_Fr = 1
        S1.S(CaseID).F_Su = 1
        S1.S(CaseID).F_EQ = 0

        S1.S(CaseID).F_LP = 1.35
        S1.S(CaseID).F_LV = 0
        S1.S(CaseID).F_ANCH_P = 1.11
        S1.S(CaseID).F_ANCH_T = 1

        S1.S(CaseID).F_Wall = 1

        S1.S(CaseID).F_gDSTAB = 1

        S1.S(CaseID).F_gSTAB = 1

        S1.S(CaseID).F_RES = 1.33

        S1.S(CaseID).F_WaterDR = 1
        S1.S(CaseID).F_WaterRES = 1

        S1.S(CaseID).F_HYDgDST = 1
        S1.S(CaseID).F_HYDgSTAB = 1

        S1.S(CaseID).F_DriveEarth = 1.35

        S1.S(CaseID).UseGlobalMultiplierInParatie = False

        S1.S(CaseID).F_LPfavor = 1#
        S1.S(CaseID).F_LVfavor = 0#

        S1.S(CaseID).UseWallFS = False

        S1.S(CaseID).AllowFSgeoUSER = True

        S1.S(CaseID).IsService = False

        S1.S(CaseID).F_Qskin = 1
        S1.S(CaseID).F_QskinNails = 1.54
        S1.S(CaseID).F_QskinNailsTests = 1.39
        S1.S(CaseID).F_CnailM = 1
        S1.S(CaseID).F_FrNailM = 1
        S1.S(CaseID).F_SuNailM = 1
        S1.S(CaseID).F_PL = 1
        S1.S(CaseID).F_EksB = 1
        ' FS_STR_SoilNailFacing is written here and again below, as in the two previous strength
        ' cases.
        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).RcombPiles = 0
        S1.S(CaseID).RcombHelical = 2
        S1.S(CaseID).F_Slope = 1
        S1.S(CaseID).F_Bearing = 1.818
        S1.S(CaseID).F_Sliding = 1
        S1.S(CaseID).F_BearingMSE = 1.0# * 4 / 2.6

        S1.S(CaseID).UseOnlyInSlope = False
        S1.S(CaseID).UseInSlope = False

        S1.S(CaseID).UseFS_STR_Nails = False
        S1.S(CaseID).FS_STR_NAILS = 1
        S1.S(CaseID).UseCustomFS_DriveActive = True
        S1.S(CaseID).FS_DriveActive = 1.5
        S1.S(CaseID).UseCustomFS_DriveAtRest = True
        S1.S(CaseID).FS_DriveAtRest = 1.35
        S1.S(CaseID).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseID).SlopeLinkCase = 0
        S1.S(CaseID).HasFSslopeRequirements = False
        S1.S(CaseID).FS_SlopeMinRequired_0General = 1
        S1.S(CaseID).FS_SlopeMinRequired_1Excavate = -1
        S1.S(CaseID).FS_SlopeMinRequired_2Temporary = -1
        S1.S(CaseID).FS_SlopeMinRequired_3Permanent = -1
        S1.S(CaseID).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(CaseID).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(CaseID).DivideRatEnd = False

        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).UseFS_STR_SoinNailFacing = True
        S1.S(CaseID).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(CaseID).UseSoilReinf_FS = True 'AASTHO SOIL SERVICE II is 0.9
        If S1.S(CaseID).UseSoilReinf_FS = True Then
            S1.S(CaseID).FS_SteelStrip_Static = 0.75
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 0.65
            S1.S(CaseID).FS_SteelGrid_Eq = 0.85
            S1.S(CaseID).FS_Geosynthetics_Static = 0.9
            S1.S(CaseID).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(CaseID).FS_SteelStrip_Static = 1
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 1
            S1.S(CaseID).FS_SteelGrid_Eq = 1
            S1.S(CaseID).FS_Geosynthetics_Static = 1
            S1.S(CaseID).FS_Geosynthetics_Eq = 1
        End If

        S1.S(CaseID).UseCustomGravityWallFactors = True
        S1.S(CaseID).F_gWall_Bearing = 1.25
        S1.S(CaseID).F_gWall_Sliding = 0.9
        S1.S(CaseID).F_gBackFill_Bearing = 1.35
        S1.S(CaseID).F_gBackFill_Sliding = 1


        If UseExtendedDef Then

            S1.S(CaseID).UseExtendedAASHTOdefinitions = True
            ' The Strength IV factor set is passed with second argument 4, and FS_WA is set after
            ' it together with the zeroed pairs.
            SetAASHTOcaseFactors(S1.S(CaseID), AASHTO_2010_StrengthIV, False)
            S1.S(CaseID).FS_WL.SetValues(0, 0)
            S1.S(CaseID).FS_WS.SetValues(0.0#, 0.0#)
            S1.S(CaseID).FS_WA.SetValues(1, 1)

        End If

        ' Strength V block. Its plain factors match Strength II, including the live load factor of
        ' 1.35; only the description and the extended pairs differ.
        CaseID = 6
        S1.S(CaseID).Name = "Strength V"
        S1.S(CaseID).Description = "Load combination relating for wind"

        S1.S(CaseID).F_C = 1
        S1.S(CaseID).F_Fr = 1
        S1.S(CaseID).F_Su = 1
        S1.S(CaseID).F_EQ = 0

        S1.S(CaseID).F_LP = 1.35
        S1.S(CaseID).F_LV = 1.35
        S1.S(CaseID).F_ANCH_P = 1.11
        S1.S(CaseID).F_ANCH_T = 1

        S1.S(CaseID).F_Wall = 1

        S1.S(CaseID).F_gDSTAB = 1

        S1.S(CaseID).F_gSTAB = 1

        S1.S(CaseID).F_RES = 1.33

        S1.S(CaseID).F_WaterDR = 1
        S1.S(CaseID).F_WaterRES = 1

        S1.S(CaseID).F_HYDgDST = 1
        S1.S(CaseID).F_HYDgSTAB = 1

        S1.S(CaseID).F_DriveEarth = 1.35

        S1.S(CaseID).UseGlobalMultiplierInParatie = False
        S1.S(CaseID).F_LPfavor = 1#
        S1.S(CaseID).F_LVfavor = 0#

        S1.S(CaseID).UseWallFS = False

        S1.S(CaseID).AllowFSgeoUSER = True

        S1.S(CaseID).IsService = False
        S1.S(CaseID).F_Qskin = 1
        S1.S(CaseID).F_QskinNails = 1.54
        S1.S(CaseID).F_QskinNailsTests = 1.39

        S1.S(CaseID).F_CnailM = 1
        S1.S(CaseID).F_FrNailM = 1
        S1.S(CaseID).F_SuNailM = 1
        S1.S(CaseID).F_PL = 1
        S1.S(CaseID).F_EksB = 1
        ' As in Strength II to IV, the facing FS is written a second time below.
        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).RcombPiles = 0
        S1.S(CaseID).RcombHelical = 2
        S1.S(CaseID).F_Slope = 1
        S1.S(CaseID).F_Bearing = 1.818
        S1.S(CaseID).F_Sliding = 1
        S1.S(CaseID).F_BearingMSE = 1.0# * 4 / 2.6

        S1.S(CaseID).UseOnlyInSlope = False
        S1.S(CaseID).UseInSlope = False

        S1.S(CaseID).UseFS_STR_Nails = False
        S1.S(CaseID).FS_STR_NAILS = 1
        S1.S(CaseID).UseCustomFS_DriveActive = True
        S1.S(CaseID).FS_DriveActive = 1.5
        S1.S(CaseID).UseCustomFS_DriveAtRest = True
        S1.S(CaseID).FS_DriveAtRest = 1.35
        S1.S(CaseID).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseID).SlopeLinkCase = 0
        S1.S(CaseID).HasFSslopeRequirements = False
        S1.S(CaseID).FS_SlopeMinRequired_0General = 1
        S1.S(CaseID).FS_SlopeMinRequired_1Excavate = -1
        S1.S(CaseID).FS_SlopeMinRequired_2Temporary = -1
        S1.S(CaseID).FS_SlopeMinRequired_3Permanent = -1
        S1.S(CaseID).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(CaseID).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(CaseID).DivideRatEnd = False

        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).UseFS_STR_SoinNailFacing = True
        S1.S(CaseID).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(CaseID).UseSoilReinf_FS = True 'AASTHO SOIL SERVICE II is 0.9
        If S1.S(CaseID).UseSoilReinf_FS = True Then
            S1.S(CaseID).FS_SteelStrip_Static = 0.75
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 0.65
            S1.S(CaseID).FS_SteelGrid_Eq = 0.85
            S1.S(CaseID).FS_Geosynthetics_Static = 0.9
            S1.S(CaseID).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(CaseID).FS_SteelStrip_Static = 1
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 1
            S1.S(CaseID).FS_SteelGrid_Eq = 1
            S1.S(CaseID).FS_Geosynthetics_Static = 1
            S1.S(CaseID).FS_Geosynthetics_Eq = 1
        End If

        S1.S(CaseID).UseCustomGravityWallFactors = True
        S1.S(CaseID).F_gWall_Bearing = 1.25
        S1.S(CaseID).F_gWall_Sliding = 0.9
        S1.S(CaseID).F_gBackFill_Bearing = 1.35
        S1.S(CaseID).F_gBackFill_Sliding = 1


        If UseExtendedDef Then

            S1.S(CaseID).UseExtendedAASHTOdefinitions = True
            ' The Strength V factor set is passed with second argument 5.
            SetAASHTOcaseFactors(S1.S(CaseID), AASHTO_2010_StrengthV, False)
            ' Strength V is the only case that gives FS_WL a non-zero first value. It also gives
            ' FS_WS a first value of 1, and both second values stay 0.
            S1.S(CaseID).FS_WL.SetValues(1, 0)
            S1.S(CaseID).FS_WS.SetValues(1.0#, 0.0#)

        End If


        CaseID = 7
        S1.S(CaseID).Name = "Extreme I"
        S1.S(CaseID).Description = "EQK: Load combination including earthquake, load factor gammaEQ might have to be determined for each project."


        S1.S(CaseID).F_C = 1
        S1.S(CaseID).F_Fr = 1
        S1.S(CaseID).F_Su = 1
        ' F_EQ is 1 only in the extreme cases and 0 in all others. Here the live load falls to 0.5
        ' and F_LP to 1. The description notes that the earthquake factor may need to be set per
        ' project.
        S1.S(CaseID).F_EQ = 1.0

        S1.S(CaseID).F_LP = 1#
        S1.S(CaseID).F_LV = 0.5
        S1.S(CaseID).F_ANCH_P = 1.11
        S1.S(CaseID).F_ANCH_T = 1

        S1.S(CaseID).F_Wall = 1

        S1.S(CaseID).F_gDSTAB = 1

        S1.S(CaseID).F_gSTAB = 1

        S1.S(CaseID).F_RES = 1

        S1.S(CaseID).F_WaterDR = 1
        S1.S(CaseID).F_WaterRES = 1

        S1.S(CaseID).F_HYDgDST = 1
        S1.S(CaseID).F_HYDgSTAB = 1

        S1.S(CaseID).F_DriveEarth = 1


        S1.S(CaseID).UseGlobalMultiplierInParatie = False


        S1.S(CaseID).F_LPfavor = 1#
        ' The favorable factors match the strength cases: F_LPfavor 1 and F_LVfavor 0.
        S1.S(CaseID).F_LVfavor = 0#
        S1.S(CaseID).UseWallFS = False

        S1.S(CaseID).AllowFSgeoUSER = True

        S1.S(CaseID).IsService = False
        S1.S(CaseID).F_Qskin = 1
        S1.S(CaseID).F_QskinNails = 1.54
        S1.S(CaseID).F_QskinNailsTests = 1.39
        S1.S(CaseID).F_CnailM = 1
        S1.S(CaseID).F_FrNailM = 1
        S1.S(CaseID).F_SuNailM = 1
        S1.S(CaseID).F_PL = 1
        S1.S(CaseID).F_EksB = 1

        S1.S(CaseID).RcombPiles = 0
        S1.S(CaseID).RcombHelical = 2
        S1.S(CaseID).F_Slope = 1
        ' F_Bearing 1.818 and F_BearingMSE 4/2.6 keep the strength values in the extreme cases,
        ' even though F_RES returns to 1.
        S1.S(CaseID).F_Bearing = 1.818
        S1.S(CaseID).F_Sliding = 1
        S1.S(CaseID).F_BearingMSE = 1.0# * 4 / 2.6

        S1.S(CaseID).UseOnlyInSlope = False
        S1.S(CaseID).UseInSlope = False


        S1.S(CaseID).UseFS_STR_Nails = False
        S1.S(CaseID).FS_STR_NAILS = 1
        S1.S(CaseID).UseCustomFS_DriveActive = True
        S1.S(CaseID).FS_DriveActive = 1.0#
        S1.S(CaseID).UseCustomFS_DriveAtRest = True
        S1.S(CaseID).FS_DriveAtRest = 1.0#

        S1.S(CaseID).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseID).SlopeLinkCase = 0
        S1.S(CaseID).HasFSslopeRequirements = False
        S1.S(CaseID).FS_SlopeMinRequired_0General = 1
        S1.S(CaseID).FS_SlopeMinRequired_1Excavate = -1
        S1.S(CaseID).FS_SlopeMinRequired_2Temporary = -1
        S1.S(CaseID).FS_SlopeMinRequired_3Permanent = -1
        S1.S(CaseID).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(CaseID).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(CaseID).DivideRatEnd = False

        S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseID).UseFS_STR_SoinNailFacing = True
        S1.S(CaseID).FS_STR_SoilNailFacingPermanent = 1.5

        ' The reinforcement values match every other case; this block just lacks the trailing
        ' remark.
        S1.S(CaseID).UseSoilReinf_FS = True
        If S1.S(CaseID).UseSoilReinf_FS = True Then

            S1.S(CaseID).FS_SteelStrip_Static = 0.75
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 0.65
            S1.S(CaseID).FS_SteelGrid_Eq = 0.85
            S1.S(CaseID).FS_Geosynthetics_Static = 0.9
            S1.S(CaseID).FS_Geosynthetics_Eq = 1.2

        Else

            S1.S(CaseID).FS_SteelStrip_Static = 1
            S1.S(CaseID).FS_SteelStrip_Eq = 1
            S1.S(CaseID).FS_SteelGrid_Static = 1
            S1.S(CaseID).FS_SteelGrid_Eq = 1
            S1.S(CaseID).FS_Geosynthetics_Static = 1
            S1.S(CaseID).FS_Geosynthetics_Eq = 1
        End If

        ' The gravity wall and backfill factors are the same as in all strength cases.
        S1.S(CaseID).UseCustomGravityWallFactors = True
        S1.S(CaseID).F_gWall_Bearing = 1.25
        S1.S(CaseID).F_gWall_Sliding = 0.9
        S1.S(CaseID).F_gBackFill_Bearing = 1.35
        S1.S(CaseID).F_gBackFill_Sliding = 1


        If UseExtendedDef Then

            S1.S(CaseID).UseExtendedAASHTOdefinitions = True
            SetAASHTOcaseFactors(S1.S(CaseID), AASHTO_2010_ExtremeEventI, False)
            ' Both live-load and wind pairs end as zero after the factor-set call.
            S1.S(CaseID).FS_WL.SetValues(0, 0)
            S1.S(CaseID).FS_WS.SetValues(0, 0)
        End If

        ' Extreme II exists only with the extended definitions. Without them, case 7 is the last
        ' case, matching ResetCases(7) above.
        If UseExtendedDef Then
            ' Extreme II block. Every plain value written here matches Extreme I, including F_EQ 1
            ' and F_LV 0.5. Only the name, the description and the factor set passed below differ.
            CaseID = 8
            S1.S(CaseID).Name = "Extreme II"
            S1.S(CaseID).Description = "Extreme load other than seismic"

            S1.S(CaseID).F_C = 1
            S1.S(CaseID).F_Fr = 1
            S1.S(CaseID).F_Su = 1
            S1.S(CaseID).F_EQ = 1

            S1.S(CaseID).F_LP = 1#
            S1.S(CaseID).F_LV = 0.5
            S1.S(CaseID).F_ANCH_P = 1.11
            S1.S(CaseID).F_ANCH_T = 1

            S1.S(CaseID).F_Wall = 1

            S1.S(CaseID).F_gDSTAB = 1

            S1.S(CaseID).F_gSTAB = 1

            S1.S(CaseID).F_RES = 1

            S1.S(CaseID).F_WaterDR = 1
            S1.S(CaseID).F_WaterRES = 1

            S1.S(CaseID).F_HYDgDST = 1
            S1.S(CaseID).F_HYDgSTAB = 1

            S1.S(CaseID).F_DriveEarth = 1

            S1.S(CaseID).UseGlobalMultiplierInParatie = False

            S1.S(CaseID).F_LPfavor = 1#
            S1.S(CaseID).F_LVfavor = 0#
            S1.S(CaseID).UseWallFS = False
            S1.S(CaseID).AllowFSgeoUSER = True
            ' IsService is False, as in every case except index 0.
            S1.S(CaseID).IsService = False
            S1.S(CaseID).F_Qskin = 1
            S1.S(CaseID).F_QskinNails = 1.54
            S1.S(CaseID).F_QskinNailsTests = 1.39
            S1.S(CaseID).F_CnailM = 1
            S1.S(CaseID).F_FrNailM = 1
            S1.S(CaseID).F_SuNailM = 1
            S1.S(CaseID).F_PL = 1
            S1.S(CaseID).F_EksB = 1

            S1.S(CaseID).RcombPiles = 0
            S1.S(CaseID).RcombHelical = 2
            S1.S(CaseID).F_Slope = 1
            S1.S(CaseID).F_Bearing = 1.818
            S1.S(CaseID).F_Sliding = 1
            S1.S(CaseID).F_BearingMSE = 1.0# * 4 / 2.6

            S1.S(CaseID).UseOnlyInSlope = False
            S1.S(CaseID).UseInSlope = False

            S1.S(CaseID).UseFS_STR_Nails = False
            S1.S(CaseID).FS_STR_NAILS = 1
            ' The driving FS switches are on with both values at 1, the same as in Extreme I.
            S1.S(CaseID).UseCustomFS_DriveActive = True
            S1.S(CaseID).FS_DriveActive = 1.0#
            S1.S(CaseID).UseCustomFS_DriveAtRest = True
            S1.S(CaseID).FS_DriveAtRest = 1.0#

            S1.S(CaseID).LinkCaseToSpecificSlopeCase = False
            S1.S(CaseID).SlopeLinkCase = 0
            ' The slope requirement pattern is the same as in every non-service case.
            S1.S(CaseID).HasFSslopeRequirements = False
            S1.S(CaseID).FS_SlopeMinRequired_0General = 1
            S1.S(CaseID).FS_SlopeMinRequired_1Excavate = -1
            S1.S(CaseID).FS_SlopeMinRequired_2Temporary = -1
            S1.S(CaseID).FS_SlopeMinRequired_3Permanent = -1
            S1.S(CaseID).FS_SlopeMinRequired_5ExtremeWater = -1
            S1.S(CaseID).FS_SlopeMinRequired_4ExtremeEQK = -1
            S1.S(CaseID).DivideRatEnd = False

            S1.S(CaseID).FS_STR_SoilNailFacing = 1.35
            S1.S(CaseID).UseFS_STR_SoinNailFacing = True
            S1.S(CaseID).FS_STR_SoilNailFacingPermanent = 1.5

            S1.S(CaseID).UseSoilReinf_FS = True
            If S1.S(CaseID).UseSoilReinf_FS = True Then

                S1.S(CaseID).FS_SteelStrip_Static = 0.75
                S1.S(CaseID).FS_SteelStrip_Eq = 1
                S1.S(CaseID).FS_SteelGrid_Static = 0.65
                S1.S(CaseID).FS_SteelGrid_Eq = 0.85
                S1.S(CaseID).FS_Geosynthetics_Static = 0.9
                S1.S(CaseID).FS_Geosynthetics_Eq = 1.2

            Else

                S1.S(CaseID).FS_SteelStrip_Static = 1
                S1.S(CaseID).FS_SteelStrip_Eq = 1
                S1.S(CaseID).FS_SteelGrid_Static = 1
                S1.S(CaseID).FS_SteelGrid_Eq = 1
                S1.S(CaseID).FS_Geosynthetics_Static = 1
                S1.S(CaseID).FS_Geosynthetics_Eq = 1
            End If

            ' The gravity wall factors here match the other non-service cases.
            S1.S(CaseID).UseCustomGravityWallFactors = True
            S1.S(CaseID).F_gWall_Bearing = 1.25
            S1.S(CaseID).F_gWall_Sliding = 0.9
            S1.S(CaseID).F_gBackFill_Bearing = 1.35
            S1.S(CaseID).F_gBackFill_Sliding = 1


            ' This point is reached only inside the outer UseExtendedDef branch, so Extreme II
            ' always receives its factor set and the flag.
            If UseExtendedDef Then

                S1.S(CaseID).UseExtendedAASHTOdefinitions = True
                ' The Extreme II factor set is passed with second argument 7, the highest in the
                ' mapping.
                SetAASHTOcaseFactors(S1.S(CaseID), AASHTO_2010_ExtremeEventII, False)

                ' The live-load and wind pairs are zeroed after the call, so they end as (0, 0) on
                ' this case.
                S1.S(CaseID).FS_WL.SetValues(0, 0)
                S1.S(CaseID).FS_WS.SetValues(0, 0)
            End If

        End If


    End Sub


End Module
End Namespace
