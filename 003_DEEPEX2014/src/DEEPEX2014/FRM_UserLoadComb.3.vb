' Moves a soil-code case between its record and the form's controls. UpdateFRM writes the case's
' factors, flags and FEM-mode selection into text boxes, check boxes and a combo box, and hands
' its factor-of-safety requirements to UpdateFSrequirements. GetFSrequirements runs the other way
' for those requirements alone: it reads the same check box and text box pairs back into an
' FS_Requirements record. Two CheckedChanged handlers tie panel visibility to their check boxes,
' so loading a case through UpdateFRM can also show or hide those panels.
Namespace DEEPEX2014
Partial Public Class FRM_UserLoadComb
    Inherits System.Windows.Forms.Form

#Region "DESIGN CODES"

    ''' <summary>
    ''' Numeric fields are assigned straight to Text through VB's implicit conversion to String,
    ''' which formats them in the current culture, so 1.35 shows as "1.35" or "1,35" depending on
    ''' the locale. CDbl in GetFSrequirements reads text back in that same culture.
    ''' </summary>
    Private Sub UpdateFRM(ByRef s As MOD_SoilCodes.SoilCodeCase)

        TXT_NAME.Text = s.Name

        'SERVICE AND ULT COMBINATIONS

        TXT_F_Fr.Text = s.F_Fr
        TXT_F_C.Text = s.F_C
        TXT_F_Su.Text = s.F_Su
        TXT_F_LV.Text = s.F_LV
        TXT_F_LP.Text = s.F_LP
        TXT_F_LVfavor.Text = s.F_LVfavor
        TXT_F_LPfavor.Text = s.F_LPfavor
        TXT_F_EQ.Text = s.F_EQ
        TXT_FanchT.Text = s.F_ANCH_T
        TXT_FanchP.Text = s.F_ANCH_P

        'STABILITY:
        TXT_F_Wall.Text = s.F_Wall
        TXT_F_gStab.Text = s.F_gSTAB
        TXT_F_gDstab.Text = s.F_gDSTAB
        TXT_F_RES.Text = s.F_RES
        TXT_F_WaterDR.Text = s.F_WaterDR
        TXT_F_WaterRES.Text = s.F_WaterRES
        TXT_F_HYDgSTAB.Text = s.F_HYDgSTAB
        TXT_F_HYDgDSTAB.Text = s.F_HYDgDST
        TXT_F_DriveEarth.Text = s.F_DriveEarth
        CHK_UseWallFS.Checked = s.UseWallFS
        ' Assigning Checked raises CheckedChanged only when the value actually changes. A change
        ' to the LEM box runs its handler below and shows or hides PAN_FS_EffectActionsLEM; if the
        ' box already matches, the panel is left as it was.
        CHK_UseGlobalMultNL.Checked = s.UseGlobalMultiplierInParatie
        CHK_UseGlobalMultLEM.Checked = s.UseGlobalMultiplierInLEM
        ' The stored mode is used directly as the item index. It must lie between -1 and
        ' Items.Count - 1, or the ComboBox throws ArgumentOutOfRangeException. Its numbering must
        ' also follow the order of the combo's items.
        CBX_FEMmode.SelectedIndex = s.FEM_GlobalMultiplierMode
        TXT_FS_EffectActionsLEM.Text = s.FS_EffectActionsLEM
        CHK_AllowFSgeoUSER.Checked = s.AllowFSgeoUSER
        CHK_IsService.Checked = s.IsService

        'STR:
        TXT_F_Qskin.Text = s.F_Qskin
        TXT_F_QskinNails.Text = s.F_QskinNails
        TXT_F_QskinNailsTests.Text = s.F_QskinNailsTests

        TXT_FRNailM.Text = s.F_FrNailM
        TXT_F_CnailM.Text = s.F_CnailM
        TXT_FSuNailM.Text = s.F_SuNailM

        TXT_F_PL.Text = s.F_PL
        TXT_F_EksB.Text = s.F_EksB

        CHK_UseCustomGravityWallFactors.Checked = s.UseCustomGravityWallFactors

        TXT_FS_Slope.Text = s.F_Slope
        TXT_F_Bearing.Text = s.F_Bearing
        TXT_F_BearingMSE.Text = s.F_BearingMSE
        TXT_F_Sliding.Text = s.F_Sliding
        TXT_F_gWall_Bearing.Text = s.F_gWall_Bearing
        TXT_F_gWall_Sliding.Text = s.F_gWall_Sliding
        TXT_F_gBackFill_Bearing.Text = s.F_gBackFill_Bearing
        TXT_F_gBackFill_Sliding.Text = s.F_gBackFill_Sliding

        CHK_UseOnlyInSlope.Checked = s.UseOnlyInSlope
        CHK_UseInSlope.Checked = s.UseInSlope
        CHK_UseFS_STR_Nails.Checked = s.UseFS_STR_Nails
        TXT_FS_STR_NAILS.Text = s.FS_STR_NAILS

        CHK_UseCustomFS_DriveActive.Checked = s.UseCustomFS_DriveActive
        TXT_FS_DriveActiv.Text = s.FS_DriveActive

        CHK_FS_DriveAtRest.Checked = s.UseCustomFS_DriveAtRest
        TXT_FS_DriveAtRest.Text = s.FS_DriveAtRest

        CHK_HasFSslopeRequirements.Checked = s.HasFSslopeRequirements
        TXT_FS_SlopeMinRequired_0General.Text = s.FS_SlopeMinRequired_0General
        TXT_FS_SlopeMinRequired_1Excavate.Text = s.FS_SlopeMinRequired_1Excavate
        TXT_FS_SlopeMinRequired_2Temporary.Text = s.FS_SlopeMinRequired_2Temporary
        TXT_FS_SlopeMinRequired_3Permanent.Text = s.FS_SlopeMinRequired_3Permanent
        TXT_FS_SlopeMinRequired_4ExtremeEQK.Text = s.FS_SlopeMinRequired_4ExtremeEQK
        TXT_FS_SlopeMinRequired_5ExtremeWater.Text = s.FS_SlopeMinRequired_5ExtremeWater
        CHK_UseSoilReinf_FS.Checked = s.UseSoilReinf_FS
        TXT_FS_SteelStrip_Static.Text = s.FS_SteelStrip_Static
        TXT_FS_SteelStrip_Eq.Text = s.FS_SteelStrip_Eq
        TXT_FS_SteelGrid_Static.Text = s.FS_SteelGrid_Static
        TXT_FS_SteelGrid_EQ.Text = s.FS_SteelGrid_Eq
        TXT_FS_Geosynthetics_Static.Text = s.FS_Geosynthetics_Static
        TXT_FS_Geosynthetics_EQ.Text = s.FS_Geosynthetics_Eq

        TXT_FS_SoilReinforcementGeo.Text = s.FS_SoilReinforcementGeo
        TXT_FS_SoilReinforcementGeo_EQ.Text = s.FS_SoilReinforcementGeo_EQ

        CHK_DivideRatEnd.Checked = s.DivideRatEnd

        CHK_UseFS_STR_SoinNailFacing.Checked = s.UseFS_STR_SoinNailFacing
        TXT_FS_STR_SoilNailFacing.Text = s.FS_STR_SoilNailFacing
        TXT_FS_STR_SoilNailFacingPermanent.Text = s.FS_STR_SoilNailFacingPermanent

        CHK_DoNotUseNetWaterMethod.Checked = s.DoNotUseNetWaterMethod

        CHK_UseSlopeFactorForTiebackShear.Checked = s.UseSlopeFactorForTiebackShear
        CHK_IgnoreNormalTiebackAtWall.Checked = s.IgnoreNormalTiebackAtWall
        TXT_SlopeFactorForTiebackShear.Text = s.SlopeFactorForTiebackShear

        'FS REQUIREMENTS
        CHK_HasFSrecommendations.Checked = s.HasFSrecommendations
        ' The nested requirements record is filled into the same check box and text box pairs that
        ' GetFSrequirements later reads back.
        Me.UpdateFSrequirements(s.FSrecommend)

        ' The same case goes to UpdateDGVAASHTOTYPE three times, each time with a different list
        ' and grid pair.
        Me.UpdateDGVAASHTOTYPE(AASHTOlist, DGV_AASHTO, s)
        Me.UpdateDGVAASHTOTYPE(BS6349, DGV_BS6349, s)
        Me.UpdateDGVAASHTOTYPE(OtherLoads1, DGV_OTHER, s)

        CHK_UseExtendedAASHTOdefinitions.Checked = s.UseExtendedAASHTOdefinitions
        CHK_HasExtendedBS_6349_definitions.Checked = s.HasExtendedBS_6349_definitions

        CHK_UseActiveFactorBelowExcavation.Checked = s.UseActiveFactorBelowExcavation

        ' A change here fires the handler at the end of this region, which shows or hides
        ' PAN_PHI_NON_REDUNDANT_PILES before its text box is filled.
        CHK_HasAdditionalPHIforNonRedundantPiles.Checked = s.HasAdditionalPHIforNonRedundantPiles
        TXT_PHI_NON_REDUNDANT_PILES.Text = s.PHI_NON_REDUNDANT_PILES

        CHK_HasAccidentalEC7.Checked = s.HasAccidentalEC7
        ' FS_AccidentalEC7 carries a pair of values: ValMax goes to the plain box and ValMin to
        ' the "Favor" box.
        TXT_FSACCIDENTAL_EC7.Text = s.FS_AccidentalEC7.ValMax
        TXT_FSACCIDENTAL_EC7_Favor.Text = s.FS_AccidentalEC7.ValMin

        ' Both flood factor records are split the same way, ValMax into the MAX box and ValMin
        ' into the MIN box.
        TXT_Flood_Coastal_MAX.Text = s.FS_FLOOD_COASTAL.ValMax
        TXT_Flood_Coastal_MIN.Text = s.FS_FLOOD_COASTAL.ValMin
        TXT_Flood_NonCoastal_MAX.Text = s.FS_FLOOD_NONCOASTAL.ValMax
        TXT_Flood_NonCoastal_MIN.Text = s.FS_FLOOD_NONCOASTAL.ValMin

        CHK_FloodFactors.Checked = s.HasFloodFactor

    End Sub

    ''' <summary>
    ''' Keeps the LEM effect-actions panel visible only while the global LEM multiplier is ticked;
    ''' it also runs when UpdateFRM changes the box.
    ''' </summary>
    Private Sub CHK_UseGlobalMultLEM_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseGlobalMultLEM.CheckedChanged
        Me.PAN_FS_EffectActionsLEM.Visible = Me.CHK_UseGlobalMultLEM.Checked
    End Sub

    ''' <summary>
    ''' The non-redundant-pile PHI panel follows this box in the same way, including changes made
    ''' while a case is loaded.
    ''' </summary>
    Private Sub CHK_HasAdditionalPHIforNonRedundantPiles_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasAdditionalPHIforNonRedundantPiles.CheckedChanged
        Me.PAN_PHI_NON_REDUNDANT_PILES.Visible = Me.CHK_HasAdditionalPHIforNonRedundantPiles.Checked

    End Sub
#End Region

    ''' <summary>
    ''' Each of the twelve requirement entries holds an IsAvailable flag and an FSval number, shown
    ''' as one check box and one text box. FSval is written even when IsAvailable is false, so an
    ''' unticked entry still keeps its number on screen.
    ''' </summary>
    Private Sub UpdateFSrequirements(ByRef s As MOD_SoilCodes.FS_Requirements)

        CHK_FS_Toe.Checked = s.FS_toe.IsAvailable
        TXT_FS_TOE.Text = s.FS_toe.FSval

        CHK_FS_Toe_Length.Checked = s.FS_toe_Length.IsAvailable
        TXT_FS_toe_Length.Text = s.FS_toe_Length.FSval

        CHK_FS_Toe_Rotation.Checked = s.FS_toe_Rotation.IsAvailable
        TXT_FS_toe_Rotation.Text = s.FS_toe_Rotation.FSval

        CHK_FS_toe_Passive.Checked = s.FS_toe_Passive.IsAvailable
        TXT_FS_toe_Passive.Text = s.FS_toe_Passive.FSval

        CHK_FS_toe_Cantilever.Checked = s.FS_toe_Cantilever.IsAvailable
        TXT_FS_toe_Cantilever.Text = s.FS_toe_Cantilever.FSval

        CHK_FS_toe_Cantilever_L.Checked = s.FS_toe_Cantilever_L.IsAvailable
        TXT_FS_toe_Cantilever_L.Text = s.FS_toe_Cantilever_L.FSval

        CHK_FS_toe_Circular.Checked = s.FS_toe_Circular.IsAvailable
        TXT_FS_toe_Circular.Text = s.FS_toe_Circular.FSval

        CHK_FS_Basal.Checked = s.FS_Basal.IsAvailable
        TXT_FS_Basal.Text = s.FS_Basal.FSval

        CHK_FS_Basal_Prandtl.Checked = s.FS_Basal_Prandtl.IsAvailable
        TXT_FS_Basal_Prandtl.Text = s.FS_Basal_Prandtl.FSval

        CHK_FS_Basal_PrandtlCN.Checked = s.FS_Basal_PrandtlCN.IsAvailable
        TXT_FS_Basal_PrandtlCN.Text = s.FS_Basal_PrandtlCN.FSval

        CHK_FS_Basal_Circular.Checked = s.FS_Basal_Circular.IsAvailable
        TXT_FS_Basal_Circular.Text = s.FS_Basal_Circular.FSval

        CHK_FS_HYD.Checked = s.FS_HYD.IsAvailable
        TXT_FS_HYD.Text = s.FS_HYD.FSval

    End Sub
    ''' <summary>
    ''' This is the reverse of UpdateFSrequirements, covering the same twelve entries in the same
    ''' order. Each write lands in the caller's record as it happens, because s is passed ByRef.
    ''' CDbl throws InvalidCastException for empty or non-numeric text such as "" or "abc", and
    ''' entries already written stay changed. For example, if TXT_FS_Basal is empty, all seven toe
    ''' entries and FS_Basal.IsAvailable are updated before the exception.
    ''' </summary>
    Private Sub GetFSrequirements(ByRef s As MOD_SoilCodes.FS_Requirements)

        s.FS_toe.IsAvailable = CHK_FS_Toe.Checked
        ' The text is parsed whether or not the box is ticked, so an unticked entry still needs
        ' text that CDbl accepts.
        s.FS_toe.FSval = CDbl(TXT_FS_TOE.Text)

        s.FS_toe_Length.IsAvailable = CHK_FS_Toe_Length.Checked
        s.FS_toe_Length.FSval = CDbl(TXT_FS_toe_Length.Text)

        s.FS_toe_Rotation.IsAvailable = CHK_FS_Toe_Rotation.Checked
        s.FS_toe_Rotation.FSval = CDbl(TXT_FS_toe_Rotation.Text)

        s.FS_toe_Passive.IsAvailable = CHK_FS_toe_Passive.Checked
        s.FS_toe_Passive.FSval = CDbl(TXT_FS_toe_Passive.Text)

        s.FS_toe_Cantilever.IsAvailable = CHK_FS_toe_Cantilever.Checked
        s.FS_toe_Cantilever.FSval = CDbl(TXT_FS_toe_Cantilever.Text)

        s.FS_toe_Cantilever_L.IsAvailable = CHK_FS_toe_Cantilever_L.Checked
        s.FS_toe_Cantilever_L.FSval = CDbl(TXT_FS_toe_Cantilever_L.Text)

        s.FS_toe_Circular.IsAvailable = CHK_FS_toe_Circular.Checked
        s.FS_toe_Circular.FSval = CDbl(TXT_FS_toe_Circular.Text)

        s.FS_Basal.IsAvailable = CHK_FS_Basal.Checked
        s.FS_Basal.FSval = CDbl(TXT_FS_Basal.Text)

        s.FS_Basal_Prandtl.IsAvailable = CHK_FS_Basal_Prandtl.Checked
        s.FS_Basal_Prandtl.FSval = CDbl(TXT_FS_Basal_Prandtl.Text)

        s.FS_Basal_PrandtlCN.IsAvailable = CHK_FS_Basal_PrandtlCN.Checked
        s.FS_Basal_PrandtlCN.FSval = CDbl(TXT_FS_Basal_PrandtlCN.Text)

        s.FS_Basal_Circular.IsAvailable = CHK_FS_Basal_Circular.Checked
        s.FS_Basal_Circular.FSval = CDbl(TXT_FS_Basal_Circular.Text)

        s.FS_HYD.IsAvailable = CHK_FS_HYD.Checked
        ' FS_HYD is the last entry, so it is updated only when every text box above held text that
        ' parses.
        s.FS_HYD.FSval = CDbl(TXT_FS_HYD.Text)

    End Sub


End Class
End Namespace
