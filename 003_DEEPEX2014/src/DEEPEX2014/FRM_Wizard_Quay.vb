' Turns the wizard's retaining-wall inputs into a staged design section, and handles several of
' the wizard's buttons, check boxes and combo boxes. The main routine first clears the section's
' existing stages, then lays out the initial ground surfaces. It then builds a segmental block
' wall, adds reinforcement stage by stage up the wall, and sets the per-stage analysis options,
' with an optional backfill soil zone at the end. The seismic helper is meant to run afterwards,
' because it appends one more stage to the same section. The remaining handlers show or hide
' panels, open editors, fill the ring table and warn about wall-analysis choices.
Namespace DEEPEX2014
Partial Class FRM_Wizard
    Inherits System.Windows.Forms.Form


    Private Sub WizardSetMSEwallWithGravityWallAndStages(ByRef FRM As FRM_Wizard, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef INF As ProjectInformation, ByRef gw As Double)


        Dim RaiseRetainedHeight As Boolean = False
        Dim UsesConventional As Boolean = True
        Dim usesSprings As Boolean = False
        Dim ProblemType_MSE_BlockWall As Integer = FRM_Wizard.ProblemType_MSE_BlockWall

        DS.UseSprings = usesSprings
        DS.UseConventional = UsesConventional
        DS.UseFE = False

        Dim N As Integer 'number of stages
        Dim I As Integer
        Dim Left As Double
        Dim right As Double
        Dim top As Double
        Dim GroundEL As Double

        Left = INF.Left
        right = INF.Right
        top = DS.Staging(0).MyWall.Top
        ' Text boxes are converted implicitly to Double here and below, so text that is not
        ' numeric throws a cast exception before anything is built.
        GroundEL = TXT_InitialGroundEL.Text
        N = DS.GetNumberOfStages()

        'delete stages if needed
        If N > 0 Then
            ' Deleting from the highest stage down keeps the lower indices valid while removing,
            ' and stage 0 is kept as the base every later step writes into.
            For I = N To 1 Step -1
                DS.DeleteStageDS(I, P3)
            Next I

        End If

        Dim J As Integer
        Dim WallIndx As Integer
        Dim Ldepth As Double
        Dim Lboom As Double

        J = 0
        WallIndx = DS.MyWallIndex(0)

        top = DS.Staging(0).MyWall.Top
        GroundEL = TXT_InitialGroundEL.Text
        Ldepth = TXT_MSE_Embed.Text

        Dim HwallBTM As Double = GroundEL
        Dim Hwall2 As Double = TXT_Hwall2.Text
        Dim HwallTop As Double = GroundEL + Hwall2
        Dim PanelH As Double = FRM.TXT_MSE_PanelH.Text
        Dim BlockWidth As Double = FRM.TXT_MSE_BlockWidth.Text
        Dim BlockOffset As Double = FRM.TXT_MSE_BlockOffset.Text

        Dim RZG_L As Double
        Dim RZG_R As Double

        'first let's add in wall elements
        DS.WallElements.Clear()

        I = 0
        DS.Staging(0).MyWall.MyWallIndex = Math.Max(I, 0)

        DS.Staging(0).MyWall.Top = HwallTop
        DS.Staging(0).MyWall.L = Hwall2
        DS.Staging(0).MyWall.UseRT_Wall = True

        HwallBTM = GroundEL - Ldepth

        RZG_L = DS.Staging(0).MyWall.X
        RZG_R = DS.Staging(0).MyWall.X + P3.WallSections(DS.Staging(0).MyWall.MyWallIndex).GetSectionWidth()

        If DS.Staging(0).S.Count = 0 Then
            DS.Staging(0).S.Add(New Stage())
            DS.Staging(0).S(0).SetDefaultStageMethods(DS, 0, 0)
        End If

        ' Each side surface gets exactly two points: the left runs from the project's left edge to
        ' the wall's left face, and the right runs from the right face to the project's right
        ' edge. All four points are at initial ground elevation.
        ReDim Preserve DS.Staging(0).S(0).SurfaceL(1)
        ReDim Preserve DS.Staging(0).S(0).SurfaceR(1)
        DS.Staging(0).S(0).SurfaceL(0).X = Left
        DS.Staging(0).S(0).SurfaceL(0).Y = GroundEL

        DS.Staging(0).S(0).SurfaceL(1).X = RZG_L
        DS.Staging(0).S(0).SurfaceL(1).Y = GroundEL

        DS.Staging(0).S(0).SurfaceR(0).X = RZG_R
        DS.Staging(0).S(0).SurfaceR(0).Y = GroundEL

        DS.Staging(0).S(0).SurfaceR(1).X = right
        DS.Staging(0).S(0).SurfaceR(1).Y = GroundEL

        i = 0
        DS.Staging(0).S(0).BaseWallIsActive = False

        DS.Staging(0).S(0).Water.Z = TXT_GWT.Text
        DS.Staging(0).S(0).Water.Zexc = DS.Staging(0).S(0).Water.Z
        DS.Staging(0).S(0).Water.Mode = 1

        DeepCommandCenter.SetSurfaceLevelRight(DS, HwallTop, 0, P3)

        'add a second stage
        DS.AddStage(P3, "")

        DS.Staging(0).S(1).BaseWallIsActive = True
        DS.Staging(0).S(1).AnalyzeSlopeStability = True

        DS.SlopeSR(0).Type = 1
        DS.SlopeSR(0).UseAvailableNailShearMethod = True

        Dim mseSpace As Double = TXT_MSE_R_SPACE.Text
        Dim SupY As Double = HwallBTM + mseSpace / 2

        ' Each panel level from one panel above the wall bottom up to the wall top is a candidate
        ' reinforcement elevation.
        Dim TiebackElevation As Double = DS.Staging(0).MyWall.Top - mseSpace / 4
        Dim Lanchor As Double = TXT_Lfix.Text
        Dim ReinforcementType As Integer


        ReinforcementType = CBX_MSE_R_TYPE.SelectedIndex
        ReinforcementType += 8 'reinforcement type index aligns with strip type indeces in global strip database


        top = DS.Staging(0).MyWall.Top


        Dim ExcavationLevel As Double

        ' For example, ground 0, embedment 1 and panel height 0.5 give a wall bottom of -1 and a
        ' first level of -0.5.
        ExcavationLevel = HwallBTM + PanelH


        Dim CurrentStage As Integer
        CurrentStage = 1


        'Build a block wall
        'Build the retaining wall first!
        'Begin by adding an RT_WAll
        Dim RTseg As New SegmentalBlock

        'retained soil
        RTseg.gamma = Math.Round(gw * 1.442308, INF.RoundF) * (INF.ConvG)


        RTseg.h = PanelH 'this will be the panel height
        RTseg.b = BlockWidth 'width (usually "B") of each block (overall, not per anchor...)
        RTseg.Btop = RTseg.b

        RTseg.Offset = BlockOffset
        RTseg.PHI = 45 'the PHI coefficient for RTs ... NOT THE angle of internal friction [degrees]

        Lboom = TXT_D.Text

        Dim RTwall As New RT_Wall
        ' Including embedment keeps the generated block list reaching down to the embedded bottom,
        ' so block points used below exist for the buried rows too.
        RTwall.H = Hwall2 + Ldepth 'this is the total height of the RT wall, should include the depth of embedment of the blocks
        RTwall.AutoGenBlockList(RTseg, True)
        RTwall.GeneralType = 0
        RTwall.Type = ProblemType_QuayWall
        Dim MaxHeightToModelSingleRow As Double = 0.4
        Dim MSEblockWidthSingleRow As Double = 1.0
        If DS.ProjectInfo.UnitSystem = 1 Then
            MaxHeightToModelSingleRow = 1.25
            MSEblockWidthSingleRow = 3.0
        End If
        ' Panels no taller than the threshold are modelled with a wider first block. The second
        ' block's offset is then shifted back by half the width difference. For example, with a
        ' 1.0 single-row width and a 0.3 block, the offset is -0.35 times ConvLD, rounded.
        If PanelH <= MaxHeightToModelSingleRow Then
            RTwall.Blocks(0).b = MSEblockWidthSingleRow
            RTwall.Blocks(0).Btop = MSEblockWidthSingleRow
            RTwall.Blocks(1).Offset = -Math.Round(((MSEblockWidthSingleRow / 2) - (BlockWidth / 2)) * DS.ProjectInfo.ConvLD, DS.ProjectInfo.RoundDX)
        End If
        P3.RT_WallSections.Add(RTwall)

        DS.Staging(0).MyWall.BaseDeltaPercent = 50
        DS.Staging(0).MyWall.adhesionPer = 50

        DS.Staging(0).MyWall.UseRT_Wall = True
        ' The index must point at the wall just added, because Set_RT_WallPath and the block loop
        ' read the copy held by stage 0.
        DS.Staging(0).MyWall.MyRT_WallIndex = P3.RT_WallSections.Count - 1

        DS.Staging(0).MyWall.L = Hwall2 + Ldepth

        Copy_RT_Wall(RTwall, DS.Staging(0).RT_Wal)

        Set_RT_WallPath(DS.Staging(0).RT_Wal, DS.Staging(0).MyWall, INF, P3)


        ' When only the last stage is modelled, stage 1 is backfilled to the wall top in one step.
        ' Otherwise both stages start at ground and the left surface is raised stage by stage in
        ' the loop below.
        If CHK_MSE_ModelOnlyLastStage.Checked Then
            DeepCommandCenter.SetSurfaceLevelLeft(DS, GroundEL, 0, P3)
            DeepCommandCenter.SetSurfaceLevelLeft(DS, HwallTop, 1, P3)
            DeepCommandCenter.SetSurfaceLevelRight(DS, GroundEL, 0, P3)
            DeepCommandCenter.SetSurfaceLevelRight(DS, GroundEL, 1, P3)
        Else
            DeepCommandCenter.SetSurfaceLevelRight(DS, GroundEL, 0, P3)
            DeepCommandCenter.SetSurfaceLevelRight(DS, GroundEL, 1, P3)
            DeepCommandCenter.SetSurfaceLevelLeft(DS, GroundEL, 0, P3)
            DeepCommandCenter.SetSurfaceLevelLeft(DS, GroundEL, 1, P3)
        End If

        ' The combo index picks how many panels lie between reinforcement levels. For example,
        ' index 1 gives a step of two panel heights.
        Dim blockStep As Integer = Math.Max(CBX_MSE_RSTEP.SelectedIndex + 1, 0)
        Dim previousStageIndex As Integer

        For previousStageIndex = 0 To I

            Dim blockIndex As Integer = -1
            ' blockIndex counts loop passes, not panels, so with a step above one it advances by
            ' one while the level advances by several panels.
            For TopOfExcavationLevel = ExcavationLevel To HwallTop Step PanelH * blockStep
                Dim ExcavationLevelStep = Math.Min(HwallTop, TopOfExcavationLevel + PanelH)

                SupY = TopOfExcavationLevel
                blockIndex += 1

                If blockIndex <= DS.Staging(previousStageIndex).RT_Wal.Blocks.Count - 1 Then

                    ' Because of the Min above, only the strict test on TopOfExcavationLevel can
                    ' exclude a level. A level landing exactly on the wall top gets no
                    ' reinforcement.
                    If (ExcavationLevelStep <= HwallTop) And (TopOfExcavationLevel < HwallTop) Then


                        If CHK_MSE_ModelOnlyLastStage.Checked = False Then

                            DS.AddStage(P3, "")
                            CurrentStage += 1

                            ' The left surface in the new stage rises to the top of the next
                            ' block (the last block on the last row), capped at the wall top.
                            Dim NewCurrentSurfaceOnRightEL = DS.Staging(previousStageIndex).RT_Wal.Blocks(Math.Min(blockIndex + 1, DS.Staging(previousStageIndex).RT_Wal.Blocks.Count - 1)).pt(3).Y
                            ' The capped level becomes the new stage's left surface, so each new
                            ' stage fills the backfill side up to the next reinforcement.
                            NewCurrentSurfaceOnRightEL = Math.Min(NewCurrentSurfaceOnRightEL, HwallTop)
                            DeepCommandCenter.SetSurfaceLevelLeft(DS, NewCurrentSurfaceOnRightEL, CurrentStage, P3)
                        End If


                        Dim xblock = DS.Staging(previousStageIndex).RT_Wal.Blocks(blockIndex).pt(1).X
                        Dim YBlock = DS.Staging(previousStageIndex).RT_Wal.Blocks(blockIndex).pt(1).Y

                        ' Each layer runs horizontally from the block's pt(1) X back by Lanchor at
                        ' the current level, and is installed in CurrentStage. When only the last
                        ' stage is modelled, CurrentStage stays 1, so every layer lands in that
                        ' stage.
                        DeepCommandCenter.AddNewMSEreinforcement(DS.Supports, xblock, TopOfExcavationLevel, xblock - Lanchor, TopOfExcavationLevel, Lanchor, -1, previousStageIndex, -1, CurrentStage, DS, P3, ReinforcementType)

                    End If
                End If
            Next

        Next

        For Each mySupport In DS.Supports
            mySupport.IsPermanent = CHK_PermanentMSE.Checked
        Next

        ' Type 8 is combo index 0. Its spacing is 0.5 when UnitSystem is above 1, and 1.613
        ' otherwise.
        If ReinforcementType = 8 Then
            Dim SupportSpacing As Double = 1.613
            If P3.GeneralInfo.UnitSystem > 1 Then SupportSpacing = 0.5
            For Each mySupport In DS.Supports
                mySupport.S = SupportSpacing
            Next
        End If
        ' The extra stage after the reinforcement stages is the final stage that the options loop
        ' and the backfill zone refer to.
        DS.AddStage(P3, "")

        'MSE specific details
        For N = 0 To DS.GetNumberOfStages()
            DS.Staging(0).S(N).Drive_PressureMethod = ProblemType_MSE_BlockWall
            'please ignore the "UseForceFromSimplifiedAnalysis", this is a mis-naming of this property
            DS.Staging(0).S(N).SoilReinforcementOpts.UseForceFromSimplifiedAnalysis = True
            DS.Staging(0).S(N).GravityWallSupportMoments = 1
            DS.Staging(0).S(N).MSE_Sliding_METHOD = 1
            DS.Staging(0).S(N).MSE_Bearing_METHOD = 1

            DS.Staging(0).S(N).MSE_REINF_METHOD = FRM.CBX_MSE_REINF_METHOD.SelectedIndex
            DS.Staging(0).S(N).SoilReinforcementOpts.FS_GEO = 1.5
            DS.Staging(0).S(N).PHI_MSE_REINF_STR = 0.5
            DS.Staging(0).S(N).GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT = True


        Next

        'Now that anchors have been added, add soil zones if needed
        If CHK_MSE_BACKFILL.Checked Then
            Dim ProjectSoilBackfillZone As New SoilZone
            Dim N0 As Integer = DS.GetNumberOfStages()
            Dim ELwallBTM As Double

            ELwallBTM = DS.Staging(0).S(N0).GetSurfaceELleftX
            ' A1 defaults to one anchor length behind the reference X. The last support's total
            ' length replaces it when supports exist.
            Dim A1 As Double = ELwallBTM - Lanchor + 0.01
            Dim L1 As Double = Lanchor

            If DS.Supports.Count > 0 Then 'measure from the bottom of the highest...
                With DS.Supports(DS.Supports.Count - 1)
                    L1 = .Lfix + .Lfree
                    A1 = ELwallBTM - L1 + 0.01
                End With
            End If

            GroundEL = DS.Staging(0).S(N0).GetSurfaceELleft
            Dim BackfillType As Integer = CBX_MSE_BACK.SelectedIndex + 1
            BackfillType = Math.Max(BackfillType, 1)

            ProjectSoilBackfillZone.Name = "MSE Backfill"
            Dim MAXindx As Integer
            MAXindx = DS.Staging(0).RT_Wal.Blocks.Count - 1
            ' AREAwallBottom is the Y of pt(0) on the last generated block, which sets the depth
            ' of the zone's second edge along the wall.
            Dim AREAwallBottom As Double = DS.Staging(0).RT_Wal.Blocks(MAXindx).pt(0).Y

            'this is for only wall right
            ProjectSoilBackfillZone.PT.Add(New Dpoint With {.X = A1, .Y = GroundEL + 0.001})

            ' The zone outline goes from behind the reinforced mass along ground to the wall and
            ' down past the wall face. It then runs along the wall bottom back to the
            ' reinforcement length, and up through each support's far end. The small 0.01 and
            ' 0.001 offsets keep vertices off shared edges.
            ProjectSoilBackfillZone.PT.Add(New Dpoint With {.X = ELwallBTM, .Y = GroundEL + 0.001}) 'bring in to avoid numerical

            ProjectSoilBackfillZone.PT.Add(New Dpoint With {.X = ELwallBTM + 0.5, .Y = AREAwallBottom}) 'bring in to avoid numerical
            ProjectSoilBackfillZone.PT.Add(New Dpoint With {.X = DS.Staging(0).RT_Wal.x(0) + 0.5, .Y = HwallBTM})

            ProjectSoilBackfillZone.PT.Add(New Dpoint With {.X = DS.Staging(0).RT_Wal.x(0) - L1 + 0.01, .Y = HwallBTM})

            For Each mySupport In DS.Supports
                ProjectSoilBackfillZone.PT.Add(New Dpoint With {.X = mySupport.X - mySupport.Lfix - mySupport.Lfree + 0.01, .Y = mySupport.Z})
            Next

            ' BackfillType is forced to at least 1, so an unselected combo still gives a valid
            ' material choice.
            ProjectSoilBackfillZone.SetFromExistingPTS(1, N0, BackfillType)
            DS.SoilZones.Add(ProjectSoilBackfillZone)

        End If
    End Sub

    Private Sub WizAddMSE_EQ(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        Dim SMSG As String
        SMSG = "Seismic pressures should be considered for permanent MSE walls." & vbNewLine
        SMSG += "Would you like to edit the seismic analysis settings for the last stage?"
        ' Answering No returns before any stage is added, so the section is left unchanged.
        If MsgBox(SMSG, vbYesNo, MyProgName & ":  Seismic") = MsgBoxResult.No Then Return

        ' The seismic case gets its own new last stage, and the static stages keep their settings.
        DS.AddStage(P3, "")
        DS.StageCur = DS.GetNumberOfStages()
        Dim myStageIndex As Integer = DS.StageCur
        DS.Staging(0).S(myStageIndex).EQ_Use = True
        DS.Staging(0).S(myStageIndex).EQ_ax = 0.1
        DS.Staging(0).S(myStageIndex).EQ_Use = True
        DS.Staging(0).S(myStageIndex).EQ_ax = 0.1

        DS.Staging(0).S(myStageIndex).EQ_UseWallInertia = True
        DS.Staging(0).S(myStageIndex).EQ_Method = 5

        Dim FRM As FRM_SeismicNew
        FRM = New FRM_SeismicNew(myStageIndex, False, True, DS)

        ' Seismic is switched off on every earlier stage. If the new stage were index 0, the loop
        ' clears it too, and the line after the loop turns it back on.
        For I = 0 To Math.Max(0, myStageIndex - 1)
            DS.Staging(0).S(I).EQ_Use = False
        Next

        'set only the current stage as True for seismic analysis
        DS.Staging(0).S(myStageIndex).EQ_Use = True
        ' These factors are set after the seismic form is created and replace the static values
        ' set by the main routine, for example a geotechnical factor of 1.2 instead of 1.5.
        DS.Staging(0).S(myStageIndex).FS_TiebackGEO = 1.2
        DS.Staging(0).S(myStageIndex).FS_STR_Wall = 1.1
        DS.Staging(0).S(myStageIndex).SoilReinforcementOpts.FS_GEO = 1.2
        DS.Staging(0).S(myStageIndex).PHI_MSE_REINF_STR = 0.8
    End Sub

    Private Sub BTN_AutoGenRings_Click(sender As Object, e As EventArgs) Handles BTN_AutoGenRings.Click

        Dim maxDepth As Double = TXT_D.Text
        Dim Z As Double

        ' Table rows are rebuilt from scratch on each click.
        DGR.Rows.Clear()

        Z = 0

        Dim Hsp, Lstart As Double
        Hsp = TXT_RingHsp.Text
        Lstart = TXT_h2B.Text
        Dim L As Double
        L = Lstart
        Dim count As Integer

        'add the first ring, no matter the value.
        DGR.Rows.Add()
        ' The first row is written at depth 0 with length h2B, whatever the spacing.
        Update_DGR_Row(0, L, count)
        ' Later rows step by Hsp, with length capped at the maximum depth. For example, Hsp 2, h2B
        ' 0.5 and depth 5 give rows (0, 0.5), (1.5, 2), (3.5, 4) before Z reaches 5.5.
        Z += Hsp - Lstart
        L = Hsp
        Do Until Z >= maxDepth
            count += 1
            DGR.Rows.Add()
            Update_DGR_Row(Z, L, count)
            Z += Hsp
            L += Hsp
            L = Math.Min(L, maxDepth)
        Loop
    End Sub


    Private Sub CHK_MSE_BACKFILL_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_MSE_BACKFILL.CheckedChanged
        ' The backfill options panel is shown only while backfill is requested.
        PAN_MSE_BACKFILL.Visible = CHK_MSE_BACKFILL.Checked
    End Sub

    Private Sub CHK_QUAY_EXTEND_BASE_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_QUAY_EXTEND_BASE.CheckedChanged
        ' The base-extension panel is visible only while its check box is ticked.
        PAN_QUAY_EXC.Visible = CHK_QUAY_EXTEND_BASE.Checked
    End Sub

    Private Sub CHK_QUAY_EXTEND_APRON_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_QUAY_EXTEND_APRON.CheckedChanged
        ' The apron-extension panel is visible only while its check box is ticked.
        PAN_QUAY_APRON_EXTENSION.Visible = CHK_QUAY_EXTEND_APRON.Checked
    End Sub

    Private Sub BTN_EDIT_3DPOINTS_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_3DPOINTS.Click
        Dim FRM As New FRM_Nodes(UserNodes)
    End Sub

    Private Sub CHK_USE_SPLAYS_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_USE_SPLAYS.CheckedChanged
        ' Splay inputs are shown only when splays are enabled.
        GRB_SPLAY_DATA.Visible = CHK_USE_SPLAYS.Checked
    End Sub


    Private Sub BTN_SPLAY_Click(sender As Object, e As EventArgs) Handles BTN_SPLAY.Click
        Dim MyIndx As Integer
        MyIndx = CBX_SPLAYS.SelectedIndex

        Dim FRM As FRM_Struts
        FRM = New FRM_Struts(MyIndx, False)

        ' If the strut form reports no values, the combo box is not refreshed.
        If Not FRM.GetValues Then Return

        ' The index is clamped to the last strut so the refresh selects an existing entry.
        MyIndx = Math.Min(MyIndx, Project3D.Struts.GetUpperBound(0))
        UpdateStrutSections(0, CBX_SPLAYS, MyIndx)
    End Sub

    Private Sub UpdateSplayOptionsAndInitiate(ByRef MyI As ProjectInformation)
        UpdateStrutSections(0, CBX_SPLAYS, 0)

        ' Unit system 1 gets the larger default spacing and offset, and other systems get the
        ' smaller pair.
        If MyI.UnitSystem = 1 Then
            TXT_SPLAY_MAIN_STRUT_SPACING.Text = 25
            TXT_SplayOffset.Text = 10
        Else
            TXT_SPLAY_MAIN_STRUT_SPACING.Text = 8
            TXT_SplayOffset.Text = 3.5
        End If

        LAB_L91.Text = MyI.UnitL
        LAB_L92.Text = MyI.UnitL
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires for user choices, so resetting the index to 0 below does not
    ''' run this check again.
    ''' </summary>
    Private Sub CBX_LEM_BeamSupportAnalysis_UserChanging(sender As Object, e As EventArgs) Handles CBX_LEM_BeamSupportAnalysis.SelectionChangeCommitted
        Dim WallOptions As Integer = CBX_LEM_BeamSupportAnalysis.SelectedIndex
        'for discontinuous methods (the "LoadFrameStability" includes STR stability as it virtually separates the wall at the base
        If WallOptions = 1 Or WallOptions = 2 Or WallOptions = 6 Then 'these are the discontinuous wall methods that probably shouldn't be used for 'real' problems
            'Next, let's check if we should warn the user
            Dim WarningString As String = ""
            ' The warning text comes back through WarningString, and the prompt appears only when
            ' the check returns True.
            If Project3D.DesignSections(0).LEM_WallAnalysisWarning(WarningString, 1) Then
                WarningString += " Would you like to still use these settings?"
                If (MsgBox(WarningString, MsgBoxStyle.YesNo, MyProgName & ": Potentially unsafe methods") = MsgBoxResult.No) Then
                    CBX_LEM_BeamSupportAnalysis.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

End Class

End Namespace
