' Builds the default BS 6349-1-2-2016 design code in the General_SoilCode passed ByRef by filling
' three combination cases: EQU Set A at index 0, STR/GEO Set B at index 1 and STR/GEO Set C at
' index 2. The case and pile-resistance arrays are resized first, and pile resistance defaults are
' then loaded through SetDefaultEC7. Each case is then filled by direct field assignments,
' followed by a call to Set_MSE_DefaultParameters and by setting the extended BS 6349 ValMax
' factors. The writes to S1.S(0) through S1.S(2) rely on ResetCases(2) leaving room for three
' entries.
Imports System.Math
Imports DEEPEX2014.MOD_Declarations

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    Public Sub Set_Default_BS6349_Combs(ByRef S1 As General_SoilCode)

        Dim Counter As Integer
        ' SC is built only so SetDefaultEC7 can be called on it with S1.PileR; SC is not kept
        ' afterwards.
        Dim SC As New PileResistanceFactors(0)
        S1.ResetCases(2)
        S1.Name = "BS-6349-1-2-2016"
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = EN_Code_Type.BS_6349_1
        ' This resize runs before SetDefaultEC7, so that call receives the already redimensioned
        ' S1.PileR.
        S1.RedimPileResistanceCases(2, 2)

        SC.SetDefaultEC7(S1.PileR)

        '===================================      Set A
        Counter = 0
        ' The fields below are set one by one, with no loop, so every value of each case can be
        ' read and changed on its own.
        S1.S(Counter).Name = "EQU (Set A)"
        S1.S(Counter).Description = "EQU (Set A) from BS 6349-1-2-2016"
        S1.S(Counter).F_C = 1.0
        S1.S(Counter).F_Fr = 1.0
        S1.S(Counter).F_Su = 1.0
        S1.S(Counter).F_EQ = 1.0
        ' Set A uses 1.05 here where Set B uses 1.2 and Set C uses 1.0; F_LPfavor stays 0.95 in
        ' Sets A and B.
        S1.S(Counter).F_LP = 1.05
        S1.S(Counter).F_LPfavor = 0.95
        S1.S(Counter).F_LV = 1.5
        S1.S(Counter).F_ANCH_P = 1.1
        S1.S(Counter).F_ANCH_T = 1.1
        S1.S(Counter).F_Wall = 1.0
        S1.S(Counter).F_gDSTAB = 1.0
        S1.S(Counter).F_gSTAB = 0.9
        S1.S(Counter).F_RES = 1.0
        S1.S(Counter).F_WaterDR = 1.421 ' deprecated
        S1.S(Counter).F_WaterRES = 1.0
        S1.S(Counter).F_HYDgDST = 1.35
        S1.S(Counter).F_HYDgSTAB = 0.9
        S1.S(Counter).F_DriveEarth = 1.05
        S1.S(Counter).UseGlobalMultiplierInParatie = True
        S1.S(Counter).UseWallFS = True
        S1.S(Counter).AllowFSgeoUSER = True
        S1.S(Counter).IsService = False
        ' end main EC7
        S1.S(Counter).F_Qskin = S1.S(Counter).F_Su
        ' This chains from F_Qskin, so in Sets A and B F_Su, F_Qskin and F_QskinNails all equal
        ' 1.0.
        S1.S(Counter).F_QskinNails = S1.S(Counter).F_Qskin
        S1.S(Counter).F_CnailM = 1.0
        S1.S(Counter).F_FrNailM = 1.0
        S1.S(Counter).F_SuNailM = 1.0
        S1.S(Counter).F_PL = 1.0
        S1.S(Counter).F_EksB = 1.0
        ' Sets A and B give 0 for both pile and helical resistance combinations; only Set C uses
        ' 3.
        S1.S(Counter).RcombPiles = 0
        S1.S(Counter).RcombHelical = 0
        S1.S(Counter).F_Slope = 1.0
        S1.S(Counter).F_Bearing = 1.0
        S1.S(Counter).F_Sliding = 1.0 ' deprecated
        S1.S(Counter).UseOnlyInSlope = False
        S1.S(Counter).UseInSlope = True
        S1.S(Counter).UseFS_STR_Nails = False
        S1.S(Counter).FS_STR_NAILS = 1.0
        S1.S(Counter).UseCustomFS_DriveActive = False
        S1.S(Counter).FS_DriveActive = 1.0
        S1.S(Counter).UseCustomFS_DriveAtRest = False
        S1.S(Counter).FS_DriveAtRest = 1.0
        S1.S(Counter).LinkCaseToSpecificSlopeCase = False
        S1.S(Counter).SlopeLinkCase = 0
        ' This copies F_Bearing after it was set to 1.0 above, so moving this line earlier would
        ' pick up the older value.
        S1.S(Counter).F_BearingMSE = S1.S(Counter).F_Bearing
        S1.S(Counter).HasFSslopeRequirements = True
        S1.S(Counter).FS_SlopeMinRequired_0General = 1.0
        ' Only the general slope requirement gets a real minimum of 1.0; the other five categories
        ' get -1.0 in all three cases.
        S1.S(Counter).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(Counter).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(Counter).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(Counter).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(Counter).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(Counter).DivideRatEnd = False
        S1.S(Counter).FS_STR_SoilNailFacing = 1.35
        S1.S(Counter).UseFS_STR_SoinNailFacing = True
        S1.S(Counter).FS_STR_SoilNailFacingPermanent = 1.5
        ' This is called with False in all three cases, after the common fields and before the
        ' extended BS 6349 flag and ValMax values are set.
        Set_MSE_DefaultParameters(S1.S(Counter), False)
        S1.S(Counter).HasExtendedBS_6349_definitions = True
        ' Set default partial factor values. 

        S1.S(Counter).FS_WV.ValMax = 1.5
        ' Together with FS_WV above, these ten ValMax values are repeated unchanged in Set B; Set
        ' C lowers each one, for example FS_WT from 1.5 to 1.15 and FS_TH from 1.5 to 1.2.
        S1.S(Counter).FS_WT.ValMax = 1.5
        S1.S(Counter).FS_FA_T.ValMax = 1.35
        S1.S(Counter).FS_FA_C.ValMax = 1.5
        S1.S(Counter).FS_FA_L.ValMax = 1.05
        S1.S(Counter).FS_FA_B.ValMax = 1.35
        S1.S(Counter).FS_BT_D.ValMax = 1.2
        S1.S(Counter).FS_MR.ValMax = 1.5
        S1.S(Counter).FS_MR_E.ValMax = 1.3
        S1.S(Counter).FS_TH.ValMax = 1.5


        '             STR/GEO set B
        Counter = 1

        ' Set B copies Set A except for three values: F_EQ is 0.0 instead of 1.0, F_LP is 1.2
        ' instead of 1.05, and F_DriveEarth is 1.35 instead of 1.05. It also adds the gravity wall
        ' factors below.
        S1.S(Counter).Name = "STR/GEO (Set B)"
        S1.S(Counter).Description = "STR/GEO Set B, from BS 6349-1-2-2016 (BS EN 1997 Set A1)"
        S1.S(Counter).F_C = 1.0
        S1.S(Counter).F_Fr = 1.0
        S1.S(Counter).F_Su = 1.0
        S1.S(Counter).F_EQ = 0.0
        S1.S(Counter).F_LP = 1.2
        S1.S(Counter).F_LPfavor = 0.95
        S1.S(Counter).F_LV = 1.5
        S1.S(Counter).F_ANCH_P = 1.1
        S1.S(Counter).F_ANCH_T = 1.1
        S1.S(Counter).F_Wall = 1.0
        S1.S(Counter).F_gDSTAB = 1.0
        S1.S(Counter).F_gSTAB = 0.9
        S1.S(Counter).F_RES = 1.0
        S1.S(Counter).F_WaterDR = 1.421 ' deprecated
        S1.S(Counter).F_WaterRES = 1.0
        S1.S(Counter).F_HYDgDST = 1.35
        S1.S(Counter).F_HYDgSTAB = 0.9
        S1.S(Counter).F_DriveEarth = 1.35
        S1.S(Counter).UseGlobalMultiplierInParatie = True
        S1.S(Counter).UseWallFS = True
        S1.S(Counter).AllowFSgeoUSER = True
        S1.S(Counter).IsService = False
        S1.S(Counter).F_Qskin = S1.S(Counter).F_Su
        S1.S(Counter).F_QskinNails = S1.S(Counter).F_Qskin
        S1.S(Counter).F_CnailM = 1.0
        S1.S(Counter).F_FrNailM = 1.0
        S1.S(Counter).F_SuNailM = 1.0
        S1.S(Counter).F_PL = 1.0
        S1.S(Counter).F_EksB = 1.0
        ' Only Set B assigns the custom gravity wall flag and its four factors, so Sets A and C
        ' keep whatever values ResetCases left in them.
        S1.S(Counter).UseCustomGravityWallFactors = True
        S1.S(Counter).F_gWall_Sliding = 0.95
        S1.S(Counter).F_gBackFill_Sliding = 0.95
        S1.S(Counter).F_gWall_Bearing = 1.35
        S1.S(Counter).F_gBackFill_Bearing = 0.95
        S1.S(Counter).RcombPiles = 0
        S1.S(Counter).RcombHelical = 0
        S1.S(Counter).F_Slope = 1.0
        S1.S(Counter).F_Bearing = 1.0
        S1.S(Counter).F_Sliding = 1.0 ' deprecated
        S1.S(Counter).UseOnlyInSlope = False
        S1.S(Counter).UseInSlope = True
        S1.S(Counter).UseFS_STR_Nails = False
        S1.S(Counter).FS_STR_NAILS = 1.0
        S1.S(Counter).UseCustomFS_DriveActive = False
        S1.S(Counter).FS_DriveActive = 1.0
        S1.S(Counter).UseCustomFS_DriveAtRest = False
        S1.S(Counter).FS_DriveAtRest = 1.0
        S1.S(Counter).LinkCaseToSpecificSlopeCase = False
        S1.S(Counter).SlopeLinkCase = 0
        S1.S(Counter).F_BearingMSE = S1.S(Counter).F_Bearing
        S1.S(Counter).HasFSslopeRequirements = True
        S1.S(Counter).FS_SlopeMinRequired_0General = 1.0
        S1.S(Counter).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(Counter).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(Counter).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(Counter).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(Counter).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(Counter).DivideRatEnd = False
        S1.S(Counter).FS_STR_SoilNailFacing = 1.35
        S1.S(Counter).UseFS_STR_SoinNailFacing = True
        S1.S(Counter).FS_STR_SoilNailFacingPermanent = 1.5
        Set_MSE_DefaultParameters(S1.S(Counter), False)
        S1.S(Counter).HasExtendedBS_6349_definitions = True
        ' Set default partial factor values. 

        S1.S(Counter).FS_WV.ValMax = 1.5
        S1.S(Counter).FS_WT.ValMax = 1.5
        S1.S(Counter).FS_FA_T.ValMax = 1.35
        S1.S(Counter).FS_FA_C.ValMax = 1.5
        S1.S(Counter).FS_FA_L.ValMax = 1.05
        S1.S(Counter).FS_FA_B.ValMax = 1.35
        S1.S(Counter).FS_BT_D.ValMax = 1.2
        S1.S(Counter).FS_MR.ValMax = 1.5
        S1.S(Counter).FS_MR_E.ValMax = 1.3
        S1.S(Counter).FS_TH.ValMax = 1.5

        '             STR/GEO set C
        Counter = 2

        ' Set C is the only case that factors soil strength: F_C and F_Fr are 1.25 and F_Su is
        ' 1.4, where Sets A and B keep 1.0. Its load factors F_LP 1.0 and F_LV 1.3 are lower than
        ' in the other two cases.
        S1.S(Counter).Name = "STR/GEO Set C, EN A2"
        S1.S(Counter).F_C = 1.25
        S1.S(Counter).F_Fr = 1.25
        S1.S(Counter).F_Su = 1.4
        S1.S(Counter).F_EQ = 0.0
        S1.S(Counter).F_LP = 1.0
        S1.S(Counter).F_LV = 1.3
        S1.S(Counter).F_ANCH_P = 1.1
        S1.S(Counter).F_ANCH_T = 1.1
        S1.S(Counter).F_Wall = 1.0
        S1.S(Counter).F_gDSTAB = 1.0
        S1.S(Counter).F_gSTAB = 0.9
        S1.S(Counter).F_RES = 1.0
        S1.S(Counter).F_WaterDR = 1.0
        S1.S(Counter).F_WaterRES = 1.0
        S1.S(Counter).F_HYDgDST = 1.35
        S1.S(Counter).F_HYDgSTAB = 0.9
        S1.S(Counter).F_DriveEarth = 1.0
        ' Set C is the only case with this flag off, and it also turns AllowFSgeoUSER off below.
        S1.S(Counter).UseGlobalMultiplierInParatie = False
        S1.S(Counter).F_LPfavor = 1.0 ' allows  partila factors to  drop water and surature on the safe side
        ' F_LVfavor is assigned only in Set C; Sets A and B leave it as ResetCases set it.
        S1.S(Counter).F_LVfavor = 0.0 ' all favorable suraure on favorable side is always 1.0
        S1.S(Counter).UseWallFS = True
        S1.S(Counter).AllowFSgeoUSER = False
        S1.S(Counter).IsService = False

        ' Here F_Qskin is set directly to 1.4, which matches F_Su, instead of being copied from
        ' it. F_QskinNails then copies it on the later line and also gets 1.4.
        S1.S(Counter).F_Qskin = 1.4
        S1.S(Counter).F_FrNailM = 1.35
        S1.S(Counter).F_CnailM = 1.7
        S1.S(Counter).F_SuNailM = 1.4
        S1.S(Counter).F_PL = 1.0
        S1.S(Counter).F_EksB = 1.0
        S1.S(Counter).F_QskinNails = S1.S(Counter).F_Qskin
        ' A nonzero combination index for piles and helical anchors appears only in this case.
        S1.S(Counter).RcombPiles = 3
        S1.S(Counter).RcombHelical = 3

        S1.S(Counter).F_Slope = 1.0
        S1.S(Counter).F_Bearing = 1.0
        S1.S(Counter).F_Sliding = 1.0 ' deprecated
        S1.S(Counter).UseOnlyInSlope = False
        S1.S(Counter).UseInSlope = True
        S1.S(Counter).UseFS_STR_Nails = False
        S1.S(Counter).FS_STR_NAILS = 1.0
        S1.S(Counter).UseCustomFS_DriveActive = False
        S1.S(Counter).FS_DriveActive = 1.0
        S1.S(Counter).UseCustomFS_DriveAtRest = False
        S1.S(Counter).FS_DriveAtRest = 1.0
        S1.S(Counter).LinkCaseToSpecificSlopeCase = False
        S1.S(Counter).SlopeLinkCase = 0
        S1.S(Counter).F_BearingMSE = S1.S(Counter).F_Bearing
        S1.S(Counter).HasFSslopeRequirements = True
        S1.S(Counter).FS_SlopeMinRequired_0General = 1.0
        S1.S(Counter).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(Counter).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(Counter).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(Counter).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(Counter).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(Counter).DivideRatEnd = False
        S1.S(Counter).FS_STR_SoilNailFacing = 1.35
        S1.S(Counter).UseFS_STR_SoinNailFacing = True
        S1.S(Counter).FS_STR_SoilNailFacingPermanent = 1.5
        Set_MSE_DefaultParameters(S1.S(Counter), False)
        S1.S(Counter).HasExtendedBS_6349_definitions = True
        ' Set default partial factor values. 
        S1.S(Counter).FS_WV.ValMax = 1.3
        S1.S(Counter).FS_WT.ValMax = 1.15
        S1.S(Counter).FS_FA_T.ValMax = 1.15
        S1.S(Counter).FS_FA_C.ValMax = 1.3
        S1.S(Counter).FS_FA_L.ValMax = 1.0
        S1.S(Counter).FS_FA_B.ValMax = 1.15
        S1.S(Counter).FS_BT_D.ValMax = 1.1
        S1.S(Counter).FS_MR.ValMax = 1.3
        S1.S(Counter).FS_MR_E.ValMax = 1.15
        S1.S(Counter).FS_TH.ValMax = 1.2


    End Sub
End Module
End Namespace
