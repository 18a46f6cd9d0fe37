Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Fills S1 in place with five load combinations in S1.S, indices 0 to 4: Service I, Strength
    ''' Ia, Strength Ib, Strength II and Extreme I. Each case gets the full set of factors first,
    ''' then the MSE defaults, then its gravity wall factors.
    ''' </summary>
    Public Sub Set_Default_CALTRANS_2012(ByRef S1 As General_SoilCode)

        'service combination
        Dim ISS As Integer = 0
        'Set all to Default USA - Then Modify !!!
        Dim DEF As New PileResistanceFactors(0)
        ' The case count set here must reach index 4, since ISS runs from 0 to 4 below. Adding a
        ' combination means raising it and adding a new block.
        S1.ResetCases(4)
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 4
        S1.Name = "CALTRANS LRFD (2012)"
        ' The pile resistance table is sized before SetDefaultServiceUSA fills it, so the USA
        ' service defaults are written into the resized table.
        S1.RedimPileResistanceCases(2, 2)
        DEF.SetDefaultServiceUSA(S1.PileR)
        'Global settings for soilcodes
        S1.HasAASHTOdefs = True

        'call set to service state.
        With S1.S(ISS)
            .Name = "Service I"
            .Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"
            .F_C = 1.0
            .F_Fr = 1.0
            .F_Su = 1.0
            .F_EQ = 1.0
            .F_LP = 1.0 'MAXIMUM OF LOAD FACTORS IS USED!!
            .F_LV = 1.0
            .F_ANCH_P = 1.0
            .F_ANCH_T = 1.0
            .F_Wall = 1.0
            .F_gDSTAB = 1.0
            .F_gSTAB = 1.0
            .F_RES = 1.0
            .F_WaterDR = 1.0 'MAXIMUM OF LOAD FACTORS IS USED!!
            .F_WaterRES = 1.0
            .F_HYDgDST = 1.0
            .F_HYDgSTAB = 1.0
            .F_DriveEarth = 1.0 'THIS IS MULTIPLIER ON EARTH PRESSURE
            .UseGlobalMultiplierInParatie = False
            'coninuing lp, lv
            .F_LPfavor = 1.0
            .F_LVfavor = 1.0
            .UseWallFS = False
            .AllowFSgeoUSER = True
            'NEW PART now
            .IsService = True '# True , Calculating when this is True, and not service (FALSE) makes SLICEs without ANCHOR FORCES
            .F_Qskin = 1.0
            ' The service nail pullout factors of 2.0 and 1.8 are higher than the 1.54 and 1.39
            ' used by the strength and extreme cases.
            .F_QskinNails = 2.0
            .F_QskinNailsTests = 1.8
            'Soil variables for cohesion, friction angle and undrained strength
            .F_CnailM = 1.0
            .F_FrNailM = 1.0
            .F_SuNailM = 1.0
            .F_PL = 1.0
            .F_EksB = 1.0
            'Resistance combination rule, 0 is min, 1 is product and 2 is max
            .RcombPiles = 0
            .RcombHelical = 2 'max is used now
            'new nailted walls parameters,
            '8-2009 Code mode selection
            .F_Slope = 1.0
            'new for bearing
            .F_Bearing = 1.0
            .F_Sliding = 1.0
            .F_BearingMSE = 1.0
            'use single FS measures for slope case creation,Exclud-Include-OtheruUnselected
            .UseOnlyInSlope = False
            .UseInSlope = True
            'STRNAIL analysis global setting for soil nails
            .UseFS_STR_Nails = True
            .FS_STR_NAILS = 2.0
            .UseCustomFS_DriveActive = False
            .FS_DriveActive = 1.0
            .UseCustomFS_DriveAtRest = False
            .FS_DriveAtRest = 1.0
            .LinkCaseToSpecificSlopeCase = False
            .SlopeLinkCase = 0 'STATIC LINKING index 0
            ' Only this case carries minimum slope safety factors. The other four switch
            ' HasFSslopeRequirements off.
            .HasFSslopeRequirements = True
            .FS_SlopeMinRequired_0General = 1.0
            .FS_SlopeMinRequired_1Excavate = 1.2
            ' Stored as the reciprocal of a resistance factor, rounded to three places: 1.0 / 0.75
            ' = 1.333.
            .FS_SlopeMinRequired_2Temporary = Math.Round(1.0 / 0.75, 3)
            ' 1.0 / 0.65 = 1.538461..., which is stored as 1.538.
            .FS_SlopeMinRequired_3Permanent = Math.Round(1.0 / 0.65, 3)
            .FS_SlopeMinRequired_5ExtremeWater = 1.1
            .FS_SlopeMinRequired_4ExtremeEQK = 1.1
            .DivideRatEnd = False
            '''
            '''    NEW PARAMETERS FOR SOIL CODES
            '''
            .FS_STR_SoilNailFacing = 1.35
            .UseFS_STR_SoinNailFacing = True
            .FS_STR_SoilNailFacingPermanent = 1.5
        End With
        Set_MSE_DefaultParameters(S1.S(ISS), True)
        ' The gravity wall factors come after Set_MSE_DefaultParameters, so they are the values
        ' left in the case whatever that call writes. Service uses 1 for all four.
        S1.S(ISS).UseCustomGravityWallFactors = False

        '----General API foR MSE WALL FACTORS (BOUTH ALLOWABLE PRESSURES
        S1.S(ISS).F_gWall_Bearing = 1
        S1.S(ISS).F_gWall_Sliding = 1
        S1.S(ISS).F_gBackFill_Bearing = 1
        S1.S(ISS).F_gBackFill_Sliding = 1

        'strength Ia
        ISS = 1
        With S1.S(ISS)
            ' Strength Ia and Ib differ only in F_LP and F_LPfavor. Ia uses 1.0 and 0.9, the min
            ' factors for permanent favorable loads, and Ib uses 1.35 and 1.0.
            .Name = "Strength Ia"
            .Description = "Basic load combination relating to normal use without wind (with min factors for permanent favorable loads). Combination is not applicable to slope stability analysis."
            .F_C = 1.0
            .F_Fr = 1.0
            .F_Su = 1.0
            .F_EQ = 0.0
            .F_LP = 1.0 'MAXIMUM OF LOAD FACTORS IS USED!!
            .F_LV = 1.75
            .F_ANCH_P = 1.11
            .F_ANCH_T = 1.0
            .F_Wall = 1.0
            .F_gDSTAB = 1.0
            .F_gSTAB = 1.0
            .F_RES = 1.0
            .F_WaterDR = 1.0 'MAXIMUM OF LOAD FACTORS IS USED!!
            .F_WaterRES = 1.0
            .F_HYDgDST = 1.0
            .F_HYDgSTAB = 1.0
            .F_DriveEarth = 1.35 ' THIS MULTIPLIER OF 1.35 SHOULD BE APPLIED TO ACTIVE EARTH PRESSURE
            .UseGlobalMultiplierInParatie = False
            'coninuing lp, lv
            .F_LPfavor = 0.9
            .F_LVfavor = 0.0
            .UseWallFS = False
            .AllowFSgeoUSER = True
            'NEW PART now
            .IsService = False '# True , Calculating when this is True, and not service (FALSE) makes SLICEs without ANCHOR FORCES
            .F_Qskin = 1.0
            .F_QskinNails = 1.54
            .F_QskinNailsTests = 1.39
            'Soil variables for cohesion, friction angle and undrained strength
            .F_CnailM = 1.0
            .F_FrNailM = 1.0
            .F_SuNailM = 1.0
            .F_PL = 1.0
            .F_EksB = 1.0
            'Resistance combination rule, 0 is min, 1 is product and 2 is max
            .RcombPiles = 0
            .RcombHelical = 2 'max is used now
            'new nailted walls parameters,
            '8-2009 Code mode selection
            .F_Slope = 1.0
            'new for bearing
            .F_Bearing = 1.818
            .F_Sliding = 1.0
            ' F_BearingMSE keeps the exact quotient 1.0 / 0.65 = 1.53846..., unlike the service
            ' slope minimum, which is rounded to 1.538. F_Bearing is a plain three-digit literal.
            .F_BearingMSE = 1.0 / 0.65
            'use single FS measures for slope case creation,Exclud-Include-OtheruUnselected
            .UseOnlyInSlope = False
            ' Strength and extreme cases are kept out of slope case creation, as their description
            ' text says.
            .UseInSlope = False
            'STRNAIL analysis global setting for soil nails
            .UseFS_STR_Nails = False
            .FS_STR_NAILS = 1.0
            ' Custom drive factors are switched on here, with 1.5 for active and 1.35 for at-rest
            ' pressure. The service case keeps both off at 1.0.
            .UseCustomFS_DriveActive = True
            .FS_DriveActive = 1.5
            .UseCustomFS_DriveAtRest = True
            .FS_DriveAtRest = 1.35
            .LinkCaseToSpecificSlopeCase = False
            .SlopeLinkCase = 0 'STATIC LINKING index 0
            .HasFSslopeRequirements = False
            .FS_SlopeMinRequired_0General = 1.0
            ' The -1.0 minimums appear only together with HasFSslopeRequirements = False. The
            ' general minimum stays at 1.0.
            .FS_SlopeMinRequired_1Excavate = -1.0
            .FS_SlopeMinRequired_2Temporary = -1.0
            .FS_SlopeMinRequired_3Permanent = -1.0
            .FS_SlopeMinRequired_5ExtremeWater = -1.0
            .FS_SlopeMinRequired_4ExtremeEQK = -1.0
            .DivideRatEnd = False
            '''
            '''    NEW PARAMETERS FOR SOIL CODES
            '''
            .FS_STR_SoilNailFacing = 1.35
            .UseFS_STR_SoinNailFacing = True
            .FS_STR_SoilNailFacingPermanent = 1.5
        End With
        Set_MSE_DefaultParameters(S1.S(ISS), True)
        ' Unlike service, the strength and extreme cases switch the custom gravity wall factors
        ' on. They use 1.25 on wall weight for bearing and 0.9 for sliding, and 1.35 and 1.0 for
        ' backfill. These lines follow Set_MSE_DefaultParameters, so they replace whatever it sets
        ' for these fields.
        S1.S(ISS).UseCustomGravityWallFactors = True

        '----General API foR MSE WALL FACTORS (BOUTH ALLOWABLE PRESSURES
        S1.S(ISS).F_gWall_Bearing = 1.25
        S1.S(ISS).F_gWall_Sliding = 0.9
        S1.S(ISS).F_gBackFill_Bearing = 1.35
        S1.S(ISS).F_gBackFill_Sliding = 1.0

        'strength Ib
        ISS = 2
        With S1.S(ISS)
            .Name = "Strength Ib"
            .Description = "Basic load combination relating to normal use without wind (with max factors for permanent favorable loads). Combination is not applicable to slope stability analysis."
            .F_C = 1.0
            .F_Fr = 1.0
            .F_Su = 1.0
            .F_EQ = 0.0
            .F_LP = 1.35 'MAXIMUM OF LOAD FACTORS IS USED!!
            .F_LV = 1.75
            .F_ANCH_P = 1.11
            .F_ANCH_T = 1.0
            .F_Wall = 1.0
            .F_gDSTAB = 1.0
            .F_gSTAB = 1.0
            .F_RES = 1.0
            .F_WaterDR = 1.0 'MAXIMUM OF LOAD FACTORS IS USED!!
            .F_WaterRES = 1.0
            .F_HYDgDST = 1.0
            .F_HYDgSTAB = 1.0
            .F_DriveEarth = 1.35  ' THIS MULTIPLIER OF 1.35 SHOULD BE APPLIED TO ACTIVE EARTH PRESSURE
            .UseGlobalMultiplierInParatie = False
            'coninuing lp, lv
            .F_LPfavor = 1.0
            .F_LVfavor = 0.0
            .UseWallFS = False
            .AllowFSgeoUSER = True
            'NEW PART now
            .IsService = False '# True , Calculating when this is True, and not service (FALSE) makes SLICEs without ANCHOR FORCES
            .F_Qskin = 1.0
            .F_QskinNails = 1.54
            .F_QskinNailsTests = 1.39
            'Soil variables for cohesion, friction angle and undrained strength
            .F_CnailM = 1.0
            .F_FrNailM = 1.0
            .F_SuNailM = 1.0
            .F_PL = 1.0
            .F_EksB = 1.0
            'Resistance combination rule, 0 is min, 1 is product and 2 is max
            .RcombPiles = 0
            .RcombHelical = 2 'max is used now
            'new nailted walls parameters,
            '8-2009 Code mode selection
            .F_Slope = 1.0
            'new for bearing
            .F_Bearing = 1.818
            .F_Sliding = 1.0
            .F_BearingMSE = 1.0 / 0.65
            'use single FS measures for slope case creation,Exclud-Include-OtheruUnselected
            .UseOnlyInSlope = False
            .UseInSlope = False
            'STRNAIL analysis global setting for soil nails
            .UseFS_STR_Nails = False
            .FS_STR_NAILS = 1.0
            .UseCustomFS_DriveActive = True
            .FS_DriveActive = 1.5
            .UseCustomFS_DriveAtRest = True
            .FS_DriveAtRest = 1.35
            .LinkCaseToSpecificSlopeCase = False
            .SlopeLinkCase = 0 'STATIC LINKING index 0
            .HasFSslopeRequirements = False
            .FS_SlopeMinRequired_0General = 1.0
            .FS_SlopeMinRequired_1Excavate = -1.0
            .FS_SlopeMinRequired_2Temporary = -1.0
            .FS_SlopeMinRequired_3Permanent = -1.0
            .FS_SlopeMinRequired_5ExtremeWater = -1.0
            .FS_SlopeMinRequired_4ExtremeEQK = -1.0
            .DivideRatEnd = False
            '''
            '''    NEW PARAMETERS FOR SOIL CODES
            '''
            .FS_STR_SoilNailFacing = 1.35
            .UseFS_STR_SoinNailFacing = True
            .FS_STR_SoilNailFacingPermanent = 1.5
        End With
        Set_MSE_DefaultParameters(S1.S(ISS), True)
        S1.S(ISS).UseCustomGravityWallFactors = True

        ' Same gravity wall factors as Strength Ia, written after the MSE defaults for the same
        ' reason.
        With S1.S(ISS)
            '----General API foR MSE WALL FACTORS---
            .F_gWall_Bearing = 1.25
            .F_gWall_Sliding = 0.9
            .F_gBackFill_Bearing = 1.35
            .F_gBackFill_Sliding = 1.0
        End With



        'strength II
        ISS = 3

        With S1.S(ISS)
            .Name = "Strength II"
            .Description = "Load combination relating to the use of bridge by Owner-specified special design vehicles"
            .F_C = 1.0
            .F_Fr = 1.0
            .F_Su = 1.0
            .F_EQ = 0.0
            .F_LP = 1.35 'MAXIMUM OF LOAD FACTORS IS USED!!
            ' Strength II differs from Strength Ib only in the live load factor, which is 1.35
            ' instead of 1.75.
            .F_LV = 1.35
            .F_ANCH_P = 1.11
            .F_ANCH_T = 1.0
            .F_Wall = 1.0
            .F_gDSTAB = 1.0
            .F_gSTAB = 1.0
            .F_RES = 1.0
            .F_WaterDR = 1.0 'MAXIMUM OF LOAD FACTORS IS USED!!
            .F_WaterRES = 1.0
            .F_HYDgDST = 1.0
            .F_HYDgSTAB = 1.0
            .F_DriveEarth = 1.35
            .UseGlobalMultiplierInParatie = False
            'coninuing lp, lv
            .F_LPfavor = 1.0
            .F_LVfavor = 0.0
            .UseWallFS = False
            .AllowFSgeoUSER = True
            'NEW PART now
            .IsService = False '# True , Calculating when this is True, and not service (FALSE) makes SLICEs without ANCHOR FORCES
            .F_Qskin = 1.0
            .F_QskinNails = 1.54
            .F_QskinNailsTests = 1.39
            'Soil variables for cohesion, friction angle and undrained strength
            .F_CnailM = 1.0
            .F_FrNailM = 1.0
            .F_SuNailM = 1.0
            .F_PL = 1.0
            .F_EksB = 1.0
            .FS_STR_SoilNailFacing = 1.35
            'Resistance combination rule, 0 is min, 1 is product and 2 is max
            .RcombPiles = 0
            .RcombHelical = 2 'max is used now
            'new nailted walls parameters,
            '8-2009 Code mode selection
            .F_Slope = 1.0
            'new for bearing
            .F_Bearing = 1.818
            .F_Sliding = 1.0
            .F_BearingMSE = 1.0 / 0.65
            'use single FS measures for slope case creation,Exclud-Include-OtheruUnselected
            .UseOnlyInSlope = False
            .UseInSlope = False
            'STRNAIL analysis global setting for soil nails
            .UseFS_STR_Nails = False
            .FS_STR_NAILS = 1.0
            .UseCustomFS_DriveActive = True
            .FS_DriveActive = 1.5
            .UseCustomFS_DriveAtRest = True
            .FS_DriveAtRest = 1.35
            .LinkCaseToSpecificSlopeCase = False
            .SlopeLinkCase = 0 'STATIC LINKING index 0
            .HasFSslopeRequirements = False
            .FS_SlopeMinRequired_0General = 1.0
            .FS_SlopeMinRequired_1Excavate = -1.0
            .FS_SlopeMinRequired_2Temporary = -1.0
            .FS_SlopeMinRequired_3Permanent = -1.0
            .FS_SlopeMinRequired_5ExtremeWater = -1.0
            .FS_SlopeMinRequired_4ExtremeEQK = -1.0
            .DivideRatEnd = False
            '''
            '''    NEW PARAMETERS FOR SOIL CODES
            '''
            .FS_STR_SoilNailFacing = 1.35
            .UseFS_STR_SoinNailFacing = True
            .FS_STR_SoilNailFacingPermanent = 1.5
        End With
        Set_MSE_DefaultParameters(S1.S(ISS), True)
        S1.S(ISS).UseCustomGravityWallFactors = True

        With S1.S(ISS)
            '----General API foR MSE WALL FACTORS---
            .F_gWall_Bearing = 1.25
            .F_gWall_Sliding = 0.9
            .F_gBackFill_Bearing = 1.35
            .F_gBackFill_Sliding = 1.0
        End With
        'extreme I
        ISS = 4
        With S1.S(ISS)
            .Name = "Extreme I"
            .Description = "EQK: Load combination including earthquake, load factor gammaEQ might have to be determined for each project."
            .F_C = 1.0
            .F_Fr = 1.0
            .F_Su = 1.0
            .F_EQ = 1.0
            .F_LP = 1.35 'MAXIMUM OF LOAD FACTORS IS USED!!
            .F_LV = 0.5
            .F_ANCH_P = 1.11
            .F_ANCH_T = 1.0
            .F_Wall = 1.0
            .F_gDSTAB = 1.0
            .F_gSTAB = 1.0
            .F_RES = 1.0
            .F_WaterDR = 1.0 'MAXIMUM OF LOAD FACTORS IS USED!!
            .F_WaterRES = 1.0
            .F_HYDgDST = 1.0
            .F_HYDgSTAB = 1.0
            .F_DriveEarth = 1.35
            .UseGlobalMultiplierInParatie = False
            'coninuing lp, lv
            .F_LPfavor = 1.0
            .F_LVfavor = 0.0
            .UseWallFS = False
            .AllowFSgeoUSER = True
            'NEW PART now
            .IsService = False '# True , Calculating when this is True, and not service (FALSE) makes SLICEs without ANCHOR FORCES
            .F_Qskin = 1.0
            .F_QskinNails = 1.54
            .F_QskinNailsTests = 1.39
            'Soil variables for cohesion, friction angle and undrained strength
            .F_CnailM = 1.0
            .F_FrNailM = 1.0
            .F_SuNailM = 1.0
            .F_PL = 1.0
            .F_EksB = 1.0
            'Resistance combination rule, 0 is min, 1 is product and 2 is max
            .RcombPiles = 0
            .RcombHelical = 2 'max is used now
            'new nailted walls parameters,
            '8-2009 Code mode selection
            .F_Slope = 1.0
            'new for bearing
            .F_Bearing = 1.818
            .F_Sliding = 1.0
            .F_BearingMSE = 1.0 / 0.65
            'use single FS measures for slope case creation,Exclud-Include-OtheruUnselected
            .UseOnlyInSlope = False
            .UseInSlope = False
            'STRNAIL analysis global setting for soil nails
            .UseFS_STR_Nails = False
            .FS_STR_NAILS = 1.0
            .UseCustomFS_DriveActive = True
            .FS_DriveActive = 1.5
            .UseCustomFS_DriveAtRest = True
            .FS_DriveAtRest = 1.35
            .LinkCaseToSpecificSlopeCase = False
            .SlopeLinkCase = 0 'STATIC LINKING index 0
            .HasFSslopeRequirements = False
            .FS_SlopeMinRequired_0General = 1.0
            .FS_SlopeMinRequired_1Excavate = -1.0
            .FS_SlopeMinRequired_2Temporary = -1.0
            .FS_SlopeMinRequired_3Permanent = -1.0
            .FS_SlopeMinRequired_5ExtremeWater = -1.0
            .FS_SlopeMinRequired_4ExtremeEQK = -1.0
            .DivideRatEnd = False
            '''
            '''    NEW PARAMETERS FOR SOIL CODES
            '''
            .FS_STR_SoilNailFacing = 1.35
            .UseFS_STR_SoinNailFacing = True
            .FS_STR_SoilNailFacingPermanent = 1.5
        End With
        Set_MSE_DefaultParameters(S1.S(ISS), True)
        S1.S(ISS).UseCustomGravityWallFactors = True

        With S1.S(ISS)
            '----General API foR MSE WALL FACTORS---
            .F_gWall_Bearing = 1.25
            .F_gWall_Sliding = 0.9
            .F_gBackFill_Bearing = 1.35
            .F_gBackFill_Sliding = 1.0
        End With
    End Sub

End Module
End Namespace
