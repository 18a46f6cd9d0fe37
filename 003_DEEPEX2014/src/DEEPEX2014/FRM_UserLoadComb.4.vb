' Copies the form's input controls into a SoilCodeCase and edits two lists of pile resistance
' factor entries, PileR and PileRAASHTO. GetFRM reads each text box through CDbl and each check
' box as a Boolean, so one non-numeric box stops it partway through. Each pile list is shown in a
' list box, and the list box selection decides which entry the type combo and grid display. Grid
' cell validation writes edited values back into the selected entry and cancels the edit when the
' text is not a number. The edit and delete handlers reach the backing list through the list box
' SelectedIndex, so both must stay in the same order.
Imports DEEPEX2014.MOD_SoilCodes

Namespace DEEPEX2014
    Partial Public Class FRM_UserLoadComb
        Inherits System.Windows.Forms.Form

#Region "WallFactors"
        ''' <summary>
        ''' Fills s field by field from the controls, in the order written. CDbl uses the current
        ''' culture and throws on empty or non-numeric text, so the fields set before the bad box
        ''' keep their new values. s is passed ByRef, so the caller's variable gets the assignments
        ''' even if SoilCodeCase is a value type.
        ''' </summary>
        Private Sub GetFRM(ByRef s As SoilCodeCase)
            s.Name = TXT_NAME.Text
            s.F_Fr = CDbl(TXT_F_Fr.Text)
            s.F_C = CDbl(TXT_F_C.Text)
            s.F_Su = CDbl(TXT_F_Su.Text)
            s.F_LV = CDbl(TXT_F_LV.Text)
            s.F_LP = CDbl(TXT_F_LP.Text)
            s.F_LVfavor = CDbl(TXT_F_LVfavor.Text)
            s.F_LPfavor = CDbl(TXT_F_LPfavor.Text)
            s.F_EQ = CDbl(TXT_F_EQ.Text)
            s.F_ANCH_T = CDbl(TXT_FanchT.Text)
            s.F_ANCH_P = CDbl(TXT_FanchP.Text)
            s.F_Wall = CDbl(TXT_F_Wall.Text)
            s.F_gSTAB = CDbl(TXT_F_gStab.Text)
            s.F_gDSTAB = CDbl(TXT_F_gDstab.Text)
            s.F_RES = CDbl(TXT_F_RES.Text)
            s.F_WaterDR = CDbl(TXT_F_WaterDR.Text)
            s.F_WaterRES = CDbl(TXT_F_WaterRES.Text)
            s.F_HYDgSTAB = CDbl(TXT_F_HYDgSTAB.Text)
            s.F_HYDgDST = CDbl(TXT_F_HYDgDSTAB.Text)
            s.F_DriveEarth = CDbl(TXT_F_DriveEarth.Text)
            s.UseWallFS = CHK_UseWallFS.Checked
            s.UseGlobalMultiplierInParatie = CHK_UseGlobalMultNL.Checked
            s.UseGlobalMultiplierInLEM = CHK_UseGlobalMultLEM.Checked
            ' SelectedIndex is stored as it is, so with no item chosen the mode is -1.
            s.FEM_GlobalMultiplierMode = CBX_FEMmode.SelectedIndex
            s.FS_EffectActionsLEM = CDbl(TXT_FS_EffectActionsLEM.Text)
            s.AllowFSgeoUSER = CHK_AllowFSgeoUSER.Checked
            s.IsService = CHK_IsService.Checked
            s.F_Qskin = CDbl(TXT_F_Qskin.Text)
            s.F_QskinNails = CDbl(TXT_F_QskinNails.Text)
            s.F_QskinNailsTests = CDbl(TXT_F_QskinNailsTests.Text)
            s.F_FrNailM = CDbl(TXT_FRNailM.Text)  'FORMULA S_ΣΤΑΘΕΡΟΤΗΤΑΣ κ΄: 2.3.8 για Φnewμ <Φr στην επαφή Φnewμ - σκυροδέματος
            s.F_CnailM = CDbl(TXT_F_CnailM.Text) 'FORMULA S_ΣΤΑΘΕΡΟΤΗΤΑΣ για των C στην νέα την "EC2"
            s.F_SuNailM = CDbl(TXT_FSuNailM.Text)
            s.F_PL = CDbl(TXT_F_PL.Text)
            s.F_EksB = CDbl(TXT_F_EksB.Text)
            s.UseCustomGravityWallFactors = CHK_UseCustomGravityWallFactors.Checked
            s.F_Slope = CDbl(TXT_FS_Slope.Text)
            s.F_Bearing = CDbl(TXT_F_Bearing.Text)
            s.F_BearingMSE = CDbl(TXT_F_BearingMSE.Text)
            s.F_Sliding = CDbl(TXT_F_Sliding.Text)
            s.F_gWall_Bearing = CDbl(TXT_F_gWall_Bearing.Text)
            s.F_gWall_Sliding = CDbl(TXT_F_gWall_Sliding.Text)
            s.F_gBackFill_Bearing = CDbl(TXT_F_gBackFill_Bearing.Text)
            s.F_gBackFill_Sliding = CDbl(TXT_F_gBackFill_Sliding.Text)
            s.UseOnlyInSlope = CHK_UseOnlyInSlope.Checked
            s.UseInSlope = CHK_UseInSlope.Checked
            s.UseFS_STR_Nails = CHK_UseFS_STR_Nails.Checked
            s.FS_STR_NAILS = CDbl(TXT_FS_STR_NAILS.Text)
            s.UseCustomFS_DriveActive = CHK_UseCustomFS_DriveActive.Checked
            s.FS_DriveActive = CDbl(TXT_FS_DriveActiv.Text)
            s.UseCustomFS_DriveAtRest = CHK_FS_DriveAtRest.Checked
            s.FS_DriveAtRest = CDbl(TXT_FS_DriveAtRest.Text)
            'wall
            '------------------------------------------------
            s.HasFSslopeRequirements = CHK_HasFSslopeRequirements.Checked
            s.FS_SlopeMinRequired_0General = CDbl(TXT_FS_SlopeMinRequired_0General.Text)
            s.FS_SlopeMinRequired_1Excavate = CDbl(TXT_FS_SlopeMinRequired_1Excavate.Text)
            s.FS_SlopeMinRequired_2Temporary = CDbl(TXT_FS_SlopeMinRequired_2Temporary.Text)
            s.FS_SlopeMinRequired_3Permanent = CDbl(TXT_FS_SlopeMinRequired_3Permanent.Text)
            s.FS_SlopeMinRequired_4ExtremeEQK = CDbl(TXT_FS_SlopeMinRequired_4ExtremeEQK.Text)
            s.FS_SlopeMinRequired_5ExtremeWater = CDbl(TXT_FS_SlopeMinRequired_5ExtremeWater.Text)
            '-----------------------------------------------
            'slope reinfFS

            s.UseSoilReinf_FS = CHK_UseSoilReinf_FS.Checked
            s.FS_SteelStrip_Static = CDbl(TXT_FS_SteelStrip_Static.Text)
            s.FS_SteelStrip_Eq = CDbl(TXT_FS_SteelStrip_Eq.Text)
            s.FS_SteelGrid_Static = CDbl(TXT_FS_SteelGrid_Static.Text)
            s.FS_SteelGrid_Eq = CDbl(TXT_FS_SteelGrid_EQ.Text)
            s.FS_Geosynthetics_Static = CDbl(TXT_FS_Geosynthetics_Static.Text)
            s.FS_Geosynthetics_Eq = CDbl(TXT_FS_Geosynthetics_EQ.Text)
            s.FS_SoilReinforcementGeo = CDbl(TXT_FS_SoilReinforcementGeo.Text)
            s.FS_SoilReinforcementGeo_EQ = CDbl(TXT_FS_SoilReinforcementGeo_EQ.Text)
            s.DivideRatEnd = CHK_DivideRatEnd.Checked
            '*******************************************************
            s.UseFS_STR_SoinNailFacing = CHK_UseFS_STR_SoinNailFacing.Checked
            s.FS_STR_SoilNailFacing = CDbl(TXT_FS_STR_SoilNailFacing.Text)
            s.FS_STR_SoilNailFacingPermanent = CDbl(TXT_FS_STR_SoilNailFacingPermanent.Text)
            '===========================
            s.DoNotUseNetWaterMethod = CHK_DoNotUseNetWaterMethod.Checked
            'slopeweb
            s.UseSlopeFactorForTiebackShear = CHK_UseSlopeFactorForTiebackShear.Checked
            s.IgnoreNormalTiebackAtWall = CHK_IgnoreNormalTiebackAtWall.Checked
            s.SlopeFactorForTiebackShear = CDbl(TXT_SlopeFactorForTiebackShear.Text)
            'slopeweb
            s.HasFSrecommendations = CHK_HasFSrecommendations.Checked
            ' The nested FSrecommend member is passed to the helper, which fills it in place.
            GetFSrequirements(s.FSrecommend)

            ' The same helper reads all three grids, each paired with its own list, and all of
            ' them write into s.
            GetDGVAASHTOTYPE(AASHTOlist, DGV_AASHTO, s)
            GetDGVAASHTOTYPE(BS6349, DGV_BS6349, s)
            GetDGVAASHTOTYPE(OtherLoads1, DGV_OTHER, s)
            '===================================================================================
            s.UseExtendedAASHTOdefinitions = CHK_UseExtendedAASHTOdefinitions.Checked
            s.HasExtendedBS_6349_definitions = CHK_HasExtendedBS_6349_definitions.Checked
            s.UseActiveFactorBelowExcavation = CHK_UseActiveFactorBelowExcavation.Checked
            s.HasAdditionalPHIforNonRedundantPiles = CHK_HasAdditionalPHIforNonRedundantPiles.Checked
            s.PHI_NON_REDUNDANT_PILES = CDbl(TXT_PHI_NON_REDUNDANT_PILES.Text)
            '===================================================================================
            s.HasAccidentalEC7 = CHK_HasAccidentalEC7.Checked
            ' The pair is ValMax for the unfavourable factor and ValMin for the favourable one,
            ' which comes from the _Favor box.
            s.FS_AccidentalEC7.ValMax = CDbl(TXT_FSACCIDENTAL_EC7.Text)
            s.FS_AccidentalEC7.ValMin = CDbl(TXT_FSACCIDENTAL_EC7_Favor.Text)
            '===================================================================================
            s.FS_FLOOD_COASTAL.ValMax = CDbl(TXT_Flood_Coastal_MAX.Text)
            s.FS_FLOOD_COASTAL.ValMin = CDbl(TXT_Flood_Coastal_MIN.Text)
            s.FS_FLOOD_NONCOASTAL.ValMax = CDbl(TXT_Flood_NonCoastal_MAX.Text)
            s.FS_FLOOD_NONCOASTAL.ValMin = CDbl(TXT_Flood_NonCoastal_MIN.Text)
            s.HasFloodFactor = CHK_FloodFactors.Checked
            '=================================================================================================
        End Sub

#End Region

#Region "PILERESIST"
        'pileR----------------------------
        Private Sub BTN_PILER_DEL_Click(sender As Object, e As EventArgs) Handles BTN_PILER_DEL.Click
            ' The entry is removed from PileR first and then from the list box, at the same index,
            ' so the two stay aligned. If entries remain, the first is selected so the group box
            ' shows a valid entry. Any exception from these steps is caught and ignored, and the
            ' handler just ends.
            Dim i As Integer = LST_PILE_R.SelectedIndex
            If i < 0 Then Exit Sub
            Try
                PileR.RemoveAt(i)
                LST_PILE_R.Items.RemoveAt(i)
                If PileR.Count = 0 Then
                    GRB_PileResistComb.Visible = False
                Else
                    LST_PILE_R.SelectedIndex = 0
                    GRB_PileResistComb.Visible = True
                End If
            Catch ex As Exception
            End Try

        End Sub
        Private Sub BTN_PILER_ADD_Click(sender As Object, e As EventArgs) Handles BTN_PILER_ADD.Click
            ' A new entry always starts as type 0 (driven) with the values its constructor sets.
            ' The list box selection does not move, so the grid shows the new entry only after the
            ' user selects it.
            Dim o As New PileResistanceFactors(0)
            o.PileType = 0
            PileR.Add(o)
            LST_PILE_R.Items.Add(GetLstItemPiler(o))

        End Sub
        Private Sub BTN_ADD_NEW_PILER_Click(sender As Object, e As EventArgs) Handles BTN_ADD_NEW_PILER.Click


        End Sub
        ''' <summary>
        ''' The list box handlers index PileR, so L is expected to be that same list. After Clear
        ''' the selection is -1, so setting it to 0 raises SelectedIndexChanged, which loads the
        ''' first entry into the combo and grid. An empty L leaves nothing selected.
        ''' </summary>
        Private Sub UpdateLstPiler(ByRef L As List(Of PileResistanceFactors))
            LST_PILE_R.Items.Clear()
            For Each o As PileResistanceFactors In L
                LST_PILE_R.Items.Add(GetLstItemPiler(o))
            Next
            If L.Count > 0 Then
                LST_PILE_R.SelectedIndex = 0
            End If
        End Sub
        ''' <summary>
        ''' Any PileType outside 0..2, such as -1 from a combo with no selection, shows as "Not
        ''' defined".
        ''' </summary>
        Private Function GetLstItemPiler(ByRef o As PileResistanceFactors) As String
            'text of the pile list item for the pile type
            Select Case o.PileType
                Case 0
                    Return "Driven piles"
                Case 1
                    Return "Bored piles"
                Case 2
                    Return "CFA piles"
                Case Else
                    Return "Not defined"
            End Select
        End Function
        ''' <summary>
        ''' Row K is filled from the K-th element of PileRcombs in enumeration order. CellValidating
        ''' depends on this, because it maps e.RowIndex straight back to PileRcombs(e.RowIndex).
        ''' Column 0 holds the name and columns 1 to 4 hold the four gamma factors.
        ''' </summary>
        Private Sub UpdateDVD_PileResistanceSets(ByRef o As PileResistanceFactors, ByRef D As DataGridView)
            D.Rows.Clear()
            Dim K As Integer = -1
            For Each q As PileRComb In o.PileRcombs
                K = K + 1
                D.Rows.Add()
                D.Item(0, K).Value = q.NameR
                D.Item(1, K).Value = q.GammaB
                D.Item(2, K).Value = q.GammaS
                D.Item(3, K).Value = q.GammaT
                D.Item(4, K).Value = q.GammaST
            Next
        End Sub
        ''' <summary>
        ''' Column 0 text is stored without any check. Columns 1 to 4 are first test-converted with
        ''' CDbl. If that throws, e.Cancel keeps the user in the cell and the stored factor is left
        ''' unchanged. If it succeeds, FormattedValue is assigned to the property, which converts it
        ''' again, so the text "1.35" is stored as 1.35.
        ''' </summary>
        Private Sub DGV_PileR_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_PILER.CellValidating
            Dim i As Integer = LST_PILE_R.SelectedIndex
            If i < 0 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0
                    PileR(i).PileRcombs(e.RowIndex).NameR = e.FormattedValue
                Case 1, 2, 3, 4
                    Try
                        Dim x As Double = CDbl(e.FormattedValue)
                        Select Case e.ColumnIndex
                            Case 1
                                PileR(i).PileRcombs(e.RowIndex).GammaB = e.FormattedValue
                            Case 2
                                PileR(i).PileRcombs(e.RowIndex).GammaS = e.FormattedValue
                            Case 3
                                PileR(i).PileRcombs(e.RowIndex).GammaT = e.FormattedValue
                            Case 4
                                PileR(i).PileRcombs(e.RowIndex).GammaST = e.FormattedValue
                        End Select
                    Catch ex As Exception
                        e.Cancel = True
                    End Try

            End Select
        End Sub
        Private Sub DGV_PileR_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PILER.CellValidated
            Dim i As Integer = LST_PILE_R.SelectedIndex
            If i < 0 Then Exit Sub


        End Sub
        ''' <summary>
        ''' With no selection the group box is hidden. Otherwise the selected PileR entry is pushed
        ''' into the type combo and the grid.
        ''' </summary>
        Private Sub LST_PILE_R_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_PILE_R.SelectedIndexChanged
            Dim i As Integer = LST_PILE_R.SelectedIndex
            If i < 0 Then
                GRB_PileResistComb.Visible = False
                Exit Sub
            Else : GRB_PileResistComb.Visible = True
                UpdatePileRform(PileR(i))
            End If
        End Sub
        Private Sub UpdatePileRform(ByRef o As PileResistanceFactors)

            ' Setting the combo here does not write back to PileR, because the combo writes the
            ' type only in its Validated handler.
            CBX_PileType1.SelectedIndex = o.PileType
            UpdateDVD_PileResistanceSets(o, DGV_PILER)
        End Sub
        ''' <summary>
        ''' Despite its name, this handler runs on Validated, so the type is saved only when the
        ''' combo loses focus after validation. The list box text is then replaced at the same
        ''' index, so the entry's position does not change.
        ''' </summary>
        Private Sub CBX_PileType1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_PileType1.Validated
            Dim i As Integer = LST_PILE_R.SelectedIndex
            If i < 0 Then Exit Sub
            PileR(i).PileType = CBX_PileType1.SelectedIndex
            LST_PILE_R.Items(i) = GetLstItemPiler(PileR(i))
        End Sub
        'PILER
        Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
            ' Hide keeps the form instance and its lists, so reopening the form shows the same
            ' data.
            Me.Hide()
        End Sub
        Private Sub CHK_HasExtendedBS_6349_definitions_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasExtendedBS_6349_definitions.CheckedChanged
            ' The extended BS 6349 grid is shown only while its check box is ticked. GetFRM still
            ' reads the grid either way.
            DGV_BS6349.Visible = CHK_HasExtendedBS_6349_definitions.Checked
        End Sub

        Private Sub CHK_UseExtendedAASHTOdefinitions_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseExtendedAASHTOdefinitions.CheckedChanged
            ' The extended AASHTO grid is shown only while its check box is ticked. GetFRM still
            ' reads the grid either way.
            DGV_AASHTO.Visible = CHK_UseExtendedAASHTOdefinitions.Checked
        End Sub
#End Region

#Region "PILER_AASHTO"
        'pileRAASHTO
        Private Sub BTN_PILE_AASGTO_DEL_Click(sender As Object, e As EventArgs) Handles BTN_PILE_AASHTO_DEL.Click
            ' Works like the PileR delete: the entry is removed from both the list and the list
            ' box at the same index, the first entry is reselected when any remain, and exceptions
            ' are ignored.
            Dim i As Integer = LST_PILE_AASHTO.SelectedIndex
            If i < 0 Then Exit Sub
            Try
                PileRAASHTO.RemoveAt(i)
                LST_PILE_AASHTO.Items.RemoveAt(i)
                If PileRAASHTO.Count = 0 Then
                    GRB_AASHTO_PILES.Visible = False
                Else
                    LST_PILE_AASHTO.SelectedIndex = 0
                    GRB_AASHTO_PILES.Visible = True
                End If
            Catch ex As Exception
            End Try
        End Sub
        Private Sub BTN_PILE_AASHTO_ADD_Click(sender As Object, e As EventArgs) Handles BTN_PILE_AASHTO_ADD.Click
            ' Default factors depend on how many entries already exist. The first added entry gets
            ' driven defaults, the second gets drilled, and every later one gets micropile
            ' defaults. PileType is set from the count before Add and capped at 2, so a fifth
            ' entry (count 4) becomes type 2 and matches its micropile defaults.
            Dim o As New Pile_ResistaceFactorsAASHTO()
            Select Case PileRAASHTO.Count
                Case 0
                    o.SetAASHTO_DrivenPile()
                Case 1
                    o.SetAASHTO_DrilledPile()
                Case Else
                    o.SetAASHTO_Micropile()
            End Select
            o.PileType = PileRAASHTO.Count
            o.PileType = Math.Min(o.PileType, 2)

            PileRAASHTO.Add(o)
            LST_PILE_AASHTO.Items.Add(GetLstItemPileAASHTO(o))
        End Sub
        ''' <summary>
        ''' Type 1 is labelled "Drilled piles" here, while the same index in the PileR list reads
        ''' "Bored piles".
        ''' </summary>
        Private Function GetLstItemPileAASHTO(ByRef o As Pile_ResistaceFactorsAASHTO) As String
            Select Case o.PileType
                Case 0
                    Return "Driven piles"
                Case 1
                    Return "Drilled piles"
                Case 2
                    Return "Micropiles"
                Case Else
                    Return "Not defined"
            End Select
        End Function
        ''' <summary>
        ''' Runs on Validated, like the PileR combo, so the type is saved when focus leaves the
        ''' combo. The list text is then refreshed in place.
        ''' </summary>
        Private Sub CBX_PileTypeAASHTO_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_PileTypeAASHTO.Validated
            Dim i As Integer = LST_PILE_AASHTO.SelectedIndex
            If i < 0 Then Exit Sub
            PileRAASHTO(i).PileType = CBX_PileTypeAASHTO.SelectedIndex
            LST_PILE_AASHTO.Items(i) = GetLstItemPileAASHTO(PileRAASHTO(i))
        End Sub
        ''' <summary>
        ''' Row K mirrors Sets(K), so DGV_PILE_AASHTO_CellValidating can use e.RowIndex as the Sets
        ''' index. Columns 1, 2 and 4 hold the side, tip and uplift factors. Columns 0 and 3 hold
        ''' descriptions that come from the row number, not from the set.
        ''' </summary>
        Private Sub UpdateDGVAASHTOPILESETS(ByRef o As Pile_ResistaceFactorsAASHTO, ByRef D As DataGridView)
            D.Rows.Clear()
            Dim K As Integer = -1
            For Each q As Pile_ResistaceFactorsAASHTO_SET In o.Sets
                K = K + 1
                D.Rows.Add()
                ' Types 0 and 1 both use the driven descriptions in column 0. Type 1 copies that
                ' text into the uplift column, and micropiles show "N/A" there. A PileType outside
                ' 0..2 leaves both description columns empty.
                Select Case o.PileType
                    Case 0 'driven
                        D.Item(0, K).Value = Pile_ResistaceFactorsAASHTO.ReturnDescriptionDriven(K)
                        D.Item(3, K).Value = Pile_ResistaceFactorsAASHTO.ReturnDescriptionDrivenUplift(K)
                    Case 1 'bored
                        D.Item(0, K).Value = Pile_ResistaceFactorsAASHTO.ReturnDescriptionDriven(K)
                        D.Item(3, K).Value = D.Item(0, K).Value.ToString
                    Case 2 ' micro
                        D.Item(0, K).Value = Pile_ResistaceFactorsAASHTO.ReturnDescriptionMicropile(K)
                        D.Item(3, K).Value = "N/A"
                End Select

                D.Item(1, K).Value = q.SideResist
                D.Item(2, K).Value = q.TipResist
                D.Item(4, K).Value = q.UpResist
            Next
        End Sub
        ''' <summary>
        ''' With no selection the AASHTO group box is hidden. Otherwise the selected entry's type
        ''' and sets are loaded into the combo and grid.
        ''' </summary>
        Private Sub LST_PILE_AASHTO_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_PILE_AASHTO.SelectedIndexChanged
            Dim i As Integer = LST_PILE_AASHTO.SelectedIndex
            If i < 0 Then
                GRB_AASHTO_PILER2.Visible = False
                Exit Sub
            Else : GRB_AASHTO_PILER2.Visible = True
                UpdateAASHTOPILE_FORM(PileRAASHTO(i))

            End If

        End Sub
        Private Sub UpdateAASHTOPILE_FORM(ByRef o As Pile_ResistaceFactorsAASHTO)
            ' Setting the combo here does not change the stored PileType, because the write-back
            ' happens only on Validated.
            CBX_PileTypeAASHTO.SelectedIndex = o.PileType
            UpdateDGVAASHTOPILESETS(o, DGV_AASHTO_PILES)

        End Sub
        ''' <summary>
        ''' The AASHTO list box handlers index PileRAASHTO, so L is expected to be that list.
        ''' Selecting index 0 after Clear raises SelectedIndexChanged, which loads the first entry.
        ''' An empty L leaves nothing selected.
        ''' </summary>
        Private Sub UpdateLstPileAASHTO(ByRef L As List(Of Pile_ResistaceFactorsAASHTO))
            LST_PILE_AASHTO.Items.Clear()
            For Each o As Pile_ResistaceFactorsAASHTO In L
                LST_PILE_AASHTO.Items.Add(GetLstItemPileAASHTO(o))
            Next
            If L.Count > 0 Then
                LST_PILE_AASHTO.SelectedIndex = 0
            End If
        End Sub
        ''' <summary>
        ''' Edits to the description columns 0 and 3 are accepted but not stored. Columns 1, 2 and 4
        ''' are converted and assigned in one step. If CDbl throws, the edit is cancelled and the
        ''' set keeps its previous value.
        ''' </summary>
        Private Sub DGV_PILE_AASHTO_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_AASHTO_PILES.CellValidating
            Dim i As Integer = LST_PILE_AASHTO.SelectedIndex
            If i < 0 Then Exit Sub
            Try
                Select Case e.ColumnIndex
                    Case 0
                    Case 1
                        PileRAASHTO(i).Sets(e.RowIndex).SideResist = CDbl(e.FormattedValue)
                    Case 2
                        PileRAASHTO(i).Sets(e.RowIndex).TipResist = CDbl(e.FormattedValue)
                    Case 3
                    Case 4
                        PileRAASHTO(i).Sets(e.RowIndex).UpResist = CDbl(e.FormattedValue)
                    Case Else
                End Select
            Catch ex As Exception
                e.Cancel = True
            End Try
        End Sub
        Private Sub DGV_Pile_AASHTO_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_AASHTO_PILES.CellValidated
            Dim i As Integer = LST_PILE_AASHTO.SelectedIndex
            If i < 0 Then Exit Sub
        End Sub
        ''' <summary>
        ''' The defaults come from the current combo selection, not from the entry's stored
        ''' PileType, and PileType itself is not changed here. With no combo selection (-1) the
        ''' entry gets driven defaults, and any index from 2 up gets micropile defaults. The grid is
        ''' rebuilt afterwards so it shows the reset values.
        ''' </summary>
        Private Sub BTN_AASHTO_SETPILE_DEF_Click(sender As Object, e As EventArgs) Handles BTN_AASHTO_SETPILE_DEF.Click
            Dim i As Integer = LST_PILE_AASHTO.SelectedIndex
            If i < 0 Then Exit Sub

            Select Case CBX_PileTypeAASHTO.SelectedIndex
                Case -1, 0
                    PileRAASHTO(i).SetAASHTO_DrivenPile()
                Case 1
                    PileRAASHTO(i).SetAASHTO_DrilledPile()
                Case Else
                    PileRAASHTO(i).SetAASHTO_Micropile()
            End Select
            UpdateDGVAASHTOPILESETS(PileRAASHTO(i), DGV_AASHTO_PILES)

        End Sub
#End Region
        Private Sub CHK_HasAccidentalEC7_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasAccidentalEC7.CheckedChanged
            ' The accidental EC7 panel is shown only while its check box is ticked. GetFRM reads
            ' its text boxes either way.
            PAN_ACCIDENTALEC7.Visible = CHK_HasAccidentalEC7.Checked
        End Sub

        Private Sub CHK_FloodFactors_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FloodFactors.CheckedChanged
            ' The flood factor panel is shown only while its check box is ticked. GetFRM reads its
            ' four boxes either way.
            PAN_FLOOD_FACTORS.Visible = CHK_FloodFactors.Checked
        End Sub

    End Class
End Namespace
