' Fills a General_SoilCode object, passed by reference, with a preset of eight design cases for
' the Caltrans 2019 abutment variant. Index 0 is a service case, indices 1 to 5 are strength cases
' and indices 6 and 7 are construction cases. The routine first resets the case array, tags the
' code mode, names the preset and sets the pile resistance factors. It then writes each case S(c)
' field by field, always in the same field order. When UseExtendedDef is True, cases 1 to 7 also
' receive extended AASHTO load factors from SetAASHTOcaseFactors, followed by explicit SetValues
' overrides, and the preset name is written a second time at the very end.
Option Strict Off
Imports Newtonsoft.Json
Imports DeepEx
Imports DEEPEX.General_Import_Functions
Imports system.io
Imports System.Windows.Forms
Imports TopoMarkMapProjections
Imports GeometryLibNet

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' The caller passes in the code object to be overwritten. Fields this routine does not assign
    ''' are left as ResetCases and, in the extended blocks, SetAASHTOcaseFactors leave them.
    ''' UseExtendedDef affects only the extended blocks at the end of cases 1 to 7. The Service case
    ''' at index 0 has no such block, so it comes out the same whichever value is passed.
    ''' </summary>
    Public Sub Set_CALTRANS_2019_ABUTMENTS(ByRef S1 As General_SoilCode, Optional OverWriteName As String = "", Optional UseExtendedDef As Boolean = True)
        '********************************************************************************************************************************************************
        'Create AASHTO LRFD 

        S1.ResetCases(7)
        ' The argument to the ResetCases call above, 7, equals the highest index this routine
        ' writes. The cases run from S(0) to S(7), so adding a case here means that argument has
        ' to change with it.
        S1.HasGeneralCodeMode = True
        ' GeneralCodeMode marks this preset as the abutment variant by value. The Name set below
        ' can be replaced by the caller, so this field is what stays fixed.
        S1.GeneralCodeMode = AASHTO_GENERAL_CODE_MODES.Caltrans_LRFD_8th_2019_ABUTMENTS

        S1.Name = "CALTRANS LRFD 8-2019 (ABUTMENTS))"
        ' Any non-empty OverWriteName replaces the built-in name. The default empty argument keeps
        ' the built-in name.
        If OverWriteName <> "" Then S1.Name = OverWriteName

        ' This runs before the two pile factor calls that follow. Those calls write into S1.PileR
        ' and S1.PileR_AASHTO.
        S1.RedimPileResistanceCases(2, 2)

        Dim P_R As New PileResistanceFactors
        ' The service pile factors are written into S1.PileR through a separate
        ' PileResistanceFactors instance. The next line fills the separate AASHTO set held in
        ' S1.PileR_AASHTO.
        P_R.SetDefaultServiceUSA(S1.PileR)
        SetUpAASHTO_PileResistanceFactors_9TH_CALTRANS_2019_AMEDMENTS(S1.PileR_AASHTO)
        ' HasAASHTOdefs is raised only after PileR_AASHTO has been filled, and nothing later in
        ' the routine clears it.
        S1.HasAASHTOdefs = True

        '********************************************************************************************************************************************************
        Dim c As Int32 = 0


        ' Index 0 is the only case with IsService True, UseInSlope True and HasFSslopeRequirements
        ' True. It is also the only case without an extended AASHTO block.
        S1.S(c).Name = "Service I"
        S1.S(c).Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"
        ' F_EQ is 0 in all eight cases, so no case of this preset carries an earthquake load
        ' factor above zero.
        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0.0
        S1.S(c).F_LP = 1
        S1.S(c).F_LV = 1
        S1.S(c).F_ANCH_P = 1.0
        S1.S(c).F_ANCH_T = 1.0

        ' F_Wall is 1.0 in every one of the eight cases.
        S1.S(c).F_Wall = 1.0

        ' F_gDSTAB, F_gSTAB and the water and hydraulic factors below are 1.0 in all eight cases.
        ' F_RES is the only factor in this group that changes: it is 1.0 here and 1.33 in every
        ' non-service case.
        S1.S(c).F_gDSTAB = 1.00
        S1.S(c).F_gSTAB = 1.0
        S1.S(c).F_RES = 1.0

        S1.S(c).F_WaterDR = 1.00
        S1.S(c).F_WaterRES = 1.00

        S1.S(c).F_HYDgDST = 1.00
        S1.S(c).F_HYDgSTAB = 1.00

        ' F_DriveEarth is 1.0 only in Service and 1.35 in the seven other cases. That 1.35 is the
        ' same value later used for FS_DriveAtRest wherever the custom drive factors are on.
        S1.S(c).F_DriveEarth = 1.0

        ' The global multiplier is off here and in Construction II, and on in all the other cases.
        S1.S(c).UseGlobalMultiplierInParatie = False
        ' In Service both favorable factors are 1, so favorable and unfavorable loads are not
        ' split. The strength and construction cases use 0 for favorable variable loads.
        S1.S(c).F_LPfavor = 1 'min
        S1.S(c).F_LVfavor = 1 'min


        ' UseWallFS is False and AllowFSgeoUSER is True in all eight cases, so neither flag
        ' separates service from strength here.
        S1.S(c).UseWallFS = False
        S1.S(c).AllowFSgeoUSER = True

        S1.S(c).IsService = True

        ' The nail skin factors change only between Service and the rest: 2 and 1.80 here, and
        ' 1.54 and 1.39 in every other case. F_Qskin stays 1 in all eight.
        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 2
        S1.S(c).F_QskinNailsTests = 1.80

        ' The nail material factors F_CnailM, F_FrNailM and F_SuNailM are 1 in every case, as are
        ' F_PL and F_EksB below.
        S1.S(c).F_CnailM = 1
        S1.S(c).F_FrNailM = 1
        S1.S(c).F_SuNailM = 1


        S1.S(c).F_PL = 1.0
        S1.S(c).F_EksB = 1.0
        ' RcombPiles and RcombHelical hold the same values, 0 and 2, in every case of this preset.
        S1.S(c).RcombPiles = 0

        S1.S(c).RcombHelical = 2

        ' Service keeps F_Bearing at 1.0, while every other case uses 1.818. F_Slope and F_Sliding
        ' stay at 1.0 in all eight cases.
        S1.S(c).F_Slope = 1.0
        S1.S(c).F_Bearing = 1.0
        S1.S(c).F_Sliding = 1.0
        S1.S(c).F_BearingMSE = 1.0

        ' UseOnlyInSlope is False throughout. UseInSlope is True only here, which matches the
        ' Service description that ties this combination to slope stability.
        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = True
        S1.S(c).UseFS_STR_Nails = True
        ' The nail structural factor of 2 is active only in Service. The other cases carry 1.0
        ' with UseFS_STR_Nails False.
        S1.S(c).FS_STR_NAILS = 2

        S1.S(c).UseCustomFS_DriveActive = False
        S1.S(c).FS_DriveActive = 1.0
        S1.S(c).UseCustomFS_DriveAtRest = False
        S1.S(c).FS_DriveAtRest = 1.0
        ' No case links to a specific slope case: LinkCaseToSpecificSlopeCase is False and
        ' SlopeLinkCase is 0 in all eight.
        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        ' Service is the only case with slope requirements switched on. Its minimums are 1 for
        ' general, 1.2 for excavation, the two rounded ratios below for temporary and permanent,
        ' and 1.1 for each extreme event.
        S1.S(c).HasFSslopeRequirements = True
        S1.S(c).FS_SlopeMinRequired_0General = 1
        S1.S(c).FS_SlopeMinRequired_1Excavate = 1.2
        ' Each reduction fraction is turned into a minimum factor of safety. 1 / (1 - 0.25) =
        ' 1.3333 rounds to 1.333, and 1 / (1 - 0.35) = 1.5385 rounds to 1.538.
        S1.S(c).FS_SlopeMinRequired_2Temporary = Math.Round((1 / (1 - 0.25)), 3)
        S1.S(c).FS_SlopeMinRequired_3Permanent = Math.Round((1 / (1 - 0.35)), 3)
        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = 1.1

        ' DivideRatEnd is False in every case.
        S1.S(c).DivideRatEnd = False

        ' The soil nail facing factors, 1.35 and 1.5 for permanent facings, are the same in all
        ' eight cases.
        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = True
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5

        ' S(0) and S(c) are the same entry here because c is 0. The later cases refer to S(c).
        S1.S(0).UseSoilReinf_FS = True

        ' The values in this If branch are the same in all eight cases: steel strips 0.75 static
        ' and 1.0 Eq, steel grids 0.65 and 0.85, and geosynthetics 0.9 and 1.2. In each pair the
        ' Eq value is the larger one.
        If S1.S(0).UseSoilReinf_FS = True Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85

            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(c).FS_SteelStrip_Static = 1.00
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0

            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0
        End If


        ' In Service the custom gravity wall flag is off and all four gravity factors are 1. Every
        ' later case turns the flag on.
        S1.S(c).UseCustomGravityWallFactors = False
        S1.S(c).F_gWall_Bearing = 1
        S1.S(c).F_gWall_Sliding = 1
        S1.S(c).F_gBackFill_Bearing = 1
        S1.S(c).F_gBackFill_Sliding = 1

        '********************************************************************************************************************************************************
        c = 1
        ' Strength Ia and Ib differ in only two fields: F_LP (1.0 here, 1.35 in Ib) and F_LPfavor
        ' (0.90 here, 1 in Ib). Every other value and the extended block are the same, so a change
        ' to one usually belongs in both.
        S1.S(c).Name = "Strength Ia"
        S1.S(c).Description = "Basic load combination relating to normal use without wind (with min factors for permanent favorable loads). Combination is not applicable to slope stability analysis."

        ' The three material factors F_C, F_Fr and F_Su are 1.0 in all eight cases, so these cases
        ' differ in their load and resistance multipliers rather than in these factors.
        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0.0
        ' F_LP is 1.0 in Service, Ia and both construction cases, and 1.35 in Ib, II, III and V.
        S1.S(c).F_LP = 1.0
        ' F_LV changes more than any other load factor: 1 in Service, 1.75 in Ia and Ib, 1.35 in
        ' Strength II and Construction I, and 0 in Strength III, Strength V and Construction II.
        S1.S(c).F_LV = 1.75

        ' Every strength and construction case uses 1.11 for F_ANCH_P. Only Service keeps 1.0.
        S1.S(c).F_ANCH_P = 1.11
        ' F_ANCH_T stays at 1.0 in all eight cases, even though F_ANCH_P rises above 1 outside
        ' Service.
        S1.S(c).F_ANCH_T = 1.0
        S1.S(c).F_Wall = 1.0

        S1.S(c).F_gDSTAB = 1.0
        S1.S(c).F_gSTAB = 1.0
        S1.S(c).F_RES = 1.33

        S1.S(c).F_WaterDR = 1.0
        S1.S(c).F_WaterRES = 1.0

        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0

        S1.S(c).F_DriveEarth = 1.35

        S1.S(c).UseGlobalMultiplierInParatie = True
        ' This 0.90 is the minimum favorable factor for permanent loads that sets Ia apart from
        ' Ib, where the same field is 1.
        S1.S(c).F_LPfavor = 0.90  'min
        ' Favorable variable loads get a factor of 0 in every strength and construction case,
        ' against 1 in Service.
        S1.S(c).F_LVfavor = 0   'min

        S1.S(c).UseWallFS = False
        S1.S(c).AllowFSgeoUSER = True

        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39

        S1.S(c).F_CnailM = 1.0
        S1.S(c).F_FrNailM = 1.0
        S1.S(c).F_SuNailM = 1.0
        S1.S(c).F_PL = 1.0
        S1.S(c).F_EksB = 1.0
        S1.S(c).RcombPiles = 0

        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1.0
        ' 1.818 is 1 / 0.55 rounded to three places, and it is repeated in every non-service case.
        S1.S(c).F_Bearing = 1.818
        S1.S(c).F_Sliding = 1.0

        ' This value is 1 / 0.65 at full double precision, the same ratio that the permanent slope
        ' minimum rounds to 1.538. Every non-service case repeats it, so a change must be made in
        ' all of them.
        S1.S(c).F_BearingMSE = 1.5384615384615383

        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1.0
        ' The custom active (1.5) and at-rest (1.35) drive factors are switched on in every
        ' non-service case. Service leaves both flags False, so its 1.0 values are not applied.
        S1.S(c).UseCustomFS_DriveActive = True
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = True
        S1.S(c).FS_DriveAtRest = 1.35


        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        ' The -1 entries appear only where HasFSslopeRequirements is False. That matches the
        ' description, which rules this combination out of slope stability analysis.
        S1.S(c).HasFSslopeRequirements = False
        ' FS_SlopeMinRequired_0General stays at 1 even here, where every other slope minimum is
        ' -1. The same holds in all seven non-service cases.
        S1.S(c).FS_SlopeMinRequired_0General = 1
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1

        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(c).DivideRatEnd = False

        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = True
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS = True Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85

            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(c).FS_SteelStrip_Static = 1.00
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0

            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0
        End If

        ' Custom gravity wall factors apply in every non-service case: 1.25 for wall bearing, 0.90
        ' for wall sliding and 1.35 for backfill bearing. Service turns them off.
        S1.S(c).UseCustomGravityWallFactors = True
        S1.S(c).F_gWall_Bearing = 1.25
        S1.S(c).F_gWall_Sliding = 0.90
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1

        ' Order matters in this block: SetAASHTOcaseFactors runs first and the SetValues calls
        ' after it. The explicit values therefore replace anything that call put in the same
        ' factors. Moving them above the call would let it overwrite them.
        If UseExtendedDef = True Then

            ' UseExtendedAASHTOdefinitions is set only inside these blocks. When UseExtendedDef is
            ' False, this routine does not touch the flag in any case.
            S1.S(c).UseExtendedAASHTOdefinitions = True
            ' The second argument picks a factor set and is not the case index. Strength Ia and Ib
            ' both use set 1, Strength II uses 2, Strength III uses 3, and Strength V uses 5.
            SetAASHTOcaseFactors(S1.S(c), AASHTO_2010_StrengthI, False)

            ' Each SetValues call takes two numbers. The second is 0 in every call in this routine
            ' except the 0.9 for FS_DeadLoad in the construction cases. Here WA, TU, PS and CR get
            ' 1, and WL, WS, TG, SE and FR get 0.
            S1.S(c).FS_WA.SetValues(1, 0)
            S1.S(c).FS_WL.SetValues(0, 0)
            S1.S(c).FS_WS.SetValues(0, 0)
            S1.S(c).FS_TU.SetValues(1, 0)
            S1.S(c).FS_TG.SetValues(0, 0)
            S1.S(c).FS_SE.SetValues(0, 0)
            S1.S(c).FS_FR.SetValues(0, 0)
            S1.S(c).FS_PS.SetValues(1, 0)
            S1.S(c).FS_CR.SetValues(1, 0)

        End If
        '********************************************************************************************************************************************************


        c = 2
        S1.S(c).Name = "Strength Ib"
        S1.S(c).Description = "Basic load combination relating to normal use without wind (with max factors for permanent favorable loads). Combination is not applicable to slope stability analysis."

        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0.0
        S1.S(c).F_LP = 1.35
        S1.S(c).F_LV = 1.75

        S1.S(c).F_ANCH_P = 1.11
        S1.S(c).F_ANCH_T = 1.0
        S1.S(c).F_Wall = 1.0

        S1.S(c).F_gDSTAB = 1.0
        S1.S(c).F_gSTAB = 1.0
        S1.S(c).F_RES = 1.33

        S1.S(c).F_WaterDR = 1.0
        S1.S(c).F_WaterRES = 1.0
        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0
        S1.S(c).F_DriveEarth = 1.35

        S1.S(c).UseGlobalMultiplierInParatie = True
        S1.S(c).F_LPfavor = 1
        S1.S(c).F_LVfavor = 0   'min

        S1.S(c).UseWallFS = False
        S1.S(c).AllowFSgeoUSER = True

        S1.S(c).IsService = False


        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39

        S1.S(c).F_CnailM = 1.0
        S1.S(c).F_FrNailM = 1.0
        S1.S(c).F_SuNailM = 1.0
        S1.S(c).F_PL = 1.0
        S1.S(c).F_EksB = 1.0
        S1.S(c).RcombPiles = 0

        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1.0
        S1.S(c).F_Bearing = 1.818
        S1.S(c).F_Sliding = 1.0

        S1.S(c).F_BearingMSE = 1.5384615384615383

        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1.0
        S1.S(c).UseCustomFS_DriveActive = True
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = True
        S1.S(c).FS_DriveAtRest = 1.35


        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1

        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(c).DivideRatEnd = False

        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = True
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5


        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS = True Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85

            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(c).FS_SteelStrip_Static = 1.00
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0

            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0
        End If


        S1.S(c).UseCustomGravityWallFactors = True
        S1.S(c).F_gWall_Bearing = 1.25
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1

        If UseExtendedDef = True Then
            S1.S(c).UseExtendedAASHTOdefinitions = True
            ' Ib uses the same factor set and the same SetValues overrides as Ia. With
            ' UseExtendedDef True, both cases therefore end with identical extended factors, and
            ' only the basic fields tell them apart.
            SetAASHTOcaseFactors(S1.S(c), AASHTO_2010_StrengthI, False)

            S1.S(c).FS_WA.SetValues(1, 0)
            S1.S(c).FS_WL.SetValues(0, 0)
            S1.S(c).FS_WS.SetValues(0, 0)
            S1.S(c).FS_TU.SetValues(1, 0)
            S1.S(c).FS_TG.SetValues(0, 0)
            S1.S(c).FS_SE.SetValues(0, 0)
            S1.S(c).FS_FR.SetValues(0, 0)
            S1.S(c).FS_PS.SetValues(1, 0)
            S1.S(c).FS_CR.SetValues(1, 0)

        End If
        '********************************************************************************************************************************************************

        c = 3
        S1.S(c).Name = "Strength II"
        ' Strength II and Strength V share this description word for word. Their values still
        ' differ in F_LV (1.35 here, 0 in V), in the factor set passed to SetAASHTOcaseFactors and
        ' in the WL override.
        S1.S(c).Description = "Load combination relating to the use of bridge by Owner-specified special design vehicles"

        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0.0
        S1.S(c).F_LP = 1.35
        S1.S(c).F_LV = 1.35
        S1.S(c).F_ANCH_P = 1.11
        S1.S(c).F_ANCH_T = 1.0
        S1.S(c).F_Wall = 1.0

        S1.S(c).F_gDSTAB = 1.0
        S1.S(c).F_gSTAB = 1.0
        S1.S(c).F_RES = 1.33

        S1.S(c).F_WaterDR = 1.0
        S1.S(c).F_WaterRES = 1.0

        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0

        S1.S(c).F_DriveEarth = 1.35
        S1.S(c).UseGlobalMultiplierInParatie = True

        ' F_LPfavor is 1 in every case except Strength Ia.
        S1.S(c).F_LPfavor = 1 'min
        S1.S(c).F_LVfavor = 0   'min

        S1.S(c).UseWallFS = False
        S1.S(c).AllowFSgeoUSER = True

        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39

        S1.S(c).F_CnailM = 1.0
        S1.S(c).F_FrNailM = 1.0
        S1.S(c).F_SuNailM = 1.0


        S1.S(c).F_PL = 1.0
        S1.S(c).F_EksB = 1.0

        ' FS_STR_SoilNailFacing is assigned here and again further down with the same 1.35. The
        ' same double assignment appears in III, V and both construction cases, so a changed value
        ' has to go into both lines of each case.
        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).RcombPiles = 0

        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1.0
        S1.S(c).F_Bearing = 1.818
        S1.S(c).F_Sliding = 1.0

        S1.S(c).F_BearingMSE = 1.5384615384615383

        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1.0

        S1.S(c).UseCustomFS_DriveActive = True
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = True
        S1.S(c).FS_DriveAtRest = 1.35


        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1

        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(c).DivideRatEnd = False

        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = True
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS = True Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85

            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(c).FS_SteelStrip_Static = 1.00
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0

            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0
        End If

        S1.S(c).UseCustomGravityWallFactors = True
        S1.S(c).F_gWall_Bearing = 1.25
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1

        If UseExtendedDef = True Then
            S1.S(c).UseExtendedAASHTOdefinitions = True
            ' Strength II takes factor set 2 and, unlike Ia and Ib, turns WS on.
            SetAASHTOcaseFactors(S1.S(c), AASHTO_2010_StrengthII, False)

            S1.S(c).FS_WA.SetValues(1, 0)
            S1.S(c).FS_WL.SetValues(0, 0)
            ' Strength II's overrides match Ia and Ib except for this WS value of 1.
            S1.S(c).FS_WS.SetValues(1, 0)
            S1.S(c).FS_TU.SetValues(1, 0)
            S1.S(c).FS_TG.SetValues(0, 0)
            S1.S(c).FS_SE.SetValues(0, 0)
            S1.S(c).FS_FR.SetValues(0, 0)
            S1.S(c).FS_PS.SetValues(1, 0)
            S1.S(c).FS_CR.SetValues(1, 0)

            ' The name is restated after SetAASHTOcaseFactors, so this case keeps this name even
            ' if that call assigns one.
            S1.S(c).Name = "Strength II"

        End If

        '********************************************************************************************************************************************************

        c = 4
        S1.S(c).Name = "Strength III"
        S1.S(c).Description = " "


        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0.0
        S1.S(c).F_LP = 1.35
        S1.S(c).F_LV = 0
        S1.S(c).F_ANCH_P = 1.11
        S1.S(c).F_ANCH_T = 1.0
        S1.S(c).F_Wall = 1.0

        S1.S(c).F_gDSTAB = 1.0
        S1.S(c).F_gSTAB = 1.0
        S1.S(c).F_RES = 1.33

        S1.S(c).F_WaterDR = 1.0
        S1.S(c).F_WaterRES = 1.0
        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0


        S1.S(c).F_DriveEarth = 1.35

        S1.S(c).UseGlobalMultiplierInParatie = True
        S1.S(c).F_LPfavor = 1 'min
        S1.S(c).F_LVfavor = 0   'min


        S1.S(c).UseWallFS = False
        S1.S(c).AllowFSgeoUSER = True

        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39

        S1.S(c).F_CnailM = 1.0
        S1.S(c).F_FrNailM = 1.0
        S1.S(c).F_SuNailM = 1.0


        S1.S(c).F_PL = 1.0
        S1.S(c).F_EksB = 1.0

        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).RcombPiles = 0

        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1.0
        S1.S(c).F_Bearing = 1.818
        S1.S(c).F_Sliding = 1.0

        S1.S(c).F_BearingMSE = 1.5384615384615383

        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1.0

        S1.S(c).UseCustomFS_DriveActive = True
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = True
        S1.S(c).FS_DriveAtRest = 1.35

        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1

        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(c).DivideRatEnd = False

        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = True
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS = True Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85

            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(c).FS_SteelStrip_Static = 1.00
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0

            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0
        End If

        S1.S(c).UseCustomGravityWallFactors = True
        S1.S(c).F_gWall_Bearing = 1.25
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1


        If UseExtendedDef = True Then
            S1.S(c).UseExtendedAASHTOdefinitions = True
            ' At index 4 this case takes factor set 3, so the set number here is one below the
            ' case index.
            SetAASHTOcaseFactors(S1.S(c), AASHTO_2010_StrengthIII, False)

            S1.S(c).FS_WA.SetValues(1, 0)
            ' Strength III's overrides are the same as Strength II's, with WS on and WL off.
            S1.S(c).FS_WS.SetValues(1, 0)
            S1.S(c).FS_WL.SetValues(0, 0)
            S1.S(c).FS_TU.SetValues(1, 0)
            S1.S(c).FS_TG.SetValues(0, 0)
            S1.S(c).FS_SE.SetValues(0, 0)
            S1.S(c).FS_FR.SetValues(0, 0)
            S1.S(c).FS_PS.SetValues(1, 0)
            S1.S(c).FS_CR.SetValues(1, 0)

            ' The name is restated after SetAASHTOcaseFactors for the same reason as in Strength
            ' II.
            S1.S(c).Name = "Strength III"

        End If

        '********************************************************************************************************************************************************

        c = 5
        S1.S(c).Name = "Strength V"
        S1.S(c).Description = "Load combination relating to the use of bridge by Owner-specified special design vehicles"

        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0
        S1.S(c).F_LP = 1.35
        S1.S(c).F_LV = 0
        S1.S(c).F_ANCH_P = 1.11
        S1.S(c).F_ANCH_T = 1.0
        S1.S(c).F_Wall = 1.0

        S1.S(c).F_gDSTAB = 1.0
        S1.S(c).F_gSTAB = 1.0
        S1.S(c).F_RES = 1.33

        S1.S(c).F_WaterDR = 1.0
        S1.S(c).F_WaterRES = 1.0
        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0

        S1.S(c).F_DriveEarth = 1.35

        S1.S(c).UseGlobalMultiplierInParatie = True

        S1.S(c).F_LPfavor = 1 'min
        S1.S(c).F_LVfavor = 0   'min

        S1.S(c).UseWallFS = False
        S1.S(c).AllowFSgeoUSER = True
        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39

        S1.S(c).F_CnailM = 1.0
        S1.S(c).F_FrNailM = 1.0
        S1.S(c).F_SuNailM = 1.0

        S1.S(c).F_PL = 1.0
        S1.S(c).F_EksB = 1.0

        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).RcombPiles = 0

        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1.0
        S1.S(c).F_Bearing = 1.818
        S1.S(c).F_Sliding = 1.0

        S1.S(c).F_BearingMSE = 1.5384615384615383

        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1.0
        S1.S(c).UseCustomFS_DriveActive = True
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = True
        S1.S(c).FS_DriveAtRest = 1.35

        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1

        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1


        S1.S(c).DivideRatEnd = False

        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = True
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS = True Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85

            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(c).FS_SteelStrip_Static = 1.00
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0

            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0
        End If

        S1.S(c).UseCustomGravityWallFactors = True
        S1.S(c).F_gWall_Bearing = 1.25
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1

        ' Testing UseExtendedDef directly gives the same result as the = True comparison used in
        ' the other cases.
        If UseExtendedDef Then
            S1.S(c).UseExtendedAASHTOdefinitions = True
            ' This is the only case that sets WL to 1. All the others keep it at 0.
            SetAASHTOcaseFactors(S1.S(c), AASHTO_2010_StrengthV, False)

            ' Strength V sets WA, WS, WL, TU, PS and CR to 1, which makes it the case with the
            ' most overrides at 1.
            S1.S(c).FS_WA.SetValues(1, 0)
            S1.S(c).FS_WS.SetValues(1, 0)
            S1.S(c).FS_WL.SetValues(1, 0)
            S1.S(c).FS_TU.SetValues(1, 0)
            S1.S(c).FS_TG.SetValues(0, 0)
            S1.S(c).FS_SE.SetValues(0, 0)
            S1.S(c).FS_FR.SetValues(0, 0)
            S1.S(c).FS_PS.SetValues(1, 0)
            S1.S(c).FS_CR.SetValues(1, 0)

        End If

        '********************************************************************************************************************************************************

        c = 6
        S1.S(c).Name = "Construction I"
        S1.S(c).Description = "Construction"
        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0
        S1.S(c).F_LP = 1
        ' With F_LP at 1 and F_LV at 1.35, this case scales variable loads but leaves permanent
        ' loads at their unfactored value.
        S1.S(c).F_LV = 1.35
        S1.S(c).F_ANCH_P = 1.11
        S1.S(c).F_ANCH_T = 1.0
        S1.S(c).F_Wall = 1.0

        S1.S(c).F_gDSTAB = 1.0
        S1.S(c).F_gSTAB = 1.0
        S1.S(c).F_RES = 1.33

        S1.S(c).F_WaterDR = 1.0
        S1.S(c).F_WaterRES = 1.0
        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0

        S1.S(c).F_DriveEarth = 1.35

        S1.S(c).UseGlobalMultiplierInParatie = True
        S1.S(c).F_LPfavor = 1
        S1.S(c).F_LVfavor = 0   'min


        S1.S(c).UseWallFS = False
        S1.S(c).AllowFSgeoUSER = True

        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39

        S1.S(c).F_CnailM = 1.0
        S1.S(c).F_FrNailM = 1.0
        S1.S(c).F_SuNailM = 1.0


        S1.S(c).F_PL = 1.0
        S1.S(c).F_EksB = 1.0

        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).RcombPiles = 0

        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1.0
        S1.S(c).F_Bearing = 1.818
        S1.S(c).F_Sliding = 1.0

        S1.S(c).F_BearingMSE = 1.5384615384615383

        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1.0

        S1.S(c).UseCustomFS_DriveActive = True
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = True
        S1.S(c).FS_DriveAtRest = 1.35

        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1

        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1


        S1.S(c).DivideRatEnd = False

        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = True
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS = True Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85

            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(c).FS_SteelStrip_Static = 1.00
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0

            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0
        End If

        S1.S(c).UseCustomGravityWallFactors = True
        S1.S(c).F_gWall_Bearing = 1.25
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1

        If UseExtendedDef = True Then
            S1.S(c).UseExtendedAASHTOdefinitions = True
            ' The construction cases use a named factor set rather than a number, and Construction
            ' II uses the same one.
            SetAASHTOcaseFactors(S1.S(c), CALTRANS_2019_CONSTRUCTION_I, False)

            ' Dead load, live load, DDRAG and DW get explicit values only in the two construction
            ' cases. The strength cases leave them as SetAASHTOcaseFactors sets them.
            S1.S(c).FS_DeadLoad.SetValues(1.25, 0.9)
            S1.S(c).FS_LiveLoad.SetValues(0, 0)
            S1.S(c).FS_DDRAG.SetValues(0, 0)
            S1.S(c).FS_DW.SetValues(1.5, 0)
            S1.S(c).FS_WA.SetValues(0, 0)
            S1.S(c).FS_WS.SetValues(0, 0)
            S1.S(c).FS_WL.SetValues(0, 0)
            S1.S(c).FS_TU.SetValues(0, 0)
            S1.S(c).FS_TG.SetValues(0, 0)
            S1.S(c).FS_SE.SetValues(0, 0)
            S1.S(c).FS_FR.SetValues(0, 0)
            S1.S(c).FS_PS.SetValues(1, 0)
            S1.S(c).FS_CR.SetValues(1, 0)
        End If

        '********************************************************************************************************************************************************

        c = 7
        S1.S(c).Name = "Construction II"
        S1.S(c).Description = "Construction"
        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0
        ' Construction II keeps F_LP at 1 and drops F_LV to 0. This gives it the lowest pair of
        ' load factors among all the cases.
        S1.S(c).F_LP = 1
        S1.S(c).F_LV = 0
        S1.S(c).F_ANCH_P = 1.11
        S1.S(c).F_ANCH_T = 1.0
        S1.S(c).F_Wall = 1.0

        S1.S(c).F_gDSTAB = 1.0
        S1.S(c).F_gSTAB = 1.0
        S1.S(c).F_RES = 1.33

        S1.S(c).F_WaterDR = 1.0
        S1.S(c).F_WaterRES = 1.0
        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0


        S1.S(c).F_DriveEarth = 1.35

        S1.S(c).UseGlobalMultiplierInParatie = False
        S1.S(c).F_LPfavor = 1
        S1.S(c).F_LVfavor = 0   'min


        S1.S(c).UseWallFS = False
        S1.S(c).AllowFSgeoUSER = True

        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39

        S1.S(c).F_CnailM = 1.0
        S1.S(c).F_FrNailM = 1.0
        S1.S(c).F_SuNailM = 1.0


        S1.S(c).F_PL = 1.0
        S1.S(c).F_EksB = 1.0

        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).RcombPiles = 0

        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1.0
        S1.S(c).F_Bearing = 1.818
        S1.S(c).F_Sliding = 1.0

        S1.S(c).F_BearingMSE = 1.5384615384615383

        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1.0
        S1.S(c).UseCustomFS_DriveActive = True
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = True
        S1.S(c).FS_DriveAtRest = 1.35

        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        ' Like the strength cases, Construction II has no slope requirements, so only the general
        ' minimum of 1 stays positive.
        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1

        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(c).DivideRatEnd = False

        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = True
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS = True Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85

            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(c).FS_SteelStrip_Static = 1.00
            S1.S(c).FS_SteelStrip_Eq = 1.0

            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0

            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0
        End If

        S1.S(c).UseCustomGravityWallFactors = True
        S1.S(c).F_gWall_Bearing = 1.25
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1

        If UseExtendedDef = True Then
            S1.S(c).UseExtendedAASHTOdefinitions = True
            SetAASHTOcaseFactors(S1.S(c), CALTRANS_2019_CONSTRUCTION_I, False)

            S1.S(c).FS_DeadLoad.SetValues(1.25, 0.9)
            S1.S(c).FS_LiveLoad.SetValues(0, 0)
            S1.S(c).FS_DDRAG.SetValues(0, 0)
            S1.S(c).FS_DW.SetValues(1.5, 0)
            ' These three are zeroed only in Construction II. No other case in this preset sets
            ' EH, ES or EV explicitly.
            S1.S(c).FS_EH.SetValues(0, 0)
            S1.S(c).FS_ES.SetValues(0, 0)
            S1.S(c).FS_EV.SetValues(0, 0)
            S1.S(c).FS_WA.SetValues(0, 0)
            S1.S(c).FS_WS.SetValues(0, 0)
            S1.S(c).FS_WL.SetValues(0, 0)
            ' TU is 1 here but 0 in Construction I. Apart from EH, ES and EV, it is the only
            ' override value that differs between the two construction cases.
            S1.S(c).FS_TU.SetValues(1, 0)
            S1.S(c).FS_TG.SetValues(0, 0)
            S1.S(c).FS_SE.SetValues(0, 0)
            S1.S(c).FS_FR.SetValues(0, 0)
            ' PS and CR keep a first value of 1 in all seven extended blocks of this preset.
            S1.S(c).FS_PS.SetValues(1, 0)
            S1.S(c).FS_CR.SetValues(1, 0)
        End If

        ' The name is applied again after all cases are filled, so the preset ends with the
        ' built-in name or OverWriteName whatever was set in between. Keep this text identical to
        ' the one near the top.
        S1.Name = "CALTRANS LRFD 8-2019 (ABUTMENTS))"
        If OverWriteName <> "" Then S1.Name = OverWriteName

    End Sub

End Module
End Namespace
