' Loads one wall's stored data into the linings form, filling the spacing, steel, pipe,
' sheet-pile, diaphragm, prestress and material controls from it. The shared InitVals flag is set
' True for the whole load and cleared at the end, and MultGridIsUpdatingB is set around the
' reinforcement-grid refresh. Stored material indices are first clamped to the project's material
' arrays before they select combo items. The wall type then decides which radio button is checked
' and whether the multiple-reinforcement tab and shear pictures are shown. InitWallTypeClass keeps
' the wall class from the previous load, so a later call can tell whether the class changed.
Imports Elegant.Ui
Imports MathNet.Numerics.Optimization
Imports System.Data.SqlTypes
Imports DeepEx.MyMath


Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form
#Region "Update Form Methods"

    ''' <summary>
    ''' Updates the form components based on the given wall and project data.
    ''' </summary>
    ''' <param name="W1">The wall data.</param>
    ''' <param name="P3">The project data.</param>
    Private Sub UpdateMyWallForm(ByVal W1 As MOD_Walls.Wall,
                                  ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' Set for the whole fill and only cleared once every control below has been assigned.
        InitVals = True
        ' If the class index does not resolve in Wtypes1, the exception is swallowed and the
        ' wall-type text keeps its previous value.
        Try
            TXT_WallType.Text = Wtypes1(W1.WallTypeClassIndex).Describe
        Catch ex As Exception

        End Try

        ' Clears these eight wall-type radio buttons before the one matching WallType is checked
        ' further down.
        RB_DiaphragmWall.Checked = False
        RB_SheetPile.Checked = False
        RB_SecantPile.Checked = False
        RB_TangentPile.Checked = False
        RB_Custom.Checked = False
        RB_SoldierPile.Checked = False
        RB_BoxSheetPile.Checked = False
        RB_TimberSheet.Checked = False

        CHK_CutWallFace.Checked = W1.CutWallFace

        ' Spacings and width are captured here so they can be written back to W1 and to the text
        ' boxes after the updates below.
        Dim Sact1 As Double = W1.Sact
        Dim Spass1 As Double = W1.Spass
        Dim Sswall1 As Double = W1.S
        Dim Dwall1 As Double = W1.W

        Dim Swall1 As Double = W1.S
        Dim Sact As Double = W1.Sact
        Dim Spass As Double = W1.Spass
        Dim Dwall As Double = W1.W

        'TABPAGE 1
        'SPACINGS
        TXT_Name.Text = W1.Name
        TXT_Sact.Text = Sact1
        TXT_Spas.Text = Spass1
        TXT_Swater.Text = W1.Swater
        TXT_Dwall.Text = W1.W
        TXT_LxUnbrace1.Text = W1.LxUnbraced_Subgrade
        ' All three unbraced-length boxes show the same LxUnbraced_Subgrade value.
        TXT_LxUnbrace2.Text = W1.LxUnbraced_Subgrade
        TXT_LxUnbrace3.Text = W1.LxUnbraced_Subgrade
        TXT_Swall.Text = W1.S

        TXT_Lb.Text = W1.Lb
        'PIPES
        CHK_ThreadPipeRed.Checked = W1.UsePipeThread
        TXT_ThreadReduce.Text = W1.ThreadReduce
        TXT_ConcIeffect.Text = W1.ConcreteEffectI
        TXT_ConcIeffect2.Text = W1.ConcreteEffectI
        CHK_PipesIncludeConcreteCap.Checked = W1.PipesIncludeConcreteCap

        'STEEL
        CBX_SoldierPile1.Text = W1.Beam.DES
        CBX_SteelSection.Text = W1.Beam.DES
        TXT_Asp.Text = W1.Beam.A
        TXT_Bfsp.Text = W1.Beam.bf
        TXT_Dsp.Text = W1.Beam.D
        TXT_IxxSP.Text = W1.Beam.Ixx
        TXT_IyySP.Text = W1.Beam.Iyy
        TXT_kSP.Text = W1.Beam.k
        TXT_SxxSP.Text = W1.Beam.Sxx
        TXT_SyySP.Text = W1.Beam.Syy
        TXT_TwSP.Text = W1.Beam.tw
        TXT_tfSP.Text = W1.Beam.tf
        TXT_CwSP.Text = W1.Beam.Cw
        TXT_rTSP.Text = W1.Beam.rT
        TXT_rXSP.Text = W1.Beam.rX
        TXT_rYSP.Text = W1.Beam.rY
        TXT_JSP.Text = W1.Beam.J
        TXT_ZxxSP.Text = W1.Beam.Zxx
        TXT_ZyySP.Text = W1.Beam.Zyy
        TXT_WSP.Text = W1.Beam.W
        ' Beam type 1 shows tP in the web-thickness box instead of tw, hides the I-beam panel and
        ' puts the designation in the pipe combo; any other type shows the I-beam panel.
        If W1.Beam.Type = 1 Then
            TXT_TwSP.Text = W1.Beam.tP
            PAN_Ibeam1.Visible = False
            CBX_Pipe.Text = W1.Beam.DES
        Else
            PAN_Ibeam1.Visible = True
        End If
        TXT_Pipe_OD.Text = W1.Beam.D
        TXT_Pipe_Tp.Text = W1.Beam.tP

        CHK_FillConc.Checked = W1.FillWConcrete

        CHK_UseCover.Checked = W1.UseCover

        CHK_UseDoubleChannel.Checked = W1.UseDoubleChannel

        TXT_Channels_s.Text = W1.ChannelOffset

        'SHEET PILES
        CBX_SheetPile1A.Text = W1.Sheet.Designation
        CBX_SheetPileA.Text = W1.Sheet.Designation

        UpdateSheetPileForm(W1.Sheet)
        'Box Sheet Pile
        CBX_BoxSheet.Text = W1.MyBoxSheet.SheetEquivalent.Designation
        UpdateBoxSheetPileForm(W1.MyBoxSheet)

        'DIAPHRAGM
        TXT_Afix.Text = W1.Diaphragm(0).A
        ' Only the first diaphragm section and its first top and bottom rebar sets are shown in
        ' these boxes.
        TXT_AsBot.Text = W1.Diaphragm(0).RSbot(0).Ast
        TXT_AsTop.Text = W1.Diaphragm(0).RStop(0).Ast
        TXT_Bf.Text = W1.Diaphragm(0).Bf
        TXT_Bw.Text = W1.Diaphragm(0).Tw
        TXT_Ctop.Text = W1.Diaphragm(0).RStop(0).C
        TXT_Cbot.Text = W1.Diaphragm(0).RSbot(0).C
        TXT_D.Text = W1.Diaphragm(0).H
        TXT_Ixx.Text = W1.Diaphragm(0).Ixx
        TXT_NRbot.Text = W1.Diaphragm(0).RSbot(0).N
        TXT_NRtop.Text = W1.Diaphragm(0).RStop(0).N
        CBX_Rbot.Text = W1.Diaphragm(0).RSbot(0).R.Name
        CBX_Rtop.Text = W1.Diaphragm(0).RStop(0).R.Name
        TXT_tf.Text = W1.Diaphragm(0).Tf

        CHK_TreatAsSlab.Checked = W1.Diaphragm(0).TreatAsSlab

        CHK_UseMultipleReinforcements.Checked = W1.UseMultipleSlabs


        ' Types 0 and 5 disable the T-panel and types 1 and 2 enable it; any other type leaves its
        ' state unchanged.
        If W1.Diaphragm(0).Type = 0 Then PAN_Tpanel.Enabled = False
        If W1.Diaphragm(0).Type = 1 Or W1.Diaphragm(0).Type = 2 Then PAN_Tpanel.Enabled = True
        If W1.Diaphragm(0).Type = 5 Then PAN_Tpanel.Enabled = False

        TXT_T_StirrupLegs.Text = W1.Diaphragm(0).N_stirrup_legs
        CHK_UseManualReinforcement.Checked = W1.Diaphragm(0).UseUserRebars
        CBX_Rv.Text = W1.Diaphragm(0).Rv.Name
        TXT_RV_As.Text = W1.Diaphragm(0).Rv.Ast
        TXT_RV_sV.Text = W1.Diaphragm(0).Sv
        TXT_RV_sH.Text = W1.Diaphragm(0).Sh
        CHK_IsSpiral.Checked = W1.Diaphragm(0).IsSpiral


        Try
            ' A failure while building the table columns is swallowed so the rest of the form
            ' still loads.
            Create_TableCols(W1)
        Catch ex As Exception

        End Try


        TXT_SP_Clays_M.Text = W1.SP_ClaysM
        CHK_SP_ClaysIgnore.Checked = W1.SP_ClaysIgnore

        ' Clamps each stored index to the last valid slot so the SelectedIndex assignments below
        ' stay in range; for example, with three concrete entries (upper bound 2) a stored index
        ' of 5 becomes 2. Negative indices are not raised here.
        W1.ConcSteelIndex = Math.Min(P3.RebarSteel.GetUpperBound(0), W1.ConcSteelIndex)
        W1.ConcMatIndex = Math.Min(P3.Concrete.GetUpperBound(0), W1.ConcMatIndex)
        W1.SteelMatIndex = Math.Min(P3.Steel.GetUpperBound(0), W1.SteelMatIndex)
        W1.TimberMatIndex = Math.Min(P3.Timber.GetUpperBound(0), W1.TimberMatIndex)
        W1.GFRPmatIndex = Math.Min(MOD_GFRP_Material.GFRP_Materials.Count - 1, W1.GFRPmatIndex)

        CBX_RebarMat.SelectedIndex = W1.ConcSteelIndex
        CBX_ConcMat.SelectedIndex = W1.ConcMatIndex
        CBX_SteelMat.SelectedIndex = W1.SteelMatIndex
        ' The combo is offset by one from the stored index, so -1 selects item 0 and 2 selects
        ' item 3; Math.Max keeps anything below -1 at item 0.
        CBX_UnreinforcedPiles.SelectedIndex = Math.Max(W1.UnreinforcedConcMatIndex + 1, 0)
        CBX_TimberMAT.SelectedIndex = W1.TimberMatIndex
        CBX_GFRP.SelectedIndex = W1.GFRPmatIndex

        ' Multiple-reinforcement mode comes from UseMultipleSlabs for diaphragm walls, and for
        ' soldier, secant and tangent piles only when they are reinforced and not plain concrete;
        ' every other type leaves it False.
        Dim TwoWalls = False
        Select Case W1.WallType
            Case 0
                RB_SoldierPile.Checked = True
                If W1.UseReinforcement And W1.UsePlainConcrete = False Then
                    TwoWalls = W1.UseMultipleSlabs
                End If
            Case 1
                RB_SheetPile.Checked = True
            Case 2
                RB_SecantPile.Checked = True
                If W1.UseReinforcement And W1.UsePlainConcrete = False Then
                    TwoWalls = W1.UseMultipleSlabs
                End If
            Case 3
                RB_TangentPile.Checked = True
                If W1.UseReinforcement And W1.UsePlainConcrete = False Then
                    TwoWalls = W1.UseMultipleSlabs
                End If
            Case 4
                RB_DiaphragmWall.Checked = True
                TwoWalls = W1.UseMultipleSlabs
            Case 5
                RB_SPTCWall.Checked = True
            Case 6
                RB_Custom.Checked = True
            Case 7
                RB_RT_Wall.Checked = True
            Case 8
                RB_CombinedWall.Checked = True
            Case 9
                RB_BoxSheetPile.Checked = True
            Case 10
                RB_TimberSheet.Checked = True
        End Select

        TXT_Swall.Text = Sswall1
        TXT_Sact.Text = Sact1
        TXT_Spas.Text = Spass1
        TXT_Dwall.Text = Dwall1
        UpdateLaggingPanel(W1)
        Enable_Materials(W1)
        ' The Contains checks stop the tab page from being added twice or removed when it is
        ' already gone.
        If Not TwoWalls Then
            If TabControl2.TabPages.Contains(TabPageMultipleReinforcement) Then
                TabControl2.TabPages.Remove(TabPageMultipleReinforcement)
            End If
        Else
            If Not TabControl2.TabPages.Contains(TabPageMultipleReinforcement) Then
                TabControl2.TabPages.Add(TabPageMultipleReinforcement)
            End If
        End If
        ' The flag is raised only while the grid is rebuilt; because the catch swallows errors, it
        ' is cleared again even if the rebuild fails.
        MultGridIsUpdatingB = True
        Try
            UpdateMultipleSlabsGrid(DGV_MultipleReinforcement, W1.Diaphragm, W1.Lslabsection, True)
        Catch ex As Exception

        End Try
        MultGridIsUpdatingB = False

        ' Writes back the spacings and width captured at entry, so any change made to them by the
        ' updates above is undone before the pile offset box is filled.
        W1.Sact = Sact
        W1.Spass = Spass
        W1.S = Swall1
        W1.W = Dwall
        UpdatePileOffsetBox(W1)


        'SHEET PILES
        CBX_SheetPile1A.Text = W1.Sheet.Designation

        ' The boxes are filled again with the captured values so they match W1 after
        ' UpdatePileOffsetBox.
        TXT_Sact.Text = Sact
        TXT_Spas.Text = Spass
        TXT_Dwall.Text = Dwall
        TXT_Swall.Text = Swall1

        CHK_SECANT_DIFFERENT_SECONDARY.Checked = W1.Secant_EmptyPile_Different
        TXT_SECANT_DIAMETER2.Text = W1.Secant_EmptyPile_Size
        CHK_Secant_UseMultipleEmptyPiles.Checked = W1.Secant_MultipleEmptyPiles
        CBX_Secant_EmptyPiles.Text = W1.Secant_NemptyPiles
        'STEEL BCR PIPES
        If W1.PipeIsCustom Then
            RB_PipeType_0.Checked = True
        Else
            RB_PipeType1.Checked = True
        End If

        ' Diaphragm walls (type 4) always show shear pictures with image 0 for both views. Other
        ' reinforced, non-plain walls use top image 1 and elevation image 1 for spirals or image 0
        ' otherwise. All remaining walls hide the picture panel.
        Dim Showelev As Boolean = False
        Try
            If W1.WallType = 4 Then
                PIC_Shear_ViewElev.Image = IMGL_ShearElev.Images(0)
                PIC_Shear_ViewTop.Image = IMGL_ShearTop.Images(0)
                Showelev = True
            Else
                If W1.UseReinforcement And W1.UsePlainConcrete = False Then
                    PIC_Shear_ViewTop.Image = IMGL_ShearTop.Images(1)
                    If W1.Diaphragm(0).IsSpiral Then
                        PIC_Shear_ViewElev.Image = IMGL_ShearElev.Images(1)
                    Else
                        PIC_Shear_ViewElev.Image = IMGL_ShearElev.Images(0)
                    End If
                    Showelev = True
                End If
            End If

            If W1.WallType = WallTypes.Secant Then
                GRB_Secant_Advanced.Visible = True
            Else
                GRB_Secant_Advanced.Visible = False
            End If

            PAN_ShearPics.Visible = Showelev
        Catch ex As Exception

        End Try
        ' The secondary-pile reinforcement buttons appear only for secant walls that report a
        ' reinforced secondary pile.
        If W1.WallType = WallTypes.Secant Then
            BTN_SecondaryPileReinf.Visible = W1.HasReinforcedSecondaryPile
            BTN_SecondaryReinf2.Visible = W1.HasReinforcedSecondaryPile
        Else
            BTN_SecondaryPileReinf.Visible = False
            BTN_SecondaryReinf2.Visible = False
        End If
        UpdateCombinedWallData(W1)
        UpdateConcreteCoverSoldierPile(W1)
        UpdateTpanelData(W1)
        ShowHidePanelsAndItemsFromWallClass(Wtypes1(W1.WallTypeClassIndex), W1)


        CHK_UseGFRP.Checked = W1.UseGFRP

        ' With user rebars these groups are hidden; nothing here shows them again when user rebars
        ' are off.
        If W1.Diaphragm(0).UseUserRebars Then
            EfgGroupBox7.Visible = False
            GRB_TpanelReinf.Visible = False
        End If


        'image
        PBX_WallType.Image = GAL_SoldierPiles.Items(W1.WallTypeClassIndex).Image

        ' The reinforcement-change handler runs only when the wall class differs from the one
        ' stored at the previous load; the class is recorded at the end of this method.
        If W1.WallTypeClassIndex <> InitWallTypeClass Then
            CHK_UseReinf_Changed(W1.UseReinforcement)
        End If
        UpdateSteelBeamOptionsAndSectionsFromWallClass(W1, W1.WallTypeClassIndex)

        ' The prestress selectors and boxes come from the first diaphragm section's PRS data and
        ' are set after the wall-class helpers above have run.
        CBX_ConcSectionSubType.SelectedIndex = W1.Diaphragm(0).PrestressType
        CBX_MAT_TYPE_PRESTRESS.SelectedIndex = W1.Diaphragm(0).PRS.PrestressBarIndex
        CBX_PrestressLayout.SelectedIndex = W1.Diaphragm(0).PRS.PrestressBarLayout

        TXT_PrestressB.Text = W1.Diaphragm(0).PRS.PrestressBar_B
        TXT_Prestress_Dx.Text = W1.Diaphragm(0).PRS.PrestressBar_D
        TXT_Prestress_Nx.Text = W1.Diaphragm(0).PRS.PrestressSet_NbarsX
        TXT_Prestress_Ny.Text = W1.Diaphragm(0).PRS.PrestressSet_NbarsY

        TXT_PRS_ti.Text = W1.Diaphragm(0).PRS.ti
        TXT_PRS_tf.Text = W1.Diaphragm(0).PRS.tf
        TXT_PRS_td.Text = W1.Diaphragm(0).PRS.td
        TXT_PRS_H.Text = W1.Diaphragm(0).PRS.H
        TXT_PRS_CE.Text = W1.Diaphragm(0).PRS.CE
        CHK_PRS_JackLimit.Checked = W1.Diaphragm(0).PRS.jackAtStressLimit
        TXT_PRS_JACK_MAX_P.Text = W1.Diaphragm(0).PRS.jackPercentage
        TXT_PRS_StrengthAtPrestress.Text = W1.Diaphragm(0).PRS.StrengthPercentAtJacking

        UpdatePrestressUserGrid(W1.Diaphragm(0), DGV_PrestressedBars)
        UpdateReinfBoxesForPrestressedType(W1)

        ' Runs after every helper call above, so a reinforced soldier pile with diaphragm type 0
        ' ends with its reinforcement panel, rebars, rectangular concrete panel and flange-width
        ' box enabled, whatever those helpers set.
        If W1.WallType = WallTypes.SoldierPile Then

            If W1.UseReinforcement Then

                If W1.Diaphragm(0).Type = 0 Then
                    Panel_RightReinforcement.Enabled = True
                    EnableRebars(True, True)
                    PAN_ConcreteRect.Enabled = True
                    TXT_Bf.Enabled = True
                End If

            End If

        End If

        ' Stored so the next call can detect a change of wall class.
        InitWallTypeClass = W1.WallTypeClassIndex

        InitVals = False

        ' Requests a repaint once all controls hold the new values.
        Invalidate()

    End Sub



#End Region

End Class

End Namespace
