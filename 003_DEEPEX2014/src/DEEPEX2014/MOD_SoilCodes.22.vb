' Fills a General_SoilCode object with eight ready-made design cases at indices 0 to 7 for coastal
' floodwall checks, together with the code-wide settings those cases rely on. The routine runs
' straight through in a fixed order. It first clears the case list and sets the general code mode,
' the name and two pile resistance tables, and only then writes each case's load, resistance and
' safety factors field by field. Every case block writes the same fields in the same sequence, so
' comparing blocks line against line shows exactly how the cases differ. Two of the cases finish
' with a call to SetAASHTOcaseFactors, which layers its values over the ones assigned by hand.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.MOD_FileSystem
Imports DEEPEX2014.MOD_Stage_Construction
Imports DEEPEX2014.MOD_Stages
Imports DEEPEX2014.MoDzGeneric
Imports DEEPEX2014.MzTools_Text
Imports DEEPEX2014.MzTools_Naming
Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Changes S1 in place, so the caller sees every change on the same object. When OverWriteName
    ''' is not empty, it replaces the default display name; otherwise the default stays. All case
    ''' data is written from scratch here, so calling the routine again on the same object rebuilds
    ''' the full set of cases rather than adding to it.
    ''' </summary>
    Public Sub Set_USACE_EM_1110_2_2014_CoastalFloodwall(ByRef S1 As General_SoilCode,
                                                   Optional ByVal OverWriteName As String = "",
                                                   Optional ByVal UseExtendedDef As Boolean = False)

        ' Must run before any case is touched, because every block below indexes S1.S(0) through
        ' S1.S(7). The argument 7 matches the highest index filled, so adding a case means
        ' checking this value as well.
        S1.ResetCases(7)
        ' The flag and the mode number are set together, and 4 is the mode value this routine
        ' stores for the code.
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 4

        S1.Name = "USACE EM 1110-2-2104 (E-3)"
        ' Applied after the default name is written, so a non-empty override always wins and an
        ' empty string leaves the default in place.
        If OverWriteName <> "" Then S1.Name = OverWriteName

        ' Sized before either pile table is filled, and this routine does not resize it again.
        ' Both tables filled below therefore land in this single allocation.
        S1.RedimPileResistanceCases(2, 2) '!!! see below, not reset again
        ' PR_BY serves only to call SetDefaultServiceUSA, which fills S1.PileR; this routine does
        ' not store the local object itself in S1.
        Dim PR_BY As New PileResistanceFactors(0)
        PR_BY.SetDefaultServiceUSA(S1.PileR)
        ' A second pile resistance table is filled in S1.PileR_AASHTO. HasAASHTOdefs is then
        ' raised so the object reports that table as present.
        SetUpAASHTO_PileResistanceFactors_9TH(S1.PileR_AASHTO)
        S1.HasAASHTOdefs = True

        Dim iCase As Integer

        ' Case 0 is the only case with IsService, UseInSlope, slope minima, the structural nail FS
        ' and the facing FS switched on. Cases 1 to 7 set every one of these off.
        iCase = 0
        S1.S(iCase).Name = "SLS"

        S1.S(iCase).Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"

        ' F_C, F_Fr and F_Su stay at 1 in all eight cases. The same holds for the nail strength
        ' factors, F_Wall, F_PL, F_EksB, F_Qskin, F_Slope, F_Sliding and the water and hydraulic
        ' stabilising factors. Only the load, driving, resistance and FS fields vary from case to
        ' case.
        S1.S(iCase).F_C = 1
        S1.S(iCase).F_Fr = 1
        S1.S(iCase).F_Su = 1
        ' F_EQ is 0 here and in every case except case 3 (1.5) and case 4 (1).
        S1.S(iCase).F_EQ = 0
        S1.S(iCase).F_LP = 1
        S1.S(iCase).F_LV = 1
        ' F_ANCH_P is 1 only in this case and 1.11 in cases 1 to 7, while F_ANCH_T stays 1 in all
        ' cases.
        S1.S(iCase).F_ANCH_P = 1
        S1.S(iCase).F_ANCH_T = 1
        S1.S(iCase).F_Wall = 1

        S1.S(iCase).F_gDSTAB = 1
        S1.S(iCase).F_gSTAB = 1

        S1.S(iCase).F_RES = 1
        S1.S(iCase).F_WaterDR = 1
        S1.S(iCase).F_WaterRES = 1
        S1.S(iCase).F_HYDgDST = 1
        S1.S(iCase).F_HYDgSTAB = 1

        S1.S(iCase).F_DriveEarth = 1
        ' UseGlobalMultiplierInParatie and UseWallFS are both False in every case of this routine.
        S1.S(iCase).UseGlobalMultiplierInParatie = False

        S1.S(iCase).F_LPfavor = 1
        S1.S(iCase).F_LVfavor = 1

        S1.S(iCase).UseWallFS = False '!

        S1.S(iCase).AllowFSgeoUSER = True
        ' This is the only case flagged as a service case, and the pile table above is filled
        ' through SetDefaultServiceUSA.
        S1.S(iCase).IsService = True

        S1.S(iCase).F_Qskin = 1
        ' The two nail skin values are 2 and 1.8 here. Cases 1 to 3 and 5 to 7 use 1.54 and 1.39,
        ' and case 4 uses 1.2 and 1.1.
        S1.S(iCase).F_QskinNails = 2
        S1.S(iCase).F_QskinNailsTests = 1.8

        S1.S(iCase).F_CnailM = 1
        S1.S(iCase).F_FrNailM = 1
        S1.S(iCase).F_SuNailM = 1

        S1.S(iCase).F_PL = 1
        S1.S(iCase).F_EksB = 1

        ' RcombPiles is 0 in every case. RcombHelical is 2 in every case except case 4, which uses
        ' 1.
        S1.S(iCase).RcombPiles = 0
        S1.S(iCase).RcombHelical = 2

        S1.S(iCase).F_Slope = 1
        S1.S(iCase).F_Bearing = 1
        S1.S(iCase).F_Sliding = 1
        S1.S(iCase).F_BearingMSE = 1

        ' UseOnlyInSlope is False in all cases, and UseInSlope is True only in this one.
        S1.S(iCase).UseOnlyInSlope = False
        S1.S(iCase).UseInSlope = True

        ' The structural nail FS of 2 is switched on only here. Cases 1 to 7 switch it off and
        ' leave the stored value at 1.
        S1.S(iCase).UseFS_STR_Nails = True
        S1.S(iCase).FS_STR_NAILS = 2

        ' Both custom driving FS switches stay off in every case. The stored values are 1.0 here
        ' and in case 4, and 1.5 and 1.35 in the remaining cases.
        S1.S(iCase).UseCustomFS_DriveActive = False
        S1.S(iCase).FS_DriveActive = 1.0
        S1.S(iCase).UseCustomFS_DriveAtRest = False
        S1.S(iCase).FS_DriveAtRest = 1.0

        ' No case links to a specific slope case: LinkCaseToSpecificSlopeCase is False and
        ' SlopeLinkCase is 0 throughout.
        S1.S(iCase).LinkCaseToSpecificSlopeCase = False
        S1.S(iCase).SlopeLinkCase = 0

        ' Only this case carries slope requirements. Every other case sets the flag False, keeps
        ' the general minimum at 1 and stores -1 in each specific category.
        S1.S(iCase).HasFSslopeRequirements = True
        S1.S(iCase).FS_SlopeMinRequired_0General = 1
        S1.S(iCase).FS_SlopeMinRequired_1Excavate = 1.2
        ' Both values are rounded to three decimals: Math.Round(1.33333, 3) gives 1.333 and
        ' Math.Round(1.53846, 3) gives 1.538. These are the reciprocals of 0.75 and 0.65 at that
        ' precision.
        S1.S(iCase).FS_SlopeMinRequired_2Temporary = Math.Round(1.33333, 3)
        S1.S(iCase).FS_SlopeMinRequired_3Permanent = Math.Round(1.53846, 3)
        ' The two extreme categories share a minimum of 1.1. That is below the 1.2 excavation,
        ' 1.333 temporary and 1.538 permanent minima set above.
        S1.S(iCase).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(iCase).FS_SlopeMinRequired_4ExtremeEQK = 1.1


        ' DivideRatEnd is False in every case.
        S1.S(iCase).DivideRatEnd = False

        ' The facing FS is enabled only in this case, with 1.35 for the ordinary check. Later
        ' cases keep the permanent value at 1.5 but switch the facing check off.
        S1.S(iCase).FS_STR_SoilNailFacing = 1.35
        S1.S(iCase).UseFS_STR_SoinNailFacing = True
        S1.S(iCase).FS_STR_SoilNailFacingPermanent = 1.5

        ' The flag is set to True just before the test, so the first branch runs. The Else branch
        ' holds neutral 1.0 values that take effect only if this assignment is changed to False.
        ' The same pattern repeats in every case.
        S1.S(iCase).UseSoilReinf_FS = True
        If S1.S(iCase).UseSoilReinf_FS Then
            ' 3 / 4 is floating-point division in Visual Basic, so this stores 0.75 rather than a
            ' truncated integer.
            S1.S(iCase).FS_SteelStrip_Static = 3 / 4
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 0.65
            S1.S(iCase).FS_SteelGrid_Eq = 0.85
            ' Geosynthetics use 0.9 static and 1.2 for the Eq variant, against 0.75 and 1 for
            ' strips and 0.65 and 0.85 for grids. These six numbers are identical in all eight
            ' cases.
            S1.S(iCase).FS_Geosynthetics_Static = 0.9
            S1.S(iCase).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(iCase).FS_SteelStrip_Static = 1
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 1
            S1.S(iCase).FS_SteelGrid_Eq = 1
            S1.S(iCase).FS_Geosynthetics_Static = 1
            S1.S(iCase).FS_Geosynthetics_Eq = 1
        End If

        ' The custom gravity switch is off and all four gravity factors are neutral 1 in this
        ' case.
        S1.S(iCase).UseCustomGravityWallFactors = False
        S1.S(iCase).F_gWall_Bearing = 1
        S1.S(iCase).F_gWall_Sliding = 1
        S1.S(iCase).F_gBackFill_Bearing = 1
        S1.S(iCase).F_gBackFill_Sliding = 1

        '''''''''''''''''''''''''
        iCase = 1
        ' Case 1 applies 1.6 to F_LP, F_WaterDR and F_DriveEarth and zeroes F_LV and F_LVfavor.
        ' Case 6 repeats this block, and among the factor fields the only difference is that case
        ' 6 raises F_LV to 1.6.
        S1.S(iCase).Name = "CIA (Infrequent Surge/Wave)"

        S1.S(iCase).Description = "(Infrequent Surge/Wave)"

        S1.S(iCase).F_C = 1
        S1.S(iCase).F_Fr = 1
        S1.S(iCase).F_Su = 1
        S1.S(iCase).F_EQ = 0
        S1.S(iCase).F_LP = 1.6
        S1.S(iCase).F_LV = 0
        S1.S(iCase).F_ANCH_P = 1.11
        S1.S(iCase).F_ANCH_T = 1
        S1.S(iCase).F_Wall = 1

        S1.S(iCase).F_gDSTAB = 1
        S1.S(iCase).F_gSTAB = 1

        S1.S(iCase).F_RES = 1
        S1.S(iCase).F_WaterDR = 1.6
        S1.S(iCase).F_WaterRES = 1
        S1.S(iCase).F_HYDgDST = 1
        S1.S(iCase).F_HYDgSTAB = 1

        S1.S(iCase).F_DriveEarth = 1.6
        S1.S(iCase).UseGlobalMultiplierInParatie = False

        S1.S(iCase).F_LPfavor = 1
        S1.S(iCase).F_LVfavor = 0

        S1.S(iCase).UseWallFS = False '!!
        S1.S(iCase).AllowFSgeoUSER = True
        S1.S(iCase).IsService = False

        S1.S(iCase).F_Qskin = 1
        S1.S(iCase).F_QskinNails = 1.54
        S1.S(iCase).F_QskinNailsTests = 1.39

        S1.S(iCase).F_CnailM = 1
        S1.S(iCase).F_FrNailM = 1
        S1.S(iCase).F_SuNailM = 1

        S1.S(iCase).F_PL = 1
        S1.S(iCase).F_EksB = 1

        S1.S(iCase).RcombPiles = 0
        S1.S(iCase).RcombHelical = 2

        S1.S(iCase).F_Slope = 1
        S1.S(iCase).F_Bearing = 1
        S1.S(iCase).F_Sliding = 1
        S1.S(iCase).F_BearingMSE = 1

        S1.S(iCase).UseOnlyInSlope = False
        S1.S(iCase).UseInSlope = False

        S1.S(iCase).UseFS_STR_Nails = False
        S1.S(iCase).FS_STR_NAILS = 1

        S1.S(iCase).UseCustomFS_DriveActive = False
        S1.S(iCase).FS_DriveActive = 1.5
        S1.S(iCase).UseCustomFS_DriveAtRest = False
        S1.S(iCase).FS_DriveAtRest = 1.35

        S1.S(iCase).LinkCaseToSpecificSlopeCase = False
        S1.S(iCase).SlopeLinkCase = 0

        ' With slope requirements off, the general minimum stays 1 and each specific category
        ' holds -1. This pattern is identical in cases 1 to 7.
        S1.S(iCase).HasFSslopeRequirements = False
        S1.S(iCase).FS_SlopeMinRequired_0General = 1
        S1.S(iCase).FS_SlopeMinRequired_1Excavate = -1
        S1.S(iCase).FS_SlopeMinRequired_2Temporary = -1
        S1.S(iCase).FS_SlopeMinRequired_3Permanent = -1
        S1.S(iCase).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(iCase).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(iCase).DivideRatEnd = False

        S1.S(iCase).FS_STR_SoilNailFacing = 1
        S1.S(iCase).UseFS_STR_SoinNailFacing = False

        S1.S(iCase).FS_STR_SoilNailFacingPermanent = 1.5 'also for wall system

        S1.S(iCase).UseSoilReinf_FS = True
        If S1.S(iCase).UseSoilReinf_FS Then
            S1.S(iCase).FS_SteelStrip_Static = 3 / 4
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 0.65
            S1.S(iCase).FS_SteelGrid_Eq = 0.85
            S1.S(iCase).FS_Geosynthetics_Static = 0.9
            S1.S(iCase).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(iCase).FS_SteelStrip_Static = 1
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 1
            S1.S(iCase).FS_SteelGrid_Eq = 1
            S1.S(iCase).FS_Geosynthetics_Static = 1
            S1.S(iCase).FS_Geosynthetics_Eq = 1
        End If

        S1.S(iCase).UseCustomGravityWallFactors = False
        ' These gravity values are stored even though UseCustomGravityWallFactors is False here.
        ' Cases 0, 1 and 6 are the ones with this switch off.
        S1.S(iCase).F_gWall_Bearing = 1.25
        S1.S(iCase).F_gWall_Sliding = 0.9
        S1.S(iCase).F_gBackFill_Bearing = 1.35
        S1.S(iCase).F_gBackFill_Sliding = 1 'add from AASHTO, but keep 1.0
        ' Case 0 never assigns UseExtendedAASHTOdefinitions, so it keeps whatever value it held
        ' before this routine ran. Only cases 2 and 7 set it True.
        S1.S(iCase).UseExtendedAASHTOdefinitions = False

        ''''''''''''''''''''''''''''''''
        iCase = 2
        ' Cases 2 and 7 assign identical values to every field set by hand, including the
        ' description. They differ only in name and in the table constant passed to
        ' SetAASHTOcaseFactors, so a change meant for both has to be made in both blocks.
        S1.S(iCase).Name = "C1B (Max. surge+wave)"

        S1.S(iCase).Description = "Max hydraulic head"

        S1.S(iCase).F_C = 1
        S1.S(iCase).F_Fr = 1
        S1.S(iCase).F_Su = 1
        S1.S(iCase).F_EQ = 0
        ' Unlike case 1, this case uses 1.2 for F_LP and 1.35 for F_LV, lowers F_LPfavor to 0.9,
        ' applies 1.3 to F_WaterDR and 1.5 to F_DriveEarth, and doubles F_RES to 2.
        S1.S(iCase).F_LP = 1.2
        S1.S(iCase).F_LV = 1.35
        S1.S(iCase).F_ANCH_P = 1.11
        S1.S(iCase).F_ANCH_T = 1
        S1.S(iCase).F_Wall = 1

        S1.S(iCase).F_gDSTAB = 1
        S1.S(iCase).F_gSTAB = 1

        S1.S(iCase).F_RES = 2
        S1.S(iCase).F_WaterDR = 1.3
        S1.S(iCase).F_WaterRES = 1
        S1.S(iCase).F_HYDgDST = 1
        S1.S(iCase).F_HYDgSTAB = 1

        S1.S(iCase).F_DriveEarth = 1.5
        S1.S(iCase).UseGlobalMultiplierInParatie = False

        S1.S(iCase).F_LPfavor = 0.9
        S1.S(iCase).F_LVfavor = 0

        S1.S(iCase).UseWallFS = False '!!
        S1.S(iCase).AllowFSgeoUSER = True
        S1.S(iCase).IsService = False

        S1.S(iCase).F_Qskin = 1
        S1.S(iCase).F_QskinNails = 1.54
        S1.S(iCase).F_QskinNailsTests = 1.39

        S1.S(iCase).F_CnailM = 1
        S1.S(iCase).F_FrNailM = 1
        S1.S(iCase).F_SuNailM = 1

        S1.S(iCase).F_PL = 1
        S1.S(iCase).F_EksB = 1

        S1.S(iCase).FS_STR_SoilNailFacing = 1.35

        S1.S(iCase).RcombPiles = 0
        S1.S(iCase).RcombHelical = 2

        S1.S(iCase).F_Slope = 1
        S1.S(iCase).F_Bearing = 1
        S1.S(iCase).F_Sliding = 1
        ' 1.5384615384615383 is the double nearest to 1 / 0.65. Cases 5 and 7 store the same
        ' literal, and the other cases use 1.
        S1.S(iCase).F_BearingMSE = 1.5384615384615383

        S1.S(iCase).UseOnlyInSlope = False
        S1.S(iCase).UseInSlope = False

        S1.S(iCase).UseFS_STR_Nails = False
        S1.S(iCase).FS_STR_NAILS = 1

        S1.S(iCase).UseCustomFS_DriveActive = False
        S1.S(iCase).FS_DriveActive = 1.5
        S1.S(iCase).UseCustomFS_DriveAtRest = False
        S1.S(iCase).FS_DriveAtRest = 1.35

        S1.S(iCase).LinkCaseToSpecificSlopeCase = False
        S1.S(iCase).SlopeLinkCase = 0

        S1.S(iCase).HasFSslopeRequirements = False
        S1.S(iCase).FS_SlopeMinRequired_0General = 1
        S1.S(iCase).FS_SlopeMinRequired_1Excavate = -1
        S1.S(iCase).FS_SlopeMinRequired_2Temporary = -1
        S1.S(iCase).FS_SlopeMinRequired_3Permanent = -1
        S1.S(iCase).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(iCase).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(iCase).DivideRatEnd = False

        S1.S(iCase).FS_STR_SoilNailFacing = 1.35
        S1.S(iCase).UseFS_STR_SoinNailFacing = False

        S1.S(iCase).FS_STR_SoilNailFacingPermanent = 1.5 'also for wall system

        S1.S(iCase).UseSoilReinf_FS = True
        If S1.S(iCase).UseSoilReinf_FS Then
            S1.S(iCase).FS_SteelStrip_Static = 3 / 4
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 0.65
            S1.S(iCase).FS_SteelGrid_Eq = 0.85
            S1.S(iCase).FS_Geosynthetics_Static = 0.9
            S1.S(iCase).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(iCase).FS_SteelStrip_Static = 1
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 1
            S1.S(iCase).FS_SteelGrid_Eq = 1
            S1.S(iCase).FS_Geosynthetics_Static = 1
            S1.S(iCase).FS_Geosynthetics_Eq = 1
        End If

        ' The custom gravity switch is on here, unlike case 1. These four values are in place on
        ' the case object before SetAASHTOcaseFactors runs.
        S1.S(iCase).UseCustomGravityWallFactors = True '! set from AASHTO
        S1.S(iCase).F_gWall_Bearing = 1.2  'Bearing 1.45 - 1.30
        S1.S(iCase).F_gWall_Sliding = 0.9
        S1.S(iCase).F_gBackFill_Bearing = 1.35 'Bearing 1.45 - 1.30
        S1.S(iCase).F_gBackFill_Sliding = 1 'keep 1.0

        ' Together with HasAASHTOdefs set earlier, this marks the case for the extended
        ' definitions applied by the call below.
        S1.S(iCase).UseExtendedAASHTOdefinitions = True

        ' This call runs after every manual assignment for the case, so any field it writes
        ' replaces the value set above. Moving it earlier would let the manual lines override it
        ' instead. The third argument is False here and in case 7.
        SetAASHTOcaseFactors(S1.S(iCase), USACE_EM_1110_2_2014_C1B, False)

        '''''''''''''''''''''''''''''''''''''''''
        iCase = 3
        ' Case 3 is the only case with a seismic factor above 1 (F_EQ = 1.5). It pairs this with
        ' 1.5 on F_LP, F_WaterDR and F_DriveEarth, and keeps F_LV at 0.
        S1.S(iCase).Name = "C2A (Coinc. pool+OBE)"
        S1.S(iCase).Description = "Normal operating plus surcharge"

        S1.S(iCase).F_C = 1
        S1.S(iCase).F_Fr = 1
        S1.S(iCase).F_Su = 1
        S1.S(iCase).F_EQ = 1.5
        S1.S(iCase).F_LP = 1.5
        S1.S(iCase).F_LV = 0
        S1.S(iCase).F_ANCH_P = 1.11
        S1.S(iCase).F_ANCH_T = 1
        S1.S(iCase).F_Wall = 1

        S1.S(iCase).F_gDSTAB = 1
        S1.S(iCase).F_gSTAB = 1

        S1.S(iCase).F_RES = 1
        S1.S(iCase).F_WaterDR = 1.5
        S1.S(iCase).F_WaterRES = 1
        S1.S(iCase).F_HYDgDST = 1
        S1.S(iCase).F_HYDgSTAB = 1

        S1.S(iCase).F_DriveEarth = 1.5
        S1.S(iCase).UseGlobalMultiplierInParatie = False

        S1.S(iCase).F_LPfavor = 1
        S1.S(iCase).F_LVfavor = 0

        S1.S(iCase).UseWallFS = False '!!
        S1.S(iCase).AllowFSgeoUSER = True
        S1.S(iCase).IsService = False

        S1.S(iCase).F_Qskin = 1
        S1.S(iCase).F_QskinNails = 1.54
        S1.S(iCase).F_QskinNailsTests = 1.39

        S1.S(iCase).F_CnailM = 1
        S1.S(iCase).F_FrNailM = 1
        S1.S(iCase).F_SuNailM = 1

        S1.S(iCase).F_PL = 1
        S1.S(iCase).F_EksB = 1

        S1.S(iCase).RcombPiles = 0
        S1.S(iCase).RcombHelical = 2

        S1.S(iCase).F_Slope = 1
        S1.S(iCase).F_Bearing = 1
        S1.S(iCase).F_Sliding = 1
        S1.S(iCase).F_BearingMSE = 1

        S1.S(iCase).UseOnlyInSlope = False
        S1.S(iCase).UseInSlope = False

        S1.S(iCase).UseFS_STR_Nails = False
        S1.S(iCase).FS_STR_NAILS = 1
        S1.S(iCase).UseCustomFS_DriveActive = False
        S1.S(iCase).FS_DriveActive = 1.5
        S1.S(iCase).UseCustomFS_DriveAtRest = False
        S1.S(iCase).FS_DriveAtRest = 1.35

        S1.S(iCase).LinkCaseToSpecificSlopeCase = False
        S1.S(iCase).SlopeLinkCase = 0

        S1.S(iCase).HasFSslopeRequirements = False
        S1.S(iCase).FS_SlopeMinRequired_0General = 1
        S1.S(iCase).FS_SlopeMinRequired_1Excavate = -1
        S1.S(iCase).FS_SlopeMinRequired_2Temporary = -1
        S1.S(iCase).FS_SlopeMinRequired_3Permanent = -1
        S1.S(iCase).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(iCase).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(iCase).DivideRatEnd = False

        S1.S(iCase).FS_STR_SoilNailFacing = 1
        S1.S(iCase).UseFS_STR_SoinNailFacing = False

        S1.S(iCase).FS_STR_SoilNailFacingPermanent = 1.5 'also for wall system

        S1.S(iCase).UseSoilReinf_FS = True
        If S1.S(iCase).UseSoilReinf_FS Then
            S1.S(iCase).FS_SteelStrip_Static = 3 / 4
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 0.65
            S1.S(iCase).FS_SteelGrid_Eq = 0.85
            S1.S(iCase).FS_Geosynthetics_Static = 0.9
            S1.S(iCase).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(iCase).FS_SteelStrip_Static = 1
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 1
            S1.S(iCase).FS_SteelGrid_Eq = 1
            S1.S(iCase).FS_Geosynthetics_Static = 1
            S1.S(iCase).FS_Geosynthetics_Eq = 1
        End If

        S1.S(iCase).UseCustomGravityWallFactors = True
        ' Bearing factors of 1.5 for both wall and backfill, with sliding at 1, are stored with
        ' the custom gravity switch on.
        S1.S(iCase).F_gWall_Bearing = 1.5 'Bearing 1.45 - 1.30
        S1.S(iCase).F_gWall_Sliding = 1
        S1.S(iCase).F_gBackFill_Bearing = 1.5 'Bearing 1.45 - 1.30
        S1.S(iCase).F_gBackFill_Sliding = 1
        S1.S(iCase).UseExtendedAASHTOdefinitions = False

        '''''''''''''''''''''''''''''''''''''''''
        iCase = 4
        ' Case 4 keeps F_EQ at 1 and holds F_LP, F_WaterDR and F_DriveEarth at 1. It lowers the
        ' nail skin values to 1.2 and 1.1 and RcombHelical to 1, and it is the only case from 1 to
        ' 7 whose stored driving FS values are 1.
        S1.S(iCase).Name = "C2B (Coinc. pool+MDE)"
        S1.S(iCase).Description = "Normal operating plus surcharge"

        S1.S(iCase).F_C = 1
        S1.S(iCase).F_Fr = 1
        S1.S(iCase).F_Su = 1
        S1.S(iCase).F_EQ = 1
        S1.S(iCase).F_LP = 1
        S1.S(iCase).F_LV = 0
        S1.S(iCase).F_ANCH_P = 1.11
        S1.S(iCase).F_ANCH_T = 1
        S1.S(iCase).F_Wall = 1

        S1.S(iCase).F_gDSTAB = 1
        S1.S(iCase).F_gSTAB = 1

        S1.S(iCase).F_RES = 1
        S1.S(iCase).F_WaterDR = 1
        S1.S(iCase).F_WaterRES = 1
        S1.S(iCase).F_HYDgDST = 1
        S1.S(iCase).F_HYDgSTAB = 1

        S1.S(iCase).F_DriveEarth = 1
        S1.S(iCase).UseGlobalMultiplierInParatie = False

        S1.S(iCase).F_LPfavor = 1
        S1.S(iCase).F_LVfavor = 0

        S1.S(iCase).UseWallFS = False '!!
        S1.S(iCase).AllowFSgeoUSER = True
        S1.S(iCase).IsService = False

        S1.S(iCase).F_Qskin = 1
        S1.S(iCase).F_QskinNails = 1.2
        S1.S(iCase).F_QskinNailsTests = 1.1

        S1.S(iCase).F_CnailM = 1
        S1.S(iCase).F_FrNailM = 1
        S1.S(iCase).F_SuNailM = 1

        S1.S(iCase).F_PL = 1
        S1.S(iCase).F_EksB = 1

        S1.S(iCase).RcombPiles = 0
        S1.S(iCase).RcombHelical = 1

        S1.S(iCase).F_Slope = 1
        S1.S(iCase).F_Bearing = 1
        S1.S(iCase).F_Sliding = 1
        S1.S(iCase).F_BearingMSE = 1

        S1.S(iCase).UseOnlyInSlope = False
        S1.S(iCase).UseInSlope = False

        S1.S(iCase).UseFS_STR_Nails = False
        S1.S(iCase).FS_STR_NAILS = 1
        S1.S(iCase).UseCustomFS_DriveActive = False
        S1.S(iCase).FS_DriveActive = 1
        S1.S(iCase).UseCustomFS_DriveAtRest = False
        S1.S(iCase).FS_DriveAtRest = 1

        S1.S(iCase).LinkCaseToSpecificSlopeCase = False
        S1.S(iCase).SlopeLinkCase = 0

        S1.S(iCase).HasFSslopeRequirements = False
        S1.S(iCase).FS_SlopeMinRequired_0General = 1
        S1.S(iCase).FS_SlopeMinRequired_1Excavate = -1
        S1.S(iCase).FS_SlopeMinRequired_2Temporary = -1
        S1.S(iCase).FS_SlopeMinRequired_3Permanent = -1
        S1.S(iCase).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(iCase).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(iCase).DivideRatEnd = False

        S1.S(iCase).FS_STR_SoilNailFacing = 1
        S1.S(iCase).UseFS_STR_SoinNailFacing = False

        S1.S(iCase).FS_STR_SoilNailFacingPermanent = 1.5 'also for wall system

        S1.S(iCase).UseSoilReinf_FS = True
        If S1.S(iCase).UseSoilReinf_FS Then
            S1.S(iCase).FS_SteelStrip_Static = 3 / 4
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 0.65
            S1.S(iCase).FS_SteelGrid_Eq = 0.85
            S1.S(iCase).FS_Geosynthetics_Static = 0.9
            S1.S(iCase).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(iCase).FS_SteelStrip_Static = 1
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 1
            S1.S(iCase).FS_SteelGrid_Eq = 1
            S1.S(iCase).FS_Geosynthetics_Static = 1
            S1.S(iCase).FS_Geosynthetics_Eq = 1
        End If

        S1.S(iCase).UseCustomGravityWallFactors = True
        ' All four gravity factors are 1 with the switch on, which matches the unfactored loads of
        ' this case.
        S1.S(iCase).F_gWall_Bearing = 1 'Bearing 1.45 - 1.30
        S1.S(iCase).F_gWall_Sliding = 1
        S1.S(iCase).F_gBackFill_Bearing = 1 'Bearing 1.45 - 1.30
        S1.S(iCase).F_gBackFill_Sliding = 1
        S1.S(iCase).UseExtendedAASHTOdefinitions = False

        '''''''''''''''''''''''''''''''''
        iCase = 5
        ' Case 5 is the only case with F_Bearing other than 1, at 1.818. It applies 1.6 to F_LP,
        ' F_LV and F_DriveEarth, leaves F_WaterDR at 1 and sets F_RES to 2.
        S1.S(iCase).Name = "C3 (Construction)"
        S1.S(iCase).Description = "Construction"

        S1.S(iCase).F_C = 1
        S1.S(iCase).F_Fr = 1
        S1.S(iCase).F_Su = 1
        S1.S(iCase).F_EQ = 0
        S1.S(iCase).F_LP = 1.6
        S1.S(iCase).F_LV = 1.6
        S1.S(iCase).F_ANCH_P = 1.11
        S1.S(iCase).F_ANCH_T = 1
        S1.S(iCase).F_Wall = 1

        S1.S(iCase).F_gDSTAB = 1
        S1.S(iCase).F_gSTAB = 1

        S1.S(iCase).F_RES = 2
        S1.S(iCase).F_WaterDR = 1
        S1.S(iCase).F_WaterRES = 1
        S1.S(iCase).F_HYDgDST = 1
        S1.S(iCase).F_HYDgSTAB = 1

        S1.S(iCase).F_DriveEarth = 1.6
        S1.S(iCase).UseGlobalMultiplierInParatie = False

        S1.S(iCase).F_LPfavor = 0.9
        S1.S(iCase).F_LVfavor = 0

        S1.S(iCase).UseWallFS = False '!!
        S1.S(iCase).AllowFSgeoUSER = True
        S1.S(iCase).IsService = False

        S1.S(iCase).F_Qskin = 1
        S1.S(iCase).F_QskinNails = 1.54
        S1.S(iCase).F_QskinNailsTests = 1.39

        S1.S(iCase).F_CnailM = 1
        S1.S(iCase).F_FrNailM = 1
        S1.S(iCase).F_SuNailM = 1

        S1.S(iCase).F_PL = 1
        S1.S(iCase).F_EksB = 1
        S1.S(iCase).FS_STR_SoilNailFacing = 1.35

        S1.S(iCase).RcombPiles = 0
        S1.S(iCase).RcombHelical = 2

        S1.S(iCase).F_Slope = 1
        S1.S(iCase).F_Bearing = 1.818
        S1.S(iCase).F_Sliding = 1
        S1.S(iCase).F_BearingMSE = 1.5384615384615383

        S1.S(iCase).UseOnlyInSlope = False
        S1.S(iCase).UseInSlope = False

        S1.S(iCase).UseFS_STR_Nails = False
        S1.S(iCase).FS_STR_NAILS = 1

        S1.S(iCase).UseCustomFS_DriveActive = False
        S1.S(iCase).FS_DriveActive = 1.5
        S1.S(iCase).UseCustomFS_DriveAtRest = False
        S1.S(iCase).FS_DriveAtRest = 1.35

        S1.S(iCase).LinkCaseToSpecificSlopeCase = False
        S1.S(iCase).SlopeLinkCase = 0

        S1.S(iCase).HasFSslopeRequirements = False
        S1.S(iCase).FS_SlopeMinRequired_0General = 1
        S1.S(iCase).FS_SlopeMinRequired_1Excavate = -1
        S1.S(iCase).FS_SlopeMinRequired_2Temporary = -1
        S1.S(iCase).FS_SlopeMinRequired_3Permanent = -1
        S1.S(iCase).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(iCase).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(iCase).DivideRatEnd = False

        S1.S(iCase).FS_STR_SoilNailFacing = 1.35
        S1.S(iCase).UseFS_STR_SoinNailFacing = False

        S1.S(iCase).FS_STR_SoilNailFacingPermanent = 1.5 'also for wall system

        S1.S(iCase).UseSoilReinf_FS = True
        If S1.S(iCase).UseSoilReinf_FS Then
            S1.S(iCase).FS_SteelStrip_Static = 3 / 4
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 0.65
            S1.S(iCase).FS_SteelGrid_Eq = 0.85
            S1.S(iCase).FS_Geosynthetics_Static = 0.9
            S1.S(iCase).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(iCase).FS_SteelStrip_Static = 1
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 1
            S1.S(iCase).FS_SteelGrid_Eq = 1
            S1.S(iCase).FS_Geosynthetics_Static = 1
            S1.S(iCase).FS_Geosynthetics_Eq = 1
        End If

        S1.S(iCase).UseCustomGravityWallFactors = True
        ' Both bearing factors are 1.6, the same value this case uses for F_LP and F_LV.
        S1.S(iCase).F_gWall_Bearing = 1.6 'Bearing 1.45 - 1.30
        S1.S(iCase).F_gWall_Sliding = 1
        S1.S(iCase).F_gBackFill_Bearing = 1.6 'Bearing 1.45 - 1.30
        S1.S(iCase).F_gBackFill_Sliding = 1
        S1.S(iCase).UseExtendedAASHTOdefinitions = False


        '''''''''''''''''''''''''
        iCase = 6
        ' This block is a copy of case 1 except that F_LV is 1.6 instead of 0. F_LVfavor stays 0.
        S1.S(iCase).Name = "C4 (Normal Oper)"
        S1.S(iCase).Description = "Normal Operating"

        S1.S(iCase).F_C = 1
        S1.S(iCase).F_Fr = 1
        S1.S(iCase).F_Su = 1
        S1.S(iCase).F_EQ = 0
        S1.S(iCase).F_LP = 1.6
        S1.S(iCase).F_LV = 1.6
        S1.S(iCase).F_ANCH_P = 1.11
        S1.S(iCase).F_ANCH_T = 1
        S1.S(iCase).F_Wall = 1

        S1.S(iCase).F_gDSTAB = 1
        S1.S(iCase).F_gSTAB = 1

        S1.S(iCase).F_RES = 1
        S1.S(iCase).F_WaterDR = 1.6
        S1.S(iCase).F_WaterRES = 1
        S1.S(iCase).F_HYDgDST = 1
        S1.S(iCase).F_HYDgSTAB = 1

        S1.S(iCase).F_DriveEarth = 1.6
        S1.S(iCase).UseGlobalMultiplierInParatie = False

        S1.S(iCase).F_LPfavor = 1
        S1.S(iCase).F_LVfavor = 0

        S1.S(iCase).UseWallFS = False '!!
        S1.S(iCase).AllowFSgeoUSER = True
        S1.S(iCase).IsService = False

        S1.S(iCase).F_Qskin = 1
        S1.S(iCase).F_QskinNails = 1.54
        S1.S(iCase).F_QskinNailsTests = 1.39

        S1.S(iCase).F_CnailM = 1
        S1.S(iCase).F_FrNailM = 1
        S1.S(iCase).F_SuNailM = 1

        S1.S(iCase).F_PL = 1
        S1.S(iCase).F_EksB = 1

        S1.S(iCase).RcombPiles = 0
        S1.S(iCase).RcombHelical = 2

        S1.S(iCase).F_Slope = 1
        S1.S(iCase).F_Bearing = 1
        S1.S(iCase).F_Sliding = 1
        S1.S(iCase).F_BearingMSE = 1

        S1.S(iCase).UseOnlyInSlope = False
        S1.S(iCase).UseInSlope = False

        S1.S(iCase).UseFS_STR_Nails = False
        S1.S(iCase).FS_STR_NAILS = 1

        S1.S(iCase).UseCustomFS_DriveActive = False
        S1.S(iCase).FS_DriveActive = 1.5
        S1.S(iCase).UseCustomFS_DriveAtRest = False
        S1.S(iCase).FS_DriveAtRest = 1.35

        S1.S(iCase).LinkCaseToSpecificSlopeCase = False
        S1.S(iCase).SlopeLinkCase = 0

        S1.S(iCase).HasFSslopeRequirements = False
        S1.S(iCase).FS_SlopeMinRequired_0General = 1
        S1.S(iCase).FS_SlopeMinRequired_1Excavate = -1
        S1.S(iCase).FS_SlopeMinRequired_2Temporary = -1
        S1.S(iCase).FS_SlopeMinRequired_3Permanent = -1
        S1.S(iCase).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(iCase).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(iCase).DivideRatEnd = False

        S1.S(iCase).FS_STR_SoilNailFacing = 1
        S1.S(iCase).UseFS_STR_SoinNailFacing = False

        S1.S(iCase).FS_STR_SoilNailFacingPermanent = 1.5 'also for wall system

        S1.S(iCase).UseSoilReinf_FS = True
        If S1.S(iCase).UseSoilReinf_FS Then
            S1.S(iCase).FS_SteelStrip_Static = 3 / 4
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 0.65
            S1.S(iCase).FS_SteelGrid_Eq = 0.85
            S1.S(iCase).FS_Geosynthetics_Static = 0.9
            S1.S(iCase).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(iCase).FS_SteelStrip_Static = 1
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 1
            S1.S(iCase).FS_SteelGrid_Eq = 1
            S1.S(iCase).FS_Geosynthetics_Static = 1
            S1.S(iCase).FS_Geosynthetics_Eq = 1
        End If

        ' The switch is off, as in cases 0 and 1, so these gravity values are stored alongside a
        ' False flag.
        S1.S(iCase).UseCustomGravityWallFactors = False
        S1.S(iCase).F_gWall_Bearing = 1.25  'Bearing 1.45 - 1.30
        S1.S(iCase).F_gWall_Sliding = 0.9
        S1.S(iCase).F_gBackFill_Bearing = 1.35  'Bearing 1.45 - 1.30
        S1.S(iCase).F_gBackFill_Sliding = 1
        S1.S(iCase).UseExtendedAASHTOdefinitions = False


        '''''''''''''''''''''''''''''''''
        iCase = 7
        ' This is the last index filled and must stay within the size requested by ResetCases at
        ' the top of the routine.
        S1.S(iCase).Name = "C5 (Max. diff head+Impact)"
        S1.S(iCase).Description = "Max hydraulic head"

        S1.S(iCase).F_C = 1
        S1.S(iCase).F_Fr = 1
        S1.S(iCase).F_Su = 1
        S1.S(iCase).F_EQ = 0
        S1.S(iCase).F_LP = 1.2
        S1.S(iCase).F_LV = 1.35
        S1.S(iCase).F_ANCH_P = 1.11
        S1.S(iCase).F_ANCH_T = 1
        S1.S(iCase).F_Wall = 1

        S1.S(iCase).F_gDSTAB = 1
        S1.S(iCase).F_gSTAB = 1

        S1.S(iCase).F_RES = 2
        S1.S(iCase).F_WaterDR = 1.3
        S1.S(iCase).F_WaterRES = 1
        S1.S(iCase).F_HYDgDST = 1
        S1.S(iCase).F_HYDgSTAB = 1

        S1.S(iCase).F_DriveEarth = 1.5
        S1.S(iCase).UseGlobalMultiplierInParatie = False

        S1.S(iCase).F_LPfavor = 0.9
        S1.S(iCase).F_LVfavor = 0
        S1.S(iCase).UseWallFS = False '!! also geosynthetics FS
        S1.S(iCase).AllowFSgeoUSER = True
        S1.S(iCase).IsService = False

        S1.S(iCase).F_Qskin = 1
        S1.S(iCase).F_QskinNails = 1.54
        S1.S(iCase).F_QskinNailsTests = 1.39

        S1.S(iCase).F_CnailM = 1
        S1.S(iCase).F_FrNailM = 1
        S1.S(iCase).F_SuNailM = 1

        S1.S(iCase).F_PL = 1
        S1.S(iCase).F_EksB = 1

        S1.S(iCase).FS_STR_SoilNailFacing = 1.35
        S1.S(iCase).RcombPiles = 0
        S1.S(iCase).RcombHelical = 2

        S1.S(iCase).F_Slope = 1
        S1.S(iCase).F_Bearing = 1
        S1.S(iCase).F_Sliding = 1
        S1.S(iCase).F_BearingMSE = 1.5384615384615383

        S1.S(iCase).UseOnlyInSlope = False
        S1.S(iCase).UseInSlope = False

        S1.S(iCase).UseFS_STR_Nails = False
        S1.S(iCase).FS_STR_NAILS = 1

        S1.S(iCase).UseCustomFS_DriveActive = False
        S1.S(iCase).FS_DriveActive = 1.5
        S1.S(iCase).UseCustomFS_DriveAtRest = False
        S1.S(iCase).FS_DriveAtRest = 1.35

        S1.S(iCase).LinkCaseToSpecificSlopeCase = False
        S1.S(iCase).SlopeLinkCase = 0

        S1.S(iCase).HasFSslopeRequirements = False
        S1.S(iCase).FS_SlopeMinRequired_0General = 1
        S1.S(iCase).FS_SlopeMinRequired_1Excavate = -1
        S1.S(iCase).FS_SlopeMinRequired_2Temporary = -1
        S1.S(iCase).FS_SlopeMinRequired_3Permanent = -1
        S1.S(iCase).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(iCase).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(iCase).DivideRatEnd = False

        S1.S(iCase).FS_STR_SoilNailFacing = 1.35
        S1.S(iCase).UseFS_STR_SoinNailFacing = False

        S1.S(iCase).FS_STR_SoilNailFacingPermanent = 1.5 'also for wall system

        S1.S(iCase).UseSoilReinf_FS = True
        If S1.S(iCase).UseSoilReinf_FS Then
            S1.S(iCase).FS_SteelStrip_Static = 3 / 4
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 0.65
            S1.S(iCase).FS_SteelGrid_Eq = 0.85
            S1.S(iCase).FS_Geosynthetics_Static = 0.9
            S1.S(iCase).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(iCase).FS_SteelStrip_Static = 1
            S1.S(iCase).FS_SteelStrip_Eq = 1
            S1.S(iCase).FS_SteelGrid_Static = 1
            S1.S(iCase).FS_SteelGrid_Eq = 1
            S1.S(iCase).FS_Geosynthetics_Static = 1
            S1.S(iCase).FS_Geosynthetics_Eq = 1
        End If

        S1.S(iCase).UseCustomGravityWallFactors = True
        S1.S(iCase).F_gWall_Bearing = 1.2  'Bearing 1.45 - 1.30
        S1.S(iCase).F_gWall_Sliding = 0.9
        S1.S(iCase).F_gBackFill_Bearing = 1.35  'Bearing 1.45 - 1.30
        S1.S(iCase).F_gBackFill_Sliding = 1
        S1.S(iCase).UseExtendedAASHTOdefinitions = True

        ' Same closing step as case 2 but with the C5 table constant. It is the final statement,
        ' so nothing in this routine overrides what it writes.
        SetAASHTOcaseFactors(S1.S(iCase), USACE_EM_1110_2_2014_C5, False)

    End Sub

End Module
End Namespace
