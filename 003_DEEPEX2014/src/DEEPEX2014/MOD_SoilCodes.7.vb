' Fills a General_SoilCode, passed by reference, with a complete LRFD preset of load and
' resistance factor cases in one straight pass with no loops. It first sizes the case array and
' the pile resistance tables, sets the code mode and name, and loads the default and AASHTO pile
' resistance tables. It then walks the case slots in index order, with each block choosing its
' slot through the shared index a and writing the same long list of properties. UseExtendedDef
' decides how many slots are sized and filled, and whether each factored slot also gets
' SetAASHTOcaseFactors followed by explicit FS_ pair values. The preset name is written at the
' start and again at the end, and OverWriteName, when not empty, replaces it both times.
Imports DEEPEX2014
Imports Networker

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Fills S1 with the CALTRANS LRFD preset. The slots are 0 Service I, 1 Strength Ia, 2 Strength
    ''' Ib, 3 Strength II, 4 Strength III, 5 Strength IV, 6 Strength V and 7 Extreme I. Slot 8,
    ''' Extreme II, is filled only with UseExtendedDef. S1 must not be Nothing, or the first member
    ''' access throws a NullReferenceException. An empty OverWriteName keeps the built-in name. With
    ''' UseExtendedDef False, no slot gets UseExtendedAASHTOdefinitions, SetAASHTOcaseFactors or the
    ''' FS_ SetValues lines.
    ''' </summary>
    Public Sub Set_CALTRANS_2019_SEPARATE_WIND(ByRef S1 As General_SoilCode, Optional ByVal OverWriteName As String = "", Optional ByVal UseExtendedDef As Boolean = True)
        'http://www.dot.ca.gov/hq/esc/geotech/geo_memos/
        'https://dot.ca.gov/-/media/dot-media/programs/engineering-services/documents/esc-geotech-memos/2024/memo-to-designersraidarm-for-interim-soldier-pile-top-design-and-construction-guidance-2.pdf
        'OK= 2020
        '8th edition load factors
        'Revision 1 - 2019 edition load factors
        'OK= 2020

        If UseExtendedDef Then
            ' Slot 8 (Extreme II) is only written inside the UseExtendedDef block near the end.
            ' This argument and that block must change together. Slots 0 to 7 are written either
            ' way.
            S1.ResetCases(8)
        Else
            ' Slots 0 to 7, eight in all, are written after this call, so this argument equals the
            ' highest index filled below. Raising it without adding a block leaves the extra slot
            ' unwritten by this method.
            S1.ResetCases(7)
        End If


        ' The preset carries its own pile capacity mode. HasGeneralCodeMode marks it as present
        ' and GeneralCodeMode fixes it to LRFD, as one setting for the whole preset rather than
        ' one per case.
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = PileCapacityMode.LRFD

        S1.Name = "CALTRANS LRFD 8 (2019)"
        ' An empty OverWriteName leaves the built-in name. Any other string replaces it.
        If OverWriteName <> "" Then S1.Name = OverWriteName


        ' a is the slot index into S1.S. Each block sets it first, and every property line that
        ' follows writes to that slot. Moving lines without their assignment writes them into the
        ' wrong case.
        Dim a As Integer


        ' Both pile resistance tables are sized here with (2, 2). This happens before
        ' SetDefaultServiceUSA writes into S1.PileR and before the AASHTO table is filled, so any
        ' change to these sizes has to suit both fillers.
        S1.RedimPileResistanceCases(2, 2)
        ' PRF0 is not read again after the next line. Its only use is to apply
        ' SetDefaultServiceUSA to S1.PileR.
        Dim PRF0 As New PileResistanceFactors(0)
        PRF0.SetDefaultServiceUSA(S1.PileR)

        ' S1.PileR_AASHTO gets its own table, apart from S1.PileR. HasAASHTOdefs is raised only
        ' after this table is filled.
        SetUpAASHTO_PileResistanceFactors_9TH_CALTRANS_2019_AMEDMENTS(S1.PileR_AASHTO)

        S1.HasAASHTOdefs = True

        ' Slot 0 stands apart from every other slot. It alone has IsService True, UseInSlope True
        ' and HasFSslopeRequirements True, with all load factors at 1.0 and the global multiplier
        ' off. That makes it the only case in this preset that carries slope minima.
        a = 0
        S1.S(a).Name = "Service I"
        S1.S(a).Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"

        ' F_C, F_Fr and F_Su are 1 in all slots of this preset, so the cases differ only in the
        ' other factors written below.
        S1.S(a).F_C = 1
        S1.S(a).F_Fr = 1
        S1.S(a).F_Su = 1
        S1.S(a).F_EQ = 0
        ' F_LP is 1.0 here, in Strength Ia and in both extreme slots, and 1.35 in Strength Ib, II,
        ' III, IV and V. F_ANCH_T stays 1.0 in every slot, while F_ANCH_P is 1.0 only here.
        S1.S(a).F_LP = 1.0F
        S1.S(a).F_LV = 1.0F
        S1.S(a).F_ANCH_P = 1.0F
        S1.S(a).F_ANCH_T = 1.0F
        ' F_Wall, F_gDSTAB, F_gSTAB and the four water and hydraulic factors are 1 in every slot,
        ' so changing any of them means editing all nine blocks.
        S1.S(a).F_Wall = 1.0F
        S1.S(a).F_gDSTAB = 1.0F
        S1.S(a).F_gSTAB = 1.0F
        S1.S(a).F_RES = 1.0F
        S1.S(a).F_WaterDR = 1.0F
        S1.S(a).F_WaterRES = 1.0F
        S1.S(a).F_HYDgDST = 1.0F
        S1.S(a).F_HYDgSTAB = 1.0F
        ' F_DriveEarth follows the same shape as F_RES: 1.0 here, raised in the strength slots
        ' (1.35 against 1.33 for F_RES), and back to 1.0 in both extreme slots.
        S1.S(a).F_DriveEarth = 1.0F

        ' This is the only slot with UseGlobalMultiplierInParatie False, since slots 1 to 8 set it
        ' True. It is also the only slot where F_LVfavor is 1.0 instead of 0.
        S1.S(a).UseGlobalMultiplierInParatie = False
        S1.S(a).F_LPfavor = 1.0F
        S1.S(a).F_LVfavor = 1.0F

        ' UseWallFS False and AllowFSgeoUSER True are the same in every slot. Of these three flags
        ' only IsService changes, and it is True only here.
        S1.S(a).UseWallFS = False
        S1.S(a).AllowFSgeoUSER = True
        S1.S(a).IsService = True

        ' F_Qskin is 1.0 in every slot, service and factored alike, while the nail skin factors
        ' below change between the service slot and the factored slots.
        S1.S(a).F_Qskin = 1.0
        ' F_QskinNailsTests is kept below F_QskinNails in every slot: 1.8 under 2.0 here, and 1.39
        ' under 1.54 in the factored slots.
        S1.S(a).F_QskinNails = 2.0
        S1.S(a).F_QskinNailsTests = 1.8
        ' The three nail material factors here, and F_PL and F_EksB below, stay 1.0 in every slot.
        S1.S(a).F_CnailM = 1.0F
        S1.S(a).F_FrNailM = 1.0F
        S1.S(a).F_SuNailM = 1.0F

        S1.S(a).F_PL = 1.0F
        S1.S(a).F_EksB = 1.0F

        ' Both result combination settings are the same in all slots. RcombPiles is written as the
        ' integer 0 and RcombHelical as PileResultCombination.General.
        S1.S(a).RcombPiles = 0
        S1.S(a).RcombHelical = PileResultCombination.General
        ' F_Slope and F_Sliding are 1.0 in every slot. F_Bearing is 1.0 only here, and each
        ' factored slot sets it to 1.818.
        S1.S(a).F_Slope = 1.0F
        S1.S(a).F_Bearing = 1.0F
        S1.S(a).F_Sliding = 1.0F

        S1.S(a).F_BearingMSE = 1.0F

        ' UseOnlyInSlope is False in every slot and UseInSlope is True only here, so no case in
        ' this preset is limited to slope work.
        S1.S(a).UseOnlyInSlope = False

        S1.S(a).UseInSlope = True
        S1.S(a).UseFS_STR_Nails = True
        ' FS_STR_NAILS only takes a value other than 1.0 here, where UseFS_STR_Nails is True. The
        ' factored slots switch the flag off and set 1.0.
        S1.S(a).FS_STR_NAILS = 2.0F
        ' Both custom drive flags are False here, with 1.0 values. Every factored slot sets both
        ' flags True, using 1.5 and 1.35 in the strength slots.
        S1.S(a).UseCustomFS_DriveActive = False
        S1.S(a).FS_DriveActive = 1.0F
        S1.S(a).UseCustomFS_DriveAtRest = False
        S1.S(a).FS_DriveAtRest = 1.0F
        ' No slot links to a specific slope case: LinkCaseToSpecificSlopeCase is False and
        ' SlopeLinkCase is 0 throughout, just as DivideRatEnd is False throughout.
        S1.S(a).LinkCaseToSpecificSlopeCase = False
        S1.S(a).SlopeLinkCase = 0
        ' The six minima here rise in order: 1.0 general, 1.1 for both extreme cases, 1.2
        ' excavation, 1.333 temporary and 1.538 permanent. The factored slots turn the flag off,
        ' keep 1.0 for the general value and write -1.0 to the other five.
        S1.S(a).HasFSslopeRequirements = True
        S1.S(a).FS_SlopeMinRequired_0General = 1.0F
        S1.S(a).FS_SlopeMinRequired_1Excavate = 1.2
        ' Rounded to three places: 4.0 / 3.0 = 1.3333... is stored as 1.333.
        S1.S(a).FS_SlopeMinRequired_2Temporary = Math.Round(4.0 / 3.0, 3)
        ' 2.0 / 1.3 = 1.53846... is stored as 1.538. The unrounded quotient is the F_BearingMSE
        ' value used in every factored slot.
        S1.S(a).FS_SlopeMinRequired_3Permanent = Math.Round(2.0 / 1.3, 3)
        S1.S(a).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(a).FS_SlopeMinRequired_4ExtremeEQK = 1.1
        S1.S(a).DivideRatEnd = False


        ' The facing factors are the same in every slot: 1.35 for FS_STR_SoilNailFacing and 1.5
        ' for the permanent one, with UseFS_STR_SoinNailFacing True.
        S1.S(a).FS_STR_SoilNailFacing = 1.35
        S1.S(a).UseFS_STR_SoinNailFacing = True
        S1.S(a).FS_STR_SoilNailFacingPermanent = 1.5


        ' The flag is set just before the branch. Setting it False makes the Else branch write 1.0
        ' for every reinforcement material. The same static and Eq values are copied into each
        ' slot, so a change has to be repeated in all of them.
        S1.S(a).UseSoilReinf_FS = True

        If S1.S(a).UseSoilReinf_FS = True Then


            ' Each material's Eq value sits above its static one: strips go from 0.75 to 1.0,
            ' grids from 0.65 to 0.85 and geosynthetics from 0.9 to 1.2. These six numbers are the
            ' same in slots 0 to 8.
            S1.S(a).FS_SteelStrip_Static = 0.75
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 0.65
            S1.S(a).FS_SteelGrid_Eq = 0.85
            S1.S(a).FS_Geosynthetics_Static = 0.9
            S1.S(a).FS_Geosynthetics_Eq = 1.2

        Else

            S1.S(a).FS_SteelStrip_Static = 1.0F
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 1.0F
            S1.S(a).FS_SteelGrid_Eq = 1.0F
            S1.S(a).FS_Geosynthetics_Static = 1.0F
            S1.S(a).FS_Geosynthetics_Eq = 1.0F

        End If

        ' Gravity wall factors are off and neutral only here. Each factored slot turns
        ' UseCustomGravityWallFactors on with wall bearing 1.25, wall sliding 0.9, backfill
        ' bearing 1.35 and backfill sliding 1.0.
        S1.S(a).UseCustomGravityWallFactors = False
        S1.S(a).F_gWall_Bearing = 1.0F
        S1.S(a).F_gWall_Sliding = 1.0F
        S1.S(a).F_gBackFill_Bearing = 1.0F
        S1.S(a).F_gBackFill_Sliding = 1.0F

        a = 1
        ' Ia and Ib differ only in F_LP (1.0 here, 1.35 in Ib) and F_LPfavor (0.9 here, 1.0 in
        ' Ib). Every other value, including the AASHTO case number, is the same, so edits to one
        ' usually belong in both.
        S1.S(a).Name = "Strength Ia"
        S1.S(a).Description = "Basic load combination relating to normal use without wind (with min factors for permanent favorable loads). Combination is not applicable to slope stability analysis."

        ' From this slot on, most values repeat in every factored slot. The lines that vary across
        ' slots 1 to 8 are Name, Description, F_LP, F_LV, F_LPfavor, F_EQ, F_RES, F_DriveEarth,
        ' the two custom drive values and the extended block. Everything else is copied unchanged.
        S1.S(a).F_C = 1
        S1.S(a).F_Fr = 1.0F
        S1.S(a).F_Su = 1.0F
        S1.S(a).F_EQ = 0
        S1.S(a).F_LP = 1.0F
        S1.S(a).F_LV = 1.75
        ' F_ANCH_P stays 1.11 in every factored slot, the extreme ones included. F_RES drops from
        ' 1.33 to 1.0 in the extreme slots.
        S1.S(a).F_ANCH_P = 1.11
        S1.S(a).F_ANCH_T = 1.0F
        S1.S(a).F_Wall = 1.0F
        S1.S(a).F_gDSTAB = 1.0F
        S1.S(a).F_gSTAB = 1.0F
        S1.S(a).F_RES = 1.33
        S1.S(a).F_WaterDR = 1.0F
        S1.S(a).F_WaterRES = 1.0F
        S1.S(a).F_HYDgDST = 1.0F
        S1.S(a).F_HYDgSTAB = 1.0F
        S1.S(a).F_DriveEarth = 1.35


        S1.S(a).UseGlobalMultiplierInParatie = True
        S1.S(a).F_LPfavor = 0.9
        ' F_LVfavor is 0 in every factored slot, against 1.0 in the service slot. F_LPfavor is 0.9
        ' here and 1.0 in each later slot.
        S1.S(a).F_LVfavor = 0

        S1.S(a).UseWallFS = False
        S1.S(a).AllowFSgeoUSER = True
        S1.S(a).IsService = False

        S1.S(a).F_Qskin = 1.0
        S1.S(a).F_QskinNails = 1.54
        S1.S(a).F_QskinNailsTests = 1.39
        S1.S(a).F_CnailM = 1.0F
        S1.S(a).F_FrNailM = 1.0F
        S1.S(a).F_SuNailM = 1.0F

        S1.S(a).F_PL = 1.0F
        S1.S(a).F_EksB = 1.0F

        S1.S(a).RcombPiles = 0
        S1.S(a).RcombHelical = PileResultCombination.General
        S1.S(a).F_Slope = 1.0F
        S1.S(a).F_Bearing = 1.818
        S1.S(a).F_Sliding = 1.0F

        ' 1.5384615384615383 is 2.0 / 1.3 written out in full. The same value is repeated in every
        ' slot except Service I, which keeps 1.0.
        S1.S(a).F_BearingMSE = 1.5384615384615383

        S1.S(a).UseOnlyInSlope = False

        ' In line with the description, factored slots stay out of slope analysis: UseInSlope and
        ' UseFS_STR_Nails are both False in slots 1 to 8.
        S1.S(a).UseInSlope = False
        S1.S(a).UseFS_STR_Nails = False
        S1.S(a).FS_STR_NAILS = 1.0F
        ' In the strength slots the custom active drive factor, 1.5, sits above both F_DriveEarth
        ' and the at-rest factor, which are 1.35. The extreme slots set all three to 1.0.
        S1.S(a).UseCustomFS_DriveActive = True
        S1.S(a).FS_DriveActive = 1.5
        S1.S(a).UseCustomFS_DriveAtRest = True
        S1.S(a).FS_DriveAtRest = 1.35
        S1.S(a).LinkCaseToSpecificSlopeCase = False
        S1.S(a).SlopeLinkCase = 0
        ' With HasFSslopeRequirements False, the -1.0 entries below are identical in slots 1 to 8.
        ' The service slot is therefore the single place where the slope minima above 1.0 take
        ' positive values.
        S1.S(a).HasFSslopeRequirements = False
        S1.S(a).FS_SlopeMinRequired_0General = 1.0F
        S1.S(a).FS_SlopeMinRequired_1Excavate = -1.0F
        S1.S(a).FS_SlopeMinRequired_2Temporary = -1.0F
        S1.S(a).FS_SlopeMinRequired_3Permanent = -1.0F
        S1.S(a).FS_SlopeMinRequired_5ExtremeWater = -1.0F
        S1.S(a).FS_SlopeMinRequired_4ExtremeEQK = -1.0F
        S1.S(a).DivideRatEnd = False

        S1.S(a).FS_STR_SoilNailFacing = 1.35
        S1.S(a).UseFS_STR_SoinNailFacing = True
        S1.S(a).FS_STR_SoilNailFacingPermanent = 1.5


        S1.S(a).UseSoilReinf_FS = True

        If S1.S(a).UseSoilReinf_FS = True Then


            S1.S(a).FS_SteelStrip_Static = 0.75
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 0.65
            S1.S(a).FS_SteelGrid_Eq = 0.85
            S1.S(a).FS_Geosynthetics_Static = 0.9
            S1.S(a).FS_Geosynthetics_Eq = 1.2

        Else

            S1.S(a).FS_SteelStrip_Static = 1.0F
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 1.0F
            S1.S(a).FS_SteelGrid_Eq = 1.0F
            S1.S(a).FS_Geosynthetics_Static = 1.0F
            S1.S(a).FS_Geosynthetics_Eq = 1.0F

        End If


        S1.S(a).UseCustomGravityWallFactors = True
        S1.S(a).F_gWall_Bearing = 1.25
        S1.S(a).F_gWall_Sliding = 0.9
        S1.S(a).F_gBackFill_Bearing = 1.35
        S1.S(a).F_gBackFill_Sliding = 1.0

        If UseExtendedDef Then


            ' UseExtendedAASHTOdefinitions is raised before SetAASHTOcaseFactors in each of the
            ' eight factored slots. Each of those eight calls passes False as its third argument.
            S1.S(a).UseExtendedAASHTOdefinitions = True
            ' Slots map to case constants as follows: Ia and Ib both use the StrengthI constant,
            ' II, III, IV and V each use their own, slot 7 uses ExtremeEventI and slot 8 uses
            ' ExtremeEventII.
            SetAASHTOcaseFactors(S1.S(a), AASHTO_2010_StrengthI, False)


            ' These SetValues calls come after SetAASHTOcaseFactors, so for any field that call
            ' also assigns, the values here are the ones left in place. Keep them below it. FS_WS
            ' and FS_WL are zero here. Only Strength III sets FS_WS to 1.0, and only Strength V
            ' sets both FS_WS and FS_WL to 1.0.
            S1.S(a).FS_WL.SetValues(0.0, 0.0)
            S1.S(a).FS_WS.SetValues(0.0, 0.0)
            ' FS_WA and FS_FR are (1.0, 0.0) in every extended slot.
            S1.S(a).FS_WA.SetValues(1.0, 0.0)
            ' FS_TU is the only pair whose second value is not zero: it is (1.2, 0.5) in slots 1
            ' to 6.
            S1.S(a).FS_TU.SetValues(1.2, 0.5)
            S1.S(a).FS_TG.SetValues(1.0, 0.0)
            S1.S(a).FS_SE.SetValues(1.0, 0.0)
            S1.S(a).FS_FR.SetValues(1.0, 0.0)


        End If

        a = 2
        S1.S(a).Name = "Strength Ib"
        S1.S(a).Description = "Basic load combination relating to normal use without wind (with max factors for permanent favorable loads). Combination is not applicable to slope stability analysis."

        S1.S(a).F_C = 1
        S1.S(a).F_Fr = 1.0F
        S1.S(a).F_Su = 1.0F
        S1.S(a).F_EQ = 0
        S1.S(a).F_LP = 1.35
        S1.S(a).F_LV = 1.75
        S1.S(a).F_ANCH_P = 1.11
        S1.S(a).F_ANCH_T = 1.0F
        S1.S(a).F_Wall = 1.0F
        S1.S(a).F_gDSTAB = 1.0F
        S1.S(a).F_gSTAB = 1.0F
        S1.S(a).F_RES = 1.33
        S1.S(a).F_WaterDR = 1.0F
        S1.S(a).F_WaterRES = 1.0F
        S1.S(a).F_HYDgDST = 1.0F
        S1.S(a).F_HYDgSTAB = 1.0F
        S1.S(a).F_DriveEarth = 1.35

        S1.S(a).UseGlobalMultiplierInParatie = True
        ' From Strength Ib on, F_LPfavor is 1.0 in every slot, which leaves Strength Ia as the
        ' single slot with 0.9.
        S1.S(a).F_LPfavor = 1.0F
        S1.S(a).F_LVfavor = 0

        S1.S(a).UseWallFS = False
        S1.S(a).AllowFSgeoUSER = True
        S1.S(a).IsService = False

        S1.S(a).F_Qskin = 1.0
        S1.S(a).F_QskinNails = 1.54
        S1.S(a).F_QskinNailsTests = 1.39
        S1.S(a).F_CnailM = 1.0F
        S1.S(a).F_FrNailM = 1.0F
        S1.S(a).F_SuNailM = 1.0F

        S1.S(a).F_PL = 1.0F
        S1.S(a).F_EksB = 1.0F

        S1.S(a).RcombPiles = 0
        S1.S(a).RcombHelical = PileResultCombination.General
        S1.S(a).F_Slope = 1.0F
        S1.S(a).F_Bearing = 1.818
        S1.S(a).F_Sliding = 1.0F

        S1.S(a).F_BearingMSE = 1.5384615384615383

        S1.S(a).UseOnlyInSlope = False

        S1.S(a).UseInSlope = False
        S1.S(a).UseFS_STR_Nails = False
        S1.S(a).FS_STR_NAILS = 1.0F
        S1.S(a).UseCustomFS_DriveActive = True
        S1.S(a).FS_DriveActive = 1.5
        S1.S(a).UseCustomFS_DriveAtRest = True
        S1.S(a).FS_DriveAtRest = 1.35
        S1.S(a).LinkCaseToSpecificSlopeCase = False
        S1.S(a).SlopeLinkCase = 0
        S1.S(a).HasFSslopeRequirements = False
        S1.S(a).FS_SlopeMinRequired_0General = 1.0F
        S1.S(a).FS_SlopeMinRequired_1Excavate = -1.0F
        S1.S(a).FS_SlopeMinRequired_2Temporary = -1.0F
        S1.S(a).FS_SlopeMinRequired_3Permanent = -1.0F
        S1.S(a).FS_SlopeMinRequired_5ExtremeWater = -1.0F
        S1.S(a).FS_SlopeMinRequired_4ExtremeEQK = -1.0F
        S1.S(a).DivideRatEnd = False

        S1.S(a).FS_STR_SoilNailFacing = 1.35
        S1.S(a).UseFS_STR_SoinNailFacing = True
        S1.S(a).FS_STR_SoilNailFacingPermanent = 1.5


        S1.S(a).UseSoilReinf_FS = True

        If S1.S(a).UseSoilReinf_FS = True Then


            S1.S(a).FS_SteelStrip_Static = 0.75
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 0.65
            S1.S(a).FS_SteelGrid_Eq = 0.85
            S1.S(a).FS_Geosynthetics_Static = 0.9
            S1.S(a).FS_Geosynthetics_Eq = 1.2

        Else

            S1.S(a).FS_SteelStrip_Static = 1.0F
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 1.0F
            S1.S(a).FS_SteelGrid_Eq = 1.0F
            S1.S(a).FS_Geosynthetics_Static = 1.0F
            S1.S(a).FS_Geosynthetics_Eq = 1.0F

        End If


        S1.S(a).UseCustomGravityWallFactors = True
        S1.S(a).F_gWall_Bearing = 1.25
        S1.S(a).F_gWall_Sliding = 0.9
        S1.S(a).F_gBackFill_Bearing = 1.35
        S1.S(a).F_gBackFill_Sliding = 1.0


        ' This block is the same as the one in Strength Ia, case constant included. Only Strength
        ' II and III write Name again after SetAASHTOcaseFactors, so this slot keeps whatever Name
        ' holds once that call returns.
        If UseExtendedDef Then


            S1.S(a).UseExtendedAASHTOdefinitions = True
            SetAASHTOcaseFactors(S1.S(a), AASHTO_2010_StrengthI, False)


            S1.S(a).FS_WL.SetValues(0.0, 0.0)
            S1.S(a).FS_WS.SetValues(0.0, 0.0)
            S1.S(a).FS_WA.SetValues(1.0, 0.0)
            S1.S(a).FS_TU.SetValues(1.2, 0.5)
            S1.S(a).FS_TG.SetValues(1.0, 0.0)
            S1.S(a).FS_SE.SetValues(1.0, 0.0)
            S1.S(a).FS_FR.SetValues(1.0, 0.0)


        End If

        ' Strength II matches Strength Ib except for F_LV, which drops from 1.75 to 1.35, its
        ' description, and its case constant in the extended block.
        a = 3
        S1.S(a).Name = "Strength II"
        S1.S(a).Description = "Load combination relating to the use of bridge by Owner-specified special design vehicles"



        S1.S(a).F_C = 1
        S1.S(a).F_Fr = 1.0F
        S1.S(a).F_Su = 1.0F
        S1.S(a).F_EQ = 0
        S1.S(a).F_LP = 1.35
        S1.S(a).F_LV = 1.35
        S1.S(a).F_ANCH_P = 1.11
        S1.S(a).F_ANCH_T = 1.0F
        S1.S(a).F_Wall = 1.0F
        S1.S(a).F_gDSTAB = 1.0F
        S1.S(a).F_gSTAB = 1.0F
        S1.S(a).F_RES = 1.33

        S1.S(a).F_WaterDR = 1.0F
        S1.S(a).F_WaterRES = 1.0F
        S1.S(a).F_HYDgDST = 1.0F
        S1.S(a).F_HYDgSTAB = 1.0F
        S1.S(a).F_DriveEarth = 1.35



        S1.S(a).UseGlobalMultiplierInParatie = True
        S1.S(a).F_LPfavor = 1.0F
        S1.S(a).F_LVfavor = 0

        S1.S(a).UseWallFS = False
        S1.S(a).AllowFSgeoUSER = True
        S1.S(a).IsService = False

        S1.S(a).F_Qskin = 1.0
        S1.S(a).F_QskinNails = 1.54
        S1.S(a).F_QskinNailsTests = 1.39
        S1.S(a).F_CnailM = 1.0F
        S1.S(a).F_FrNailM = 1.0F
        S1.S(a).F_SuNailM = 1.0F

        S1.S(a).F_PL = 1.0F
        S1.S(a).F_EksB = 1.0F
        ' FS_STR_SoilNailFacing is written here and again with the same 1.35 further down in this
        ' slot, and the later write is the one that stays. A new value must go in both places, and
        ' Strength III, IV and V have the same pair of writes.
        S1.S(a).FS_STR_SoilNailFacing = 1.35

        S1.S(a).RcombPiles = 0
        S1.S(a).RcombHelical = PileResultCombination.General
        S1.S(a).F_Slope = 1.0F
        S1.S(a).F_Bearing = 1.818
        S1.S(a).F_Sliding = 1.0F

        S1.S(a).F_BearingMSE = 1.5384615384615383

        S1.S(a).UseOnlyInSlope = False


        S1.S(a).UseInSlope = False
        S1.S(a).UseFS_STR_Nails = False
        S1.S(a).FS_STR_NAILS = 1.0F
        S1.S(a).UseCustomFS_DriveActive = True
        S1.S(a).FS_DriveActive = 1.5
        S1.S(a).UseCustomFS_DriveAtRest = True
        S1.S(a).FS_DriveAtRest = 1.35
        S1.S(a).LinkCaseToSpecificSlopeCase = False
        S1.S(a).SlopeLinkCase = 0
        S1.S(a).HasFSslopeRequirements = False
        S1.S(a).FS_SlopeMinRequired_0General = 1.0F
        S1.S(a).FS_SlopeMinRequired_1Excavate = -1.0F
        S1.S(a).FS_SlopeMinRequired_2Temporary = -1.0F
        S1.S(a).FS_SlopeMinRequired_3Permanent = -1.0F
        S1.S(a).FS_SlopeMinRequired_5ExtremeWater = -1.0F
        S1.S(a).FS_SlopeMinRequired_4ExtremeEQK = -1.0F
        S1.S(a).DivideRatEnd = False


        S1.S(a).FS_STR_SoilNailFacing = 1.35
        S1.S(a).UseFS_STR_SoinNailFacing = True
        S1.S(a).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(a).UseSoilReinf_FS = True

        If S1.S(a).UseSoilReinf_FS = True Then


            S1.S(a).FS_SteelStrip_Static = 0.75
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 0.65
            S1.S(a).FS_SteelGrid_Eq = 0.85
            S1.S(a).FS_Geosynthetics_Static = 0.9
            S1.S(a).FS_Geosynthetics_Eq = 1.2

        Else

            S1.S(a).FS_SteelStrip_Static = 1.0F
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 1.0F
            S1.S(a).FS_SteelGrid_Eq = 1.0F
            S1.S(a).FS_Geosynthetics_Static = 1.0F
            S1.S(a).FS_Geosynthetics_Eq = 1.0F

        End If


        S1.S(a).UseCustomGravityWallFactors = True
        S1.S(a).F_gWall_Bearing = 1.25
        S1.S(a).F_gWall_Sliding = 0.9
        S1.S(a).F_gBackFill_Bearing = 1.35
        S1.S(a).F_gBackFill_Sliding = 1.0


        If UseExtendedDef Then


            S1.S(a).UseExtendedAASHTOdefinitions = True
            SetAASHTOcaseFactors(S1.S(a), AASHTO_2010_StrengthII, False)


            S1.S(a).FS_WL.SetValues(0.0, 0.0)
            S1.S(a).FS_WS.SetValues(0.0, 0.0)
            S1.S(a).FS_WA.SetValues(1.0, 0.0)
            S1.S(a).FS_TU.SetValues(1.2, 0.5)
            S1.S(a).FS_TG.SetValues(1.0, 0.0)
            S1.S(a).FS_SE.SetValues(1.0, 0.0)
            S1.S(a).FS_FR.SetValues(1.0, 0.0)

            ' The slot name is set again after SetAASHTOcaseFactors, so the slot keeps this label
            ' even if that call writes one.
            S1.S(a).Name = "Strength II"


        End If


        ' Strength III matches Strength II except for F_LV, which is set to 0, and FS_WS in the
        ' extended block, which is set to 1.0.
        a = 4
        S1.S(a).Name = "Strength III"
        S1.S(a).Description = " "

        ' Plain integer literals such as 1 store the same value as 1.0F, so the mix of forms
        ' across slots changes no factor.
        S1.S(a).F_C = 1
        S1.S(a).F_Fr = 1
        S1.S(a).F_Su = 1
        S1.S(a).F_EQ = 0
        S1.S(a).F_LP = 1.35
        S1.S(a).F_LV = 0

        S1.S(a).F_ANCH_P = 1.11
        S1.S(a).F_ANCH_T = 1

        S1.S(a).F_Wall = 1
        S1.S(a).F_gDSTAB = 1
        S1.S(a).F_gSTAB = 1
        S1.S(a).F_RES = 1.33
        S1.S(a).F_WaterDR = 1
        S1.S(a).F_WaterRES = 1
        S1.S(a).F_HYDgDST = 1
        S1.S(a).F_HYDgSTAB = 1
        S1.S(a).F_DriveEarth = 1.35


        S1.S(a).UseGlobalMultiplierInParatie = True
        S1.S(a).F_LPfavor = 1.0F
        S1.S(a).F_LVfavor = 0

        S1.S(a).UseWallFS = False
        S1.S(a).AllowFSgeoUSER = True
        S1.S(a).IsService = False

        S1.S(a).F_Qskin = 1.0
        S1.S(a).F_QskinNails = 1.54
        S1.S(a).F_QskinNailsTests = 1.39
        S1.S(a).F_CnailM = 1.0F
        S1.S(a).F_FrNailM = 1.0F
        S1.S(a).F_SuNailM = 1.0F

        S1.S(a).F_PL = 1.0F
        S1.S(a).F_EksB = 1.0F
        S1.S(a).FS_STR_SoilNailFacing = 1.35

        S1.S(a).RcombPiles = 0
        S1.S(a).RcombHelical = PileResultCombination.General
        S1.S(a).F_Slope = 1
        S1.S(a).F_Bearing = 1.818
        S1.S(a).F_Sliding = 1

        S1.S(a).F_BearingMSE = 1.5384615384615383

        S1.S(a).UseOnlyInSlope = False

        S1.S(a).UseInSlope = False
        S1.S(a).UseFS_STR_Nails = False
        S1.S(a).FS_STR_NAILS = 1.0F
        S1.S(a).UseCustomFS_DriveActive = True
        S1.S(a).FS_DriveActive = 1.5
        S1.S(a).UseCustomFS_DriveAtRest = True
        S1.S(a).FS_DriveAtRest = 1.35
        S1.S(a).LinkCaseToSpecificSlopeCase = False
        S1.S(a).SlopeLinkCase = 0
        S1.S(a).HasFSslopeRequirements = False
        S1.S(a).FS_SlopeMinRequired_0General = 1.0F
        S1.S(a).FS_SlopeMinRequired_1Excavate = -1.0F
        S1.S(a).FS_SlopeMinRequired_2Temporary = -1.0F
        S1.S(a).FS_SlopeMinRequired_3Permanent = -1.0F
        S1.S(a).FS_SlopeMinRequired_5ExtremeWater = -1.0F
        S1.S(a).FS_SlopeMinRequired_4ExtremeEQK = -1.0F
        S1.S(a).DivideRatEnd = False

        S1.S(a).FS_STR_SoilNailFacing = 1.35
        S1.S(a).UseFS_STR_SoinNailFacing = True
        S1.S(a).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(a).UseSoilReinf_FS = True

        If S1.S(a).UseSoilReinf_FS = True Then


            S1.S(a).FS_SteelStrip_Static = 0.75
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 0.65
            S1.S(a).FS_SteelGrid_Eq = 0.85
            S1.S(a).FS_Geosynthetics_Static = 0.9
            S1.S(a).FS_Geosynthetics_Eq = 1.2

        Else

            S1.S(a).FS_SteelStrip_Static = 1.0F
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 1.0F
            S1.S(a).FS_SteelGrid_Eq = 1.0F
            S1.S(a).FS_Geosynthetics_Static = 1.0F
            S1.S(a).FS_Geosynthetics_Eq = 1.0F

        End If


        S1.S(a).UseCustomGravityWallFactors = True
        S1.S(a).F_gWall_Bearing = 1.25
        S1.S(a).F_gWall_Sliding = 0.9
        S1.S(a).F_gBackFill_Bearing = 1.35
        S1.S(a).F_gBackFill_Sliding = 1.0


        If UseExtendedDef Then


            S1.S(a).UseExtendedAASHTOdefinitions = True
            SetAASHTOcaseFactors(S1.S(a), AASHTO_2010_StrengthIII, False)


            S1.S(a).FS_WA.SetValues(1.0, 0.0)
            S1.S(a).FS_WS.SetValues(1.0, 0.0)
            S1.S(a).FS_WL.SetValues(0.0, 0.0)
            S1.S(a).FS_FR.SetValues(1.0, 0.0)
            S1.S(a).FS_TU.SetValues(1.2, 0.5)
            S1.S(a).FS_TG.SetValues(1.0, 0.0)
            S1.S(a).FS_SE.SetValues(1.0, 0.0)

            ' As in Strength II, the name is reassigned after the AASHTO call so this label is the
            ' final one.
            S1.S(a).Name = "Strength III"


        End If


        ' Strength IV repeats the basic factors of Strength III, F_LV 0 included, and uses the
        ' same description text as Strength II. Its extended block sets FS_WS back to 0.
        a = 5
        S1.S(a).Name = "Strength IV"
        S1.S(a).Description = "Load combination relating to the use of bridge by Owner-specified special design vehicles"

        S1.S(a).F_C = 1.0
        S1.S(a).F_Fr = 1
        S1.S(a).F_Su = 1
        S1.S(a).F_EQ = 0
        S1.S(a).F_LP = 1.35
        S1.S(a).F_LV = 0.0
        S1.S(a).F_ANCH_P = 1.11
        S1.S(a).F_ANCH_T = 1

        S1.S(a).F_Wall = 1.0

        S1.S(a).F_gDSTAB = 1.0F
        S1.S(a).F_gSTAB = 1.0F
        S1.S(a).F_RES = 1.33
        S1.S(a).F_WaterDR = 1
        S1.S(a).F_WaterRES = 1
        S1.S(a).F_HYDgDST = 1
        S1.S(a).F_HYDgSTAB = 1
        S1.S(a).F_DriveEarth = 1.35


        S1.S(a).UseGlobalMultiplierInParatie = True
        S1.S(a).F_LPfavor = 1.0F
        S1.S(a).F_LVfavor = 0

        S1.S(a).UseWallFS = False
        S1.S(a).AllowFSgeoUSER = True
        S1.S(a).IsService = False

        S1.S(a).F_Qskin = 1.0
        S1.S(a).F_QskinNails = 1.54
        S1.S(a).F_QskinNailsTests = 1.39
        S1.S(a).F_CnailM = 1.0F
        S1.S(a).F_FrNailM = 1.0F
        S1.S(a).F_SuNailM = 1.0F
        S1.S(a).F_PL = 1.0F
        S1.S(a).F_EksB = 1.0F
        S1.S(a).FS_STR_SoilNailFacing = 1.35

        S1.S(a).RcombPiles = 0
        S1.S(a).RcombHelical = PileResultCombination.General
        S1.S(a).F_Slope = 1.0F
        S1.S(a).F_Bearing = 1.818
        S1.S(a).F_Sliding = 1.0F

        S1.S(a).F_BearingMSE = 1.5384615384615383

        S1.S(a).UseOnlyInSlope = False


        S1.S(a).UseInSlope = False
        S1.S(a).UseFS_STR_Nails = False
        S1.S(a).FS_STR_NAILS = 1.0F
        S1.S(a).UseCustomFS_DriveActive = True
        S1.S(a).FS_DriveActive = 1.5
        S1.S(a).UseCustomFS_DriveAtRest = True
        S1.S(a).FS_DriveAtRest = 1.35
        S1.S(a).LinkCaseToSpecificSlopeCase = False
        S1.S(a).SlopeLinkCase = 0
        S1.S(a).HasFSslopeRequirements = False
        S1.S(a).FS_SlopeMinRequired_0General = 1.0F
        S1.S(a).FS_SlopeMinRequired_1Excavate = -1.0F
        S1.S(a).FS_SlopeMinRequired_2Temporary = -1.0F
        S1.S(a).FS_SlopeMinRequired_3Permanent = -1.0F
        S1.S(a).FS_SlopeMinRequired_5ExtremeWater = -1.0F
        S1.S(a).FS_SlopeMinRequired_4ExtremeEQK = -1.0F
        S1.S(a).DivideRatEnd = False


        S1.S(a).FS_STR_SoilNailFacing = 1.35
        S1.S(a).UseFS_STR_SoinNailFacing = True
        S1.S(a).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(a).UseSoilReinf_FS = True

        If S1.S(a).UseSoilReinf_FS = True Then


            S1.S(a).FS_SteelStrip_Static = 0.75
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 0.65
            S1.S(a).FS_SteelGrid_Eq = 0.85
            S1.S(a).FS_Geosynthetics_Static = 0.9
            S1.S(a).FS_Geosynthetics_Eq = 1.2

        Else

            S1.S(a).FS_SteelStrip_Static = 1.0F
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 1.0F
            S1.S(a).FS_SteelGrid_Eq = 1.0F
            S1.S(a).FS_Geosynthetics_Static = 1.0F
            S1.S(a).FS_Geosynthetics_Eq = 1.0F

        End If


        S1.S(a).UseCustomGravityWallFactors = True
        S1.S(a).F_gWall_Bearing = 1.25
        S1.S(a).F_gWall_Sliding = 0.9
        S1.S(a).F_gBackFill_Bearing = 1.35
        S1.S(a).F_gBackFill_Sliding = 1.0

        If UseExtendedDef Then


            S1.S(a).UseExtendedAASHTOdefinitions = True
            SetAASHTOcaseFactors(S1.S(a), AASHTO_2010_StrengthIV, False)
            S1.S(a).FS_WA.SetValues(1.0, 0.0)
            S1.S(a).FS_WS.SetValues(0.0, 0.0)
            S1.S(a).FS_WL.SetValues(0.0, 0.0)
            S1.S(a).FS_FR.SetValues(1.0, 0.0)
            S1.S(a).FS_TU.SetValues(1.2, 0.5)
            ' Strength IV is the only strength slot with FS_TG and FS_SE at 0. FS_TU keeps (1.2,
            ' 0.5) as in the other strength slots.
            S1.S(a).FS_TG.SetValues(0.0, 0.0)
            S1.S(a).FS_SE.SetValues(0.0, 0.0)


        End If


        ' The basic factors of Strength V equal those of Strength II, with F_LP and F_LV both
        ' 1.35. The two slots differ only in the case constant and the wind pairs of the extended
        ' block.
        a = 6
        S1.S(a).Name = "Strength V"
        S1.S(a).Description = "Load combination relating for wind"

        S1.S(a).F_C = 1
        S1.S(a).F_Fr = 1
        S1.S(a).F_Su = 1
        S1.S(a).F_EQ = 0
        S1.S(a).F_LP = 1.35
        S1.S(a).F_LV = 1.35
        S1.S(a).F_ANCH_P = 1.11
        S1.S(a).F_ANCH_T = 1

        S1.S(a).F_Wall = 1

        S1.S(a).F_gDSTAB = 1
        S1.S(a).F_gSTAB = 1
        S1.S(a).F_RES = 1.33
        S1.S(a).F_WaterDR = 1
        S1.S(a).F_WaterRES = 1
        S1.S(a).F_HYDgDST = 1
        S1.S(a).F_HYDgSTAB = 1
        S1.S(a).F_DriveEarth = 1.35


        S1.S(a).UseGlobalMultiplierInParatie = True
        S1.S(a).F_LPfavor = 1.0F
        S1.S(a).F_LVfavor = 0

        S1.S(a).UseWallFS = False
        S1.S(a).AllowFSgeoUSER = True
        S1.S(a).IsService = False

        S1.S(a).F_Qskin = 1.0
        S1.S(a).F_QskinNails = 1.54
        S1.S(a).F_QskinNailsTests = 1.39
        S1.S(a).F_CnailM = 1.0F
        S1.S(a).F_FrNailM = 1.0F
        S1.S(a).F_SuNailM = 1.0F
        S1.S(a).F_PL = 1.0F
        S1.S(a).F_EksB = 1.0F
        S1.S(a).FS_STR_SoilNailFacing = 1.35

        S1.S(a).RcombPiles = 0
        S1.S(a).RcombHelical = PileResultCombination.General
        S1.S(a).F_Slope = 1.0F
        S1.S(a).F_Bearing = 1.818
        S1.S(a).F_Sliding = 1.0F

        S1.S(a).F_BearingMSE = 1.5384615384615383


        S1.S(a).UseOnlyInSlope = False


        S1.S(a).UseInSlope = False
        S1.S(a).UseFS_STR_Nails = False
        S1.S(a).FS_STR_NAILS = 1.0F
        S1.S(a).UseCustomFS_DriveActive = True
        S1.S(a).FS_DriveActive = 1.5
        S1.S(a).UseCustomFS_DriveAtRest = True
        S1.S(a).FS_DriveAtRest = 1.35
        S1.S(a).LinkCaseToSpecificSlopeCase = False
        S1.S(a).SlopeLinkCase = 0
        S1.S(a).HasFSslopeRequirements = False
        S1.S(a).FS_SlopeMinRequired_0General = 1.0F
        S1.S(a).FS_SlopeMinRequired_1Excavate = -1.0F
        S1.S(a).FS_SlopeMinRequired_2Temporary = -1.0F
        S1.S(a).FS_SlopeMinRequired_3Permanent = -1.0F
        S1.S(a).FS_SlopeMinRequired_5ExtremeWater = -1.0F
        S1.S(a).FS_SlopeMinRequired_4ExtremeEQK = -1.0F
        S1.S(a).DivideRatEnd = False


        S1.S(a).FS_STR_SoilNailFacing = 1.35
        S1.S(a).UseFS_STR_SoinNailFacing = True
        S1.S(a).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(a).UseSoilReinf_FS = True

        If S1.S(a).UseSoilReinf_FS = True Then


            S1.S(a).FS_SteelStrip_Static = 0.75
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 0.65
            S1.S(a).FS_SteelGrid_Eq = 0.85
            S1.S(a).FS_Geosynthetics_Static = 0.9
            S1.S(a).FS_Geosynthetics_Eq = 1.2

        Else

            S1.S(a).FS_SteelStrip_Static = 1.0F
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 1.0F
            S1.S(a).FS_SteelGrid_Eq = 1.0F
            S1.S(a).FS_Geosynthetics_Static = 1.0F
            S1.S(a).FS_Geosynthetics_Eq = 1.0F

        End If


        S1.S(a).UseCustomGravityWallFactors = True
        S1.S(a).F_gWall_Bearing = 1.25
        S1.S(a).F_gWall_Sliding = 0.9
        S1.S(a).F_gBackFill_Bearing = 1.35
        S1.S(a).F_gBackFill_Sliding = 1.0


        If UseExtendedDef Then


            S1.S(a).UseExtendedAASHTOdefinitions = True
            SetAASHTOcaseFactors(S1.S(a), AASHTO_2010_StrengthV, False)
            S1.S(a).FS_WA.SetValues(1.0, 0.0)
            S1.S(a).FS_WS.SetValues(1.0, 0.0)
            S1.S(a).FS_WL.SetValues(1.0, 0.0)
            S1.S(a).FS_FR.SetValues(1.0, 0.0)
            S1.S(a).FS_TU.SetValues(1.2, 0.5)
            S1.S(a).FS_TG.SetValues(1.0, 0.0)
            S1.S(a).FS_SE.SetValues(1.0, 0.0)


        End If


        a = 7
        S1.S(a).Name = "Extreme I"
        S1.S(a).Description = "EQK: Load combination including earthquake, load factor gammaEQ might have to be determined for each project."


        S1.S(a).F_C = 1
        S1.S(a).F_Fr = 1.0F
        S1.S(a).F_Su = 1.0F
        ' F_EQ is 1.0 only in the two extreme slots. Every other slot sets it to 0.
        S1.S(a).F_EQ = 1.0F
        S1.S(a).F_LP = 1.0F
        ' F_LV is 0.5 in both extreme slots. It is 1.75 in Strength Ia and Ib, 1.35 in II and V,
        ' and 0 in III and IV.
        S1.S(a).F_LV = 0.5F
        S1.S(a).F_ANCH_P = 1.11
        S1.S(a).F_ANCH_T = 1.0F
        S1.S(a).F_Wall = 1.0F
        S1.S(a).F_gDSTAB = 1.0F
        S1.S(a).F_gSTAB = 1.0F
        S1.S(a).F_RES = 1.0F
        S1.S(a).F_WaterDR = 1.0F
        S1.S(a).F_WaterRES = 1.0F
        S1.S(a).F_HYDgDST = 1.0F
        S1.S(a).F_HYDgSTAB = 1.0F
        S1.S(a).F_DriveEarth = 1.0F

        S1.S(a).UseGlobalMultiplierInParatie = True
        S1.S(a).F_LPfavor = 1.0F
        S1.S(a).F_LVfavor = 0

        S1.S(a).UseWallFS = False
        S1.S(a).AllowFSgeoUSER = True
        S1.S(a).IsService = False

        S1.S(a).F_Qskin = 1.0
        S1.S(a).F_QskinNails = 1.54
        S1.S(a).F_QskinNailsTests = 1.39
        S1.S(a).F_CnailM = 1.0F
        S1.S(a).F_FrNailM = 1.0F
        S1.S(a).F_SuNailM = 1.0F

        S1.S(a).F_PL = 1.0F
        S1.S(a).F_EksB = 1.0F

        S1.S(a).RcombPiles = 0
        S1.S(a).RcombHelical = PileResultCombination.General
        S1.S(a).F_Slope = 1.0F
        S1.S(a).F_Bearing = 1.818
        S1.S(a).F_Sliding = 1.0F

        S1.S(a).F_BearingMSE = 1.5384615384615383

        S1.S(a).UseOnlyInSlope = False


        S1.S(a).UseInSlope = False
        S1.S(a).UseFS_STR_Nails = False
        S1.S(a).FS_STR_NAILS = 1.0F
        S1.S(a).UseCustomFS_DriveActive = True
        ' Both custom drive flags stay True in the extreme slots even though their values are now
        ' 1.0, the same as F_DriveEarth.
        S1.S(a).FS_DriveActive = 1.0F
        S1.S(a).UseCustomFS_DriveAtRest = True
        S1.S(a).FS_DriveAtRest = 1.0F
        S1.S(a).LinkCaseToSpecificSlopeCase = False
        S1.S(a).SlopeLinkCase = 0
        S1.S(a).HasFSslopeRequirements = False
        S1.S(a).FS_SlopeMinRequired_0General = 1.0F
        S1.S(a).FS_SlopeMinRequired_1Excavate = -1.0F
        S1.S(a).FS_SlopeMinRequired_2Temporary = -1.0F
        S1.S(a).FS_SlopeMinRequired_3Permanent = -1.0F
        S1.S(a).FS_SlopeMinRequired_5ExtremeWater = -1.0F
        S1.S(a).FS_SlopeMinRequired_4ExtremeEQK = -1.0F
        S1.S(a).DivideRatEnd = False

        S1.S(a).FS_STR_SoilNailFacing = 1.35
        S1.S(a).UseFS_STR_SoinNailFacing = True
        S1.S(a).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(a).UseSoilReinf_FS = True

        If S1.S(a).UseSoilReinf_FS = True Then


            S1.S(a).FS_SteelStrip_Static = 0.75
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 0.65
            S1.S(a).FS_SteelGrid_Eq = 0.85
            S1.S(a).FS_Geosynthetics_Static = 0.9
            S1.S(a).FS_Geosynthetics_Eq = 1.2

        Else

            S1.S(a).FS_SteelStrip_Static = 1.0F
            S1.S(a).FS_SteelStrip_Eq = 1.0F
            S1.S(a).FS_SteelGrid_Static = 1.0F
            S1.S(a).FS_SteelGrid_Eq = 1.0F
            S1.S(a).FS_Geosynthetics_Static = 1.0F
            S1.S(a).FS_Geosynthetics_Eq = 1.0F

        End If


        S1.S(a).UseCustomGravityWallFactors = True
        S1.S(a).F_gWall_Bearing = 1.25
        S1.S(a).F_gWall_Sliding = 0.9
        S1.S(a).F_gBackFill_Bearing = 1.35
        S1.S(a).F_gBackFill_Sliding = 1.0

        If UseExtendedDef Then


            S1.S(a).UseExtendedAASHTOdefinitions = True
            SetAASHTOcaseFactors(S1.S(a), AASHTO_2010_ExtremeEventI, False)
            S1.S(a).FS_WA.SetValues(1.0, 0.0)
            S1.S(a).FS_WS.SetValues(0.0, 0.0)
            S1.S(a).FS_WL.SetValues(0.0, 0.0)
            S1.S(a).FS_FR.SetValues(1.0, 0.0)
            ' The extreme slots zero FS_TU, FS_TG and FS_SE, unlike every strength slot.
            S1.S(a).FS_TU.SetValues(0.0, 0.0)
            S1.S(a).FS_TG.SetValues(0.0, 0.0)
            S1.S(a).FS_SE.SetValues(0.0, 0.0)


        End If


        ' Slot 8 exists only with the extended definitions, matching the case count chosen by
        ' ResetCases at the top.
        If UseExtendedDef Then


            a = 8
            S1.S(a).Name = "Extreme II"
            S1.S(a).Description = "Extreme load other than seismic"
            S1.S(a).F_C = 1
            S1.S(a).F_Fr = 1
            S1.S(a).F_Su = 1
            S1.S(a).F_EQ = 1
            S1.S(a).F_LP = 1.0F
            S1.S(a).F_LV = 0.5F
            S1.S(a).F_ANCH_P = 1.11
            S1.S(a).F_ANCH_T = 1.0F
            S1.S(a).F_Wall = 1.0F
            S1.S(a).F_gDSTAB = 1.0F
            S1.S(a).F_gSTAB = 1.0F
            S1.S(a).F_RES = 1.0F
            S1.S(a).F_WaterDR = 1.0F
            S1.S(a).F_WaterRES = 1.0F
            S1.S(a).F_HYDgDST = 1.0F
            S1.S(a).F_HYDgSTAB = 1.0F
            S1.S(a).F_DriveEarth = 1.0F


            S1.S(a).UseGlobalMultiplierInParatie = True
            S1.S(a).F_LPfavor = 1.0F
            S1.S(a).F_LVfavor = 0

            S1.S(a).UseWallFS = False
            S1.S(a).AllowFSgeoUSER = True
            S1.S(a).IsService = False

            S1.S(a).F_Qskin = 1.0
            S1.S(a).F_QskinNails = 1.54
            S1.S(a).F_QskinNailsTests = 1.39
            S1.S(a).F_CnailM = 1.0F
            S1.S(a).F_FrNailM = 1.0F
            S1.S(a).F_SuNailM = 1.0F

            S1.S(a).F_PL = 1.0F
            S1.S(a).F_EksB = 1.0F

            S1.S(a).RcombPiles = 0
            S1.S(a).RcombHelical = PileResultCombination.General
            S1.S(a).F_Slope = 1.0F
            S1.S(a).F_Bearing = 1.818
            S1.S(a).F_Sliding = 1.0F

            S1.S(a).F_BearingMSE = 1.5384615384615383


            S1.S(a).UseOnlyInSlope = False


            S1.S(a).UseInSlope = False
            S1.S(a).UseFS_STR_Nails = False
            S1.S(a).FS_STR_NAILS = 1.0F
            S1.S(a).UseCustomFS_DriveActive = True
            S1.S(a).FS_DriveActive = 1.0F
            S1.S(a).UseCustomFS_DriveAtRest = True
            S1.S(a).FS_DriveAtRest = 1.0F
            S1.S(a).LinkCaseToSpecificSlopeCase = False
            S1.S(a).SlopeLinkCase = 0
            S1.S(a).HasFSslopeRequirements = False
            S1.S(a).FS_SlopeMinRequired_0General = 1.0F
            S1.S(a).FS_SlopeMinRequired_1Excavate = -1.0F
            S1.S(a).FS_SlopeMinRequired_2Temporary = -1.0F
            S1.S(a).FS_SlopeMinRequired_3Permanent = -1.0F
            S1.S(a).FS_SlopeMinRequired_5ExtremeWater = -1.0F
            S1.S(a).FS_SlopeMinRequired_4ExtremeEQK = -1.0F
            S1.S(a).DivideRatEnd = False

            S1.S(a).FS_STR_SoilNailFacing = 1.35
            S1.S(a).UseFS_STR_SoinNailFacing = True
            S1.S(a).FS_STR_SoilNailFacingPermanent = 1.5

            S1.S(a).UseSoilReinf_FS = True

            If S1.S(a).UseSoilReinf_FS = True Then


                S1.S(a).FS_SteelStrip_Static = 0.75
                S1.S(a).FS_SteelStrip_Eq = 1.0F
                S1.S(a).FS_SteelGrid_Static = 0.65
                S1.S(a).FS_SteelGrid_Eq = 0.85
                S1.S(a).FS_Geosynthetics_Static = 0.9
                S1.S(a).FS_Geosynthetics_Eq = 1.2

            Else

                S1.S(a).FS_SteelStrip_Static = 1.0F
                S1.S(a).FS_SteelStrip_Eq = 1.0F
                S1.S(a).FS_SteelGrid_Static = 1.0F
                S1.S(a).FS_SteelGrid_Eq = 1.0F
                S1.S(a).FS_Geosynthetics_Static = 1.0F
                S1.S(a).FS_Geosynthetics_Eq = 1.0F

            End If

            S1.S(a).UseCustomGravityWallFactors = True
            S1.S(a).F_gWall_Bearing = 1.25
            S1.S(a).F_gWall_Sliding = 0.9
            S1.S(a).F_gBackFill_Bearing = 1.35
            S1.S(a).F_gBackFill_Sliding = 1.0


            If UseExtendedDef Then


                S1.S(a).UseExtendedAASHTOdefinitions = True
                ' The seven pairs after this call match those in Extreme I, so both extreme slots
                ' end with identical FS_ values.
                SetAASHTOcaseFactors(S1.S(a), AASHTO_2010_ExtremeEventII, False)


                S1.S(a).FS_WA.SetValues(1.0, 0.0)
                S1.S(a).FS_WS.SetValues(0.0, 0.0)
                S1.S(a).FS_WL.SetValues(0.0, 0.0)
                S1.S(a).FS_FR.SetValues(1.0, 0.0)
                S1.S(a).FS_TU.SetValues(0.0, 0.0)
                S1.S(a).FS_TG.SetValues(0.0, 0.0)
                S1.S(a).FS_SE.SetValues(0.0, 0.0)


            End If


        End If


        ' The name is assigned again once all slots are filled, so the preset ends with this label
        ' or with OverWriteName. Keep it identical to the pair at the top.
        S1.Name = "CALTRANS LRFD 8 (2019)"
        If OverWriteName <> "" Then S1.Name = OverWriteName

    End Sub

End Module
End Namespace
