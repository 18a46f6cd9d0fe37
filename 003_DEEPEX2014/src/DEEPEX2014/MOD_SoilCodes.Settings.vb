Namespace DEEPEX2014
Partial Module MOD_SoilCodes

#Region "AASHTO LRFD 2012 2010 (6) CODE"

    ''' <summary>
    ''' AASHTO LRFD 6 (2012)
    ''' </summary>
    Public Sub Set_AASHTO_LRFD6(ByRef S1 As General_SoilCode, Optional ByVal OverWriteName As String = "")

        Dim I As Integer
        Dim J As Integer


        S1.ResetCases(4)

        'Characteristics
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 4
        S1.Name = "AASHTO LRFD 6 (2012)"
        ' An empty OverWriteName keeps the default name; any other text replaces it.
        If OverWriteName <> "" Then S1.Name = OverWriteName

        S1.RedimPileResistanceCases(2, 2)
        S1.HasAASHTOdefs = True


        ' This instance is used only to fill S1.PileR with the US service defaults; it is not
        ' stored.
        Dim Factors As New PileResistanceFactors(0)

        Factors.SetDefaultServiceUSA(S1.PileR)

        ' PileR_AASHTO receives three entries: driven, drilled and micropile, in that order.
        SetUpAASHTO_PileResistanceFactors_2012(S1.PileR_AASHTO)




        I = 0

        S1.S(I).Name = "Service I"
        S1.S(I).Description = "Normal operational use with winds up to 55 mph. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"
        ' This call comes before the explicit assignments. Any field set both there and below
        ' keeps the value written below, so moving the call later would let it overwrite them.
        SetAASHTOcaseFactors(S1.S(I), AASHTO_2010_ServiceI, False)

        'General Factors
        S1.S(I).F_C = 1.0 'Multiplier for SpecificSoil Strength C (Cohesion)
        S1.S(I).F_Fr = 1.0 'Multiplier for SpecificSoil Strength Fr (Friction Angle)
        S1.S(I).F_Su = 1.0 'Multiplier for SpecificSoil Strength Su (Shear Strength undrained)

        'Earth Force Loads Factors
        S1.S(I).F_EQ = 1.0 'Earth Quake
        S1.S(I).F_LP = 1.0 ' Live Load Surcharge
        S1.S(I).F_LV = 1.0 ' Live Load Vertical loads
        S1.S(I).F_ANCH_P = 1.0 'Anchor pretension loads
        S1.S(I).F_ANCH_T = 1.0 'Anchor misc loads
        S1.S(I).F_Wall = 1.0 'Gravitational factor on the weight of the wall (wall Dead Load Cases)

        S1.S(I).F_gDSTAB = 1.0
        S1.S(I).F_gSTAB = 1.0 'Fs Multiplier in Slope Stability and Other Stability Code cases


        'Other Cases
        S1.S(I).F_RES = 1.0 'Resistance Factor
        S1.S(I).F_WaterDR = 1.0 'Water Dead Load factor REDUNDACNT discontinued in RIMERS
        S1.S(I).F_WaterRES = 1.0 'Water resistance loads in rock (rare, unused, please review at end of transition) REDUNDACNT discontinued in RIMERS

        'Posive H-Ys analysis Factors for Stability
        S1.S(I).F_HYDgDST = 1.0
        S1.S(I).F_HYDgSTAB = 1.0

        'Drive Earth Factors
        S1.S(I).F_DriveEarth = 1.0 'Global factor Parck all internals ommit this Trick to reset to one
        S1.S(I).UseGlobalMultiplierInParatie = False 'Obsolete, please reset to True in all AASHTO codes and old paratie
        S1.S(I).F_LPfavor = 1.0
        S1.S(I).F_LVfavor = 1.0


        S1.S(I).UseWallFS = False

        S1.S(I).AllowFSgeoUSER = True

        S1.S(I).IsService = True

        S1.S(I).F_Qskin = 1.0
        ' The service nail skin factors, 2.0 and 1.8, are higher than the 1.54 and 1.39 used in
        ' every strength and extreme case.
        S1.S(I).F_QskinNails = 2.0
        S1.S(I).F_QskinNailsTests = 1.8

        S1.S(I).F_CnailM = 1.0
        S1.S(I).F_FrNailM = 1.0
        S1.S(I).F_SuNailM = 1.0
        S1.S(I).F_PL = 1.0
        S1.S(I).F_EksB = 1.0

        S1.S(I).RcombPiles = esCombination.ExtremeValue
        S1.S(I).RcombHelical = esCombination.Added


        S1.S(I).F_Slope = 1.0
        S1.S(I).F_Bearing = 1.0
        S1.S(I).F_Sliding = 1.0
        S1.S(I).F_BearingMSE = 1.0
        S1.S(I).UseOnlyInSlope = False 'Compute completely for slope Stability Cases without Bearing, pullout etc... this can be found in AASHTO Articles
        S1.S(I).UseInSlope = True 'Compute for slope stability cases

        '''UPDATED LOADINGS LRFD 16
        S1.S(I).UseFS_STR_Nails = True
        S1.S(I).FS_STR_NAILS = 2.0
        '''UPDATED

        S1.S(I).UseCustomFS_DriveActive = False 'Active driving in RIMERS
        S1.S(I).FS_DriveActive = 1.0 'Active driving earth force in Slope Strength cases. This should be NULL for everything execpt Stability case
        S1.S(I).UseCustomFS_DriveAtRest = False  'At Rest driving in RIMERS
        S1.S(I).FS_DriveAtRest = 1.0  'At Rest driving horizontal pressure in Strenght cases (FAC rim)

        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0 'Default to 0 General case


        S1.S(I).HasFSslopeRequirements = True 'Compute completely for slope Stability Cases without Bearing, pullout etc... this can be found in AASHTO Articles
        S1.S(I).FS_SlopeMinRequired_0General = 1.0
        S1.S(I).FS_SlopeMinRequired_1Excavate = 1.2
        S1.S(I).FS_SlopeMinRequired_2Temporary = 1.333
        ' Rounded to three places: 1.0 / 0.65 = 1.53846 becomes 1.538. This is the highest slope
        ' minimum, above 1.2 for excavation and 1.333 for temporary.
        S1.S(I).FS_SlopeMinRequired_3Permanent = Math.Round(1.0 / 0.65, 3)
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = 1.1 'NOT VALID

        S1.S(I).DivideRatEnd = False
        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).UseFS_STR_SoinNailFacing = True
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5


        ' With this flag True the first branch supplies the six reinforcement factors; switching
        ' it to False gives 1.0 for all of them. Every case in this code sets it True.
        S1.S(I).UseSoilReinf_FS = True
        If S1.S(I).UseSoilReinf_FS Then

            S1.S(I).FS_SteelStrip_Static = 0.75
            S1.S(I).FS_SteelStrip_Eq = 1.0
            S1.S(I).FS_SteelGrid_Static = 0.65
            S1.S(I).FS_SteelGrid_Eq = 0.85
            S1.S(I).FS_Geosynthetics_Static = 0.9
            S1.S(I).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(I).FS_SteelStrip_Static = 1.0
            S1.S(I).FS_SteelStrip_Eq = 1.0
            S1.S(I).FS_SteelGrid_Static = 1.0
            S1.S(I).FS_SteelGrid_Eq = 1.0
            S1.S(I).FS_Geosynthetics_Static = 1.0
            S1.S(I).FS_Geosynthetics_Eq = 1.0

        End If

        S1.S(I).UseCustomGravityWallFactors = False
        S1.S(I).F_gWall_Bearing = 1.0
        S1.S(I).F_gWall_Sliding = 1.0
        S1.S(I).F_gBackFill_Bearing = 1.0
        S1.S(I).F_gBackFill_Sliding = 1.0

        I = 1 'Maximum lateral loading (AASHTO LRFD, 2012)
        S1.S(I).Name = "Strength Ia"
        S1.S(I).Description = "Basic load combination relating to normal use without wind (with min factors for permanent favorable loads). Combination is not applicable to slope stability analysis."
        ' Strength Ia and Ib pass the same case index, 1. Their factors differ only in the
        ' surcharge: Ia uses F_LP 1.00 and F_LPfavor 0.9, Ib uses 1.35 and 1.0.
        SetAASHTOcaseFactors(S1.S(I), AASHTO_2010_StrengthI, False)

        'General Factors
        S1.S(I).F_C = 1.0 'Multiplier for SpecificSoil Strength C (Cohesion)
        S1.S(I).F_Fr = 1.0 'Multiplier for SpecificSoil Strength Fr (Friction Angle)
        S1.S(I).F_Su = 1.0 'Multiplier for SpecificSoil Strength Su (Shear Strength undrained)

        'Earth Force Loads Factors
        S1.S(I).F_EQ = 0.0 'Earth Quake
        S1.S(I).F_LP = 1.00 ' Live Load Surcharge
        S1.S(I).F_LV = 1.75 ' Live Load Vertical loads
        S1.S(I).F_ANCH_P = 1.11 'Anchor pretension loads
        S1.S(I).F_ANCH_T = 1.0 'Anchor misc loads
        S1.S(I).F_Wall = 1.0 'Gravitational factor on the weight of the wall (wall Dead Load Cases)


        S1.S(I).F_gDSTAB = 1.0
        S1.S(I).F_gSTAB = 1.0

        'Other Cases
        S1.S(I).F_RES = 1.33 'Resistance Factor
        S1.S(I).F_WaterDR = 1.0 'Water Dead Load factor
        S1.S(I).F_WaterRES = 1.0 'Water resistance loads in rock (rare, unused, please review at end of transition)

        'Posive H-Ys analysis Factors for Stability
        S1.S(I).F_HYDgDST = 1.0
        S1.S(I).F_HYDgSTAB = 1.0

        'Drive Earth Factors
        S1.S(I).F_DriveEarth = 1.35 'Global factor Parck all internals ommit this Trick to reset to one
        S1.S(I).UseGlobalMultiplierInParatie = False 'Obsolete, please reset to True in all AASHTO codes and old paratie
        S1.S(I).F_LPfavor = 0.9 ' Live Load Surcharge favorable
        S1.S(I).F_LVfavor = 0.0 ' vertical Live load

        S1.S(I).UseWallFS = False

        S1.S(I).AllowFSgeoUSER = True

        S1.S(I).IsService = False
        S1.S(I).F_Qskin = 1.0
        S1.S(I).F_QskinNails = 1.54
        S1.S(I).F_QskinNailsTests = 1.39

        S1.S(I).F_CnailM = 1.0
        S1.S(I).F_FrNailM = 1.0
        S1.S(I).F_SuNailM = 1.0
        S1.S(I).F_PL = 1.0
        S1.S(I).F_EksB = 1.0

        S1.S(I).RcombPiles = esCombination.ExtremeValue
        S1.S(I).RcombHelical = esCombination.Added

        S1.S(I).F_Slope = 1.0
        S1.S(I).F_Bearing = 1.818
        S1.S(I).F_Sliding = 1.0
        S1.S(I).F_BearingMSE = 1.0 / 0.65

        S1.S(I).UseOnlyInSlope = False 'Compute completely for slope Stability Cases without Bearing, pullout etc... this can be found in AASHTO Articles
        S1.S(I).UseInSlope = False 'Compute for slope stability cases

        '''UPDATED LOADINGS LRFD 16
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1
        '''UPDATED

        S1.S(I).UseCustomFS_DriveActive = True 'Active driving in RIMERS
        S1.S(I).FS_DriveActive = 1.5 'Active driving earth force in Slope Strength cases. This should be NULL for everything execpt Stability case

        S1.S(I).UseCustomFS_DriveAtRest = True  'At Rest driving in RIMERS
        S1.S(I).FS_DriveAtRest = 1.35  'At Rest driving horizontal pressure in Strenght cases (FAC rim)

        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0 'Default to 0 General case

        S1.S(I).HasFSslopeRequirements = False 'Compute completely for slope Stability Cases without Bearing, pullout etc... this can be found in AASHTO Articles
        S1.S(I).FS_SlopeMinRequired_0General = 1.0
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1.0


        S1.S(I).DivideRatEnd = False
        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).UseFS_STR_SoinNailFacing = True
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5


        S1.S(I).UseSoilReinf_FS = True
        If S1.S(I).UseSoilReinf_FS Then

            S1.S(I).FS_SteelStrip_Static = 0.75
            S1.S(I).FS_SteelStrip_Eq = 1.0
            S1.S(I).FS_SteelGrid_Static = 0.65
            S1.S(I).FS_SteelGrid_Eq = 0.85
            S1.S(I).FS_Geosynthetics_Static = 0.9
            S1.S(I).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(I).FS_SteelStrip_Static = 1.0
            S1.S(I).FS_SteelStrip_Eq = 1.0
            S1.S(I).FS_SteelGrid_Static = 1.0
            S1.S(I).FS_SteelGrid_Eq = 1.0
            S1.S(I).FS_Geosynthetics_Static = 1.0
            S1.S(I).FS_Geosynthetics_Eq = 1.0

        End If

        S1.S(I).UseCustomGravityWallFactors = True
        S1.S(I).F_gWall_Bearing = 1.25
        S1.S(I).F_gWall_Sliding = 0.9
        S1.S(I).F_gBackFill_Bearing = 1.35
        S1.S(I).F_gBackFill_Sliding = 1.0


        I = 2 'Maximum lateral loading (AASHTO LRFD, 2012)


        S1.S(I).Name = "Strength Ib"
        S1.S(I).Description = "Basic load combination relating to normal use without wind (with max factors for permanent favorable loads). Combination is not applicable to slope stability analysis."
        SetAASHTOcaseFactors(S1.S(I), AASHTO_2010_StrengthI, False)

        'General Factors
        S1.S(I).F_C = 1.0 'Multiplier for SpecificSoil Strength C (Cohesion)
        S1.S(I).F_Fr = 1.0 'Multiplier for SpecificSoil Strength Fr (Friction Angle)
        S1.S(I).F_Su = 1.0 'Multiplier for SpecificSoil Strength Su (Shear Strength undrained)

        'Earth Force Loads Factors
        S1.S(I).F_EQ = 0.0 'Earth Quake
        ' Raised from the 1.00 of Strength Ia. Together with F_LPfavor at 1.0 below, these are the
        ' only factor differences from Ia, so edits to one case usually belong in both.
        S1.S(I).F_LP = 1.35 ' Live Load Surcharge
        S1.S(I).F_LV = 1.75 ' Live Load Vertical loads
        S1.S(I).F_ANCH_P = 1.11 'Anchor pretension loads
        S1.S(I).F_ANCH_T = 1.0 'Anchor misc loads
        S1.S(I).F_Wall = 1.0 'Gravitational factor on the weight of the wall (wall Dead Load Cases)

        S1.S(I).F_gDSTAB = 1.0
        S1.S(I).F_gSTAB = 1.0

        'Other Cases
        S1.S(I).F_RES = 1.33 'Resistance Factor
        S1.S(I).F_WaterDR = 1.0 'Water Dead Load factor
        S1.S(I).F_WaterRES = 1.0 'Water resistance loads in rock (rare, unused, please review at end of transition)

        'Posive H-Ys analysis Factors for Stability
        S1.S(I).F_HYDgDST = 1.0
        S1.S(I).F_HYDgSTAB = 1.0

        'Drive Earth Factors
        S1.S(I).F_DriveEarth = 1.35 'Global factor Parck all internals ommit this Trick to reset to one
        S1.S(I).UseGlobalMultiplierInParatie = False 'Obsolete, please reset to True in all AASHTO codes and old paratie
        S1.S(I).F_LPfavor = 1.0 ' Live Load Surcharge favorable
        S1.S(I).F_LVfavor = 0.0 ' vertical Live load

        S1.S(I).UseWallFS = False

        S1.S(I).AllowFSgeoUSER = True

        S1.S(I).IsService = False
        S1.S(I).F_Qskin = 1.0
        S1.S(I).F_QskinNails = 1.54
        S1.S(I).F_QskinNailsTests = 1.39


        S1.S(I).F_CnailM = 1.0
        S1.S(I).F_FrNailM = 1.0
        S1.S(I).F_SuNailM = 1.0
        S1.S(I).F_PL = 1.0
        S1.S(I).F_EksB = 1.0

        S1.S(I).RcombPiles = esCombination.ExtremeValue
        S1.S(I).RcombHelical = esCombination.Added

        S1.S(I).F_Slope = 1.0
        S1.S(I).F_Bearing = 1.818
        S1.S(I).F_Sliding = 1.0
        S1.S(I).F_BearingMSE = 1.0 / 0.65

        S1.S(I).UseOnlyInSlope = False 'Compute completely for slope Stability Cases without Bearing, pullout etc... this can be found in AASHTO Articles
        S1.S(I).UseInSlope = False 'Compute for slope stability cases

        '''UPDATED LOADINGS LRFD 16
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1
        '''UPDATED

        S1.S(I).UseCustomFS_DriveActive = True 'Active driving in RIMERS
        S1.S(I).FS_DriveActive = 1.5 'Active driving earth force in Slope Strength cases. This should be NULL for everything execpt Stability case

        S1.S(I).UseCustomFS_DriveAtRest = True  'At Rest driving in RIMERS
        S1.S(I).FS_DriveAtRest = 1.35  'At Rest driving horizontal pressure in Strenght cases (FAC rim)

        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0 'Default to 0 General case


        S1.S(I).HasFSslopeRequirements = False 'Compute completely for slope Stability Cases without Bearing, pullout etc... this can be found in AASHTO Articles
        S1.S(I).FS_SlopeMinRequired_0General = 1.0
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1.0


        S1.S(I).DivideRatEnd = False
        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).UseFS_STR_SoinNailFacing = True
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5


        S1.S(I).UseSoilReinf_FS = True
        If S1.S(I).UseSoilReinf_FS Then

            S1.S(I).FS_SteelStrip_Static = 0.75
            S1.S(I).FS_SteelStrip_Eq = 1.0
            S1.S(I).FS_SteelGrid_Static = 0.65
            S1.S(I).FS_SteelGrid_Eq = 0.85
            S1.S(I).FS_Geosynthetics_Static = 0.9
            S1.S(I).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(I).FS_SteelStrip_Static = 1.0
            S1.S(I).FS_SteelStrip_Eq = 1.0
            S1.S(I).FS_SteelGrid_Static = 1.0
            S1.S(I).FS_SteelGrid_Eq = 1.0
            S1.S(I).FS_Geosynthetics_Static = 1.0
            S1.S(I).FS_Geosynthetics_Eq = 1.0

        End If

        S1.S(I).UseCustomGravityWallFactors = True
        S1.S(I).F_gWall_Bearing = 1.25
        S1.S(I).F_gWall_Sliding = 0.9
        S1.S(I).F_gBackFill_Bearing = 1.35
        S1.S(I).F_gBackFill_Sliding = 1.0


        I = 3 'Maximum lateral loading (AASHTO LRFD, 2012)

        S1.S(I).Name = "Strength II"
        ' Called before the description and factors, so the assignments below take precedence over
        ' anything it sets for the same fields.
        SetAASHTOcaseFactors(S1.S(I), AASHTO_2010_StrengthII, False)

        S1.S(I).Description = "Load combination relating to the use of bridge by Owner-specified special design vehicles"

        'General Factors
        S1.S(I).F_C = 1.0 'Multiplier for SpecificSoil Strength C (Cohesion)
        S1.S(I).F_Fr = 1.0 'Multiplier for SpecificSoil Strength Fr (Friction Angle)
        S1.S(I).F_Su = 1.0 'Multiplier for SpecificSoil Strength Su (Shear Strength undrained)

        'Earth Force Loads Factors
        S1.S(I).F_EQ = 0.0 'Earth Quake

        S1.S(I).F_LP = 1.35 ' Live Load Surcharge
        S1.S(I).F_LV = 1.35 ' Live Load Vertical loads

        S1.S(I).F_ANCH_P = 1.11 'Anchor pretension loads
        S1.S(I).F_ANCH_T = 1.0 'Anchor misc loads
        S1.S(I).F_Wall = 1.0 'Gravitational factor on the weight of the wall (wall Dead Load Cases)

        S1.S(I).F_gDSTAB = 1.0
        S1.S(I).F_gSTAB = 1.0

        'Other Cases
        S1.S(I).F_RES = 1.33 'Resistance Factor

        S1.S(I).F_WaterDR = 1.0 'Water Dead Load factor
        S1.S(I).F_WaterRES = 1.0 'Water resistance loads in rock (rare, unused, please review at end of transition)

        'Posive H-Ys analysis Factors for Stability
        S1.S(I).F_HYDgDST = 1.0
        S1.S(I).F_HYDgSTAB = 1.0

        'Drive Earth Factors
        S1.S(I).F_DriveEarth = 1.35 'Global factor Parck all internals ommit this Trick to reset to one
        S1.S(I).UseGlobalMultiplierInParatie = False 'Obsolete, please reset to True in all AASHTO codes and old paratie
        S1.S(I).F_LPfavor = 1.0
        S1.S(I).F_LVfavor = 0.0

        'DEPRECATED IMPLEMENTATION
        S1.S(I).UseWallFS = False

        S1.S(I).AllowFSgeoUSER = True
        S1.S(I).IsService = False
        S1.S(I).F_Qskin = 1.0
        S1.S(I).F_QskinNails = 1.54
        S1.S(I).F_QskinNailsTests = 1.39

        S1.S(I).F_CnailM = 1.0
        S1.S(I).F_FrNailM = 1.0
        S1.S(I).F_SuNailM = 1.0
        S1.S(I).F_PL = 1.0
        S1.S(I).F_EksB = 1.0

        'UPDATED
        'With respect to latest AASHTO codes
        S1.S(I).FS_STR_SoilNailFacing = 1.35 'PH-Ys load transfer

        S1.S(I).RcombPiles = esCombination.ExtremeValue
        S1.S(I).RcombHelical = esCombination.Added

        S1.S(I).F_Slope = 1.0
        S1.S(I).F_Bearing = 1.818
        S1.S(I).F_Sliding = 1.0

        S1.S(I).F_BearingMSE = 1.0 / 0.65

        S1.S(I).UseOnlyInSlope = False 'Compute completely for slope Stability Cases without Bearing, pullout etc... this can be found in AASHTO Articles
        S1.S(I).UseInSlope = False 'Compute for slope stability cases

        '''UPDATED LOADINGS LRFD 16
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1
        '''UPDATED

        S1.S(I).UseCustomFS_DriveActive = True 'Active driving in RIMERS
        S1.S(I).FS_DriveActive = 1.5 'Active driving earth force in Slope Strength cases. This should be NULL for everything execpt Stability case

        S1.S(I).UseCustomFS_DriveAtRest = True  'At Rest driving in RIMERS
        S1.S(I).FS_DriveAtRest = 1.35  'At Rest driving horizontal pressure in Strenght cases (FAC rim)

        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0 'Default to 0 General case

        S1.S(I).HasFSslopeRequirements = False 'Compute completely for slope Stability Cases without Bearing, pullout etc... this can be found in AASHTO Articles
        S1.S(I).FS_SlopeMinRequired_0General = 1.0
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1.0


        S1.S(I).DivideRatEnd = False
        ' FS_STR_SoilNailFacing was already set to 1.35 earlier in this case; this later
        ' assignment is the one that remains.
        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).UseFS_STR_SoinNailFacing = True

        S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5

        S1.S(I).UseSoilReinf_FS = True
        If S1.S(I).UseSoilReinf_FS Then

            S1.S(I).FS_SteelStrip_Static = 0.75
            S1.S(I).FS_SteelStrip_Eq = 1.0
            S1.S(I).FS_SteelGrid_Static = 0.65
            S1.S(I).FS_SteelGrid_Eq = 0.85
            S1.S(I).FS_Geosynthetics_Static = 0.9
            S1.S(I).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(I).FS_SteelStrip_Static = 1.0
            S1.S(I).FS_SteelStrip_Eq = 1.0
            S1.S(I).FS_SteelGrid_Static = 1.0
            S1.S(I).FS_SteelGrid_Eq = 1.0
            S1.S(I).FS_Geosynthetics_Static = 1.0
            S1.S(I).FS_Geosynthetics_Eq = 1.0

        End If

        S1.S(I).UseCustomGravityWallFactors = True
        S1.S(I).F_gWall_Bearing = 1.25
        S1.S(I).F_gWall_Sliding = 0.9
        S1.S(I).F_gBackFill_Bearing = 1.35
        S1.S(I).F_gBackFill_Sliding = 1.0


        I = 4 'Maximum lateral loading (AASHTO LRFD, 2012)
        S1.S(I).Name = "Extreme I"
        S1.S(I).Description = "EQK: Load combination including earthquake, load factor gammaEQ might have to be determined for each project."
        SetAASHTOcaseFactors(S1.S(I), AASHTO_2010_ExtremeEventI, False)

        'General Factors
        S1.S(I).F_C = 1.0 'Multiplier for SpecificSoil Strength C (Cohesion)
        S1.S(I).F_Fr = 1.0 'Multiplier for SpecificSoil Strength Fr (Friction Angle)
        S1.S(I).F_Su = 1.0 'Multiplier for SpecificSoil Strength Su (Shear Strength undrained)

        'Earth Force Loads Factors
        S1.S(I).F_EQ = 1.0 'Earth Quake
        S1.S(I).F_LP = 1.0 ' Live Load Surcharge
        S1.S(I).F_LV = 0.5 ' Live Load Vertical loads

        S1.S(I).F_ANCH_P = 1.11 'Anchor pretension loads
        S1.S(I).F_ANCH_T = 1.0 'Anchor misc loads
        S1.S(I).F_Wall = 1.0 'Gravitational factor on the weight of the wall (wall Dead Load Cases)

        S1.S(I).F_gDSTAB = 1.0
        S1.S(I).F_gSTAB = 1.0

        'Other Cases
        S1.S(I).F_RES = 1.0 'Resistance Factor
        S1.S(I).F_WaterDR = 1.0 'Water Dead Load factor
        S1.S(I).F_WaterRES = 1.0 'Water resistance loads in rock (rare, unused, please review at end of transition)

        'Posive H-Ys analysis Factors for Stability
        S1.S(I).F_HYDgDST = 1.0
        S1.S(I).F_HYDgSTAB = 1.0

        'Drive Earth Factors
        S1.S(I).F_DriveEarth = 1.0 'Global factor
        S1.S(I).UseGlobalMultiplierInParatie = False 'Obsolete, please reset to True in all AASHTO codes and old paratie
        S1.S(I).F_LPfavor = 1.0
        S1.S(I).F_LVfavor = 0.0

        S1.S(I).UseWallFS = False
        S1.S(I).AllowFSgeoUSER = True

        S1.S(I).IsService = False
        S1.S(I).F_Qskin = 1.0
        S1.S(I).F_QskinNails = 1.54
        S1.S(I).F_QskinNailsTests = 1.39

        S1.S(I).F_CnailM = 1.0
        S1.S(I).F_FrNailM = 1.0
        S1.S(I).F_SuNailM = 1.0
        S1.S(I).F_PL = 1.0
        S1.S(I).F_EksB = 1.0

        S1.S(I).RcombPiles = esCombination.ExtremeValue
        S1.S(I).RcombHelical = esCombination.Added


        S1.S(I).F_Slope = 1.0
        S1.S(I).F_Bearing = 1.818
        S1.S(I).F_Sliding = 1.0
        S1.S(I).F_BearingMSE = 1.0 / 0.65

        S1.S(I).UseOnlyInSlope = False 'Compute completely for slope Stability Cases without Bearing, pullout etc... this can be found in AASHTO Articles
        S1.S(I).UseInSlope = False 'Compute for slope stability cases

        '''UPDATED LOADINGS LRFD 16
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1
        '''UPDATED

        S1.S(I).UseCustomFS_DriveActive = True 'Active driving in RIMERS
        ' Unlike the strength cases, the custom active factor here is 1.0, while the at-rest
        ' factor stays at 1.35.
        S1.S(I).FS_DriveActive = 1.0 'Active driving earth force in Slope Strength cases. This should be NULL for everything execpt Stability case
        S1.S(I).UseCustomFS_DriveAtRest = True  'At Rest driving in RIMERS
        S1.S(I).FS_DriveAtRest = 1.35  'At Rest driving horizontal pressure in Strenght cases (FAC rim)

        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0 'Default to 0 General case

        S1.S(I).HasFSslopeRequirements = False 'Compute completely for slope Stability Cases without Bearing, pullout etc... this can be found in AASHTO Articles
        S1.S(I).FS_SlopeMinRequired_0General = 1.0
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1.0
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1.0
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1.0
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1.0


        S1.S(I).DivideRatEnd = False
        S1.S(I).FS_STR_SoilNailFacing = 1.35
        S1.S(I).UseFS_STR_SoinNailFacing = True
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5


        S1.S(I).UseSoilReinf_FS = True
        If S1.S(I).UseSoilReinf_FS Then

            S1.S(I).FS_SteelStrip_Static = 0.75
            S1.S(I).FS_SteelStrip_Eq = 1.0
            S1.S(I).FS_SteelGrid_Static = 0.65
            S1.S(I).FS_SteelGrid_Eq = 0.85
            S1.S(I).FS_Geosynthetics_Static = 0.9
            S1.S(I).FS_Geosynthetics_Eq = 1.2
        Else
            S1.S(I).FS_SteelStrip_Static = 1.0
            S1.S(I).FS_SteelStrip_Eq = 1.0
            S1.S(I).FS_SteelGrid_Static = 1.0
            S1.S(I).FS_SteelGrid_Eq = 1.0
            S1.S(I).FS_Geosynthetics_Static = 1.0
            S1.S(I).FS_Geosynthetics_Eq = 1.0
        End If

        S1.S(I).UseCustomGravityWallFactors = True
        S1.S(I).F_gWall_Bearing = 1.25
        S1.S(I).F_gWall_Sliding = 0.9
        S1.S(I).F_gBackFill_Bearing = 1.35
        S1.S(I).F_gBackFill_Sliding = 1.0
        ' This loop runs to the final value of I, which is 4 here, so it reaches every case set
        ' above. A case added after the loop would miss these pile settings, so new cases must be
        ' filled before it.
        For J = 0 To I
            S1.S(J).UseExtendedAASHTOdefinitions = True
            S1.S(J).HasAdditionalPHIforNonRedundantPiles = True
            ' The same 0.8 is applied to every case, service included.
            S1.S(J).PHI_NON_REDUNDANT_PILES = 0.8

        Next J

    End Sub

    Public Sub SetUpAASHTO_PileResistanceFactors_2012(ByRef PR As List(Of Pile_ResistaceFactorsAASHTO))

        ' Clearing first means a repeated call replaces the table instead of appending, so the
        ' list always ends with exactly three entries.
        PR.Clear()

        PR.Add(New Pile_ResistaceFactorsAASHTO)
        PR.Add(New Pile_ResistaceFactorsAASHTO)
        PR.Add(New Pile_ResistaceFactorsAASHTO)

        PR(0).SetAASHTO_DrivenPile_2012()
        PR(1).SetAASHTO_DrilledPile_2012()
        PR(2).SetAASHTO_Micropile_2012()

        For I = 0 To PR.Count - 1
            ' PileType comes from list position, so the Add order fixes it: 0 is driven, 1 is
            ' drilled, 2 is micropile. Reordering the Set calls above would pair the wrong factors
            ' with each type.
            PR(I).PileType = I
        Next
    End Sub

    ''' <summary>
    ''' Same layout as the 2012 table, filled with the unsuffixed driven, drilled and micropile
    ''' factors.
    ''' </summary>
    Public Sub SetUpAASHTO_PileResistanceFactors_9TH(ByRef PR As List(Of Pile_ResistaceFactorsAASHTO))

        ' Cleared first so the list ends with exactly three entries on every call.
        PR.Clear()

        PR.Add(New Pile_ResistaceFactorsAASHTO)
        PR.Add(New Pile_ResistaceFactorsAASHTO)
        PR.Add(New Pile_ResistaceFactorsAASHTO)

        PR(0).SetAASHTO_DrivenPile()
        PR(1).SetAASHTO_DrilledPile()
        PR(2).SetAASHTO_Micropile()

        For I = 0 To PR.Count - 1
            ' PileType follows list position here too, so the driven, drilled and micropile order
            ' above must be kept.
            PR(I).PileType = I
        Next


    End Sub

    Public Sub SetUpAASHTO_PileResistanceFactors_9TH_CALTRANS_2019_AMEDMENTS(ByRef PR As List(Of Pile_ResistaceFactorsAASHTO))

        ' Cleared first so the list ends with exactly three entries on every call.
        PR.Clear()

        PR.Add(New Pile_ResistaceFactorsAASHTO)
        PR.Add(New Pile_ResistaceFactorsAASHTO)
        PR.Add(New Pile_ResistaceFactorsAASHTO)

        PR(0).SetAASHTO_DrivenPile()
        ' Only the drilled pile entry differs from the 9TH setup; the driven and micropile entries
        ' use the same calls.
        PR(1).SetAASHTO_DrilledPile_CALTRANS_2019_AMENDMENTS()
        PR(2).SetAASHTO_Micropile()

        For I = 0 To PR.Count - 1
            ' PileType follows list position, matching the 2012 and 9TH tables.
            PR(I).PileType = I
        Next


    End Sub

#End Region

End Module
End Namespace
