' Set_Default_AASHTO_GSBWT2_LRFD fills a General_SoilCode with three preset cases. It resets the
' code to three cases, switches on general code mode 4 and AASHTO definitions, and loads USA
' service pile resistance defaults through a temporary PileResistanceFactors object. It then
' writes the factors of case 0 (a service case with unit factors and minimum slope safety
' factors), case 1 (factored, no earthquake load) and case 2 (factored, with earthquake load). All
' three cases are written through the shared index NC, so each assignment goes to the case named
' by the most recent NC line above it. Each case calls Set_MSE_DefaultParameters before its
' gravity-wall factors are written.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    Public Sub Set_Default_AASHTO_GSBWT2_LRFD(ByRef S1 As General_SoilCode)
        Dim NC As Integer
        Dim RF As New PileResistanceFactors(0)

        ' The code below writes S(0), S(1) and S(2), so it relies on ResetCases(2) leaving index 2
        ' valid.
        S1.ResetCases(2)

        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 4

        S1.Name = "AASHTO-17, GSBTW-2"


        ' The pile resistance table is sized before SetDefaultServiceUSA fills S1.PileR; RF serves
        ' only this call.
        S1.RedimPileResistanceCases(2, 2)
        RF.SetDefaultServiceUSA(S1.PileR)


        S1.HasAASHTOdefs = True
        NC = 0 ' all

        S1.S(NC).Name = "All"
        S1.S(NC).Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"



        ' In case 0 the load and strength factors are 1, which leaves values unchanged whether a
        ' factor multiplies or divides them.
        S1.S(NC).F_C = 1
        S1.S(NC).F_Fr = 1
        S1.S(NC).F_Su = 1
        S1.S(NC).F_EQ = 1
        S1.S(NC).F_LP = 1
        S1.S(NC).F_LV = 1

        S1.S(NC).F_ANCH_P = 1
        S1.S(NC).F_ANCH_T = 1

        S1.S(NC).F_Wall = 1

        S1.S(NC).F_gDSTAB = 1
        S1.S(NC).F_gSTAB = 1

        S1.S(NC).F_RES = 1

        S1.S(NC).F_WaterDR = 1
        S1.S(NC).F_WaterRES = 1
        S1.S(NC).F_HYDgDST = 1
        S1.S(NC).F_HYDgSTAB = 1


        S1.S(NC).F_DriveEarth = 1
        S1.S(NC).UseGlobalMultiplierInParatie = False
        S1.S(NC).F_LPfavor = 1
        S1.S(NC).F_LVfavor = 1


        S1.S(NC).UseWallFS = False

        S1.S(NC).AllowFSgeoUSER = True
        S1.S(NC).IsService = True

        S1.S(NC).F_Qskin = 1
        ' Nail pullout in case 0 gets its own factors of 2 and 1.8, while the general skin factor
        ' stays at 1.
        S1.S(NC).F_QskinNails = 2
        S1.S(NC).F_QskinNailsTests = 1.8

        S1.S(NC).F_CnailM = 1
        S1.S(NC).F_FrNailM = 1
        S1.S(NC).F_SuNailM = 1


        S1.S(NC).F_PL = 1
        S1.S(NC).F_EksB = 1

        S1.S(NC).RcombPiles = RcombinationPiles.Santoyo
        S1.S(NC).RcombHelical = RcombinationHelical.BrownQUICK

        S1.S(NC).F_Slope = 1

        S1.S(NC).F_Bearing = 1
        S1.S(NC).F_Sliding = 1
        S1.S(NC).F_BearingMSE = 1

        S1.S(NC).UseOnlyInSlope = False
        S1.S(NC).UseInSlope = True

        ' F_Bearing is 1 at this point, so this copy leaves F_BearingMSE at 1; cases 1 and 2 set
        ' F_BearingMSE on its own instead of copying it.
        S1.S(NC).F_BearingMSE = S1.S(NC).F_Bearing

        S1.S(NC).UseFS_STR_Nails = True
        S1.S(NC).FS_STR_NAILS = 2
        S1.S(NC).UseCustomFS_DriveActive = False

        S1.S(NC).FS_DriveActive = 1
        S1.S(NC).UseCustomFS_DriveAtRest = False

        S1.S(NC).FS_DriveAtRest = 1

        S1.S(NC).LinkCaseToSpecificSlopeCase = False
        S1.S(NC).SlopeLinkCase = 0

        S1.S(NC).HasFSslopeRequirements = True
        ' Only case 0 turns on slope requirements and gives a positive minimum for each situation.
        S1.S(NC).FS_SlopeMinRequired_0General = 1

        S1.S(NC).FS_SlopeMinRequired_1Excavate = 1.2
        ' Rounded to three decimals: 4/3 gives 1.333 and 1/0.65 gives 1.538.
        S1.S(NC).FS_SlopeMinRequired_2Temporary = Math.Round(4 / 3, 3)
        S1.S(NC).FS_SlopeMinRequired_3Permanent = Math.Round(1 / 0.65, 3)
        S1.S(NC).FS_SlopeMinRequired_5ExtremeWater = 1.1

        S1.S(NC).FS_SlopeMinRequired_4ExtremeEQK = 1.1
        S1.S(NC).DivideRatEnd = False

        S1.S(NC).FS_STR_SoilNailFacing = 1.35
        S1.S(NC).UseFS_STR_SoinNailFacing = True
        S1.S(NC).FS_STR_SoilNailFacingPermanent = 1.5

        ' The gravity-wall factors are assigned after this call, so the values below are the ones
        ' left in the case.
        Set_MSE_DefaultParameters(S1.S(NC), True)

        S1.S(NC).UseCustomGravityWallFactors = False
        S1.S(NC).F_gWall_Bearing = 1
        S1.S(NC).F_gWall_Sliding = 1
        S1.S(NC).F_gBackFill_Bearing = 1
        S1.S(NC).F_gBackFill_Sliding = 1






        NC = 1 ' LRFD-2


        ' Case 1 matches case 2 except for its name, F_EQ (0 here, 1 there), F_LV (1.6 here, 1
        ' there) and F_BearingMSE.
        S1.S(NC).Name = "LRDF-2"
        S1.S(NC).Description = ""


        S1.S(NC).F_C = 1
        S1.S(NC).F_Fr = 1
        S1.S(NC).F_Su = 1
        S1.S(NC).F_EQ = 0
        S1.S(NC).F_LP = 1.2
        S1.S(NC).F_LV = 1.6

        S1.S(NC).F_ANCH_P = 1.11
        S1.S(NC).F_ANCH_T = 1

        S1.S(NC).F_Wall = 1

        S1.S(NC).F_gDSTAB = 1
        S1.S(NC).F_gSTAB = 1

        ' 1.1111111111111112 is the double value of 1/0.9.
        S1.S(NC).F_RES = 1.1111111111111112

        S1.S(NC).F_WaterDR = 1
        S1.S(NC).F_WaterRES = 1
        S1.S(NC).F_HYDgDST = 1
        S1.S(NC).F_HYDgSTAB = 1


        ' Unlike case 0, the driving-earth factor is 1.6 and the global multiplier is switched on,
        ' with favourable factors 0.9 and 0 against 1 and 1 in case 0.
        S1.S(NC).F_DriveEarth = 1.6
        S1.S(NC).UseGlobalMultiplierInParatie = True
        S1.S(NC).F_LPfavor = 0.9
        S1.S(NC).F_LVfavor = 0


        S1.S(NC).UseWallFS = False

        S1.S(NC).AllowFSgeoUSER = True
        S1.S(NC).IsService = False

        S1.S(NC).F_Qskin = 1
        S1.S(NC).F_QskinNails = 1.54
        S1.S(NC).F_QskinNailsTests = 1.39

        S1.S(NC).F_CnailM = 1
        S1.S(NC).F_FrNailM = 1
        S1.S(NC).F_SuNailM = 1


        S1.S(NC).F_PL = 1
        S1.S(NC).F_EksB = 1

        S1.S(NC).RcombPiles = RcombinationPiles.Santoyo
        S1.S(NC).RcombHelical = RcombinationHelical.BrownQUICK


        S1.S(NC).F_Slope = 1

        S1.S(NC).F_Bearing = 1.818
        S1.S(NC).F_Sliding = 1
        ' 1.5384615384615383 is the double value of 1/0.65, the ratio that case 0 rounds to 1.538
        ' for its permanent slope minimum.
        S1.S(NC).F_BearingMSE = 1.5384615384615383


        S1.S(NC).UseOnlyInSlope = False
        S1.S(NC).UseInSlope = False

        S1.S(NC).UseFS_STR_Nails = False
        S1.S(NC).FS_STR_NAILS = 1

        S1.S(NC).UseCustomFS_DriveActive = False

        ' FS_DriveActive holds 1.6 even though its custom flag is False, while the at-rest value
        ' 1.35 has its flag switched on.
        S1.S(NC).FS_DriveActive = 1.6
        S1.S(NC).UseCustomFS_DriveAtRest = True

        S1.S(NC).FS_DriveAtRest = 1.35

        S1.S(NC).LinkCaseToSpecificSlopeCase = False
        S1.S(NC).SlopeLinkCase = 0

        ' Slope requirements are off here; the situation minimums are -1, and only the general
        ' entry keeps 1.
        S1.S(NC).HasFSslopeRequirements = False
        S1.S(NC).FS_SlopeMinRequired_0General = 1

        S1.S(NC).FS_SlopeMinRequired_1Excavate = -1
        S1.S(NC).FS_SlopeMinRequired_2Temporary = -1
        S1.S(NC).FS_SlopeMinRequired_3Permanent = -1
        S1.S(NC).FS_SlopeMinRequired_5ExtremeWater = -1

        S1.S(NC).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(NC).DivideRatEnd = False

        S1.S(NC).FS_STR_SoilNailFacing = 1.35
        S1.S(NC).UseFS_STR_SoinNailFacing = True
        S1.S(NC).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(NC), True)
        ' Cases 1 and 2 switch custom gravity-wall factors on, whereas case 0 stores unit values
        ' with the switch off.
        S1.S(NC).UseCustomGravityWallFactors = True
        S1.S(NC).F_gWall_Bearing = 1.25
        S1.S(NC).F_gWall_Sliding = 0.9
        S1.S(NC).F_gBackFill_Bearing = 1.35
        S1.S(NC).F_gBackFill_Sliding = 1




        ' The earthquake case repeats case 1, with F_EQ raised to 1 and F_LV lowered to 1.
        NC = 2 'LRFD-12
        S1.S(NC).Name = "LRFD-12 (EQ)"
        S1.S(NC).Description = ""


        S1.S(NC).F_C = 1
        S1.S(NC).F_Fr = 1
        S1.S(NC).F_Su = 1
        S1.S(NC).F_EQ = 1
        S1.S(NC).F_LP = 1.2
        S1.S(NC).F_LV = 1

        S1.S(NC).F_ANCH_P = 1.11
        S1.S(NC).F_ANCH_T = 1

        S1.S(NC).F_Wall = 1

        S1.S(NC).F_gDSTAB = 1
        S1.S(NC).F_gSTAB = 1

        S1.S(NC).F_RES = 1.1111111111111112

        S1.S(NC).F_WaterDR = 1
        S1.S(NC).F_WaterRES = 1
        S1.S(NC).F_HYDgDST = 1
        S1.S(NC).F_HYDgSTAB = 1


        S1.S(NC).F_DriveEarth = 1.6
        S1.S(NC).UseGlobalMultiplierInParatie = True
        S1.S(NC).F_LPfavor = 0.9
        S1.S(NC).F_LVfavor = 0


        S1.S(NC).UseWallFS = False

        S1.S(NC).AllowFSgeoUSER = True
        S1.S(NC).IsService = False

        S1.S(NC).F_Qskin = 1
        S1.S(NC).F_QskinNails = 1.54
        S1.S(NC).F_QskinNailsTests = 1.39

        S1.S(NC).F_CnailM = 1
        S1.S(NC).F_FrNailM = 1
        S1.S(NC).F_SuNailM = 1


        S1.S(NC).F_PL = 1
        S1.S(NC).F_EksB = 1

        S1.S(NC).RcombPiles = RcombinationPiles.Santoyo
        S1.S(NC).RcombHelical = RcombinationHelical.BrownQUICK


        S1.S(NC).F_Slope = 1

        S1.S(NC).F_Bearing = 1.818
        S1.S(NC).F_Sliding = 1

        ' 1.846153846153846 is 1.2 times the case 1 value, which equals 1.2/0.65.
        S1.S(NC).F_BearingMSE = 1.846153846153846


        S1.S(NC).UseOnlyInSlope = False
        S1.S(NC).UseInSlope = False

        S1.S(NC).UseFS_STR_Nails = False
        S1.S(NC).FS_STR_NAILS = 1

        S1.S(NC).UseCustomFS_DriveActive = False

        S1.S(NC).FS_DriveActive = 1.6
        S1.S(NC).UseCustomFS_DriveAtRest = True

        S1.S(NC).FS_DriveAtRest = 1.35

        S1.S(NC).LinkCaseToSpecificSlopeCase = False
        S1.S(NC).SlopeLinkCase = 0

        S1.S(NC).HasFSslopeRequirements = False
        S1.S(NC).FS_SlopeMinRequired_0General = 1

        S1.S(NC).FS_SlopeMinRequired_1Excavate = -1
        S1.S(NC).FS_SlopeMinRequired_2Temporary = -1
        S1.S(NC).FS_SlopeMinRequired_3Permanent = -1
        S1.S(NC).FS_SlopeMinRequired_5ExtremeWater = -1

        S1.S(NC).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(NC).DivideRatEnd = False

        S1.S(NC).FS_STR_SoilNailFacing = 1.35
        S1.S(NC).UseFS_STR_SoinNailFacing = True
        S1.S(NC).FS_STR_SoilNailFacingPermanent = 1.5

        ' As in the other cases, the gravity-wall assignments follow this call and are the values
        ' that remain.
        Set_MSE_DefaultParameters(S1.S(NC), True)
        S1.S(NC).UseCustomGravityWallFactors = True
        S1.S(NC).F_gWall_Bearing = 1.25
        S1.S(NC).F_gWall_Sliding = 0.9
        S1.S(NC).F_gBackFill_Bearing = 1.35
        S1.S(NC).F_gBackFill_Sliding = 1


    End Sub

End Module
End Namespace
