Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    Public Sub Set_Default_PENDOT_AASHTO(ByRef S1 As MOD_SoilCodes.General_SoilCode)
        'PENDOT AASHTO 2019

        Dim A As New MOD_SoilCodes.PileResistanceFactors(0)
        Dim I As Integer

        ' The blocks below write S1.S(0) through S1.S(5), so six case entries must exist after
        ' this call.
        S1.ResetCases(5)
        S1.HasGeneralCodeMode = True
        ' GeneralCodeMode is set together with HasGeneralCodeMode = True, which marks S1 as
        ' defined by the PENDOT mode.
        S1.GeneralCodeMode = MOD_SoilCodes.SoilCodeDefinitions.PENDOT

        S1.Name = "PEN DOT AASHTO (2019)"
        ' This runs before SetDefaultServiceUSA, so S1.PileR already has these dimensions when the
        ' defaults are written into it.
        S1.RedimPileResistanceCases(2, 2)
        A.SetDefaultServiceUSA(S1.PileR)
        S1.HasAASHTOdefs = True


        I = 0
        '***SERVICE I   Basic combination relating to normal use without wind
        S1.S(I).Name = "SERV I"
        S1.S(I).Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"

        S1.S(I).F_C = 1
        S1.S(I).F_Fr = 1
        S1.S(I).F_Su = 1
        S1.S(I).F_EQ = 1  'kept in case the coefficient for full EQK is needed for displacement analysis

        S1.S(I).F_LP = 1
        S1.S(I).F_LV = 1
        S1.S(I).F_ANCH_P = 1
        S1.S(I).F_ANCH_T = 1
        S1.S(I).F_Wall = 1
        S1.S(I).F_gDSTAB = 1
        S1.S(I).F_gSTAB = 1
        S1.S(I).F_RES = 1

        S1.S(I).F_WaterDR = 1    'water for drive
        S1.S(I).F_WaterRES = 1   'WATER FOR RESISTANCE

        'distinguish in resisting and driving disturbing
        S1.S(I).F_HYDgDST = 1
        S1.S(I).F_HYDgSTAB = 1
        S1.S(I).F_DriveEarth = 1.0
        S1.S(I).UseGlobalMultiplierInParatie = False

        S1.S(I).F_LPfavor = 1
        S1.S(I).F_LVfavor = 1
        S1.S(I).UseWallFS = False
        S1.S(I).AllowFSgeoUSER = True   ' AllowFSgeoUSER
        S1.S(I).IsService = True
        S1.S(I).F_Qskin = 1
        ' The service case checks nails with FS_STR_NAILS 2.0 and UseFS_STR_Nails True. The
        ' strength and extreme cases turn that check off and instead use F_QskinNails 1.54 and
        ' F_QskinNailsTests 1.39.
        S1.S(I).F_QskinNails = 2.0
        S1.S(I).F_QskinNailsTests = 1.8
        S1.S(I).F_CnailM = 1
        S1.S(I).F_FrNailM = 1
        S1.S(I).F_SuNailM = 1

        S1.S(I).F_PL = 1
        S1.S(I).F_EksB = 1
        S1.S(I).RcombPiles = 0
        S1.S(I).RcombHelical = 2

        S1.S(I).F_Slope = 1 'COMMON ONE, AS BEARING FACTORS ARE AVAILABLE RIGHT BELOW
        S1.S(I).F_Bearing = 1
        S1.S(I).F_Sliding = 1
        S1.S(I).F_BearingMSE = 1  'CAN BE LOWER THAN UNITY ACCORDING TO FHWA

        S1.S(I).UseOnlyInSlope = False

        ' This is the only case with both UseInSlope and HasFSslopeRequirements True. The slope
        ' minima below are therefore active only for the service case.
        S1.S(I).UseInSlope = True
        S1.S(I).UseFS_STR_Nails = True
        S1.S(I).FS_STR_NAILS = 2.0
        S1.S(I).UseCustomFS_DriveActive = False
        S1.S(I).FS_DriveActive = 1
        S1.S(I).UseCustomFS_DriveAtRest = False
        S1.S(I).FS_DriveAtRest = 1
        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0

        S1.S(I).HasFSslopeRequirements = True
        S1.S(I).FS_SlopeMinRequired_0General = 1.0
        S1.S(I).FS_SlopeMinRequired_1Excavate = 1.2
        ' Rounded to three places when stored: 1 / 0.75 gives 1.333 here, and 1 / 0.65 on the next
        ' line gives 1.538. Any check against these minima compares with the rounded values.
        S1.S(I).FS_SlopeMinRequired_2Temporary = Math.Round(1 / 0.75, 3)
        S1.S(I).FS_SlopeMinRequired_3Permanent = Math.Round(1 / 0.65, 3)
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = 1.1

        S1.S(I).DivideRatEnd = False

        ' The soil nail facing factors, 1.35 temporary and 1.5 permanent, are the same in all six
        ' cases.
        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).UseFS_STR_SoinNailFacing = True
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(I), True)

        S1.S(I).UseCustomGravityWallFactors = False
        S1.S(I).F_gWall_Bearing = 1
        S1.S(I).F_gWall_Sliding = 1
        S1.S(I).F_gBackFill_Bearing = 1
        S1.S(I).F_gBackFill_Sliding = 1

        '***STRENGTH I Load Combination relating to normal use without wind
        I = 1
        S1.S(I).Name = "STR I"
        S1.S(I).Description = "Basic load combination relating to normal use without wind (with min factors for permanent favorable loads). Combination is not applicable to slope stability analysis."

        S1.S(I).F_C = 1
        S1.S(I).F_Fr = 1
        S1.S(I).F_Su = 1
        S1.S(I).F_EQ = 0

        S1.S(I).F_LP = 1.25
        S1.S(I).F_LV = 1.75
        ' F_ANCH_P is 1.11 in every case except service, which uses 1.
        S1.S(I).F_ANCH_P = 1.11
        S1.S(I).F_ANCH_T = 1
        S1.S(I).F_Wall = 1
        S1.S(I).F_gDSTAB = 1
        S1.S(I).F_gSTAB = 1
        ' F_RES is 1.33 in the three strength cases and 1 in the service and extreme cases.
        S1.S(I).F_RES = 1.33

        S1.S(I).F_WaterDR = 1    'water for drive
        S1.S(I).F_WaterRES = 1   'WATER FOR RESISTANCE

        'distinguish in resisting and driving disturbing
        S1.S(I).F_HYDgDST = 1
        S1.S(I).F_HYDgSTAB = 1
        ' F_DriveEarth is 1.35 in every case except service, which uses 1.0.
        S1.S(I).F_DriveEarth = 1.35
        S1.S(I).UseGlobalMultiplierInParatie = False

        S1.S(I).F_LPfavor = 0.9
        ' The strength and extreme cases reduce the favorable factors to 0.9 for LP and 0 for LV.
        ' The service case keeps both at 1.
        S1.S(I).F_LVfavor = 0.0
        S1.S(I).UseWallFS = False
        S1.S(I).AllowFSgeoUSER = True   'control using criteria
        S1.S(I).IsService = False
        S1.S(I).F_Qskin = 1
        S1.S(I).F_QskinNails = 1.54 ' RAISED FROM 1.45 TO 1.54 to be FS 2.0 in pile caacity bit wo be 1.35 with varible legnth Ko Davisson
        S1.S(I).F_QskinNailsTests = 1.39
        S1.S(I).F_CnailM = 1.0
        S1.S(I).F_FrNailM = 1.0
        S1.S(I).F_SuNailM = 1.0

        S1.S(I).F_PL = 1
        S1.S(I).F_EksB = 1
        S1.S(I).RcombPiles = 0
        S1.S(I).RcombHelical = 2

        S1.S(I).F_Slope = 1 'COMMON ONE, AS BEARING FACTORS ARE AVAILABLE RIGHT BELOW
        ' The strength and extreme cases all use this bearing factor, while the service case uses
        ' 1.
        S1.S(I).F_Bearing = 1.818 ' FS 2.2 for bearing Soils
        S1.S(I).F_Sliding = 1
        'IN FHWA GUDELINES MIGHT BE LOWER THAN 1, IN DEEBEX ALWAYS 1
        S1.S(I).F_BearingMSE = 1 / 0.65    ' FS 2.35 for MSE

        S1.S(I).UseOnlyInSlope = False

        S1.S(I).UseInSlope = False
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1
        ' These custom drive factors are switched on only in the strength and extreme cases. In
        ' the service case both flags are False and both values stay at 1.
        S1.S(I).UseCustomFS_DriveActive = True
        S1.S(I).FS_DriveActive = 1.5
        S1.S(I).UseCustomFS_DriveAtRest = True
        S1.S(I).FS_DriveAtRest = 1.35
        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0

        S1.S(I).HasFSslopeRequirements = False
        S1.S(I).FS_SlopeMinRequired_0General = 1.0
        ' Strength and extreme cases keep only the general minimum at 1.0. All other slope minima
        ' are -1 and HasFSslopeRequirements is False, which matches the description that these
        ' cases do not apply to slope stability.
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(I).DivideRatEnd = False

        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).UseFS_STR_SoinNailFacing = True
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(I), True)

        ' Custom gravity wall factors are on in every case except service, where all four factors
        ' are 1 and the flag is False.
        S1.S(I).UseCustomGravityWallFactors = True
        S1.S(I).F_gWall_Bearing = 1.25

        S1.S(I).F_gWall_Sliding = 0.9
        S1.S(I).F_gBackFill_Bearing = 1.35
        S1.S(I).F_gBackFill_Sliding = 1

        '***STRENGTH II Load Combination relating to the use of bridge
        I = 2
        S1.S(I).Name = "STR IP"
        S1.S(I).Description = "Basic load combination relating to normal use without wind (with max factors for permanent favorable loads). Combination is not applicable to slope stability analysis. All live loads factor to 1.35 whereas for pedestrian code uses 1.75. If pedestrian traffic then STR I will control."
        S1.S(I).F_C = 1
        S1.S(I).F_Fr = 1
        S1.S(I).F_Su = 1
        S1.S(I).F_EQ = 0

        S1.S(I).F_LP = 1.25
        S1.S(I).F_LV = 1.35
        S1.S(I).F_ANCH_P = 1.11
        S1.S(I).F_ANCH_T = 1
        S1.S(I).F_Wall = 1
        S1.S(I).F_gDSTAB = 1
        S1.S(I).F_gSTAB = 1
        S1.S(I).F_RES = 1.33

        S1.S(I).F_WaterDR = 1    'water for drive
        S1.S(I).F_WaterRES = 1   'WATER FOR RESISTANCE

        'distinguish in resisting and driving disturbing
        S1.S(I).F_HYDgDST = 1
        S1.S(I).F_HYDgSTAB = 1
        S1.S(I).F_DriveEarth = 1.35
        S1.S(I).UseGlobalMultiplierInParatie = False

        S1.S(I).F_LPfavor = 0.9
        S1.S(I).F_LVfavor = 0.0
        S1.S(I).UseWallFS = False
        S1.S(I).AllowFSgeoUSER = True   'control using criteria
        S1.S(I).IsService = False
        S1.S(I).F_Qskin = 1
        S1.S(I).F_QskinNails = 1.54 ' RAISED FROM 1.45 TO 1.54 to be FS 2.0 in pile caacity bit wo be 1.35 with varible legnth Ko Davisson
        S1.S(I).F_QskinNailsTests = 1.39
        S1.S(I).F_CnailM = 1.0
        S1.S(I).F_FrNailM = 1.0
        S1.S(I).F_SuNailM = 1.0
        S1.S(I).F_PL = 1
        S1.S(I).F_EksB = 1
        S1.S(I).RcombPiles = 0
        S1.S(I).RcombHelical = 2

        S1.S(I).F_Slope = 1 'COMMON ONE, AS BEARING FACTORS ARE AVAILABLE RIGHT BELOW
        S1.S(I).F_Bearing = 1.818 ' FS 2.2 for bearing Soils
        S1.S(I).F_Sliding = 1
        'IN FHWA GUDELINES MIGHT BE LOWER THAN 1, IN DEEBEX ALWAYS 1
        S1.S(I).F_BearingMSE = 1 / 0.65    ' FS 2.35 for MSE

        S1.S(I).UseOnlyInSlope = False
        S1.S(I).UseInSlope = False
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1
        S1.S(I).UseCustomFS_DriveActive = True
        S1.S(I).FS_DriveActive = 1.5
        S1.S(I).UseCustomFS_DriveAtRest = True
        S1.S(I).FS_DriveAtRest = 1.35
        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0

        S1.S(I).HasFSslopeRequirements = False
        S1.S(I).FS_SlopeMinRequired_0General = 1.0
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(I).DivideRatEnd = False
        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).UseFS_STR_SoinNailFacing = True
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(I), True)
        S1.S(I).UseCustomGravityWallFactors = True
        S1.S(I).F_gWall_Bearing = 1.25

        S1.S(I).F_gWall_Sliding = 0.9
        S1.S(I).F_gBackFill_Bearing = 1.35
        S1.S(I).F_gBackFill_Sliding = 1

        '******************
        '***STRENGTH III Load Combination relating to the use of bridge
        I = 3
        ' Index 3 holds STR II and also stands in for STR III and STR V. No separate case is set
        ' up for those two.
        S1.S(I).Name = "STR II (STR III, STR V)"
        S1.S(I).Description = "Load combination relating to the use of bridge by Owner-specified special design vehicles. For excavations STR III and STR V produce non critical results as STR II controls."
        S1.S(I).F_C = 1
        S1.S(I).F_Fr = 1
        S1.S(I).F_Su = 1
        S1.S(I).F_EQ = 0

        S1.S(I).F_LP = 1.25
        S1.S(I).F_LV = 1.35
        S1.S(I).F_ANCH_P = 1.11
        S1.S(I).F_ANCH_T = 1
        S1.S(I).F_Wall = 1
        S1.S(I).F_gDSTAB = 1
        S1.S(I).F_gSTAB = 1
        S1.S(I).F_RES = 1.33
        S1.S(I).F_WaterDR = 1    'water for drive
        S1.S(I).F_WaterRES = 1   'WATER FOR RESISTANCE

        'distinguish in resisting and driving disturbing
        S1.S(I).F_HYDgDST = 1
        S1.S(I).F_HYDgSTAB = 1
        S1.S(I).F_DriveEarth = 1.35
        S1.S(I).UseGlobalMultiplierInParatie = False

        S1.S(I).F_LPfavor = 0.9
        S1.S(I).F_LVfavor = 0.0
        S1.S(I).UseWallFS = False
        S1.S(I).AllowFSgeoUSER = True   'control using criteria
        S1.S(I).IsService = False
        S1.S(I).F_Qskin = 1
        S1.S(I).F_QskinNails = 1.54 ' RAISED FROM 1.45 TO 1.54 to be FS 2.0 in pile caacity bit wo be 1.35 with varible legnth Ko Davisson
        S1.S(I).F_QskinNailsTests = 1.39
        S1.S(I).F_CnailM = 1.0
        S1.S(I).F_FrNailM = 1.0
        S1.S(I).F_SuNailM = 1.0
        S1.S(I).F_PL = 1
        S1.S(I).F_EksB = 1
        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).RcombPiles = 0
        S1.S(I).RcombHelical = 2

        S1.S(I).F_Slope = 1 'COMMON ONE, AS BEARING FACTORS ARE AVAILABLE RIGHT BELOW
        S1.S(I).F_Bearing = 1.818 ' FS 2.2 for bearing Soils
        S1.S(I).F_Sliding = 1
        'IN FHWA GUDELINES MIGHT BE LOWER THAN 1, IN DEEBEX ALWAYS 1
        S1.S(I).F_BearingMSE = 1 / 0.65    ' FS 2.35 for MSE

        S1.S(I).UseOnlyInSlope = False
        S1.S(I).UseInSlope = False
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1
        S1.S(I).UseCustomFS_DriveActive = True
        S1.S(I).FS_DriveActive = 1.5
        S1.S(I).UseCustomFS_DriveAtRest = True
        S1.S(I).FS_DriveAtRest = 1.35
        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0

        S1.S(I).HasFSslopeRequirements = False
        S1.S(I).FS_SlopeMinRequired_0General = 1.0
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(I).DivideRatEnd = False

        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).UseFS_STR_SoinNailFacing = True
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(I), True)
        S1.S(I).UseCustomGravityWallFactors = True
        S1.S(I).F_gWall_Bearing = 1.25

        S1.S(I).F_gWall_Sliding = 0.9
        S1.S(I).F_gBackFill_Bearing = 1.35
        S1.S(I).F_gBackFill_Sliding = 1

        '******************
        '***EXTREME I Load Combination relating to the use of bridge which includes
        I = 4
        S1.S(I).Name = "Extreme I"
        S1.S(I).Description = "EQK: Load combination including earthquake, load factor gammaEQ might have to be determined for each project."
        S1.S(I).F_C = 1
        S1.S(I).F_Fr = 1
        S1.S(I).F_Su = 1
        S1.S(I).F_EQ = 1  'kept in case the coefficient for full EQK is needed for displacement analysis

        S1.S(I).F_LP = 1.25
        S1.S(I).F_LV = 1
        S1.S(I).F_ANCH_P = 1.11
        S1.S(I).F_ANCH_T = 1
        S1.S(I).F_Wall = 1
        S1.S(I).F_gDSTAB = 1
        S1.S(I).F_gSTAB = 1
        S1.S(I).F_RES = 1

        S1.S(I).F_WaterDR = 1    'water for drive
        S1.S(I).F_WaterRES = 1   'WATER FOR RESISTANCE

        'distinguish in resisting and driving disturbing
        S1.S(I).F_HYDgDST = 1
        S1.S(I).F_HYDgSTAB = 1
        S1.S(I).F_DriveEarth = 1.35
        S1.S(I).UseGlobalMultiplierInParatie = False

        S1.S(I).F_LPfavor = 0.9
        S1.S(I).F_LVfavor = 0.0
        S1.S(I).UseWallFS = False
        S1.S(I).AllowFSgeoUSER = True   'control using criteria
        S1.S(I).IsService = False
        S1.S(I).F_Qskin = 1
        S1.S(I).F_QskinNails = 1.54 ' RAISED FROM 1.45 TO 1.54 to be FS 2.0 in pile caacity bit wo be 1.35 with varible legnth Ko Davisson
        S1.S(I).F_QskinNailsTests = 1.39
        S1.S(I).F_CnailM = 1.0
        S1.S(I).F_FrNailM = 1.0
        S1.S(I).F_SuNailM = 1.0
        S1.S(I).F_PL = 1
        S1.S(I).F_EksB = 1
        S1.S(I).RcombPiles = 0
        S1.S(I).RcombHelical = 2

        S1.S(I).F_Slope = 1 'COMMON ONE, AS BEARING FACTORS ARE AVAILABLE RIGHT BELOW
        S1.S(I).F_Bearing = 1.818 ' FS 2.2 for bearing Soils
        S1.S(I).F_Sliding = 1
        ' Unlike STR I, STR IP, STR II and Extreme II, this earthquake case keeps F_BearingMSE at
        ' 1, so MSE bearing gets no extra factor here.
        S1.S(I).F_BearingMSE = 1

        S1.S(I).UseOnlyInSlope = False
        S1.S(I).UseInSlope = False
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1
        S1.S(I).UseCustomFS_DriveActive = True
        S1.S(I).FS_DriveActive = 1.5
        S1.S(I).UseCustomFS_DriveAtRest = True
        S1.S(I).FS_DriveAtRest = 1.35
        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0

        S1.S(I).HasFSslopeRequirements = False
        S1.S(I).FS_SlopeMinRequired_0General = 1.0
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(I).DivideRatEnd = False

        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).UseFS_STR_SoinNailFacing = True
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(I), True)
        S1.S(I).UseCustomGravityWallFactors = True
        S1.S(I).F_gWall_Bearing = 1.25

        S1.S(I).F_gWall_Sliding = 0.9
        S1.S(I).F_gBackFill_Bearing = 1.35
        S1.S(I).F_gBackFill_Sliding = 1

        '******************
        '***EXTREME II Load Combination relating to the use of bridge which includes
        I = 5
        S1.S(I).Name = "Extreme II"
        S1.S(I).Description = "Other very rare extreme event, non earthquake"
        S1.S(I).F_C = 1
        S1.S(I).F_Fr = 1
        S1.S(I).F_Su = 1
        S1.S(I).F_EQ = 0


        S1.S(I).F_LP = 1.25
        ' Extreme II uses 0.5 for live load, compared with 1 in Extreme I.
        S1.S(I).F_LV = 0.5
        S1.S(I).F_ANCH_P = 1.11
        S1.S(I).F_ANCH_T = 1
        S1.S(I).F_Wall = 1
        S1.S(I).F_gDSTAB = 1
        S1.S(I).F_gSTAB = 1
        S1.S(I).F_RES = 1

        S1.S(I).F_WaterDR = 1    'water for drive
        S1.S(I).F_WaterRES = 1   'WATER FOR RESISTANCE

        'distinguish in resisting and driving disturbing
        S1.S(I).F_HYDgDST = 1
        S1.S(I).F_HYDgSTAB = 1
        S1.S(I).F_DriveEarth = 1.35
        S1.S(I).UseGlobalMultiplierInParatie = False

        S1.S(I).F_LPfavor = 0.9
        S1.S(I).F_LVfavor = 0.0
        S1.S(I).UseWallFS = False
        S1.S(I).AllowFSgeoUSER = True   'control using criteria
        S1.S(I).IsService = False
        S1.S(I).F_Qskin = 1
        S1.S(I).F_QskinNails = 1.54 ' RAISED FROM 1.45 TO 1.54 to be FS 2.0 in pile caacity bit wo be 1.35 with varible legnth Ko Davisson
        S1.S(I).F_QskinNailsTests = 1.39
        S1.S(I).F_CnailM = 1.0
        S1.S(I).F_FrNailM = 1.0
        S1.S(I).F_SuNailM = 1.0
        S1.S(I).F_PL = 1
        S1.S(I).F_EksB = 1
        S1.S(I).RcombPiles = 0
        S1.S(I).RcombHelical = 2

        S1.S(I).F_Slope = 1 'COMMON ONE, AS BEARING FACTORS ARE AVAILABLE RIGHT BELOW
        S1.S(I).F_Bearing = 1.818 ' FS 2.2 for bearing Soils
        S1.S(I).F_Sliding = 1
        'IN FHWA GUDELINES MIGHT BE LOWER THAN 1, IN DEEBEX ALWAYS 1
        S1.S(I).F_BearingMSE = 1 / 0.65    ' FS 2.35 for MSE

        S1.S(I).UseOnlyInSlope = False
        S1.S(I).UseInSlope = False
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1
        S1.S(I).UseCustomFS_DriveActive = True
        S1.S(I).FS_DriveActive = 1.5
        S1.S(I).UseCustomFS_DriveAtRest = True
        S1.S(I).FS_DriveAtRest = 1.35
        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0

        S1.S(I).HasFSslopeRequirements = False
        S1.S(I).FS_SlopeMinRequired_0General = 1.0
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(I).DivideRatEnd = False

        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).UseFS_STR_SoinNailFacing = True
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(I), True)
        S1.S(I).UseCustomGravityWallFactors = True
        S1.S(I).F_gWall_Bearing = 1.25

        S1.S(I).F_gWall_Sliding = 0.9
        S1.S(I).F_gBackFill_Bearing = 1.35
        S1.S(I).F_gBackFill_Sliding = 1

    End Sub

End Module
End Namespace
