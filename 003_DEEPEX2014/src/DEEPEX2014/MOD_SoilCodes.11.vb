' Loads a preset of five design cases into a General_SoilCode, one service case followed by four
' factored cases, each given its load, resistance, nail, slope, MSE and gravity-wall factors. The
' single routine first resets the case array and the pile resistance table on the object passed
' in, and only then writes every field of each case in turn, using ID as the running index into
' S1.S. The cases are written in the fixed order 0 to 4, and the values are all literals or simple
' arithmetic. Set_MSE_DefaultParameters is called once per case, in the middle of that case's
' settings.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes


    ''' <summary>
    ''' Overwrites the code's name, mode, pile resistance defaults and all five cases. Any values
    ''' the caller had set on these fields are lost, so it should run before user edits, not after.
    ''' </summary>
    Public Sub Set_Default_AASHTO_GFRP_17_2(ByRef S1 As General_SoilCode)
        Dim ID As Integer
        ' A local helper used only to write the default pile resistance values into S1.PileR. The
        ' object itself is not kept.
        Dim PR As New PileResistanceFactors(0)
        ' The cases below write to S1.S(0) through S1.S(4), so this reset must leave an entry at
        ' index 4.
        S1.ResetCases(4)
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = 4
        S1.Name = "AASHTO GFRP-2 (2017)"
        ' The pile resistance table is resized before the next line fills it, so the defaults land
        ' in a table of the new size.
        S1.RedimPileResistanceCases(2, 2)
        PR.SetDefaultServiceUSA(S1.PileR)
        ' Marks the code as carrying its own AASHTO definitions, separate from the GeneralCodeMode
        ' value of 4 set above.
        S1.HasAASHTOdefs = True

        ' Case 0 is the only case here with IsService True and UseInSlope True, so it is the only
        ' case these defaults offer to slope stability.
        ID = 0
        S1.S(ID).Name = "Creep state"
        S1.S(ID).Description = "Long-term creep state with 20% of live load. Combination to be used with slope stability. For soil nailed walls, suggested FS obtained from Table 5.3, FHWA0-IF-03-017"
        S1.S(ID).F_C = 1
        S1.S(ID).F_Fr = 1
        S1.S(ID).F_Su = 1
        S1.S(ID).F_EQ = 0
        S1.S(ID).F_LP = 1
        ' Only 20% of the variable load is applied in this case, compared with 1.75 in Strength Ia
        ' and Ib, 1.35 in Strength II and 0.5 in Extreme I.
        S1.S(ID).F_LV = 0.2
        S1.S(ID).F_ANCH_P = 1
        S1.S(ID).F_ANCH_T = 1
        S1.S(ID).F_Wall = 1
        S1.S(ID).F_gDSTAB = 1
        S1.S(ID).F_gSTAB = 1
        S1.S(ID).F_RES = 1
        S1.S(ID).F_WaterDR = 1
        S1.S(ID).F_WaterRES = 1
        S1.S(ID).F_HYDgDST = 1
        S1.S(ID).F_HYDgSTAB = 1
        S1.S(ID).F_DriveEarth = 1
        S1.S(ID).UseGlobalMultiplierInParatie = False
        S1.S(ID).F_LPfavor = 1
        S1.S(ID).F_LVfavor = 1
        S1.S(ID).UseWallFS = False
        S1.S(ID).AllowFSgeoUSER = True
        S1.S(ID).IsService = True


        S1.S(ID).F_Qskin = 1
        ' The nail pull-out factor drops from 2 to 1.8 when tests are available. In the factored
        ' cases the matching pair is 1.54 and 1.39.
        S1.S(ID).F_QskinNails = 2
        S1.S(ID).F_QskinNailsTests = 1.8

        S1.S(ID).F_CnailM = 1
        S1.S(ID).F_FrNailM = 1
        S1.S(ID).F_SuNailM = 1

        S1.S(ID).F_PL = 1
        S1.S(ID).F_EksB = 1
        S1.S(ID).RcombPiles = 0
        S1.S(ID).RcombHelical = 2
        S1.S(ID).F_Slope = 1
        S1.S(ID).F_Bearing = 1
        S1.S(ID).F_Sliding = 1
        S1.S(ID).F_BearingMSE = 1

        S1.S(ID).UseOnlyInSlope = False
        S1.S(ID).UseInSlope = True

        S1.S(ID).UseFS_STR_Nails = True
        ' The structural nail factor of 2 applies only in this case. Cases 1 to 4 switch
        ' UseFS_STR_Nails off and reset the value to 1.
        S1.S(ID).FS_STR_NAILS = 2

        S1.S(ID).UseCustomFS_DriveActive = False
        S1.S(ID).FS_DriveActive = 1
        S1.S(ID).UseCustomFS_DriveAtRest = False
        S1.S(ID).FS_DriveAtRest = 1

        S1.S(ID).LinkCaseToSpecificSlopeCase = False
        S1.S(ID).SlopeLinkCase = 0
        ' Slope minimums are active only here. Worked values: Temporary is Math.Round(4/3, 3) =
        ' 1.333, and Permanent is Math.Round(1/0.65, 3) = 1.538, since 1/0.65 = 1.53846...
        S1.S(ID).HasFSslopeRequirements = True
        S1.S(ID).FS_SlopeMinRequired_0General = 1
        S1.S(ID).FS_SlopeMinRequired_1Excavate = 1.2
        S1.S(ID).FS_SlopeMinRequired_2Temporary = Math.Round(4.0 / 3.0, 3)
        S1.S(ID).FS_SlopeMinRequired_3Permanent = Math.Round(1.0 / (0.65), 3)
        S1.S(ID).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(ID).FS_SlopeMinRequired_4ExtremeEQK = 1.1

        S1.S(ID).DivideRatEnd = False

        S1.S(ID).FS_STR_SoilNailFacing = 1.35
        S1.S(ID).UseFS_STR_SoinNailFacing = True
        S1.S(ID).FS_STR_SoilNailFacingPermanent = 1.5

        ' Called after this case's own factors are set. Anything it writes to those same fields
        ' replaces the values above, while the gravity-wall fields below are written after it and
        ' so keep their values.
        Set_MSE_DefaultParameters(S1.S(ID), True)
        ' The gravity-wall custom factors are switched off for the service case, and all four are
        ' left at 1.
        S1.S(ID).UseCustomGravityWallFactors = False
        S1.S(ID).F_gWall_Bearing = 1
        S1.S(ID).F_gWall_Sliding = 1
        S1.S(ID).F_gBackFill_Bearing = 1
        S1.S(ID).F_gBackFill_Sliding = 1


        ' Strength Ia and Ib differ only in F_LP (1 here, 1.35 in Ib) and F_LPfavor (0.9 here, 1
        ' in Ib). Every other field matches.
        ID = 1
        S1.S(ID).Name = "Strength Ia"
        S1.S(ID).Description = "Basic load combination relating to normal use without wind (with min factors for permanent favorable loads). Combination is not applicable to slope stability analysis."
        S1.S(ID).F_C = 1
        S1.S(ID).F_Fr = 1
        S1.S(ID).F_Su = 1
        S1.S(ID).F_EQ = 0
        S1.S(ID).F_LP = 1
        S1.S(ID).F_LV = 1.75
        ' The anchor prestress factor of 1.11 is shared by all four factored cases. Case 0 keeps
        ' it at 1.
        S1.S(ID).F_ANCH_P = 1.11
        S1.S(ID).F_ANCH_T = 1
        S1.S(ID).F_Wall = 1
        S1.S(ID).F_gDSTAB = 1
        S1.S(ID).F_gSTAB = 1
        S1.S(ID).F_RES = 1
        S1.S(ID).F_WaterDR = 1
        S1.S(ID).F_WaterRES = 1
        S1.S(ID).F_HYDgDST = 1
        S1.S(ID).F_HYDgSTAB = 1

        ' The driving earth factor is 1.35 in every factored case, against 1 in case 0.
        S1.S(ID).F_DriveEarth = 1.35
        S1.S(ID).UseGlobalMultiplierInParatie = False
        S1.S(ID).F_LPfavor = 0.9
        S1.S(ID).F_LVfavor = 0
        S1.S(ID).UseWallFS = False
        S1.S(ID).AllowFSgeoUSER = True
        S1.S(ID).IsService = False


        S1.S(ID).F_Qskin = 1
        S1.S(ID).F_QskinNails = 1.54
        S1.S(ID).F_QskinNailsTests = 1.39

        S1.S(ID).F_CnailM = 1
        S1.S(ID).F_FrNailM = 1
        S1.S(ID).F_SuNailM = 1

        S1.S(ID).F_PL = 1
        S1.S(ID).F_EksB = 1
        S1.S(ID).RcombPiles = 0
        S1.S(ID).RcombHelical = 2
        S1.S(ID).F_Slope = 1
        ' 1.818 is 1/0.55 rounded to three places (1/0.55 = 1.81818...). All four factored cases
        ' use it.
        S1.S(ID).F_Bearing = 1.818
        S1.S(ID).F_Sliding = 1
        S1.S(ID).F_BearingMSE = 1.5384615384615383

        S1.S(ID).UseOnlyInSlope = False
        S1.S(ID).UseInSlope = False

        S1.S(ID).UseFS_STR_Nails = False
        S1.S(ID).FS_STR_NAILS = 1
        ' Custom active and at-rest driving factors are switched on with 1.5 and 1.35. Case 0
        ' leaves both flags False with values of 1.
        S1.S(ID).UseCustomFS_DriveActive = True
        S1.S(ID).FS_DriveActive = 1.5
        S1.S(ID).UseCustomFS_DriveAtRest = True
        S1.S(ID).FS_DriveAtRest = 1.35
        S1.S(ID).LinkCaseToSpecificSlopeCase = False
        S1.S(ID).SlopeLinkCase = 0
        ' With requirements off, only the general minimum keeps 1. The other slope categories are
        ' set to -1 in every factored case.
        S1.S(ID).HasFSslopeRequirements = False
        S1.S(ID).FS_SlopeMinRequired_0General = 1
        S1.S(ID).FS_SlopeMinRequired_1Excavate = -1
        S1.S(ID).FS_SlopeMinRequired_2Temporary = -1
        S1.S(ID).FS_SlopeMinRequired_3Permanent = -1
        S1.S(ID).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(ID).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(ID).DivideRatEnd = False

        S1.S(ID).FS_STR_SoilNailFacing = 1.35
        S1.S(ID).UseFS_STR_SoinNailFacing = True
        S1.S(ID).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(ID), True)

        ' In the factored cases the wall self-weight uses 1.25 for bearing and 0.9 for sliding,
        ' while the backfill uses 1.35 and 1.
        S1.S(ID).UseCustomGravityWallFactors = True
        S1.S(ID).F_gWall_Bearing = 1.25
        S1.S(ID).F_gWall_Sliding = 0.9
        S1.S(ID).F_gBackFill_Bearing = 1.35
        S1.S(ID).F_gBackFill_Sliding = 1


        ' Identical to case 1 except for the permanent load factor F_LP = 1.35 and the favourable
        ' factor F_LPfavor = 1.
        ID = 2
        S1.S(ID).Name = "Strength Ib"
        S1.S(ID).Description = "Basic load combination relating to normal use without wind (with max factors for permanent favorable loads). Combination is not applicable to slope stability analysis."
        S1.S(ID).F_C = 1
        S1.S(ID).F_Fr = 1
        S1.S(ID).F_Su = 1
        S1.S(ID).F_EQ = 0
        S1.S(ID).F_LP = 1.35
        S1.S(ID).F_LV = 1.75
        S1.S(ID).F_ANCH_P = 1.11
        S1.S(ID).F_ANCH_T = 1
        S1.S(ID).F_Wall = 1
        S1.S(ID).F_gDSTAB = 1
        S1.S(ID).F_gSTAB = 1
        S1.S(ID).F_RES = 1
        S1.S(ID).F_WaterDR = 1
        S1.S(ID).F_WaterRES = 1
        S1.S(ID).F_HYDgDST = 1
        S1.S(ID).F_HYDgSTAB = 1
        S1.S(ID).F_DriveEarth = 1.35
        S1.S(ID).UseGlobalMultiplierInParatie = False
        ' Equals F_LPfavor of Strength II and Extreme I, but differs from the 0.9 used in Strength
        ' Ia.
        S1.S(ID).F_LPfavor = 1
        S1.S(ID).F_LVfavor = 0
        S1.S(ID).UseWallFS = False
        S1.S(ID).AllowFSgeoUSER = True
        S1.S(ID).IsService = False


        S1.S(ID).F_Qskin = 1
        S1.S(ID).F_QskinNails = 1.54
        S1.S(ID).F_QskinNailsTests = 1.39

        S1.S(ID).F_CnailM = 1
        S1.S(ID).F_FrNailM = 1
        S1.S(ID).F_SuNailM = 1

        S1.S(ID).F_PL = 1
        S1.S(ID).F_EksB = 1
        S1.S(ID).RcombPiles = 0
        S1.S(ID).RcombHelical = 2
        S1.S(ID).F_Slope = 1
        S1.S(ID).F_Bearing = 1.818
        S1.S(ID).F_Sliding = 1
        S1.S(ID).F_BearingMSE = 1.5384615384615383

        S1.S(ID).UseOnlyInSlope = False
        S1.S(ID).UseInSlope = False
        S1.S(ID).F_BearingMSE = 1.5384615384615383
        S1.S(ID).UseFS_STR_Nails = False
        S1.S(ID).FS_STR_NAILS = 1
        S1.S(ID).UseCustomFS_DriveActive = True
        S1.S(ID).FS_DriveActive = 1.5
        S1.S(ID).UseCustomFS_DriveAtRest = True
        S1.S(ID).FS_DriveAtRest = 1.35
        S1.S(ID).LinkCaseToSpecificSlopeCase = False
        S1.S(ID).SlopeLinkCase = 0
        S1.S(ID).HasFSslopeRequirements = False
        S1.S(ID).FS_SlopeMinRequired_0General = 1
        S1.S(ID).FS_SlopeMinRequired_1Excavate = -1
        S1.S(ID).FS_SlopeMinRequired_2Temporary = -1
        S1.S(ID).FS_SlopeMinRequired_3Permanent = -1
        S1.S(ID).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(ID).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(ID).DivideRatEnd = False

        S1.S(ID).FS_STR_SoilNailFacing = 1.35
        S1.S(ID).UseFS_STR_SoinNailFacing = True
        S1.S(ID).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(ID), True)

        S1.S(ID).UseCustomGravityWallFactors = True
        S1.S(ID).F_gWall_Bearing = 1.25
        S1.S(ID).F_gWall_Sliding = 0.9
        S1.S(ID).F_gBackFill_Bearing = 1.35
        S1.S(ID).F_gBackFill_Sliding = 1


        ' Strength II matches Strength Ib except that F_LV is lowered from 1.75 to 1.35.
        ID = 3
        S1.S(ID).Name = "Strength II"
        S1.S(ID).Description = "Load combination relating to the use of bridge by Owner-specified special design vehicles"
        S1.S(ID).F_C = 1
        S1.S(ID).F_Fr = 1
        S1.S(ID).F_Su = 1
        S1.S(ID).F_EQ = 0
        S1.S(ID).F_LP = 1.35
        S1.S(ID).F_LV = 1.35
        S1.S(ID).F_ANCH_P = 1.11
        S1.S(ID).F_ANCH_T = 1
        S1.S(ID).F_Wall = 1
        S1.S(ID).F_gDSTAB = 1
        S1.S(ID).F_gSTAB = 1
        S1.S(ID).F_RES = 1
        S1.S(ID).F_WaterDR = 1
        S1.S(ID).F_WaterRES = 1
        S1.S(ID).F_HYDgDST = 1
        S1.S(ID).F_HYDgSTAB = 1
        S1.S(ID).F_DriveEarth = 1.35
        S1.S(ID).UseGlobalMultiplierInParatie = False
        S1.S(ID).F_LPfavor = 1
        S1.S(ID).F_LVfavor = 0
        S1.S(ID).UseWallFS = False
        S1.S(ID).AllowFSgeoUSER = True
        S1.S(ID).IsService = False


        S1.S(ID).F_Qskin = 1
        S1.S(ID).F_QskinNails = 1.54
        S1.S(ID).F_QskinNailsTests = 1.39

        S1.S(ID).F_CnailM = 1
        S1.S(ID).F_FrNailM = 1
        S1.S(ID).F_SuNailM = 1

        S1.S(ID).F_PL = 1
        S1.S(ID).F_EksB = 1
        S1.S(ID).FS_STR_SoilNailFacing = 1.35
        S1.S(ID).RcombPiles = 0
        S1.S(ID).RcombHelical = 2
        S1.S(ID).F_Slope = 1
        S1.S(ID).F_Bearing = 1.818
        S1.S(ID).F_Sliding = 1
        S1.S(ID).F_BearingMSE = 1.5384615384615383
        S1.S(ID).UseOnlyInSlope = False
        S1.S(ID).UseInSlope = False


        S1.S(ID).UseFS_STR_Nails = False
        S1.S(ID).FS_STR_NAILS = 1
        S1.S(ID).UseCustomFS_DriveActive = True
        S1.S(ID).FS_DriveActive = 1.5
        S1.S(ID).UseCustomFS_DriveAtRest = True
        S1.S(ID).FS_DriveAtRest = 1.35
        S1.S(ID).LinkCaseToSpecificSlopeCase = False
        S1.S(ID).SlopeLinkCase = 0
        S1.S(ID).HasFSslopeRequirements = False
        S1.S(ID).FS_SlopeMinRequired_0General = 1
        S1.S(ID).FS_SlopeMinRequired_1Excavate = -1
        S1.S(ID).FS_SlopeMinRequired_2Temporary = -1
        S1.S(ID).FS_SlopeMinRequired_3Permanent = -1
        S1.S(ID).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(ID).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(ID).DivideRatEnd = False

        S1.S(ID).FS_STR_SoilNailFacing = 1.35
        S1.S(ID).UseFS_STR_SoinNailFacing = True
        S1.S(ID).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(ID), True)

        S1.S(ID).UseCustomGravityWallFactors = True
        S1.S(ID).F_gWall_Bearing = 1.25
        S1.S(ID).F_gWall_Sliding = 0.9
        S1.S(ID).F_gBackFill_Bearing = 1.35
        S1.S(ID).F_gBackFill_Sliding = 1


        ID = 4
        S1.S(ID).Name = "Extreme I"
        S1.S(ID).Description = "EQK: Load combination including earthquake, load factor gammaEQ might have to be determined for each project."
        S1.S(ID).F_C = 1
        S1.S(ID).F_Fr = 1
        S1.S(ID).F_Su = 1
        S1.S(ID).F_EQ = 1
        S1.S(ID).F_LP = 1.35
        S1.S(ID).F_LV = 0.5
        S1.S(ID).F_ANCH_P = 1.11
        S1.S(ID).F_ANCH_T = 1
        S1.S(ID).F_Wall = 1
        S1.S(ID).F_gDSTAB = 1
        S1.S(ID).F_gSTAB = 1
        S1.S(ID).F_RES = 1
        S1.S(ID).F_WaterDR = 1
        S1.S(ID).F_WaterRES = 1
        S1.S(ID).F_HYDgDST = 1
        S1.S(ID).F_HYDgSTAB = 1
        S1.S(ID).F_DriveEarth = 1.35
        S1.S(ID).UseGlobalMultiplierInParatie = False
        S1.S(ID).F_LPfavor = 1
        S1.S(ID).F_LVfavor = 0
        S1.S(ID).UseWallFS = False
        S1.S(ID).AllowFSgeoUSER = True
        S1.S(ID).IsService = False


        S1.S(ID).F_Qskin = 1
        S1.S(ID).F_QskinNails = 1.54
        S1.S(ID).F_QskinNailsTests = 1.39

        S1.S(ID).F_CnailM = 1
        S1.S(ID).F_FrNailM = 1
        S1.S(ID).F_SuNailM = 1

        S1.S(ID).F_PL = 1
        S1.S(ID).F_EksB = 1
        S1.S(ID).RcombPiles = 0
        S1.S(ID).RcombHelical = 2
        S1.S(ID).F_Slope = 1
        S1.S(ID).F_Bearing = 1.818
        S1.S(ID).F_Sliding = 1
        ' Equals 1.2/0.65 (1.2 × 1.53846... = 1.84615...), which is 1.2 times the MSE bearing
        ' factor of cases 1 to 3.
        S1.S(ID).F_BearingMSE = 1.846153846153846

        S1.S(ID).UseOnlyInSlope = False
        S1.S(ID).UseInSlope = False


        S1.S(ID).UseFS_STR_Nails = False
        S1.S(ID).FS_STR_NAILS = 1
        S1.S(ID).UseCustomFS_DriveActive = True
        S1.S(ID).FS_DriveActive = 1.5
        S1.S(ID).UseCustomFS_DriveAtRest = True
        S1.S(ID).FS_DriveAtRest = 1.35
        S1.S(ID).LinkCaseToSpecificSlopeCase = False
        S1.S(ID).SlopeLinkCase = 0
        ' As in the other factored cases, no slope requirements are attached, because UseInSlope
        ' is False above.
        S1.S(ID).HasFSslopeRequirements = False
        S1.S(ID).FS_SlopeMinRequired_0General = 1
        S1.S(ID).FS_SlopeMinRequired_1Excavate = -1
        S1.S(ID).FS_SlopeMinRequired_2Temporary = -1
        S1.S(ID).FS_SlopeMinRequired_3Permanent = -1
        S1.S(ID).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(ID).FS_SlopeMinRequired_4ExtremeEQK = -1

        S1.S(ID).DivideRatEnd = False

        S1.S(ID).FS_STR_SoilNailFacing = 1.35
        S1.S(ID).UseFS_STR_SoinNailFacing = True
        S1.S(ID).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(ID), True)

        ' These are the same gravity-wall factors as Strength Ia, Ib and II, so the seismic case
        ' does not change the wall or backfill factors.
        S1.S(ID).UseCustomGravityWallFactors = True
        S1.S(ID).F_gWall_Bearing = 1.25
        S1.S(ID).F_gWall_Sliding = 0.9
        S1.S(ID).F_gBackFill_Bearing = 1.35
        S1.S(ID).F_gBackFill_Sliding = 1


    End Sub


End Module
End Namespace
