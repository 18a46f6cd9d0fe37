' Keeps the slope-stability settings of the current design section in step with the ribbon, in
' both directions. Each click handler first resolves the parent design section with GetMyDSparent.
' It then looks up the stage-assumption entry for the current stage. It writes the chosen option
' either to that stage's SlopeSR or to the section-wide SlopeSR record. It then re-checks links
' with ExamineAllLinksSlope and redraws. UpdateGUI_SlopeOptions goes the other way: it reads a
' SlopeSearch and sets the drop-down images, pressed states and ribbon-group visibility to match.
' The display toggles only copy their pressed state into shared Show_ flags in MOD_DrawDeepEX2D
' and redraw. Option Strict Off is what lets sender.Tag and sender.DefaultLargeImage be used
' late-bound on an Object.
Option Strict Off
Option Explicit On
Imports Elegant.Ui
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves all seven surface-type buttons and tells them apart by Tag. Tag 0 clears
    ''' every flag (plain circular). Tag 1 sets active only, tag 2 passive only, and tag 3 both. Tag
    ''' 4 sets both plus block. Tag 5 sets user surface only, and tag 6 sets auto only. Flags not
    ''' named in a case keep their False start value, so each click fully replaces the previous
    ''' surface mode rather than adding to it.
    ''' </summary>
    Private Sub BTN_SLP_SUR_Circle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SLP_SUR_CIRCULAR.Click, BTN_SLP_SUR_CIRC_ACTW.Click, BTN_SLP_SUR_CIRC_PASW.Click, BTN_SLP_SUR_CIRC_ACTPASW.Click, BTN_SLP_SUR_USER.Click, BTN_SLP_SUR_BLOCK.Click, BTN_SLP_SUR_AUTO.Click

        Dim ParentDesignSection As Integer
        ParentDesignSection = nDesignSection
        ParentDesignSection = GetMyDSparent(Project3D.DesignSections, ParentDesignSection)
        ' The backup is taken before any setting changes and covers the parent section together
        ' with every section linked to it, so the state before this click can be restored.
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, ParentDesignSection))


        Dim AUTOON As Boolean
        ' AUTOON starts False and only Tag 6 sets it, so if the Tag cannot be converted the ribbon
        ' below falls back to showing the draw group.
        AUTOON = False

        ' nSurface is never assigned, so as an Integer local it is 0 and the section-wide branch
        ' always edits SlopeSR(0).
        Dim nSurface As Integer
        Dim UserOn, ActiveW, PassiveW, _
        BlockOn As Boolean
        UserOn = False
        ActiveW = False
        PassiveW = False
        BlockOn = False

        Try
            Select Case CInt(sender.Tag)
                Case 0
                    UserOn = False
                Case 1
                    UserOn = False
                    ActiveW = True
                Case 2
                    UserOn = False
                    PassiveW = True
                Case 3
                    ActiveW = True
                    PassiveW = True
                Case 4
                    ActiveW = True
                    PassiveW = True
                    BlockOn = True
                Case 5
                    UserOn = True
                Case 6
                    AUTOON = True

            End Select


            Dim myCurDS As Integer
            Dim myCurStageA As Integer

            ' The stage number comes from the current section (nDesignSection), but the
            ' stage-assumption list searched is the parent's, so linked child sections share their
            ' parent's per-stage settings.
            myCurStageA = Project3D.DesignSections(nDesignSection).StageCur
            myCurDS = SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions, myCurStageA)


            ' A negative index means the current stage has no stage-specific assumptions, so the
            ' section-wide record is changed instead. SetAutoSearchlimits is only called in this
            ' branch.
            If myCurDS < 0 Then
                Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).UseUserSurface = UserOn
                Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).IncludeAct = ActiveW
                Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).IncludePas = PassiveW
                Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).UseBlockAnalysis = BlockOn

                Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).AUTO_Use = AUTOON
                ' This visibility is set again by the AUTOON blocks below, which run after the Try
                ' and so decide the final state.
                RGROUP_DRAW_AUTO2.Visible = Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).AUTO_Use
                UpdateGUI_SlopeOptions(Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface))
                Project3D.DesignSections(ParentDesignSection).SetAutoSearchlimits()
            Else
                Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.UseUserSurface = UserOn
                Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.IncludeAct = ActiveW
                Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.IncludePas = PassiveW
                Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.UseBlockAnalysis = BlockOn

                Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.AUTO_Use = AUTOON
                RGROUP_DRAW_AUTO2.Visible = Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.AUTO_Use
                UpdateGUI_SlopeOptions(Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR)
            End If

            ' Both the large and small image of the drop-down are set from the sender's large
            ' image, so the drop-down shows the picked button.
            Me.BTN_SlopeSurfaceType.DefaultLargeImage = sender.DefaultLargeImage
            Me.BTN_SlopeSurfaceType.DefaultSmallImage = sender.DefaultLargeImage

        Catch ex As Exception

        End Try

        ' If anything in the Try throws, it is swallowed and execution continues here, so the
        ' ribbon and views are still refreshed with whatever was written before the failure.
        If AUTOON = True Then
            Ribbon_SLP_Draw.Visible = False
            RGROUP_DRAW_AUTO2.Visible = True
            RGROUP_DRAW_AUTO2.Enabled = True
            RGROUP_DRAW_AUTO2.Refresh()
        Else
            Ribbon_SLP_Draw.Visible = True

            RGROUP_DRAW_AUTO2.Visible = False
            Ribbon_SLP_Draw.Refresh()
        End If

        Me.RibbonSlope.Invalidate()

        Project3D.ExamineAllLinksSlope(ParentDesignSection)
        refreshViews()
        Me.Invalidate()

        ' The same visibility is applied again after ExamineAllLinksSlope and refreshViews, so the
        ' values set here are the ones that remain. SendToBack then fixes the z-order of the
        ' visible group and of the calculate group.
        If AUTOON = True Then
            Ribbon_SLP_Draw.Visible = False
            RGROUP_DRAW_AUTO2.Visible = True
            RGROUP_DRAW_AUTO2.Enabled = True
            RGROUP_DRAW_AUTO2.Refresh()
            RGROUP_DRAW_AUTO2.SendToBack()

        Else
            Ribbon_SLP_Draw.Visible = True

            RGROUP_DRAW_AUTO2.Visible = False
            Ribbon_SLP_Draw.Refresh()
            Ribbon_SLP_Draw.SendToBack()
        End If
        Ribbon_SlopeCalculate.SendToBack()
        Me.RibbonSlope.Invalidate()
    End Sub

    ''' <summary>
    ''' Tag is stored unchanged as CenterSearchMethod. UpdateGUI_SlopeOptions recognises values 0 to
    ''' 5, and any other value leaves the drop-down image as it was.
    ''' </summary>
    Private Sub BTN_SLP_CENTER_EXACT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SLP_CENTER_RECT.Click, _
                                                                                                       BTN_SLP_CENTER_PT.Click, _
                                                                                                       BTN_SLP_CENTER_RECT_REL.Click, _
                                                                                                       BTN_SLP_CENTER_PT_REL.Click, _
                                                                                                       BTN_SLP_CENTER_PT_LOW_SUPPORT.Click, _
                                                                                                       BTN_SLP_CENTER_PT_LOW_SUPPORT_R.Click
        Dim nSurface, nType As Integer
        Dim ParentDesignSection As Integer
        ParentDesignSection = nDesignSection
        ParentDesignSection = GetMyDSparent(Project3D.DesignSections, ParentDesignSection)


        Try
            ' The implicit conversion of Tag throws for a non-numeric value. The exception is
            ' caught, nothing is written, and the links and views are still refreshed below.
            nType = sender.Tag

            Dim myCurDS As Integer
            Dim myCurStageA As Integer

            myCurStageA = Project3D.DesignSections(nDesignSection).StageCur
            myCurDS = SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions, myCurStageA)


            ' Same target choice as the surface handler: the section-wide SlopeSR(0) when the
            ' stage has no assumptions, otherwise the stage's own SlopeSR.
            If myCurDS < 0 Then
                Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).CenterSearchMethod = nType
            Else
                Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.CenterSearchMethod = nType
            End If


            Me.BTN_SLP_CENTER_OPT.DefaultLargeImage = sender.DefaultLargeImage
            Me.BTN_SLP_CENTER_OPT.DefaultSmallImage = sender.DefaultLargeImage

        Catch ex As Exception

        End Try

        Project3D.ExamineAllLinksSlope(ParentDesignSection)
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The radius mode is chosen by Tag. Tag 0 means single radius, tag 1 radii points, tag 2 exact
    ''' radius, and tag 3 clears all three. A Tag outside 0 to 3 leaves the three Boolean locals at
    ''' their default False, the same as tag 3.
    ''' </summary>
    Private Sub BTN_SLP_RAD_Single_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SLP_RAD_SINGLE.Click, _
                                                                                                          BTN_SLP_RAD_2P.Click, _
                                                                                                          BTN_SLP_RAD_2VAL.Click, _
                                                                                                          TOG_SLP_RadiiWallBottom.Click
        Dim nSurface As Integer
        Dim EXACT, [Single], RadiiPoints As Boolean

        Dim ParentDesignSection As Integer
        ParentDesignSection = nDesignSection
        ParentDesignSection = GetMyDSparent(Project3D.DesignSections, ParentDesignSection)

        Dim BlockAnalysis As Boolean
        ' BlockAnalysis is never set True, so picking any radius mode also turns block analysis
        ' off in the record being edited.
        BlockAnalysis = False

        Try

            Select Case CInt(sender.Tag)
                Case 0
                    EXACT = False
                    [Single] = True
                    RadiiPoints = False
                Case 1
                    [Single] = False
                    EXACT = False
                    RadiiPoints = True
                Case 2
                    [Single] = False
                    EXACT = True
                    RadiiPoints = False
                Case 3
                    [Single] = False
                    EXACT = False
                    RadiiPoints = False

            End Select

            Dim myCurDS As Integer
            Dim myCurStageA As Integer

            myCurStageA = Project3D.DesignSections(nDesignSection).StageCur
            myCurDS = SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions, myCurStageA)


            ' All four flags are written together so that exactly the chosen mode stays set.
            ' UpdateGUI_SlopeOptions checks UseSingleRadius first, then UseRadiiPoints, and shows
            ' the two-value image otherwise, so tags 2 and 3 show the same image there.
            If myCurDS < 0 Then
                Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).UseRadiiPoints = RadiiPoints
                Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).UseSingleRadius = [Single]
                Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).UseExactRadius = EXACT
                Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).UseBlockAnalysis = BlockAnalysis

            Else
                Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.UseRadiiPoints = RadiiPoints
                Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.UseSingleRadius = [Single]
                Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.UseExactRadius = EXACT
                Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.UseBlockAnalysis = BlockAnalysis
            End If

            Me.BTN_SLP_RAD_OPT.DefaultLargeImage = sender.DefaultLargeImage
            Me.BTN_SLP_RAD_OPT.DefaultSmallImage = sender.DefaultLargeImage



        Catch ex As Exception

        End Try
        Project3D.ExamineAllLinksSlope(ParentDesignSection)
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Tag is stored as SlopeSR.Type. UpdateGUI_SlopeOptions maps 0 to Bishop, 1 to MP, 3 to
    ''' Spencer and 4 to Ordinary, while 2 passes this check but matches no case there.
    ''' </summary>
    Private Sub BTN_SLP_BISHOP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_SLP_ANAL_MP.Click, _
                                                                                                 TOG_SLP_ANAL_SPENCER.Click, _
                                                                                                 TOG_SLP_ANAL_BISHOP.Click, _
                                                                                                 TOG_SLP_ANAL_ORDINARY.Click
        Dim nSurface, nType As Integer
        Dim Bishop, MP, SPENCER, ORDINARY As Boolean

        Dim ParentDesignSection As Integer
        ParentDesignSection = nDesignSection
        ParentDesignSection = GetMyDSparent(Project3D.DesignSections, ParentDesignSection)

        Try
            nType = sender.Tag
            ' Out-of-range tags write nothing, but the link check and redraw after the Try still
            ' run. And evaluates both comparisons; this does no harm because they only read nType.
            If nType >= 0 And nType <= 4 Then
                Dim myCurDS As Integer
                Dim myCurStageA As Integer

                myCurStageA = Project3D.DesignSections(nDesignSection).StageCur
                myCurDS = SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions, myCurStageA)

                If myCurDS < 0 Then
                    Project3D.DesignSections(ParentDesignSection).SlopeSR(nSurface).Type = nType
                Else
                    Project3D.DesignSections(ParentDesignSection).SlopeStageAssumptions(myCurDS).SlopeSR.Type = nType
                End If
            End If

        Catch ex As Exception

        End Try

        Project3D.ExamineAllLinksSlope(ParentDesignSection)
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The flag is written to entry 0 of the parent's Staging, at the stage index taken from the
    ''' current section's StageCur.
    ''' </summary>
    Private Sub TOG_SLP_USERAUTOSTART_Click() Handles TOG_SLP_USERAUTOSTART.Click
        Dim ParentDesignSection As Integer
        ParentDesignSection = nDesignSection
        ParentDesignSection = GetMyDSparent(Project3D.DesignSections, ParentDesignSection)
        Dim ParentCurSTAGE As Integer
        ParentCurSTAGE = Project3D.DesignSections(nDesignSection).StageCur

        Try
            Project3D.DesignSections(ParentDesignSection).Staging(0).S(ParentCurSTAGE).UseSlopeAutoSearchStartSurface = Me.TOG_SLP_USERAUTOSTART.Pressed
        Catch ex As Exception
            ' Unlike the handlers above, a failure here is reported and the sub exits before the
            ' link check and redraw, so the views are not refreshed.
            MsgBox(ex.Message)
            Exit Sub

        End Try

        Project3D.ExamineAllLinksSlope(ParentDesignSection)
        refreshViews()
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' tempB is only read, never assigned, so ByRef has no effect on the caller's variable. One
    ''' flag enables the main slope ribbon groups and shows and enables the global result buttons
    ''' and the other-slope drop-down.
    ''' </summary>
    Public Sub EnableSlopeStabItems(ByRef tempB As Boolean)

        Me.RibbonGroup22.Enabled = tempB
        Me.RibbonGroup48.Enabled = tempB
        Me.Ribbon_SlopeCode.Enabled = tempB
        Me.Ribbon_SLP_Draw.Enabled = tempB
        Me.RibbonGroup21.Enabled = tempB

        Me.RBTN_Results_Global.Visible = tempB
        Me.RBTN_Results_GlobalContours.Visible = tempB
        Me.RBTN_Results_GlobalSlices.Visible = tempB
        Me.RBTN_SlopeShowALL.Visible = tempB


        Me.DRP_SlopeOther.Visible = tempB


        Me.RBTN_Results_Global.Enabled = tempB
        Me.RBTN_Results_GlobalContours.Enabled = tempB
        Me.RBTN_Results_GlobalSlices.Enabled = tempB
        Me.RBTN_SlopeShowALL.Enabled = tempB


        Me.DRP_SlopeOther.Enabled = tempB

    End Sub
    ''' <summary>
    ''' These display toggles only set shared drawing flags in MOD_DrawDeepEX2D, which the drawing
    ''' code reads. The redraw is needed for the change to appear, and no project data is touched.
    ''' </summary>
    Private Sub RBTN_SlopeShowALL_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_SlopeShowALL.PressedChanged
        MOD_DrawDeepEX2D.Show_IntermediateSliceResults = RBTN_SlopeShowALL.Pressed
        Me.refreshViews()
    End Sub
    Private Sub TOG_SlopeArrows_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_SlopeArrows.PressedChanged
        MOD_DrawDeepEX2D.Show_SlopeArrows = TOG_SlopeArrows.Pressed
        refreshViews()
    End Sub
    Private Sub TOG_SlopeShowNormal_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_SlopeShowNormal.PressedChanged
        MOD_DrawDeepEX2D.Show_SlopeNormal = TOG_SlopeShowNormal.Pressed
        refreshViews()
    End Sub
    Private Sub TOG_SlopeShowWater_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_SlopeShowWater.PressedChanged
        MOD_DrawDeepEX2D.Show_SlopeWater = TOG_SlopeShowWater.Pressed
        refreshViews()
    End Sub
    Private Sub TOG_SlopeShowShear_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_SlopeShowShear.PressedChanged
        MOD_DrawDeepEX2D.Show_SlopeShear = TOG_SlopeShowShear.Pressed
        refreshViews()
    End Sub
    Private Sub TOG_SlopeShowSelected_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_SlopeShowSelected.PressedChanged
        MOD_DrawDeepEX2D.Show_SlopeSelectedSlice = TOG_SlopeShowSelected.Pressed
        refreshViews()
    End Sub
    Private Sub TOG_SlopeShowSliceVals_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_SlopeShowSliceVals.PressedChanged
        MOD_DrawDeepEX2D.Show_SlopeVALS = TOG_SlopeShowSliceVals.Pressed
        refreshViews()
    End Sub
    Private Sub TOG_SlopeShowInterslice_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_SlopeShowInterslice.PressedChanged
        MOD_DrawDeepEX2D.Show_SlopeInterslice = TOG_SlopeShowInterslice.Pressed
        refreshViews()
    End Sub
    Private Sub TOG_SlopeShowCoord_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_SlopeShowCoord.PressedChanged
        MOD_DrawDeepEX2D.Show_SlopeCoordinates = TOG_SlopeShowCoord.Pressed
        refreshViews()
    End Sub
    ''' <summary>
    ''' This handler is wired to Click, not PressedChanged, and it uses ExamineAllLinks over all
    ''' design sections rather than ExamineAllLinksSlope.
    ''' </summary>
    Private Sub TOG_StoreIntermediateSurfaces_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_StoreIntermediateSurfaces.Click
        Dim ParentDesignSection As Integer
        ParentDesignSection = nDesignSection
        ParentDesignSection = GetMyDSparent(Project3D.DesignSections, ParentDesignSection)
        Dim ParentCurSTAGE As Integer
        ParentCurSTAGE = Project3D.DesignSections(nDesignSection).StageCur
        Try
            ' The write goes to the same place as the auto-start toggle: the parent's Staging(0)
            ' at the current section's stage index.
            Project3D.DesignSections(ParentDesignSection).Staging(0).S(ParentCurSTAGE).OptionStoreIntermediateSlopes = TOG_StoreIntermediateSurfaces.Pressed

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub

        End Try
        ExamineAllLinks(ParentDesignSection, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' S is only read. The method rebuilds the analysis, surface, centre and radius drop-downs and
    ''' the draw-group visibility from one SlopeSearch. It is called after a surface-type change so
    ''' the other drop-downs also show that record's values.
    ''' </summary>
    Private Sub UpdateGUI_SlopeOptions(ByRef S As SlopeSearch)
        Dim BishopON, MorgPrin, spencerFalse, customized As Boolean
        BishopON = False
        MorgPrin = False
        spencerFalse = False
        customized = False
        ' Type 2 matches no case, so the analysis image keeps its previous value and all four
        ' method toggles end up unpressed.
        Select Case S.Type
            Case 0
                Me.BTN_SLP_ANALYSIS_OPT.DefaultLargeImage = Me.TOG_SLP_ANAL_BISHOP.DefaultLargeImage
                Me.BTN_SLP_ANALYSIS_OPT.DefaultSmallImage = Me.TOG_SLP_ANAL_BISHOP.DefaultSmallImage
                BishopON = True
            Case 1
                Me.BTN_SLP_ANALYSIS_OPT.DefaultLargeImage = Me.TOG_SLP_ANAL_MP.DefaultLargeImage
                Me.BTN_SLP_ANALYSIS_OPT.DefaultSmallImage = Me.TOG_SLP_ANAL_MP.DefaultSmallImage
                MorgPrin = True
            Case 3
                Me.BTN_SLP_ANALYSIS_OPT.DefaultLargeImage = Me.TOG_SLP_ANAL_SPENCER.DefaultLargeImage
                Me.BTN_SLP_ANALYSIS_OPT.DefaultSmallImage = Me.TOG_SLP_ANAL_SPENCER.DefaultSmallImage
                spencerFalse = True
            Case 4
                Me.BTN_SLP_ANALYSIS_OPT.DefaultLargeImage = Me.TOG_SLP_ANAL_ORDINARY.DefaultLargeImage
                Me.BTN_SLP_ANALYSIS_OPT.DefaultSmallImage = Me.TOG_SLP_ANAL_ORDINARY.DefaultSmallImage
                customized = True
        End Select

        Me.TOG_SLP_ANAL_BISHOP.Pressed = BishopON
        Me.TOG_SLP_ANAL_MP.Pressed = MorgPrin
        Me.TOG_SLP_ANAL_SPENCER.Pressed = spencerFalse
        Me.TOG_SLP_ANAL_ORDINARY.Pressed = customized
        'Surface Type
        If S.AUTO_Use = True Then
            Me.BTN_SlopeSurfaceType.DefaultLargeImage = Me.BTN_SLP_SUR_AUTO.DefaultLargeImage
            Me.BTN_SlopeSurfaceType.DefaultSmallImage = Me.BTN_SLP_SUR_AUTO.DefaultSmallImage
        ElseIf S.UseUserSurface = True Then
            Me.BTN_SlopeSurfaceType.DefaultLargeImage = Me.BTN_SLP_SUR_USER.DefaultLargeImage
            Me.BTN_SlopeSurfaceType.DefaultSmallImage = Me.BTN_SLP_SUR_USER.DefaultSmallImage

        ElseIf (S.UseBlockAnalysis = True) Then
            Me.BTN_SlopeSurfaceType.DefaultLargeImage = Me.BTN_SLP_SUR_BLOCK.DefaultLargeImage
            Me.BTN_SlopeSurfaceType.DefaultSmallImage = Me.BTN_SLP_SUR_BLOCK.DefaultSmallImage
        Else
            ' The four active/passive combinations map one-to-one to the circular, active, passive
            ' and combined buttons. The final Else is the passive-only case.
            If S.IncludeAct = False And S.IncludePas = False Then
                Me.BTN_SlopeSurfaceType.DefaultLargeImage = Me.BTN_SLP_SUR_CIRCULAR.DefaultLargeImage
                Me.BTN_SlopeSurfaceType.DefaultSmallImage = Me.BTN_SLP_SUR_CIRCULAR.DefaultSmallImage


            ElseIf S.IncludeAct = True And S.IncludePas = True Then
                Me.BTN_SlopeSurfaceType.DefaultLargeImage = Me.BTN_SLP_SUR_CIRC_ACTPASW.DefaultLargeImage
                Me.BTN_SlopeSurfaceType.DefaultSmallImage = Me.BTN_SLP_SUR_CIRC_ACTPASW.DefaultSmallImage
            ElseIf S.IncludeAct = True And S.IncludePas = False Then
                Me.BTN_SlopeSurfaceType.DefaultLargeImage = Me.BTN_SLP_SUR_CIRC_ACTW.DefaultLargeImage
                Me.BTN_SlopeSurfaceType.DefaultSmallImage = Me.BTN_SLP_SUR_CIRC_ACTW.DefaultSmallImage
            Else
                Me.BTN_SlopeSurfaceType.DefaultLargeImage = Me.BTN_SLP_SUR_CIRC_PASW.DefaultLargeImage
                Me.BTN_SlopeSurfaceType.DefaultSmallImage = Me.BTN_SLP_SUR_CIRC_PASW.DefaultSmallImage

            End If
        End If
        'Center
        Select Case S.CenterSearchMethod
            ' Each method value is shown with the image of the button whose handler stores it. For
            ' example, method 3 shows BTN_SLP_CENTER_PT_REL's image.
            Case 0
                Me.BTN_SLP_CENTER_OPT.DefaultLargeImage = Me.BTN_SLP_CENTER_RECT.DefaultLargeImage
                Me.BTN_SLP_CENTER_OPT.DefaultSmallImage = Me.BTN_SLP_CENTER_RECT.DefaultSmallImage
            Case 1
                Me.BTN_SLP_CENTER_OPT.DefaultLargeImage = Me.BTN_SLP_CENTER_PT.DefaultLargeImage
                Me.BTN_SLP_CENTER_OPT.DefaultSmallImage = Me.BTN_SLP_CENTER_PT.DefaultSmallImage
            Case 2
                Me.BTN_SLP_CENTER_OPT.DefaultLargeImage = Me.BTN_SLP_CENTER_RECT_REL.DefaultLargeImage
                Me.BTN_SLP_CENTER_OPT.DefaultSmallImage = Me.BTN_SLP_CENTER_RECT_REL.DefaultSmallImage
            Case 3
                Me.BTN_SLP_CENTER_OPT.DefaultLargeImage = Me.BTN_SLP_CENTER_PT_REL.DefaultLargeImage
                Me.BTN_SLP_CENTER_OPT.DefaultSmallImage = Me.BTN_SLP_CENTER_PT_REL.DefaultSmallImage
            Case 4
                Me.BTN_SLP_CENTER_OPT.DefaultLargeImage = Me.BTN_SLP_CENTER_PT_LOW_SUPPORT.DefaultLargeImage
                Me.BTN_SLP_CENTER_OPT.DefaultSmallImage = Me.BTN_SLP_CENTER_PT_LOW_SUPPORT.DefaultSmallImage
            Case 5
                Me.BTN_SLP_CENTER_OPT.DefaultLargeImage = Me.BTN_SLP_CENTER_PT_LOW_SUPPORT_R.DefaultLargeImage
                Me.BTN_SLP_CENTER_OPT.DefaultSmallImage = Me.BTN_SLP_CENTER_PT_LOW_SUPPORT_R.DefaultSmallImage
        End Select

        'Radii
        If S.UseSingleRadius = True Then
            ' A single radius overrides the other two flags. Radii points come next, and the
            ' two-value image is the fallback, which also covers the exact-radius and all-clear
            ' modes.
            Me.BTN_SLP_RAD_OPT.DefaultLargeImage = Me.BTN_SLP_RAD_SINGLE.DefaultLargeImage
            Me.BTN_SLP_RAD_OPT.DefaultSmallImage = Me.BTN_SLP_RAD_SINGLE.DefaultSmallImage
        Else
            If S.UseRadiiPoints = True Then
                Me.BTN_SLP_RAD_OPT.DefaultLargeImage = Me.BTN_SLP_RAD_2P.DefaultLargeImage
                Me.BTN_SLP_RAD_OPT.DefaultSmallImage = Me.BTN_SLP_RAD_2P.DefaultSmallImage
            Else
                Me.BTN_SLP_RAD_OPT.DefaultLargeImage = Me.BTN_SLP_RAD_2VAL.DefaultLargeImage
                Me.BTN_SLP_RAD_OPT.DefaultSmallImage = Me.BTN_SLP_RAD_2VAL.DefaultSmallImage
            End If
        End If

        'Soil Nail sliding
        Me.CHK_SoilNailTestQskin.Checked = S.SoilNails_UseQskinTests

        'User 
        Me.TOG_DrawUserSlope.Visible = True
        ' The user-drawing toggle is made visible and enabled whatever the surface mode is.
        Me.TOG_DrawUserSlope.Enabled = True


        ' In auto mode the manual draw group is hidden and the auto group is shown in its place.
        ' The centre and radius drop-downs are then given the same visibility as the draw group,
        ' so they are hidden in auto mode.
        If S.AUTO_Use = True Then
            Ribbon_SLP_Draw.Visible = False
        Else
            Ribbon_SLP_Draw.Visible = True
            Ribbon_SLP_Draw.Enabled = True
        End If

        RGROUP_DRAW_AUTO2.Visible = S.AUTO_Use
        BTN_SLP_CENTER_OPT.Visible = Ribbon_SLP_Draw.Visible
        BTN_SLP_RAD_OPT.Visible = Ribbon_SLP_Draw.Visible
        RGROUP_DRAW_AUTO2.Visible = S.AUTO_Use
        ' This block runs last, so its visibility and SendToBack order are what remain once the
        ' method returns.
        If S.AUTO_Use = True Then
            Ribbon_SLP_Draw.Visible = False
            RGROUP_DRAW_AUTO2.Visible = True
            RGROUP_DRAW_AUTO2.Enabled = True
            RGROUP_DRAW_AUTO2.Refresh()
            RGROUP_DRAW_AUTO2.SendToBack()

        Else
            Ribbon_SLP_Draw.Visible = True

            RGROUP_DRAW_AUTO2.Visible = False
            Ribbon_SLP_Draw.SendToBack()
            Ribbon_SLP_Draw.Refresh()
        End If
        Ribbon_SlopeCalculate.SendToBack()
        Me.RibbonSlope.Invalidate()

    End Sub

    ''' <summary>
    ''' Only two of the groups that EnableSlopeStabItems controls follow this checkbox. The draw
    ''' group and the result buttons are left as they are.
    ''' </summary>
    Private Sub CHK_Slope_Use_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Slope_Use.CheckedChanged
        Me.RibbonGroup48.Enabled = CHK_Slope_Use.Checked
        Me.Ribbon_SlopeCode.Enabled = CHK_Slope_Use.Checked
    End Sub

    Private Sub CHK_UseSlopeCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseSlopeCode.CheckedChanged
        ' The code-selection button is shown only while the checkbox is checked. Nothing else
        ' changes here.
        Me.BTN_SelectSlopeCode.Visible = CHK_UseSlopeCode.Checked

    End Sub


End Class
End Namespace
