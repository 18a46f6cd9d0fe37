' Fills a General_SoilCode with preset load-combination cases: one routine builds an ASCE 7-22
' allowable-stress service set, and two build two-case Hong Kong sets, each pairing a service case
' with either a global-factor case or a partial-factor case. Each routine follows the same order.
' It resets the case list with ResetCases, sets the code name and mode, re-dimensions the pile
' resistance cases and loads default pile factors into S1.PileR. It then writes every factor field
' of each entry in S1.S. The per-case writes index S1.S by position, so they rely on the case
' count that ResetCases leaves.
Imports DEEPEX2014

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Set_ASCE7_22_SLSCOMBS stores this value as the code set's GeneralCodeMode, so the ASCE
    ''' service set carries the same mode value as this constant.
    ''' </summary>
    Public Const AASHTO_2010_ServiceIII As Integer = 10

    Public Const ASCE7_22_1A_SLS As Integer = 44


    ''' <summary>
    ''' Builds the ASCE 7-22 ASD service set. Every case gets unit factors and service flags, and
    ''' each case's name and extra factors come from its position. S1 is passed ByRef and edited in
    ''' place. A non-empty OverWriteName replaces the default set name.
    ''' </summary>
    Public Sub Set_ASCE7_22_SLSCOMBS(ByRef S1 As MOD_SoilCodes.General_SoilCode, Optional OverWriteName As String = "", Optional UseExtendedDef As Boolean = False, Optional WaterFactorOverride As Double = -1.0)
        ' The loop below runs over S1.S.Count, so the number of cases it fills is whatever this
        ' reset leaves, not a fixed 18.
        S1.ResetCases(CANADIAN_CASE_4)
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = AASHTO_2010_ServiceIII

        S1.Name = "ASCE/SEI 7-22 ASD"
        ' An empty OverWriteName (the default) keeps "ASCE/SEI 7-22 ASD".
        If OverWriteName <> "" Then S1.Name = OverWriteName

        ' Sizes the pile resistance arrays before the default factor routines below write into
        ' PileR and PileR_AASHTO.
        S1.RedimPileResistanceCases(2, 2)
        S1.HasAASHTOdefs = True
        ' P1 is a throwaway instance, used only to call SetDefaultServiceUSA, which fills
        ' S1.PileR. P1 itself is not kept on S1.
        Dim P1 = New MOD_SoilCodes.PileResistanceFactors
        P1.SetDefaultServiceUSA(S1.PileR)
        ' Service-level pile factors go into PileR, and AASHTO pile resistance factors go into the
        ' separate PileR_AASHTO table, so both are present on the set.
        MOD_SoilCodes.SetUpAASHTO_PileResistanceFactors_9TH(S1.PileR_AASHTO)
        S1.HasAASHTOdefs = True

        Dim I As Integer = 0
        Dim Mode As Integer = 0
        For I = 0 To S1.S.Count - 1
            ' Mode converts the array index to a combination id. For example, I = 5 gives 44 + 5 =
            ' 49, which selects "3.b D + H + 0.7(Wi+Di+S)". The same sum is passed to
            ' SetAASHTOcaseFactors at the end of the loop.
            Mode = ASCE7_22_1A_SLS + I
            ' Names exist only for offsets 0 to 17. A case past that gets no name here but still
            ' receives every factor assignment below.
            Select Case Mode


                Case ASCE7_22_1A_SLS
                    S1.S(I).Name = "1.a D + H"
                Case ASCE7_22_1A_SLS + 1
                    S1.S(I).Name = "1.b D + H + 0.7Di"
                Case ASCE7_22_1A_SLS + 2
                    S1.S(I).Name = "2.a D + H + L"
                Case ASCE7_22_1A_SLS + 3
                    S1.S(I).Name = "2.b D + H + L + 0.7Di"
                Case ASCE7_22_1A_SLS + 4
                    S1.S(I).Name = "3.a D + H + L + 0.75S"
                Case ASCE7_22_1A_SLS + 5
                    S1.S(I).Name = "3.b D + H + 0.7(Wi+Di+S)"
                Case ASCE7_22_1A_SLS + 6
                    S1.S(I).Name = "4.a D + H + 0.75L + 0.75x0.7S"
                Case ASCE7_22_1A_SLS + 7
                    S1.S(I).Name = "5.a D + H + 0.6(W or Wt)"
                Case ASCE7_22_1A_SLS + 8
                    S1.S(I).Name = "5.b D+H+0.6W+1.5FaC+0.75FaNC"
                Case ASCE7_22_1A_SLS + 9
                    S1.S(I).Name = "6.a D+H+0.75[L+0.6(W or Wt)+S]"
                Case ASCE7_22_1A_SLS + 10
                    S1.S(I).Name = "6.b D+H+0.75[L+0.6W+S]+1.5FaC+0.75FaNC"
                Case ASCE7_22_1A_SLS + 11
                    S1.S(I).Name = "7.a 0.6D + H + 0.6(W or Wt)"
                Case ASCE7_22_1A_SLS + 12
                    S1.S(I).Name = "7.b 0.6D+H+0.6W+1.5FaC+0.75FaNC"
                Case ASCE7_22_1A_SLS + 13
                    S1.S(I).Name = "7.c 0.6D + H + 0.7W + 0.7Di"
                Case ASCE7_22_1A_SLS + 14
                    S1.S(I).Name = "8. D + 0.7EQ"
                Case ASCE7_22_1A_SLS + 15
                    S1.S(I).Name = "9. D + 0.525EQ + 0.75L + 0.1S"
                Case ASCE7_22_1A_SLS + 16
                    S1.S(I).Name = "10. 0.6D + 0.7EQ"
                Case ASCE7_22_1A_SLS + 17
                    S1.S(I).Name = "Extraordinary 1.2D + Ak + 0.5L + 0.15s"
            End Select

            ' Every case shares this description and starts from unit factors. The per-combination
            ' differences are left to SetAASHTOcaseFactors at the end of the loop.
            S1.S(I).Description = "ASCE 7-22 ASD"
            S1.S(I).F_C = 1.00000 'COHESION
            S1.S(I).F_Fr = 1.00000 'FRICTION 
            S1.S(I).F_Su = 1.00000
            ' The earthquake factor is 0 in every ASCE service case, whereas the Hong Kong sets
            ' below use 1.
            S1.S(I).F_EQ = 0 'EQ 
            S1.S(I).F_LP = 1.00000
            S1.S(I).F_LV = 1.00000
            S1.S(I).F_ANCH_P = 1.000000000000 ' PULL OUT
            S1.S(I).F_ANCH_T = 1.000000000000 ' TENDON
            S1.S(I).F_Wall = 1.000000000000 ' STRUCTURAL WALL DESIGN
            S1.S(I).F_gDSTAB = 1.000000000000 ' STRUCTURAL WALL DESIGN
            S1.S(I).F_gSTAB = 1.000000000000 ' STRUCTURAL WALL DESIGN

            S1.S(I).F_RES = 1.00000000000 ' GLOBAL STABILITY
            S1.S(I).F_WaterDR = 1.000000000000 ' GLOBAL STABILITY
            S1.S(I).F_WaterRES = 1.000000000000 ' GLOBAL STABILITY
            S1.S(I).F_HYDgDST = 1.000000000000 ' GLOBAL STABILITY
            S1.S(I).F_HYDgSTAB = 1.000000000000 ' GLOBAL STABILITY

            S1.S(I).F_DriveEarth = 1.000000000000
            ' The global multiplier stays off here. Both Hong Kong routines turn it on.
            S1.S(I).UseGlobalMultiplierInParatie = False

            S1.S(I).F_LPfavor = 1.00000
            S1.S(I).F_LVfavor = 1.00000
            S1.S(I).UseWallFS = False

            S1.S(I).AllowFSgeoUSER = True
            ' Every case in this set is flagged as a service case. The Hong Kong routines set
            ' IsService False even on their case named "SLS".
            S1.S(I).IsService = True
            S1.S(I).F_Qskin = 1.000000000000
            ' Nail skin friction gets 2.0, or 1.8 when the tests variant applies, while general
            ' skin friction stays at 1.
            S1.S(I).F_QskinNails = 2.0000000000
            S1.S(I).F_QskinNailsTests = 1.8000000000

            S1.S(I).F_CnailM = 1.00000
            S1.S(I).F_FrNailM = 1.00000
            S1.S(I).F_SuNailM = 1.00000
            S1.S(I).F_PL = 1.0000000
            S1.S(I).F_EksB = 1.0000000
            S1.S(I).RcombPiles = 0
            ' Helical combination index 2 here, against 0 in both Hong Kong sets.
            S1.S(I).RcombHelical = 2
            S1.S(I).F_Slope = 1.00000000000
            S1.S(I).F_Bearing = 1.00000000000
            S1.S(I).F_Sliding = 1.00000000000
            S1.S(I).F_BearingMSE = 1.000000000000
            S1.S(I).UseOnlyInSlope = False
            S1.S(I).UseInSlope = True
            S1.S(I).UseFS_STR_Nails = True
            S1.S(I).FS_STR_NAILS = 2

            S1.S(I).UseCustomFS_DriveActive = False
            S1.S(I).FS_DriveActive = 1
            S1.S(I).UseCustomFS_DriveAtRest = False
            S1.S(I).FS_DriveAtRest = 1

            S1.S(I).LinkCaseToSpecificSlopeCase = False
            S1.S(I).SlopeLinkCase = 0
            ' The slope minimums below are stored even though HasFSslopeRequirements is False for
            ' these cases.
            S1.S(I).HasFSslopeRequirements = False
            S1.S(I).FS_SlopeMinRequired_0General = 1
            S1.S(I).FS_SlopeMinRequired_1Excavate = 1.2
            ' The values are stored as reciprocals rounded to three places: 1/0.75 gives 1.333 for
            ' temporary, and 1/0.65 gives 1.538 for permanent.
            S1.S(I).FS_SlopeMinRequired_2Temporary = Math.Round(1.0 / 0.75, 3)
            S1.S(I).FS_SlopeMinRequired_3Permanent = Math.Round(1.0 / 0.65, 3)
            S1.S(I).FS_SlopeMinRequired_5ExtremeWater = 1.1
            S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = 1.1


            S1.S(I).DivideRatEnd = False
            ' The soil-nail facing factor is 1.35, or 1.5 for permanent facings, and it is
            ' switched on for every case.
            S1.S(I).FS_STR_SoilNailFacing = 1.35
            S1.S(I).UseFS_STR_SoinNailFacing = True
            S1.S(I).FS_STR_SoilNailFacingPermanent = 1.5

            S1.S(I).UseSoilReinf_FS = True
            ' UseSoilReinf_FS is set True on the line above, so the reduction values of the first
            ' branch (0.75/1.0 strips, 0.65/0.85 grids, 0.9/1.2 geosynthetics, static/seismic) are
            ' the ones stored. The Else branch holds unit values for a false flag.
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

            ' FS_WA receives a pair of unit values through SetValues rather than field
            ' assignments.
            S1.S(I).FS_WA.SetValues(1, 1)

            S1.S(I).UseCustomGravityWallFactors = False
            S1.S(I).F_gWall_Bearing = 1.00000000000
            S1.S(I).F_gWall_Sliding = 1.00000000000
            S1.S(I).F_gBackFill_Bearing = 1.00000000000
            S1.S(I).F_gBackFill_Sliding = 1.00000000000

            ' Extended AASHTO definitions are enabled before SetAASHTOcaseFactors runs, so that
            ' routine sees the flag already set on the case.
            S1.S(I).UseExtendedAASHTOdefinitions = True
            ' Runs after all the per-case assignments above, so any field it writes takes
            ' precedence over the values set earlier in the loop. The mode passed equals Mode for
            ' this index.
            SetAASHTOcaseFactors(S1.S(I), ASCE7_22_1A_SLS + I, False)
        Next I


    End Sub

    ''' <summary>
    ''' Builds the Hong Kong global-factor set with two cases: index 0 is a service case, and index
    ''' 1 carries global safety factors on resistance, hydraulic destabilising action and slope
    ''' stability.
    ''' </summary>
    Public Sub Set_Default_HK2020_GFM_Combs(ByRef S1 As General_SoilCode)

        Dim I As Integer
        ' P1 only serves to call SetDefaultEC7, which fills S1.PileR after the resize. It is not
        ' kept.
        Dim P1 = New MOD_SoilCodes.PileResistanceFactors
        S1.ResetCases(1)

        S1.Name = "HK 2023 - GFM"
        S1.HasGeneralCodeMode = True
        ' Uses the general code mode from Determine_SLSCODE_Mode instead of a numeric constant
        ' like the ASCE routine.
        S1.GeneralCodeMode = MOD_SoilCodes.Determine_SLSCODE_Mode.GEneral

        S1.RedimPileResistanceCases(2, 2)
        P1.SetDefaultEC7(S1.PileR)

        I = 0
        S1.S(I).Name = "SLS"
        S1.S(I).Description = "Service"
        S1.S(I).F_C = 1.00000 'COHESION
        S1.S(I).F_Fr = 1.00000 'FRICTION 
        S1.S(I).F_Su = 1.00000
        S1.S(I).F_EQ = 1.00000 'EQ 
        S1.S(I).F_LP = 1.00000
        S1.S(I).F_LPfavor = 1.00000
        S1.S(I).F_LV = 1.00000
        S1.S(I).F_ANCH_P = 1.000000000000 ' PULL OUT
        S1.S(I).F_ANCH_T = 1.000000000000 ' TENDON
        ' In this routine the service case carries a structural wall factor of 1.4 with UseWallFS
        ' True. The partial-factor routine's service case uses 1.
        S1.S(I).F_Wall = 1.4 ' STRUCTURAL WALL DESIGN
        S1.S(I).F_gDSTAB = 1.000000000000 ' STRUCTURAL WALL DESIGN
        S1.S(I).F_gSTAB = 1.000000000000 ' STRUCTURAL WALL DESIGN

        S1.S(I).F_RES = 1.00000000000 ' GLOBAL STABILITY
        S1.S(I).F_WaterDR = 1.000000000000 ' GLOBAL STABILITY
        S1.S(I).F_WaterRES = 1.000000000000 ' GLOBAL STABILITY
        S1.S(I).F_HYDgDST = 1.000000000000 ' GLOBAL STABILITY
        S1.S(I).F_HYDgSTAB = 1.000000000000 ' GLOBAL STABILITY

        S1.S(I).F_DriveEarth = 1.000000000000
        S1.S(I).UseGlobalMultiplierInParatie = True

        S1.S(I).UseWallFS = True

        S1.S(I).AllowFSgeoUSER = True
        ' IsService is False even though the case is named "SLS".
        S1.S(I).IsService = False
        ' The skin friction factors are copied from F_Su, so F_Su must be assigned first. Here
        ' both become 1. If F_Su changed, the nail skin factor would follow through F_Qskin.
        S1.S(I).F_Qskin = S1.S(I).F_Su
        S1.S(I).F_QskinNails = S1.S(I).F_Qskin

        S1.S(I).F_CnailM = 1.00000
        S1.S(I).F_FrNailM = 1.00000
        S1.S(I).F_SuNailM = 1.00000
        S1.S(I).F_PL = 1.0000000
        S1.S(I).F_EksB = 1.0000000
        S1.S(I).RcombPiles = 0
        S1.S(I).RcombHelical = 0
        S1.S(I).F_Slope = 1.00000000000
        S1.S(I).F_Bearing = 1.00000000000
        S1.S(I).F_Sliding = 1.00000000000
        S1.S(I).UseOnlyInSlope = False
        S1.S(I).UseInSlope = True
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1

        S1.S(I).UseCustomFS_DriveActive = False
        S1.S(I).FS_DriveActive = 1
        S1.S(I).UseCustomFS_DriveAtRest = False
        S1.S(I).FS_DriveAtRest = 1

        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0
        ' Copies F_Bearing, which is assigned above, so the MSE bearing factor tracks the general
        ' bearing factor (1 here).
        S1.S(I).F_BearingMSE = S1.S(I).F_Bearing
        ' Only the general slope minimum gets a positive value, 1. The specific categories are set
        ' to -1.
        S1.S(I).HasFSslopeRequirements = True
        S1.S(I).FS_SlopeMinRequired_0General = 1
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1


        S1.S(I).DivideRatEnd = False
        S1.S(I).FS_STR_SoilNailFacing = 1
        S1.S(I).UseFS_STR_SoinNailFacing = False
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1


        ' The MSE defaults are applied after the fields above and before the BS 6349 flag and the
        ' ValMax caps, which are written afterwards.
        Set_MSE_DefaultParameters(S1.S(I), False)

        ' The extended BS 6349 definitions stay off for the service case and are turned on for the
        ' factored case.
        S1.S(I).HasExtendedBS_6349_definitions = False


        ' Ten factor records get a ValMax of 1.0. The same block repeats for every case in both
        ' Hong Kong routines.
        S1.S(I).FS_WV.ValMax = 1.0
        S1.S(I).FS_WT.ValMax = 1.0
        S1.S(I).FS_FA_T.ValMax = 1.0
        S1.S(I).FS_FA_C.ValMax = 1.0
        S1.S(I).FS_FA_L.ValMax = 1.0
        S1.S(I).FS_FA_B.ValMax = 1.0
        S1.S(I).FS_BT_D.ValMax = 1.0
        S1.S(I).FS_MR.ValMax = 1.0
        S1.S(I).FS_MR_E.ValMax = 1.0
        S1.S(I).FS_TH.ValMax = 1.0

        I = 1
        ' Global-factor case: soil strength factors stay at 1, and safety comes from F_RES = 1.5,
        ' F_HYDgDST = 1.5 and the slope minimums set further down.
        S1.S(I).Name = "GFS (Global Factors)"
        S1.S(I).Description = "Global factors of safety"
        S1.S(I).F_C = 1.00000 'COHESION
        S1.S(I).F_Fr = 1.00000 'FRICTION 
        S1.S(I).F_Su = 1.00000
        S1.S(I).F_EQ = 1.00000 'EQ 
        S1.S(I).F_LP = 1.00000
        S1.S(I).F_LPfavor = 1.00000
        S1.S(I).F_LV = 1.00000
        S1.S(I).F_ANCH_P = 1.000000000000 ' PULL OUT
        S1.S(I).F_ANCH_T = 1.000000000000 ' TENDON
        S1.S(I).F_Wall = 1 ' STRUCTURAL WALL DESIGN
        S1.S(I).F_gDSTAB = 1.000000000000 ' STRUCTURAL WALL DESIGN
        S1.S(I).F_gSTAB = 1.000000000000 ' STRUCTURAL WALL DESIGN

        S1.S(I).F_RES = 1.5 ' GLOBAL STABILITY
        S1.S(I).F_WaterDR = 1.000000000000 ' GLOBAL STABILITY
        S1.S(I).F_WaterRES = 1.000000000000 ' GLOBAL STABILITY
        S1.S(I).F_HYDgDST = 1.5 ' GLOBAL STABILITY
        S1.S(I).F_HYDgSTAB = 1.0 ' GLOBAL STABILITY

        S1.S(I).F_DriveEarth = 1.000000000000
        S1.S(I).UseGlobalMultiplierInParatie = True

        ' F_Wall was set to 1 above and is overwritten here with 1.4, so 1.4 is the value the case
        ' keeps, with UseWallFS False.
        S1.S(I).UseWallFS = False ' IMPORTANT TO SET TO FALSE
        S1.S(I).F_Wall = 1.4

        S1.S(I).AllowFSgeoUSER = True
        ' DivideRatEnd is assigned False again further down, so the case ends with False.
        S1.S(I).DivideRatEnd = True
        S1.S(I).IsService = False
        S1.S(I).F_Qskin = S1.S(I).F_Su
        S1.S(I).F_QskinNails = S1.S(I).F_Qskin

        S1.S(I).F_CnailM = 1.00000
        S1.S(I).F_FrNailM = 1.00000
        S1.S(I).F_SuNailM = 1.00000
        S1.S(I).F_PL = 1.0000000
        S1.S(I).F_EksB = 1.0000000

        ' Custom gravity-wall factors are enabled for this case, all at 1. The service case never
        ' sets UseCustomGravityWallFactors here.
        S1.S(I).UseCustomGravityWallFactors = True
        S1.S(I).F_gWall_Sliding = 1.0 ' used to be in the F_EAH()... not now
        S1.S(I).F_gBackFill_Sliding = 1.0
        S1.S(I).F_gWall_Bearing = 1.0
        S1.S(I).F_gBackFill_Bearing = 1.0
        S1.S(I).RcombPiles = 0
        S1.S(I).RcombHelical = 0
        S1.S(I).F_Slope = 1.00000000000
        S1.S(I).F_Bearing = 1.00000000000
        S1.S(I).F_Sliding = 1.00000000000
        S1.S(I).UseOnlyInSlope = False
        S1.S(I).UseInSlope = True
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1

        S1.S(I).UseCustomFS_DriveActive = False
        S1.S(I).FS_DriveActive = 1
        S1.S(I).UseCustomFS_DriveAtRest = False
        S1.S(I).FS_DriveAtRest = 1

        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0
        S1.S(I).F_BearingMSE = S1.S(I).F_Bearing
        S1.S(I).HasFSslopeRequirements = True
        S1.S(I).FS_SlopeMinRequired_0General = 1
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1


        S1.S(I).DivideRatEnd = False
        S1.S(I).FS_STR_SoilNailFacing = 1
        S1.S(I).UseFS_STR_SoinNailFacing = False
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1


        ' The three slope minimums after this call are written once the MSE defaults have run, so
        ' they stand whatever that call sets. The result is a general minimum of 1.4, an
        ' earthquake minimum of 1.1 and an extreme-water minimum of 1.4, while excavation,
        ' temporary and permanent stay at -1.
        Set_MSE_DefaultParameters(S1.S(I), False)
        S1.S(I).HasFSslopeRequirements = True
        S1.S(I).FS_SlopeMinRequired_0General = 1.4
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = 1.1
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = 1.4

        ' The factored case enables the extended BS 6349 definitions before its ValMax caps are
        ' written.
        S1.S(I).HasExtendedBS_6349_definitions = True


        S1.S(I).FS_WV.ValMax = 1.0
        S1.S(I).FS_WT.ValMax = 1.0
        S1.S(I).FS_FA_T.ValMax = 1.0
        S1.S(I).FS_FA_C.ValMax = 1.0
        S1.S(I).FS_FA_L.ValMax = 1.0
        S1.S(I).FS_FA_B.ValMax = 1.0
        S1.S(I).FS_BT_D.ValMax = 1.0
        S1.S(I).FS_MR.ValMax = 1.0
        S1.S(I).FS_MR_E.ValMax = 1.0
        S1.S(I).FS_TH.ValMax = 1.0


    End Sub

    ''' <summary>
    ''' Builds the Hong Kong partial-factor set with the same two-case layout as the global-factor
    ''' routine. The service case uses a wall factor of 1. Case 1 puts the safety margin on the
    ''' material and load factors instead of on global resistance.
    ''' </summary>
    Public Sub Set_Default_HK2020_PFM_Combs(ByRef S1 As General_SoilCode)

        Dim I As Integer
        Dim P1 = New MOD_SoilCodes.PileResistanceFactors
        S1.ResetCases(1)

        S1.Name = "HK 2023 - PFM"
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = MOD_SoilCodes.Determine_SLSCODE_Mode.GEneral

        S1.RedimPileResistanceCases(2, 2)
        ' Pile factors come from the same EC7 defaults as the global-factor routine.
        P1.SetDefaultEC7(S1.PileR)

        I = 0
        S1.S(I).Name = "SLS"
        S1.S(I).Description = "Service"
        S1.S(I).F_C = 1.00000 'COHESION
        S1.S(I).F_Fr = 1.00000 'FRICTION 
        S1.S(I).F_Su = 1.00000
        S1.S(I).F_EQ = 1.00000 'EQ 
        S1.S(I).F_LP = 1.00000
        S1.S(I).F_LPfavor = 1.00000
        S1.S(I).F_LV = 1.00000
        S1.S(I).F_ANCH_P = 1.000000000000 ' PULL OUT
        S1.S(I).F_ANCH_T = 1.000000000000 ' TENDON
        ' Unlike the global-factor set, this service case keeps a wall factor of 1 even with
        ' UseWallFS True.
        S1.S(I).F_Wall = 1 ' STRUCTURAL WALL DESIGN
        S1.S(I).F_gDSTAB = 1.000000000000 ' STRUCTURAL WALL DESIGN
        S1.S(I).F_gSTAB = 1.000000000000 ' STRUCTURAL WALL DESIGN

        S1.S(I).F_RES = 1.00000000000 ' GLOBAL STABILITY
        S1.S(I).F_WaterDR = 1.000000000000 ' GLOBAL STABILITY
        S1.S(I).F_WaterRES = 1.000000000000 ' GLOBAL STABILITY
        S1.S(I).F_HYDgDST = 1.000000000000 ' GLOBAL STABILITY
        S1.S(I).F_HYDgSTAB = 1.000000000000 ' GLOBAL STABILITY

        S1.S(I).F_DriveEarth = 1.000000000000
        S1.S(I).UseGlobalMultiplierInParatie = True

        S1.S(I).UseWallFS = True

        S1.S(I).AllowFSgeoUSER = True
        S1.S(I).IsService = False
        ' With F_Su at 1 both copies are 1 for this case, and the same copy lines give 2 in case
        ' 1.
        S1.S(I).F_Qskin = S1.S(I).F_Su
        S1.S(I).F_QskinNails = S1.S(I).F_Qskin

        S1.S(I).F_CnailM = 1.00000
        S1.S(I).F_FrNailM = 1.00000
        S1.S(I).F_SuNailM = 1.00000
        S1.S(I).F_PL = 1.0000000
        S1.S(I).F_EksB = 1.0000000
        S1.S(I).RcombPiles = 0
        S1.S(I).RcombHelical = 0
        S1.S(I).F_Slope = 1.00000000000
        S1.S(I).F_Bearing = 1.00000000000
        S1.S(I).F_Sliding = 1.00000000000
        S1.S(I).UseOnlyInSlope = False
        S1.S(I).UseInSlope = True
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1

        S1.S(I).UseCustomFS_DriveActive = False
        S1.S(I).FS_DriveActive = 1
        S1.S(I).UseCustomFS_DriveAtRest = False
        S1.S(I).FS_DriveAtRest = 1

        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0
        S1.S(I).F_BearingMSE = S1.S(I).F_Bearing
        ' As in the global-factor set, only the general slope minimum is positive, at 1.
        S1.S(I).HasFSslopeRequirements = True
        S1.S(I).FS_SlopeMinRequired_0General = 1
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1


        S1.S(I).DivideRatEnd = False
        S1.S(I).FS_STR_SoilNailFacing = 1
        S1.S(I).UseFS_STR_SoinNailFacing = False
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1


        Set_MSE_DefaultParameters(S1.S(I), False)

        S1.S(I).HasExtendedBS_6349_definitions = False


        S1.S(I).FS_WV.ValMax = 1.0
        S1.S(I).FS_WT.ValMax = 1.0
        S1.S(I).FS_FA_T.ValMax = 1.0
        S1.S(I).FS_FA_C.ValMax = 1.0
        S1.S(I).FS_FA_L.ValMax = 1.0
        S1.S(I).FS_FA_B.ValMax = 1.0
        S1.S(I).FS_BT_D.ValMax = 1.0
        S1.S(I).FS_MR.ValMax = 1.0
        S1.S(I).FS_MR_E.ValMax = 1.0
        S1.S(I).FS_TH.ValMax = 1.0

        I = 1
        ' Partial-factor case: friction is 1.25, F_Su is 2, the variable load factor is 1.3 and
        ' F_HYDgDST is 1.5, while F_RES stays at 1, whereas the global-factor case uses 1.5.
        S1.S(I).Name = "HK (Partial Factors)"
        S1.S(I).Description = "Partial factors of safety"
        S1.S(I).F_C = 1.00000 'COHESION
        'favorable
        S1.S(I).F_Fr = 1.25 'FRICTION 
        ' Because F_Qskin and F_QskinNails are copied from F_Su further down, both also become 2
        ' in this case.
        S1.S(I).F_Su = 2 ' tan(delta)... this factor is meaningless!
        S1.S(I).F_EQ = 1.00000 'EQ 
        S1.S(I).F_LP = 1.00000
        S1.S(I).F_LPfavor = 1.00000
        ' The variable load factor of 1.3 applies only in this case. The service case keeps 1.
        S1.S(I).F_LV = 1.3 ' least favorable
        S1.S(I).F_ANCH_P = 1.000000000000 ' PULL OUT
        S1.S(I).F_ANCH_T = 1.000000000000 ' TENDON
        S1.S(I).F_Wall = 1 ' STRUCTURAL WALL DESIGN
        S1.S(I).F_gDSTAB = 1.000000000000 ' STRUCTURAL WALL DESIGN
        S1.S(I).F_gSTAB = 1.000000000000 ' STRUCTURAL WALL DESIGN

        S1.S(I).F_RES = 1 ' GLOBAL STABILITY
        S1.S(I).F_WaterDR = 1.000000000000 ' GLOBAL STABILITY
        S1.S(I).F_WaterRES = 1.000000000000 ' GLOBAL STABILITY
        ' The hydraulic destabilising factor matches the global-factor case at 1.5, while the
        ' stabilising factor stays at 1.
        S1.S(I).F_HYDgDST = 1.5 ' GLOBAL STABILITY
        S1.S(I).F_HYDgSTAB = 1.0 ' GLOBAL STABILITY

        S1.S(I).F_DriveEarth = 1.000000000000
        S1.S(I).UseGlobalMultiplierInParatie = True

        ' F_Wall is reassigned the same value of 1 it got above, with UseWallFS False.
        S1.S(I).UseWallFS = False
        S1.S(I).F_Wall = 1.0

        S1.S(I).AllowFSgeoUSER = True
        ' DivideRatEnd is False here and again further down, unlike the global-factor case, which
        ' sets True before resetting it.
        S1.S(I).DivideRatEnd = False
        S1.S(I).IsService = False
        S1.S(I).F_Qskin = S1.S(I).F_Su
        S1.S(I).F_QskinNails = S1.S(I).F_Qskin

        S1.S(I).F_CnailM = 1.00000
        S1.S(I).F_FrNailM = 1.00000
        S1.S(I).F_SuNailM = 1.00000
        S1.S(I).F_PL = 1.0000000
        S1.S(I).F_EksB = 1.0000000

        ' Custom gravity-wall factors are enabled at unit values, matching the global-factor case.
        S1.S(I).UseCustomGravityWallFactors = True
        S1.S(I).F_gWall_Sliding = 1.0 ' used to be in the F_EAH()... not now
        S1.S(I).F_gBackFill_Sliding = 1.0
        S1.S(I).F_gWall_Bearing = 1.0
        S1.S(I).F_gBackFill_Bearing = 1.0
        S1.S(I).RcombPiles = 0
        S1.S(I).RcombHelical = 0
        S1.S(I).F_Slope = 1.00000000000
        S1.S(I).F_Bearing = 1.00000000000
        S1.S(I).F_Sliding = 1.00000000000
        S1.S(I).UseOnlyInSlope = False
        S1.S(I).UseInSlope = True
        S1.S(I).UseFS_STR_Nails = False
        S1.S(I).FS_STR_NAILS = 1

        S1.S(I).UseCustomFS_DriveActive = False
        S1.S(I).FS_DriveActive = 1
        S1.S(I).UseCustomFS_DriveAtRest = False
        S1.S(I).FS_DriveAtRest = 1

        S1.S(I).LinkCaseToSpecificSlopeCase = False
        S1.S(I).SlopeLinkCase = 0
        S1.S(I).F_BearingMSE = S1.S(I).F_Bearing
        ' Unlike the global-factor case, no slope minimums are raised after the MSE defaults call,
        ' so the general minimum stays 1 and the rest stay -1.
        S1.S(I).HasFSslopeRequirements = True
        S1.S(I).FS_SlopeMinRequired_0General = 1
        S1.S(I).FS_SlopeMinRequired_1Excavate = -1
        S1.S(I).FS_SlopeMinRequired_2Temporary = -1
        S1.S(I).FS_SlopeMinRequired_3Permanent = -1
        S1.S(I).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(I).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(I).DivideRatEnd = False
        S1.S(I).FS_STR_SoilNailFacing = 1
        S1.S(I).UseFS_STR_SoinNailFacing = False
        S1.S(I).FS_STR_SoilNailFacingPermanent = 1

        ' The MSE defaults run after the slope fields, and nothing reassigns those fields
        ' afterwards in this case.
        Set_MSE_DefaultParameters(S1.S(I), False)

        ' The extended BS 6349 definitions are enabled for the factored case only, as in the
        ' global-factor routine.
        S1.S(I).HasExtendedBS_6349_definitions = True


        ' The same ten ValMax caps of 1.0 close the case.
        S1.S(I).FS_WV.ValMax = 1.0
        S1.S(I).FS_WT.ValMax = 1.0
        S1.S(I).FS_FA_T.ValMax = 1.0
        S1.S(I).FS_FA_C.ValMax = 1.0
        S1.S(I).FS_FA_L.ValMax = 1.0
        S1.S(I).FS_FA_B.ValMax = 1.0
        S1.S(I).FS_BT_D.ValMax = 1.0
        S1.S(I).FS_MR.ValMax = 1.0
        S1.S(I).FS_MR_E.ValMax = 1.0
        S1.S(I).FS_TH.ValMax = 1.0


    End Sub
End Module
End Namespace
