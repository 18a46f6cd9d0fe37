' Fills one General_SoilCode with a load-and-resistance design set: a service case at index 0,
' eight factored cases at indices 1 to 8, and pile resistance factor tables. The routine resets
' the case list, tags the code's mode and name, fills the pile tables, then runs one block per
' case that writes the same long list of factors through S1.S(i). Within each block some values
' are copied from factors set a few lines earlier, so the order of those lines matters. Indices 2
' to 8, and index 1 when UseExtendedDef is True, then get extra factors from SetAASHTOcaseFactors.
' An optional water factor override runs last, so it replaces whatever the case blocks set.
Option Explicit On

Imports System.Windows.Forms
Imports DEEPEX_LinkDLL


Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    '*********************************************************************************
    '******     THIS IS LOAD AND RESISTANCE FACTOR DESIGN        ******************************
    '*********************************************************************************
    Sub Set_ASCE7_22_FACTOREDCOMBS(ByRef S1 As General_SoilCode, Optional OverWriteName As String = "", Optional UseExtendedDef As Boolean = False, Optional WaterFactorOverride As Double = -1)
        ' IF1 is used only by the water override loop at the end; i is the case index that every
        ' block below sets before writing S1.S(i).
        Dim IF1, i As Integer
        Dim PF As PileResistanceFactors
        ' Inside this With block both the ".Member" form and the explicit "S1.Member" form reach
        ' the same object, so the two styles can be mixed without effect.
        With S1
            ' Every block below writes into S1.S(0) through S1.S(8), so after this reset the case
            ' list must hold index 8; the override loop walks all of S1.S.Count, so any extra
            ' entries the reset leaves are also reached there.
            .ResetCases(8)

            ' HasGeneralCodeMode and GeneralCodeMode are set together so the code carries the
            ' LRFD_2020 mode tag along with its cases.
            S1.HasGeneralCodeMode = True
            S1.GeneralCodeMode = GeneralDesignMode_enum.LRFD_2020


            ' The fixed name is written first and only replaced when the caller passes a non-empty
            ' OverWriteName; the default empty string keeps "ASCE/SEI 7-22".
            .Name = "ASCE/SEI 7-22"    'Following AASHTO bearing codes
            If OverWriteName <> "" Then S1.Name = OverWriteName
            ' This call comes before the two calls below that fill S1.PileR and S1.PileR_AASHTO,
            ' so whatever it sets up for the pile resistance cases is in place before they are
            ' filled.
            S1.RedimPileResistanceCases(2, 2)
            S1.HasAASHTOdefs = True
            ' PF is a local helper used only to fill S1.PileR through the next call; it is not
            ' stored on S1.
            PF = New PileResistanceFactors(0)
            PF.SetDefaultServiceUSA(S1.PileR)

            ' The AASHTO pile factor table is filled separately from S1.PileR, so the code ends up
            ' holding both pile resistance sets.
            SetUpAASHTO_PileResistanceFactors_9TH(S1.PileR_AASHTO)
            S1.HasAASHTOdefs = True
            '****************************************************************************
            '*****  Service STR
            i = 0
            ' Index 0 is the unfactored service case: nearly every load and strength factor below
            ' is 1, and F_EQ is 0.
            S1.S(i).Name = "Service"
            S1.S(i).Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"
            ' F_C, F_Fr and F_Su stay at 1 in all nine cases, so no combination in this routine
            ' scales these strength inputs.
            S1.S(i).F_C = 1
            S1.S(i).F_Fr = 1
            S1.S(i).F_Su = 1
            S1.S(i).F_EQ = 0
            ' Unlike the factored blocks, the service case writes F_WaterDR directly as 1 further
            ' down instead of copying it from F_LP.
            S1.S(i).F_LP = 1
            S1.S(i).F_LV = 1
            S1.S(i).F_ANCH_P = 1
            S1.S(i).F_ANCH_T = 1
            S1.S(i).F_Wall = 1 'WALLS AGAINST MOMENT
            S1.S(i).F_gDSTAB = 1
            S1.S(i).F_gSTAB = 1
            S1.S(i).F_RES = 1
            ' Fixed at 1 here; only the factored blocks tie this value to F_LP, and the override
            ' loop at the end can still replace it for this case too.
            S1.S(i).F_WaterDR = 1
            S1.S(i).F_WaterRES = 1
            S1.S(i).F_HYDgDST = 1
            S1.S(i).F_HYDgSTAB = 1.0
            S1.S(i).F_DriveEarth = 1
            ' Every case in this routine turns the global multiplier off, so the per-component
            ' factors above are the ones that apply.
            S1.S(i).UseGlobalMultiplierInParatie = False
            S1.S(i).F_LPfavor = 1
            S1.S(i).F_LVfavor = 1
            S1.S(i).UseWallFS = False
            S1.S(i).AllowFSgeoUSER = True
            ' IsService is True only for index 0; indices 1 to 8 all set it False.
            S1.S(i).IsService = True 'SIX SCENARIO
            S1.S(i).F_Qskin = 1
            ' The service case uses 2 for nail skin resistance and 1.8 when tests back it; the
            ' factored cases below use 1.54 and 1.39 instead.
            S1.S(i).F_QskinNails = 2
            S1.S(i).F_QskinNailsTests = 1.8
            S1.S(i).F_CnailM = 1
            S1.S(i).F_FrNailM = 1
            S1.S(i).F_SuNailM = 1
            S1.S(i).F_PL = 1
            S1.S(i).F_EksB = 1
            ' RcombPiles is 0 in every case here; RcombHelical is 2 in every case except index 1,
            ' which uses 1.
            S1.S(i).RcombPiles = 0
            S1.S(i).RcombHelical = 2
            S1.S(i).F_Slope = 1
            S1.S(i).F_Bearing = 1
            S1.S(i).F_Sliding = 1
            S1.S(i).F_BearingMSE = 1
            S1.S(i).UseOnlyInSlope = False
            ' Index 0 is the only case marked for use in slope work; all factored cases set
            ' UseInSlope False, and none is restricted to slope only.
            S1.S(i).UseInSlope = True
            ' Nail structural checks with a factor of 2 are enabled only for the service case; the
            ' factored cases turn them off and leave FS_STR_NAILS at 1.
            S1.S(i).UseFS_STR_Nails = True
            S1.S(i).FS_STR_NAILS = 2
            S1.S(i).UseCustomFS_DriveActive = False
            S1.S(i).FS_DriveActive = 1
            S1.S(i).UseCustomFS_DriveAtRest = False
            S1.S(i).FS_DriveAtRest = 1
            S1.S(i).LinkCaseToSpecificSlopeCase = False
            S1.S(i).SlopeLinkCase = 0
            ' For slope case
            ' recommended minimum FS 1.3 to 1.5 for Permanent Walls
            S1.S(i).HasFSslopeRequirements = True
            ' The service case carries a ladder of minimum slope safety factors, from 1 for the
            ' general case up to about 1.54 for permanent work; the factored cases set
            ' HasFSslopeRequirements False instead.
            S1.S(i).FS_SlopeMinRequired_0General = 1    'Changed from 1.2 to 1 on 12/16/2016
            S1.S(i).FS_SlopeMinRequired_1Excavate = 1.2
            ' Worked value: 6.0 / 4.5 = 1.3333..., rounded to three places gives 1.333.
            S1.S(i).FS_SlopeMinRequired_2Temporary = Math.Round(6.0 / 4.5, 3)
            ' Worked value: 2.0 / 1.3 = 1.53846..., rounded to three places gives 1.538.
            S1.S(i).FS_SlopeMinRequired_3Permanent = Math.Round(2.0 / 1.3, 3)
            ' The extreme water and extreme earthquake minimums are both 1.1, lower than the
            ' temporary and permanent values above.
            S1.S(i).FS_SlopeMinRequired_5ExtremeWater = 1.1

            S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = 1.1
            S1.S(i).DivideRatEnd = False
            ' The facing factor 1.35 and its permanent counterpart 1.5 are written in every case,
            ' but UseFS_STR_SoinNailFacing is True only here.
            S1.S(i).FS_STR_SoilNailFacing = 1.35
            S1.S(i).UseFS_STR_SoinNailFacing = True
            S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5


            ' Every case sets this flag to True just before testing it, so the values each case
            ' receives are the ones in the True branch.
            S1.S(i).UseSoilReinf_FS = True
            If S1.S(i).UseSoilReinf_FS = True Then
                ' Each reinforcement type gets a static and an earthquake value; for all three
                ' types the earthquake value is higher, e.g. 0.65 static against 0.85 earthquake
                ' for steel grids.
                S1.S(i).FS_SteelStrip_Static = 0.75
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 0.65
                S1.S(i).FS_SteelGrid_Eq = 0.85
                S1.S(i).FS_Geosynthetics_Static = 0.9
                S1.S(i).FS_Geosynthetics_Eq = 1.2
            Else
                S1.S(i).FS_SteelStrip_Static = 1.0
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 1.0
                S1.S(i).FS_SteelGrid_Eq = 1.0
                S1.S(i).FS_Geosynthetics_Static = 1.0
                S1.S(i).FS_Geosynthetics_Eq = 1.0

            End If

            'Use custom gravity wall
            S1.S(i).UseCustomGravityWallFactors = False
            ' With UseCustomGravityWallFactors False, these four gravity wall factors stay at 1 in
            ' all nine cases.
            S1.S(i).F_gWall_Bearing = 1
            S1.S(i).F_gWall_Sliding = 1
            S1.S(i).F_gBackFill_Bearing = 1
            S1.S(i).F_gBackFill_Sliding = 1

            '****************************************************************************
            '*****  1.a 1.4D + 1.6H + 1.4F
            i = 1
            ' Index 1 is the first factored case; its name's 1.4 dead load coefficient matches
            ' F_LP below, and it is the only combination with no F_LV share.
            S1.S(i).Name = "1.a 1.4D + 1.6H + 1.4F"
            S1.S(i).Description = "Section 2.3"
            S1.S(i).F_C = 1
            S1.S(i).F_Fr = 1
            S1.S(i).F_Su = 1
            S1.S(i).F_EQ = 0
            ' F_LP is the value the later F_WaterDR line copies, so changing it here also changes
            ' the water factor of this case.
            S1.S(i).F_LP = 1.4
            ' F_LV is 0 in cases 1, 5, 6, 7 and 8 and 1 in cases 2, 3 and 4.
            S1.S(i).F_LV = 0.0
            S1.S(i).F_ANCH_P = 1
            S1.S(i).F_ANCH_T = 1
            S1.S(i).F_Wall = 1 'WALLS AGAINST MOMENT
            S1.S(i).F_gDSTAB = 1
            S1.S(i).F_gSTAB = 1
            ' Worked value: 10 / 9 = 1.111...; every factored case uses this same F_RES, while the
            ' service case uses 1.
            S1.S(i).F_RES = 10 / 9 'UPDATED TO SECTION 10.5.5.2.2
            S1.S(i).F_WaterRES = 1
            S1.S(i).F_HYDgDST = 1
            S1.S(i).F_HYDgSTAB = 1
            ' F_DriveEarth is 1.6 in all eight factored cases; FS_DriveActive and FS_DriveAtRest
            ' copy it further down in each block.
            S1.S(i).F_DriveEarth = 1.6
            ' This copy must come after the F_LP line above; for this case it gives 1.4, for index
            ' 2 it gives 1.2 and for index 5 it gives 0.9.
            S1.S(i).F_WaterDR = S1.S(i).F_LP
            S1.S(i).UseGlobalMultiplierInParatie = False
            ' The favourable factor is 0.9 for permanent loads and 0 for variable loads in every
            ' factored case, whatever F_LP and F_LV are.
            S1.S(i).F_LPfavor = 0.9
            S1.S(i).F_LVfavor = 0.0
            S1.S(i).UseWallFS = False
            S1.S(i).AllowFSgeoUSER = True
            S1.S(i).IsService = False 'SIX SCENARIO
            S1.S(i).F_Qskin = 1
            ' These two values replace the service case's 2 and 1.8 in all factored cases.
            S1.S(i).F_QskinNails = 1.54
            S1.S(i).F_QskinNailsTests = 1.39
            S1.S(i).F_CnailM = 1 'SET VALUES SIMILAR TO SECTION TO ENSURE BACKUP PROPERTIES of SOIL
            S1.S(i).F_FrNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_SuNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_PL = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_EksB = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!

            S1.S(i).RcombPiles = 0
            ' RcombHelical is 1 only in this case; indices 0 and 2 to 8 all use 2.
            S1.S(i).RcombHelical = 1
            S1.S(i).F_Slope = 1
            ' The same bearing factor 1.818 is used in all eight factored cases, with sliding and
            ' slope left at 1.
            S1.S(i).F_Bearing = 1.818
            S1.S(i).F_Sliding = 1
            ' Worked value: 1 / 0.65 = 1.538..., the same in every factored case.
            S1.S(i).F_BearingMSE = 1 / 0.65
            S1.S(i).UseOnlyInSlope = False
            ' Factored cases are kept out of slope work, in contrast to the service case.
            S1.S(i).UseInSlope = False
            S1.S(i).UseFS_STR_Nails = False
            S1.S(i).FS_STR_NAILS = 1
            S1.S(i).UseCustomFS_DriveActive = False
            ' Copied from F_DriveEarth, so with the custom flags off both drive factors become
            ' 1.6; this line must stay after the F_DriveEarth assignment.
            S1.S(i).FS_DriveActive = S1.S(i).F_DriveEarth
            S1.S(i).UseCustomFS_DriveAtRest = False
            S1.S(i).FS_DriveAtRest = S1.S(i).F_DriveEarth
            S1.S(i).LinkCaseToSpecificSlopeCase = False
            S1.S(i).SlopeLinkCase = 0
            ' With requirements off, the specific slope minimums below are filled with -1 rather
            ' than real values; only the general entry keeps 1.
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
            ' This block is the only one in the routine that sets FS_DeadLoad, FS_DW and FS_EH,
            ' giving maximum and minimum values; the 1.4 and 1.6 maxima match the coefficients in
            ' this case's name.
            S1.S(i).FS_DeadLoad.ValMax = 1.4
            S1.S(i).FS_DeadLoad.ValMin = 1.0
            S1.S(i).FS_DW.ValMax = 1.4
            S1.S(i).FS_DW.ValMin = 1.0
            ' The 1.6 maximum here equals F_DriveEarth in this case.
            S1.S(i).FS_EH.ValMax = 1.6
            S1.S(i).FS_EH.ValMin = 1.0
            S1.S(i).UseSoilReinf_FS = True
            If S1.S(i).UseSoilReinf_FS = True Then
                S1.S(i).FS_SteelStrip_Static = 0.75
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 0.65
                S1.S(i).FS_SteelGrid_Eq = 0.85
                S1.S(i).FS_Geosynthetics_Static = 0.9
                S1.S(i).FS_Geosynthetics_Eq = 1.2
            Else
                S1.S(i).FS_SteelStrip_Static = 1.0
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 1.0
                S1.S(i).FS_SteelGrid_Eq = 1.0
                S1.S(i).FS_Geosynthetics_Static = 1.0
                S1.S(i).FS_Geosynthetics_Eq = 1.0

            End If

            'Use custom gravity wall
            S1.S(i).UseCustomGravityWallFactors = False
            S1.S(i).F_gWall_Bearing = 1
            S1.S(i).F_gWall_Sliding = 1
            S1.S(i).F_gBackFill_Bearing = 1
            S1.S(i).F_gBackFill_Sliding = 1

            ' Index 1 gets the extended definitions only when the caller asks; indices 2 to 8 turn
            ' them on without any check.
            If UseExtendedDef = True Then
                S1.S(i).UseExtendedAASHTOdefinitions = True
                ' The literal 1 is passed here, while indices 2 to 8 pass named case constants.
                SetAASHTOcaseFactors(S1.S(i), 1, False)
            End If

            ' Flood factors are switched on and zeroed for cases 1, 2, 3, 6, 7 and 8; this routine
            ' does not touch them for cases 0, 4 and 5.
            S1.S(i).HasFloodFactor = True
            ' Coastal and non-coastal flood values get the same arguments, so neither flood type
            ' adds anything in these cases.
            S1.S(i).FS_FLOOD_COASTAL.SetValues(0.0, 0)
            S1.S(i).FS_FLOOD_NONCOASTAL.SetValues(0.0, 0)

            '********************************************************************************************
            '******* 2.a 1.2D + 1.6L + 1.6H + 1.2F
            '*********************************************************************************************
            i = 2
            ' Index 2 keeps the factored template and raises the live share: F_LP 1.2 and F_LV 1,
            ' matching the 1.2 and 1.6L in its name only in the F_LP part.
            S1.S(i).Name = "2.a 1.2D + 1.6L + 1.6H + 1.2F"
            S1.S(i).Description = "Section 2.3"
            S1.S(i).F_C = 1
            S1.S(i).F_Fr = 1
            S1.S(i).F_Su = 1
            S1.S(i).F_EQ = 0
            S1.S(i).F_LP = 1.2
            S1.S(i).F_LV = 1
            S1.S(i).F_ANCH_P = 1
            S1.S(i).F_ANCH_T = 1
            S1.S(i).F_Wall = 1 'WALLS AGAINST MOMENT
            S1.S(i).F_gDSTAB = 1
            S1.S(i).F_gSTAB = 1
            S1.S(i).F_RES = 10 / 9 'UPDATED TO SECTION 10.5.5.2.2
            S1.S(i).F_WaterRES = 1
            S1.S(i).F_HYDgDST = 1
            S1.S(i).F_HYDgSTAB = 1
            S1.S(i).F_DriveEarth = 1.60
            ' With F_LP at 1.2 just above, this copies 1.2 into the water factor of this case.
            S1.S(i).F_WaterDR = S1.S(i).F_LP
            S1.S(i).UseGlobalMultiplierInParatie = False
            S1.S(i).F_LPfavor = 0.9
            S1.S(i).F_LVfavor = 0.0
            S1.S(i).UseWallFS = False
            S1.S(i).AllowFSgeoUSER = True
            S1.S(i).IsService = False 'SIX SCENARIO
            S1.S(i).F_Qskin = 1
            S1.S(i).F_QskinNails = 1.54
            S1.S(i).F_QskinNailsTests = 1.39
            S1.S(i).F_CnailM = 1 'SET VALUES SIMILAR TO SECTION TO ENSURE BACKUP PROPERTIES of SOIL
            S1.S(i).F_FrNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_SuNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_PL = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_EksB = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!

            S1.S(i).RcombPiles = 0
            ' Back to 2 after the 1 used in case 1.
            S1.S(i).RcombHelical = 2
            S1.S(i).F_Slope = 1
            S1.S(i).F_Bearing = 1.818
            S1.S(i).F_Sliding = 1
            S1.S(i).F_BearingMSE = 1 / 0.65
            S1.S(i).UseOnlyInSlope = False
            S1.S(i).UseInSlope = False
            S1.S(i).UseFS_STR_Nails = False
            S1.S(i).FS_STR_NAILS = 1
            S1.S(i).UseCustomFS_DriveActive = False
            S1.S(i).FS_DriveActive = S1.S(i).F_DriveEarth
            S1.S(i).UseCustomFS_DriveAtRest = False
            S1.S(i).FS_DriveAtRest = S1.S(i).F_DriveEarth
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
            S1.S(i).UseSoilReinf_FS = True
            If S1.S(i).UseSoilReinf_FS = True Then
                S1.S(i).FS_SteelStrip_Static = 0.75
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 0.65
                S1.S(i).FS_SteelGrid_Eq = 0.85
                S1.S(i).FS_Geosynthetics_Static = 0.9
                S1.S(i).FS_Geosynthetics_Eq = 1.2
            Else
                S1.S(i).FS_SteelStrip_Static = 1.0
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 1.0
                S1.S(i).FS_SteelGrid_Eq = 1.0
                S1.S(i).FS_Geosynthetics_Static = 1.0
                S1.S(i).FS_Geosynthetics_Eq = 1.0

            End If

            'Use custom gravity wall
            S1.S(i).UseCustomGravityWallFactors = False
            S1.S(i).F_gWall_Bearing = 1
            S1.S(i).F_gWall_Sliding = 1
            S1.S(i).F_gBackFill_Bearing = 1
            S1.S(i).F_gBackFill_Sliding = 1

            'For AASHTO / ASCE 7-22 cases
            S1.S(i).UseExtendedAASHTOdefinitions = True
            ' The extended flag must be set before this call, which adds this combination's
            ' factors under the ASCE7_22_2A constant.
            SetAASHTOcaseFactors(S1.S(i), ASCE7_22_2A, False)

            ' Same zeroed flood setup as in case 1.
            S1.S(i).HasFloodFactor = True
            S1.S(i).FS_FLOOD_COASTAL.SetValues(0.0, 0)
            S1.S(i).FS_FLOOD_NONCOASTAL.SetValues(0.0, 0)

            '********************************************************************************************
            '*******  3.a 1.2D + 1.6L + 1.6H + 1.2F
            '*********************************************************************************************
            i = 3
            ' Index 3 carries the same name text as index 2 and the same template values; only the
            ' constant passed to SetAASHTOcaseFactors below differs.
            S1.S(i).Name = "3.a 1.2D + 1.6L + 1.6H + 1.2F"
            S1.S(i).Description = "Section 2.3"
            S1.S(i).F_C = 1
            S1.S(i).F_Fr = 1
            S1.S(i).F_Su = 1
            S1.S(i).F_EQ = 0
            ' Same F_LP as index 2, so F_WaterDR again becomes 1.2.
            S1.S(i).F_LP = 1.2
            S1.S(i).F_LV = 1
            S1.S(i).F_ANCH_P = 1
            S1.S(i).F_ANCH_T = 1
            S1.S(i).F_Wall = 1 'WALLS AGAINST MOMENT
            S1.S(i).F_gDSTAB = 1
            S1.S(i).F_gSTAB = 1
            S1.S(i).F_RES = 10 / 9 'UPDATED TO SECTION 10.5.5.2.2
            S1.S(i).F_WaterRES = 1
            S1.S(i).F_HYDgDST = 1
            S1.S(i).F_HYDgSTAB = 1
            S1.S(i).F_DriveEarth = 1.60
            S1.S(i).F_WaterDR = S1.S(i).F_LP
            S1.S(i).UseGlobalMultiplierInParatie = False
            S1.S(i).F_LPfavor = 0.9
            S1.S(i).F_LVfavor = 0.0
            S1.S(i).UseWallFS = False
            S1.S(i).AllowFSgeoUSER = True
            S1.S(i).IsService = False 'SIX SCENARIO
            S1.S(i).F_Qskin = 1
            S1.S(i).F_QskinNails = 1.54
            S1.S(i).F_QskinNailsTests = 1.39
            S1.S(i).F_CnailM = 1 'SET VALUES SIMILAR TO SECTION TO ENSURE BACKUP PROPERTIES of SOIL
            S1.S(i).F_FrNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_SuNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_PL = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_EksB = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!

            S1.S(i).RcombPiles = 0
            S1.S(i).RcombHelical = 2
            S1.S(i).F_Slope = 1
            S1.S(i).F_Bearing = 1.818
            S1.S(i).F_Sliding = 1
            S1.S(i).F_BearingMSE = 1 / 0.65
            S1.S(i).UseOnlyInSlope = False
            S1.S(i).UseInSlope = False
            S1.S(i).UseFS_STR_Nails = False
            S1.S(i).FS_STR_NAILS = 1
            S1.S(i).UseCustomFS_DriveActive = False
            S1.S(i).FS_DriveActive = S1.S(i).F_DriveEarth
            S1.S(i).UseCustomFS_DriveAtRest = False
            S1.S(i).FS_DriveAtRest = S1.S(i).F_DriveEarth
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
            S1.S(i).UseSoilReinf_FS = True
            If S1.S(i).UseSoilReinf_FS = True Then
                S1.S(i).FS_SteelStrip_Static = 0.75
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 0.65
                S1.S(i).FS_SteelGrid_Eq = 0.85
                S1.S(i).FS_Geosynthetics_Static = 0.9
                S1.S(i).FS_Geosynthetics_Eq = 1.2
            Else
                S1.S(i).FS_SteelStrip_Static = 1.0
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 1.0
                S1.S(i).FS_SteelGrid_Eq = 1.0
                S1.S(i).FS_Geosynthetics_Static = 1.0
                S1.S(i).FS_Geosynthetics_Eq = 1.0

            End If

            'Use custom gravity wall
            S1.S(i).UseCustomGravityWallFactors = False
            S1.S(i).F_gWall_Bearing = 1
            S1.S(i).F_gWall_Sliding = 1
            S1.S(i).F_gBackFill_Bearing = 1
            S1.S(i).F_gBackFill_Sliding = 1

            'For AASHTO / ASCE 7-22 cases
            S1.S(i).UseExtendedAASHTOdefinitions = True
            ' ASCE7_22_3A is what separates this case from index 2 in this routine.
            SetAASHTOcaseFactors(S1.S(i), ASCE7_22_3A, False)

            S1.S(i).HasFloodFactor = True
            S1.S(i).FS_FLOOD_COASTAL.SetValues(0.0, 0)
            S1.S(i).FS_FLOOD_NONCOASTAL.SetValues(0.0, 0)


            '********************************************************************************************
            '*******  4.a 1.2D + W + L + (Fa or 2Fa)
            '*********************************************************************************************
            i = 4
            ' Index 4 uses the wind combination label; its template values match index 3, with
            ' F_LP 1.2 and F_LV 1.
            S1.S(i).Name = "4.a 1.2D + W + L + (Fa or 2Fa)"
            S1.S(i).Description = "Section 2.3"
            S1.S(i).F_C = 1
            S1.S(i).F_Fr = 1
            S1.S(i).F_Su = 1
            S1.S(i).F_EQ = 0
            ' The copy into F_WaterDR further down yields 1.2 for this case.
            S1.S(i).F_LP = 1.2
            S1.S(i).F_LV = 1
            S1.S(i).F_ANCH_P = 1
            S1.S(i).F_ANCH_T = 1
            S1.S(i).F_Wall = 1 'WALLS AGAINST MOMENT
            S1.S(i).F_gDSTAB = 1
            S1.S(i).F_gSTAB = 1
            S1.S(i).F_RES = 10 / 9 'UPDATED TO SECTION 10.5.5.2.2
            S1.S(i).F_WaterRES = 1
            S1.S(i).F_HYDgDST = 1
            S1.S(i).F_HYDgSTAB = 1
            S1.S(i).F_DriveEarth = 1.60
            S1.S(i).F_WaterDR = S1.S(i).F_LP
            S1.S(i).UseGlobalMultiplierInParatie = False
            S1.S(i).F_LPfavor = 0.9
            S1.S(i).F_LVfavor = 0.0
            S1.S(i).UseWallFS = False
            S1.S(i).AllowFSgeoUSER = True
            S1.S(i).IsService = False 'SIX SCENARIO
            S1.S(i).F_Qskin = 1
            S1.S(i).F_QskinNails = 1.54
            S1.S(i).F_QskinNailsTests = 1.39
            S1.S(i).F_CnailM = 1 'SET VALUES SIMILAR TO SECTION TO ENSURE BACKUP PROPERTIES of SOIL
            S1.S(i).F_FrNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_SuNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_PL = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_EksB = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!

            S1.S(i).RcombPiles = 0
            S1.S(i).RcombHelical = 2
            S1.S(i).F_Slope = 1
            S1.S(i).F_Bearing = 1.818
            S1.S(i).F_Sliding = 1
            S1.S(i).F_BearingMSE = 1 / 0.65
            S1.S(i).UseOnlyInSlope = False
            S1.S(i).UseInSlope = False
            S1.S(i).UseFS_STR_Nails = False
            S1.S(i).FS_STR_NAILS = 1
            S1.S(i).UseCustomFS_DriveActive = False
            S1.S(i).FS_DriveActive = S1.S(i).F_DriveEarth
            S1.S(i).UseCustomFS_DriveAtRest = False
            S1.S(i).FS_DriveAtRest = S1.S(i).F_DriveEarth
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
            S1.S(i).UseSoilReinf_FS = True
            If S1.S(i).UseSoilReinf_FS = True Then
                S1.S(i).FS_SteelStrip_Static = 0.75
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 0.65
                S1.S(i).FS_SteelGrid_Eq = 0.85
                S1.S(i).FS_Geosynthetics_Static = 0.9
                S1.S(i).FS_Geosynthetics_Eq = 1.2
            Else
                S1.S(i).FS_SteelStrip_Static = 1.0
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 1.0
                S1.S(i).FS_SteelGrid_Eq = 1.0
                S1.S(i).FS_Geosynthetics_Static = 1.0
                S1.S(i).FS_Geosynthetics_Eq = 1.0

            End If

            'Use custom gravity wall
            S1.S(i).UseCustomGravityWallFactors = False
            S1.S(i).F_gWall_Bearing = 1
            S1.S(i).F_gWall_Sliding = 1
            S1.S(i).F_gBackFill_Bearing = 1
            S1.S(i).F_gBackFill_Sliding = 1

            'For AASHTO / ASCE 7-22 cases
            S1.S(i).UseExtendedAASHTOdefinitions = True
            ' Unlike its neighbours, this case and index 5 end right after this call with no flood
            ' factor setup here.
            SetAASHTOcaseFactors(S1.S(i), ASCE7_22_4A, False)

            '********************************************************************************************
            '*******  5.a 0.9D + W + (Fa or 2Fa)
            '*********************************************************************************************
            i = 5
            ' Index 5 is the low dead load combination: F_LP drops to 0.9 and the live share is
            ' removed.
            S1.S(i).Name = "5.a 0.9D + W + (Fa or 2Fa)"
            S1.S(i).Description = "Section 2.3"
            S1.S(i).F_C = 1
            S1.S(i).F_Fr = 1
            S1.S(i).F_Su = 1
            S1.S(i).F_EQ = 0
            ' This 0.9 equals F_LPfavor, so in this case the unfavourable and favourable permanent
            ' load factors are the same.
            S1.S(i).F_LP = 0.9
            S1.S(i).F_LV = 0.0
            S1.S(i).F_ANCH_P = 1
            S1.S(i).F_ANCH_T = 1
            S1.S(i).F_Wall = 1 'WALLS AGAINST MOMENT
            S1.S(i).F_gDSTAB = 1
            S1.S(i).F_gSTAB = 1
            S1.S(i).F_RES = 10 / 9 'UPDATED TO SECTION 10.5.5.2.2
            S1.S(i).F_WaterRES = 1
            S1.S(i).F_HYDgDST = 1
            S1.S(i).F_HYDgSTAB = 1
            S1.S(i).F_DriveEarth = 1.60
            ' Worked value: F_LP was just set to 0.9, so F_WaterDR becomes 0.9 here.
            S1.S(i).F_WaterDR = S1.S(i).F_LP
            S1.S(i).UseGlobalMultiplierInParatie = False
            S1.S(i).F_LPfavor = 0.9
            S1.S(i).F_LVfavor = 0.0
            S1.S(i).UseWallFS = False
            S1.S(i).AllowFSgeoUSER = True
            S1.S(i).IsService = False 'SIX SCENARIO
            S1.S(i).F_Qskin = 1
            S1.S(i).F_QskinNails = 1.54
            S1.S(i).F_QskinNailsTests = 1.39
            S1.S(i).F_CnailM = 1 'SET VALUES SIMILAR TO SECTION TO ENSURE BACKUP PROPERTIES of SOIL
            S1.S(i).F_FrNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_SuNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_PL = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_EksB = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!

            S1.S(i).RcombPiles = 0
            S1.S(i).RcombHelical = 2
            S1.S(i).F_Slope = 1
            S1.S(i).F_Bearing = 1.818
            S1.S(i).F_Sliding = 1
            S1.S(i).F_BearingMSE = 1 / 0.65
            S1.S(i).UseOnlyInSlope = False
            S1.S(i).UseInSlope = False
            S1.S(i).UseFS_STR_Nails = False
            S1.S(i).FS_STR_NAILS = 1
            S1.S(i).UseCustomFS_DriveActive = False
            S1.S(i).FS_DriveActive = S1.S(i).F_DriveEarth
            S1.S(i).UseCustomFS_DriveAtRest = False
            S1.S(i).FS_DriveAtRest = S1.S(i).F_DriveEarth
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
            S1.S(i).UseSoilReinf_FS = True
            If S1.S(i).UseSoilReinf_FS = True Then
                S1.S(i).FS_SteelStrip_Static = 0.75
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 0.65
                S1.S(i).FS_SteelGrid_Eq = 0.85
                S1.S(i).FS_Geosynthetics_Static = 0.9
                S1.S(i).FS_Geosynthetics_Eq = 1.2
            Else
                S1.S(i).FS_SteelStrip_Static = 1.0
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 1.0
                S1.S(i).FS_SteelGrid_Eq = 1.0
                S1.S(i).FS_Geosynthetics_Static = 1.0
                S1.S(i).FS_Geosynthetics_Eq = 1.0

            End If

            'Use custom gravity wall
            S1.S(i).UseCustomGravityWallFactors = False
            S1.S(i).F_gWall_Bearing = 1
            S1.S(i).F_gWall_Sliding = 1
            S1.S(i).F_gBackFill_Bearing = 1
            S1.S(i).F_gBackFill_Sliding = 1

            'For AASHTO / ASCE 7-22 cases
            S1.S(i).UseExtendedAASHTOdefinitions = True
            ' The ASCE7_22_5A constant selects this case's extra factors; no flood setup follows
            ' for this index.
            SetAASHTOcaseFactors(S1.S(i), ASCE7_22_5A, False)


            '****************************************************************************************************'
            '*****  Limit state 6 EQ  1.2D + Eq + 1.6H + L + 0.15s
            '****************************************************************************************************'
            i = 6
            ' Index 6 is the first of the earthquake cases; in this routine F_EQ is still written
            ' as 0 and F_LP as 0.9.
            S1.S(i).Name = "6 1.2D + Eq + 1.6H + L + 0.15s" 'Based on NY State
            S1.S(i).Description = "Section 2.3.6"
            S1.S(i).F_C = 1
            S1.S(i).F_Fr = 1
            S1.S(i).F_Su = 1
            S1.S(i).F_EQ = 0
            S1.S(i).F_LP = 0.9
            S1.S(i).F_LV = 0.0
            S1.S(i).F_ANCH_P = 1
            S1.S(i).F_ANCH_T = 1
            S1.S(i).F_Wall = 1 'WALLS AGAINST MOMENT
            S1.S(i).F_gDSTAB = 1
            S1.S(i).F_gSTAB = 1
            S1.S(i).F_RES = 10 / 9 'UPDATED TO SECTION 10.5.5.2.2
            S1.S(i).F_WaterRES = 1
            S1.S(i).F_HYDgDST = 1
            S1.S(i).F_HYDgSTAB = 1
            S1.S(i).F_DriveEarth = 1.60
            ' Copies 0.9 from F_LP, the same water factor as case 5.
            S1.S(i).F_WaterDR = S1.S(i).F_LP
            S1.S(i).UseGlobalMultiplierInParatie = False
            S1.S(i).F_LPfavor = 0.9
            S1.S(i).F_LVfavor = 0.0
            S1.S(i).UseWallFS = False
            S1.S(i).AllowFSgeoUSER = True
            S1.S(i).IsService = False 'SIX SCENARIO
            S1.S(i).F_Qskin = 1
            S1.S(i).F_QskinNails = 1.54
            S1.S(i).F_QskinNailsTests = 1.39
            S1.S(i).F_CnailM = 1 'SET VALUES SIMILAR TO SECTION TO ENSURE BACKUP PROPERTIES of SOIL
            S1.S(i).F_FrNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_SuNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_PL = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_EksB = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!

            S1.S(i).RcombPiles = 0
            S1.S(i).RcombHelical = 2
            S1.S(i).F_Slope = 1
            S1.S(i).F_Bearing = 1.818
            S1.S(i).F_Sliding = 1
            S1.S(i).F_BearingMSE = 1 / 0.65
            S1.S(i).UseOnlyInSlope = False
            S1.S(i).UseInSlope = False
            S1.S(i).UseFS_STR_Nails = False
            S1.S(i).FS_STR_NAILS = 1
            S1.S(i).UseCustomFS_DriveActive = False
            S1.S(i).FS_DriveActive = S1.S(i).F_DriveEarth
            S1.S(i).UseCustomFS_DriveAtRest = False
            S1.S(i).FS_DriveAtRest = S1.S(i).F_DriveEarth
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
            S1.S(i).UseSoilReinf_FS = True
            If S1.S(i).UseSoilReinf_FS = True Then
                S1.S(i).FS_SteelStrip_Static = 0.75
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 0.65
                S1.S(i).FS_SteelGrid_Eq = 0.85
                S1.S(i).FS_Geosynthetics_Static = 0.9
                S1.S(i).FS_Geosynthetics_Eq = 1.2
            Else
                S1.S(i).FS_SteelStrip_Static = 1.0
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 1.0
                S1.S(i).FS_SteelGrid_Eq = 1.0
                S1.S(i).FS_Geosynthetics_Static = 1.0
                S1.S(i).FS_Geosynthetics_Eq = 1.0

            End If

            'Use custom gravity wall
            S1.S(i).UseCustomGravityWallFactors = False
            S1.S(i).F_gWall_Bearing = 1
            S1.S(i).F_gWall_Sliding = 1
            S1.S(i).F_gBackFill_Bearing = 1
            S1.S(i).F_gBackFill_Sliding = 1

            'For AASHTO / ASCE 7-22 cases
            S1.S(i).UseExtendedAASHTOdefinitions = True
            ' Earthquake-specific factors for this index come only from the ASCE7_22_6_EQ constant
            ' in this call.
            SetAASHTOcaseFactors(S1.S(i), ASCE7_22_6_EQ, False)

            ' Flood factors are switched back on here after being skipped for indices 4 and 5.
            S1.S(i).HasFloodFactor = True
            S1.S(i).FS_FLOOD_COASTAL.SetValues(0.0, 0)
            S1.S(i).FS_FLOOD_NONCOASTAL.SetValues(0.0, 0)

            '****************************************************************************************************'
            '*****  Limit state 7 EQ  0.9D + Eq + 1.6H
            '****************************************************************************************************'
            i = 7
            ' Index 7 pairs the 0.9 dead load coefficient in its name with F_LP 0.9 below.
            S1.S(i).Name = "7. 0.9D + Eq + 1.6H"
            S1.S(i).Description = "Section 2.3.6"
            S1.S(i).F_C = 1
            S1.S(i).F_Fr = 1
            S1.S(i).F_Su = 1
            S1.S(i).F_EQ = 0
            S1.S(i).F_LP = 0.9
            S1.S(i).F_LV = 0.0
            S1.S(i).F_ANCH_P = 1
            S1.S(i).F_ANCH_T = 1
            S1.S(i).F_Wall = 1 'WALLS AGAINST MOMENT
            S1.S(i).F_gDSTAB = 1
            S1.S(i).F_gSTAB = 1
            S1.S(i).F_RES = 10 / 9 'UPDATED TO SECTION 10.5.5.2.2
            S1.S(i).F_WaterRES = 1
            S1.S(i).F_HYDgDST = 1
            S1.S(i).F_HYDgSTAB = 1
            ' Written as 1.6 rather than 1.60; the value is the same as in the other factored
            ' cases.
            S1.S(i).F_DriveEarth = 1.6
            S1.S(i).F_WaterDR = S1.S(i).F_LP
            S1.S(i).UseGlobalMultiplierInParatie = False
            S1.S(i).F_LPfavor = 0.9
            S1.S(i).F_LVfavor = 0.0
            S1.S(i).UseWallFS = False
            S1.S(i).AllowFSgeoUSER = True
            S1.S(i).IsService = False 'SIX SCENARIO
            S1.S(i).F_Qskin = 1
            S1.S(i).F_QskinNails = 1.54
            S1.S(i).F_QskinNailsTests = 1.39
            S1.S(i).F_CnailM = 1 'SET VALUES SIMILAR TO SECTION TO ENSURE BACKUP PROPERTIES of SOIL
            S1.S(i).F_FrNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_SuNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_PL = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_EksB = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!

            S1.S(i).RcombPiles = 0
            S1.S(i).RcombHelical = 2
            S1.S(i).F_Slope = 1
            S1.S(i).F_Bearing = 1.818
            S1.S(i).F_Sliding = 1
            S1.S(i).F_BearingMSE = 1 / 0.65
            S1.S(i).UseOnlyInSlope = False
            S1.S(i).UseInSlope = False
            S1.S(i).UseFS_STR_Nails = False
            S1.S(i).FS_STR_NAILS = 1
            S1.S(i).UseCustomFS_DriveActive = False
            S1.S(i).FS_DriveActive = S1.S(i).F_DriveEarth
            S1.S(i).UseCustomFS_DriveAtRest = False
            S1.S(i).FS_DriveAtRest = S1.S(i).F_DriveEarth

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
            S1.S(i).UseSoilReinf_FS = True
            If S1.S(i).UseSoilReinf_FS = True Then
                S1.S(i).FS_SteelStrip_Static = 0.75
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 0.65
                S1.S(i).FS_SteelGrid_Eq = 0.85
                S1.S(i).FS_Geosynthetics_Static = 0.9
                S1.S(i).FS_Geosynthetics_Eq = 1.2
            Else
                S1.S(i).FS_SteelStrip_Static = 1.0
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 1.0
                S1.S(i).FS_SteelGrid_Eq = 1.0
                S1.S(i).FS_Geosynthetics_Static = 1.0
                S1.S(i).FS_Geosynthetics_Eq = 1.0

            End If

            'Use custom gravity wall
            S1.S(i).UseCustomGravityWallFactors = False
            S1.S(i).F_gWall_Bearing = 1
            S1.S(i).F_gWall_Sliding = 1
            S1.S(i).F_gBackFill_Bearing = 1
            S1.S(i).F_gBackFill_Sliding = 1

            'For AASHTO / ASCE 7-22 cases
            S1.S(i).UseExtendedAASHTOdefinitions = True
            ' ASCE7_22_7_EQ separates this case from index 6, whose template values are the same.
            SetAASHTOcaseFactors(S1.S(i), ASCE7_22_7_EQ, False)

            S1.S(i).HasFloodFactor = True
            S1.S(i).FS_FLOOD_COASTAL.SetValues(0.0, 0)
            S1.S(i).FS_FLOOD_NONCOASTAL.SetValues(0.0, 0)

            '****************************************************************************************************'
            '*****  Limit state 8 EQ  Extraordinary
            '****************************************************************************************************'
            i = 8
            ' Index 8 is the last slot written, so ResetCases must have left room for it.
            S1.S(i).Name = "Extraordinary (2.5-1)"
            S1.S(i).Description = "Section 2.5-1"
            S1.S(i).F_C = 1
            S1.S(i).F_Fr = 1
            S1.S(i).F_Su = 1
            S1.S(i).F_EQ = 0
            ' The extraordinary case uses the same template values as cases 5 to 7; its
            ' differences come from the constant passed below.
            S1.S(i).F_LP = 0.9
            S1.S(i).F_LV = 0.0
            S1.S(i).F_ANCH_P = 1
            S1.S(i).F_ANCH_T = 1
            S1.S(i).F_Wall = 1 'WALLS AGAINST MOMENT
            S1.S(i).F_gDSTAB = 1
            S1.S(i).F_gSTAB = 1
            S1.S(i).F_RES = 10 / 9 'UPDATED TO SECTION 10.5.5.2.2
            S1.S(i).F_WaterRES = 1
            S1.S(i).F_HYDgDST = 1
            S1.S(i).F_HYDgSTAB = 1
            S1.S(i).F_DriveEarth = 1.6
            S1.S(i).F_WaterDR = S1.S(i).F_LP
            S1.S(i).UseGlobalMultiplierInParatie = False
            S1.S(i).F_LPfavor = 0.9
            S1.S(i).F_LVfavor = 0.0
            S1.S(i).UseWallFS = False
            S1.S(i).AllowFSgeoUSER = True
            S1.S(i).IsService = False 'SIX SCENARIO
            S1.S(i).F_Qskin = 1
            S1.S(i).F_QskinNails = 1.54
            S1.S(i).F_QskinNailsTests = 1.39
            S1.S(i).F_CnailM = 1 'SET VALUES SIMILAR TO SECTION TO ENSURE BACKUP PROPERTIES of SOIL
            S1.S(i).F_FrNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_SuNailM = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_PL = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!
            S1.S(i).F_EksB = 1 'MANY FILES CAN HAVE THIS COMBINATION CHECKED. THE VALUE SHOULD BE = 1!!

            S1.S(i).RcombPiles = 0
            S1.S(i).RcombHelical = 2
            S1.S(i).F_Slope = 1
            S1.S(i).F_Bearing = 1.818
            S1.S(i).F_Sliding = 1
            S1.S(i).F_BearingMSE = 1 / 0.65
            S1.S(i).UseOnlyInSlope = False
            S1.S(i).UseInSlope = False
            S1.S(i).UseFS_STR_Nails = False
            S1.S(i).FS_STR_NAILS = 1
            S1.S(i).UseCustomFS_DriveActive = False
            S1.S(i).FS_DriveActive = S1.S(i).F_DriveEarth
            S1.S(i).UseCustomFS_DriveAtRest = False
            S1.S(i).FS_DriveAtRest = S1.S(i).F_DriveEarth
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
            S1.S(i).UseSoilReinf_FS = True
            If S1.S(i).UseSoilReinf_FS = True Then
                S1.S(i).FS_SteelStrip_Static = 0.75
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 0.65
                S1.S(i).FS_SteelGrid_Eq = 0.85
                S1.S(i).FS_Geosynthetics_Static = 0.9
                S1.S(i).FS_Geosynthetics_Eq = 1.2
            Else
                S1.S(i).FS_SteelStrip_Static = 1.0
                S1.S(i).FS_SteelStrip_Eq = 1.0
                S1.S(i).FS_SteelGrid_Static = 1.0
                S1.S(i).FS_SteelGrid_Eq = 1.0
                S1.S(i).FS_Geosynthetics_Static = 1.0
                S1.S(i).FS_Geosynthetics_Eq = 1.0

            End If

            'Use custom gravity wall
            S1.S(i).UseCustomGravityWallFactors = False
            S1.S(i).F_gWall_Bearing = 1
            S1.S(i).F_gWall_Sliding = 1
            S1.S(i).F_gBackFill_Bearing = 1
            S1.S(i).F_gBackFill_Sliding = 1

            'For AASHTO / ASCE 7-22 cases
            S1.S(i).UseExtendedAASHTOdefinitions = True
            ' The last call to SetAASHTOcaseFactors; it runs before the override loop, so a
            ' positive WaterFactorOverride still wins over any water value it sets.
            SetAASHTOcaseFactors(S1.S(i), ASCE7_22_Extraordinary, False)

            S1.S(i).HasFloodFactor = True
            S1.S(i).FS_FLOOD_COASTAL.SetValues(0.0, 0)
            S1.S(i).FS_FLOOD_NONCOASTAL.SetValues(0.0, 0)


            'Allowing to overwrite currently implemented water factors
            If WaterFactorOverride > 0 Then
                ' Runs only for a positive override; the default of -1, zero or any negative value
                ' leaves every case's water factor as set above. The loop covers every entry of
                ' S1.S, including the service case.
                For IF1 = 0 To S1.S.Count - 1
                    ' This replaces the F_LP copy in each factored case; e.g. with an override of
                    ' 1.3, case 1 goes from 1.4 to 1.3 and the service case from 1 to 1.3.
                    S1.S(IF1).F_WaterDR = WaterFactorOverride
                    ' FS_WA gets the same override value, so F_WaterDR and FS_WA agree in every
                    ' case after this loop.
                    S1.S(IF1).FS_WA.SetValues(WaterFactorOverride, 1)
                Next IF1
            End If

        End With


    End Sub

End Module
End Namespace
