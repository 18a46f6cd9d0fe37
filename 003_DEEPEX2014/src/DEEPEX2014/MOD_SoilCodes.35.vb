' Fills a SoilCodeCase with AREMA factor sets. One routine builds a group-I ASD load case whose
' per-load entries come from optional arguments. Two combo routines write the case-wide
' geotechnical and structural factors, one for a factored design and one for a service design.
' Each combo routine then hands the same case and group number to SetAREMALRFDLOADS. The combo
' routines assign the same fields in the same order and differ only in values. Because
' SetAREMALRFDLOADS runs last in both, any field it also writes ends up with its value rather than
' the one set here.
Imports DeepExLinkCsharp.dxMessaging
Imports DeepEx2014.DeepEx.Auxilliary

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Resets the transient and permanent factors to 1, then writes each load entry as
    ''' SetValues(argument, 0). With every default, only FS_CT, FS_CE and FS_WV become 1, while the
    ''' other entries and F_EQ become 0. For example, passing valOF = 1 turns on the eight entries
    ''' from FS_CR through FS_TU together.
    ''' </summary>
    Public Sub SetAREMAGROUP_I_ASD(ByRef s As SoilCodeCase,
                                   Optional valW As Double = 0,
                                   Optional valWL As Double = 0,
                                   Optional valI As Double = 1,
                                   Optional valCV As Double = 0,
                                   Optional valSF As Double = 1,
                                   Optional valF As Double = 0,
                                   Optional valOF As Double = 0,
                                   Optional valCF As Double = 1,
                                   Optional valICE As Double = 0,
                                   Optional valLF As Double = 0,
                                   Optional valEQ As Double = 0)


        ' The helpers run before the explicit assignments below, so where both write the same
        ' field, the later line here wins.
        SetAASHTO_TransientLoads(s, 1, 0)

        SetAASHTO_PermanentfactorsToValue(s, 1)
        s.F_DriveEarth = 1.0#
        s.F_RES = 1.0#
        s.F_WaterDR = 1.0#
        s.F_WaterRES = 1.0#
        ' Overstress is switched off and its multiplier held at 1, so this group carries no
        ' overstress allowance.
        s.HasOverstress = False
        s.Overstress = 1.0#

        s.FS_WL.SetValues(valWL, 0)
        s.FS_WS.SetValues(valW, 0)

        s.FS_CV.SetValues(valCV, 0)
        ' One argument feeds both FS_IC and FS_ICA, so the two ice entries always match.
        s.FS_IC.SetValues(valICE, 0)
        s.FS_ICA.SetValues(valICE, 0)

        s.FS_CT.SetValues(valI, 0)
        s.FS_CE.SetValues(valCF, 0)
        ' FS_WV takes valSF in both arguments, while every other load here gets 0 as its
        ' second value.
        s.FS_WV.SetValues(valSF, valSF)
        s.FS_FR.SetValues(valF, 0)
        s.FS_CR.SetValues(valOF, 0)
        s.FS_DDRAG.SetValues(valOF, 0)
        s.FS_SE.SetValues(valOF, 0)

        s.FS_SH.SetValues(valOF, 0)
        s.FS_EL.SetValues(valOF, 0)
        s.FS_PS.SetValues(valOF, 0)
        s.FS_TG.SetValues(valOF, 0)
        s.FS_TU.SetValues(valOF, 0)
        ' valLF reaches only FS_BR.
        s.FS_BR.SetValues(valLF, 0)

        ' Earthquake is written both as the scalar F_EQ and as the FS_EQ entry, keeping them
        ' equal; with the default of 0 both are off.
        s.F_EQ = valEQ
        s.FS_EQ.SetValues(valEQ, 0)


    End Sub

    ''' <summary>
    ''' Factored variant: live loads, driving water and driving earth get 1.4, while most other
    ''' factors stay at 1. IsService and UseWallFS are false here.
    ''' </summary>
    Public Sub SetAREMAcombonSet(ByRef s As SoilCodeCase, ByRef MyGroupCase As Integer)
        '07 2025: updated AREMA
        '2024-12-01
        s.F_C = 1
        s.F_Fr = 1
        s.F_Su = 1


        s.F_EQ = 0

        ' Both live-load factors are 1.4 here against 1 in the ASD routine, and F_LVfavor is 0 in
        ' both routines.
        s.F_LP = 1.4
        s.F_LV = 1.4

        s.F_ANCH_P = 1
        s.F_ANCH_T = 1

        'applies when there is a force crossing a wall/anchor
        s.F_Wall = 1

        'gLS
        s.F_gDSTAB = 1
        s.F_gSTAB = 1

        s.F_RES = 1

        s.F_WaterDR = 1.4
        s.F_WaterRES = 1

        s.F_HYDgDST = 1
        s.F_HYDgSTAB = 1

        s.F_DriveEarth = 1.4

        s.UseGlobalMultiplierInParatie = False

        s.F_LPfavor = 1
        s.F_LVfavor = 0

        s.UseWallFS = False
        s.AllowFSgeoUSER = True

        s.IsService = False

        'skin friction
        s.F_Qskin = 1
        ' Nail skin resistance gets 1.54, or 1.39 with tests, against 2 and 1.5 in the ASD
        ' routine. F_Qskin is 1 here but 2 there.
        s.F_QskinNails = 1.54
        s.F_QskinNailsTests = 1.39
        s.F_CnailM = 1
        s.F_FrNailM = 1
        s.F_SuNailM = 1

        'pull out capacity
        s.F_PL = 1

        s.F_EksB = 1  'capacity boost for soil

        s.RcombPiles = Pilecasestr.DrivenRotDrilledCFA
        s.RcombHelical = HelCaseConst.UseDavisson

        s.F_Slope = 1
        s.F_Bearing = 1
        s.F_Sliding = 1
        s.F_BearingMSE = 1
        s.UseOnlyInSlope = False

        s.UseInSlope = False
        s.UseFS_STR_Nails = False
        s.FS_STR_NAILS = 1.0#

        s.UseCustomFS_DriveActive = False
        ' These values are stored even though the custom flags are false. Active is 1.4 and
        ' at-rest is 1.35 here, while the ASD routine sets both to 1.0.
        s.FS_DriveActive = 1.4

        s.UseCustomFS_DriveAtRest = False
        s.FS_DriveAtRest = 1.35

        s.LinkCaseToSpecificSlopeCase = False
        s.SlopeLinkCase = 0

        'Slope minimum requirements
        'CASE BASED
        s.HasFSslopeRequirements = False
        s.FS_SlopeMinRequired_0General = 1.0#
        ' Only the general minimum slope FS holds a positive value (1.0). The category entries are
        ' -1, and HasFSslopeRequirements is false in both routines.
        s.FS_SlopeMinRequired_1Excavate = -1.0#
        s.FS_SlopeMinRequired_2Temporary = -1.0#
        s.FS_SlopeMinRequired_3Permanent = -1.0#
        s.FS_SlopeMinRequired_5ExtremeWater = -1.0#
        s.FS_SlopeMinRequired_4ExtremeEQK = -1.0#

        s.DivideRatEnd = False
        s.FS_STR_SoilNailFacing = 1.35
        s.UseFS_STR_SoinNailFacing = True
        s.FS_STR_SoilNailFacingPermanent = 1.5

        s.UseSoilReinf_FS = True

        ' UseSoilReinf_FS is set true just above, so the first branch's factors are the ones
        ' stored, for example 0.65 for static steel grid.
        If s.UseSoilReinf_FS Then
            s.FS_SteelStrip_Static = 0.75
            s.FS_SteelStrip_Eq = 1
            s.FS_SteelGrid_Static = 0.65
            s.FS_SteelGrid_Eq = 0.85
            s.FS_Geosynthetics_Static = 0.9
            s.FS_Geosynthetics_Eq = 1.2
        Else
            s.FS_SteelStrip_Static = 1
            s.FS_SteelStrip_Eq = 1
            s.FS_SteelGrid_Static = 1
            s.FS_SteelGrid_Eq = 1
            s.FS_Geosynthetics_Static = 1
            s.FS_Geosynthetics_Eq = 1
        End If

        s.UseCustomGravityWallFactors = False
        s.F_gWall_Bearing = 1
        s.F_gWall_Sliding = 1
        s.F_gBackFill_Bearing = 1
        s.F_gBackFill_Sliding = 1

        s.UseExtendedAASHTOdefinitions = True

        ' Group-specific loads are applied after every case-wide factor, and MyGroupCase is passed
        ' through unchanged.
        SetAREMALRFDLOADS(s, MyGroupCase)
    End Sub
    ''' <summary>
    ''' Service counterpart of SetAREMAcombonSet. It writes the same fields, but with load, water
    ''' and driving-earth factors at 1, IsService and UseWallFS true, and skin and nail factors of
    ''' 2.
    ''' </summary>
    Public Sub SetAREMAcomboSetASD(ByRef s As SoilCodeCase, ByRef MyGroupCase As Integer)
        '07 2025: updated AREMA
        '2024-12-01
        s.F_C = 1
        s.F_Fr = 1
        s.F_Su = 1


        s.F_EQ = 0

        s.F_LP = 1
        s.F_LV = 1

        s.F_ANCH_P = 1
        s.F_ANCH_T = 1

        'applies when there is a force crossing a wall/anchor
        s.F_Wall = 1

        'gLS
        s.F_gDSTAB = 1
        s.F_gSTAB = 1

        s.F_RES = 1

        s.F_WaterDR = 1
        s.F_WaterRES = 1

        s.F_HYDgDST = 1
        s.F_HYDgSTAB = 1

        s.F_DriveEarth = 1

        s.UseGlobalMultiplierInParatie = False

        s.F_LPfavor = 1
        s.F_LVfavor = 0

        ' UseWallFS is true here and false in the factored variant.
        s.UseWallFS = True
        s.AllowFSgeoUSER = True

        s.IsService = True

        'skin friction
        s.F_Qskin = 2#
        ' Nail skin uses 2, or 1.5 with tests, against 1.54 and 1.39 in the factored variant.
        s.F_QskinNails = 2
        s.F_QskinNailsTests = 1.5
        s.F_CnailM = 1
        s.F_FrNailM = 1
        s.F_SuNailM = 1

        'pull out capacity
        s.F_PL = 1

        s.F_EksB = 1  'capacity boost for soil

        s.RcombPiles = Pilecasestr.DrivenRotDrilledCFA
        s.RcombHelical = HelCaseConst.UseDavisson

        s.F_Slope = 1
        s.F_Bearing = 1
        s.F_Sliding = 1
        s.F_BearingMSE = 1
        s.UseOnlyInSlope = False

        s.UseInSlope = False
        s.UseFS_STR_Nails = False
        ' FS_STR_NAILS is 2.0 here against 1.0 there, though UseFS_STR_Nails is false in both.
        s.FS_STR_NAILS = 2.0#

        s.UseCustomFS_DriveActive = False
        s.FS_DriveActive = 1.0#

        s.UseCustomFS_DriveAtRest = False
        s.FS_DriveAtRest = 1.0#

        s.LinkCaseToSpecificSlopeCase = False
        s.SlopeLinkCase = 0

        'Slope minimum requirements
        'CASE BASED
        s.HasFSslopeRequirements = False
        s.FS_SlopeMinRequired_0General = 1.0#
        s.FS_SlopeMinRequired_1Excavate = -1.0#
        s.FS_SlopeMinRequired_2Temporary = -1.0#
        s.FS_SlopeMinRequired_3Permanent = -1.0#
        s.FS_SlopeMinRequired_5ExtremeWater = -1.0#
        s.FS_SlopeMinRequired_4ExtremeEQK = -1.0#

        s.DivideRatEnd = False
        ' The soil-nail facing factors of 1.35 and 1.5 match the factored variant.
        s.FS_STR_SoilNailFacing = 1.35
        s.UseFS_STR_SoinNailFacing = True
        s.FS_STR_SoilNailFacingPermanent = 1.5


        s.UseSoilReinf_FS = True
        ' The flag was just set true, so the first branch's reduction factors are stored, the same
        ' as in the factored variant.
        If s.UseSoilReinf_FS Then
            s.FS_SteelStrip_Static = 0.75
            s.FS_SteelStrip_Eq = 1
            s.FS_SteelGrid_Static = 0.65
            s.FS_SteelGrid_Eq = 0.85
            s.FS_Geosynthetics_Static = 0.9
            s.FS_Geosynthetics_Eq = 1.2
        Else
            s.FS_SteelStrip_Static = 1
            s.FS_SteelStrip_Eq = 1
            s.FS_SteelGrid_Static = 1
            s.FS_SteelGrid_Eq = 1
            s.FS_Geosynthetics_Static = 1
            s.FS_Geosynthetics_Eq = 1
        End If

        s.UseCustomGravityWallFactors = False
        s.F_gWall_Bearing = 1
        s.F_gWall_Sliding = 1
        s.F_gBackFill_Bearing = 1
        s.F_gBackFill_Sliding = 1

        s.UseExtendedAASHTOdefinitions = True

        ' Uses the same load routine and group number as the factored variant.
        SetAREMALRFDLOADS(s, MyGroupCase)
    End Sub


End Module
End Namespace
