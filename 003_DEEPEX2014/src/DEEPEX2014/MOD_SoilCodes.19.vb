' Fills a soil-code object with eight ultimate-limit load combinations under the name "AS/NZS
' 1170:2002", one block per case index from 0 to 7. Each block sets the scalar factors directly
' and then calls the shared AASHTO helpers and the case's own AS 1170 factor selector; explicit
' values written after those calls override whatever the calls leave behind. The last block also
' sets code-wide pile resistance tables. A closing loop then writes the same slope, nail, drive,
' MSE and pile-risk settings into every case, so those settings never differ between combinations.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' PileRiskMethod defaults to 1 and has two uses: it changes the code name when it is 0, and
    ''' the final loop copies it into every case.
    ''' </summary>
    Public Sub Set_AS_Standard(ByRef S1 As General_SoilCode, Optional ByVal PileRiskMethod As Integer = 1)

        ' The blocks below write indices 0 through 7, so this reset must leave at least eight
        ' cases in S1.S, and the final loop also depends on it.
        S1.ResetCases(7)
        S1.Name = "AS/NZS 1170:2002"
        ' Only the value 0 adds the suffix, giving "AS/NZS 1170:2002 (no ARR)"; 1 or any other
        ' value leaves the name unchanged.
        If PileRiskMethod = 0 Then S1.Name += " (no ARR)"

        S1.HasGeneralCodeMode = True
        ' This mode is set the same way for every PileRiskMethod value.
        S1.GeneralCodeMode = CANADIAN_CASE_3

        S1.HasAASHTOdefs = True
        ' Holds each case index in turn and is then reused as the counter of the final loop.
        Dim i As Integer

        i = 0
        ' The label matches the factors: "1.35G" pairs with F_LP = 1.35 and with the permanent
        ' factor of 1.35 passed to the AASHTO helper below.
        S1.S(i).Name = "A. 1.35G"
        S1.S(i).Description = " "
        S1.S(i).F_C = 1.0#
        S1.S(i).F_Fr = 1.0#
        S1.S(i).F_Su = 1.0#
        S1.S(i).F_EQ = 0.0#
        S1.S(i).F_LP = 1.35
        S1.S(i).F_LV = 0.0#
        S1.S(i).F_ANCH_P = 1.0#
        S1.S(i).F_ANCH_T = 1.0#
        S1.S(i).F_Wall = 1.0#
        S1.S(i).F_gDSTAB = 1.1
        S1.S(i).F_gSTAB = 0.9
        S1.S(i).F_RES = 1.0#
        S1.S(i).F_WaterDR = 1.35
        S1.S(i).F_WaterRES = 1.0#
        S1.S(i).F_HYDgDST = 1.35
        S1.S(i).F_HYDgSTAB = 0.9
        S1.S(i).F_DriveEarth = 1.35
        S1.S(i).UseGlobalMultiplierInParatie = True
        S1.S(i).F_LPfavor = 1.0#
        S1.S(i).F_LVfavor = 0.0#
        S1.S(i).UseWallFS = True
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        ' F_Su must already be assigned here, because F_Qskin copies it and F_QskinNails copies
        ' F_Qskin: 1.0 becomes 1.0 and then 1.0.
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        S1.S(i).F_CnailM = 1.0#
        S1.S(i).F_FrNailM = 1.0#
        S1.S(i).F_SuNailM = 1.0#
        S1.S(i).F_PL = 1.0#
        S1.S(i).F_EksB = 1.0#

        ' This case gets no SetAASHTO_TransientLoads call, and it is the only case that sets
        ' HasAS1170Factors to True.
        SetAASHTO_PermanentfactorsToValue(S1.S(i), 1.35)
        ' Cases 0, 1 and 4 pass -1 to the selector; the others pass 1, 2 or 3.
        S1.S(i).Set_AS_1170_DistributedAndConcentratedFactors(-1)
        S1.S(i).HasAS1170Factors = True

        i = 1
        ' As in "1.2G + 1.5Q", F_LP is 1.2 and F_LV is 1.5, and the same pair, 1.2 and 1.5, goes
        ' to the AASHTO helpers below.
        S1.S(i).Name = "B. 1.2G + 1.5Q"
        S1.S(i).Description = " "
        S1.S(i).F_C = 1.0#
        S1.S(i).F_Fr = 1.0#
        S1.S(i).F_Su = 1.0#
        S1.S(i).F_EQ = 0.0#
        S1.S(i).F_LP = 1.2
        S1.S(i).F_LV = 1.5
        S1.S(i).F_ANCH_P = 1.0#
        S1.S(i).F_ANCH_T = 1.0#
        S1.S(i).F_Wall = 1.0#
        S1.S(i).F_gDSTAB = 1.1
        S1.S(i).F_gSTAB = 0.9
        S1.S(i).F_RES = 1.0#
        S1.S(i).F_WaterDR = 1.2
        S1.S(i).F_WaterRES = 1.0#
        S1.S(i).F_HYDgDST = 1.35
        S1.S(i).F_HYDgSTAB = 0.9
        S1.S(i).F_DriveEarth = 1.35
        S1.S(i).UseGlobalMultiplierInParatie = True

        S1.S(i).F_LPfavor = 1.0#
        S1.S(i).F_LVfavor = 0.0#
        S1.S(i).UseWallFS = True
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        S1.S(i).F_CnailM = 1.0#
        S1.S(i).F_FrNailM = 1.0#
        S1.S(i).F_SuNailM = 1.0#
        S1.S(i).F_PL = 1.0#
        S1.S(i).F_EksB = 1.0#

        SetAASHTO_PermanentfactorsToValue(S1.S(i), 1.2)
        SetAASHTO_TransientLoads(S1.S(i), 1.5, 0.0)
        ' These pairs are written after the helper calls, so if a helper set FS_EH, FS_WS or
        ' FS_WL, these values replace it.
        S1.S(i).FS_EH.SetValues(1.2, 1.0#)
        S1.S(i).FS_WS.SetValues(0.0#, 0.0#)
        S1.S(i).FS_WL.SetValues(0.0#, 0.0#)
        S1.S(i).Set_AS_1170_DistributedAndConcentratedFactors(-1)

        i = 2
        ' The display name is built by concatenating the GREEK_PSI constant, so it appears in the
        ' label between "1.5 " and ".l Q".
        S1.S(i).Name = "C. 1.2G + 1.5 " + GREEK_PSI + ".l Q"
        S1.S(i).Description = "Long term imposed action"
        S1.S(i).F_C = 1.0#
        S1.S(i).F_Fr = 1.0#
        S1.S(i).F_Su = 1.0#
        S1.S(i).F_EQ = 0.0#
        S1.S(i).F_LP = 1.2
        S1.S(i).F_LV = 1.5
        S1.S(i).F_ANCH_P = 1.0#
        S1.S(i).F_ANCH_T = 1.0#
        S1.S(i).F_Wall = 1.0#
        S1.S(i).F_gDSTAB = 1.1
        S1.S(i).F_gSTAB = 0.9
        S1.S(i).F_RES = 1.0#
        S1.S(i).F_WaterDR = 1.2
        S1.S(i).F_WaterRES = 1.0#
        S1.S(i).F_HYDgDST = 1.35
        S1.S(i).F_HYDgSTAB = 0.9
        S1.S(i).F_DriveEarth = 1.35
        S1.S(i).UseGlobalMultiplierInParatie = True

        S1.S(i).F_LPfavor = 1.0#
        S1.S(i).F_LVfavor = 0.0#
        S1.S(i).UseWallFS = True
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        S1.S(i).F_CnailM = 1.0#
        S1.S(i).F_FrNailM = 1.0#
        S1.S(i).F_SuNailM = 1.0#
        S1.S(i).F_PL = 1.0#
        S1.S(i).F_EksB = 1.0#

        SetAASHTO_PermanentfactorsToValue(S1.S(i), 1.2)
        ' This case differs from case 1 only in its name and description, in the second transient
        ' argument (0.9 instead of 0.0) and in selector 1 instead of -1.
        SetAASHTO_TransientLoads(S1.S(i), 1.5, 0.9)
        S1.S(i).FS_EH.SetValues(1.2, 1.0#)
        S1.S(i).FS_WS.SetValues(0.0#, 0.0#)
        S1.S(i).FS_WL.SetValues(0.0#, 0.0#)
        S1.S(i).Set_AS_1170_DistributedAndConcentratedFactors(1)

        i = 3
        S1.S(i).Name = "D. 1.2G + Wu + 1.5 " + GREEK_PSI + ".c Q"
        S1.S(i).Description = "Ultimate wind"
        S1.S(i).F_C = 1.0#
        S1.S(i).F_Fr = 1.0#
        S1.S(i).F_Su = 1.0#
        S1.S(i).F_EQ = 0.0#
        ' F_LV is 1.0 here, although 1.5 is still passed as the first transient argument below.
        S1.S(i).F_LP = 1.2
        S1.S(i).F_LV = 1.0#
        S1.S(i).F_ANCH_P = 1.0#
        S1.S(i).F_ANCH_T = 1.0#
        S1.S(i).F_Wall = 1.0#
        S1.S(i).F_gDSTAB = 1.1
        S1.S(i).F_gSTAB = 0.9
        S1.S(i).F_RES = 1.0#
        S1.S(i).F_WaterDR = 1.2
        S1.S(i).F_WaterRES = 1.0#
        S1.S(i).F_HYDgDST = 1.35
        S1.S(i).F_HYDgSTAB = 0.9
        S1.S(i).F_DriveEarth = 1.35
        S1.S(i).UseGlobalMultiplierInParatie = True

        S1.S(i).F_LPfavor = 1.0#
        S1.S(i).F_LVfavor = 0.0#
        S1.S(i).UseWallFS = True
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        S1.S(i).F_CnailM = 1.0#
        S1.S(i).F_FrNailM = 1.0#
        S1.S(i).F_SuNailM = 1.0#
        S1.S(i).F_PL = 1.0#
        S1.S(i).F_EksB = 1.0#

        ' Extended AASHTO definitions are enabled from this case onward; cases 0 to 2 leave this
        ' flag as it is.
        S1.S(i).UseExtendedAASHTOdefinitions = True

        SetAASHTO_PermanentfactorsToValue(S1.S(i), 1.2)
        SetAASHTO_TransientLoads(S1.S(i), 1.5, 0.0)
        S1.S(i).FS_EH.SetValues(1.2, 1.0#)
        ' Unlike cases 1 and 2, the FS_WS and FS_WL pairs are 1.0 and 1.0, so those terms are not
        ' zeroed.
        S1.S(i).FS_WS.SetValues(1.0#, 1.0#)
        S1.S(i).FS_WL.SetValues(1.0#, 1.0#)
        S1.S(i).Set_AS_1170_DistributedAndConcentratedFactors(2)

        i = 4
        S1.S(i).Name = "E. 0.9G + Wu"
        S1.S(i).Description = "Wind reversal"
        S1.S(i).F_C = 1.0#
        S1.S(i).F_Fr = 1.0#
        S1.S(i).F_Su = 1.0#
        S1.S(i).F_EQ = 0.0#
        ' F_LP and F_LPfavor are both 0.9 and F_LV is 0, which matches "0.9G + Wu" in the name.
        S1.S(i).F_LP = 0.9
        S1.S(i).F_LV = 0.0#
        S1.S(i).F_ANCH_P = 1.0#
        S1.S(i).F_ANCH_T = 1.0#
        S1.S(i).F_Wall = 1.0#
        S1.S(i).F_gDSTAB = 1.1
        S1.S(i).F_gSTAB = 0.9
        S1.S(i).F_RES = 1.0#
        S1.S(i).F_WaterDR = 1.2
        S1.S(i).F_WaterRES = 1.0#
        S1.S(i).F_HYDgDST = 1.35
        S1.S(i).F_HYDgSTAB = 0.9
        S1.S(i).F_DriveEarth = 1.35
        S1.S(i).UseGlobalMultiplierInParatie = True

        S1.S(i).F_LPfavor = 0.9
        S1.S(i).F_LVfavor = 0.0#
        S1.S(i).UseWallFS = True
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        S1.S(i).F_CnailM = 1.0#
        S1.S(i).F_FrNailM = 1.0#
        S1.S(i).F_SuNailM = 1.0#
        S1.S(i).F_PL = 1.0#
        S1.S(i).F_EksB = 1.0#

        S1.S(i).UseExtendedAASHTOdefinitions = True
        SetAASHTO_PermanentfactorsToValue(S1.S(i), 0.9)
        ' Both transient arguments are 0, and FS_EH is 1.0/1.0 instead of 1.2/1.0 as in cases 1 to
        ' 3.
        SetAASHTO_TransientLoads(S1.S(i), 0.0, 0.0)
        S1.S(i).FS_EH.SetValues(1.0#, 1.0#)
        S1.S(i).FS_WS.SetValues(1.0#, 1.0#)
        S1.S(i).FS_WL.SetValues(1.0#, 1.0#)

        S1.S(i).Set_AS_1170_DistributedAndConcentratedFactors(-1)

        i = 5
        S1.S(i).Name = "F. G + EQ + " + GREEK_PSI + ".e Q"
        S1.S(i).Description = "Ultimate wind"
        S1.S(i).F_C = 1.0#
        S1.S(i).F_Fr = 1.0#
        S1.S(i).F_Su = 1.0#
        ' This zero lasts only until after the helper calls, where F_EQ is set to 1.0, so the
        ' final value for this case is 1.0.
        S1.S(i).F_EQ = 0.0#
        S1.S(i).F_LP = 1.0#
        S1.S(i).F_LV = 1.0#
        S1.S(i).F_ANCH_P = 1.0#
        S1.S(i).F_ANCH_T = 1.0#
        S1.S(i).F_Wall = 1.0#
        S1.S(i).F_gDSTAB = 1.1
        S1.S(i).F_gSTAB = 0.9
        S1.S(i).F_RES = 1.0#
        S1.S(i).F_WaterDR = 1.0#
        S1.S(i).F_WaterRES = 1.0#
        S1.S(i).F_HYDgDST = 1.35
        S1.S(i).F_HYDgSTAB = 0.9
        ' F_DriveEarth and F_WaterDR are 1.0 here, while the other cases use 1.35 or 1.5 and 1.2
        ' or 1.35.
        S1.S(i).F_DriveEarth = 1.0#
        S1.S(i).UseGlobalMultiplierInParatie = True

        S1.S(i).F_LPfavor = 1.0#
        S1.S(i).F_LVfavor = 1.0#
        S1.S(i).UseWallFS = True
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        S1.S(i).F_CnailM = 1.0#
        S1.S(i).F_FrNailM = 1.0#
        S1.S(i).F_SuNailM = 1.0#
        S1.S(i).F_PL = 1.0#
        S1.S(i).F_EksB = 1.0#

        S1.S(i).UseExtendedAASHTOdefinitions = True

        SetAASHTO_PermanentfactorsToValue(S1.S(i), 1.0#)
        ' The transient factor is 0.6 and the permanent factor is 1.0, compared with 1.2 in most
        ' other cases.
        SetAASHTO_TransientLoads(S1.S(i), 0.6, 0.0)
        ' The earthquake factor and its FS_EQ pair are set after the helper calls, so they win
        ' over any value those calls write.
        S1.S(i).F_EQ = 1.0#
        S1.S(i).FS_EQ.SetValues(1.0#, 1.0#)
        S1.S(i).FS_WS.SetValues(0.0#, 0.0#)
        S1.S(i).FS_WL.SetValues(0.0#, 0.0#)
        S1.S(i).Set_AS_1170_DistributedAndConcentratedFactors(3)

        i = 6
        S1.S(i).Name = "G. 1.2G + Su + " + GREEK_PSI + ".c Q (Heavy Machines)"
        S1.S(i).Description = "Ultimate wind"
        S1.S(i).F_C = 1.0#
        S1.S(i).F_Fr = 1.0#
        S1.S(i).F_Su = 1.0#
        S1.S(i).F_EQ = 0.0#
        S1.S(i).F_LP = 1.2
        S1.S(i).F_LV = 1.0#
        S1.S(i).F_ANCH_P = 1.0#
        S1.S(i).F_ANCH_T = 1.0#
        S1.S(i).F_Wall = 1.0#
        S1.S(i).F_gDSTAB = 1.1
        S1.S(i).F_gSTAB = 0.9
        S1.S(i).F_RES = 1.0#
        S1.S(i).F_WaterDR = 1.2
        S1.S(i).F_WaterRES = 1.0#
        S1.S(i).F_HYDgDST = 1.35
        S1.S(i).F_HYDgSTAB = 0.9
        ' Cases 6 and 7 raise F_DriveEarth to 1.5, and set FS_ES and FS_EH to 1.5/1.0 below.
        S1.S(i).F_DriveEarth = 1.5
        S1.S(i).UseGlobalMultiplierInParatie = True

        ' F_LPfavor of 1.2 and F_LVfavor of 0 are what separate this case from case 7, which uses
        ' 1.0 and 1.0.
        S1.S(i).F_LPfavor = 1.2
        S1.S(i).F_LVfavor = 0.0#
        S1.S(i).UseWallFS = True
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        S1.S(i).F_CnailM = 1.0#
        S1.S(i).F_FrNailM = 1.0#
        S1.S(i).F_SuNailM = 1.0#
        S1.S(i).F_PL = 1.0#
        S1.S(i).F_EksB = 1.0#

        S1.S(i).UseExtendedAASHTOdefinitions = True

        SetAASHTO_PermanentfactorsToValue(S1.S(i), 1.2)
        SetAASHTO_TransientLoads(S1.S(i), 1.2, 0.0)
        S1.S(i).F_EQ = 1.0#
        S1.S(i).FS_EQ.SetValues(1.0#, 1.0#)
        S1.S(i).FS_WS.SetValues(0.0#, 0.0#)
        S1.S(i).FS_WL.SetValues(0.0#, 0.0#)
        S1.S(i).FS_ES.SetValues(1.5, 1.0#)
        S1.S(i).FS_EH.SetValues(1.5, 1.0#)
        S1.S(i).Set_AS_1170_DistributedAndConcentratedFactors(2)

        i = 7
        S1.S(i).Name = "G1. 1.2G + Su + " + GREEK_PSI + ".c Q (Typ.)"
        S1.S(i).Description = "Ultimate wind"
        S1.S(i).F_C = 1.0#
        S1.S(i).F_Fr = 1.0#
        S1.S(i).F_Su = 1.0#
        S1.S(i).F_EQ = 0.0#
        S1.S(i).F_LP = 1.2
        S1.S(i).F_LV = 1.0#
        S1.S(i).F_ANCH_P = 1.0#
        S1.S(i).F_ANCH_T = 1.0#
        S1.S(i).F_Wall = 1.0#
        S1.S(i).F_gDSTAB = 1.1
        S1.S(i).F_gSTAB = 0.9
        S1.S(i).F_RES = 1.0#
        S1.S(i).F_WaterDR = 1.2
        S1.S(i).F_WaterRES = 1.0#
        S1.S(i).F_HYDgDST = 1.35
        S1.S(i).F_HYDgSTAB = 0.9
        S1.S(i).F_DriveEarth = 1.5
        S1.S(i).UseGlobalMultiplierInParatie = True

        S1.S(i).F_LPfavor = 1.0#
        S1.S(i).F_LVfavor = 1.0#
        S1.S(i).UseWallFS = True
        S1.S(i).AllowFSgeoUSER = True
        S1.S(i).IsService = False
        S1.S(i).F_Qskin = S1.S(i).F_Su
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        S1.S(i).F_CnailM = 1.0#
        S1.S(i).F_FrNailM = 1.0#
        S1.S(i).F_SuNailM = 1.0#
        S1.S(i).F_PL = 1.0#
        S1.S(i).F_EksB = 1.0#

        S1.S(i).UseExtendedAASHTOdefinitions = True

        SetAASHTO_PermanentfactorsToValue(S1.S(i), 1.2)
        SetAASHTO_TransientLoads(S1.S(i), 1.2, 0.0)
        S1.S(i).F_EQ = 1.0#
        S1.S(i).FS_EQ.SetValues(1.0#, 1.0#)
        S1.S(i).FS_WS.SetValues(0.0#, 0.0#)
        S1.S(i).FS_WL.SetValues(0.0#, 0.0#)
        S1.S(i).FS_EH.SetValues(1.5, 1.0#)
        S1.S(i).FS_ES.SetValues(1.5, 1.0#)
        ' Only case 7 sets an FS_SNOW pair.
        S1.S(i).FS_SNOW.SetValues(1.0#, 0.0#)

        ' The pile resistance tables belong to S1 as a whole, not to case 7, and they are sized
        ' here before the two default fillers below write into them.
        S1.RedimPileResistanceCases(2, 2)
        Dim P As PileResistanceFactors

        ' P serves only to write EC7 defaults into S1.PileR; it is not kept after this call.
        P = New PileResistanceFactors(0)
        P.SetDefaultEC7(S1.PileR)

        SetUpAASHTO_PileResistanceFactors_2012(S1.PileR_AASHTO)
        ' The FS_AS1170_* pairs below come after the selector call, so they replace anything it
        ' sets for these factors in case 7.
        S1.S(i).Set_AS_1170_DistributedAndConcentratedFactors(2)
        S1.S(i).FS_AS1170_Flp_WellDefined.SetValues(1.2, 1.0#)
        S1.S(i).FS_AS1170_Flp_NotWellDefined.SetValues(1.5, 1.0#)
        S1.S(i).FS_AS1170_FPND.SetValues(1.2, 0.0#)
        S1.S(i).FS_AS1170_FeU.SetValues(1.0#, 1.0#)
        S1.S(i).FS_AS1170_Fe.SetValues(1.5, 1.0#)

        ' This loop covers S1.S.Count entries, not a fixed eight, so it also changes any cases
        ' that ResetCases keeps beyond index 7.
        For i = 0 To S1.S.Count - 1
            ' Every case gets the caller's PileRiskMethod, so all combinations use the same pile
            ' risk setting.
            S1.S(i).RiskBasedMethodForPileCapacity = PileRiskMethod

            S1.S(i).RcombPiles = 0
            S1.S(i).RcombHelical = 0

            ' The slope, bearing, MSE-bearing and sliding factors are forced to 1 in every case,
            ' whatever the blocks above set.
            S1.S(i).F_Slope = 1
            S1.S(i).F_Bearing = 1
            S1.S(i).F_BearingMSE = 1
            S1.S(i).F_Sliding = 1

            S1.S(i).UseOnlyInSlope = False
            S1.S(i).UseInSlope = True

            ' When the Use flags are False, the neighbouring values of 1 are stored only as
            ' defaults.
            S1.S(i).UseFS_STR_Nails = False
            S1.S(i).FS_STR_NAILS = 1#

            S1.S(i).UseCustomFS_DriveActive = False
            S1.S(i).FS_DriveActive = 1

            S1.S(i).UseCustomFS_DriveAtRest = False
            S1.S(i).FS_DriveAtRest = 1

            S1.S(i).LinkCaseToSpecificSlopeCase = False
            S1.S(i).SlopeLinkCase = 0


            S1.S(i).HasFSslopeRequirements = True
            ' Only the general slope requirement gets a value, 1; the excavation, temporary,
            ' permanent, extreme-water and extreme-earthquake entries are set to -1.
            S1.S(i).FS_SlopeMinRequired_0General = 1
            S1.S(i).FS_SlopeMinRequired_1Excavate = -1
            S1.S(i).FS_SlopeMinRequired_2Temporary = -1
            S1.S(i).FS_SlopeMinRequired_3Permanent = -1
            S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
            S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1

            S1.S(i).DivideRatEnd = False

            S1.S(i).FS_STR_SoilNailFacing = 1
            S1.S(i).UseFS_STR_SoinNailFacing = True
            S1.S(i).FS_STR_SoilNailFacingPermanent = 1

            ' This runs last for each case, so any MSE settings it writes come after, and
            ' override, everything set earlier for that case.
            Set_MSE_DefaultParameters(S1.S(i), False)
        Next

    End Sub

End Module
End Namespace
