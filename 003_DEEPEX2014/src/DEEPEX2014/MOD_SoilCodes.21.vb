' Fills a General_SoilCode with a retaining-wall design code made of seven entries, S1.S(0)
' through S1.S(6): one unfactored serviceability combination followed by six factored ones, plus
' pile-resistance defaults. A single Sub writes every factor field of each entry in turn, reusing
' the index c, so each block must assign all of its fields before c moves to the next entry.
' Entries 5 and 6 are passed to SetAASHTOcaseFactors with USACE constants as the last step of
' their blocks. Entries 3 and 4 are passed only when UseExtendedDef is True, which also renames
' them. The caller's object is changed in place through ByRef and nothing is returned.
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal



Namespace DEEPEX2014


Partial Module MOD_SoilCodes


    ''' <summary>
    ''' S1 is passed ByRef, so the caller's variable receives every assignment whether
    ''' General_SoilCode is a class or a structure. OverWriteName replaces only the top-level Name.
    ''' UseExtendedDef switches entries 3 and 4 to AASHTO strength definitions and leaves the other
    ''' entries as they are.
    ''' </summary>
    Public Sub Set_USACE_EM_1110_2_2014_RETAINING_WALL_NormalStructure(ByRef S1 As General_SoilCode, Optional OverWriteName As String = "", Optional UseExtendedDef As Boolean = False)


        ' Index of the entry being filled. It is set explicitly before each block rather than
        ' incremented, so blocks can be reordered or removed without shifting the others.
        Dim c As Integer

        ' The blocks below write S1.S(0) through S1.S(6), so this call has to leave seven
        ' addressable entries. If an entry is added or dropped, this argument and the explicit c
        ' values must be kept in step.
        S1.ResetCases(6)
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 4 'wall
        S1.Name = "USACE EM 1110-2-2104 (E-1)"
        ' An empty OverWriteName keeps the name assigned just above. Any other value replaces it,
        ' for example when this code is registered under a different label.
        If OverWriteName <> "" Then
            S1.Name = OverWriteName
        End If

        ' Runs before either pile-resistance setup call, so both S1.PileR and S1.PileR_AASHTO are
        ' filled after the pile-resistance storage has been sized.
        S1.RedimPileResistanceCases(2, 2)
        ' Local helper, used only to call SetDefaultServiceUSA on S1.PileR. It is not stored on S1
        ' and goes out of scope when the Sub ends.
        Dim PR_FACTORS As New PileResistanceFactors(0)

        PR_FACTORS.SetDefaultServiceUSA(S1.PileR)
        ' S1.PileR_AASHTO is filled separately from S1.PileR, so the code carries two
        ' pile-resistance sets side by side. HasAASHTOdefs is raised only after both are in place.
        SetUpAASHTO_PileResistanceFactors_9TH(S1.PileR_AASHTO)

        S1.HasAASHTOdefs = True

        ' Entry 0 is the serviceability combination. Every load and material factor is 1 except
        ' F_EQ, which is 0, so no action is amplified or reduced here.
        c = 0


        S1.S(c).Name = "Service I"
        S1.S(c).Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"
        ' Entry 0 and entries 1 to 6 share one field layout. A field added to one block has to be
        ' added to all seven, or that entry keeps whatever ResetCases left in it.
        S1.S(c).F_C = 1
        S1.S(c).F_Fr = 1
        S1.S(c).F_Su = 1
        S1.S(c).F_EQ = 0
        S1.S(c).F_LP = 1
        S1.S(c).F_LV = 1
        S1.S(c).F_ANCH_P = 1
        S1.S(c).F_ANCH_T = 1
        S1.S(c).F_Wall = 1
        S1.S(c).F_gDSTAB = 1 'ON SLOPE STABILITY
        S1.S(c).F_gSTAB = 1  'ON ANCHOR PULLOUT, PILE RESISTANCE
        S1.S(c).F_RES = 1

        S1.S(c).F_WaterDR = 1
        S1.S(c).F_WaterRES = 1
        S1.S(c).F_HYDgDST = 1
        S1.S(c).F_HYDgSTAB = 1
        S1.S(c).F_DriveEarth = 1

        S1.S(c).UseGlobalMultiplierInParatie = False
        S1.S(c).F_LPfavor = 1  ' SAME AS F_LP?
        S1.S(c).F_LVfavor = 1 ' SAME AS F_LV?

        S1.S(c).UseWallFS = False

        S1.S(c).AllowFSgeoUSER = True

        ' IsService is True in entry 0 only; all six later entries set it False.
        S1.S(c).IsService = True

        S1.S(c).F_Qskin = 1
        ' The nail skin factors here, 2 and 1.8 with tests, are higher than the 1.54 and 1.39 used
        ' in every factored entry.
        S1.S(c).F_QskinNails = 2
        S1.S(c).F_QskinNailsTests = 1.8
        S1.S(c).F_CnailM = 1
        S1.S(c).F_FrNailM = 1
        S1.S(c).F_SuNailM = 1
        S1.S(c).F_PL = 1
        S1.S(c).F_EksB = 1

        S1.S(c).RcombPiles = 0
        S1.S(c).RcombHelical = 2


        S1.S(c).F_Slope = 1
        S1.S(c).F_Bearing = 1
        S1.S(c).F_Sliding = 1
        S1.S(c).F_BearingMSE = 1 'THERE IS NO REQUIREMENT IN EM 1110-2-2104

        S1.S(c).UseOnlyInSlope = False
        ' Entry 0 is the only entry with UseInSlope True. Its description ties slope stability to
        ' this combination, and entries 1 to 6 all set UseInSlope False.
        S1.S(c).UseInSlope = True

        ' Only entry 0 turns on the nail structural factor, with a value of 2. Later entries keep
        ' FS_STR_NAILS at 1 with the flag off.
        S1.S(c).UseFS_STR_Nails = True
        S1.S(c).FS_STR_NAILS = 2
        S1.S(c).UseCustomFS_DriveActive = False
        S1.S(c).FS_DriveActive = 1
        S1.S(c).UseCustomFS_DriveAtRest = False
        S1.S(c).FS_DriveAtRest = 1

        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        ' Only entry 0 carries slope minimums. General needs 1.0, excavation 1.2, and both extreme
        ' cases 1.1. The temporary and permanent values are rounded just below.
        S1.S(c).HasFSslopeRequirements = True
        S1.S(c).FS_SlopeMinRequired_0General = 1.0
        S1.S(c).FS_SlopeMinRequired_1Excavate = 1.2
        ' Math.Round to 3 decimals stores 1.333 here and 1.538 on the next line, rather than the
        ' full-precision literals.
        S1.S(c).FS_SlopeMinRequired_2Temporary = Math.Round(1.3333333333333333, 3)
        S1.S(c).FS_SlopeMinRequired_3Permanent = Math.Round(1.5384615384615383, 3)
        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = 1.1


        S1.S(c).DivideRatEnd = False
        ' Facing factors of 1.35 for the temporary case and 1.5 for the permanent case, with the
        ' use flag on. Entries 2 to 6 keep similar numbers but set the flag False.
        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = True
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5

        ' The six reinforcement values in this branch are identical in all seven entries (steel
        ' strip 0.75/1.0, steel grid 0.65/0.85, geosynthetics 0.9/1.2). A change made in one block
        ' has to be repeated in the others to stay uniform.
        S1.S(c).UseSoilReinf_FS = True
        If S1.S(c).UseSoilReinf_FS Then

            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85
            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2

        Else
            S1.S(c).FS_SteelStrip_Static = 1.0
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0
            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0

        End If

        ' In entry 0 the gravity-wall factors are all 1 and the custom flag is off.
        S1.S(c).UseCustomGravityWallFactors = False
        S1.S(c).F_gWall_Bearing = 1
        S1.S(c).F_gWall_Sliding = 1
        S1.S(c).F_gBackFill_Bearing = 1
        S1.S(c).F_gBackFill_Sliding = 1

        ' Entry 1 is the basic factored combination without wind. It leaves out live load entirely
        ' by setting F_LV to 0, along with both favourable factors.
        c = 1

        S1.S(c).Name = "R1 (normal)"
        S1.S(c).Description = "Basic load combination relating to normal use without wind (with min factors for permanent favorable loads). Combination is not applicable to slope stability analysis."
        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0.0
        S1.S(c).F_LP = 1.0
        ' F_LV and both favourable factors are 0 here. Entries 2 to 6 use F_LPfavor between 0.9
        ' and 1.0.
        S1.S(c).F_LV = 0.0
        S1.S(c).F_ANCH_P = 1.0
        S1.S(c).F_ANCH_T = 1.0
        S1.S(c).F_Wall = 1.0
        S1.S(c).F_gDSTAB = 1.0 'ON SLOPE STABILITY
        S1.S(c).F_gSTAB = 1.0 'ON ANCHOR PULLOUT

        S1.S(c).F_RES = 1.0

        ' Water driving and earth driving factors of 2.2 are the largest in the code. Entries 2
        ' and 3 use 1.6, entry 4 uses 1.5, and entries 5 and 6 use 1.0 and 1.5.
        S1.S(c).F_WaterDR = 2.2
        S1.S(c).F_WaterRES = 1.0
        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0
        S1.S(c).F_DriveEarth = 2.2


        S1.S(c).UseGlobalMultiplierInParatie = False
        S1.S(c).F_LPfavor = 0.0  ' SAME AS F_LP?
        S1.S(c).F_LVfavor = 0.0 ' SAME AS F_LV?

        S1.S(c).UseWallFS = False

        S1.S(c).AllowFSgeoUSER = True

        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39
        S1.S(c).F_CnailM = 1
        S1.S(c).F_FrNailM = 1
        S1.S(c).F_SuNailM = 1
        S1.S(c).F_PL = 1
        S1.S(c).F_EksB = 1

        S1.S(c).RcombPiles = 0
        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1
        S1.S(c).F_Bearing = 1
        S1.S(c).F_Sliding = 1
        S1.S(c).F_BearingMSE = 1
        S1.S(c).UseOnlyInSlope = False
        ' UseInSlope False matches the description, which excludes this combination from slope
        ' stability analysis.
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1
        S1.S(c).UseCustomFS_DriveActive = False
        ' The drive factors 1.5 (active) and 1.35 (at rest) are stored with their custom flags
        ' False. Entries 2 to 6 repeat the same pair.
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = False
        S1.S(c).FS_DriveAtRest = 1.35

        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        ' With HasFSslopeRequirements False, General is kept at 1.0 and the other five categories
        ' are set to -1.0. Entries 2 to 6 use the same pattern.
        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1.0
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(c).DivideRatEnd = False
        S1.S(c).FS_STR_SoilNailFacing = 1.0
        S1.S(c).UseFS_STR_SoinNailFacing = True
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.0

        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85
            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2

        Else
            S1.S(c).FS_SteelStrip_Static = 1.0
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0
            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0

        End If

        S1.S(c).UseCustomGravityWallFactors = False
        ' Entries 1 to 4 share the gravity-wall values 1.25, 0.9, 1.35 and 1.0 with the custom
        ' flag off. Entries 5 and 6 lower the wall bearing to 1.2 and turn the flag on.
        S1.S(c).F_gWall_Bearing = 1.25
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1.0
        ' The flag is raised before SetAASHTOcaseFactors runs, so the call sees this entry already
        ' marked as using extended definitions.
        S1.S(c).UseExtendedAASHTOdefinitions = True

        ' This call runs whatever UseExtendedDef is, so case 1 always carries AASHTO factors.
        SetAASHTOcaseFactors(S1.S(c), USACE_EM_1110_2_2014_R1, False)
        ' Entry 2 never calls SetAASHTOcaseFactors and never writes UseExtendedAASHTOdefinitions,
        ' whatever UseExtendedDef is.
        c = 2
        S1.S(c).Name = "R2A (normal+surch.)"
        S1.S(c).Description = "Normal operating plus surcharge"
        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0.0 'NOT CONSIDERED
        ' F_LP and F_LV are both 1.6. Entry 3 keeps F_LP at 1.6 but drops F_LV to 0.
        S1.S(c).F_LP = 1.6
        S1.S(c).F_LV = 1.6
        ' 1.3 divided by 1.17 gives about 1.111, which is stored as 1.11. The same value recurs in
        ' entries 3 to 6.
        S1.S(c).F_ANCH_P = 1.11 '1.3/1.17, ASSUME 1.17 FOR SOIL ABOVE GW
        S1.S(c).F_ANCH_T = 1.0

        S1.S(c).F_Wall = 1.0
        S1.S(c).F_gDSTAB = 1.0 'ON SLOPE STABILITY
        S1.S(c).F_gSTAB = 1.0 'ON ANCHOR PULLOUT
        S1.S(c).F_RES = 1.0

        S1.S(c).F_WaterDR = 1.6
        S1.S(c).F_WaterRES = 1.0
        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0
        S1.S(c).F_DriveEarth = 1.6

        S1.S(c).UseGlobalMultiplierInParatie = False
        S1.S(c).F_LPfavor = 1.0  ' SAME AS F_LP?
        S1.S(c).F_LVfavor = 0.0 ' SAME AS F_LV?

        S1.S(c).UseWallFS = False

        S1.S(c).AllowFSgeoUSER = True

        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39
        S1.S(c).F_CnailM = 1
        S1.S(c).F_FrNailM = 1
        S1.S(c).F_SuNailM = 1
        S1.S(c).F_PL = 1
        S1.S(c).F_EksB = 1

        S1.S(c).RcombPiles = 0
        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1
        S1.S(c).F_Bearing = 1
        S1.S(c).F_Sliding = 1

        S1.S(c).F_BearingMSE = 1
        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1
        S1.S(c).UseCustomFS_DriveActive = False
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = False
        S1.S(c).FS_DriveAtRest = 1.35

        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1.0
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(c).DivideRatEnd = False
        S1.S(c).FS_STR_SoilNailFacing = 1.0
        ' From entry 2 onward the facing factor flag is False, so the facing values in these
        ' blocks are stored but not switched on.
        S1.S(c).UseFS_STR_SoinNailFacing = False
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85
            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2

        Else
            S1.S(c).FS_SteelStrip_Static = 1.0
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0
            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0

        End If

        S1.S(c).UseCustomGravityWallFactors = False
        S1.S(c).F_gWall_Bearing = 1.25
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1.0

        ' Entry 3 repeats entry 2 except for three values: F_LV is 0, F_BearingMSE is 1.538...,
        ' and F_LPfavor stays 1.0.
        c = 3
        S1.S(c).Name = "R2B (normal+ short dur. water)"
        S1.S(c).Description = "Normal operating + short duration water load"
        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0.0 'NOT CONSIDERED
        S1.S(c).F_LP = 1.6
        S1.S(c).F_LV = 0.0
        S1.S(c).F_ANCH_P = 1.11 '1.3/1.17, ASSUME 1.17 FOR SOIL ABOVE GW
        S1.S(c).F_ANCH_T = 1.0

        S1.S(c).F_Wall = 1.0
        S1.S(c).F_gDSTAB = 1.0 'ON SLOPE STABILITY
        S1.S(c).F_gSTAB = 1.0 'ON ANCHOR PULLOUT
        S1.S(c).F_RES = 1.0

        S1.S(c).F_WaterDR = 1.6
        S1.S(c).F_WaterRES = 1.0
        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0
        S1.S(c).F_DriveEarth = 1.6

        S1.S(c).UseGlobalMultiplierInParatie = False
        S1.S(c).F_LPfavor = 1.0  ' SAME AS F_LP?
        S1.S(c).F_LVfavor = 0.0 ' SAME AS F_LV?

        S1.S(c).UseWallFS = False

        S1.S(c).AllowFSgeoUSER = True

        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39
        S1.S(c).F_CnailM = 1
        S1.S(c).F_FrNailM = 1
        S1.S(c).F_SuNailM = 1
        S1.S(c).F_PL = 1
        S1.S(c).F_EksB = 1

        S1.S(c).FS_STR_SoilNailFacing = 1.35

        S1.S(c).RcombPiles = 0
        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1
        S1.S(c).F_Bearing = 1
        S1.S(c).F_Sliding = 1
        ' This literal is stored at full precision. The slope minimum in entry 0 was passed
        ' through Math.Round, so the two differ by less than 0.0005.
        S1.S(c).F_BearingMSE = 1.5384615384615383

        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1
        S1.S(c).UseCustomFS_DriveActive = False
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = False
        S1.S(c).FS_DriveAtRest = 1.35

        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1.0
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(c).DivideRatEnd = False
        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = False
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5


        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85
            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2


        Else
            S1.S(c).FS_SteelStrip_Static = 1.0
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0
            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0

        End If

        S1.S(c).UseCustomGravityWallFactors = False
        S1.S(c).F_gWall_Bearing = 1.25
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1.0

        ' Only when the caller asks for extended definitions does entry 3 take the AASHTO Strength
        ' II factors. Otherwise it keeps exactly the values assigned above.
        If UseExtendedDef Then

            S1.S(c).UseExtendedAASHTOdefinitions = True
            SetAASHTOcaseFactors(S1.S(c), AASHTO_2010_StrengthII, False)

            ' These SetValues calls come after SetAASHTOcaseFactors, so they override whatever
            ' that call placed in FS_WL, FS_WS and FS_WA for this entry.
            S1.S(c).FS_WL.SetValues(0.0, 0.0)
            S1.S(c).FS_WS.SetValues(0.0, 0.0)

            S1.S(c).FS_WA.SetValues(1.0, 1.0)


            ' The rename is the last assignment in the branch, so the entry ends up named
            ' "Strength II" instead of "R2B (normal+ short dur. water)".
            S1.S(c).Name = "Strength II"
        End If


        ' Entry 4 is the first entry with a nonzero F_EQ (1.5). F_LP, F_LV, F_WaterDR and
        ' F_DriveEarth are set to the same 1.5.
        c = 4
        S1.S(c).Name = "R3A (Normal+OBE)"
        S1.S(c).Description = " "
        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 1.5
        S1.S(c).F_LP = 1.5
        S1.S(c).F_LV = 1.5
        S1.S(c).F_ANCH_P = 1.11 '1.3/1.17, ASSUME 1.17 FOR SOIL ABOVE GW
        S1.S(c).F_ANCH_T = 1.0

        S1.S(c).F_Wall = 1.0
        S1.S(c).F_gDSTAB = 1.0 'ON SLOPE STABILITY
        S1.S(c).F_gSTAB = 1.0 'ON ANCHOR PULLOUT
        S1.S(c).F_RES = 1.0

        S1.S(c).F_WaterDR = 1.5
        S1.S(c).F_WaterRES = 1.0
        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0
        S1.S(c).F_DriveEarth = 1.5

        S1.S(c).UseGlobalMultiplierInParatie = False
        S1.S(c).F_LPfavor = 1.0
        S1.S(c).F_LVfavor = 0.0


        S1.S(c).UseWallFS = False
        S1.S(c).AllowFSgeoUSER = True
        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39
        S1.S(c).F_CnailM = 1
        S1.S(c).F_FrNailM = 1
        S1.S(c).F_SuNailM = 1
        S1.S(c).F_PL = 1
        S1.S(c).F_EksB = 1

        S1.S(c).FS_STR_SoilNailFacing = 1.35

        S1.S(c).RcombPiles = 0
        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1
        S1.S(c).F_Bearing = 1
        S1.S(c).F_Sliding = 1
        S1.S(c).F_BearingMSE = 1.5384615384615383

        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1
        S1.S(c).UseCustomFS_DriveActive = False
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = False
        S1.S(c).FS_DriveAtRest = 1.35

        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1.0
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(c).DivideRatEnd = False
        S1.S(c).FS_STR_SoilNailFacing = 1.0
        S1.S(c).UseFS_STR_SoinNailFacing = False
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85
            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2

        Else
            S1.S(c).FS_SteelStrip_Static = 1.0
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0
            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0

        End If

        S1.S(c).UseCustomGravityWallFactors = False
        S1.S(c).F_gWall_Bearing = 1.25
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1.0

        If UseExtendedDef Then
            S1.S(c).UseExtendedAASHTOdefinitions = True
            ' Strength III is paired with FS_WS set to (1.0, 0.0), while entry 3 sets (0.0, 0.0).
            ' FS_WA is not written in this branch.
            SetAASHTOcaseFactors(S1.S(c), AASHTO_2010_StrengthIII, False)
            S1.S(c).FS_WL.SetValues(0.0, 0.0)
            S1.S(c).FS_WS.SetValues(1.0, 0.0)
            S1.S(c).Name = "Strength III"
        End If


        ' Entry 5 uses F_EQ 1.25 with F_LP 1.2 and doubles F_RES to 2.0. It is the first entry
        ' where F_RES is not 1.
        c = 5
        S1.S(c).Name = "R3B (Normal+MDE)"
        S1.S(c).Description = "Normal operating plus max. design eq"
        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 1.25
        S1.S(c).F_LP = 1.2
        S1.S(c).F_LV = 0.0 'NOT CONSIDERED
        S1.S(c).F_ANCH_P = 1.11 '1.3/1.17, ASSUME 1.17 FOR SOIL ABOVE GW
        S1.S(c).F_ANCH_T = 1.0

        S1.S(c).F_Wall = 1.0
        S1.S(c).F_gDSTAB = 1.0 'ON SLOPE STABILITY
        S1.S(c).F_gSTAB = 1.0 'ON ANCHOR PULLOUT
        S1.S(c).F_RES = 2.0

        S1.S(c).F_WaterDR = 1.0
        S1.S(c).F_WaterRES = 1.0
        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0
        S1.S(c).F_DriveEarth = 1.5

        S1.S(c).UseGlobalMultiplierInParatie = False
        ' The favourable factor of 0.9 is set below the 1.2 used for F_LP. Every other factored
        ' entry uses 1.0 here, except entry 1, which uses 0.
        S1.S(c).F_LPfavor = 0.9
        S1.S(c).F_LVfavor = 0.0

        S1.S(c).UseWallFS = False
        S1.S(c).AllowFSgeoUSER = True
        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39
        S1.S(c).F_CnailM = 1
        S1.S(c).F_FrNailM = 1
        S1.S(c).F_SuNailM = 1
        S1.S(c).F_PL = 1
        S1.S(c).F_EksB = 1

        S1.S(c).FS_STR_SoilNailFacing = 1.35

        S1.S(c).RcombPiles = 0
        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1
        ' Entries 5 and 6 raise F_Bearing to 1.818; all earlier entries keep it at 1.
        S1.S(c).F_Bearing = 1.818
        S1.S(c).F_Sliding = 1
        S1.S(c).F_BearingMSE = 1.5384615384615383

        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1
        S1.S(c).UseCustomFS_DriveActive = False
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = False
        S1.S(c).FS_DriveAtRest = 1.35

        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1.0
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(c).DivideRatEnd = False
        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = False
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85
            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2

        Else
            S1.S(c).FS_SteelStrip_Static = 1.0
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0
            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0

        End If

        ' From entry 5 on, the custom gravity-wall flag is True and wall bearing is 1.2 rather
        ' than 1.25.
        S1.S(c).UseCustomGravityWallFactors = True
        S1.S(c).F_gWall_Bearing = 1.2
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1.0
        S1.S(c).UseExtendedAASHTOdefinitions = True


        ' This call comes after every field of entry 5 has been assigned. Any field it writes
        ' therefore replaces the block's value, and editing such a field above has no effect on
        ' the result.
        SetAASHTOcaseFactors(S1.S(c), USACE_EM_1110_2_2014_R3B, False)
        ' Entry 6 matches entry 5 except for three things: F_EQ is 0, F_LPfavor is 1.0, and it
        ' uses the R4 constant in the final call.
        c = 6
        S1.S(c).Name = "R4 (Normal+Max water)"
        S1.S(c).Description = "Normal operating plus maximum water"
        S1.S(c).F_C = 1.0
        S1.S(c).F_Fr = 1.0
        S1.S(c).F_Su = 1.0
        S1.S(c).F_EQ = 0.0 'NOT CONSIDERED
        S1.S(c).F_LP = 1.2
        S1.S(c).F_LV = 0.0
        S1.S(c).F_ANCH_P = 1.11 '1.3/1.17, ASSUME 1.17 FOR SOIL ABOVE GW
        S1.S(c).F_ANCH_T = 1.0


        S1.S(c).F_Wall = 1.0
        S1.S(c).F_gDSTAB = 1.0 'ON SLOPE STABILITY
        S1.S(c).F_gSTAB = 1.0 'ON ANCHOR PULLOUT
        S1.S(c).F_RES = 2.0

        S1.S(c).F_WaterDR = 1.0
        S1.S(c).F_WaterRES = 1.0
        S1.S(c).F_HYDgDST = 1.0
        S1.S(c).F_HYDgSTAB = 1.0
        S1.S(c).F_DriveEarth = 1.5

        S1.S(c).UseGlobalMultiplierInParatie = False
        S1.S(c).F_LPfavor = 1.0
        S1.S(c).F_LVfavor = 0.0

        S1.S(c).UseWallFS = False
        S1.S(c).AllowFSgeoUSER = True
        S1.S(c).IsService = False

        S1.S(c).F_Qskin = 1
        S1.S(c).F_QskinNails = 1.54
        S1.S(c).F_QskinNailsTests = 1.39
        S1.S(c).F_CnailM = 1
        S1.S(c).F_FrNailM = 1
        S1.S(c).F_SuNailM = 1
        S1.S(c).F_PL = 1
        S1.S(c).F_EksB = 1

        S1.S(c).FS_STR_SoilNailFacing = 1.35

        S1.S(c).RcombPiles = 0
        S1.S(c).RcombHelical = 2

        S1.S(c).F_Slope = 1
        S1.S(c).F_Bearing = 1.818
        S1.S(c).F_Sliding = 1
        S1.S(c).F_BearingMSE = 1.5384615384615383

        S1.S(c).UseOnlyInSlope = False
        S1.S(c).UseInSlope = False

        S1.S(c).UseFS_STR_Nails = False
        S1.S(c).FS_STR_NAILS = 1
        S1.S(c).UseCustomFS_DriveActive = False
        S1.S(c).FS_DriveActive = 1.5
        S1.S(c).UseCustomFS_DriveAtRest = False
        S1.S(c).FS_DriveAtRest = 1.35

        S1.S(c).LinkCaseToSpecificSlopeCase = False
        S1.S(c).SlopeLinkCase = 0

        S1.S(c).HasFSslopeRequirements = False
        S1.S(c).FS_SlopeMinRequired_0General = 1.0
        S1.S(c).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(c).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(c).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(c).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(c).FS_SlopeMinRequired_4ExtremeEQK = -1.0

        S1.S(c).DivideRatEnd = False
        S1.S(c).FS_STR_SoilNailFacing = 1.35
        S1.S(c).UseFS_STR_SoinNailFacing = False
        S1.S(c).FS_STR_SoilNailFacingPermanent = 1.5


        S1.S(c).UseSoilReinf_FS = True

        If S1.S(c).UseSoilReinf_FS Then
            S1.S(c).FS_SteelStrip_Static = 0.75
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 0.65
            S1.S(c).FS_SteelGrid_Eq = 0.85
            S1.S(c).FS_Geosynthetics_Static = 0.9
            S1.S(c).FS_Geosynthetics_Eq = 1.2

        Else
            S1.S(c).FS_SteelStrip_Static = 1.0
            S1.S(c).FS_SteelStrip_Eq = 1.0
            S1.S(c).FS_SteelGrid_Static = 1.0
            S1.S(c).FS_SteelGrid_Eq = 1.0
            S1.S(c).FS_Geosynthetics_Static = 1.0
            S1.S(c).FS_Geosynthetics_Eq = 1.0

        End If

        S1.S(c).UseCustomGravityWallFactors = True
        S1.S(c).F_gWall_Bearing = 1.2
        S1.S(c).F_gWall_Sliding = 0.9
        S1.S(c).F_gBackFill_Bearing = 1.35
        S1.S(c).F_gBackFill_Sliding = 1.0
        S1.S(c).UseExtendedAASHTOdefinitions = True
        ' This is the last step of the Sub. Entry 6, like entry 5, receives its USACE factors
        ' whatever UseExtendedDef is.
        SetAASHTOcaseFactors(S1.S(c), USACE_EM_1110_2_2014_R4, False)

    End Sub


End Module
End Namespace
