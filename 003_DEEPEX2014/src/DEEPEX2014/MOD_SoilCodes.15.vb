Option Explicit On

Imports DEEPEX2014.MOD_DeepExMAIN
Imports DEEPEX2014.MOD_MATH
Imports DEEPEX2014.FreeVBCode.GeneralCode
Imports DEEPEX2014.MOD_ZalreRelSAVE

Imports System.Drawing
Imports System.Drawing.Color

Namespace DEEPEX2014
Partial Module MOD_SoilCodes


#Region "DEFAULT METHODS THAT ASSIGN SPECIFIC BUILDING CODES TO EACH DEEPEX CASE"

    ''' <summary>
    ''' Fills S1 with the CSA S6:19 preset: FLS 1 at index 0, SLS 1 at index 1, and ULS 1 to ULS 9
    ''' at indices 2 to 10. DEG_UNDERSTANDING is expected as 0 (low), 1 (typical) or 2 (high). It
    ''' picks the name suffix, the pile and helical resistance combination for every case, and the
    ''' geotechnical resistance of the ULS cases. It is passed ByRef but never changed here.
    ''' </summary>
    Sub Set_Canadian_CSA_S6_19(ByRef S1 As General_SoilCode, ByRef DEG_UNDERSTANDING As Integer, Optional OverWriteName As String = "")

        ' This runs first so that every assignment below lands on top of the reset state. S1.S
        ' must hold at least eleven cases afterwards, because indices up to 10 are written
        ' directly.
        S1.ResetCases(AASHTO_2010_ServiceIII)
        S1.HasGeneralCodeMode = True
        S1.GeneralCodeMode = CANADIAN_CASE_1_CRANE
        S1.Name = "CAN CSA S6:19"

        ' A new list replaces any earlier one, so calling this method twice on the same S1 does
        ' not duplicate entries. The order is Typical (1.0), High (0.9), Low (1.15).
        S1.ConsequenceFactors = New List(Of ConsequenceFactor)
        S1.ConsequenceFactors.Add(New ConsequenceFactor() With {.Name = "Typical", .PhiFactor = 1.0})
        S1.ConsequenceFactors.Add(New ConsequenceFactor() With {.Name = "High", .PhiFactor = 0.9})
        S1.ConsequenceFactors.Add(New ConsequenceFactor() With {.Name = "Low (needs approval to use)", .PhiFactor = 1.15})

        ' There is no Case Else. Any other value leaves the name without a suffix, yet it still
        ' flows unchecked into RcombPiles, RcombHelical and the geotechnical resistance call at
        ' the end.
        Select Case DEG_UNDERSTANDING
            Case 0 : S1.Name = S1.Name & " LOW UND."
            Case 1 : S1.Name = S1.Name & " TYP UND."
            Case 2 : S1.Name = S1.Name & " HIGH UND."
        End Select
        S1.HasAASHTOdefs = False

        ' A non-empty override replaces the whole name, so the understanding suffix added above is
        ' dropped.
        If OverWriteName <> "" Then S1.Name = OverWriteName




        ' Sized before the pile resistance defaults below are written into S1.PileR.
        S1.RedimPileResistanceCases(2, 2)
        Dim PRF As PileResistanceFactors

        ' A new PileResistanceFactors is created only to run the default-setting call. The values
        ' go into S1.PileR at index 0, not into PRF.
        PRF = New PileResistanceFactors(0)
        PRF.SetDefaultServiceCSA_S16_19(S1.PileR, 0)

        'set pile resistance factors for AASHTO scripts
        SetUpCanadian_NBCC_PileResistanceFactors_2005(S1.PileR_AASHTO)

        ' Set False again before the cases are built. The True value is assigned only after every
        ' case is complete.
        S1.HasAASHTOdefs = False

        Dim IX As Integer = 0
        S1.S(IX).Name = "FLS 1"
        S1.S(IX).Description = "Fatigue Combination 1"
        ' Runs before the explicit assignments below, so those lines take precedence over whatever
        ' it sets for the same fields. Only the FLS and SLS cases call it.
        SetAASHTOcaseFactors(S1.S(IX), 8, False)
        S1.S(IX).F_EQ = 0.0                     'D "SEISMIC LOAD"                      (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_C = 1.0                      'D "UNIT COHESION "C""                 (1.0)  SAFETY FACTOR OR RELIABILITY FACTOR
        S1.S(IX).F_Fr = 1.0                     'D "FRICTION ANGLE TAN(""phi"")"       (1.0)
        S1.S(IX).F_Su = 1.0                      'D "UNDRAINED STRENGTH "Su""          (1.0)
        ' This later assignment is the one that stands, so the case ends with F_EQ = 1.0 rather
        ' than the 0.0 set a few lines above. The same holds in the SLS block.
        S1.S(IX).F_EQ = 1.0                     'D "SEISMIC LOAD"                      (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_LP = 1.0                     'D "SURFACE LOADS BEHIND WALL (POSITIVE"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_LV = 1.0                     'D "SURFACE LOADS ACTING DOWNWARD ON ADJ"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_ANCH_P = 1.0                 'D "PULLOUT RESISTANCE "TULTANCH" OF DEAD"    LATER BE DIVIDED INTO
        S1.S(IX).F_ANCH_T = 1.0                 'D "STRUCTURAL RESISTANCE "TYLDANCH" OF A"           FACTOR OF SAFETY. TH
        S1.S(IX).F_Wall = 1.0                   'D "ALLOWABLE STRUCTURAL LOAD ON FLEXURAL"   LATER BE DIVIDED INTO A FAC
        S1.S(IX).F_gDSTAB = 1.0                 'D "ACTING VERTICAL DESTABILIZING COMPONE"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_gSTAB = 1.0                  'D "RESISTING VERTICAL STABILIZING COMPON"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_RES = 1.0                    'D "NORMAL FORCE RESISTANCE"         (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_WaterDR = 1.0                 'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_WaterRES = 1.0               'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_HYDgDST = 1.0                'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_HYDgSTAB = 1.0               'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_DriveEarth = 1.0
        S1.S(IX).UseGlobalMultiplierInParatie = False
        S1.S(IX).F_LPfavor = 1.0
        S1.S(IX).F_LVfavor = 1.0
        S1.S(IX).UseWallFS = False
        S1.S(IX).AllowFSgeoUSER = True
        ' The fatigue case is marked as a service case, like SLS 1, so it carries the service
        ' values: nail skin factors 2.0 and 1.8, and slope minimums in force.
        S1.S(IX).IsService = True


        ' Service-level nail pullout factors are 2.0 and 1.8 with tests. The ULS cases use 1.54
        ' and 1.39 instead.
        S1.S(IX).F_Qskin = 1.0   'for casting methodes
        S1.S(IX).F_QskinNails = 2.0
        S1.S(IX).F_QskinNailsTests = 1.8
        'for casting
        S1.S(IX).F_CnailM = 1.0
        S1.S(IX).F_FrNailM = 1.0
        S1.S(IX).F_SuNailM = 1.0
        S1.S(IX).F_PL = 1.0
        S1.S(IX).F_EksB = 1.0
        ' Both values are replaced by DEG_UNDERSTANDING in the loop at the end of the method, so
        ' what is set here does not reach the finished preset.
        S1.S(IX).RcombPiles = 0
        S1.S(IX).RcombHelical = 2
        S1.S(IX).F_Slope = 1.0 'if none defined
        S1.S(IX).F_Bearing = 1.0
        S1.S(IX).F_Sliding = 1.0
        ' Copies the value F_Bearing has at this point. It must stay after the F_Bearing line, and
        ' a later change to F_Bearing does not carry over.
        S1.S(IX).F_BearingMSE = S1.S(IX).F_Bearing 'this is the bearing factor used for STRUCTURAL FOOTINGS ONLY
        S1.S(IX).UseOnlyInSlope = False
        S1.S(IX).UseInSlope = True 'option
        S1.S(IX).UseFS_STR_Nails = True
        S1.S(IX).FS_STR_NAILS = 2.0
        S1.S(IX).UseCustomFS_DriveActive = False
        S1.S(IX).FS_DriveActive = 1.0
        S1.S(IX).UseCustomFS_DriveAtRest = False
        S1.S(IX).FS_DriveAtRest = 1.0
        S1.S(IX).LinkCaseToSpecificSlopeCase = False
        S1.S(IX).SlopeLinkCase = 0
        ' Service cases keep slope stability minimums in force: 1.2 during excavation, 1.333
        ' temporary, 1.538 permanent, and 1.1 for the extreme water and extreme seismic groups.
        S1.S(IX).HasFSslopeRequirements = True
        S1.S(IX).FS_SlopeMinRequired_0General = 1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_1Excavate = 1.2 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        ' 1.333333... rounded to three decimals gives 1.333, which is 1/0.75 rounded.
        S1.S(IX).FS_SlopeMinRequired_2Temporary = Math.Round(1.333333333333333, 3) ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        ' 1.538461... rounded to three decimals gives 1.538, which is 1/0.65 rounded.
        S1.S(IX).FS_SlopeMinRequired_3Permanent = Math.Round(1.53846153846153846, 3) ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(IX).FS_SlopeMinRequired_4ExtremeEQK = 1.1
        S1.S(IX).DivideRatEnd = False
        S1.S(IX).FS_STR_SoilNailFacing = 1.35
        S1.S(IX).UseFS_STR_SoinNailFacing = True
        S1.S(IX).FS_STR_SoilNailFacingPermanent = 1.5

        ' Called after the nail, slope and facing settings. Any field it sets overrides a
        ' same-named assignment above; the gravity-wall fields below are set after it.
        Set_MSE_DefaultParameters(S1.S(IX), True)

        ' The flag is off and all four factors are 1.0, so the service cases carry no custom
        ' gravity-wall factoring.
        S1.S(IX).UseCustomGravityWallFactors = False
        S1.S(IX).F_gWall_Bearing = 1.0
        S1.S(IX).F_gWall_Sliding = 1.0
        S1.S(IX).F_gBackFill_Bearing = 1.0
        S1.S(IX).F_gBackFill_Sliding = 1.0


        IX = 1
        S1.S(IX).Name = "SLS 1"
        S1.S(IX).Description = "Service Combination 1"
        SetAASHTOcaseFactors(S1.S(IX), 8, False)
        S1.S(IX).F_EQ = 0.0                     'D "SEISMIC LOAD"                      (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_C = 1.0                      'D "UNIT COHESION "C""                 (1.0)  SAFETY FACTOR OR RELIABILITY FACTOR
        S1.S(IX).F_Fr = 1.0                     'D "FRICTION ANGLE TAN(""phi"")"       (1.0)
        S1.S(IX).F_Su = 1.0                      'D "UNDRAINED STRENGTH "Su""          (1.0)
        S1.S(IX).F_EQ = 1.0                     'D "SEISMIC LOAD"                      (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_LP = 1.0                     'D "SURFACE LOADS BEHIND WALL (POSITIVE"     IT CAN ALSO TAKEN AS
        ' SLS 1 uses 0.9 here, while FLS 1 uses 1.0. This is the only load factor that differs
        ' between the two blocks.
        S1.S(IX).F_LV = 0.9                     'D "SURFACE LOADS ACTING DOWNWARD ON ADJ"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_ANCH_P = 1.0                 'D "PULLOUT RESISTANCE "TULTANCH" OF DEAD"    LATER BE DIVIDED INTO
        S1.S(IX).F_ANCH_T = 1.0                 'D "STRUCTURAL RESISTANCE "TYLDANCH" OF A"           FACTOR OF SAFETY. TH
        S1.S(IX).F_Wall = 1.0                   'D "ALLOWABLE STRUCTURAL LOAD ON FLEXURAL"   LATER BE DIVIDED INTO A FAC
        S1.S(IX).F_gDSTAB = 1.0                 'D "ACTING VERTICAL DESTABILIZING COMPONE"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_gSTAB = 1.0                  'D "RESISTING VERTICAL STABILIZING COMPON"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_RES = 1.0                    'D "NORMAL FORCE RESISTANCE"         (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_WaterDR = 1.0                 'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_WaterRES = 1.0               'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_HYDgDST = 1.0                'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_HYDgSTAB = 1.0               'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_DriveEarth = 1.0

        S1.S(IX).UseGlobalMultiplierInParatie = False
        S1.S(IX).F_LPfavor = 1.0
        S1.S(IX).F_LVfavor = 1.0
        S1.S(IX).UseWallFS = False
        S1.S(IX).AllowFSgeoUSER = True
        S1.S(IX).IsService = True


        S1.S(IX).F_Qskin = 1.0   'for casting methodes
        S1.S(IX).F_QskinNails = 2.0
        S1.S(IX).F_QskinNailsTests = 1.8
        'for casting
        S1.S(IX).F_CnailM = 1.0
        S1.S(IX).F_FrNailM = 1.0
        S1.S(IX).F_SuNailM = 1.0
        S1.S(IX).F_PL = 1.0
        S1.S(IX).F_EksB = 1.0
        S1.S(IX).RcombPiles = 0
        S1.S(IX).RcombHelical = 2
        S1.S(IX).F_Slope = 1.0 'if none defined
        S1.S(IX).F_Bearing = 1.0
        S1.S(IX).F_Sliding = 1.0
        S1.S(IX).F_BearingMSE = S1.S(IX).F_Bearing 'this is the bearing factor used for STRUCTURAL FOOTINGS ONLY
        S1.S(IX).UseOnlyInSlope = False
        S1.S(IX).UseInSlope = True
        S1.S(IX).UseFS_STR_Nails = True
        S1.S(IX).FS_STR_NAILS = 2
        S1.S(IX).UseCustomFS_DriveActive = False
        S1.S(IX).FS_DriveActive = 1.0
        S1.S(IX).UseCustomFS_DriveAtRest = False
        S1.S(IX).FS_DriveAtRest = 1.0
        S1.S(IX).LinkCaseToSpecificSlopeCase = False
        S1.S(IX).SlopeLinkCase = 0
        S1.S(IX).HasFSslopeRequirements = True
        S1.S(IX).FS_SlopeMinRequired_0General = 1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_1Excavate = 1.2 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_2Temporary = Math.Round(1.333333333333333, 3) ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_3Permanent = Math.Round(1.53846153846153846, 3) ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_5ExtremeWater = 1.1
        S1.S(IX).FS_SlopeMinRequired_4ExtremeEQK = 1.1
        S1.S(IX).DivideRatEnd = False
        S1.S(IX).FS_STR_SoilNailFacing = 1.35
        S1.S(IX).UseFS_STR_SoinNailFacing = True
        S1.S(IX).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(IX), True)

        S1.S(IX).UseCustomGravityWallFactors = False
        S1.S(IX).F_gWall_Bearing = 1.0
        S1.S(IX).F_gWall_Sliding = 1.0
        S1.S(IX).F_gBackFill_Bearing = 1.0
        S1.S(IX).F_gBackFill_Sliding = 1.0

        IX = 2
        S1.S(IX).Name = "ULS 1"
        S1.S(IX).Description = "ULS Combination 1"
        S1.S(IX).F_C = 1.0                      'D "UNIT COHESION "C""                 (1.0)  SAFETY FACTOR OR RELIABILITY FACTOR
        S1.S(IX).F_Fr = 1.0                     'D "FRICTION ANGLE TAN(""phi"")"       (1.0)
        S1.S(IX).F_Su = 1.0                      'D "UNDRAINED STRENGTH "Su""          (1.0)
        S1.S(IX).F_ANCH_P = 1.0                 'D "PULLOUT RESISTANCE "TULTANCH" OF DEAD"    LATER BE DIVIDED INTO
        S1.S(IX).F_ANCH_T = 1.0                 'D "STRUCTURAL RESISTANCE "TYLDANCH" OF A"           FACTOR OF SAFETY. TH
        S1.S(IX).F_Wall = 1.0                   'D "ALLOWABLE STRUCTURAL LOAD ON FLEXURAL"   LATER BE DIVIDED INTO A FAC
        S1.S(IX).F_gDSTAB = 1.0                 'D "ACTING VERTICAL DESTABILIZING COMPONE"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_gSTAB = 1.0                  'D "RESISTING VERTICAL STABILIZING COMPON"     IT CAN ALSO BE TAKEN A
        ' Every ULS case uses 1.33 here; the FLS and SLS cases use 1.0.
        S1.S(IX).F_RES = 1.33                    'D "NORMAL FORCE RESISTANCE"         (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_WaterDR = 1.0                 'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_WaterRES = 1.0               'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_HYDgDST = 1.0                'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_HYDgSTAB = 1.0               'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        ' Every ULS case uses 1.35 here; the FLS and SLS cases use 1.0.
        S1.S(IX).F_DriveEarth = 1.35
        S1.S(IX).UseGlobalMultiplierInParatie = False
        ' F_LP and F_EQ are not assigned in the ULS blocks. Their values come from the state left
        ' by ResetCases or from SetCanadianCSA_S6_19_CaseFactors at the end of the block.
        S1.S(IX).F_LV = 1.7                     'D "SURFACE LOADS ACTING DOWNWARD ON ADJ"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_LPfavor = 0.9
        ' Favourable downward surface loads get a factor of 0.0 in every ULS case, while
        ' favourable lateral loads get 0.9.
        S1.S(IX).F_LVfavor = 0.0
        S1.S(IX).UseWallFS = False
        S1.S(IX).AllowFSgeoUSER = True
        S1.S(IX).IsService = False

        S1.S(IX).F_Qskin = 1.0   'for casting methodes
        ' ULS nail pullout factors are 1.54 and 1.39 with tests, lower than the 2.0 and 1.8 of the
        ' service cases.
        S1.S(IX).F_QskinNails = 1.54
        S1.S(IX).F_QskinNailsTests = 1.39
        'for casting
        S1.S(IX).F_CnailM = 1.0
        S1.S(IX).F_FrNailM = 1.0
        S1.S(IX).F_SuNailM = 1.0
        S1.S(IX).F_PL = 1.0
        S1.S(IX).F_EksB = 1.0
        S1.S(IX).RcombPiles = 0
        S1.S(IX).RcombHelical = 2
        S1.S(IX).F_Slope = 1.0
        ' 1.818 is 1/0.55 rounded to three decimals. The same value is copied into F_BearingMSE
        ' two lines below.
        S1.S(IX).F_Bearing = 1.818
        S1.S(IX).F_Sliding = 1.0
        S1.S(IX).F_BearingMSE = S1.S(IX).F_Bearing 'this is the bearing factor used for STRUCTURAL FOOTINGS ONLY
        S1.S(IX).UseOnlyInSlope = False
        ' ULS cases are not used in slope checks, while the FLS and SLS cases are.
        S1.S(IX).UseInSlope = False
        ' The structural nail factor of 2.0 is turned off in ULS, so FS_STR_NAILS drops to 1.0.
        S1.S(IX).UseFS_STR_Nails = False
        S1.S(IX).FS_STR_NAILS = 1.0
        ' Each custom driving factor is used only with its flag set: 1.5 for active and 1.35 for
        ' at-rest in every ULS case. The service cases leave both flags off at 1.0.
        S1.S(IX).UseCustomFS_DriveActive = True
        S1.S(IX).FS_DriveActive = 1.5
        S1.S(IX).UseCustomFS_DriveAtRest = True
        S1.S(IX).FS_DriveAtRest = 1.35
        S1.S(IX).LinkCaseToSpecificSlopeCase = False
        S1.S(IX).SlopeLinkCase = 0
        ' With requirements off, the group minimums below are set to -1.0 in every ULS case, while
        ' the general minimum stays at 1.0.
        S1.S(IX).HasFSslopeRequirements = False
        S1.S(IX).FS_SlopeMinRequired_0General = 1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_1Excavate = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_2Temporary = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_3Permanent = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(IX).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(IX).DivideRatEnd = False
        S1.S(IX).FS_STR_SoilNailFacing = 1.35
        S1.S(IX).UseFS_STR_SoinNailFacing = True
        S1.S(IX).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(IX), True)

        ' ULS cases turn on the custom gravity-wall factors: wall 1.25 bearing and 0.9 sliding,
        ' backfill 1.35 bearing and 1.0 sliding.
        S1.S(IX).UseCustomGravityWallFactors = True
        S1.S(IX).F_gWall_Bearing = 1.25
        S1.S(IX).F_gWall_Sliding = 0.9
        S1.S(IX).F_gBackFill_Bearing = 1.35
        S1.S(IX).F_gBackFill_Sliding = 1.0

        ' Runs after all the explicit values of this case, so it wins for any field it also sets.
        ' The ULS cases do not call SetAASHTOcaseFactors; this call and the lines above are their
        ' only per-case source.
        SetCanadianCSA_S6_19_CaseFactors(S1.S(IX), 1)


        IX = 3
        S1.S(IX).Name = "ULS 2"
        S1.S(IX).Description = "ULS Combination 2"
        S1.S(IX).F_C = 1.0                      'D "UNIT COHESION "C""                 (1.0)  SAFETY FACTOR OR RELIABILITY FACTOR
        S1.S(IX).F_Fr = 1.0                     'D "FRICTION ANGLE TAN(""phi"")"       (1.0)
        S1.S(IX).F_Su = 1.0                      'D "UNDRAINED STRENGTH "Su""          (1.0)
        S1.S(IX).F_ANCH_P = 1.0                 'D "PULLOUT RESISTANCE "TULTANCH" OF DEAD"    LATER BE DIVIDED INTO
        S1.S(IX).F_ANCH_T = 1.0                 'D "STRUCTURAL RESISTANCE "TYLDANCH" OF A"           FACTOR OF SAFETY. TH
        S1.S(IX).F_Wall = 1.0                   'D "ALLOWABLE STRUCTURAL LOAD ON FLEXURAL"   LATER BE DIVIDED INTO A FAC
        S1.S(IX).F_gDSTAB = 1.0                 'D "ACTING VERTICAL DESTABILIZING COMPONE"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_gSTAB = 1.0                  'D "RESISTING VERTICAL STABILIZING COMPON"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_RES = 1.33                    'D "NORMAL FORCE RESISTANCE"         (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_WaterDR = 1.0                 'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_WaterRES = 1.0               'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_HYDgDST = 1.0                'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_HYDgSTAB = 1.0               'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_DriveEarth = 1.35
        S1.S(IX).UseGlobalMultiplierInParatie = False
        S1.S(IX).F_LV = 1.7                     'D "SURFACE LOADS ACTING DOWNWARD ON ADJ"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_LPfavor = 0.9
        S1.S(IX).F_LVfavor = 0.0
        S1.S(IX).UseWallFS = False
        S1.S(IX).AllowFSgeoUSER = True
        S1.S(IX).IsService = False

        S1.S(IX).F_Qskin = 1.0   'for casting methodes
        S1.S(IX).F_QskinNails = 1.54
        S1.S(IX).F_QskinNailsTests = 1.39
        'for casting
        S1.S(IX).F_CnailM = 1.0
        S1.S(IX).F_FrNailM = 1.0
        S1.S(IX).F_SuNailM = 1.0
        S1.S(IX).F_PL = 1.0
        S1.S(IX).F_EksB = 1.0
        S1.S(IX).RcombPiles = 0
        S1.S(IX).RcombHelical = 2
        S1.S(IX).F_Slope = 1.0
        S1.S(IX).F_Bearing = 1.818
        S1.S(IX).F_Sliding = 1.0
        S1.S(IX).F_BearingMSE = S1.S(IX).F_Bearing 'this is the bearing factor used for STRUCTURAL FOOTINGS ONLY
        S1.S(IX).UseOnlyInSlope = False
        S1.S(IX).UseInSlope = False
        S1.S(IX).UseFS_STR_Nails = False
        S1.S(IX).FS_STR_NAILS = 1.0
        S1.S(IX).UseCustomFS_DriveActive = True
        S1.S(IX).FS_DriveActive = 1.5
        S1.S(IX).UseCustomFS_DriveAtRest = True
        S1.S(IX).FS_DriveAtRest = 1.35
        S1.S(IX).LinkCaseToSpecificSlopeCase = False
        S1.S(IX).SlopeLinkCase = 0
        S1.S(IX).HasFSslopeRequirements = False
        S1.S(IX).FS_SlopeMinRequired_0General = 1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_1Excavate = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_2Temporary = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_3Permanent = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(IX).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(IX).DivideRatEnd = False
        S1.S(IX).FS_STR_SoilNailFacing = 1.35
        S1.S(IX).UseFS_STR_SoinNailFacing = True
        S1.S(IX).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(IX), True)

        S1.S(IX).UseCustomGravityWallFactors = True
        S1.S(IX).F_gWall_Bearing = 1.25
        S1.S(IX).F_gWall_Sliding = 0.9
        S1.S(IX).F_gBackFill_Bearing = 1.35
        S1.S(IX).F_gBackFill_Sliding = 1.0

        SetCanadianCSA_S6_19_CaseFactors(S1.S(IX), 2)


        IX = 4
        S1.S(IX).Name = "ULS 3"
        S1.S(IX).Description = "ULS Combination 3"

        S1.S(IX).F_C = 1.0                      'D "UNIT COHESION "C""                 (1.0)  SAFETY FACTOR OR RELIABILITY FACTOR
        S1.S(IX).F_Fr = 1.0                     'D "FRICTION ANGLE TAN(""phi"")"       (1.0)
        S1.S(IX).F_Su = 1.0                      'D "UNDRAINED STRENGTH "Su""          (1.0)
        S1.S(IX).F_ANCH_P = 1.0                 'D "PULLOUT RESISTANCE "TULTANCH" OF DEAD"    LATER BE DIVIDED INTO
        S1.S(IX).F_ANCH_T = 1.0                 'D "STRUCTURAL RESISTANCE "TYLDANCH" OF A"           FACTOR OF SAFETY. TH
        S1.S(IX).F_Wall = 1.0                   'D "ALLOWABLE STRUCTURAL LOAD ON FLEXURAL"   LATER BE DIVIDED INTO A FAC
        S1.S(IX).F_gDSTAB = 1.0                 'D "ACTING VERTICAL DESTABILIZING COMPONE"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_gSTAB = 1.0                  'D "RESISTING VERTICAL STABILIZING COMPON"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_RES = 1.33                    'D "NORMAL FORCE RESISTANCE"         (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_WaterDR = 1.0                 'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_WaterRES = 1.0               'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_HYDgDST = 1.0                'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_HYDgSTAB = 1.0               'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_DriveEarth = 1.35
        S1.S(IX).UseGlobalMultiplierInParatie = False
        S1.S(IX).F_LV = 1.7                     'D "SURFACE LOADS ACTING DOWNWARD ON ADJ"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_LPfavor = 0.9
        S1.S(IX).F_LVfavor = 0.0
        S1.S(IX).UseWallFS = False
        S1.S(IX).AllowFSgeoUSER = True
        S1.S(IX).IsService = False


        S1.S(IX).F_Qskin = 1.0   'for casting methodes
        S1.S(IX).F_QskinNails = 1.54
        S1.S(IX).F_QskinNailsTests = 1.39
        'for casting
        S1.S(IX).F_CnailM = 1.0
        S1.S(IX).F_FrNailM = 1.0
        S1.S(IX).F_SuNailM = 1.0
        S1.S(IX).F_PL = 1.0
        S1.S(IX).F_EksB = 1.0
        S1.S(IX).RcombPiles = 0
        S1.S(IX).RcombHelical = 2
        S1.S(IX).F_Slope = 1.0
        S1.S(IX).F_Bearing = 1.818
        S1.S(IX).F_Sliding = 1.0
        S1.S(IX).F_BearingMSE = S1.S(IX).F_Bearing 'this is the bearing factor used for STRUCTURAL FOOTINGS ONLY
        S1.S(IX).UseOnlyInSlope = False
        S1.S(IX).UseInSlope = False
        S1.S(IX).UseFS_STR_Nails = False
        S1.S(IX).FS_STR_NAILS = 1.0
        S1.S(IX).UseCustomFS_DriveActive = True
        S1.S(IX).FS_DriveActive = 1.5
        S1.S(IX).UseCustomFS_DriveAtRest = True
        S1.S(IX).FS_DriveAtRest = 1.35
        S1.S(IX).LinkCaseToSpecificSlopeCase = False
        S1.S(IX).SlopeLinkCase = 0
        S1.S(IX).HasFSslopeRequirements = False
        S1.S(IX).FS_SlopeMinRequired_0General = 1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_1Excavate = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_2Temporary = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_3Permanent = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(IX).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(IX).DivideRatEnd = False
        S1.S(IX).FS_STR_SoilNailFacing = 1.35
        S1.S(IX).UseFS_STR_SoinNailFacing = True
        S1.S(IX).FS_STR_SoilNailFacingPermanent = 1.5


        Set_MSE_DefaultParameters(S1.S(IX), True)

        S1.S(IX).UseCustomGravityWallFactors = True
        S1.S(IX).F_gWall_Bearing = 1.25
        S1.S(IX).F_gWall_Sliding = 0.9
        S1.S(IX).F_gBackFill_Bearing = 1.35
        S1.S(IX).F_gBackFill_Sliding = 1.0

        SetCanadianCSA_S6_19_CaseFactors(S1.S(IX), 3)


        ' From here on the index is incremented rather than written out, so ULS 4 to ULS 9 land at
        ' indices 5 to 10. IX must not be reset in between.
        IX = IX + 1
        S1.S(IX).Name = "ULS 4"
        S1.S(IX).Description = "ULS Combination 4"

        S1.S(IX).F_C = 1.0                      'D "UNIT COHESION "C""                 (1.0)  SAFETY FACTOR OR RELIABILITY FACTOR
        S1.S(IX).F_Fr = 1.0                     'D "FRICTION ANGLE TAN(""phi"")"       (1.0)
        S1.S(IX).F_Su = 1.0                      'D "UNDRAINED STRENGTH "Su""          (1.0)
        S1.S(IX).F_ANCH_P = 1.0                 'D "PULLOUT RESISTANCE "TULTANCH" OF DEAD"    LATER BE DIVIDED INTO
        S1.S(IX).F_ANCH_T = 1.0                 'D "STRUCTURAL RESISTANCE "TYLDANCH" OF A"           FACTOR OF SAFETY. TH
        S1.S(IX).F_Wall = 1.0                   'D "ALLOWABLE STRUCTURAL LOAD ON FLEXURAL"   LATER BE DIVIDED INTO A FAC
        S1.S(IX).F_gDSTAB = 1.0                 'D "ACTING VERTICAL DESTABILIZING COMPONE"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_gSTAB = 1.0                  'D "RESISTING VERTICAL STABILIZING COMPON"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_RES = 1.33                    'D "NORMAL FORCE RESISTANCE"         (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_WaterDR = 1.0                 'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_WaterRES = 1.0               'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_HYDgDST = 1.0                'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_HYDgSTAB = 1.0               'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_DriveEarth = 1.35
        S1.S(IX).UseGlobalMultiplierInParatie = False
        S1.S(IX).F_LV = 1.7                     'D "SURFACE LOADS ACTING DOWNWARD ON ADJ"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_LPfavor = 0.9
        S1.S(IX).F_LVfavor = 0.0
        S1.S(IX).UseWallFS = False
        S1.S(IX).AllowFSgeoUSER = True
        S1.S(IX).IsService = False


        S1.S(IX).F_Qskin = 1.0   'for casting methodes
        S1.S(IX).F_QskinNails = 1.54
        S1.S(IX).F_QskinNailsTests = 1.39
        'for casting
        S1.S(IX).F_CnailM = 1.0
        S1.S(IX).F_FrNailM = 1.0
        S1.S(IX).F_SuNailM = 1.0
        S1.S(IX).F_PL = 1.0
        S1.S(IX).F_EksB = 1.0
        S1.S(IX).RcombPiles = 0
        S1.S(IX).RcombHelical = 2
        S1.S(IX).F_Slope = 1.0
        S1.S(IX).F_Bearing = 1.818
        S1.S(IX).F_Sliding = 1.0
        S1.S(IX).F_BearingMSE = S1.S(IX).F_Bearing 'this is the bearing factor used for STRUCTURAL FOOTINGS ONLY
        S1.S(IX).UseOnlyInSlope = False
        S1.S(IX).UseInSlope = False
        S1.S(IX).UseFS_STR_Nails = False
        S1.S(IX).FS_STR_NAILS = 1.0
        S1.S(IX).UseCustomFS_DriveActive = True
        S1.S(IX).FS_DriveActive = 1.5
        S1.S(IX).UseCustomFS_DriveAtRest = True
        S1.S(IX).FS_DriveAtRest = 1.35
        S1.S(IX).LinkCaseToSpecificSlopeCase = False
        S1.S(IX).SlopeLinkCase = 0
        S1.S(IX).HasFSslopeRequirements = False
        S1.S(IX).FS_SlopeMinRequired_0General = 1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_1Excavate = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_2Temporary = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_3Permanent = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(IX).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(IX).DivideRatEnd = False
        S1.S(IX).FS_STR_SoilNailFacing = 1.35
        S1.S(IX).UseFS_STR_SoinNailFacing = True
        S1.S(IX).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(IX), True)

        S1.S(IX).UseCustomGravityWallFactors = True
        S1.S(IX).F_gWall_Bearing = 1.25
        S1.S(IX).F_gWall_Sliding = 0.9
        S1.S(IX).F_gBackFill_Bearing = 1.35
        S1.S(IX).F_gBackFill_Sliding = 1.0

        SetCanadianCSA_S6_19_CaseFactors(S1.S(IX), 4)

        IX = IX + 1
        S1.S(IX).Name = "ULS 5"
        S1.S(IX).Description = "ULS Combination 5"

        S1.S(IX).F_C = 1.0                      'D "UNIT COHESION "C""                 (1.0)  SAFETY FACTOR OR RELIABILITY FACTOR
        S1.S(IX).F_Fr = 1.0                     'D "FRICTION ANGLE TAN(""phi"")"       (1.0)
        S1.S(IX).F_Su = 1.0                      'D "UNDRAINED STRENGTH "Su""          (1.0)
        S1.S(IX).F_ANCH_P = 1.0                 'D "PULLOUT RESISTANCE "TULTANCH" OF DEAD"    LATER BE DIVIDED INTO
        S1.S(IX).F_ANCH_T = 1.0                 'D "STRUCTURAL RESISTANCE "TYLDANCH" OF A"           FACTOR OF SAFETY. TH
        S1.S(IX).F_Wall = 1.0                   'D "ALLOWABLE STRUCTURAL LOAD ON FLEXURAL"   LATER BE DIVIDED INTO A FAC
        S1.S(IX).F_gDSTAB = 1.0                 'D "ACTING VERTICAL DESTABILIZING COMPONE"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_gSTAB = 1.0                  'D "RESISTING VERTICAL STABILIZING COMPON"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_RES = 1.33                    'D "NORMAL FORCE RESISTANCE"         (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_WaterDR = 1.0                 'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_WaterRES = 1.0               'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_HYDgDST = 1.0                'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_HYDgSTAB = 1.0               'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_DriveEarth = 1.35
        S1.S(IX).UseGlobalMultiplierInParatie = False
        S1.S(IX).F_LV = 1.7                     'D "SURFACE LOADS ACTING DOWNWARD ON ADJ"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_LPfavor = 0.9
        S1.S(IX).F_LVfavor = 0.0
        S1.S(IX).UseWallFS = False
        S1.S(IX).AllowFSgeoUSER = True
        S1.S(IX).IsService = False


        S1.S(IX).F_Qskin = 1.0   'for casting methodes
        S1.S(IX).F_QskinNails = 1.54
        S1.S(IX).F_QskinNailsTests = 1.39
        'for casting
        S1.S(IX).F_CnailM = 1.0
        S1.S(IX).F_FrNailM = 1.0
        S1.S(IX).F_SuNailM = 1.0
        S1.S(IX).F_PL = 1.0
        S1.S(IX).F_EksB = 1.0
        S1.S(IX).RcombPiles = 0
        S1.S(IX).RcombHelical = 2
        S1.S(IX).F_Slope = 1.0
        S1.S(IX).F_Bearing = 1.818
        S1.S(IX).F_Sliding = 1.0
        S1.S(IX).F_BearingMSE = S1.S(IX).F_Bearing 'this is the bearing factor used for STRUCTURAL FOOTINGS ONLY
        S1.S(IX).UseOnlyInSlope = False
        S1.S(IX).UseInSlope = False
        S1.S(IX).UseFS_STR_Nails = False
        S1.S(IX).FS_STR_NAILS = 1.0
        S1.S(IX).UseCustomFS_DriveActive = True
        S1.S(IX).FS_DriveActive = 1.5
        S1.S(IX).UseCustomFS_DriveAtRest = True
        S1.S(IX).FS_DriveAtRest = 1.35
        S1.S(IX).LinkCaseToSpecificSlopeCase = False
        S1.S(IX).SlopeLinkCase = 0
        S1.S(IX).HasFSslopeRequirements = False
        S1.S(IX).FS_SlopeMinRequired_0General = 1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_1Excavate = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_2Temporary = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_3Permanent = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(IX).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(IX).DivideRatEnd = False
        S1.S(IX).FS_STR_SoilNailFacing = 1.35
        S1.S(IX).UseFS_STR_SoinNailFacing = True
        S1.S(IX).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(IX), True)

        S1.S(IX).UseCustomGravityWallFactors = True
        S1.S(IX).F_gWall_Bearing = 1.25
        S1.S(IX).F_gWall_Sliding = 0.9
        S1.S(IX).F_gBackFill_Bearing = 1.35
        S1.S(IX).F_gBackFill_Sliding = 1.0

        SetCanadianCSA_S6_19_CaseFactors(S1.S(IX), 5)

        IX = IX + 1
        S1.S(IX).Name = "ULS 6"
        S1.S(IX).Description = "ULS Combination 6"

        S1.S(IX).F_C = 1.0                      'D "UNIT COHESION "C""                 (1.0)  SAFETY FACTOR OR RELIABILITY FACTOR
        S1.S(IX).F_Fr = 1.0                     'D "FRICTION ANGLE TAN(""phi"")"       (1.0)
        S1.S(IX).F_Su = 1.0                      'D "UNDRAINED STRENGTH "Su""          (1.0)
        S1.S(IX).F_ANCH_P = 1.0                 'D "PULLOUT RESISTANCE "TULTANCH" OF DEAD"    LATER BE DIVIDED INTO
        S1.S(IX).F_ANCH_T = 1.0                 'D "STRUCTURAL RESISTANCE "TYLDANCH" OF A"           FACTOR OF SAFETY. TH
        S1.S(IX).F_Wall = 1.0                   'D "ALLOWABLE STRUCTURAL LOAD ON FLEXURAL"   LATER BE DIVIDED INTO A FAC
        S1.S(IX).F_gDSTAB = 1.0                 'D "ACTING VERTICAL DESTABILIZING COMPONE"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_gSTAB = 1.0                  'D "RESISTING VERTICAL STABILIZING COMPON"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_RES = 1.33                    'D "NORMAL FORCE RESISTANCE"         (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_WaterDR = 1.0                 'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_WaterRES = 1.0               'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_HYDgDST = 1.0                'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_HYDgSTAB = 1.0               'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_DriveEarth = 1.35
        S1.S(IX).UseGlobalMultiplierInParatie = False
        S1.S(IX).F_LV = 1.7                     'D "SURFACE LOADS ACTING DOWNWARD ON ADJ"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_LPfavor = 0.9
        S1.S(IX).F_LVfavor = 0.0
        S1.S(IX).UseWallFS = False
        S1.S(IX).AllowFSgeoUSER = True
        S1.S(IX).IsService = False


        S1.S(IX).F_Qskin = 1.0   'for casting methodes
        S1.S(IX).F_QskinNails = 1.54
        S1.S(IX).F_QskinNailsTests = 1.39
        'for casting
        S1.S(IX).F_CnailM = 1.0
        S1.S(IX).F_FrNailM = 1.0
        S1.S(IX).F_SuNailM = 1.0
        S1.S(IX).F_PL = 1.0
        S1.S(IX).F_EksB = 1.0
        S1.S(IX).RcombPiles = 0
        S1.S(IX).RcombHelical = 2
        S1.S(IX).F_Slope = 1.0
        S1.S(IX).F_Bearing = 1.818
        S1.S(IX).F_Sliding = 1.0
        S1.S(IX).F_BearingMSE = S1.S(IX).F_Bearing 'this is the bearing factor used for STRUCTURAL FOOTINGS ONLY
        S1.S(IX).UseOnlyInSlope = False
        S1.S(IX).UseInSlope = False
        S1.S(IX).UseFS_STR_Nails = False
        S1.S(IX).FS_STR_NAILS = 1.0
        S1.S(IX).UseCustomFS_DriveActive = True
        S1.S(IX).FS_DriveActive = 1.5
        S1.S(IX).UseCustomFS_DriveAtRest = True
        S1.S(IX).FS_DriveAtRest = 1.35
        S1.S(IX).LinkCaseToSpecificSlopeCase = False
        S1.S(IX).SlopeLinkCase = 0
        S1.S(IX).HasFSslopeRequirements = False
        S1.S(IX).FS_SlopeMinRequired_0General = 1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_1Excavate = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_2Temporary = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_3Permanent = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(IX).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(IX).DivideRatEnd = False
        S1.S(IX).FS_STR_SoilNailFacing = 1.35
        S1.S(IX).UseFS_STR_SoinNailFacing = True
        S1.S(IX).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(IX), True)

        S1.S(IX).UseCustomGravityWallFactors = True
        S1.S(IX).F_gWall_Bearing = 1.25
        S1.S(IX).F_gWall_Sliding = 0.9
        S1.S(IX).F_gBackFill_Bearing = 1.35
        S1.S(IX).F_gBackFill_Sliding = 1.0

        ' ULS 6 passes combination 6, so this call gives it its own case factors.
        ' The sequence of arguments is 1, 2, 3, 4, 5, 6, 7, 8, 9.
        SetCanadianCSA_S6_19_CaseFactors(S1.S(IX), 6)

        IX = IX + 1
        S1.S(IX).Name = "ULS 7"
        S1.S(IX).Description = "ULS Combination 7"

        S1.S(IX).F_C = 1.0                      'D "UNIT COHESION "C""                 (1.0)  SAFETY FACTOR OR RELIABILITY FACTOR
        S1.S(IX).F_Fr = 1.0                     'D "FRICTION ANGLE TAN(""phi"")"       (1.0)
        S1.S(IX).F_Su = 1.0                      'D "UNDRAINED STRENGTH "Su""          (1.0)
        S1.S(IX).F_ANCH_P = 1.0                 'D "PULLOUT RESISTANCE "TULTANCH" OF DEAD"    LATER BE DIVIDED INTO
        S1.S(IX).F_ANCH_T = 1.0                 'D "STRUCTURAL RESISTANCE "TYLDANCH" OF A"           FACTOR OF SAFETY. TH
        S1.S(IX).F_Wall = 1.0                   'D "ALLOWABLE STRUCTURAL LOAD ON FLEXURAL"   LATER BE DIVIDED INTO A FAC
        S1.S(IX).F_gDSTAB = 1.0                 'D "ACTING VERTICAL DESTABILIZING COMPONE"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_gSTAB = 1.0                  'D "RESISTING VERTICAL STABILIZING COMPON"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_RES = 1.33                    'D "NORMAL FORCE RESISTANCE"         (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_WaterDR = 1.0                 'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_WaterRES = 1.0               'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_HYDgDST = 1.0                'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_HYDgSTAB = 1.0               'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_DriveEarth = 1.35
        S1.S(IX).UseGlobalMultiplierInParatie = False
        S1.S(IX).F_LV = 1.7                     'D "SURFACE LOADS ACTING DOWNWARD ON ADJ"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_LPfavor = 0.9
        S1.S(IX).F_LVfavor = 0.0
        S1.S(IX).UseWallFS = False
        S1.S(IX).AllowFSgeoUSER = True
        S1.S(IX).IsService = False

        S1.S(IX).F_Qskin = 1.0   'for casting methodes
        S1.S(IX).F_QskinNails = 1.54
        S1.S(IX).F_QskinNailsTests = 1.39
        'for casting
        S1.S(IX).F_CnailM = 1.0
        S1.S(IX).F_FrNailM = 1.0
        S1.S(IX).F_SuNailM = 1.0
        S1.S(IX).F_PL = 1.0
        S1.S(IX).F_EksB = 1.0
        S1.S(IX).RcombPiles = 0
        S1.S(IX).RcombHelical = 2
        S1.S(IX).F_Slope = 1.0
        S1.S(IX).F_Bearing = 1.818
        S1.S(IX).F_Sliding = 1.0
        S1.S(IX).F_BearingMSE = S1.S(IX).F_Bearing 'this is the bearing factor used for STRUCTURAL FOOTINGS ONLY
        S1.S(IX).UseOnlyInSlope = False
        S1.S(IX).UseInSlope = False
        S1.S(IX).UseFS_STR_Nails = False
        S1.S(IX).FS_STR_NAILS = 1.0
        S1.S(IX).UseCustomFS_DriveActive = True
        S1.S(IX).FS_DriveActive = 1.5
        S1.S(IX).UseCustomFS_DriveAtRest = True
        S1.S(IX).FS_DriveAtRest = 1.35
        S1.S(IX).LinkCaseToSpecificSlopeCase = False
        S1.S(IX).SlopeLinkCase = 0
        S1.S(IX).HasFSslopeRequirements = False
        S1.S(IX).FS_SlopeMinRequired_0General = 1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_1Excavate = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_2Temporary = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_3Permanent = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(IX).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(IX).DivideRatEnd = False
        S1.S(IX).FS_STR_SoilNailFacing = 1.35
        S1.S(IX).UseFS_STR_SoinNailFacing = True
        S1.S(IX).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(IX), True)

        S1.S(IX).UseCustomGravityWallFactors = True
        S1.S(IX).F_gWall_Bearing = 1.25
        S1.S(IX).F_gWall_Sliding = 0.9
        S1.S(IX).F_gBackFill_Bearing = 1.35
        S1.S(IX).F_gBackFill_Sliding = 1.0

        SetCanadianCSA_S6_19_CaseFactors(S1.S(IX), 7)

        IX = IX + 1
        S1.S(IX).Name = "ULS 8"
        S1.S(IX).Description = "ULS Combination 8"

        S1.S(IX).F_C = 1.0                      'D "UNIT COHESION "C""                 (1.0)  SAFETY FACTOR OR RELIABILITY FACTOR
        S1.S(IX).F_Fr = 1.0                     'D "FRICTION ANGLE TAN(""phi"")"       (1.0)
        S1.S(IX).F_Su = 1.0                      'D "UNDRAINED STRENGTH "Su""          (1.0)
        S1.S(IX).F_ANCH_P = 1.0                 'D "PULLOUT RESISTANCE "TULTANCH" OF DEAD"    LATER BE DIVIDED INTO
        S1.S(IX).F_ANCH_T = 1.0                 'D "STRUCTURAL RESISTANCE "TYLDANCH" OF A"           FACTOR OF SAFETY. TH
        S1.S(IX).F_Wall = 1.0                   'D "ALLOWABLE STRUCTURAL LOAD ON FLEXURAL"   LATER BE DIVIDED INTO A FAC
        S1.S(IX).F_gDSTAB = 1.0                 'D "ACTING VERTICAL DESTABILIZING COMPONE"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_gSTAB = 1.0                  'D "RESISTING VERTICAL STABILIZING COMPON"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_RES = 1.33                    'D "NORMAL FORCE RESISTANCE"         (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_WaterDR = 1.0                 'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_WaterRES = 1.0               'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_HYDgDST = 1.0                'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_HYDgSTAB = 1.0               'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_DriveEarth = 1.35
        S1.S(IX).UseGlobalMultiplierInParatie = False
        S1.S(IX).F_LV = 1.7                     'D "SURFACE LOADS ACTING DOWNWARD ON ADJ"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_LPfavor = 0.9
        S1.S(IX).F_LVfavor = 0.0
        S1.S(IX).UseWallFS = False
        S1.S(IX).AllowFSgeoUSER = True
        S1.S(IX).IsService = False

        S1.S(IX).F_Qskin = 1.0   'for casting methodes
        S1.S(IX).F_QskinNails = 1.54
        S1.S(IX).F_QskinNailsTests = 1.39
        'for casting
        S1.S(IX).F_CnailM = 1.0
        S1.S(IX).F_FrNailM = 1.0
        S1.S(IX).F_SuNailM = 1.0
        S1.S(IX).F_PL = 1.0
        S1.S(IX).F_EksB = 1.0
        S1.S(IX).RcombPiles = 0
        ' ULS 8 is the only case given 1 here; the loop at the end replaces it anyway.
        S1.S(IX).RcombHelical = 1
        S1.S(IX).F_Slope = 1.0
        S1.S(IX).F_Bearing = 1.818
        S1.S(IX).F_Sliding = 1.0
        S1.S(IX).F_BearingMSE = S1.S(IX).F_Bearing 'this is the bearing factor used for STRUCTURAL FOOTINGS ONLY
        S1.S(IX).UseOnlyInSlope = False
        S1.S(IX).UseInSlope = False
        S1.S(IX).UseFS_STR_Nails = False
        S1.S(IX).FS_STR_NAILS = 1.0
        S1.S(IX).UseCustomFS_DriveActive = True
        S1.S(IX).FS_DriveActive = 1.5
        S1.S(IX).UseCustomFS_DriveAtRest = True
        S1.S(IX).FS_DriveAtRest = 1.35
        S1.S(IX).LinkCaseToSpecificSlopeCase = False
        S1.S(IX).SlopeLinkCase = 0
        S1.S(IX).HasFSslopeRequirements = False
        S1.S(IX).FS_SlopeMinRequired_0General = 1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_1Excavate = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_2Temporary = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_3Permanent = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(IX).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(IX).DivideRatEnd = False
        S1.S(IX).FS_STR_SoilNailFacing = 1.35
        S1.S(IX).UseFS_STR_SoinNailFacing = True
        S1.S(IX).FS_STR_SoilNailFacingPermanent = 1.5


        Set_MSE_DefaultParameters(S1.S(IX), True)

        S1.S(IX).UseCustomGravityWallFactors = True
        S1.S(IX).F_gWall_Bearing = 1.25
        S1.S(IX).F_gWall_Sliding = 0.9
        S1.S(IX).F_gBackFill_Bearing = 1.35
        S1.S(IX).F_gBackFill_Sliding = 1.0

        SetCanadianCSA_S6_19_CaseFactors(S1.S(IX), 8)


        IX = IX + 1
        S1.S(IX).Name = "ULS 9"
        S1.S(IX).Description = "ULS Combination 9"

        S1.S(IX).F_C = 1.0                      'D "UNIT COHESION "C""                 (1.0)  SAFETY FACTOR OR RELIABILITY FACTOR
        S1.S(IX).F_Fr = 1.0                     'D "FRICTION ANGLE TAN(""phi"")"       (1.0)
        S1.S(IX).F_Su = 1.0                      'D "UNDRAINED STRENGTH "Su""          (1.0)
        S1.S(IX).F_ANCH_P = 1.0                 'D "PULLOUT RESISTANCE "TULTANCH" OF DEAD"    LATER BE DIVIDED INTO
        S1.S(IX).F_ANCH_T = 1.0                 'D "STRUCTURAL RESISTANCE "TYLDANCH" OF A"           FACTOR OF SAFETY. TH
        S1.S(IX).F_Wall = 1.0                   'D "ALLOWABLE STRUCTURAL LOAD ON FLEXURAL"   LATER BE DIVIDED INTO A FAC
        S1.S(IX).F_gDSTAB = 1.0                 'D "ACTING VERTICAL DESTABILIZING COMPONE"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_gSTAB = 1.0                  'D "RESISTING VERTICAL STABILIZING COMPON"     IT CAN ALSO BE TAKEN A
        S1.S(IX).F_RES = 1.33                    'D "NORMAL FORCE RESISTANCE"         (NA) COMBINATION  OF  A  UBC FACTOR AND OTHER
        S1.S(IX).F_WaterDR = 1.0                 'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_WaterRES = 1.0               'D "SEEPAGE PRESSURE TERM "Fs""         (NA) COMBINATION  OF  A  WATER  LOAD FACTOR
        S1.S(IX).F_HYDgDST = 1.0                'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_HYDgSTAB = 1.0               'D "HYDROSTATIC WATER PRESSURE TERM"   (1.0)  HOWEVER  APPLIED  TO  THE  HYDROSTATIC
        S1.S(IX).F_DriveEarth = 1.35
        S1.S(IX).UseGlobalMultiplierInParatie = False
        S1.S(IX).F_LV = 1.7                     'D "SURFACE LOADS ACTING DOWNWARD ON ADJ"     IT CAN ALSO TAKEN AS
        S1.S(IX).F_LPfavor = 0.9
        S1.S(IX).F_LVfavor = 0.0
        S1.S(IX).UseWallFS = False
        S1.S(IX).AllowFSgeoUSER = True
        S1.S(IX).IsService = False


        S1.S(IX).F_Qskin = 1.0   'for casting methodes
        S1.S(IX).F_QskinNails = 1.54
        S1.S(IX).F_QskinNailsTests = 1.39
        'for casting
        S1.S(IX).F_CnailM = 1.0
        S1.S(IX).F_FrNailM = 1.0
        S1.S(IX).F_SuNailM = 1.0
        S1.S(IX).F_PL = 1.0
        S1.S(IX).F_EksB = 1.0
        S1.S(IX).RcombPiles = 0
        S1.S(IX).RcombHelical = 2
        S1.S(IX).F_Slope = 1.0
        S1.S(IX).F_Bearing = 1.818
        S1.S(IX).F_Sliding = 1.0
        S1.S(IX).F_BearingMSE = S1.S(IX).F_Bearing 'this is the bearing factor used for STRUCTURAL FOOTINGS ONLY
        S1.S(IX).UseOnlyInSlope = False
        S1.S(IX).UseInSlope = False
        S1.S(IX).UseFS_STR_Nails = False
        S1.S(IX).FS_STR_NAILS = 1.0
        S1.S(IX).UseCustomFS_DriveActive = True
        S1.S(IX).FS_DriveActive = 1.5
        S1.S(IX).UseCustomFS_DriveAtRest = True
        S1.S(IX).FS_DriveAtRest = 1.35
        S1.S(IX).LinkCaseToSpecificSlopeCase = False
        S1.S(IX).SlopeLinkCase = 0
        S1.S(IX).HasFSslopeRequirements = False
        S1.S(IX).FS_SlopeMinRequired_0General = 1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_1Excavate = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_2Temporary = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_3Permanent = -1.0 ' THIS IS THE MINIMUM SLOPE STABILITY REQUIRED FOR DEEP EXCAVATIONS DURING THIS GROUP OF CASES
        S1.S(IX).FS_SlopeMinRequired_5ExtremeWater = -1.0
        S1.S(IX).FS_SlopeMinRequired_4ExtremeEQK = -1.0
        S1.S(IX).DivideRatEnd = False
        S1.S(IX).FS_STR_SoilNailFacing = 1.35
        S1.S(IX).UseFS_STR_SoinNailFacing = True
        S1.S(IX).FS_STR_SoilNailFacingPermanent = 1.5

        Set_MSE_DefaultParameters(S1.S(IX), True)

        S1.S(IX).UseCustomGravityWallFactors = True
        S1.S(IX).F_gWall_Bearing = 1.25
        S1.S(IX).F_gWall_Sliding = 0.9
        S1.S(IX).F_gBackFill_Bearing = 1.35
        S1.S(IX).F_gBackFill_Sliding = 1.0

        SetCanadianCSA_S6_19_CaseFactors(S1.S(IX), 9)

        ' Switched on only after all eleven cases are filled. It is held False while they are
        ' built.
        S1.HasAASHTOdefs = True
        Dim I As Integer
        ' IX is 10 here, the index of the last case written. The loop then covers all eleven
        ' cases, so IX must still hold the last used index if cases are added or removed.
        For I = 0 To IX
            S1.S(I).UseExtendedAASHTOdefinitions = True
            S1.S(I).HasAdditionalPHIforNonRedundantPiles = False
            S1.S(I).PHI_NON_REDUNDANT_PILES = 1.0
            ' This overwrites every per-case RcombPiles and RcombHelical set above, including the
            ' 1 given to ULS 8. Only DEG_UNDERSTANDING survives, so edit those per-case values
            ' here rather than in the blocks.
            S1.S(I).RcombPiles = DEG_UNDERSTANDING
            S1.S(I).RcombHelical = DEG_UNDERSTANDING
        Next
        ' The loop starts at 2, so only the nine ULS cases (indices 2 to 10) get geotechnical
        ' resistance factors for the chosen degree of understanding. The fatigue and service cases
        ' at 0 and 1 keep their own values.
        For I = 2 To IX
            SetCanadianCSA_S6_19_GeotechResistance(S1.S(I), DEG_UNDERSTANDING, False)
        Next

        ' S(6) is "ULS 5" (index 2 is ULS 1, so index n holds ULS n-4). This second call passes
        ' True and replaces what the loop above set for that case with False. Adding or removing a
        ' case before it shifts which combination gets this treatment.
        SetCanadianCSA_S6_19_GeotechResistance(S1.S(6), DEG_UNDERSTANDING, True)

    End Sub
#End Region


End Module
End Namespace
