' Builds a seven-case factor set for crane loading under a Canadian code mode, writing every
' factor into a General_SoilCode passed by reference. The six integer constants 19 to 24 name the
' crane cases, and each LRFD block hands one of them to SetCanadianCaseFactors as its last step.
' Case 0 is a service case with unit factors that starts from SetAASHTOcaseFactors. Cases 1 to 6
' are LRFD cases that differ in the lines shown only in F_LP, F_LPfavor, F_LV, F_EQ and F_RES.
' Inside each block the order is fixed: direct assignments, then Set_MSE_DefaultParameters, then
' gravity-wall factors, then the case helper, so any field set by more than one step keeps the
' last value.
Option Strict On
Imports System.Data.SqlTypes
Imports DEEPEX2014.MOD_MAIN

Namespace DEEPEX2014
    Partial Module MOD_SoilCodes

#Region "CASES for CRANES"
        ''' <summary>
        ''' Crane case identifiers are numbered consecutively from 19, so S1.S(n) for n = 1 to 6 is
        ''' paired with the constant 18 + n when SetCanadianCaseFactors is called; for example, case
        ''' 4 receives 22.
        ''' </summary>
        Public Const CANADIAN_CASE_1_CRANE As Integer = 19
        ''' <summary>
        ''' In this file's assignments, case 2 differs from case 1 only by F_LP rising from 1.0 to
        ''' 1.35 and F_LPfavor from 0.9 to 1.0.
        ''' </summary>
        Public Const CANADIAN_CASE_2_CRANE As Integer = 20
        'in this case nothing changes, except F_LP = 1.35 and F_LV = 1.75 and F_LP favorable = 1.0
        Public Const CANADIAN_CASE_3_CRANE As Integer = 21
        'in this case nothing changes, except F_LP = 1.35 and F_LV = 1.35 and F_LP favorable = 1.0
        Public Const CANADIAN_CASE_4_CRANE As Integer = 22
        'in this case nothing changes, except F_LP = 1.35 and F_LV = 0.5 and F_EQ = 1.0, and F_Res = 1.0, and F_Drive = 1.35 and F_LP favorable = 1.0 (only seismic loads)
        Public Const CANADIAN_CASE_5_CRANE As Integer = 23
        'in this case nothing changes, except F_LP = 1.35 and F_LV = 0.5 and F_Res = 1.0  (full lateral earth pressures) and F_LP favorable = 1.0 
        Public Const CANADIAN_CASE_6_CRANE As Integer = 24
        'in this case nothing changes, except F_LP = 1.35 and F_LV = 0.5  and F_Res = 1.0  (full lateral earth pressures) and F_LP favorable = 1.0 

#End Region

#Region "Cranes"

#Region "CANADIAN"

#Region "NBCC2020"
        ''' <summary>
        ''' Special Case for NBCC2020 - part I
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Set_Canadian_2018_WitCranes(ByRef S1 As General_SoilCode, Optional ByVal OverWriteName As String = "")
            ' The blocks below write S1.S(0) through S1.S(6), seven entries, so the argument given
            ' here must leave index 6 addressable. Keep it in step with the highest CodeCase
            ' written.
            S1.ResetCases(6)
            S1.HasGeneralCodeMode = True
            ' The whole code object is put in the CANADIAN_CASE_4 mode. The crane constants
            ' declared at the top are applied per case instead, through SetCanadianCaseFactors.
            S1.GeneralCodeMode = CANADIAN_CASE_4
            S1.Name = "CAN NR24-28-2018 (Cranes)"
            ' The fixed name is written first, so the empty default of OverWriteName keeps it and
            ' any non-empty value replaces it.
            If OverWriteName <> "" Then S1.Name = OverWriteName
            S1.RedimPileResistanceCases(2, 2)

            ' Sx serves only to call SetDefaultServiceUSA on S1.PileR; nothing else in this
            ' routine reads Sx afterwards.
            Dim Sx As New PileResistanceFactors(0)
            Sx.SetDefaultServiceUSA(S1.PileR)
            S1.HasAASHTOdefs = True
            ' CodeCase indexes S1.S and moves forward block by block. Its final value, 6, is also
            ' the upper bound of the closing loop, so the loop reaches exactly the cases written
            ' here.
            Dim CodeCase As Integer = 0
            S1.S(CodeCase).Name = "Service"
            S1.S(CodeCase).Description = "Service case"
            ' SetAASHTOcaseFactors runs before the explicit assignments, so for any field it also
            ' sets, the service values written below replace its result.
            SetAASHTOcaseFactors(S1.S(CodeCase), 8, False)

            ' The service case keeps every load, resistance, water and earth factor at 1.0. The
            ' LRFD blocks below are where these factors depart from unity.
            S1.S(CodeCase).F_C = 1.0
            S1.S(CodeCase).F_Fr = 1.0
            S1.S(CodeCase).F_Su = 1.0
            S1.S(CodeCase).F_EQ = 1.0
            S1.S(CodeCase).F_LP = 1.0
            S1.S(CodeCase).F_LV = 1.0
            S1.S(CodeCase).F_ANCH_P = 1.0
            S1.S(CodeCase).F_ANCH_T = 1.0
            S1.S(CodeCase).F_Wall = 1.0
            S1.S(CodeCase).F_gDSTAB = 1.0
            S1.S(CodeCase).F_gSTAB = 1.0
            S1.S(CodeCase).F_RES = 1.0
            S1.S(CodeCase).F_WaterDR = 1.0
            S1.S(CodeCase).F_WaterRES = 1.0
            S1.S(CodeCase).F_HYDgDST = 1.0
            S1.S(CodeCase).F_HYDgSTAB = 1.0
            S1.S(CodeCase).F_DriveEarth = 1.0
            ' UseGlobalMultiplierInParatie is False in all seven cases.
            S1.S(CodeCase).UseGlobalMultiplierInParatie = False
            S1.S(CodeCase).F_LPfavor = 1.0
            S1.S(CodeCase).F_LVfavor = 1.0 'no aplicado nunca...
            S1.S(CodeCase).UseWallFS = False
            S1.S(CodeCase).AllowFSgeoUSER = True 'inAug2025 - added UNDOCUMENTD
            S1.S(CodeCase).IsService = True
            S1.S(CodeCase).F_Qskin = 1.0
            ' Nail skin factors are where the service case departs from unity: 2.0 for nails and
            ' 1.8 with tests, against 1.54 and 1.39 in every LRFD case.
            S1.S(CodeCase).F_QskinNails = 2.0
            S1.S(CodeCase).F_QskinNailsTests = 1.8
            S1.S(CodeCase).F_CnailM = 1.0
            S1.S(CodeCase).F_FrNailM = 1.0
            S1.S(CodeCase).F_SuNailM = 1.0 'aug 21 2011
            S1.S(CodeCase).F_PL = 1.0 'default to 1
            S1.S(CodeCase).F_EksB = 1.0
            ' RcombPiles and RcombHelical take the same values, 0 and 2, in all seven cases.
            S1.S(CodeCase).RcombPiles = 0
            S1.S(CodeCase).RcombHelical = 2
            S1.S(CodeCase).F_Slope = 1.0
            S1.S(CodeCase).F_Bearing = 1.0
            S1.S(CodeCase).F_Sliding = 1.0

            ' F_BearingMSE copies F_Bearing, so it must stay after the F_Bearing assignment. Here
            ' it copies 1.0; in the LRFD cases it copies 1.818.
            S1.S(CodeCase).F_BearingMSE = S1.S(CodeCase).F_Bearing 'Diciembre 8 de 2022
            S1.S(CodeCase).UseOnlyInSlope = False
            ' Only the service case is marked for use in slope analysis. Every LRFD case sets
            ' UseInSlope to False.
            S1.S(CodeCase).UseInSlope = True
            ' The structural nail factor is enabled only in the service case, at 2.0. The LRFD
            ' cases disable it and store 1.0.
            S1.S(CodeCase).UseFS_STR_Nails = True
            S1.S(CodeCase).FS_STR_NAILS = 2.0
            S1.S(CodeCase).UseCustomFS_DriveActive = False
            S1.S(CodeCase).FS_DriveActive = 1.0
            S1.S(CodeCase).UseCustomFS_DriveAtRest = False
            S1.S(CodeCase).FS_DriveAtRest = 1.0
            ' No case links to a specific slope case: LinkCaseToSpecificSlopeCase is False and
            ' SlopeLinkCase is 0 in all seven.
            S1.S(CodeCase).LinkCaseToSpecificSlopeCase = False
            S1.S(CodeCase).SlopeLinkCase = 0

            ' Only the service case turns on minimum slope requirements. Every LRFD case sets
            ' HasFSslopeRequirements to False and stores -1.0 in each category minimum.
            S1.S(CodeCase).HasFSslopeRequirements = True
            S1.S(CodeCase).FS_SlopeMinRequired_0General = 1.0
            S1.S(CodeCase).FS_SlopeMinRequired_1Excavate = 1.2
            ' Worked values: 1.2 / 0.9 = 1.3333, which rounds to 1.333, and 1.2 / 0.78 = 1.53846,
            ' which rounds to 1.538. Math.Round keeps both to three decimals.
            S1.S(CodeCase).FS_SlopeMinRequired_2Temporary = Math.Round((1.2 / 0.9), 3)
            S1.S(CodeCase).FS_SlopeMinRequired_3Permanent = Math.Round((1.2 / 0.78), 3) 'based on tanphi*0.78
            S1.S(CodeCase).FS_SlopeMinRequired_5ExtremeWater = 1.1
            S1.S(CodeCase).FS_SlopeMinRequired_4ExtremeEQK = 1.1

            S1.S(CodeCase).DivideRatEnd = False 'March 31 2012
            ' The soil-nail facing values, 1.35 and 1.5 with the flag on, are identical in every
            ' case, the service case included.
            S1.S(CodeCase).FS_STR_SoilNailFacing = 1.35
            S1.S(CodeCase).UseFS_STR_SoinNailFacing = True
            S1.S(CodeCase).FS_STR_SoilNailFacingPermanent = 1.5

            ' Set_MSE_DefaultParameters comes after the facing values and before the gravity-wall
            ' values. Any field it shares with the later lines is therefore overwritten by them.
            Set_MSE_DefaultParameters(S1.S(CodeCase), True)

            ' The service case leaves custom gravity-wall factors switched off at 1.0. Each LRFD
            ' case switches them on with 1.25, 0.9, 1.35 and 1.0.
            S1.S(CodeCase).UseCustomGravityWallFactors = False
            S1.S(CodeCase).F_gWall_Bearing = 1.0
            S1.S(CodeCase).F_gWall_Sliding = 1.0
            S1.S(CodeCase).F_gBackFill_Bearing = 1.0
            S1.S(CodeCase).F_gBackFill_Sliding = 1.0
            'done DEC 28 2021
            SetUpCanadian_NBCC_PileResistanceFactors_2005(S1.PileR_AASHTO) 'dec 17 2017 por si acaso


            ' Case 1 is the only LRFD case with F_LP at 1.0 and F_LPfavor at 0.9. Cases 2 to 6
            ' raise these to 1.35 and 1.0.
            CodeCase = 1
            S1.S(CodeCase).Name = "1-Cranes"
            S1.S(CodeCase).Description = "LRFD Cranes"

            S1.S(CodeCase).F_C = 1.0
            S1.S(CodeCase).F_Fr = 1.0
            S1.S(CodeCase).F_Su = 1.0
            ' F_EQ at 0.0 leaves seismic load out of cases 1 to 3. Cases 4 to 6 set it to 1.0.
            S1.S(CodeCase).F_EQ = 0.0
            S1.S(CodeCase).F_LP = 1.0
            S1.S(CodeCase).F_LV = 1.75
            ' F_ANCH_P at 1.11 and F_DriveEarth at 1.35 are the same in all six LRFD cases. The
            ' service case sets both to 1.0.
            S1.S(CodeCase).F_ANCH_P = 1.11
            S1.S(CodeCase).F_ANCH_T = 1.0
            S1.S(CodeCase).F_Wall = 1.0
            S1.S(CodeCase).F_gDSTAB = 1.0
            S1.S(CodeCase).F_gSTAB = 1.0
            ' F_RES at 1.33 applies in cases 1 to 3. The seismic cases 4 to 6 lower it to 1.0.
            S1.S(CodeCase).F_RES = 1.33
            S1.S(CodeCase).F_WaterDR = 1.0
            S1.S(CodeCase).F_WaterRES = 1.0
            S1.S(CodeCase).F_HYDgDST = 1.0
            S1.S(CodeCase).F_HYDgSTAB = 1.0
            S1.S(CodeCase).F_DriveEarth = 1.35
            S1.S(CodeCase).UseGlobalMultiplierInParatie = False
            S1.S(CodeCase).F_LPfavor = 0.9
            ' F_LVfavor is 0.0 in every LRFD case, against 1.0 in the service case.
            S1.S(CodeCase).F_LVfavor = 0.0

            S1.S(CodeCase).UseWallFS = False
            S1.S(CodeCase).AllowFSgeoUSER = True 'inAug2025 - added UNDOCUMENTD
            ' IsService is True only for index 0. All six blocks from here on set it to False.
            S1.S(CodeCase).IsService = False
            S1.S(CodeCase).F_Qskin = 1.0
            S1.S(CodeCase).F_QskinNails = 1.54
            S1.S(CodeCase).F_QskinNailsTests = 1.39
            S1.S(CodeCase).F_CnailM = 1.0
            S1.S(CodeCase).F_FrNailM = 1.0
            S1.S(CodeCase).F_SuNailM = 1.0 'aug 21 2011
            S1.S(CodeCase).F_PL = 1.0 'default to 1
            S1.S(CodeCase).F_EksB = 1.0
            S1.S(CodeCase).RcombPiles = 0
            S1.S(CodeCase).RcombHelical = 2
            S1.S(CodeCase).F_Slope = 1.0
            ' F_Bearing at 1.818 is shared by cases 1 to 6 and is copied into F_BearingMSE two
            ' lines below.
            S1.S(CodeCase).F_Bearing = 1.818
            S1.S(CodeCase).F_Sliding = 1.0
            S1.S(CodeCase).F_BearingMSE = S1.S(CodeCase).F_Bearing
            S1.S(CodeCase).UseOnlyInSlope = False
            S1.S(CodeCase).UseInSlope = False
            S1.S(CodeCase).UseFS_STR_Nails = False
            S1.S(CodeCase).FS_STR_NAILS = 1.0
            ' Custom driving safety factors are switched on in each LRFD case, at 1.5 active and
            ' 1.35 at rest. The service case keeps them off at 1.0.
            S1.S(CodeCase).UseCustomFS_DriveActive = True
            S1.S(CodeCase).FS_DriveActive = 1.5
            S1.S(CodeCase).UseCustomFS_DriveAtRest = True
            S1.S(CodeCase).FS_DriveAtRest = 1.35       '' nov 14 2014.. 1.25

            S1.S(CodeCase).LinkCaseToSpecificSlopeCase = False
            S1.S(CodeCase).SlopeLinkCase = 0
            S1.S(CodeCase).HasFSslopeRequirements = False
            S1.S(CodeCase).FS_SlopeMinRequired_0General = 1.0
            ' The -1.0 values go with HasFSslopeRequirements False above. They are the same in all
            ' six LRFD cases.
            S1.S(CodeCase).FS_SlopeMinRequired_1Excavate = -1.0 '1.2/(0.9*0.95)
            S1.S(CodeCase).FS_SlopeMinRequired_2Temporary = -1.0 '1.2/(0.78*0.95)
            S1.S(CodeCase).FS_SlopeMinRequired_3Permanent = -1.0 '1.5
            S1.S(CodeCase).FS_SlopeMinRequired_5ExtremeWater = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_4ExtremeEQK = -1.0

            S1.S(CodeCase).DivideRatEnd = False 'March 31 2012 
            S1.S(CodeCase).FS_STR_SoilNailFacing = 1.35
            S1.S(CodeCase).UseFS_STR_SoinNailFacing = True
            S1.S(CodeCase).FS_STR_SoilNailFacingPermanent = 1.5

            ' As in the service case, the MSE defaults come after the facing values, so the
            ' gravity-wall lines below still override any field they share.
            Set_MSE_DefaultParameters(S1.S(CodeCase), True)

            S1.S(CodeCase).UseCustomGravityWallFactors = True 'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Bearing = 1.25  'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Sliding = 0.9  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Bearing = 1.35  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Sliding = 1.0 'jan 28 2022 - 
            ' SetCanadianCaseFactors runs last in the block, so for any field it assigns, its
            ' value replaces the one written above. The constant passed differs from block to
            ' block.
            SetCanadianCaseFactors(S1.S(CodeCase), CANADIAN_CASE_1_CRANE)
            'nov 19 2025
            CodeCase = 2
            S1.S(CodeCase).Name = "2-Cranes"
            S1.S(CodeCase).Description = "LRFD cranes"

            S1.S(CodeCase).F_C = 1.0
            S1.S(CodeCase).F_Fr = 1.0
            S1.S(CodeCase).F_Su = 1.0
            S1.S(CodeCase).F_EQ = 0.0
            S1.S(CodeCase).F_LP = 1.35
            S1.S(CodeCase).F_LV = 1.75
            S1.S(CodeCase).F_ANCH_P = 1.11
            S1.S(CodeCase).F_ANCH_T = 1.0
            S1.S(CodeCase).F_Wall = 1.0
            S1.S(CodeCase).F_gDSTAB = 1.0
            S1.S(CodeCase).F_gSTAB = 1.0
            S1.S(CodeCase).F_RES = 1.33
            S1.S(CodeCase).F_WaterDR = 1.0
            S1.S(CodeCase).F_WaterRES = 1.0
            S1.S(CodeCase).F_HYDgDST = 1.0
            S1.S(CodeCase).F_HYDgSTAB = 1.0
            S1.S(CodeCase).F_DriveEarth = 1.35
            S1.S(CodeCase).UseGlobalMultiplierInParatie = False
            S1.S(CodeCase).F_LPfavor = 1.0
            S1.S(CodeCase).F_LVfavor = 0.0
            S1.S(CodeCase).UseWallFS = False
            S1.S(CodeCase).AllowFSgeoUSER = True 'inAug2025 - added UNDOCUMENTD
            S1.S(CodeCase).IsService = False
            S1.S(CodeCase).F_Qskin = 1.0
            S1.S(CodeCase).F_QskinNails = 1.54
            S1.S(CodeCase).F_QskinNailsTests = 1.39
            S1.S(CodeCase).F_CnailM = 1.0
            S1.S(CodeCase).F_FrNailM = 1.0
            S1.S(CodeCase).F_SuNailM = 1.0 'aug 21 2011
            S1.S(CodeCase).F_PL = 1.0 'default to 1
            S1.S(CodeCase).F_EksB = 1.0
            S1.S(CodeCase).RcombPiles = 0
            S1.S(CodeCase).RcombHelical = 2
            S1.S(CodeCase).F_Slope = 1.0
            S1.S(CodeCase).F_Bearing = 1.818
            S1.S(CodeCase).F_Sliding = 1.0
            S1.S(CodeCase).F_BearingMSE = S1.S(CodeCase).F_Bearing
            S1.S(CodeCase).UseOnlyInSlope = False
            S1.S(CodeCase).UseInSlope = False
            S1.S(CodeCase).UseFS_STR_Nails = False
            S1.S(CodeCase).FS_STR_NAILS = 1.0
            S1.S(CodeCase).UseCustomFS_DriveActive = True
            S1.S(CodeCase).FS_DriveActive = 1.5
            S1.S(CodeCase).UseCustomFS_DriveAtRest = True
            S1.S(CodeCase).FS_DriveAtRest = 1.35
            S1.S(CodeCase).LinkCaseToSpecificSlopeCase = False
            S1.S(CodeCase).SlopeLinkCase = 0
            S1.S(CodeCase).HasFSslopeRequirements = False
            S1.S(CodeCase).FS_SlopeMinRequired_0General = 1.0
            S1.S(CodeCase).FS_SlopeMinRequired_1Excavate = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_2Temporary = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_3Permanent = -1.0 '1.5
            S1.S(CodeCase).FS_SlopeMinRequired_5ExtremeWater = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_4ExtremeEQK = -1.0

            S1.S(CodeCase).DivideRatEnd = False 'March 31 2012
            S1.S(CodeCase).FS_STR_SoilNailFacing = 1.35
            S1.S(CodeCase).UseFS_STR_SoinNailFacing = True
            S1.S(CodeCase).FS_STR_SoilNailFacingPermanent = 1.5


            Set_MSE_DefaultParameters(S1.S(CodeCase), True)

            S1.S(CodeCase).UseCustomGravityWallFactors = True 'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Bearing = 1.25  'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Sliding = 0.9  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Bearing = 1.35  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Sliding = 1.0 'jan 28 2022 - 

            ' Passing CANADIAN_CASE_2_CRANE, which is 20, pairs S1.S(2) with the second crane
            ' constant.
            SetCanadianCaseFactors(S1.S(CodeCase), CANADIAN_CASE_2_CRANE)

            ' Case 3 keeps case 2's values except F_LV, which is lowered from 1.75 to 1.35.
            CodeCase = 3
            S1.S(CodeCase).Name = "3-Cranes"
            S1.S(CodeCase).Description = "LRFD Cranes"

            S1.S(CodeCase).F_C = 1.0
            S1.S(CodeCase).F_Fr = 1.0
            S1.S(CodeCase).F_Su = 1.0
            S1.S(CodeCase).F_EQ = 0.0
            S1.S(CodeCase).F_LP = 1.35
            S1.S(CodeCase).F_LV = 1.35
            S1.S(CodeCase).F_ANCH_P = 1.11
            S1.S(CodeCase).F_ANCH_T = 1.0
            S1.S(CodeCase).F_Wall = 1.0
            S1.S(CodeCase).F_gDSTAB = 1.0
            S1.S(CodeCase).F_gSTAB = 1.0
            S1.S(CodeCase).F_RES = 1.33
            S1.S(CodeCase).F_WaterDR = 1.0
            S1.S(CodeCase).F_WaterRES = 1.0
            S1.S(CodeCase).F_HYDgDST = 1.0
            S1.S(CodeCase).F_HYDgSTAB = 1.0
            S1.S(CodeCase).F_DriveEarth = 1.35
            S1.S(CodeCase).UseGlobalMultiplierInParatie = False
            S1.S(CodeCase).F_LPfavor = 1.0
            S1.S(CodeCase).F_LVfavor = 0.0
            S1.S(CodeCase).UseWallFS = False
            S1.S(CodeCase).AllowFSgeoUSER = True 'inAug2025 - added UNDOCUMENTD
            S1.S(CodeCase).IsService = False
            S1.S(CodeCase).F_Qskin = 1.0
            S1.S(CodeCase).F_QskinNails = 1.54
            S1.S(CodeCase).F_QskinNailsTests = 1.39
            S1.S(CodeCase).F_CnailM = 1.0
            S1.S(CodeCase).F_FrNailM = 1.0
            S1.S(CodeCase).F_SuNailM = 1.0 'aug 21 2011
            S1.S(CodeCase).F_PL = 1.0 'default to 1
            S1.S(CodeCase).F_EksB = 1.0 'added on yieldpointweb august 8 2023
            S1.S(CodeCase).FS_STR_SoilNailFacing = 1.35 'nov 28 2023 - added 
            S1.S(CodeCase).RcombPiles = 0
            S1.S(CodeCase).RcombHelical = 2
            S1.S(CodeCase).F_Slope = 1.0
            S1.S(CodeCase).F_Bearing = 1.818
            S1.S(CodeCase).F_Sliding = 1.0
            S1.S(CodeCase).F_BearingMSE = S1.S(CodeCase).F_Bearing
            S1.S(CodeCase).UseOnlyInSlope = False
            S1.S(CodeCase).UseInSlope = False
            S1.S(CodeCase).UseFS_STR_Nails = False
            S1.S(CodeCase).FS_STR_NAILS = 1.0
            S1.S(CodeCase).UseCustomFS_DriveActive = True
            S1.S(CodeCase).FS_DriveActive = 1.5
            S1.S(CodeCase).UseCustomFS_DriveAtRest = True
            S1.S(CodeCase).FS_DriveAtRest = 1.35
            S1.S(CodeCase).LinkCaseToSpecificSlopeCase = False
            S1.S(CodeCase).SlopeLinkCase = 0
            S1.S(CodeCase).HasFSslopeRequirements = False
            S1.S(CodeCase).FS_SlopeMinRequired_0General = 1.0
            S1.S(CodeCase).FS_SlopeMinRequired_1Excavate = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_2Temporary = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_3Permanent = -1.0 '1.5
            S1.S(CodeCase).FS_SlopeMinRequired_5ExtremeWater = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_4ExtremeEQK = -1.0

            S1.S(CodeCase).DivideRatEnd = False 'March 31 2012
            S1.S(CodeCase).FS_STR_SoilNailFacing = 1.35
            S1.S(CodeCase).UseFS_STR_SoinNailFacing = True
            S1.S(CodeCase).FS_STR_SoilNailFacingPermanent = 1.5


            Set_MSE_DefaultParameters(S1.S(CodeCase), True)

            S1.S(CodeCase).UseCustomGravityWallFactors = True 'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Bearing = 1.25  'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Sliding = 0.9  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Bearing = 1.35  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Sliding = 1.0 'jan 28 2022 - 

            ' CANADIAN_CASE_3_CRANE, which is 21, is applied after every direct assignment in this
            ' block.
            SetCanadianCaseFactors(S1.S(CodeCase), CANADIAN_CASE_3_CRANE)

            ' Case 4 is the first seismic crane case. It sets F_EQ to 1.0, F_LV to 0.5 and F_RES
            ' to 1.0 while keeping F_LP at 1.35.
            CodeCase = 4
            S1.S(CodeCase).Name = "4-Cranes"
            S1.S(CodeCase).Description = "LRFD cranes"

            S1.S(CodeCase).F_C = 1.0
            S1.S(CodeCase).F_Fr = 1.0
            S1.S(CodeCase).F_Su = 1.0
            S1.S(CodeCase).F_EQ = 1.0
            S1.S(CodeCase).F_LP = 1.35
            S1.S(CodeCase).F_LV = 0.5
            S1.S(CodeCase).F_ANCH_P = 1.11
            S1.S(CodeCase).F_ANCH_T = 1.0
            S1.S(CodeCase).F_Wall = 1.0
            S1.S(CodeCase).F_gDSTAB = 1.0
            S1.S(CodeCase).F_gSTAB = 1.0
            S1.S(CodeCase).F_RES = 1.0
            S1.S(CodeCase).F_WaterDR = 1.0
            S1.S(CodeCase).F_WaterRES = 1.0
            S1.S(CodeCase).F_HYDgDST = 1.0
            S1.S(CodeCase).F_HYDgSTAB = 1.0
            S1.S(CodeCase).F_DriveEarth = 1.35
            S1.S(CodeCase).UseGlobalMultiplierInParatie = False
            S1.S(CodeCase).F_LPfavor = 1.0
            S1.S(CodeCase).F_LVfavor = 0.0
            S1.S(CodeCase).UseWallFS = False
            S1.S(CodeCase).AllowFSgeoUSER = True 'inAug2025 - added UNDOCUMENTD
            S1.S(CodeCase).IsService = False
            S1.S(CodeCase).F_Qskin = 1.0
            S1.S(CodeCase).F_QskinNails = 1.54
            S1.S(CodeCase).F_QskinNailsTests = 1.39
            S1.S(CodeCase).F_CnailM = 1.0
            S1.S(CodeCase).F_FrNailM = 1.0
            S1.S(CodeCase).F_SuNailM = 1.0 'aug 21 2011
            S1.S(CodeCase).F_PL = 1.0 'default to 1
            S1.S(CodeCase).F_EksB = 1.0
            S1.S(CodeCase).RcombPiles = 0
            S1.S(CodeCase).RcombHelical = 2
            S1.S(CodeCase).F_Slope = 1.0
            S1.S(CodeCase).F_Bearing = 1.818
            S1.S(CodeCase).F_Sliding = 1.0
            S1.S(CodeCase).F_BearingMSE = S1.S(CodeCase).F_Bearing
            S1.S(CodeCase).UseOnlyInSlope = False
            S1.S(CodeCase).UseInSlope = False
            S1.S(CodeCase).UseFS_STR_Nails = False
            S1.S(CodeCase).FS_STR_NAILS = 1.0
            S1.S(CodeCase).UseCustomFS_DriveActive = True
            S1.S(CodeCase).FS_DriveActive = 1.5
            S1.S(CodeCase).UseCustomFS_DriveAtRest = True
            S1.S(CodeCase).FS_DriveAtRest = 1.35
            S1.S(CodeCase).LinkCaseToSpecificSlopeCase = False
            S1.S(CodeCase).SlopeLinkCase = 0
            S1.S(CodeCase).HasFSslopeRequirements = False
            S1.S(CodeCase).FS_SlopeMinRequired_0General = 1.0
            S1.S(CodeCase).FS_SlopeMinRequired_1Excavate = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_2Temporary = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_3Permanent = -1.0 '1.5
            S1.S(CodeCase).FS_SlopeMinRequired_5ExtremeWater = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_4ExtremeEQK = -1.0

            S1.S(CodeCase).DivideRatEnd = False 'March 31 2012
            S1.S(CodeCase).FS_STR_SoilNailFacing = 1.35
            S1.S(CodeCase).UseFS_STR_SoinNailFacing = True
            S1.S(CodeCase).FS_STR_SoilNailFacingPermanent = 1.5


            Set_MSE_DefaultParameters(S1.S(CodeCase), True)

            S1.S(CodeCase).UseCustomGravityWallFactors = True 'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Bearing = 1.25  'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Sliding = 0.9  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Bearing = 1.35  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Sliding = 1.0 'jan 28 2022 - 

            ' CANADIAN_CASE_4_CRANE, which is 22, is applied last, so its adjustments sit on top
            ' of the seismic values above.
            SetCanadianCaseFactors(S1.S(CodeCase), CANADIAN_CASE_4_CRANE)

            ' From here CodeCase advances by one rather than being set. This block lands at index
            ' 5 only because the previous block left CodeCase at 4, so reordering or inserting
            ' blocks shifts these indices.
            CodeCase = CodeCase + 1

            ' The direct assignments of case 5 match case 4 line for line. What separates the two
            ' is CANADIAN_CASE_5_CRANE, passed at the end.
            S1.S(CodeCase).Name = "5-Cranes"
            S1.S(CodeCase).Description = "LRFD Cranes"

            S1.S(CodeCase).F_C = 1.0
            S1.S(CodeCase).F_Fr = 1.0
            S1.S(CodeCase).F_Su = 1.0
            S1.S(CodeCase).F_EQ = 1.0
            S1.S(CodeCase).F_LP = 1.35
            S1.S(CodeCase).F_LV = 0.5
            S1.S(CodeCase).F_ANCH_P = 1.11
            S1.S(CodeCase).F_ANCH_T = 1.0
            S1.S(CodeCase).F_Wall = 1.0
            S1.S(CodeCase).F_gDSTAB = 1.0
            S1.S(CodeCase).F_gSTAB = 1.0
            S1.S(CodeCase).F_RES = 1.0
            S1.S(CodeCase).F_WaterDR = 1.0
            S1.S(CodeCase).F_WaterRES = 1.0
            S1.S(CodeCase).F_HYDgDST = 1.0
            S1.S(CodeCase).F_HYDgSTAB = 1.0
            S1.S(CodeCase).F_DriveEarth = 1.35
            S1.S(CodeCase).UseGlobalMultiplierInParatie = False
            S1.S(CodeCase).F_LPfavor = 1.0
            S1.S(CodeCase).F_LVfavor = 0.0
            S1.S(CodeCase).UseWallFS = False
            S1.S(CodeCase).AllowFSgeoUSER = True 'inAug2025 - added UNDOCUMENTD
            S1.S(CodeCase).IsService = False
            S1.S(CodeCase).F_Qskin = 1.0
            S1.S(CodeCase).F_QskinNails = 1.54
            S1.S(CodeCase).F_QskinNailsTests = 1.39
            S1.S(CodeCase).F_CnailM = 1.0
            S1.S(CodeCase).F_FrNailM = 1.0
            S1.S(CodeCase).F_SuNailM = 1.0 'aug 21 2011
            S1.S(CodeCase).F_PL = 1.0 'default to 1
            S1.S(CodeCase).F_EksB = 1.0
            S1.S(CodeCase).RcombPiles = 0
            S1.S(CodeCase).RcombHelical = 2
            S1.S(CodeCase).F_Slope = 1.0
            S1.S(CodeCase).F_Bearing = 1.818
            S1.S(CodeCase).F_Sliding = 1.0
            S1.S(CodeCase).F_BearingMSE = S1.S(CodeCase).F_Bearing
            S1.S(CodeCase).UseOnlyInSlope = False
            S1.S(CodeCase).UseInSlope = False
            S1.S(CodeCase).UseFS_STR_Nails = False
            S1.S(CodeCase).FS_STR_NAILS = 1.0
            S1.S(CodeCase).UseCustomFS_DriveActive = True
            S1.S(CodeCase).FS_DriveActive = 1.5
            S1.S(CodeCase).UseCustomFS_DriveAtRest = True
            S1.S(CodeCase).FS_DriveAtRest = 1.35         '' nov 14 2014.. 1.25
            S1.S(CodeCase).LinkCaseToSpecificSlopeCase = False
            S1.S(CodeCase).SlopeLinkCase = 0
            S1.S(CodeCase).HasFSslopeRequirements = False
            S1.S(CodeCase).FS_SlopeMinRequired_0General = 1.0
            S1.S(CodeCase).FS_SlopeMinRequired_1Excavate = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_2Temporary = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_3Permanent = -1.0 '1.5
            S1.S(CodeCase).FS_SlopeMinRequired_5ExtremeWater = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_4ExtremeEQK = -1.0

            S1.S(CodeCase).DivideRatEnd = False 'March 31 2012
            S1.S(CodeCase).FS_STR_SoilNailFacing = 1.35
            S1.S(CodeCase).UseFS_STR_SoinNailFacing = True
            S1.S(CodeCase).FS_STR_SoilNailFacingPermanent = 1.5


            Set_MSE_DefaultParameters(S1.S(CodeCase), True)

            S1.S(CodeCase).UseCustomGravityWallFactors = True 'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Bearing = 1.25  'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Sliding = 0.9  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Bearing = 1.35  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Sliding = 1.0 'jan 28 2022 - 
            SetCanadianCaseFactors(S1.S(CodeCase), CANADIAN_CASE_5_CRANE)

            ' This step advances CodeCase to 6, the last entry written and the bound used by the
            ' closing loop.
            CodeCase = CodeCase + 1

            ' Case 6 repeats the case 4 and 5 assignments. It differs only in its name, its
            ' description and the constant handed to SetCanadianCaseFactors.
            S1.S(CodeCase).Name = "Case 6 (EQ)"
            S1.S(CodeCase).Description = "Seismic with crane"
            S1.S(CodeCase).F_C = 1.0
            S1.S(CodeCase).F_Fr = 1.0
            S1.S(CodeCase).F_Su = 1.0
            S1.S(CodeCase).F_EQ = 1.0
            S1.S(CodeCase).F_LP = 1.35
            S1.S(CodeCase).F_LV = 0.5
            S1.S(CodeCase).F_ANCH_P = 1.11
            S1.S(CodeCase).F_ANCH_T = 1.0
            S1.S(CodeCase).F_Wall = 1.0
            S1.S(CodeCase).F_gDSTAB = 1.0
            S1.S(CodeCase).F_gSTAB = 1.0
            S1.S(CodeCase).F_RES = 1.0
            S1.S(CodeCase).F_WaterDR = 1.0
            S1.S(CodeCase).F_WaterRES = 1.0
            S1.S(CodeCase).F_HYDgDST = 1.0
            S1.S(CodeCase).F_HYDgSTAB = 1.0
            S1.S(CodeCase).F_DriveEarth = 1.35
            S1.S(CodeCase).UseGlobalMultiplierInParatie = False
            S1.S(CodeCase).F_LPfavor = 1.0
            S1.S(CodeCase).F_LVfavor = 0.0
            S1.S(CodeCase).UseWallFS = False
            S1.S(CodeCase).AllowFSgeoUSER = True 'inAug2025 - added UNDOCUMENTD
            S1.S(CodeCase).IsService = False
            S1.S(CodeCase).F_Qskin = 1.0
            S1.S(CodeCase).F_QskinNails = 1.54
            S1.S(CodeCase).F_QskinNailsTests = 1.39
            S1.S(CodeCase).F_CnailM = 1.0
            S1.S(CodeCase).F_FrNailM = 1.0
            S1.S(CodeCase).F_SuNailM = 1.0 'aug 21 2011
            S1.S(CodeCase).F_PL = 1.0 'default to 1
            S1.S(CodeCase).F_EksB = 1.0
            S1.S(CodeCase).RcombPiles = 0
            S1.S(CodeCase).RcombHelical = 2
            S1.S(CodeCase).F_Slope = 1.0
            S1.S(CodeCase).F_Bearing = 1.818
            S1.S(CodeCase).F_Sliding = 1.0
            S1.S(CodeCase).F_BearingMSE = S1.S(CodeCase).F_Bearing
            S1.S(CodeCase).UseOnlyInSlope = False
            S1.S(CodeCase).UseInSlope = False
            S1.S(CodeCase).UseFS_STR_Nails = False
            S1.S(CodeCase).FS_STR_NAILS = 1.0
            S1.S(CodeCase).UseCustomFS_DriveActive = True 'June 13 2013 - to show it otherwise Drive FS is defaulted to 1.5 // old: False
            S1.S(CodeCase).FS_DriveActive = 1.5
            S1.S(CodeCase).UseCustomFS_DriveAtRest = True 'June 13 2013 - to show it otherwise Drive FS is defaulted to 1.5 // old: False 
            S1.S(CodeCase).FS_DriveAtRest = 1.35         '' nov 14 2014.. 1.25
            S1.S(CodeCase).LinkCaseToSpecificSlopeCase = False
            S1.S(CodeCase).SlopeLinkCase = 0
            S1.S(CodeCase).HasFSslopeRequirements = False
            S1.S(CodeCase).FS_SlopeMinRequired_0General = 1.0
            S1.S(CodeCase).FS_SlopeMinRequired_1Excavate = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_2Temporary = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_3Permanent = -1.0 '1.5
            S1.S(CodeCase).FS_SlopeMinRequired_5ExtremeWater = -1.0
            S1.S(CodeCase).FS_SlopeMinRequired_4ExtremeEQK = -1.0

            S1.S(CodeCase).DivideRatEnd = False 'March 31 2012
            S1.S(CodeCase).FS_STR_SoilNailFacing = 1.35
            S1.S(CodeCase).UseFS_STR_SoinNailFacing = True
            S1.S(CodeCase).FS_STR_SoilNailFacingPermanent = 1.5


            Set_MSE_DefaultParameters(S1.S(CodeCase), True)

            S1.S(CodeCase).UseCustomGravityWallFactors = True 'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Bearing = 1.25  'jan 28 2022 - 
            S1.S(CodeCase).F_gWall_Sliding = 0.9  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Bearing = 1.35  'jan 28 2022 - 
            S1.S(CodeCase).F_gBackFill_Sliding = 1.0 'jan 28 2022 - 
            ' CANADIAN_CASE_6_CRANE, which is 24, is the last crane constant and pairs with the
            ' last index.
            SetCanadianCaseFactors(S1.S(CodeCase), CANADIAN_CASE_6_CRANE)

            ' The loop bound is CodeCase, which is 6 here, so all seven cases, the service case
            ' included, receive these settings after their own blocks. A case appended later must
            ' move CodeCase forward, or the loop will not reach it.
            For i = 0 To CodeCase
                ' Because this runs after every SetCanadianCaseFactors call, these three values
                ' replace whatever that helper or the earlier setup left in these fields.
                S1.S(i).UseExtendedAASHTOdefinitions = True '' may 24 2013 // may also be used... when skewed wall... 
                S1.S(i).HasAdditionalPHIforNonRedundantPiles = False
                ' With HasAdditionalPHIforNonRedundantPiles False, the non-redundant pile factor
                ' is both switched off and stored as 1.0 in every case.
                S1.S(i).PHI_NON_REDUNDANT_PILES = 1.0
            Next
        End Sub

#End Region

#End Region

#End Region

    End Module
End Namespace
