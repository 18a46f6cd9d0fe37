' Fills the wall editing form from a Wall object and the project's material lists.
' UpdateMyWallForm copies the wall's geometry, steel beam, sheet, concrete section, prestress, FEM
' and fibre values into the controls. It checks the radio button for the wall type and sets panel,
' tab and picture visibility from that type and its reinforcement options. It also clamps the
' wall's material indices to the project lists and writes them back to the wall. InitVals stays
' raised for the whole fill, and InitWallTypeClass is recorded at the end so the next call can
' tell whether the wall type class changed.
Imports DEEPEX2014.MOD_ConcreteSections
Imports System.Drawing.Drawing2D
Imports RenveVo2
Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' P3 is only read here, for the upper bounds of its material arrays. InitVals is cleared only
    ''' on the last lines, so any handler that checks it sees the whole fill as one load and not as
    ''' user edits.
    ''' </summary>
    Private Sub UpdateMyWallForm(ByVal W1 As Wall, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' aggiorna la state form del muro
        InitVals = True
        ' If WallTypeClassIndex falls outside Wtypes1, the exception is swallowed and the type
        ' description box keeps its previous text.
        Try
            TXT_WallType.Text = Wtypes1(W1.WallTypeClassIndex).Describe
        Catch ex As Exception

        End Try

        ' Nine type buttons are cleared here so that the Select Case below leaves only the current
        ' type checked.
        RB_DiaphragmWall.Checked = False
        RB_SheetPile.Checked = False
        RB_SecantPile.Checked = False
        RB_TangentPile.Checked = False
        RB_Custom.Checked = False
        RB_SoldierPile.Checked = False
        RB_BoxSheetPile.Checked = False
        RB_TimberSheet.Checked = False
        RB_CorrugatedSheet.Checked = False

        CHK_CutWallFace.Checked = W1.CutWallFace


        ' The spacing and width values are captured before any control is written. They are
        ' restored into W1 and the text boxes after the grid update, so the wall leaves with the
        ' values it came in with whatever the calls in between do to them. The two sets hold the
        ' same values.
        Dim Sact As Double = W1.Sact
        Dim Spass As Double = W1.Spass
        Dim Swall As Double = W1.S
        Dim Dwall As Double = W1.W

        Dim Ssoi As Double = W1.S
        Dim Ssoi_act As Double = W1.Sact
        Dim Ssoi_pas As Double = W1.Spass
        Dim Dsoi As Double = W1.W

        ' aggiorna il form secondo le info del muro
        Dim MultipleReinforcementIsActive As Boolean = False
        With W1
            TXT_Name.Text = .Name
            TXT_Sact.Text = .Sact
            TXT_Spas.Text = .Spass
            TXT_Swater.Text = .Swater
            TXT_Dwall.Text = .W


            ' All three unbraced length boxes show the same LxUnbraced_Subgrade value.
            TXT_LxUnbrace1.Text = .LxUnbraced_Subgrade
            TXT_LxUnbrace2.Text = .LxUnbraced_Subgrade

            TXT_LxUnbrace3.Text = .LxUnbraced_Subgrade
            TXT_Swall.Text = .S

            TXT_Lb.Text = .Lb
            CHK_ThreadPipeRed.Checked = .UsePipeThread
            TXT_ThreadReduce.Text = .ThreadReduce
            TXT_ConcIeffect.Text = .ConcreteEffectI
            TXT_ConcIeffect2.Text = .ConcreteEffectI
            CHK_PipesIncludeConcreteCap.Checked = .PipesIncludeConcreteCap

            CBX_SoldierPile1.Text = .Beam.DES
            CBX_SteelSection.Text = .Beam.DES


            TXT_Asp.Text = .Beam.A
            TXT_Bfsp.Text = .Beam.bf
            TXT_Dsp.Text = .Beam.D
            TXT_IxxSP.Text = .Beam.Ixx
            TXT_IyySP.Text = .Beam.Iyy
            TXT_kSP.Text = .Beam.k
            TXT_SxxSP.Text = .Beam.Sxx
            TXT_SyySP.Text = .Beam.Syy
            TXT_TwSP.Text = .Beam.tw
            TXT_tfSP.Text = .Beam.tf
            TXT_CwSP.Text = .Beam.Cw
            TXT_rTSP.Text = .Beam.rT
            TXT_rXSP.Text = .Beam.rX
            TXT_rYSP.Text = .Beam.rY
            TXT_JSP.Text = .Beam.J
            TXT_ZxxSP.Text = .Beam.Zxx
            TXT_ZyySP.Text = .Beam.Zyy
            TXT_WSP.Text = .Beam.W

            ' When Beam.Type is 1, the web thickness box is overwritten with tP instead of tw, the
            ' I-beam panel is hidden and the pipe combo gets the designation. Any other type shows
            ' the I-beam panel.
            If .Beam.Type = 1 Then
                TXT_TwSP.Text = .Beam.tP
                PAN_Ibeam1.Visible = False

                CBX_Pipe.Text = .Beam.DES
            Else
                PAN_Ibeam1.Visible = True
            End If
            TXT_Pipe_OD.Text = .Beam.D
            TXT_Pipe_Tp.Text = .Beam.tP
            CHK_FillConc.Checked = .FillWConcrete
            CHK_UseCover.Checked = .UseCover
            CHK_UseDoubleChannel.Checked = .UseDoubleChannel
            TXT_Channels_s.Text = .ChannelOffset

            CBX_SheetPile1A.Text = (.Sheet.Designation)
            CBX_SheetPileA.Text = (.Sheet.Designation)

            TXT_ConcIeffect.Text = .ConcreteEffectI
            TXT_ConcIeffect2.Text = .ConcreteEffectI
            UpdateSheetPileForm(.Sheet)
            UpdateVinylSheetData(W1.MyVinylSheet)
            CBX_BoxSheet.Text = .MyBoxSheet.SheetEquivalent.Designation

            UpdateBoxSheetPileForm(.MyBoxSheet)
            CHK_AddReinforcementEI.Checked = .IncludeReinforcementEI

            ' shear wall vars
            TXT_Afix.Text = .Diaphragm(0).A
            ' Only the first diaphragm section and its first top and bottom rebar layers are shown
            ' in these boxes. The full set of sections goes to the multiple reinforcement grid
            ' further down.
            TXT_AsBot.Text = .Diaphragm(0).RSbot(0).Ast
            TXT_AsTop.Text = .Diaphragm(0).RStop(0).Ast
            TXT_Bf.Text = .Diaphragm(0).Bf
            TXT_Bw.Text = .Diaphragm(0).Tw
            TXT_Ctop.Text = .Diaphragm(0).RStop(0).C
            TXT_Cbot.Text = .Diaphragm(0).RSbot(0).C
            TXT_D.Text = .Diaphragm(0).H
            TXT_Ixx.Text = .Diaphragm(0).Ixx
            TXT_NRbot.Text = .Diaphragm(0).RSbot(0).N
            TXT_NRtop.Text = .Diaphragm(0).RStop(0).N

            CBX_Rbot.Text = (.Diaphragm(0).RSbot(0).R.Name)
            CBX_Rtop.Text = (.Diaphragm(0).RStop(0).R.Name)
            TXT_tf.Text = .Diaphragm(0).Tf
            Me.CHK_TreatAsSlab.Checked = .Diaphragm(0).TreatAsSlab
            Me.CHK_UseMultipleReinforcements.Checked = .UseMultipleSlabs

            ' PAN_Tpanel is enabled for section types 1 and 2 and disabled for 0 and 5. Any other
            ' type leaves its enabled state unchanged.
            If .Diaphragm(0).Type = 0 Then PAN_Tpanel.Enabled = False
            If .Diaphragm(0).Type = 1 Or .Diaphragm(0).Type = 2 Then PAN_Tpanel.Enabled = True
            If .Diaphragm(0).Type = 5 Then PAN_Tpanel.Enabled = False


            TXT_T_StirrupLegs.Text = .Diaphragm(0).N_stirrup_legs

            CHK_UseManualReinforcement.Checked = .Diaphragm(0).UseUserRebars

            CBX_Rv.Text = (.Diaphragm(0).Rv.Name)

            TXT_RV_As.Text = .Diaphragm(0).Rv.Ast
            TXT_RV_sV.Text = .Diaphragm(0).Sv
            TXT_RV_sH.Text = .Diaphragm(0).Sh


            CHK_IsSpiral.Checked = .Diaphragm(0).IsSpiral


            ' A failure while building the table columns is swallowed so that the rest of the form
            ' still fills.
            Try
                Create_TableCols(W1)
            Catch ex As Exception
            End Try
            TXT_SP_Clays_M.Text = .SP_ClaysM
            CHK_SP_ClaysIgnore.Checked = .SP_ClaysIgnore

            ' set del materiale calcestruzzo
            .ConcSteelIndex = Math.Min(P3.RebarSteel.GetUpperBound(0), .ConcSteelIndex)
            .ConcMatIndex = Math.Min(P3.Concrete.GetUpperBound(0), .ConcMatIndex)
            .SteelMatIndex = Math.Min(P3.Steel.GetUpperBound(0), .SteelMatIndex)
            .TimberMatIndex = Math.Min(P3.Timber.GetUpperBound(0), .TimberMatIndex)
            .GFRPmatIndex = Math.Min(GFRP_Materials.Count - 1, .GFRPmatIndex)
            CBX_RebarMat.SelectedIndex = .ConcSteelIndex
            CBX_ConcMat.SelectedIndex = .ConcMatIndex
            CBX_SteelMat.SelectedIndex = .SteelMatIndex

            .UnreinforcedConcMatIndex = Math.Min(.UnreinforcedConcMatIndex, P3.Concrete.GetUpperBound(0))

            ' The combo is offset by one from the wall index, so its first item stands for -1. For
            ' example, -1 selects item 0 and 2 selects item 3. Math.Max keeps any value below -1
            ' at item 0.
            CBX_UnreinforcedPiles.SelectedIndex = Math.Max(.UnreinforcedConcMatIndex + 1, 0)
            CBX_TimberMAT.SelectedIndex = .TimberMatIndex
            CBX_GFRP.SelectedIndex = .GFRPmatIndex
            ' UserReinfIsActive drops to False only for WallType 11. That swaps the regular sheet
            ' panels for the vinyl ones below.
            Dim UserReinfIsActive As Boolean = True
            CHK_SoldierPileIsDrilled.Checked = .SoldierPileIsDrilled
            CHK_SoldierPileIsDrilled.Visible = False
            Dim IsDiaphragmWall As Boolean = False
            Dim IsCorrugatedSheet As Boolean = False
            ' For types 0, 2 and 3, the multiple reinforcement tab follows UseMultipleSlabs only
            ' when the wall is reinforced and not plain concrete. Type 4 follows UseMultipleSlabs
            ' unconditionally. Every other type leaves the tab off.
            Select Case .WallType
                Case 0
                    ' soldier piles
                    RB_SoldierPile.Checked = True
                    ' faccio lo show o hide del multiplo rinforzo
                    If .UseReinforcement And Not .UsePlainConcrete Then MultipleReinforcementIsActive = .UseMultipleSlabs
                    ' The drilled option appears only for unreinforced, non-plain soldier piles.
                    ' For every other wall it stays hidden from the line above.
                    If Not .UseReinforcement And Not .UsePlainConcrete Then CHK_SoldierPileIsDrilled.Visible = True
                Case 1
                    ' sheet piles
                    RB_SheetPile.Checked = True
                Case 2
                    ' Secant Piles
                    RB_SecantPile.Checked = True

                    ' faccio lo show o hide del multiplo rinforzo
                    If .UseReinforcement And Not .UsePlainConcrete Then MultipleReinforcementIsActive = .UseMultipleSlabs

                Case 3
                    ' Tangent piles
                    RB_TangentPile.Checked = True
                    ' faccio lo show o hide del multiplo rinforzo
                    If .UseReinforcement And Not .UsePlainConcrete Then MultipleReinforcementIsActive = .UseMultipleSlabs
                Case 4
                    ' Diaphragm Wall
                    RB_DiaphragmWall.Checked = True
                    ' faccio lo show o hide del multiplo rinforzo
                    MultipleReinforcementIsActive = .UseMultipleSlabs

                    ' The single layer option needs both WallType 4 and the diaphragm wall type
                    ' class.
                    If W1.WallTypeClassIndex = WALL_TYPE_Diaphragm_Wall Then
                        IsDiaphragmWall = True
                    End If
                Case 5
                    ' SPTC Wall
                    RB_SPTCWall.Checked = True
                Case 6
                    ' Custom Wall
                    RB_Custom.Checked = True
                Case 7
                    ' RT Walls
                    RB_RT_Wall.Checked = True
                Case 8
                    RB_CombinedWall.Checked = True
                Case 9
                    RB_BoxSheetPile.Checked = True
                Case 10
                    ' Timber sheet piles
                    RB_TimberSheet.Checked = True
                Case 11
                    RB_VinylSheet.Checked = True
                    CBX_VinylSheets.Text = .Sheet.Designation
                    CBX_VINYL2.Text = .Sheet.Designation
                    UserReinfIsActive = False
                Case 12
                    ' RB_CorrugatedSheet
                    RB_CorrugatedSheet.Checked = True

                    IsCorrugatedSheet = True
            End Select
            ' The single layer check mark is loaded for every wall, but the box is shown only for
            ' a diaphragm wall.
            Me.CHK_SingleLayer.Visible = IsDiaphragmWall
            CHK_SingleLayer.Checked = .Diaphragm(0).UseSingleLayer
            ' Corrugated sheets use their own group box and name panel and hide all sheet and
            ' vinyl panels. Every other type shows the sheet group and chooses between sheet and
            ' vinyl panels.
            If Not IsCorrugatedSheet Then
                PAN_SHEET2.Visible = UserReinfIsActive
                PAN_SHEET_Q1.Visible = UserReinfIsActive

                PAN_VINYLCBX2.Visible = Not UserReinfIsActive
                PAN_VINYL3.Visible = Not UserReinfIsActive
                PAN_COR_NAME.Visible = False
                GRB_SheetPiles.Visible = True
                GRB_Corrugated.Visible = False
            Else
                PAN_SHEET2.Visible = False
                PAN_SHEET_Q1.Visible = False

                PAN_VINYLCBX2.Visible = False
                PAN_VINYL3.Visible = False
                PAN_COR_NAME.Visible = True
                GRB_SheetPiles.Visible = False
                GRB_Corrugated.Visible = True
            End If
            ' fine dei pannelli shear wall
            TXT_Swall.Text = Swall
            TXT_Sact.Text = Sact
            TXT_Spas.Text = Spass
            TXT_Dwall.Text = Dwall

            UpdateLaggingPanel(W1)

            Enable_Materials(W1)

        End With

        ' Checking Contains first means the page is never added twice and never removed when it is
        ' absent.
        If MultipleReinforcementIsActive = False Then
            If TabControl2.TabPages.Contains(TabPageMultipleReinforcement) Then TabControl2.TabPages.Remove(TabPageMultipleReinforcement)
        Else
            If Not TabControl2.TabPages.Contains(TabPageMultipleReinforcement) Then TabControl2.TabPages.Add(TabPageMultipleReinforcement)
        End If

        ' MultGridIsUpdatingB is raised around the grid fill. Because the Try swallows any error,
        ' the flag is always lowered afterwards.
        MultGridIsUpdatingB = True
        Try
            UpdateMultipleSlabsGrid(DGV_MultipleReinforcement, W1.Diaphragm, W1.Lslabsection, True)
        Catch ex As Exception
        End Try


        MultGridIsUpdatingB = False
        W1.Sact = Ssoi_act
        W1.Spass = Ssoi_pas
        W1.S = Ssoi
        W1.W = Dsoi

        UpdatePileOffsetBox(W1)

        CBX_SheetPile1A.Text = W1.Sheet.Designation
        TXT_Sact.Text = Ssoi_act
        TXT_Spas.Text = Ssoi_pas
        TXT_Dwall.Text = Dsoi
        TXT_Swall.Text = Ssoi
        CHK_SECANT_DIFFERENT_SECONDARY.Checked = W1.Secant_EmptyPile_Different
        TXT_SECANT_DIAMETER2.Text = W1.Secant_EmptyPile_Size
        CHK_Secant_UseMultipleEmptyPiles.Checked = W1.Secant_MultipleEmptyPiles
        CBX_Secant_EmptyPiles.Text = W1.Secant_NemptyPiles

        ' A custom pipe selects RB_PipeType_0, and a non-custom pipe selects RB_PipeType1.
        If W1.PipeIsCustom Then
            RB_PipeType_0.Checked = True
        Else
            RB_PipeType1.Checked = True
        End If

        ' Type 4 uses image 0 for both views. Other types show pictures only when reinforced and
        ' not plain concrete, with elevation image 1 for spiral ties and 0 otherwise. If an image
        ' lookup throws, the filler pile and picture panel visibility below is skipped too.
        Dim ShowImagesThere As Boolean = False
        Try
            If W1.WallType = 4 Then
                PIC_Shear_ViewElev.Image = IMGL_ShearElev.Images(0)
                PIC_Shear_ViewTop.Image = IMGL_ShearTop.Images(0)
                ShowImagesThere = True


            Else
                If W1.UseReinforcement And Not W1.UsePlainConcrete Then
                    PIC_Shear_ViewTop.Image = IMGL_ShearTop.Images(1)
                    If W1.Diaphragm(0).IsSpiral Then
                        PIC_Shear_ViewElev.Image = IMGL_ShearElev.Images(1)
                    Else
                        PIC_Shear_ViewElev.Image = IMGL_ShearElev.Images(0)
                    End If
                    ShowImagesThere = True
                End If
            End If

            CHK_HasFillerPile.Checked = W1.HasFillerPile


            ' Type 2 always shows the advanced secant group and hides the filler pile option. Type
            ' 3 offers the filler pile option and shows the group only when the wall has one. All
            ' other types hide all three controls.
            If W1.WallType = 2 Then
                GRB_Secant_Advanced.Visible = True
                Panel10.Visible = True
                CHK_HasFillerPile.Visible = False

            ElseIf W1.WallType = 3 Then
                GRB_Secant_Advanced.Visible = W1.HasFillerPile
                CHK_HasFillerPile.Visible = True
                Panel10.Visible = W1.HasFillerPile
            Else
                CHK_HasFillerPile.Visible = False
                GRB_Secant_Advanced.Visible = False
                Panel10.Visible = False
            End If

            PAN_ShearPics.Visible = ShowImagesThere
        Catch ex As Exception

        End Try

        ' The secondary pile reinforcement buttons appear only for type 2 walls that have a
        ' reinforced secondary pile.
        If W1.WallType = 2 Then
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

        ' This hide comes after the class-driven show and hide, and no later line in this method
        ' shows the box again.
        If W1.WallType = 3 Then If W1.HasFillerPile Then GRB_PileOffset.Visible = False

        CHK_UseGFRP.Checked = W1.UseGFRP

        ' When user rebars are in use, both group boxes are hidden. Otherwise their visibility is
        ' left as earlier steps set it.
        If W1.Diaphragm(0).UseUserRebars Then
            EfgGroupBox7.Visible = False
            Me.GRB_TpanelReinf.Visible = False

        End If
        ' This lookup is outside any Try, so a class index beyond the gallery raises the exception
        ' to the caller.
        PBX_WallType.Image = GAL_SoldierPiles.Items(W1.WallTypeClassIndex).Image

        ' CHK_UseReinf_Changed runs only when the wall type class differs from the one recorded on
        ' the previous fill. Redisplaying a wall of the same class skips it.
        If Not W1.WallTypeClassIndex = InitWallTypeClass Then CHK_UseReinf_Changed(W1.UseReinforcement)

        UpdateSteelBeamOptionsAndSectionsFromWallClass(W1, W1.WallTypeClassIndex)

        Me.CBX_ConcSectionSubType.SelectedIndex = W1.Diaphragm(0).PrestressType
        Me.CBX_MAT_TYPE_PRESTRESS.SelectedIndex = W1.Diaphragm(0).PRS.PrestressBarIndex
        Me.CBX_PrestressLayout.SelectedIndex = W1.Diaphragm(0).PRS.PrestressBarLayout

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

        ' A reinforced soldier pile with section type 0 gets its reinforcement and rectangle
        ' controls enabled after the prestress update. No later line in this method disables them
        ' again.
        If W1.WallType = 0 Then ' soldier piles
            If W1.UseReinforcement Then
                If W1.Diaphragm(0).Type = 0 Then
                    Me.Panel_RightReinforcement.Enabled = True
                    EnableRebars(True, True)
                    Me.PAN_ConcreteRect.Enabled = True
                    Me.TXT_Bf.Enabled = True
                End If
            End If
        End If
        ' For type 4, the right reinforcement panel is hidden when a single layer is used.
        If W1.WallType = 4 Then
            CHK_SingleLayer.Checked = W1.Diaphragm(0).UseSingleLayer
            Panel_RightReinforcement.Visible = Not W1.Diaphragm(0).UseSingleLayer

        End If
        UpdateCorrugatedSheetData(W1.CorrugatedSheet)
        WriteTextBox(W1.Permeability, TXT_Permeability, 0, True)

        CBX_FEMMODE.SelectedIndex = W1.FEM3DMODE

        TXT_FEM3D_RATIOA13.Text = W1.FEM3D_RATIOA13
        TXT_FEM3D_RATIOA23.Text = W1.FEM3D_RATIOA23
        TXT_FEM3D_RATIOI12.Text = W1.FEM3D_RATIOI12
        TXT_FEM3D_RATIOI2.Text = W1.FEM3D_RATIOI2
        UpdateUserPlateProp(W1.USERPLATE)

        CHK_UseFiber.Checked = W1.Diaphragm(0).UseFiberReinforcement
        TXT_FiberPercent.Text = W1.Diaphragm(0).fiberReinfPercent
        TXT_Fe3.Text = W1.Diaphragm(0).Fe3

        ' A combined wall gets both steel section combos enabled.
        If W1.WallType = 8 Then
            CBX_SoldierPile1.Enabled = True
            CBX_SteelSection.Enabled = True
        End If
        CBX_PlainConcreteCodeMode.SelectedIndex = W1.PlainConcreteCodeMode
        ' The class recorded here is the one compared on the next call. Invalidate then queues a
        ' repaint of the whole form.
        InitWallTypeClass = W1.WallTypeClassIndex
        InitVals = False
        Me.Invalidate()

    End Sub

End Class
End Namespace
