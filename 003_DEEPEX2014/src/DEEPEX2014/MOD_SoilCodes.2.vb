' Builds the program's table of built-in design codes. Each slot is one General_SoilCode holding a
' list of named factor cases and a pile resistance table. Set_DefaultSoilCodes resizes the
' caller's array and gives every slot a new object. It then writes the first seven codes field by
' field, finishing most cases with Set_MSE_DefaultParameters, and hands every later slot to its
' own routine. Within a code the order is fixed: ResetCases comes before any S(I) write,
' RedimPileResistanceCases comes before the PileResistanceFactors helper fills PileR, and each
' copied factor such as F_Qskin comes after its source. A nested loop after the fifth code copies
' each case's nail skin factor into its nail test factor for codes 1 to 4, so it must run once
' those codes are complete. With Option Strict Off, implicit narrowing conversions are allowed in
' these assignments.
Option Strict Off
Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Builds the whole table of built-in design codes. Slots 0 to 6 are filled inline with named
    ''' cases and factors; every later slot is filled by its own routine. Each case sets the same
    ''' block of fields, and most cases finish with Set_MSE_DefaultParameters.
    ''' </summary>
    Public Sub Set_DefaultSoilCodes(ByRef S1() As General_SoilCode)
        Dim JJ As Integer, I As Integer
        ' These two counters are used only by the nested loop placed after the Greek code. That
        ' loop copies F_QskinNails into F_QskinNailsTests for every case of codes 1 to 4.
        Dim ICODE As Integer, ICASE As Integer
        ' A single helper instance serves every code. It is used only to call SetDefaultServiceUSA
        ' or SetDefaultEC7, which write into the PileR table of whichever code is passed. The
        ' helper itself is not stored in any slot of the table.
        Dim PPRES As New PileResistanceFactors(0)
        ' The top bound of the table is the last slot filled at the end of this routine. If a code
        ' is added after that slot, both this constant and the final assignment must move
        ' together.
        JJ = ASCE7_22_3B_SLS
        ' ReDim discards whatever array the caller passed. Because S1 is ByRef, the caller's
        ' variable receives the new array.
        ReDim S1(0 To JJ)
        ' Every slot gets a fresh object before anything is written. The per-code routines at the
        ' end receive an object, not Nothing.
        For I = 0 To JJ
            ' Allocation happens in this loop and nowhere else. A slot inside the bound that no
            ' section or routine below fills therefore still holds a new General_SoilCode rather
            ' than Nothing, with whatever that object starts with.
            S1(I) = New General_SoilCode
        Next I
        ' The default code holds exactly one case, index 0, filled below.
        With S1(0)
            ' The argument is the highest case index that the code below writes for this code. Any
            ' S(I) access for a code must come after its ResetCases call, or the index has no case
            ' to reach.
            Call .ResetCases(0)
        End With
        ' From here JJ stops being the array bound and becomes the current code index. Within the
        ' default section S1(0) and S1(JJ) address the same slot.
        JJ = 0
        I = 0
        ' Code 0 mixes S1(0) and S1(JJ) in its assignments. Both reach slot 0 only because JJ was
        ' just set to 0. Moving this block after another JJ assignment would split its fields
        ' across two codes.
        S1(0).Name = "Default"
        ' The default code has no general code mode. Every EC7-based code below sets
        ' HasGeneralCodeMode True.
        S1(JJ).HasGeneralCodeMode = False
        ' The mode value is written even though the flag is False, so a reader that checks only
        ' GeneralCodeMode still sees 0 for the default code.
        S1(JJ).GeneralCodeMode = 0

        ' The service case uses 1 for every factor, so results are unfactored.
        S1(0).S(I).Name = "Service Factors"
        ' Each case in this routine writes much the same list of fields, in roughly the same
        ' order: strength factors (F_C, F_Fr, F_Su), the F_EQ switch, load, anchor and wall
        ' factors, uplift and hydraulic factors, then nail, pile, slope, drive, slope-link and
        ' facing settings. Keeping that order when adding a field makes it easier to check that
        ' every case received it.
        S1(0).S(I).F_C = 1
        S1(0).S(I).F_Fr = 1
        S1(0).S(I).F_Su = 1
        S1(0).S(I).F_EQ = 1
        S1(0).S(I).F_LP = 1
        S1(0).S(I).F_LV = 1
        S1(0).S(I).F_ANCH_P = 1
        S1(0).S(I).F_ANCH_T = 1
        S1(0).S(I).F_Wall = 1
        S1(0).S(I).F_gDSTAB = 1
        S1(0).S(I).F_gSTAB = 1
        S1(0).S(I).F_RES = 1
        S1(0).S(I).F_WaterDR = 1
        S1(0).S(I).F_WaterRES = 1
        S1(0).S(I).F_HYDgDST = 1
        S1(0).S(I).F_HYDgSTAB = 1
        S1(0).S(I).F_DriveEarth = 1
        ' The global multiplier is off, matching the all-ones factors.
        S1(0).S(I).UseGlobalMultiplierInParatie = False
        ' Both favourable-load factors are 1 here, so favourable and unfavourable loads get the
        ' same factor in the default code. The EC7 and DM08 cases below keep F_LPfavor at 1 but
        ' set F_LVfavor to 0 in their ultimate cases.
        S1(0).S(I).F_LPfavor = 1
        S1(0).S(I).F_LVfavor = 1
        ' UseWallFS is False only here. Every case filled inline for codes 1 to 6 sets it True.
        S1(0).S(I).UseWallFS = False
        ' In both EC7 editions, AllowFSgeoUSER is True in the cases with unfactored strength (DA-1
        ' Comb. 1 and DA-2) and False in the M2 cases (DA-1 Comb. 2, DA-3 and EQU). Outside EC7
        ' the pattern does not hold case by case; for example, DM08 EQK - STR and Greek EQU have
        ' unfactored strength but False.
        S1(0).S(I).AllowFSgeoUSER = True
        ' This is the only case in the default code and it is marked as service. Other codes mark
        ' only their SLS cases this way.
        S1(0).S(I).IsService = True
        ' F_Qskin is a literal here, not a copy of F_Su as in the EC7 cases. Both are 1, so the
        ' result is the same, but changing F_Su in this case would not carry over.
        S1(0).S(I).F_Qskin = 1
        S1(0).S(I).F_QskinNails = 1
        S1(0).S(I).F_QskinNailsTests = 1
        S1(0).S(I).F_CnailM = 1
        S1(0).S(I).F_FrNailM = 1
        S1(0).S(I).F_SuNailM = 1
        S1(0).S(I).F_PL = 1
        S1(0).S(I).F_EksB = 1
        ' Code 0 is the one code filled inline that never calls Set_MSE_DefaultParameters. It is
        ' also the only one that writes these six MSE reinforcement factors (strip, grid and
        ' geosynthetic; static and seismic) itself. Every other inline case leaves them to
        ' whatever that routine and ResetCases provide.
        S1(0).S(I).FS_SteelStrip_Static = 1
        S1(0).S(I).FS_SteelStrip_Eq = 1
        S1(0).S(I).FS_SteelGrid_Static = 1
        S1(0).S(I).FS_SteelGrid_Eq = 1
        S1(0).S(I).FS_Geosynthetics_Static = 1
        S1(0).S(I).FS_Geosynthetics_Eq = 1

        ' PileR is sized to 2 by 2 before SetDefaultServiceUSA fills it. The table must exist
        ' before the defaults are written into it.
        With S1(0)
            Call .RedimPileResistanceCases(2, 2)
        End With


        ' The default code takes the service pile resistance set. The EC7-based codes below use
        ' SetDefaultEC7 instead.
        Call PPRES.SetDefaultServiceUSA(S1(0).PileR)
        S1(0).S(I).RcombPiles = 0
        ' The default code uses helical combination 2 but pile combination 0. In the EC7 cases the
        ' two indices are always set equal.
        S1(0).S(I).RcombHelical = 2
        ' F_Slope, F_Bearing and F_Sliding are 1 here. In this routine only the DA-2 style cases
        ' (DA-2 in both EC7 editions and Greek DA-2*) raise them to 1.1, 1.4 and 1.1. The XP P 94
        ' 220 fundamental cases raise F_Slope alone, to 1.1.
        S1(0).S(I).F_Slope = 1
        S1(0).S(I).F_Bearing = 1
        ' This copies the bearing factor once. It must follow the F_Bearing assignment, and a
        ' later change to F_Bearing does not carry over.
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(0).S(I).F_Sliding = 1
        ' UseInSlope is True in every case written inline in this routine. Only UseOnlyInSlope
        ' varies: it is True just for DM08 ITA: SLOPE, Greek case 2 and the three DIN GZ 1C cases.
        S1(0).S(I).UseOnlyInSlope = False
        S1(0).S(I).UseInSlope = True
        S1(0).S(I).UseFS_STR_Nails = False
        S1(0).S(I).FS_STR_NAILS = 1


        '/////// ------------ DEFAULT -----------------------------
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        ' FS_DriveActive and FS_DriveAtRest are written even when their custom flags are off, so
        ' each case always holds a defined number. No inline case turns on the custom active
        ' factor. Only DIN GZ 1B_LC1 and GZ 1B_LC2 turn on the custom at-rest factor.
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        ' Whenever linking is off, the link index is written as 0. Linking is turned on only in
        ' Greek cases 0 and 1, which point to index 2, and in DIN cases 1 to 3, which point to
        ' indices 4 to 6.
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = False
        ' -1 is used throughout for a stage with no minimum of its own. With
        ' HasFSslopeRequirements False, none of these apply to the default code.
        S1(JJ).S(I).FS_SlopeMinRequired_0General = -1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        ' DivideRatEnd is True in exactly five inline cases: Greek case 0 and DIN cases 1 to 4.
        ' Every other case, including this one, writes False.
        S1(JJ).S(I).DivideRatEnd = False
        ' Code 0 is the only code filled inline that leaves the facing factor switched off. Every
        ' other case sets UseFS_STR_SoinNailFacing True with a temporary and a permanent value.
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = False
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1

        ' EC7 1997 cases in index order: DA-1 C1, DA-1 C2, DA-2, DA-3, EQU.
        JJ = 1  '(EC7/1997)
        ' All five cases, indices 0 to 4, are filled below.
        Call S1(JJ).ResetCases(4)
        S1(JJ).Name = "EC7, 1997"
        S1(JJ).HasGeneralCodeMode = True
        S1(JJ).GeneralCodeMode = 0
        I = 0
        S1(JJ).S(0).Name = "DA-1, Comb. 1: A1 + M1 + R1"
        ' Only case 0 of the 1997 code receives a Description. The other four 1997 cases set none
        ' in this routine, whereas every EC7 2007 case sets one.
        S1(JJ).S(0).Description = "STR case 1 for Eurocode 7, 1997)"
        ' M1 strength set: cohesion, friction and undrained strength are all 1, so soil strength
        ' is unfactored in this combination.
        S1(JJ).S(0).F_C = 1
        S1(JJ).S(0).F_Fr = 1
        S1(JJ).S(0).F_Su = 1
        ' F_EQ is 0 in the static combinations and 1 in the EQU or seismic cases of each code.
        S1(JJ).S(0).F_EQ = 0
        ' A1 loads use 1.35 on permanent and 1.5 on variable load. The same case also uses 1.35
        ' for F_WaterDR, F_HYDgDST and F_DriveEarth.
        S1(JJ).S(0).F_LP = 1.35
        S1(JJ).S(0).F_LV = 1.5
        ' Both anchor factors are 1.1 in every EC7 case except DA-3, where both drop to 1. DM08
        ' uses 1.2 for F_ANCH_P and 1.1 for F_ANCH_T instead.
        S1(JJ).S(0).F_ANCH_P = 1.1
        S1(JJ).S(0).F_ANCH_T = 1.1
        S1(JJ).S(0).F_Wall = 1
        ' The gravity pair, 1.1 destabilising and 0.9 stabilising, is the same in all ten EC7
        ' cases of both editions. DM08 sets both to 1 in every case.
        S1(JJ).S(0).F_gDSTAB = 1.1
        S1(JJ).S(0).F_gSTAB = 0.9
        S1(JJ).S(0).F_RES = 1
        ' In the EC7, DM08 and Greek codes, F_WaterDR equals F_DriveEarth in every case: 1.35 (1.3
        ' in DM08) where earth drive is factored, and 1 otherwise. DIN breaks this pairing in GZ
        ' 1B_LC2 (1 and 1.2) and GZ 1B_LC3 (1.2 and 1).
        S1(JJ).S(0).F_WaterDR = 1.35
        S1(JJ).S(0).F_WaterRES = 1
        S1(JJ).S(0).F_HYDgDST = 1.35
        S1(JJ).S(0).F_HYDgSTAB = 0.9
        S1(JJ).S(0).F_DriveEarth = 1.35
        ' The global multiplier is True only in cases that factor loads and earth drive (DA-1 C1
        ' and DA-2, F_DriveEarth 1.35). It is False where soil strength is factored instead.
        S1(JJ).S(0).UseGlobalMultiplierInParatie = True
        S1(JJ).S(0).F_LPfavor = 1
        ' Favourable live load gets factor 0 in every ultimate case. Only the service cases use 1.
        S1(JJ).S(0).F_LVfavor = 0
        S1(JJ).S(0).UseWallFS = True
        S1(JJ).S(0).AllowFSgeoUSER = True
        S1(JJ).S(0).IsService = False
        ' This is order dependent: F_Su must be set before F_Qskin, and F_Qskin before
        ' F_QskinNails. Here both become 1.
        S1(JJ).S(0).F_Qskin = S1(JJ).S(0).F_Su
        ' Nail skin follows Qskin. If F_Su is later raised, for example to 1.4 in an M2 case, this
        ' must be recomputed.
        S1(JJ).S(0).F_QskinNails = S1(JJ).S(0).F_Qskin

        ' In the EC7 and DM08 codes, the nail material factors are all 1 whenever the case's soil
        ' strength is unfactored (F_C, F_Fr and F_Su all 1). They take their own values only in
        ' the M2 cases.
        S1(JJ).S(I).F_CnailM = 1
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_SuNailM = 1
        S1(JJ).S(I).F_PL = 1
        ' F_EksB is 1 in every case written inline in this routine.
        S1(JJ).S(I).F_EksB = 1

        ' For code 1 the table is cleared before it is resized and refilled. Codes 2 and 3 resize
        ' and refill without clearing first.
        S1(JJ).PileR.Clear()
        Call S1(JJ).RedimPileResistanceCases(2, 2)
        ' Pile resistance is set once per code, here inside case 0, and applies to all five EC7
        ' 1997 cases.
        Call PPRES.SetDefaultEC7(S1(JJ).PileR)
        ' Pile and helical combination indices follow one pattern in both EC7 editions: DA-1 C1
        ' uses 0, DA-1 C2 uses 3, DA-2 uses 1, DA-3 uses 2, EQU uses 0. Keep the two codes in
        ' step.
        S1(JJ).S(0).RcombPiles = 0
        S1(JJ).S(0).RcombHelical = 0
        S1(JJ).S(0).F_Slope = 1
        S1(JJ).S(0).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(0).F_Sliding = 1
        S1(JJ).S(0).UseOnlyInSlope = False
        S1(JJ).S(0).UseInSlope = True
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        ' Only the general minimum is set, to 1. Every stage-specific minimum stays at -1.
        S1(JJ).S(I).HasFSslopeRequirements = True
        ' Stage minima are written with the water stage (suffix 5) before the seismic stage
        ' (suffix 4). Each is a separate field, so this order has no effect on the result.
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        ' Facing factors are 1.35 for temporary and 1.5 for permanent. DM08 uses 1.3 and 1.5; the
        ' Italian SLE case uses 1 and 1.
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5

        ' This call comes last in each case, always with False. Anything it writes replaces that
        ' field's earlier value in the case.
        Call Set_MSE_DefaultParameters(S1(JJ).S(0), False)



        '-------------------------------------------------------
        I = 1
        S1(JJ).S(I).Name = "DA-1, Comb. 2: A2 + M2 + R1"
        ' M2 strength factors: c and friction 1.25, undrained strength 1.4. DA-3 and EQU reuse
        ' them.
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 0
        ' A2 loads relax the load factors (permanent 1, variable 1.3) while the strength set is
        ' factored. F_DriveEarth and F_WaterDR drop to 1 and the global multiplier is off, in line
        ' with that.
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1.3
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        ' This is a literal equal to F_Su = 1.4 in this case, not a copy of it. Changing F_Su
        ' alone leaves F_Qskin at 1.4.
        S1(JJ).S(I).F_Qskin = 1.4
        S1(JJ).S(I).F_FrNailM = 1.35
        S1(JJ).S(I).F_CnailM = 1.7
        S1(JJ).S(I).F_SuNailM = 1.4
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1
        ' F_Qskin is the literal 1.4 just written, so F_QskinNails becomes 1.4. The copy loop
        ' later makes F_QskinNailsTests 1.4 as well.
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5

        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 2
        ' DA-2 repeats DA-1 Comb. 1 field for field except for F_RES 1.4, the slope, bearing and
        ' sliding factors, and the pile and helical indices of 1. Loads, strength and water
        ' factors are identical.
        S1(JJ).S(I).Name = "DA-2: A1 + M1 + R2"
        S1(JJ).S(I).F_C = 1
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1
        S1(JJ).S(I).F_EQ = 0
        S1(JJ).S(I).F_LP = 1.35
        S1(JJ).S(I).F_LV = 1.5
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        ' DA-2 is the only EC7 1997 case that factors resistance: F_RES 1.4 with slope 1.1,
        ' bearing 1.4 and sliding 1.1. It is also the only case with F_Slope and F_Sliding above
        ' 1.
        S1(JJ).S(I).F_RES = 1.4
        S1(JJ).S(I).F_WaterDR = 1.35
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1.35
        S1(JJ).S(I).UseGlobalMultiplierInParatie = True
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = True
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 1
        S1(JJ).S(I).RcombHelical = 1
        S1(JJ).S(I).F_Slope = 1.1
        S1(JJ).S(I).F_Bearing = 1.4
        ' The copy follows F_Bearing = 1.4, so F_BearingMSE becomes 1.4. Placing it earlier would
        ' copy whatever F_Bearing held before that assignment.
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1.1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1
        S1(JJ).S(I).F_SuNailM = 1
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        ' This is a second copy of F_Qskin into F_QskinNails. Nothing between the two writes
        ' changes F_Qskin, so both give 1. The same double copy appears in most later EC7, DM08
        ' and Greek cases.
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 3
        S1(JJ).S(I).Name = "DA-3: (A1* or A1+) + M2 + R3"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 0
        ' In this edition DA-3 factors permanent load by 1.5 and variable by 1.35, with F_RES 1.4.
        ' The 2007 DA-3 uses 1.35 and 1.5 with F_RES 1.
        S1(JJ).S(I).F_LP = 1.5
        S1(JJ).S(I).F_LV = 1.35
        ' Both anchor factors are 1 here and in the 2007 DA-3. They are the only EC7 cases with
        ' unfactored anchors.
        S1(JJ).S(I).F_ANCH_P = 1
        S1(JJ).S(I).F_ANCH_T = 1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1.4
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        ' F_Qskin comes from F_Su = 1.4, so F_QskinNails is 1.4, and the copy loop later makes the
        ' test factor 1.4.
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 2
        S1(JJ).S(I).RcombHelical = 2
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        ' The nail factors match DA-1 Comb. 2 of this edition (1.35 friction, 1.7 cohesion, 1.4
        ' undrained). Only F_PL sets the two cases apart in the nail group.
        S1(JJ).S(I).F_FrNailM = 1.35
        S1(JJ).S(I).F_CnailM = 1.7
        S1(JJ).S(I).F_SuNailM = 1.4
        ' F_PL 1.9 here against 1 in DA-1 C2 of this edition. The 2007 edition uses 1.9 in both M2
        ' cases.
        S1(JJ).S(I).F_PL = 1.9
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 4
        ' EQU uses the M2 strength set with F_EQ 1. Its nail factors (1.1, 1.4, 1.2) are lower
        ' than DA-3's (1.35, 1.7, 1.4).
        S1(JJ).S(I).Name = "EQU: M2 + R1"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        ' EQU here repeats DA-1 Comb. 2 of this edition for loads, anchors, gravity, water,
        ' hydraulic and earth-drive factors. It differs in F_EQ 1, the nail factors, F_PL 1.1 and
        ' pile and helical indices of 0 instead of 3.
        S1(JJ).S(I).F_LV = 1.3
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 0
        S1(JJ).S(I).RcombHelical = 0
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.1
        S1(JJ).S(I).F_CnailM = 1.4
        S1(JJ).S(I).F_SuNailM = 1.2
        ' F_PL is 1.1 only in this 1997 EQU case among the EC7 cases. The 2007 EQU uses 1.
        S1(JJ).S(I).F_PL = 1.1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '/////---------------------EC7 2007-----------------------
        JJ = 2
        ' EC7 2007 follows the same five-case layout as 1997, in the same index order. Its pile
        ' and helical indices per case are identical, so a case index means the same combination
        ' in both editions.
        S1(JJ).Name = "EC7, 2007"
        S1(JJ).HasGeneralCodeMode = True
        S1(JJ).GeneralCodeMode = 0
        ' Five cases, 0 to 4. Here the name and mode are set before ResetCases, whereas code 1
        ' calls ResetCases first.
        Call S1(JJ).ResetCases(4)

        I = 0
        S1(JJ).S(I).Name = "DA-1, Comb. 1: A1 + M1 + R1"
        S1(JJ).S(I).Description = "STR combination 1 for Eurocode 7"
        S1(JJ).S(I).F_C = 1
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1
        S1(JJ).S(I).F_EQ = 0
        S1(JJ).S(I).F_LP = 1.35
        S1(JJ).S(I).F_LV = 1.5
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1.35
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1.35
        S1(JJ).S(I).UseGlobalMultiplierInParatie = True
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = True
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin

        ' EC7 2007 gets the same pile resistance setup as EC7 1997.
        Call S1(JJ).RedimPileResistanceCases(2, 2)
        Call PPRES.SetDefaultEC7(S1(JJ).PileR)
        S1(JJ).S(I).RcombPiles = 0
        S1(JJ).S(I).RcombHelical = 0
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1
        S1(JJ).S(I).F_SuNailM = 1
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 1
        ' Every EC7 2007 case sets a Description. In 1997 only DA-1 Comb. 1 does.
        S1(JJ).S(I).Name = "DA-1, Comb. 2: A2 + M2 + R1"
        S1(JJ).S(I).Description = "STR combination 2 for Eurocode 7"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 0
        ' Loads, anchors and water factors match the 1997 DA-1 Comb. 2. The differences are the
        ' nail cohesion and undrained factors, F_PL 1.9, and an F_Qskin copied from F_Su rather
        ' than written as a literal.
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1.3
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        ' This edition copies F_Su instead of writing 1.4. The value is the same (1.4), but here a
        ' change to F_Su does carry through to F_Qskin and F_QskinNails.
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.35
        ' In this edition the M2 cohesion and undrained nail factors are 1.6 and 1.45, against 1.7
        ' and 1.4 in the 1997 cases.
        S1(JJ).S(I).F_CnailM = 1.6
        S1(JJ).S(I).F_SuNailM = 1.45
        S1(JJ).S(I).F_PL = 1.9
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 2
        ' Apart from its Description, this case writes the same values as DA-2 in the 1997 code,
        ' including F_RES 1.4, bearing 1.4, slope and sliding 1.1, and pile and helical index 1.
        S1(JJ).S(I).Name = "DA-2: A1 + M1 + R2"
        S1(JJ).S(I).Description = "GEO failure state for design approach 2 according to Eurocode 7"
        S1(JJ).S(I).F_C = 1
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1
        S1(JJ).S(I).F_EQ = 0
        S1(JJ).S(I).F_LP = 1.35
        S1(JJ).S(I).F_LV = 1.5
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1.4
        S1(JJ).S(I).F_WaterDR = 1.35
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1.35
        S1(JJ).S(I).UseGlobalMultiplierInParatie = True
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = True
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 1
        S1(JJ).S(I).RcombHelical = 1
        S1(JJ).S(I).F_Slope = 1.1
        S1(JJ).S(I).F_Bearing = 1.4
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1.1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1
        S1(JJ).S(I).F_SuNailM = 1
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)


        '-------------------------------------------------------
        I = 3
        ' Besides the load and resistance changes against 1997 DA-3, the nail factors change to
        ' 1.35, 1.6 and 1.45 (1997: 1.35, 1.7, 1.4). F_PL stays at 1.9, and F_Qskin follows F_Su
        ' at 1.4.
        S1(JJ).S(I).Name = "DA-3: (A1* or A2+) + M2 + R3"
        S1(JJ).S(I).Description = "Design approach 3 according to Eurocode 7, typically used for global stability analysis."
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 0
        S1(JJ).S(I).F_LP = 1.35
        S1(JJ).S(I).F_LV = 1.5
        S1(JJ).S(I).F_ANCH_P = 1
        S1(JJ).S(I).F_ANCH_T = 1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 2
        S1(JJ).S(I).RcombHelical = 2
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.35
        S1(JJ).S(I).F_CnailM = 1.6
        S1(JJ).S(I).F_SuNailM = 1.45
        S1(JJ).S(I).F_PL = 1.9
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        ' EQU in this edition keeps the M2 strength set and the 1997 EQU nail factors (1.1, 1.4,
        ' 1.2), but sets variable load, F_HYDgDST and F_PL all to 1.
        I = 4
        S1(JJ).S(I).Name = "EQU: M2 + R1"
        S1(JJ).S(I).Description = "Design approach for seismic conditions or other extreme cases from Eurocode 8."
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        ' Unlike EQU in EC7 1997, variable load is not factored here (1, not 1.3), and F_HYDgDST
        ' drops to 1.
        S1(JJ).S(I).F_LV = 1
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 0
        S1(JJ).S(I).RcombHelical = 0
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.1
        S1(JJ).S(I).F_CnailM = 1.4
        S1(JJ).S(I).F_SuNailM = 1.2
        ' F_PL is 1 here against 1.1 in the 1997 EQU. It is the only nail-group difference between
        ' the two EQU cases.
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '/////-------------------------------- DM08 ITA -------------------------------------------
        JJ = 3
        S1(JJ).Name = "DM08_ITA"
        S1(JJ).HasGeneralCodeMode = True
        ' This is the only code filled in this routine with a nonzero GeneralCodeMode.
        S1(JJ).GeneralCodeMode = 3
        ' Seven cases, indices 0 to 6. Index 6 is the service case.
        Call S1(JJ).ResetCases(6)
        I = 0
        ' Comb. 1 has the same shape as EC7 DA-1 Comb. 1 but with DM08 values, as noted on the
        ' load, anchor and gravity lines below. Its pile resistance table is filled with the EC7
        ' defaults like the EC7 codes.
        S1(JJ).S(I).Name = "Comb. 1: A1+M1+R1"
        S1(JJ).S(I).Description = "Italian adaptation for EC7 combination 1 (STR)"
        S1(JJ).S(I).F_C = 1
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1
        S1(JJ).S(I).F_EQ = 0
        ' Where EC7 uses 1.35, DM08 uses 1.3 in this combination: permanent load, F_WaterDR,
        ' F_HYDgDST and F_DriveEarth are all 1.3. Variable load stays at 1.5.
        S1(JJ).S(I).F_LP = 1.3
        S1(JJ).S(I).F_LV = 1.5
        ' F_ANCH_P is 1.2 and F_ANCH_T 1.1 in every DM08 case except the SLE service case, where
        ' both are 1.
        S1(JJ).S(I).F_ANCH_P = 1.2
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        ' Both gravity factors are 1 in every DM08 case, unlike the 1.1 and 0.9 used throughout
        ' EC7.
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 1
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1.3
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.3
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1.3
        S1(JJ).S(I).UseGlobalMultiplierInParatie = True
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = True
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        ' The pile resistance table is sized before the EC7 defaults fill it. Code 3 repeats this
        ' pair in cases 6 and 5.
        Call S1(JJ).RedimPileResistanceCases(2, 2)
        Call PPRES.SetDefaultEC7(S1(JJ).PileR)
        S1(JJ).S(I).RcombPiles = 0
        S1(JJ).S(I).RcombHelical = 0
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1
        S1(JJ).S(I).F_SuNailM = 1
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.3
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)


        ' Comb. 2 pairs M2 strength with relaxed loads (permanent 1, variable 1.3), like EC7 DA-1
        ' Comb. 2. It uses the pile and helical index 3, the same as the EC7 DA-1 Comb. 2 cases.
        I = 1
        S1(JJ).S(I).Name = "Comb. 2: A2+M2+R1"
        S1(JJ).S(I).Description = "Italian adaptation for Eurocode 7 for GEO state."
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 0
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1.3
        S1(JJ).S(I).F_ANCH_P = 1.2
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 1
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.3
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        ' In this M2 case the nail c and friction factors are both 1.25, while EC7 uses 1.35 and
        ' 1.7.
        S1(JJ).S(I).F_FrNailM = 1.25
        S1(JJ).S(I).F_CnailM = 1.25
        S1(JJ).S(I).F_SuNailM = 1.4
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        ' Unlike the other DM08 cases, this one does not set UseCustomFS_DriveActive or
        ' UseCustomFS_DriveAtRest. Those fields keep their prior values.
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.3
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)


        ' EQK - GEO repeats Comb. 2 except for F_EQ 1, variable load 1 instead of 1.3, pile and
        ' helical index 0 instead of 3, and explicit drive-factor flags. Its strength and nail
        ' factors stay at the M2 values.
        I = 2
        S1(JJ).S(I).Name = "EQK - GEO"
        S1(JJ).S(I).Description = "Italian adaptation for seismic conditions (EC8)"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1
        S1(JJ).S(I).F_ANCH_P = 1.2
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 1
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.3
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 0
        S1(JJ).S(I).RcombHelical = 0
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.25
        S1(JJ).S(I).F_CnailM = 1.25
        S1(JJ).S(I).F_SuNailM = 1.4
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.3
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)


        I = 3
        ' This case is used only in slope analysis, and it is the only DM08 case with a minimum of
        ' 1.1 for every stage.
        S1(JJ).S(I).Name = "ITA: SLOPE"
        ' ITA: SLOPE writes the same strength, load, anchor and hydraulic factors as EQK - GEO. It
        ' differs in having no Description, being slope-only, using the nail factors 1.1, 1.4 and
        ' 1.2, and setting every stage minimum to 1.1.
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1
        S1(JJ).S(I).F_ANCH_P = 1.2
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 1
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.3
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 0
        S1(JJ).S(I).RcombHelical = 0
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        ' UseOnlyInSlope True: this case applies only to slope analysis.
        S1(JJ).S(I).UseOnlyInSlope = True
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.1
        S1(JJ).S(I).F_CnailM = 1.4
        S1(JJ).S(I).F_SuNailM = 1.2
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1.1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = 1.1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = 1.1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = 1.1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = 1.1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.3
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)


        I = 4
        S1(JJ).S(I).Name = "EQK - STR"
        S1(JJ).S(I).Description = "Italian adaptation for seismic conditions (EC8)"
        ' Seismic STR keeps strength unfactored (1) and only applies F_EQ 1. The GEO seismic case
        ' above factors strength with M2.
        S1(JJ).S(I).F_C = 1
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1
        S1(JJ).S(I).F_ANCH_P = 1.2
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 1
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        ' The hydraulic pair drops to 1 and 1 here. EQK - GEO and ITA: SLOPE keep 1.3 and 0.9.
        S1(JJ).S(I).F_HYDgDST = 1
        S1(JJ).S(I).F_HYDgSTAB = 1
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 0
        S1(JJ).S(I).RcombHelical = 0
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1
        S1(JJ).S(I).F_SuNailM = 1
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.3
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        ' Index 6 is filled before index 5. Each index is written separately, so the order has no
        ' effect on the result. Index 6 is the service case (IsService True) and index 5 is Comb
        ' 3.
        I = 6
        ' SLE sets every strength, load, anchor, gravity, water, hydraulic, nail and resistance
        ' factor to 1, and F_EQ to 0. The only non-unit factor value in the case is F_LPfavor,
        ' which also stays 1.
        S1(JJ).S(I).Name = "SLE: (RARA)"
        S1(JJ).S(I).Description = "Italian adaptation for EC7 combination SLE"
        S1(JJ).S(I).F_C = 1
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1
        S1(JJ).S(I).F_EQ = 0
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1
        S1(JJ).S(I).F_ANCH_P = 1
        S1(JJ).S(I).F_ANCH_T = 1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 1
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1
        S1(JJ).S(I).F_HYDgSTAB = 1
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        ' Favourable live load factor is 1 only in this service case. All the ultimate DM08 cases
        ' use 0.
        S1(JJ).S(I).F_LVfavor = 1
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = True
        ' This is the only DM08 case marked as service, and the only one with all factors at 1.
        S1(JJ).S(I).IsService = True
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        ' PileR belongs to the code, not to a case. This call and the one in case 5 repeat the
        ' same redim and EC7 defaults already applied in case 0.
        Call S1(JJ).RedimPileResistanceCases(2, 2)
        Call PPRES.SetDefaultEC7(S1(JJ).PileR)
        S1(JJ).S(I).RcombPiles = 0
        S1(JJ).S(I).RcombHelical = 0
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1
        S1(JJ).S(I).F_SuNailM = 1
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        ' Facing factors are 1 for the service case, against 1.3 and 1.5 in the ultimate cases.
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        ' Comb 3 writes exactly the same factor values as Comb. 1, including F_RES 1. Only Name
        ' and Description differ, so a change meant for both combinations has to be made in both
        ' places.
        I = 5
        S1(JJ).S(I).Name = "Comb 3: A1+M1+R3"
        S1(JJ).S(I).Description = "Italian adaptation for EC7 combination 3"
        S1(JJ).S(I).F_C = 1
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1
        S1(JJ).S(I).F_EQ = 0
        S1(JJ).S(I).F_LP = 1.3
        S1(JJ).S(I).F_LV = 1.5
        S1(JJ).S(I).F_ANCH_P = 1.2
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 1
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1.3
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.3
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1.3
        S1(JJ).S(I).UseGlobalMultiplierInParatie = True
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = True
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        Call S1(JJ).RedimPileResistanceCases(2, 2)
        Call PPRES.SetDefaultEC7(S1(JJ).PileR)
        S1(JJ).S(I).RcombPiles = 0
        S1(JJ).S(I).RcombHelical = 0
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1
        S1(JJ).S(I).F_SuNailM = 1
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.3
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)


        '//////////////////  EC7 GREEECE //////////////////////////////////////
        '//////////////////  EC7 GREEECE //////////////////////////////////////
        '//////////////////  EC7 GREEECE //////////////////////////////////////
        '//////////////////  EC7 GREEECE //////////////////////////////////////
        JJ = 4
        ' The Greek code has three cases. Cases 0 and 1 defer slope analysis to case 2.
        S1(JJ).Name = "EC7-Greece"
        ' The Greek code keeps GeneralCodeMode 0 like the EC7 codes. Only DM08 uses 3.
        S1(JJ).HasGeneralCodeMode = True
        S1(JJ).GeneralCodeMode = 0
        ' Three cases, 0 to 2. Index 2 is the slope-only case that the other two link to.
        Call S1(JJ).ResetCases(2)

        I = 0
        ' Greek case 0 is DA-2 with resistance factor 1.4. Slope work is delegated to case 2.
        S1(JJ).S(I).Name = "DA-2*: A1 + M1 + R2"
        S1(JJ).S(I).Description = "Greek adaptation for excavations and EC7 (slope stability analysis must be performed with DA-3"
        ' Case 0 writes the same factors as EC7 DA-2, including F_RES 1.4, bearing 1.4, slope and
        ' sliding 1.1, and pile and helical index 1. What sets it apart is the slope link to case
        ' 2 and DivideRatEnd True.
        S1(JJ).S(I).F_C = 1
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1
        S1(JJ).S(I).F_EQ = 0
        S1(JJ).S(I).F_LP = 1.35
        S1(JJ).S(I).F_LV = 1.5
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1.4
        S1(JJ).S(I).F_WaterDR = 1.35
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1.35
        S1(JJ).S(I).UseGlobalMultiplierInParatie = True
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = True
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 1
        S1(JJ).S(I).RcombHelical = 1
        S1(JJ).S(I).F_Slope = 1.1
        S1(JJ).S(I).F_Bearing = 1.4

        S1(JJ).S(I).F_BearingMSE = S1(JJ).S(I).F_Bearing
        S1(JJ).S(I).F_Sliding = 1.1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1
        S1(JJ).S(I).F_SuNailM = 1
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        ' With linking on, SlopeLinkCase must name a case index that exists in this code.
        ' ResetCases(2) provides indices 0 to 2, so 2 is the highest valid value.
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = True
        ' SlopeLinkCase 2 is the index of the DA-3 case filled below. That case is marked
        ' UseOnlyInSlope, and the description above names DA-3 for slope stability.
        S1(JJ).S(I).SlopeLinkCase = 2
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        ' DivideRatEnd is True here, while the other two Greek cases use False.
        S1(JJ).S(I).DivideRatEnd = True
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 1
        S1(JJ).S(1).Name = "EQU: M1 + R1 (GR)"
        S1(JJ).S(1).F_C = 1
        S1(JJ).S(1).F_Fr = 1
        S1(JJ).S(1).F_Su = 1
        ' EQU (GR) pairs M1 strength (all 1) with F_EQ 1 and all load, water and
        ' hydraulic-destabilising factors at 1. Only the gravity pair (1.1, 0.9) and the anchors
        ' (1.1) are factored.
        S1(JJ).S(1).F_EQ = 1
        S1(JJ).S(1).F_LP = 1
        S1(JJ).S(1).F_LV = 1
        S1(JJ).S(1).F_ANCH_P = 1.1
        S1(JJ).S(1).F_ANCH_T = 1.1
        S1(JJ).S(1).F_Wall = 1
        S1(JJ).S(1).F_gDSTAB = 1.1
        S1(JJ).S(1).F_gSTAB = 0.9
        S1(JJ).S(1).F_RES = 1
        S1(JJ).S(1).F_WaterDR = 1
        S1(JJ).S(1).F_WaterRES = 1
        S1(JJ).S(1).F_HYDgDST = 1
        S1(JJ).S(1).F_HYDgSTAB = 0.9
        S1(JJ).S(1).F_DriveEarth = 1
        S1(JJ).S(1).UseGlobalMultiplierInParatie = False
        S1(JJ).S(1).F_LPfavor = 1
        S1(JJ).S(1).F_LVfavor = 0
        S1(JJ).S(1).UseWallFS = True
        S1(JJ).S(1).AllowFSgeoUSER = False
        S1(JJ).S(1).IsService = False
        S1(JJ).S(1).F_Qskin = S1(JJ).S(1).F_Su
        S1(JJ).S(1).F_QskinNails = S1(JJ).S(1).F_Qskin
        S1(JJ).S(1).RcombPiles = 0
        S1(JJ).S(1).RcombHelical = 0
        S1(JJ).S(1).F_Slope = 1
        S1(JJ).S(1).F_Bearing = 1
        ' This is a literal 1 rather than a copy of F_Bearing, so it does not follow changes to
        ' F_Bearing.
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(1).F_Sliding = 1
        S1(JJ).S(1).UseOnlyInSlope = False
        S1(JJ).S(1).UseInSlope = True

        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1
        S1(JJ).S(I).F_SuNailM = 1
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        ' The drive-earth custom flags are not set in this case or in case 2. They keep their
        ' prior values.
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = True
        ' Same link as case 0. Both non-slope Greek cases point to index 2, so that case has to
        ' stay at index 2.
        S1(JJ).S(I).SlopeLinkCase = 2
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        ' Excavation and temporary stages require 1.1; general, permanent, water and seismic
        ' stages require 1.
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = 1.1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = 1.1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = 1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = 1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = 1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        I = 2
        S1(JJ).S(I).Name = "DA-3: A1-A2+M2+R1"
        S1(JJ).S(I).Description = "EQU state adaptation only for slope stability analysis"
        ' The slope-only DA-3 case combines M2 strength with F_EQ 1 and A1 loads. It is the only
        ' case filled inline with F_DriveEarth above 1 (1.35) while UseGlobalMultiplierInParatie
        ' is False.
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1.35
        S1(JJ).S(I).F_LV = 1.5
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1.35
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1.35
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_Su
        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).RcombPiles = 0
        S1(JJ).S(I).RcombHelical = 0
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        ' This slope-only case takes M2 strength with A1 loads 1.35 and 1.5.
        S1(JJ).S(I).UseOnlyInSlope = True
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.25
        S1(JJ).S(I).F_CnailM = 1.25
        S1(JJ).S(I).F_SuNailM = 1.4
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1

        S1(JJ).S(I).F_QskinNails = S1(JJ).S(I).F_Qskin
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        ' The slope-only target does not link further: its own link is off with index 0, so
        ' following a link from case 0 or 1 ends here.
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        ' Its stage minima match those of case 1: 1.1 for excavation and temporary stages, 1
        ' elsewhere.
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = 1.1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = 1.1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = 1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = 1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = 1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        ' This must run after codes 1 to 4 are completely filled, and before XP P 94 below. XP P
        ' 94 sets its own test factor, which this loop does not touch because it stops at index 4.
        ' Code 0 is left out too; it sets F_QskinNailsTests = 1 directly.
        For ICODE = 1 To 4
            ' The inner bound comes from each code's own case count, so every case is covered
            ' whatever size ResetCases gave. For DM08 that includes index 5, which is filled after
            ' index 6.
            For ICASE = 0 To S1(ICODE).S.Count - 1
                ' For codes 1 to 4, the nail test factor is made equal to the nail skin factor of
                ' the same case. For example, EC7 2007 DA-1 Comb. 2 has F_QskinNails = F_Qskin =
                ' F_Su = 1.4, so its test factor becomes 1.4. If a case's F_QskinNails changes
                ' after this loop, its test factor no longer follows.
                S1(ICODE).S(ICASE).F_QskinNailsTests = S1(ICODE).S(ICASE).F_QskinNails
            Next ICASE
        Next ICODE

        '/////---------------------XP P 94-----------------------
        JJ = 5
        ' Eight cases, indices 0 to 7: four from the 240 set and four from the 220 set.
        Call S1(JJ).ResetCases(7)
        ' XP P 94 calls ResetCases before setting Name and mode, like code 1 and unlike EC7 2007.
        ' Its nail test factors are written per case, because the copy loop above has already run.
        S1(JJ).Name = "XP P 94"
        S1(JJ).HasGeneralCodeMode = True
        S1(JJ).GeneralCodeMode = 0

        I = 0
        S1(JJ).S(I).Name = "240 fundamental 1-2a (stand)"
        S1(JJ).S(I).Description = "Basic combination for structures with typical importance"
        ' Every XP P 94 case, fundamental and accidental, uses the M2 strength set (1.25, 1.25,
        ' 1.4) with F_EQ 1.
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        ' Variable load in XP P 94 is 1.33 in all four fundamental cases, 1 in the two 240
        ' accidental cases and 0 in the two 220 accidental cases.
        S1(JJ).S(I).F_LV = 1.33
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        ' XP P 94 and DIN 1054 factor favourable permanent load by 0.9. The EC7-based cases use 1.
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        ' All eight XP P 94 cases use pile and helical index 3.
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        ' XP P 94, DIN and Greek cases 1 and 2 write F_BearingMSE as a literal 1 instead of
        ' copying F_Bearing. It will not follow a later change to F_Bearing in these cases.
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.35
        ' The sensitive variants raise the nail factors, for example c from 1.7 to 1.85 and F_PL
        ' from 1.9 to 2.
        S1(JJ).S(I).F_CnailM = 1.7
        S1(JJ).S(I).F_SuNailM = 1.45
        ' The nail skin factor is a literal here, not derived from F_Qskin. The loop above stops
        ' at code 4, so it is not overwritten.
        S1(JJ).S(I).F_QskinNails = 1.8
        ' Test factors across the eight XP P 94 cases: 1.4 and 1.5 for the fundamental standard
        ' and sensitive cases, and 1.3 and 1.4 for the accidental ones. F_Qskin takes these
        ' values. F_QskinNails is 1.8 in the fundamental cases and 1.6 in the accidental ones.
        S1(JJ).S(I).F_QskinNailsTests = 1.4
        ' In XP P 94 the dependency runs the other way: F_Qskin is taken from the test factor.
        ' F_QskinNailsTests must be assigned first. Here F_Qskin = 1.4 while F_QskinNails stays at
        ' 1.8.
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        ' F_PL follows the same split in all XP P 94 cases: 1.9 fundamental standard, 2
        ' fundamental sensitive, 1 accidental standard and 1.1 accidental sensitive.
        S1(JJ).S(I).F_PL = 1.9
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 1
        S1(JJ).S(I).Name = "240 fundamental 2b (sens)"
        S1(JJ).S(I).Description = "Basic combination for structures with greater importance"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1.33
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        ' The sensitive fundamental 240 case raises the nail factors to 1.45, 1.85 and 1.6, from
        ' 1.35, 1.7 and 1.45 in the standard case. F_QskinNails stays at 1.8.
        S1(JJ).S(I).F_FrNailM = 1.45
        S1(JJ).S(I).F_CnailM = 1.85
        S1(JJ).S(I).F_SuNailM = 1.6
        S1(JJ).S(I).F_QskinNails = 1.8
        S1(JJ).S(I).F_QskinNailsTests = 1.5
        ' The sensitive-structure variant gives F_Qskin = 1.5, against 1.4 for the standard case.
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 2
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 2
        S1(JJ).S(I).Name = "240 accidental 1-2a (stand)"
        S1(JJ).S(I).Description = "Accidental (EQK, etc) combination for structures with typical importance"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.1
        S1(JJ).S(I).F_CnailM = 1.4
        S1(JJ).S(I).F_SuNailM = 1.2
        ' Accidental 240 standard uses nail factors 1.1, 1.4 and 1.2 with a test factor of 1.3, so
        ' F_Qskin is 1.3 while F_QskinNails is 1.6.
        S1(JJ).S(I).F_QskinNails = 1.6
        S1(JJ).S(I).F_QskinNailsTests = 1.3
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 3
        S1(JJ).S(I).Name = "240 accidental 2b (sens)"
        S1(JJ).S(I).Description = "Accidental combination for sensitive structures"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        ' LinkCaseToSpecificSlopeCase and SlopeLinkCase are set again further down with the same
        ' values.
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.2
        S1(JJ).S(I).F_CnailM = 1.5
        S1(JJ).S(I).F_SuNailM = 1.3
        S1(JJ).S(I).F_QskinNails = 1.6
        S1(JJ).S(I).F_QskinNailsTests = 1.4
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1.1
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 4
        ' The 220 cases set no Description. This one differs from 240 fundamental standard only in
        ' F_Slope 1.1 and lower nail factors (1.2, 1.5, 1.3 against 1.35, 1.7, 1.45);
        ' F_QskinNails, the test factor and F_PL are the same.
        S1(JJ).S(I).Name = "220 Fundamental (stand)"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1.33
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        ' The 220 fundamental cases use F_Slope 1.1. The 240 cases and the 220 accidental cases
        ' use 1.
        S1(JJ).S(I).F_Slope = 1.1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.2
        S1(JJ).S(I).F_CnailM = 1.5
        S1(JJ).S(I).F_SuNailM = 1.3
        S1(JJ).S(I).F_QskinNails = 1.8
        S1(JJ).S(I).F_QskinNailsTests = 1.4
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1.9
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 5
        ' The sensitive 220 fundamental case uses nail factors 1.3, 1.65 and 1.4 (240: 1.45, 1.85,
        ' 1.6), a test factor of 1.5 and F_PL 2. It keeps F_Slope 1.1 like the standard 220
        ' fundamental case.
        S1(JJ).S(I).Name = "220 Fundamental (sens)"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1.33
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        S1(JJ).S(I).F_Slope = 1.1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.3
        S1(JJ).S(I).F_CnailM = 1.65
        S1(JJ).S(I).F_SuNailM = 1.4
        S1(JJ).S(I).F_QskinNails = 1.8
        S1(JJ).S(I).F_QskinNailsTests = 1.5
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 2
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 6
        ' Apart from name and description, this case differs from 240 accidental standard only in
        ' F_LV 0. Nail factors, skin and test factors and F_PL match.
        S1(JJ).S(I).Name = "220 Accidental (stand)"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        ' The 220 accidental cases drop variable load entirely (F_LV 0). The 240 accidental cases
        ' use 1.
        S1(JJ).S(I).F_LV = 0
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.1
        S1(JJ).S(I).F_CnailM = 1.4
        S1(JJ).S(I).F_SuNailM = 1.2
        S1(JJ).S(I).F_QskinNails = 1.6
        S1(JJ).S(I).F_QskinNailsTests = 1.3
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 7
        ' Likewise, this mirrors 240 accidental sensitive except for F_LV 0: nail factors 1.2, 1.5
        ' and 1.3, F_QskinNails 1.6, a test factor of 1.4 and F_PL 1.1.
        S1(JJ).S(I).Name = "220 Accidental (sens)"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.4
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 0
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1.1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1.35
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        ' UseFS_STR_Nails and FS_STR_NAILS are set again further down with the same values.
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.2
        S1(JJ).S(I).F_CnailM = 1.5
        S1(JJ).S(I).F_SuNailM = 1.3
        S1(JJ).S(I).F_QskinNails = 1.6
        S1(JJ).S(I).F_QskinNailsTests = 1.4
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1.1
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '/////-------------------------------- DIN 1054 -------------------------------------------
        JJ = 6
        ' Seven cases, 0 to 6. HasGeneralCodeMode and GeneralCodeMode are not set for this code,
        ' so they keep whatever values they already had.
        Call S1(JJ).ResetCases(6)
        S1(JJ).Name = "DIN 1054 (2005)"

        I = 0
        ' This service-named case still uses RcombPiles 3 and F_LVfavor 0, and has
        ' HasFSslopeRequirements False.
        S1(JJ).S(I).Name = "GZ2 (SLS)"
        S1(JJ).S(I).Description = "Service combination"
        ' Every factor in GZ2 is 1, including F_EQ and F_LPfavor. DIN GZ 1B_LC1 and LC2 keep F_EQ
        ' at 0, and DIN cases 1 to 6 use 0.9 for favourable permanent load.
        S1(JJ).S(I).F_C = 1
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1
        S1(JJ).S(I).F_ANCH_P = 1
        S1(JJ).S(I).F_ANCH_T = 1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 1
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1
        S1(JJ).S(I).F_HYDgSTAB = 1
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 1
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        ' This is set again with the same value before the MSE call.
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).RcombPiles = 3
        S1(JJ).S(I).RcombHelical = 3
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1
        S1(JJ).S(I).F_SuNailM = 1
        S1(JJ).S(I).F_QskinNails = 1
        S1(JJ).S(I).F_QskinNailsTests = 1
        ' DIN 1054 also derives F_Qskin from the test factor, so the test factor must be assigned
        ' first. In this service case both are 1.
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        ' HasFSslopeRequirements is False in DIN cases 0 to 3 and True only in the three GZ 1C
        ' slope cases that the 1B cases link to.
        S1(JJ).S(I).HasFSslopeRequirements = False
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 1
        S1(JJ).S(I).Name = "GZ 1B_LC1"
        S1(JJ).S(I).Description = "(STR-GE02). General combination CA 1 with Safety Class SC 1. Persistent design situation according to DIN 1055-100:2001 (1) 1st indent. EQU, UPL, and HYD safety factors obtained from GZ1A."
        S1(JJ).S(I).F_C = 1.25
        ' DIN 1B cases factor c and undrained strength but leave friction at 1 (1.25, 1, 1.25).
        ' The 1C slope cases factor all three.
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1.25
        S1(JJ).S(I).F_EQ = 0
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1.5
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 0.9
        ' The DIN 1B resistance factor steps down with the load case: 1.4 in LC1, 1.3 in LC2 and
        ' 1.2 in LC3.
        S1(JJ).S(I).F_RES = 1.4
        S1(JJ).S(I).F_WaterDR = 1.35
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1.35
        S1(JJ).S(I).UseGlobalMultiplierInParatie = True
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).RcombPiles = 1
        S1(JJ).S(I).RcombHelical = 1
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1.25
        S1(JJ).S(I).F_SuNailM = 1.25
        S1(JJ).S(I).F_QskinNails = 1.4
        S1(JJ).S(I).F_QskinNailsTests = 1.1
        ' This gives F_Qskin = 1.1, below the nail factor of 1.4.
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        ' A custom at-rest drive factor is applied only in LC1 (1.2) and LC2 (1.1). LC3 keeps 1.
        S1(JJ).S(I).UseCustomFS_DriveAtRest = True
        S1(JJ).S(I).FS_DriveAtRest = 1.2
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = True
        ' The slope link is computed from the case index. LC1 (I = 1) links to case 4 "GZ
        ' 1C(GE0-3)", LC2 (I = 2) to case 5 "GZ 1C LC2", and LC3 (I = 3) to case 6 "GZ 1C LC3".
        ' Reordering either group of cases breaks this offset of 3.
        S1(JJ).S(I).SlopeLinkCase = I + 3
        S1(JJ).S(I).HasFSslopeRequirements = False
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        ' DivideRatEnd is True in LC1 to LC3 and in the first GZ 1C case, and False in the other
        ' two GZ 1C cases.
        S1(JJ).S(I).DivideRatEnd = True
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 2
        S1(JJ).S(I).Name = "GZ 1B_LC2"
        S1(JJ).S(I).Description = "(STR-GE02). Rare combination CA 2 with Safety Class SC 1 or General Combination CA1 with condition Safety Class SC2. Transient design situation according to DIN 1055-100:2001 (1), second indent. EQU, UPL, and HYD safety factors obtained from GZ1A."
        ' LC2 lowers c and undrained strength to 1.15 and variable load to 1.3, with friction
        ' still at 1. The nail c and undrained factors follow at 1.15.
        S1(JJ).S(I).F_C = 1.15
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1.15
        S1(JJ).S(I).F_EQ = 0
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1.3
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        ' LC2 uses 0.95 for stabilising gravity and hydraulic factors, against 0.9 in LC1 and LC3.
        S1(JJ).S(I).F_gSTAB = 0.95
        S1(JJ).S(I).F_RES = 1.3
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1
        S1(JJ).S(I).F_HYDgSTAB = 0.95
        ' Here F_DriveEarth is 1.2 while F_WaterDR is 1. This is one of the two DIN cases where
        ' the water and earth-drive factors are not equal.
        S1(JJ).S(I).F_DriveEarth = 1.2
        S1(JJ).S(I).UseGlobalMultiplierInParatie = True
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).RcombPiles = 1
        S1(JJ).S(I).RcombHelical = 1
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1.15
        S1(JJ).S(I).F_SuNailM = 1.15
        S1(JJ).S(I).F_QskinNails = 1.3
        S1(JJ).S(I).F_QskinNailsTests = 1.1
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = True
        S1(JJ).S(I).FS_DriveAtRest = 1.1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = True
        ' Same rule as the LC1 case: 2 + 3 = 5, which is the GZ 1C LC2 slope case.
        S1(JJ).S(I).SlopeLinkCase = I + 3
        S1(JJ).S(I).HasFSslopeRequirements = False
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = True
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 3
        S1(JJ).S(I).Name = "GZ 1B_LC3"
        S1(JJ).S(I).Description = "(STR-GE02). Accidental combination CA 3 with Safety Class SC 2 or Rare Combination CA 2 with condition of Safety Class SC 3. Accidental design situation or seismic loading according to DIN 1055-100:2001 (1) third and fourth indent. EQU, UPL, and HYD safety factors obtained from GZ1A."
        S1(JJ).S(I).F_C = 1.1
        S1(JJ).S(I).F_Fr = 1
        S1(JJ).S(I).F_Su = 1.1
        S1(JJ).S(I).F_EQ = 0
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1.2
        ' LC3 factors F_WaterDR by 1.2 but leaves F_DriveEarth at 1, the reverse of the LC2 split.
        S1(JJ).S(I).F_WaterDR = 1.2
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = True
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).RcombPiles = 1
        S1(JJ).S(I).RcombHelical = 1
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = False
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1
        S1(JJ).S(I).F_CnailM = 1.1
        S1(JJ).S(I).F_SuNailM = 1.1
        S1(JJ).S(I).F_QskinNails = 1.2
        S1(JJ).S(I).F_QskinNailsTests = 1.1
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = False
        S1(JJ).S(I).FS_STR_NAILS = 1
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = True
        ' 3 + 3 = 6, which is the seismic GZ 1C LC3 slope case. These three GZ 1C cases are the
        ' only DIN cases marked UseOnlyInSlope.
        S1(JJ).S(I).SlopeLinkCase = I + 3
        S1(JJ).S(I).HasFSslopeRequirements = False
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = True
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)
        ' Case 3 ends with F_EQ = 1. This overrides the F_EQ = 0 set earlier in the same case. It
        ' is also the only case here with a field written after the MSE defaults call. Move it
        ' above that call and the result depends on whether Set_MSE_DefaultParameters writes F_EQ.
        S1(JJ).S(I).F_EQ = 1

        '-------------------------------------------------------
        I = 4
        ' The first GZ 1C case factors all three strengths by 1.25 and keeps F_RES 1.4. The other
        ' two GZ 1C cases use F_RES 1.
        S1(JJ).S(I).Name = "GZ 1C(GE0-3)"
        S1(JJ).S(I).Description = "Limit state of loss of overall stability in association with GZ1B load combination 1"
        S1(JJ).S(I).F_C = 1.25
        S1(JJ).S(I).F_Fr = 1.25
        S1(JJ).S(I).F_Su = 1.25
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1.3
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1.4
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).RcombPiles = 1
        S1(JJ).S(I).RcombHelical = 1
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        ' Each GZ 1C case is reached through the links set in the 1B cases and is limited to slope
        ' analysis.
        S1(JJ).S(I).UseOnlyInSlope = True
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.25
        S1(JJ).S(I).F_CnailM = 1.25
        S1(JJ).S(I).F_SuNailM = 1.25
        S1(JJ).S(I).F_QskinNails = 1.4
        S1(JJ).S(I).F_QskinNailsTests = 1.1
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1
        ' Only the three GZ 1C slope cases turn on the structural nail factor, each at 1.15.
        S1(JJ).S(I).UseFS_STR_Nails = True
        S1(JJ).S(I).FS_STR_NAILS = 1.15
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = True
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 5
        ' The LC2 slope case uses 1.15 on all three strengths, variable load 1.2 and 0.95 for both
        ' stabilising factors, matching the 0.95 values of GZ 1B_LC2.
        S1(JJ).S(I).Name = "GZ 1C LC2(GEO-3)"
        S1(JJ).S(I).Description = "(GE0-3). Limit state of loss of overall stability in association with GZ1B load combination 2"
        S1(JJ).S(I).F_C = 1.15
        S1(JJ).S(I).F_Fr = 1.15
        S1(JJ).S(I).F_Su = 1.15
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1.2
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 0.95
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1
        S1(JJ).S(I).F_HYDgSTAB = 0.95
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).RcombPiles = 1
        S1(JJ).S(I).RcombHelical = 1
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = True
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.15
        S1(JJ).S(I).F_CnailM = 1.15
        S1(JJ).S(I).F_SuNailM = 1.15
        S1(JJ).S(I).F_QskinNails = 1.3
        S1(JJ).S(I).F_QskinNailsTests = 1.1
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = True
        S1(JJ).S(I).FS_STR_NAILS = 1.15
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '-------------------------------------------------------
        I = 6
        S1(JJ).S(I).Name = "GZ 1C LC3 (GEO-3)"
        ' The lowest strength set of the DIN cases, 1.1 on c, friction and undrained strength,
        ' pairs with the seismic LC3.
        S1(JJ).S(I).Description = "(GE0-3). Limit state of loss of overall stability for seismic condtions in association with GZ1B load combination 3"
        S1(JJ).S(I).F_C = 1.1
        S1(JJ).S(I).F_Fr = 1.1
        S1(JJ).S(I).F_Su = 1.1
        S1(JJ).S(I).F_EQ = 1
        S1(JJ).S(I).F_LP = 1
        S1(JJ).S(I).F_LV = 1
        S1(JJ).S(I).F_ANCH_P = 1.1
        S1(JJ).S(I).F_ANCH_T = 1.1
        S1(JJ).S(I).F_Wall = 1
        S1(JJ).S(I).F_gDSTAB = 1
        S1(JJ).S(I).F_gSTAB = 0.9
        S1(JJ).S(I).F_RES = 1
        S1(JJ).S(I).F_WaterDR = 1
        S1(JJ).S(I).F_WaterRES = 1
        S1(JJ).S(I).F_HYDgDST = 1
        S1(JJ).S(I).F_HYDgSTAB = 0.9
        S1(JJ).S(I).F_DriveEarth = 1
        S1(JJ).S(I).UseGlobalMultiplierInParatie = False
        S1(JJ).S(I).F_LPfavor = 0.9
        S1(JJ).S(I).F_LVfavor = 0
        S1(JJ).S(I).UseWallFS = True
        S1(JJ).S(I).AllowFSgeoUSER = False
        S1(JJ).S(I).IsService = False
        S1(JJ).S(I).RcombPiles = 1
        S1(JJ).S(I).RcombHelical = 1
        S1(JJ).S(I).F_Slope = 1
        S1(JJ).S(I).F_Bearing = 1
        S1(JJ).S(I).F_BearingMSE = 1
        S1(JJ).S(I).F_Sliding = 1
        S1(JJ).S(I).UseOnlyInSlope = True
        S1(JJ).S(I).UseInSlope = True
        S1(JJ).S(I).F_FrNailM = 1.1
        S1(JJ).S(I).F_CnailM = 1.1
        S1(JJ).S(I).F_SuNailM = 1.1
        ' Across the three GZ 1C cases, F_QskinNails is 1.4, 1.3 and 1.2 while the test factor
        ' stays 1.1. F_Qskin is therefore 1.1 in all three.
        S1(JJ).S(I).F_QskinNails = 1.2
        S1(JJ).S(I).F_QskinNailsTests = 1.1
        S1(JJ).S(I).F_Qskin = S1(JJ).S(I).F_QskinNailsTests
        S1(JJ).S(I).F_PL = 1
        S1(JJ).S(I).F_EksB = 1
        S1(JJ).S(I).UseFS_STR_Nails = True
        S1(JJ).S(I).FS_STR_NAILS = 1.15
        S1(JJ).S(I).UseCustomFS_DriveActive = False
        S1(JJ).S(I).FS_DriveActive = 1
        S1(JJ).S(I).UseCustomFS_DriveAtRest = False
        S1(JJ).S(I).FS_DriveAtRest = 1
        S1(JJ).S(I).LinkCaseToSpecificSlopeCase = False
        S1(JJ).S(I).SlopeLinkCase = 0
        S1(JJ).S(I).HasFSslopeRequirements = True
        S1(JJ).S(I).FS_SlopeMinRequired_0General = 1
        S1(JJ).S(I).FS_SlopeMinRequired_1Excavate = -1
        S1(JJ).S(I).FS_SlopeMinRequired_2Temporary = -1
        S1(JJ).S(I).FS_SlopeMinRequired_3Permanent = -1
        S1(JJ).S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1(JJ).S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1(JJ).S(I).DivideRatEnd = False
        S1(JJ).S(I).FS_STR_SoilNailFacing = 1.35
        S1(JJ).S(I).UseFS_STR_SoinNailFacing = True
        S1(JJ).S(I).FS_STR_SoilNailFacingPermanent = 1.5
        Call Set_MSE_DefaultParameters(S1(JJ).S(I), False)

        '/////-------------------------------- OTHER CODES -------------------------------------------
        JJ = 7
        ' Slots 7 and up are filled by separate routines. Each receives the object created at the
        ' top.
        Call Set_AASHTO_LRFD8(S1(JJ), "", True)
        JJ = 8
        ' The literal 8 and JJ are equal here, so either form addresses the same slot.
        Call Set_BS_EC7_Standard(S1(8))
        JJ = 9
        ' Slot 9 is still addressed by a literal index. From the next slot on, each index comes
        ' from a named constant.
        Call Set_Default_PENDOT_AASHTO(S1(JJ))
        ' From here on, the constant's value, not its name, decides which slot a routine fills.
        ' Each constant must be within the ReDim bound. If two constants shared a value, the same
        ' object would be passed to two routines.
        JJ = AASHTO_2010_ServiceIII
        Call Set_Default_CALTRANS_2012(S1(JJ))
        JJ = AASHTO_2010_ServiceIV
        Call Set_Default_CALTRANS_2012_MODIFIED(S1(JJ))
        JJ = AASHTO_2010_FatigueI
        Call Set_Default_CHINA_Combs_Level1(S1(JJ))
        JJ = AASHTO_2010_FatigueII
        Call Set_Default_CHINA_Combs_Level2(S1(JJ))
        JJ = CANADIAN_CASE_1
        Call Set_Default_CHINA_Combs_Level3(S1(JJ))
        JJ = CANADIAN_CASE_2
        Call Set_Default_AASHTO_GSBWT2_LRFD(S1(JJ))
        JJ = CANADIAN_CASE_3
        Call Set_Default_AASHTO_GFRP_17_2(S1(JJ))
        JJ = CANADIAN_CASE_4
        Call Set_Default_BS6349_Combs(S1(JJ))
        JJ = CANADIAN_CASE_5
        ' The same routine fills several slots. The name argument, and for other routines the
        ' numeric arguments, are what set the slots apart.
        Call Set_AASHTO_LRFD8(S1(JJ), "AASHTO LRFD 9th (2020)", True)
        ' Set_AASHTO_LRFD6 takes only the object and a name, without the Boolean passed to
        ' Set_AASHTO_LRFD8.
        JJ = CANADIAN_CASE_1_CRANE
        Call Set_AASHTO_LRFD6(S1(JJ), "")
        JJ = CANADIAN_CASE_2_CRANE
        ' This slot gets the same arguments as slot 7: the same string and True. Set_AASHTO_LRFD8
        ' fills four slots in all, two of them with an explicit name.
        Call Set_AASHTO_LRFD8(S1(JJ), "", True)
        JJ = CANADIAN_CASE_3_CRANE
        Call Set_Canadian_2018_WithoutCranes(S1(JJ), "")
        JJ = CANADIAN_CASE_4_CRANE
        Call Set_Canadian_2018_WitCranes(S1(JJ), "")
        JJ = CANADIAN_CASE_5_CRANE
        ' This routine fills three slots, differing only in the integer argument 0, 1 or 2.
        Call Set_Canadian_CSA_S6_19(S1(JJ), 0, "")
        JJ = CANADIAN_CASE_6_CRANE
        Call Set_Canadian_CSA_S6_19(S1(JJ), 1, "")
        JJ = AREMA_GROUP_I
        Call Set_Canadian_CSA_S6_19(S1(JJ), 2, "")
        JJ = AREMA_GROUP_IA
        ' Four BS EC7 routines fill slots in this table: Standard (slot 8), Accidental,
        ' UpdatedGroundAnchors and AndAccidental. Each takes only the slot object.
        Call Set_BS_EC7_Accidental(S1(JJ))
        JJ = AREMA_GROUP_II
        Call Set_BS_EC7_Standard_UpdatedGroundAnchors(S1(JJ))
        JJ = AREMA_GROUP_III
        Call Set_BS_EC7_Standard_AndAccidental(S1(JJ))
        JJ = AREMA_GROUP_IV
        Call Set_AASHTO_LRFD8(S1(JJ), "AASHTO LRFD 9 (Extended)", True)
        JJ = AREMA_GROUP_V
        Call Set_PAS8810_2016_Standard(S1(JJ))
        JJ = AREMA_GROUP_VI
        ' The AREMA 2020 combinations fill two slots: this one, and the ASD variant assigned a few
        ' slots later.
        Call Set_AREMA_2020_Combs(S1(JJ), "")
        JJ = AREMA_GROUP_VII
        ' The two ASCE 7-22 factored slots differ by name and by the last argument, -1 or 1.
        Call Set_ASCE7_22_FACTOREDCOMBS(S1(JJ), "", False, -1)
        JJ = AREMA_GROUP_VIII
        Call Set_ASCE7_22_FACTOREDCOMBS(S1(JJ), "ASCE 7-22 (Groundwater)", False, 1)
        JJ = AREMA_GROUP_IX
        ' The SLS routine receives True where both factored ASCE 7-22 calls pass False, and -1 as
        ' its last argument.
        Call Set_ASCE7_22_SLSCOMBS(S1(JJ), "", True, -1)
        JJ = ASCE7_22_2A
        Call Set_AREMA_2020_Combs_ASD(S1(JJ), "")
        JJ = ASCE7_22_3A
        ' This slot gets the AASHTO LRFD 9 variant with separate wind, called with True like the
        ' Set_AASHTO_LRFD8 calls.
        Call Set_AASHTO_LRFD9_WITH_WIND_SEPARATE(S1(JJ), "", True)
        JJ = ASCE7_22_4A
        ' The two HK2020 routines fill consecutive slots and take only the slot object.
        Call Set_Default_HK2020_GFM_Combs(S1(JJ))
        JJ = ASCE7_22_5A
        Call Set_Default_HK2020_PFM_Combs(S1(JJ))
        JJ = ASCE7_22_4A_FLOOD
        ' The two AS slots differ only by the integer argument, 1 here and 0 in the next slot.
        Call Set_AS_Standard(S1(JJ), 1)
        JJ = ASCE7_22_5A_FLOOD
        Call Set_AS_Standard(S1(JJ), 0)
        JJ = ASCE7_22_6_EQ
        ' The three EC7-23 slots share one routine. The two numbers and the name passed are the
        ' only per-slot differences.
        Call Set_EC7_2023_StandardCodes(S1(JJ), 1.1, 1.1, "EC7-23: CC3")
        JJ = ASCE7_22_7_EQ
        ' Across the three EC7-23 slots, the first number goes 1.1, 1 and 0.9 for CC3, CC2 and
        ' CC1, and the second goes 1.1, 1.1 and 0.9.
        Call Set_EC7_2023_StandardCodes(S1(JJ), 1, 1.1, "EC7-23: CC2")
        JJ = ASCE7_22_Extraordinary
        Call Set_EC7_2023_StandardCodes(S1(JJ), 0.9, 0.9, "EC7-23: CC1")
        JJ = ASCE7_22_1A_SLS
        ' The two CALTRANS 2019 routines, separate wind and abutments, are both called with True.
        Call Set_CALTRANS_2019_SEPARATE_WIND(S1(JJ), "", True)
        JJ = ASCE7_22_1B_SLS
        Call Set_CALTRANS_2019_ABUTMENTS(S1(JJ), "", True)
        JJ = ASCE7_22_2A_SLS
        ' The three USACE EM 1110-2 routines (retaining wall, inland floodwall and coastal
        ' floodwall) are each called with False.
        Call Set_USACE_EM_1110_2_2014_RETAINING_WALL_NormalStructure(S1(JJ), "", False)
        JJ = ASCE7_22_2B_SLS
        Call Set_USACE_EM_1110_2_2014_InlandFloodWall(S1(JJ), "", False)
        JJ = ASCE7_22_3A_SLS
        Call Set_USACE_EM_1110_2_2014_CoastalFloodwall(S1(JJ), "", False)
        ' This is the slot used as the ReDim bound at the top. It must remain the last index
        ' filled.
        JJ = ASCE7_22_3B_SLS
        ' Set_EC7_Standard_Sweden fills the last slot of the table. It takes only the slot object.
        Call Set_EC7_Standard_Sweden(S1(JJ))
    End Sub

End Module
End Namespace
