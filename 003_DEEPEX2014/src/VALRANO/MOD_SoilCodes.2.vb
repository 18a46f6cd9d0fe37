' Fills a General_SoilCode with preset partial-factor sets for three families of design codes:
' Eurocode 7 Design Approach 1 with an accidental case, PAS 8810:2016, and AREMA load groups in
' LRFD and ASD form. Each routine follows the same order. It sizes the case array with ResetCases,
' sets the code-level name and GeneralCodeMode, sizes and fills the pile resistance tables, and
' then writes each case S(i). The two Eurocode-style routines write every factor of every case
' inline and finish each case with Set_MSE_DefaultParameters. The AREMA routines pass each case to
' SetAREMAcombonSet with a group constant instead.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes


    ' InfoRef: RENVEVO_2010\Load_and_FS_Codes.vb
    Public Sub Set_BS_EC7_Standard_AndAccidental(ByRef S1 As General_SoilCode)
        ' ResetCases must run before any write to S. The blocks below use indices 0, 1 and 2, so
        ' the argument is the highest index and not the count; a fourth case would need 3 here.
        S1.ResetCases(2)
        S1.Name = "BSEN 1997-1 (DA1-DA1C2)"
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 0
        ' CaseNr is reused for each block. Each block assigns its own full list of fields and
        ' copies nothing from the case before it, so a field added to one case has to be added to
        ' every block.
        Dim CaseNr As Integer = 0
        S1.S(CaseNr).Name = "DA-1, Comb. 1: A1 + M1 + R1"
        S1.S(CaseNr).Description = "STR case 1 for Eurocode 7, 1997)"
        ' Case 0 keeps every strength factor (cohesion, friction, undrained) at 1 and factors only
        ' the loads, with permanent 1.35 and variable 1.5. This matches the A1 + M1 combination in
        ' its name.
        S1.S(CaseNr).F_C = 1
        S1.S(CaseNr).F_Fr = 1
        S1.S(CaseNr).F_Su = 1
        S1.S(CaseNr).F_EQ = 0.0#
        S1.S(CaseNr).F_LP = 1.35
        S1.S(CaseNr).F_LV = 1.5
        S1.S(CaseNr).F_ANCH_P = 1.1
        S1.S(CaseNr).F_ANCH_T = 1.1
        S1.S(CaseNr).F_Wall = 1
        S1.S(CaseNr).F_gDSTAB = 1.1
        S1.S(CaseNr).F_gSTAB = 0.9
        S1.S(CaseNr).F_RES = 1
        S1.S(CaseNr).F_WaterDR = 1.35
        S1.S(CaseNr).F_WaterRES = 1
        S1.S(CaseNr).F_HYDgDST = 1.35
        S1.S(CaseNr).F_HYDgSTAB = 0.9
        S1.S(CaseNr).F_DriveEarth = 1.35

        ' Only case 0 of each Eurocode-style routine turns this on; every later case sets it
        ' False.
        S1.S(CaseNr).UseGlobalMultiplierInParatie = True
        S1.S(CaseNr).F_LPfavor = 1#
        S1.S(CaseNr).F_LVfavor = 0

        S1.S(CaseNr).UseWallFS = True
        S1.S(CaseNr).AllowFSgeoUSER = True
        S1.S(CaseNr).IsService = False

        ' The skin friction factor is taken from F_Su rather than given as a number, so here it is
        ' 1. Case 1 writes 1.4 directly, which again equals its F_Su.
        S1.S(CaseNr).F_Qskin = S1.S(CaseNr).F_Su

        ' Nail skin friction follows the general skin factor in every case, so changing F_Qskin
        ' above also changes the nail value.
        S1.S(CaseNr).F_QskinNails = S1.S(CaseNr).F_Qskin

        S1.S(CaseNr).F_CnailM = 1
        S1.S(CaseNr).F_FrNailM = 1
        S1.S(CaseNr).F_SuNailM = 1
        S1.S(CaseNr).F_PL = 1
        S1.S(CaseNr).F_EksB = 1

        ' RedimPileResistanceCases has to size S1.PileR before SetDefaultEC7 writes into it. The
        ' local PileR object only serves to call the method. The defaults land in S1.PileR, and
        ' the local object is not stored.
        S1.RedimPileResistanceCases(2, 2)
        Dim PileR As New PileResistanceFactors(0)
        PileR.SetDefaultEC7(S1.PileR)

        ' Case 0 sets both pile and helical combination selectors to 0; cases 1 and 2 use 3.
        S1.S(CaseNr).RcombPiles = 0
        S1.S(CaseNr).RcombHelical = 0

        S1.S(CaseNr).F_Slope = 1
        S1.S(CaseNr).F_Bearing = 1
        S1.S(CaseNr).F_BearingMSE = 1
        S1.S(CaseNr).F_Sliding = 1
        S1.S(CaseNr).UseOnlyInSlope = False
        S1.S(CaseNr).UseInSlope = True

        S1.S(CaseNr).UseFS_STR_Nails = False ' Eurocode follows wall codes directly, i.e. nail design from soil report!
        S1.S(CaseNr).FS_STR_NAILS = 1.0#

        S1.S(CaseNr).UseCustomFS_DriveActive = False
        S1.S(CaseNr).FS_DriveActive = 1.0#
        S1.S(CaseNr).UseCustomFS_DriveAtRest = False
        S1.S(CaseNr).FS_DriveAtRest = 1.0#

        S1.S(CaseNr).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseNr).SlopeLinkCase = 0
        S1.S(CaseNr).HasFSslopeRequirements = True
        ' Only the general minimum slope factor gets a positive value (1.0). The excavation,
        ' temporary, permanent and both extreme entries are -1 in every case of both
        ' Eurocode-style routines.
        S1.S(CaseNr).FS_SlopeMinRequired_0General = 1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_1Excavate = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_2Temporary = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_3Permanent = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_5ExtremeWater = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_4ExtremeEQK = -1.0#
        S1.S(CaseNr).DivideRatEnd = False

        ' Facing factors for soil nails are 1.35 temporary and 1.5 permanent in cases 0 and 1. The
        ' accidental case lowers both to 1.1.
        S1.S(CaseNr).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseNr).UseFS_STR_SoinNailFacing = True
        S1.S(CaseNr).FS_STR_SoilNailFacingPermanent = 1.5

        ' This call comes last in the block, so any field it writes that was also assigned above
        ' ends up with the value it sets.
        Set_MSE_DefaultParameters(S1.S(CaseNr), IsAASHTO:=False)

        CaseNr = 1
        ' Description is not set here or in case 2; only case 0 assigns one.
        S1.S(CaseNr).Name = "DA-1, Comb. 2: A2 + M2 + R1"
        ' Case 1 moves the factoring onto strength: 1.25 on cohesion and friction, and 1.4 on
        ' undrained strength. Permanent load drops to 1.0 and variable load to 1.3, matching A2 +
        ' M2.
        S1.S(CaseNr).F_C = 1.25
        S1.S(CaseNr).F_Fr = 1.25
        S1.S(CaseNr).F_Su = 1.4
        S1.S(CaseNr).F_EQ = 0.0#
        S1.S(CaseNr).F_LP = 1.0#
        S1.S(CaseNr).F_LV = 1.3
        S1.S(CaseNr).F_ANCH_P = 1.1
        S1.S(CaseNr).F_ANCH_T = 1.1
        S1.S(CaseNr).F_Wall = 1
        S1.S(CaseNr).F_gDSTAB = 1.1
        S1.S(CaseNr).F_gSTAB = 0.9
        S1.S(CaseNr).F_RES = 1
        S1.S(CaseNr).F_WaterDR = 1
        S1.S(CaseNr).F_WaterRES = 1
        S1.S(CaseNr).F_HYDgDST = 1.35
        S1.S(CaseNr).F_HYDgSTAB = 0.9
        S1.S(CaseNr).F_DriveEarth = 1.0#

        ' The global multiplier is switched off from this case on. User geotechnical factors are
        ' also disallowed (AllowFSgeoUSER False), whereas case 0 allows them.
        S1.S(CaseNr).UseGlobalMultiplierInParatie = False
        S1.S(CaseNr).F_LPfavor = 1#
        S1.S(CaseNr).F_LVfavor = 0

        S1.S(CaseNr).UseWallFS = True
        S1.S(CaseNr).AllowFSgeoUSER = False
        S1.S(CaseNr).IsService = False

        S1.S(CaseNr).F_Qskin = 1.4
        ' Nail material factors differ from the soil ones: 1.35 on friction and 1.7 on cohesion.
        ' The undrained value stays at 1.4, equal to F_Su.
        S1.S(CaseNr).F_FrNailM = 1.35
        S1.S(CaseNr).F_CnailM = 1.7
        S1.S(CaseNr).F_SuNailM = 1.4
        S1.S(CaseNr).F_PL = 1
        S1.S(CaseNr).F_EksB = 1
        S1.S(CaseNr).F_QskinNails = S1.S(CaseNr).F_Qskin

        S1.S(CaseNr).RcombPiles = 3
        S1.S(CaseNr).RcombHelical = 3
        S1.S(CaseNr).F_Slope = 1.0#
        S1.S(CaseNr).F_Bearing = 1
        S1.S(CaseNr).F_BearingMSE = 1
        S1.S(CaseNr).F_Sliding = 1.0#
        S1.S(CaseNr).UseOnlyInSlope = False
        S1.S(CaseNr).UseInSlope = True

        S1.S(CaseNr).UseFS_STR_Nails = False
        S1.S(CaseNr).FS_STR_NAILS = 1.0#

        S1.S(CaseNr).UseCustomFS_DriveActive = False
        S1.S(CaseNr).FS_DriveActive = 1.0#
        S1.S(CaseNr).UseCustomFS_DriveAtRest = False
        S1.S(CaseNr).FS_DriveAtRest = 1.0#

        S1.S(CaseNr).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseNr).SlopeLinkCase = 0
        S1.S(CaseNr).HasFSslopeRequirements = True
        S1.S(CaseNr).FS_SlopeMinRequired_0General = 1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_1Excavate = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_2Temporary = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_3Permanent = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_5ExtremeWater = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_4ExtremeEQK = -1.0#
        S1.S(CaseNr).DivideRatEnd = False

        S1.S(CaseNr).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseNr).UseFS_STR_SoinNailFacing = True
        S1.S(CaseNr).FS_STR_SoilNailFacingPermanent = 1.5


        Set_MSE_DefaultParameters(S1.S(CaseNr), IsAASHTO:=False)


        CaseNr = 2
        S1.S(CaseNr).Name = "Accidental: A2+M3+R1"

        ' The accidental case uses reduced strength factors (1.12 and 1.18) and leaves both load
        ' factors at 1.0.
        S1.S(CaseNr).F_C = 1.12
        S1.S(CaseNr).F_Fr = 1.12
        S1.S(CaseNr).F_Su = 1.18
        S1.S(CaseNr).F_EQ = 0.0#
        S1.S(CaseNr).F_LP = 1.0#
        S1.S(CaseNr).F_LV = 1.0#

        S1.S(CaseNr).F_ANCH_P = 1.1
        S1.S(CaseNr).F_ANCH_T = 1.1
        S1.S(CaseNr).F_Wall = 1
        S1.S(CaseNr).F_gDSTAB = 1.1
        S1.S(CaseNr).F_gSTAB = 0.9
        S1.S(CaseNr).F_RES = 1
        S1.S(CaseNr).F_WaterDR = 1
        S1.S(CaseNr).F_WaterRES = 1
        ' The hydraulic destabilising factor is 1.0 here, where cases 0 and 1 use 1.35.
        S1.S(CaseNr).F_HYDgDST = 1.0#
        S1.S(CaseNr).F_HYDgSTAB = 0.9
        S1.S(CaseNr).F_DriveEarth = 1.0#

        S1.S(CaseNr).UseGlobalMultiplierInParatie = False
        S1.S(CaseNr).F_LPfavor = 1#
        S1.S(CaseNr).F_LVfavor = 0

        S1.S(CaseNr).UseWallFS = True
        S1.S(CaseNr).AllowFSgeoUSER = False
        S1.S(CaseNr).IsService = False

        S1.S(CaseNr).F_Qskin = 1.18
        S1.S(CaseNr).F_FrNailM = 1.12
        S1.S(CaseNr).F_CnailM = 1.12
        S1.S(CaseNr).F_SuNailM = 1.18
        S1.S(CaseNr).F_PL = 1
        S1.S(CaseNr).F_EksB = 1
        S1.S(CaseNr).F_QskinNails = S1.S(CaseNr).F_Qskin
        S1.S(CaseNr).RcombPiles = 3
        S1.S(CaseNr).RcombHelical = 3

        S1.S(CaseNr).F_Slope = 1.0#
        S1.S(CaseNr).F_Bearing = 1
        ' F_BearingMSE is derived from F_Bearing instead of being written as a number, so both are
        ' 1. Changing F_Bearing above carries over to the MSE value.
        S1.S(CaseNr).F_BearingMSE = S1.S(CaseNr).F_Bearing
        S1.S(CaseNr).F_Sliding = 1.0#
        S1.S(CaseNr).UseOnlyInSlope = False
        S1.S(CaseNr).UseInSlope = True

        S1.S(CaseNr).UseFS_STR_Nails = False
        S1.S(CaseNr).FS_STR_NAILS = 1.0#

        S1.S(CaseNr).UseCustomFS_DriveActive = False
        S1.S(CaseNr).FS_DriveActive = 1.0#
        S1.S(CaseNr).UseCustomFS_DriveAtRest = False
        S1.S(CaseNr).FS_DriveAtRest = 1.0#

        S1.S(CaseNr).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseNr).SlopeLinkCase = 0
        S1.S(CaseNr).HasFSslopeRequirements = True
        S1.S(CaseNr).FS_SlopeMinRequired_0General = 1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_1Excavate = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_2Temporary = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_3Permanent = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_5ExtremeWater = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_4ExtremeEQK = -1.0#
        S1.S(CaseNr).DivideRatEnd = False

        S1.S(CaseNr).FS_STR_SoilNailFacing = 1.1
        S1.S(CaseNr).UseFS_STR_SoinNailFacing = True
        S1.S(CaseNr).FS_STR_SoilNailFacingPermanent = 1.1

        Set_MSE_DefaultParameters(S1.S(CaseNr), IsAASHTO:=False)
    End Sub


    ' InfoRef: RENVEVO_2010\Load_and_FS_Codes.vb
    Public Sub Set_PAS8810_2016_Standard(ByRef S1 As General_SoilCode)
        ' This routine writes case 0 and case 1 with the same factor values as the routine above,
        ' under different names. Case 2 is an uplift case instead of an accidental one. Every case
        ' also gets an accidental factor object.
        S1.ResetCases(2)
        S1.Name = "PAS 8810:2016"
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 0
        Dim CaseNr As Integer = 0
        S1.S(CaseNr).Name = "DA 1-1"
        S1.S(CaseNr).Description = "STR case 1 for Eurocode 7, 1997)"
        S1.S(CaseNr).F_C = 1
        S1.S(CaseNr).F_Fr = 1
        S1.S(CaseNr).F_Su = 1
        S1.S(CaseNr).F_EQ = 0.0#
        S1.S(CaseNr).F_LP = 1.35
        S1.S(CaseNr).F_LV = 1.5
        S1.S(CaseNr).F_ANCH_P = 1.1
        S1.S(CaseNr).F_ANCH_T = 1.1
        S1.S(CaseNr).F_Wall = 1
        S1.S(CaseNr).F_gDSTAB = 1.1
        S1.S(CaseNr).F_gSTAB = 0.9
        S1.S(CaseNr).F_RES = 1
        S1.S(CaseNr).F_WaterDR = 1.35
        S1.S(CaseNr).F_WaterRES = 1
        S1.S(CaseNr).F_HYDgDST = 1.35
        S1.S(CaseNr).F_HYDgSTAB = 0.9
        S1.S(CaseNr).F_DriveEarth = 1.35

        S1.S(CaseNr).UseGlobalMultiplierInParatie = True
        S1.S(CaseNr).F_LPfavor = 1#
        S1.S(CaseNr).F_LVfavor = 0

        S1.S(CaseNr).UseWallFS = True
        S1.S(CaseNr).AllowFSgeoUSER = True
        S1.S(CaseNr).IsService = False

        S1.S(CaseNr).F_Qskin = S1.S(CaseNr).F_Su

        S1.S(CaseNr).F_QskinNails = S1.S(CaseNr).F_Qskin

        S1.S(CaseNr).F_CnailM = 1
        S1.S(CaseNr).F_FrNailM = 1
        S1.S(CaseNr).F_SuNailM = 1
        S1.S(CaseNr).F_PL = 1
        S1.S(CaseNr).F_EksB = 1

        S1.RedimPileResistanceCases(2, 2)
        Dim PileR As New PileResistanceFactors(0)
        PileR.SetDefaultEC7(S1.PileR)

        S1.S(CaseNr).RcombPiles = 0
        S1.S(CaseNr).RcombHelical = 0

        S1.S(CaseNr).F_Slope = 1
        S1.S(CaseNr).F_Bearing = 1
        S1.S(CaseNr).F_BearingMSE = 1
        S1.S(CaseNr).F_Sliding = 1
        S1.S(CaseNr).UseOnlyInSlope = False
        S1.S(CaseNr).UseInSlope = True

        S1.S(CaseNr).UseFS_STR_Nails = False ' Eurocode follows wall codes directly, i.e. nail design from soil report!
        S1.S(CaseNr).FS_STR_NAILS = 1.0#

        S1.S(CaseNr).UseCustomFS_DriveActive = False
        S1.S(CaseNr).FS_DriveActive = 1.0#
        S1.S(CaseNr).UseCustomFS_DriveAtRest = False
        S1.S(CaseNr).FS_DriveAtRest = 1.0#

        S1.S(CaseNr).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseNr).SlopeLinkCase = 0
        S1.S(CaseNr).HasFSslopeRequirements = True
        S1.S(CaseNr).FS_SlopeMinRequired_0General = 1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_1Excavate = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_2Temporary = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_3Permanent = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_5ExtremeWater = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_4ExtremeEQK = -1.0#
        S1.S(CaseNr).DivideRatEnd = False

        S1.S(CaseNr).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseNr).UseFS_STR_SoinNailFacing = True
        S1.S(CaseNr).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(CaseNr), IsAASHTO:=False)
        ' The accidental settings are written after Set_MSE_DefaultParameters, so that call cannot
        ' overwrite them for this case.
        S1.S(CaseNr).HasAccidentalEC7 = True
        ' A new AASHTO_LoadFactor is created for each case, so no two cases share one instance.
        ' Editing one case's accidental bounds leaves the others unchanged.
        S1.S(CaseNr).FS_AccidentalEC7 = New AASHTO_LoadFactor With {.ValMax = 1.0#, .ValMin = 0.0#}

        CaseNr = 1
        S1.S(CaseNr).Name = "DA-1:2"
        S1.S(CaseNr).F_C = 1.25
        S1.S(CaseNr).F_Fr = 1.25
        S1.S(CaseNr).F_Su = 1.4
        S1.S(CaseNr).F_EQ = 0.0#
        S1.S(CaseNr).F_LP = 1.0#
        S1.S(CaseNr).F_LV = 1.3
        S1.S(CaseNr).F_ANCH_P = 1.1
        S1.S(CaseNr).F_ANCH_T = 1.1
        S1.S(CaseNr).F_Wall = 1
        S1.S(CaseNr).F_gDSTAB = 1.1
        S1.S(CaseNr).F_gSTAB = 0.9
        S1.S(CaseNr).F_RES = 1
        S1.S(CaseNr).F_WaterDR = 1
        S1.S(CaseNr).F_WaterRES = 1
        S1.S(CaseNr).F_HYDgDST = 1.35
        S1.S(CaseNr).F_HYDgSTAB = 0.9
        S1.S(CaseNr).F_DriveEarth = 1.0#

        S1.S(CaseNr).UseGlobalMultiplierInParatie = False
        S1.S(CaseNr).F_LPfavor = 1#
        S1.S(CaseNr).F_LVfavor = 0

        S1.S(CaseNr).UseWallFS = True
        S1.S(CaseNr).AllowFSgeoUSER = False
        S1.S(CaseNr).IsService = False

        S1.S(CaseNr).F_Qskin = 1.4
        S1.S(CaseNr).F_FrNailM = 1.35
        S1.S(CaseNr).F_CnailM = 1.7
        S1.S(CaseNr).F_SuNailM = 1.4
        S1.S(CaseNr).F_PL = 1
        S1.S(CaseNr).F_EksB = 1
        S1.S(CaseNr).F_QskinNails = S1.S(CaseNr).F_Qskin

        S1.S(CaseNr).RcombPiles = 3
        S1.S(CaseNr).RcombHelical = 3
        S1.S(CaseNr).F_Slope = 1.0#
        S1.S(CaseNr).F_Bearing = 1
        S1.S(CaseNr).F_BearingMSE = 1
        S1.S(CaseNr).F_Sliding = 1.0#
        S1.S(CaseNr).UseOnlyInSlope = False
        S1.S(CaseNr).UseInSlope = True

        S1.S(CaseNr).UseFS_STR_Nails = False
        S1.S(CaseNr).FS_STR_NAILS = 1.0#

        S1.S(CaseNr).UseCustomFS_DriveActive = False
        S1.S(CaseNr).FS_DriveActive = 1.0#
        S1.S(CaseNr).UseCustomFS_DriveAtRest = False
        S1.S(CaseNr).FS_DriveAtRest = 1.0#

        S1.S(CaseNr).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseNr).SlopeLinkCase = 0
        S1.S(CaseNr).HasFSslopeRequirements = True
        S1.S(CaseNr).FS_SlopeMinRequired_0General = 1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_1Excavate = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_2Temporary = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_3Permanent = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_5ExtremeWater = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_4ExtremeEQK = -1.0#
        S1.S(CaseNr).DivideRatEnd = False

        S1.S(CaseNr).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseNr).UseFS_STR_SoinNailFacing = True
        S1.S(CaseNr).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(CaseNr), IsAASHTO:=False)
        S1.S(CaseNr).HasAccidentalEC7 = True
        S1.S(CaseNr).FS_AccidentalEC7 = New AASHTO_LoadFactor With {.ValMax = 1.0#, .ValMin = 0.0#}


        CaseNr = 2
        ' The uplift case repeats the strength and load factors of case 1 (1.25, 1.25, 1.4,
        ' permanent 1.0, variable 1.3). It differs in the favourable permanent load factor.
        S1.S(CaseNr).Name = "UPL"

        S1.S(CaseNr).F_C = 1.25
        S1.S(CaseNr).F_Fr = 1.25
        S1.S(CaseNr).F_Su = 1.4
        S1.S(CaseNr).F_EQ = 0.0#
        S1.S(CaseNr).F_LP = 1.0#
        S1.S(CaseNr).F_LV = 1.3

        S1.S(CaseNr).F_ANCH_P = 1.1
        S1.S(CaseNr).F_ANCH_T = 1.1
        S1.S(CaseNr).F_Wall = 1
        S1.S(CaseNr).F_gDSTAB = 1.1
        S1.S(CaseNr).F_gSTAB = 0.9
        S1.S(CaseNr).F_RES = 1
        S1.S(CaseNr).F_WaterDR = 1
        S1.S(CaseNr).F_WaterRES = 1
        S1.S(CaseNr).F_HYDgDST = 1.35
        S1.S(CaseNr).F_HYDgSTAB = 0.9
        S1.S(CaseNr).F_DriveEarth = 1

        S1.S(CaseNr).UseGlobalMultiplierInParatie = False
        ' In the uplift case, favourable permanent load is reduced to 0.9, where cases 0 and 1
        ' keep 1.0.
        S1.S(CaseNr).F_LPfavor = 0.9
        S1.S(CaseNr).F_LVfavor = 0

        S1.S(CaseNr).UseWallFS = True
        S1.S(CaseNr).AllowFSgeoUSER = False
        S1.S(CaseNr).IsService = False

        S1.S(CaseNr).F_Qskin = 1.4
        S1.S(CaseNr).F_FrNailM = 1.35
        S1.S(CaseNr).F_CnailM = 1.7
        S1.S(CaseNr).F_SuNailM = 1.4
        S1.S(CaseNr).F_PL = 1
        S1.S(CaseNr).F_EksB = 1
        S1.S(CaseNr).F_QskinNails = S1.S(CaseNr).F_Qskin

        S1.S(CaseNr).RcombPiles = 3
        S1.S(CaseNr).RcombHelical = 3
        S1.S(CaseNr).F_Slope = 1.0#
        S1.S(CaseNr).F_Bearing = 1
        S1.S(CaseNr).F_BearingMSE = 1
        S1.S(CaseNr).F_Sliding = 1.0#
        S1.S(CaseNr).UseOnlyInSlope = False
        S1.S(CaseNr).UseInSlope = True

        S1.S(CaseNr).UseFS_STR_Nails = False
        S1.S(CaseNr).FS_STR_NAILS = 1.0#

        S1.S(CaseNr).UseCustomFS_DriveActive = False
        S1.S(CaseNr).FS_DriveActive = 1.0#
        S1.S(CaseNr).UseCustomFS_DriveAtRest = False
        S1.S(CaseNr).FS_DriveAtRest = 1.0#

        S1.S(CaseNr).LinkCaseToSpecificSlopeCase = False
        S1.S(CaseNr).SlopeLinkCase = 0
        S1.S(CaseNr).HasFSslopeRequirements = True
        S1.S(CaseNr).FS_SlopeMinRequired_0General = 1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_1Excavate = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_2Temporary = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_3Permanent = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_5ExtremeWater = -1.0#
        S1.S(CaseNr).FS_SlopeMinRequired_4ExtremeEQK = -1.0#
        S1.S(CaseNr).DivideRatEnd = False

        S1.S(CaseNr).FS_STR_SoilNailFacing = 1.35
        S1.S(CaseNr).UseFS_STR_SoinNailFacing = True
        S1.S(CaseNr).FS_STR_SoilNailFacingPermanent = 1.5
        ' Here the accidental settings come before Set_MSE_DefaultParameters, the reverse of cases
        ' 0 and 1. If that routine writes these fields, the order decides the final value.
        S1.S(CaseNr).HasAccidentalEC7 = True
        S1.S(CaseNr).FS_AccidentalEC7 = New AASHTO_LoadFactor With {.ValMax = 1.0#, .ValMin = 0.0#}

        Set_MSE_DefaultParameters(S1.S(CaseNr), IsAASHTO:=False)
    End Sub

    ' SpecRef: AREMA_Manual_of_Railway_Engineering_2015_v1]
    ' InfoRef: AREMA_2015_Common_Values.pptx, Conversation_with_AREMA_24_AUG_2016.Docx
    Public Sub Set_AREMA_2020_Combs(ByRef S1 As General_SoilCode, Optional OverWriteName As String = "")
        S1.ResetCases(9)
        S1.HasGeneralCodeMode = True
        ' The ASD routine below sets CANADIAN_CASE_2_CRANE instead of this constant.
        S1.GeneralCodeMode = CANADIAN_CASE_3_CRANE
        S1.Name = "AREMA 2021"
        ' Only a non-empty OverWriteName replaces the default name set on the line above.
        If OverWriteName <> "" Then S1.Name = OverWriteName

        ' Pile tables are sized as in the Eurocode routines. The plain table is then filled with
        ' SetDefaultServiceUSA instead of the EC7 defaults. An AASHTO table is also filled and
        ' flagged through HasAASHTOdefs.
        S1.RedimPileResistanceCases(2, 2)
        Dim PileR As New PileResistanceFactors(0)
        PileR.SetDefaultServiceUSA(S1.PileR)
        SetUpAASHTO_PileResistanceFactors_9TH(S1.PileR_AASHTO)
        S1.HasAASHTOdefs = True
        Dim i As Integer = 0

        ' Each index is paired with its group constant by hand. Inserting a group means
        ' renumbering the indices after it and raising the ResetCases argument.
        i = 0
        SetAREMAcombonSet(S1.S(i), AREMA_GROUP_I)
        i = 1
        SetAREMAcombonSet(S1.S(i), AREMA_GROUP_IA)
        i = 2
        SetAREMAcombonSet(S1.S(i), AREMA_GROUP_II)
        i = 3
        SetAREMAcombonSet(S1.S(i), AREMA_GROUP_III)
        i = 4
        SetAREMAcombonSet(S1.S(i), AREMA_GROUP_IV)
        i = 5
        SetAREMAcombonSet(S1.S(i), AREMA_GROUP_V)
        i = 6
        SetAREMAcombonSet(S1.S(i), AREMA_GROUP_VI)
        i = 7
        SetAREMAcombonSet(S1.S(i), AREMA_GROUP_VII)
        i = 8
        SetAREMAcombonSet(S1.S(i), AREMA_GROUP_VIII)
        i = 9
        SetAREMAcombonSet(S1.S(i), AREMA_GROUP_IX)

    End Sub
    Public Sub Set_AREMA_2020_Combs_ASD(ByRef S1 As General_SoilCode, Optional OverWriteName As String = "")
        Dim i As Integer
        ' The highest index comes from the difference between the last and first ASD group
        ' constants. For example, if the constants were eight apart, cases 0 to 8 would exist. The
        ' loop below then fills exactly those nine, since it also runs from the first constant to
        ' the last.
        S1.ResetCases(AREMA_GROUP_IX_ASD - AREMA_GROUP_I_ASD)
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = CANADIAN_CASE_2_CRANE
        S1.Name = "AREMA 2021 (ASD)"
        If OverWriteName <> "" Then S1.Name = OverWriteName

        S1.RedimPileResistanceCases(2, 2)
        Dim PileR As New PileResistanceFactors(0)
        PileR.SetDefaultServiceUSA(S1.PileR)
        SetUpAASHTO_PileResistanceFactors_9TH(S1.PileR_AASHTO)
        S1.HasAASHTOdefs = True
        ' i starts at -1 and is incremented before it is used, so the first group lands in S(0).
        i = -1
        ' Every integer from AREMA_GROUP_I_ASD to AREMA_GROUP_IX_ASD is passed to
        ' SetAREMAcombonSet. The ASD group constants therefore have to form a consecutive run for
        ' each group to be covered once and to match the array size set above.
        For Combo As Integer = AREMA_GROUP_I_ASD To AREMA_GROUP_IX_ASD

            i = i + 1
            SetAREMAcombonSet(S1.S(i), Combo)
        Next
    End Sub

End Module
End Namespace
