' Fills design-code objects (General_SoilCode) and their factor cases (SoilCodeCase) with fixed
' sets of partial factors, and draws a table of the codes chosen for a stage.
' Set_EC7_Standard_Sweden writes two cases, indexes 0 and 1, straight after ResetCases(1), so it
' relies on that call to provide both. The three Reset_SoilCode overloads each rebuild one
' "Default" code whose single case has every factor at 1. They differ only in how the code is
' held: an array, one object or a list. Set_SoilCodeCase spreads a caller's factor over the
' load-side fields of one case. Set_MSE_DefaultParameters is called last for each Swedish case, so
' its reinforcement values replace any earlier ones. Draw_UserDesignCodesG copies case 0 of each
' selected code into a string grid and hands it to DrawTableGR.
Imports System.Collections.Generic
Imports System.Linq
Imports DEEPEX2014

Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    Public Const AASHTO_2010_FatigueI As Integer = 12

    ''' <summary>
    ''' Sets S1 up as a Swedish EN 1997-1 code with two cases and three consequence classes. Case 0
    ''' keeps the soil strength factors at 1 and factors the loads. Case 1 factors the soil strength
    ''' (c' 1.3, friction 1.3, Su 1.5) and sets F_EQ to 0. Both cases write every field that the
    ''' case-specific code reads, so no value is left over from an earlier code.
    ''' </summary>
    Public Sub Set_EC7_Standard_Sweden(ByRef S1 As General_SoilCode)
        Dim i As Integer
        Dim myPRF As MOD_SoilCodes.PileResistanceFactors
        ' DA STR
        S1.ResetCases(1)
        S1.Name = "EN 1997-1 SWEDEN"
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = ReinforcementMode.LRFD
        ' The consequence list is replaced, not appended to, so calling this again on the same
        ' object gives exactly three entries (SK3 1, SK2 0.91, SK1 0.83) and no duplicates.
        S1.ConsequenceFactorType = MOD_SoilCodes.ConsequenceMode.None
        S1.ConsequenceFactors = New List(Of ConsequenceFactor)
        S1.ConsequenceFactors.Add(New ConsequenceFactor With {.Name = "SK3", .PhiFactor = 1})
        S1.ConsequenceFactors.Add(New ConsequenceFactor With {.Name = "SK2", .PhiFactor = 0.91})
        S1.ConsequenceFactors.Add(New ConsequenceFactor With {.Name = "SK1", .PhiFactor = 0.83})

        ' Case 0 is written through both S(0) and S(i); the two address the same case only while i
        ' stays 0, so i must not change before case 1 starts.
        i = 0
        S1.S(0).Name = "DA-STR (NL-FEM)"
        S1.S(0).Description = "STR case 1 for Eurocode 7, 1997)"
        S1.S(0).F_C = 1
        S1.S(0).F_Fr = 1
        S1.S(0).F_Su = 1
        S1.S(0).F_EQ = 1
        S1.S(0).F_LP = 1.4
        S1.S(0).F_LV = 1.5
        S1.S(0).F_ANCH_P = 1.1
        S1.S(0).F_ANCH_T = 1.1
        S1.S(0).F_Wall = 1
        S1.S(0).F_gDSTAB = 1.1
        S1.S(0).F_gSTAB = 0.9
        S1.S(0).F_RES = 1
        S1.S(0).F_WaterDR = 1.4
        S1.S(0).F_WaterRES = 1
        S1.S(0).F_HYDgDST = 1.35
        S1.S(0).F_HYDgSTAB = 0.9
        S1.S(0).F_DriveEarth = 1.4
        S1.S(0).UseGlobalMultiplierInParatie = True
        S1.S(0).F_LPfavor = 1
        S1.S(0).F_LVfavor = 0
        S1.S(0).UseWallFS = True
        S1.S(0).AllowFSgeoUSER = True
        S1.S(0).IsService = False '2017-11-1
        ' F_Qskin copies F_Su and F_QskinNails then copies F_Qskin, so these lines must stay after
        ' the F_Su assignment; here both become 1.
        S1.S(0).F_Qskin = S1.S(0).F_Su
        S1.S(0).F_QskinNails = S1.S(0).F_Qskin
        S1.S(i).F_CnailM = 1
        S1.S(i).F_FrNailM = 1
        S1.S(i).F_SuNailM = 1
        S1.S(i).F_PL = 1
        S1.S(i).F_EksB = 1

        ' The pile resistance table is resized before SetDefaultEC7 writes its EC7 defaults into
        ' S1.PileR. The default code uses (2, 3) and leaves the table unfilled.
        S1.RedimPileResistanceCases(2, 2)
        myPRF = New MOD_SoilCodes.PileResistanceFactors(0)
        myPRF.SetDefaultEC7(S1.PileR)

        ' RcombPiles and RcombHelical are 0 for this case and 3 for case 1, so the two cases
        ' choose different resistance combinations.
        S1.S(0).RcombPiles = 0
        S1.S(0).RcombHelical = 0
        S1.S(0).F_Slope = 1
        S1.S(0).F_Bearing = 1
        S1.S(0).F_BearingMSE = 1
        S1.S(0).F_Sliding = 1
        S1.S(0).UseOnlyInSlope = False
        S1.S(0).UseInSlope = True
        S1.S(i).UseFS_STR_Nails = False
        S1.S(i).FS_STR_NAILS = 1
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1
        ' 2023-05-15
        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0
        S1.S(i).HasFSslopeRequirements = True
        ' Only the general slope requirement gets a positive minimum (1); the four specific
        ' categories are set to -1 in both cases.
        S1.S(i).FS_SlopeMinRequired_0General = 1
        S1.S(i).FS_SlopeMinRequired_1Excavate = -1
        S1.S(i).FS_SlopeMinRequired_2Temporary = -1
        S1.S(i).FS_SlopeMinRequired_3Permanent = -1
        S1.S(i).FS_SlopeMinRequired_5ExtremeWater = -1
        S1.S(i).FS_SlopeMinRequired_4ExtremeEQK = -1
        S1.S(i).DivideRatEnd = False
        ' Nail facing factors are 1.35 (temporary) and 1.5 (permanent) here, while case 1 keeps
        ' both at 1.
        S1.S(i).FS_STR_SoilNailFacing = 1.35
        S1.S(i).UseFS_STR_SoinNailFacing = True
        S1.S(i).FS_STR_SoilNailFacingPermanent = 1.5
        ' With False, every steel strip, grid, geosynthetic and reinforcement-geo factor is set to
        ' 1 and both reinforcement switches are turned off.
        Call Set_MSE_DefaultParameters(S1.S(i), False)

        ' Case 1 gets no Description, so it keeps whatever text the case already holds.
        i = 1
        S1.S(i).Name = "DA-3: A2 + M2 + R1"
        S1.S(i).F_C = 1.3
        S1.S(i).F_Fr = 1.3
        S1.S(i).F_Su = 1.5
        S1.S(i).F_EQ = 0
        S1.S(i).F_LP = 1.35
        S1.S(i).F_LV = 1.5
        S1.S(i).F_ANCH_P = 1.1
        S1.S(i).F_ANCH_T = 1.1
        S1.S(i).F_Wall = 1
        S1.S(i).F_gDSTAB = 1.1
        S1.S(i).F_gSTAB = 0.9
        S1.S(i).F_RES = 1
        S1.S(i).F_WaterDR = 1
        S1.S(i).F_WaterRES = 1
        S1.S(i).F_HYDgDST = 1.35
        S1.S(i).F_HYDgSTAB = 0.9
        S1.S(i).F_DriveEarth = 1.1
        S1.S(i).UseGlobalMultiplierInParatie = False
        S1.S(i).F_LPfavor = 1
        S1.S(i).F_LVfavor = 0
        S1.S(i).UseWallFS = True
        S1.S(i).AllowFSgeoUSER = False
        S1.S(i).IsService = False '2017-11-1
        ' Unlike case 0, F_Qskin is set directly to 1.5 rather than copied from F_Su. F_QskinNails
        ' copies it further down, so it also becomes 1.5.
        S1.S(i).F_Qskin = 1.5
        S1.S(i).F_FrNailM = 1.35
        ' Nail material factors differ from the soil ones in this case: c' 1.7 against 1.3,
        ' friction 1.35 against 1.3, while Su stays 1.5.
        S1.S(i).F_CnailM = 1.7
        S1.S(i).F_SuNailM = 1.5
        S1.S(i).F_PL = 1
        S1.S(i).F_EksB = 1
        S1.S(i).F_QskinNails = S1.S(i).F_Qskin
        S1.S(i).RcombPiles = 3
        S1.S(i).RcombHelical = 3
        S1.S(i).F_Slope = 1
        S1.S(i).F_Bearing = 1
        S1.S(i).F_BearingMSE = 1
        S1.S(i).F_Sliding = 1
        S1.S(i).UseOnlyInSlope = False
        S1.S(i).UseInSlope = True
        S1.S(i).UseFS_STR_Nails = False
        S1.S(i).FS_STR_NAILS = 1
        S1.S(i).UseCustomFS_DriveActive = False
        S1.S(i).FS_DriveActive = 1
        S1.S(i).UseCustomFS_DriveAtRest = False
        S1.S(i).FS_DriveAtRest = 1
        ' 2023-05-15
        S1.S(i).LinkCaseToSpecificSlopeCase = False
        S1.S(i).SlopeLinkCase = 0
        S1.S(i).HasFSslopeRequirements = True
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
        Call Set_MSE_DefaultParameters(S1.S(i), False)

    End Sub
    ''' <summary>
    ''' ReDim without Preserve throws away every code in the caller's array. Because S1 is ByRef,
    ''' the caller ends up with a one-element array that holds a fresh "Default" code.
    ''' </summary>
    Public Sub Reset_SoilCode(ByRef S1() As General_SoilCode)
        ReDim S1(0)
        S1(0) = New General_SoilCode
        ' Cases are reset before S(0) is written, because every later line addresses case 0.
        S1(0).ResetCases(0)
        S1(0).Name = "Default"
        S1(0).S(0).Name = "Service Factors"
        S1(0).S(0).F_C = 1
        S1(0).S(0).F_Fr = 1
        S1(0).S(0).F_Su = 1
        S1(0).S(0).F_EQ = 1
        S1(0).S(0).F_LP = 1
        S1(0).S(0).F_LV = 1
        S1(0).S(0).F_ANCH_P = 1
        S1(0).S(0).F_ANCH_T = 1
        S1(0).S(0).F_gDSTAB = 1
        S1(0).S(0).F_gSTAB = 1
        S1(0).S(0).F_RES = 1
        S1(0).S(0).F_WaterDR = 1
        S1(0).S(0).F_WaterRES = 1
        S1(0).S(0).F_HYDgDST = 1
        S1(0).S(0).F_HYDgSTAB = 1
        S1(0).S(0).F_DriveEarth = 1
        S1(0).S(0).UseGlobalMultiplierInParatie = False
        S1(0).S(0).F_LPfavor = 1
        S1(0).S(0).F_LVfavor = 1
        S1(0).S(0).F_Wall = 1
        S1(0).S(0).UseWallFS = False
        S1(0).S(0).AllowFSgeoUSER = True
        S1(0).S(0).IsService = False '2017-11-3
        S1(0).S(0).F_Qskin = 1
        S1(0).S(0).F_QskinNails = 1
        S1(0).S(0).F_Slope = 1
        S1(0).S(0).F_Bearing = 1
        S1(0).S(0).F_BearingMSE = 1
        S1(0).S(0).F_Sliding = 1
        S1(0).S(0).F_CnailM = 1
        S1(0).S(0).F_FrNailM = 1
        S1(0).S(0).F_SuNailM = 1
        S1(0).S(0).F_PL = 1
        S1(0).S(0).F_EksB = 1
        S1(0).S(0).F_QskinNailsTests = 1
        S1(0).S(0).UseFS_STR_Nails = False
        S1(0).S(0).FS_STR_NAILS = 1
        S1(0).S(0).UseCustomFS_DriveActive = False
        S1(0).S(0).FS_DriveActive = 1
        S1(0).S(0).UseCustomFS_DriveAtRest = False
        S1(0).S(0).FS_DriveAtRest = 1
        S1(0).S(0).HasFSslopeRequirements = False
        S1(0).S(0).UseSoilReinf_FS = False
        S1(0).S(0).FS_SteelStrip_Static = 1
        S1(0).S(0).FS_SteelStrip_Eq = 1
        S1(0).S(0).FS_SteelGrid_Static = 1
        S1(0).S(0).FS_SteelGrid_Eq = 1
        S1(0).S(0).FS_Geosynthetics_Static = 1
        S1(0).S(0).FS_Geosynthetics_Eq = 1
        S1(0).S(0).UseSoilReinf_FS_GEO = False
        S1(0).S(0).FS_SoilReinforcementGeo = 1
        S1(0).S(0).FS_SoilReinforcementGeo_EQ = 1
        ' The pile table is only resized here; no default resistance values are written into it.
        S1(0).RedimPileResistanceCases(2, 3)
        S1(0).S(0).DivideRatEnd = False
        S1(0).S(0).FS_STR_SoilNailFacing = 1
        S1(0).S(0).FS_STR_SoilNailFacingPermanent = 1
        S1(0).S(0).UseFS_STR_SoinNailFacing = False
        S1(0).S(0).UseCustomGravityWallFactors = False
        S1(0).S(0).F_gWall_Bearing = 1
        S1(0).S(0).F_gWall_Sliding = 1
        S1(0).S(0).F_gBackFill_Bearing = 1
        S1(0).S(0).F_gBackFill_Sliding = 1

        ' Unlike the single-object and list overloads, this one does not touch the tieback-shear
        ' slope factor or the AS 1170 factors of case 0.
        S1(0).ConsequenceFactors = New List(Of ConsequenceFactor)
    End Sub
    ''' <summary>
    ''' If S1 is Nothing, a new code is created, and ByRef hands it back to the caller. Otherwise
    ''' the existing object is reset in place, so every other reference to it sees the default
    ''' factors. This overload leaves F_BearingMSE and UseFS_STR_Nails untouched.
    ''' </summary>
    Public Sub Reset_SoilCode(ByRef S1 As General_SoilCode)
        If S1 Is Nothing Then S1 = New General_SoilCode
        S1.ResetCases(0)
        S1.Name = "Default"
        S1.S(0).Name = "Service Factors"
        S1.S(0).F_C = 1
        S1.S(0).F_Fr = 1
        S1.S(0).F_Su = 1
        S1.S(0).F_EQ = 1
        S1.S(0).F_LP = 1
        S1.S(0).F_LV = 1
        S1.S(0).F_ANCH_P = 1
        S1.S(0).F_ANCH_T = 1
        S1.S(0).F_gDSTAB = 1
        S1.S(0).F_gSTAB = 1
        S1.S(0).F_RES = 1
        S1.S(0).F_WaterDR = 1
        S1.S(0).F_WaterRES = 1
        S1.S(0).F_HYDgDST = 1
        S1.S(0).F_HYDgSTAB = 1
        S1.S(0).F_DriveEarth = 1
        S1.S(0).UseGlobalMultiplierInParatie = False
        S1.S(0).F_LPfavor = 1
        S1.S(0).F_LVfavor = 1
        S1.S(0).F_Wall = 1
        S1.S(0).UseWallFS = False
        S1.S(0).AllowFSgeoUSER = True
        S1.S(0).IsService = False
        S1.S(0).F_CnailM = 1
        S1.S(0).F_FrNailM = 1
        S1.S(0).F_SuNailM = 1
        S1.S(0).F_PL = 1
        S1.S(0).F_EksB = 1
        S1.S(0).F_Qskin = 1
        S1.S(0).F_QskinNails = 1
        S1.S(0).F_Slope = 1
        S1.S(0).F_Bearing = 1
        S1.S(0).F_Sliding = 1
        S1.S(0).F_QskinNailsTests = 1
        S1.S(0).UseCustomFS_DriveActive = False
        S1.S(0).FS_DriveActive = 1
        S1.S(0).UseCustomFS_DriveAtRest = False
        S1.S(0).FS_DriveAtRest = 1
        S1.S(0).HasFSslopeRequirements = False
        S1.S(0).DivideRatEnd = False
        S1.S(0).FS_STR_SoilNailFacing = 1
        S1.S(0).FS_STR_SoilNailFacingPermanent = 1
        S1.S(0).UseFS_STR_SoinNailFacing = False
        S1.S(0).UseSoilReinf_FS = False
        S1.S(0).FS_SteelStrip_Static = 1
        S1.S(0).FS_SteelStrip_Eq = 1
        S1.S(0).FS_SteelGrid_Static = 1
        S1.S(0).FS_SteelGrid_Eq = 1
        S1.S(0).FS_Geosynthetics_Static = 1
        S1.S(0).FS_Geosynthetics_Eq = 1
        S1.S(0).UseSoilReinf_FS_GEO = False
        S1.S(0).FS_SoilReinforcementGeo = 1
        S1.S(0).FS_SoilReinforcementGeo_EQ = 1
        S1.RedimPileResistanceCases(2, 3)
        S1.S(0).UseCustomGravityWallFactors = False
        S1.S(0).F_gWall_Bearing = 1
        S1.S(0).F_gWall_Sliding = 1
        S1.S(0).F_gBackFill_Bearing = 1
        S1.S(0).F_gBackFill_Sliding = 1
        S1.S(0).UseSlopeFactorForTiebackShear = False
        S1.S(0).SlopeFactorForTiebackShear = 1
        S1.ConsequenceFactors = New List(Of ConsequenceFactor)
        ' Passing -1 to the AS 1170 setter and then clearing HasAS1170Factors keeps those factors
        ' switched off for the default case.
        S1.S(0).Set_AS_1170_DistributedAndConcentratedFactors(-1)
        S1.S(0).HasAS1170Factors = False
    End Sub
    ''' <summary>
    ''' The list is cleared and refilled in place, so other holders of the same list see the change.
    ''' Calling Clear on a Nothing list throws, so the caller must pass an existing list.
    ''' </summary>
    Public Sub Reset_SoilCode(ByRef S1 As List(Of General_SoilCode))
        S1.Clear()
        S1.Add(New General_SoilCode)
        S1(0).ResetCases(0)
        S1(0).Name = "Default"
        S1(0).S(0).Name = "Service Factors"
        S1(0).S(0).F_C = 1
        S1(0).S(0).F_Fr = 1
        S1(0).S(0).F_Su = 1
        S1(0).S(0).F_EQ = 1
        S1(0).S(0).F_LP = 1
        S1(0).S(0).F_LV = 1
        S1(0).S(0).F_ANCH_P = 1
        S1(0).S(0).F_ANCH_T = 1
        S1(0).S(0).F_gDSTAB = 1
        S1(0).S(0).F_gSTAB = 1
        S1(0).S(0).F_RES = 1
        S1(0).S(0).F_WaterDR = 1
        S1(0).S(0).F_WaterRES = 1
        S1(0).S(0).F_HYDgDST = 1
        S1(0).S(0).F_HYDgSTAB = 1
        S1(0).S(0).F_DriveEarth = 1
        S1(0).S(0).UseGlobalMultiplierInParatie = False
        S1(0).S(0).F_LPfavor = 1
        S1(0).S(0).F_LVfavor = 1
        S1(0).S(0).F_Wall = 1
        S1(0).S(0).UseWallFS = False
        S1(0).S(0).AllowFSgeoUSER = True
        S1(0).S(0).IsService = False
        S1(0).S(0).F_Qskin = 1
        S1(0).S(0).F_QskinNails = 1
        S1(0).S(0).F_Slope = 1
        S1(0).S(0).F_Bearing = 1
        S1(0).S(0).F_BearingMSE = 1
        S1(0).S(0).F_Sliding = 1
        S1(0).S(0).F_CnailM = 1
        S1(0).S(0).F_FrNailM = 1
        S1(0).S(0).F_SuNailM = 1
        S1(0).S(0).F_PL = 1
        S1(0).S(0).F_EksB = 1
        S1(0).S(0).F_QskinNailsTests = 1
        S1(0).S(0).UseFS_STR_Nails = False
        S1(0).S(0).FS_STR_NAILS = 1
        S1(0).S(0).UseCustomFS_DriveActive = False
        S1(0).S(0).FS_DriveActive = 1
        S1(0).S(0).UseCustomFS_DriveAtRest = False
        S1(0).S(0).FS_DriveAtRest = 1
        S1(0).S(0).HasFSslopeRequirements = False
        S1(0).S(0).UseSoilReinf_FS = False
        S1(0).S(0).FS_SteelStrip_Static = 1
        S1(0).S(0).FS_SteelStrip_Eq = 1
        S1(0).S(0).FS_SteelGrid_Static = 1
        S1(0).S(0).FS_SteelGrid_Eq = 1
        S1(0).S(0).FS_Geosynthetics_Static = 1
        S1(0).S(0).FS_Geosynthetics_Eq = 1
        S1(0).S(0).UseSoilReinf_FS_GEO = False
        S1(0).S(0).FS_SoilReinforcementGeo = 1
        S1(0).S(0).FS_SoilReinforcementGeo_EQ = 1
        S1(0).RedimPileResistanceCases(2, 3)
        S1(0).S(0).DivideRatEnd = False
        S1(0).S(0).FS_STR_SoilNailFacing = 1
        S1(0).S(0).FS_STR_SoilNailFacingPermanent = 1
        S1(0).S(0).UseFS_STR_SoinNailFacing = False
        S1(0).S(0).UseCustomGravityWallFactors = False
        S1(0).S(0).F_gWall_Bearing = 1
        S1(0).S(0).F_gWall_Sliding = 1
        S1(0).S(0).F_gBackFill_Bearing = 1
        S1(0).S(0).F_gBackFill_Sliding = 1

        S1(0).ConsequenceFactors = New List(Of ConsequenceFactor)
        S1(0).S(0).Set_AS_1170_DistributedAndConcentratedFactors(-1)
        S1(0).S(0).HasAS1170Factors = False
    End Sub
    ''' <summary>
    ''' Builds one case where only the load-side factors take FS: F_LP, F_LV, F_WaterDR,
    ''' F_DriveEarth, F_LPfavor and F_LVfavor. Every other factor becomes 1. For example, FS = 1.5
    ''' gives those six fields 1.5 and leaves c', friction and Su at 1. The name is overwritten with
    ''' "Service Factors" while IsService is set to False. FS and StandardizeParatieB are only read.
    ''' </summary>
    Public Sub Set_SoilCodeCase(ByRef S As SoilCodeCase, ByRef FS As Double, ByRef StandardizeParatieB As Boolean)
        S.Name = "Service Factors"
        S.F_C = 1
        S.F_Fr = 1
        S.F_Su = 1
        S.F_EQ = 1
        S.F_LP = FS
        S.F_LV = FS
        S.F_ANCH_P = 1
        S.F_ANCH_T = 1
        S.F_gDSTAB = 1
        S.F_gSTAB = 1
        S.F_RES = 1
        S.F_WaterDR = FS
        S.F_WaterRES = 1
        S.F_HYDgDST = 1
        S.F_HYDgSTAB = 1
        S.F_DriveEarth = FS
        ' The caller's flag decides whether the global multiplier is used, instead of a fixed
        ' value as in the reset routines.
        S.UseGlobalMultiplierInParatie = StandardizeParatieB
        S.F_LPfavor = FS
        S.F_LVfavor = FS
        S.F_Wall = 1
        S.UseWallFS = False
        S.AllowFSgeoUSER = True
        S.IsService = False
        S.F_Qskin = 1
        S.F_QskinNails = 1
        S.F_Slope = 1
        S.F_Bearing = 1
        S.F_Sliding = 1
        S.F_QskinNailsTests = 1
        S.F_CnailM = 1
        S.F_FrNailM = 1
        S.F_SuNailM = 1
        S.F_PL = 1
        S.F_EksB = 1
        S.UseFS_STR_Nails = False
        S.FS_STR_NAILS = 1
        S.UseOnlyInSlope = False
        S.UseCustomFS_DriveActive = False
        S.FS_DriveActive = 1
        S.UseCustomFS_DriveAtRest = False
        S.FS_DriveAtRest = 1
        S.HasFSslopeRequirements = False
        S.DivideRatEnd = False
        S.FS_STR_SoilNailFacing = 1
        S.FS_STR_SoilNailFacingPermanent = 1
        S.UseFS_STR_SoinNailFacing = False
        S.F_BearingMSE = 1
        S.UseSoilReinf_FS = False
        S.FS_SteelStrip_Static = 1
        S.FS_SteelStrip_Eq = 1
        S.FS_SteelGrid_Static = 1
        S.FS_SteelGrid_Eq = 1
        S.FS_Geosynthetics_Static = 1
        S.FS_Geosynthetics_Eq = 1
        S.UseSoilReinf_FS_GEO = False
        S.FS_SoilReinforcementGeo = 1
        S.FS_SoilReinforcementGeo_EQ = 1
        S.UseCustomGravityWallFactors = False
        S.F_gWall_Bearing = 1
        S.F_gWall_Sliding = 1
        S.F_gBackFill_Bearing = 1
        S.F_gBackFill_Sliding = 1
        S.UseSlopeFactorForTiebackShear = False
        S.SlopeFactorForTiebackShear = 1
        S.Set_AS_1170_DistributedAndConcentratedFactors(-1)
        S.HasAS1170Factors = False
    End Sub
    ''' <summary>
    ''' The flag is stored in UseSoilReinf_FS and the branch reads it back from there. Both branches
    ''' write the same nine fields, so nothing from an earlier call survives. With True, the values
    ''' are: strips 0.75 static and 1 seismic, grids 0.65 and 0.85, geosynthetics 0.9 and 1.2,
    ''' reinforcement-geo 1.2 and 1.
    ''' </summary>
    Public Sub Set_MSE_DefaultParameters(ByRef s As SoilCodeCase, Optional ByVal IsAASHTO As Boolean = False)
        s.UseSoilReinf_FS = IsAASHTO
        If s.UseSoilReinf_FS Then
            s.FS_SteelStrip_Static = 0.75
            s.FS_SteelStrip_Eq = 1
            s.FS_SteelGrid_Static = 0.65
            s.FS_SteelGrid_Eq = 0.85
            s.FS_Geosynthetics_Static = 0.9
            s.FS_Geosynthetics_Eq = 1.2
            s.UseSoilReinf_FS_GEO = True
            s.FS_SoilReinforcementGeo = 1.2
            s.FS_SoilReinforcementGeo_EQ = 1
        Else
            s.FS_SteelStrip_Static = 1
            s.FS_SteelStrip_Eq = 1
            s.FS_SteelGrid_Static = 1
            s.FS_SteelGrid_Eq = 1
            s.FS_Geosynthetics_Static = 1
            s.FS_Geosynthetics_Eq = 1
            s.UseSoilReinf_FS_GEO = False
            s.FS_SoilReinforcementGeo = 1
            s.FS_SoilReinforcementGeo_EQ = 1
        End If
    End Sub
    ''' <summary>
    ''' Builds a header-plus-rows grid for the design codes that the stage marks as used, then draws
    ''' it at Xo, Yo. Only case 0 of each code is shown, even when a code holds more cases.
    ''' </summary>
    Public Sub Draw_UserDesignCodesG(ByRef g As System.Drawing.Graphics, ByRef ST As MOD_StageClass.Stage, ByRef U As List(Of General_SoilCode), ByVal MyFsize As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyPGwidth As Integer, ByVal MyFontTitle As Font, ByVal MyFontCells As Font)
        ' -----------------------------------------------------------------------------------------------
        'PURPOSE: Drawing of the Design Cases defined by the User to be used
        'in Load Combinations
        ' ----------------------------------------------------------------------------------------------
        Dim i As Integer
        Dim nRows As Integer
        ' Graph Dimensions
        Dim myG(,) As String, mycount As Integer
        ' When the stage does not use multiple codes, the jump goes straight to the end, so
        ' nothing is drawn.
        If ST.UseMultipleCodes = False Then GoTo 100
        ' The loop runs over every index of U and reads ST.Mult_Codes with the same index, so
        ' Mult_Codes needs at least U.Count entries.
        mycount = U.Count - 1
        ' The first index is the column (12 columns, 0 to 11) and the second is the row. Rows 0
        ' and 1 hold the two-line headers, so data starts at row 2.
        ReDim myG(11, 1)
        myG(0, 0) = "Comb."
        myG(1, 0) = "  Design Code  "
        myG(2, 0) = "  Design Case  "
        myG(3, 0) = "FS"
        myG(4, 0) = "FS"
        myG(5, 0) = "FS"
        myG(6, 0) = "FS EQ"
        myG(7, 0) = "x Loads"
        myG(8, 0) = "x Loads"
        myG(9, 0) = "FS"
        myG(10, 0) = "FS Anch"
        myG(11, 0) = "FS Anch"
        myG(0, 1) = "Number"
        myG(1, 1) = " - "
        myG(2, 1) = " - "
        myG(3, 1) = "tanFR"
        myG(4, 1) = "c'"
        myG(5, 1) = "Su"
        myG(6, 1) = " - "
        myG(7, 1) = "Perm."
        myG(8, 1) = "Temp."
        myG(9, 1) = "Wall"
        myG(10, 1) = "Perm."
        myG(11, 1) = "Temp."
        ' nRows starts at -1 and counts selected codes, ending as the last data row offset. For
        ' example, if codes 0 and 2 are selected, nRows ends at 1, data sits in rows 2 and 3, and
        ' column 0 shows 0 and 2.
        nRows = -1
        For i = 0 To mycount
            If ST.Mult_Codes(i) = False Then GoTo 200
            nRows = nRows + 1
            ' Only the last dimension can grow under ReDim Preserve. That is why rows are the
            ' second index and the column count stays fixed at 12.
            ReDim Preserve myG(11, nRows + 2)
            ' The code's index in U is written, not the row number, so the "Comb. Number" column
            ' matches the list position.
            myG(0, 2 + nRows) = i
            myG(1, 2 + nRows) = U(i).Name
            myG(2, 2 + nRows) = U(i).S(0).Name
            ' Column 3 (tanFR) takes F_Fr and column 4 (c') takes F_C, which is the reverse of the
            ' field order above. Header and value columns must be changed together.
            myG(3, 2 + nRows) = U(i).S(0).F_Fr
            myG(4, 2 + nRows) = U(i).S(0).F_C
            myG(5, 2 + nRows) = U(i).S(0).F_Su
            myG(6, 2 + nRows) = U(i).S(0).F_EQ
            myG(7, 2 + nRows) = U(i).S(0).F_LP
            myG(8, 2 + nRows) = U(i).S(0).F_LV
            myG(9, 2 + nRows) = U(i).S(0).F_Wall
            myG(10, 2 + nRows) = U(i).S(0).F_ANCH_P
            myG(11, 2 + nRows) = U(i).S(0).F_ANCH_T
200:    Next i
        ' If no code is selected, nRows stays -1 and only the header rows exist. Any exception
        ' from DrawTableGR is swallowed, so the table is simply missing and the caller continues.
        Try
            Call DrawTableGR(g, True, 0, nRows, 1, Xo, Yo, myG, True, "Multiple/Strength Design Codes", MyFsize, MyPGwidth, MyFontTitle, MyFontCells, False)
        Catch ex As Exception
            'Silent Catch
        End Try
100:
    End Sub
End Module
End Namespace
