' Turns the wizard form's inputs into a ready-to-run design section and, for some problem types, a
' 3D model of the project. Launch_Wizard_Model first empties the design section DS and the stage
' list S. A Select Case on the problem type then picks the staging routine, and GoTo labels let
' some types skip later steps. Surcharges, tieback sizing, soil-code design sections, structural
' code settings and per-stage pressure and beam options follow in that order, because each later
' step reads the supports and stages the earlier ones created. The water value and wall index
' captured early are written back to every wall at the end, and the closing 3D blocks act on the
' project P3 rather than on DS alone.
Imports DEEPEX2014.TranslationServices

Imports DEEPEX2014.ModMain
Imports DeepExCloud
Imports DeepExLinkCsharp
Imports dxSectionTriangulator
Imports MathNet.Numerics
Imports Microsoft.VisualBasic.CompilerServices

Namespace DEEPEX2014

Partial Class FRM_Wizard
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' tempB1, tempB2 and UseFEM are the conventional, springs and finite-element switches. They
    ''' are ByRef so a circular-shaft override below reaches the caller, and they are later copied
    ''' into DS.UseConventional, DS.UseSprings and DS.UseFE. nDes is the index of DS among
    ''' P3.DesignSections and becomes the link target for generated sections. Text box values are
    ''' converted implicitly to Double, so a non-numeric entry raises an exception wherever no Try
    ''' surrounds the read.
    ''' </summary>
    Private Sub Launch_Wizard_Model(ByRef FRM As FRM_Wizard, ByRef MyW As WallInstance, ByRef S As List(Of StageHolder), ByRef INF As ProjectInformation, ByRef DS As DesignSection, ByRef nDes As Integer, ByRef tempB1 As Boolean, ByRef tempB2 As Boolean, ByRef UseFEM As Boolean, ByRef P3 As Project3D_Deep)

        Dim i As Integer
        Dim j As Integer
        ' itemp ends up as the wall section index written to every wall after SET_SURCHARGES.
        ' Before that point it changes only when an existing wall is chosen or in the case 18 and
        ' case 12/24 branches, so in other runs every wall receives -1.
        Dim itemp As Integer = -1
        Dim ZZ As Double
        Dim NS As Integer

        ' UT is read once from the project's general info and is reapplied to DS.ProjectInfo,
        ' DS.MyInfo and the project general info, so all three end with the same unit system.
        Dim UT As Integer = MOD_3D_Project.Project3D.GeneralInfo.UnitSystem

        EnableWallFrictionAdjust = True
        EnableSlopeAngleAdjust = True
        EnableEqKpChanges = True

        ' A circular shaft whose wall is not treated as lagging is forced to springs only:
        ' conventional and FE are switched off before the flags are copied into DS further down.
        If FRM.RB_CircularShaft.Checked Then
            If Not FRM.CHK_TreatWallAsLagging.Checked Then
                tempB2 = True
                tempB1 = False
                UseFEM = False
            End If
        End If

        ' Checking the cantilever radio button for gravity walls matters later, because the Case
        ' Else path calls WizardSupports only when RB_Cantilever is unchecked.
        If MyProblemType = ProblemType_GravityWall Then
            RB_Cantilever.Checked = True
        End If

        Dim L2 As Double
        Dim MSG As String
        Dim sDSNAME As String


        Dim CurrentWall As New MOD_Walls.Wall
        ' CurrentWall is the wall section picked in the combo box; the circular 3D block near the
        ' end reads its WallType and sheet widths.
        MyW.MyWallIndex = CBX_WallSections.SelectedIndex

        CurrentWall = P3.WallSections(MyW.MyWallIndex)


        Dim zws As Double


        ' Converts the design sections from the project unit system to UT only when P3 holds at
        ' most one design section and the two systems differ.
        If P3.DesignSections.GetUpperBound(0) <= 0 Then
            If UT <> MOD_3D_Project.Project3D.GeneralInfo.UnitSystem Then
                ModifyUnitsNew(MOD_3D_Project.Project3D.GeneralInfo.UnitSystem - 1, UT - 1, UnitConvert, True, P3.DesignSections, True, P3)
            End If
        End If

        ' zws keeps the Water.g value of the first wall from before the rebuild; it is written
        ' back to every wall after SET_SURCHARGES and again after SKIP_TIEBACK_SETUP, and only the
        ' quay setup replaces it.
        zws = DS.Staging(0).Water.g

        ' Every load, support and element collection is emptied, so running the wizard again on an
        ' existing section starts from empty collections instead of adding to the old ones.
        DS.ProjectInfo.UnitSystem = UT
        DS.ShapeType = 0
        DS.UseRightWall = False
        DS.Supports.Clear()
        DS.Surcharges.Clear()
        DS.LineLoads.Clear()
        DS.PorePressureLines.Clear()
        DS.PrescribedLoads.Clear()
        DS.WaleBeams.Clear()

        DS.WallElements.Clear()
        DS.SlopeStageAssumptions.Clear()
        DS.MomentLoads.Clear()
        DS.SoilReinforcements.Clear()
        DS.StoneColumns.Clear()
        DS.MeshRefinements.Clear()

        DS.STAT_Use = False

        DS.Trains.Clear()

        DS.DontUseWalls = False

        ' S is reduced to a single new StageHolder so that S(0) exists for Wizard_GetMyWall to
        ' fill.
        S.Clear()
        S.Add(New StageHolder())

        DS.UseCustomLineMode = False
        DS.EQ_SeismicModeTwoWalls = 0

        ' Older wall sections may have no lagging settings, and later code could read them, so a
        ' default object is created here.
        If CurrentWall.Lag_Settings Is Nothing Then CurrentWall.Lag_Settings = New LaggingAnalysisSettings

        Wizard_GetMyWall(FRM, S(0).MyWall, DS.ProjectInfo, P3)

        ' The chosen section index is clamped to the valid range, so an unselected combo (-1) maps
        ' to section 0 and an index past the end maps to the last section.
        If FRM.CHK_UseExistingWall.Checked Then
            itemp = FRM.CBX_WallSections.SelectedIndex
            itemp = Math.Max(itemp, 0)
            itemp = Math.Min(itemp, P3.WallSections.GetUpperBound(0))
            S(0).MyWall.MyWallIndex = itemp
            S(0).MyWall.MyWallIndexTag = P3.WallSections(itemp).Tag
        End If

        ' Wall top and length come straight from the text boxes, and L2 is half of the width
        ' TXT_B, for example 30 gives 15.
        S(0).MyWall.Top = TXT_Top.Text
        S(0).MyWall.L = TXT_Hwall.Text
        ' L2 is read before the tiered branch rewrites TXT_B, so the right boundary set for tiered
        ' walls later uses half of the width as typed, not the doubled tier setback.
        L2 = TXT_B.Text
        L2 = 0.5 * L2

        Dim zt1, zt2, ws2 As Double
        ' For tiered walls the first grid row defines the lowest wall: its length is the sum of
        ' the first two columns and the width box becomes twice the third column. For example, 5
        ' and 10 give L = 15, and a third column of 8 writes 16 to TXT_B.
        If FRM.MyProblemType = ProblemType_TieredWall Then
            If DGV_Tiers.Rows.Count > 0 Then
                zt1 = DGV_Tiers(0, 0).Value
                zt2 = DGV_Tiers(1, 0).Value
                ws2 = DGV_Tiers(2, 0).Value
                S(0).MyWall.L = zt1 + zt2
                TXT_B.Text = ws2 * 2
            End If
            TXT_h2.Text = TXT_h2c.Text
            TXT_h2B.Text = TXT_h2c.Text
        End If
        ' Wall elements and wales are cleared again right before WizardModelDimensions lays out
        ' the model extents and ResetProjectInfo restores the unit labels for UT.
        DS.WallElements.Clear()
        DS.WaleBeams.Clear()
        WizardModelDimensions(FRM, DS, UT)
        ResetProjectInfo(DS.ProjectInfo, UT)

        ' Each support is reattached to wall 0 with no end wall (-1); the right-wall code depends
        ' on this pairing to decide which supports to mirror. Errors are swallowed.
        Try
            For i = 0 To DS.Supports.Count - 1
                DS.Supports(i).WallIndex = 0
                DS.Supports(i).WallIndexEnd = -1
            Next i
        Catch ex As Exception

        End Try
        ' ShapeType is 0 by default, 2 for a circular shaft, and 1 for problem type 7, which also
        ' reads ExcavationLength from TXT_B2. The type 7 check runs last, so it wins over the
        ' circular setting.
        DS.ShapeType = 0


        If FRM.RB_CircularShaft.Checked Then
            DS.ShapeType = 2
            DS.IgnoreWallHoopAction = FRM.CHK_IgnoreHoop.Checked
        End If

        Select Case FRM.MyProblemType
            Case 7
                DS.ShapeType = 1
                DS.ExcavationLength = TXT_B2.Text
        End Select

        DS.MyInfo = DS.ProjectInfo

        ' Heel blocks, wales and the base footing flag are reset before staging, so only the
        ' type-specific routine below can add them back.
        DS.HeelBlocks.Clear()
        DS.WaleBeams.Clear()
        DS.Staging(0).MyWall.HasBaseFooting = False

        Select Case FRM.MyProblemType


            ' For case 5 the user chooses whether impact stresses from the deadman wall are
            ' reduced. The answer is passed as tempB3 to WizardStagesDeadManWall, and the GoTo
            ' then skips custom pressures, time stages, the copying of the analysis switches into
            ' DS, and the tiered and right-wall setup.
            Case 5


                Dim tempB3 As Boolean = False


                MSG = "Would you like us to adjust impact stresses from the deadman wall so that interaction takes place only on the last stages (default 0.667 factor)?" & vbCrLf
                MSG = MSG & "You can adjust these factors afterwards from the passive pressures drop down when a conventional analysis is performed."


                If (MsgBox(MSG, MsgBoxStyle.YesNo, MyProgName & ":  Deadman wall option") = MsgBoxResult.Yes) Then
                    tempB3 = True
                End If


                ' The wall length is set on the staged wall directly because this path skips
                ' WizardStages.
                DS.Staging(0).MyWall.L = TXT_Hwall.Text


                WizardStagesDeadManWall(FRM, INF, DS, tempB1, tempB2, tempB3, P3)

                GoTo SET_SURCHARGES

            Case 18

                ' Case 18 builds MSE elements and stages; itemp takes the wall index the routine
                ' assigned, and the permanent MSE checkbox adds seismic settings.
                WizardSetMSEwallWithElementsAndStages(FRM, DS, P3, INF)
                itemp = DS.Staging(0).MyWall.MyWallIndex
                If CHK_PermanentMSE.Checked Then
                    WizAddMSE_EQ(DS, P3)
                End If

            Case 17
                ' Case 17 passes zws by reference, so the MSE with gravity wall routine can change
                ' the water value that is later written to all walls.
                WizardSetMSEwallWithGravityWallAndStages(FRM, DS, P3, INF, zws)

                If CHK_PermanentMSE.Checked Then
                    WizAddMSE_EQ(DS, P3)
                End If

            ' All other problem types go through the generic path: supports (unless cantilever),
            ' optional quay setup, staging, and per-type extras.
            Case Else


                'also for quay walls   with heel 2
                DS.Supports.Clear()


                If Not FRM.RB_Cantilever.Checked Then

                    Try
                        ' Support generation errors are swallowed, so a failed WizardSupports call
                        ' leaves the support list empty and staging continues.
                        WizardSupports(DS.Supports, FRM, DS, P3)
                    Catch ex As Exception

                    End Try

                End If

                ' Quay, quay segmental, type 16, wave barrier and gravity wall types add dredging
                ' through WizardSetupQuayProblem and refresh zws from it. Every type except
                ' gravity wall then leaves the outer Select (also on an exception), so
                ' WizardStages and the support temperature loop are not run for them.
                If FRM.MyProblemType = ProblemType_QuayWall Or FRM.MyProblemType = ProblemType_QuayWallSegmental Or MyProblemType = 16 Or MyProblemType = ProblemType_QuayWall_WaveBarrier Or FRM.MyProblemType = ProblemType_GravityWall Then
                    Try
                        'now add dredging for quay wall
                        WizardSetupQuayProblem(DS, P3)
                        zws = DS.Staging(0).Water.g
                        If FRM.MyProblemType = ProblemType_GravityWall Then
                            'skip extra supports.
                        Else
                            Exit Select
                        End If
                    Catch ex As Exception
                        Exit Select
                    End Try
                End If

                ' Breakwaters are staged entirely by the command center from the initial template;
                ' non-circular walls use WizardStages plus per-type extras; circular shafts use
                ' one of three liner staging routines.
                If FRM.MyProblemType = ProblemType_BreakwaterWall Then


                    DeepCommandCenter.HandleWizardForBreakWaters2D(DS, P3, BreakWaterTemplateInitial)

                ElseIf Not FRM.RB_CircularShaft.Checked Then

                    WizardStages(FRM, DS.Staging(0), INF, DS, tempB1, tempB2, P3)

                    Select Case MyProblemType
                        Case 4
                            ' Case 4 adds heel blocks after the stages exist, since the blocks are
                            ' tied to the staged wall.
                            WizardSetHeelBlocks(FRM, DS)

                        Case 12, 24
                            ' Cases 12 and 24 add underpinning elements and can move tieback
                            ' activation to after the excavation stage; itemp takes the first wall
                            ' index of DS.
                            WizardSetUnderpinElements(FRM, DS, P3)
                            If FRM.CHK_SegUnderPin_TiebacksAfterExc.Checked Then
                                WizardActivateTiebacksAfterExcStage(DS)
                            End If

                            itemp = DS.MyWallIndex(0)


                            ' With soil nails, fixed lengths taper with depth below the wall top,
                            ' starting from the first support's Lfix. Nails in the top half of the
                            ' wall height TXT_D keep that length, and deeper ones lose length
                            ' linearly down to half. For example, LF0 = 10 and L01 = 20 leave a
                            ' nail at depth 15 with 10 - (15-10)/10·0.5·10 = 7.5, and one at depth
                            ' 20 with 5.
                            If CHK_UseSoilNails.Checked Then
                                If DS.Supports.Count > 0 Then
                                    Dim LF0, L01, z1, ZT As Double
                                    LF0 = DS.Supports(0).Lfix
                                    L01 = TXT_D.Text
                                    For Each TB As Support In DS.Supports
                                        z1 = DS.Staging(0).MyWall.Top - TB.Z
                                        If z1 > 0.5 * L01 Then
                                            ZT = (z1 - L01 * 0.5) / (0.5 * L01) * 0.5 * LF0

                                            TB.Lfix = Math.Round(LF0 - ZT, 1)
                                        End If
                                    Next
                                End If
                            End If

                        ' Case 23 switches off the base wall in the first stage, rechecks stage
                        ' items, and jumps past the support temperature loop.
                        Case 23
                            DS.Staging(0).S(0).BaseWallIsActive = False
                            Recheck_StagesAndItems(DS, 0, P3)
                            GoTo STAGES_DONE
                    End Select
                Else

                    ' Sequential circular shafts stage liners in sequence and then add wall
                    ' elements. Otherwise a non-segmented shaft uses plain liner staging, while a
                    ' segmented (drop-down) shaft first removes all supports.
                    If FRM.CHK_CircWallInSequence.Checked Then
                        WizardStagesCircularWithLinersSequential(FRM, DS.Staging(0), INF, DS, tempB1, tempB2, P3)
                        WizardSetWallElementsCircularShaft(FRM, DS, P3)
                    Else

                        If Not FRM.RB_SegmentedWall.Checked Then
                            WizardStagesCircularWithLiners(FRM, DS.Staging(0), INF, DS, tempB1, tempB2, P3)

                        Else
                            DS.Supports.Clear()
                            WizardStagesCircularWithLinersSequentialDropDownShaft(FRM, DS.Staging(0), INF, DS, tempB1, tempB2, P3)
                        End If
                    End If
                End If

                NS = DS.GetNumberOfStages
                ' Support types 1 and 2 get the thermal coefficient and the same temperature in
                ' every stage slot of their IsActive array.
                If DS.Supports.Count <> 0 Then
                    For i = 0 To DS.Supports.Count - 1
                        If DS.Supports(i).Type = 1 Or DS.Supports(i).Type = 2 Then
                            DS.Supports(i).BetaTemp = TXT_BetaTemp.Text
                            Dim UB As Integer = DS.Supports(i).IsActive.GetUpperBound(0)
                            For k2 = 0 To UB
                                DS.Supports(i).Temperature(k2) = TXT_Temperature.Text
                            Next
                        End If
                    Next
                End If

        End Select

' Loops run from 0 to GetNumberOfStages, so that value is treated as the last stage index, not as
' a count. Custom pressures are generated for every stage of the first wall.
STAGES_DONE:
        Dim NST As Integer = DS.GetNumberOfStages 'total stages not DS...

        For i = 0 To NST
            GenerateCustomPressures(DS.Staging(0).S(i), DS.Staging(0).MyWall)
        Next

        ' Time stages are assigned after custom pressures and before the analysis switches are
        ' copied.
        WizardTimeStages(FRM, DS.Staging(0).S)
        NS = DS.GetNumberOfStages


        DS.UseConventional = tempB1
        DS.UseSprings = tempB2
        DS.UseFE = UseFEM
        DS.NL_ANALYSIS_TYPE = 0


        ' The nonlinear analysis type becomes 1 only when both conventional and springs analyses
        ' are on and the LEM option is checked; every other case stays at 0.
        If DS.UseConventional And DS.UseSprings Then
            If CHK_NL_USE_LEM.Checked Then DS.NL_ANALYSIS_TYPE = 1
        End If


        ' Quay walls keep the stage names their setup gave them; every other type is renamed
        ' "Stage n", and every stage is included in the report.
        For i = 0 To NS
            If MyProblemType <> ProblemType_QuayWall Then
                DS.Staging(0).S(i).Name = "Stage " & i
            End If
            DS.Staging(0).S(i).IncludeInReport = True
        Next


        ' Each tier row after the first adds one wall on the right. zz1 steps down from the wall
        ' top by each row's height, and zz is that height plus the row's second column. For
        ' example, top 100 with first-row height 5 starts zz1 at 95; a second row of 6 and 4 gives
        ' zz1 = 89 and zz = 10.
        If FRM.MyProblemType = ProblemType_TieredWall Then
            If DGV_Tiers.Rows.Count > 1 Then

                Dim za, zz1, hw2, dx1, dx2, w22 As Double


                za = DGV_Tiers(0, 0).Value
                zz1 = DS.Staging(0).MyWall.Top - za

                hw2 = TXT_h2c.Text

                For i = 1 To DGV_Tiers.Rows.Count - 1

                    za = DGV_Tiers(0, i).Value
                    zz1 = zz1 - za
                    dx1 = DGV_Tiers(1, i).Value
                    w22 = DGV_Tiers(2, i).Value
                    dx2 = DGV_Tiers(3, i).Value
                    Dim dx3 As Double = DGV_Tiers(4, i).Value

                    zz = za + dx1

                    DeepCommandCenter.AddTiebackWallTierOnRight(P3, DS, nDes, zz1, zz, dx2, dx3, hw2, w22, 1)

                    DS.UseRightWall = True
                Next
                ' The right surface of the last wall added is extended to LongestL in every stage,
                ' and the project right boundary is moved there too.
                Dim ntemp As Integer = DS.GetNumberOfWalls
                Dim LongestL As Double
                LongestL = L2


                For j = 0 To DS.GetNumberOfStages
                    DS.Staging(ntemp).S(j).SurfaceR(DS.Staging(ntemp).S(j).SurfaceR.GetUpperBound(0)).X = LongestL
                Next
                DS.ProjectInfo.Right = LongestL
                DS.MyInfo.Right = LongestL

                ' Water tables of all tiered walls follow the first-stage water level of wall 0.
                DeepCommandCenter.SetWaterTablesTieredWalls(DS, DS.Staging(0).S(0).Water.Z)


                DS.UseRightWall = True


            End If
        End If

        ' A right wall sets the wall count to one extra wall and resizes staging. The right ground
        ' surface ends at the left wall X plus its section width plus the smaller of the two
        ' widths; TXT_B2 counts only for problem type 8. For example, X = 0, width 1, B = 30 and
        ' B2 = 20 give 21.
        If FRM.CHK_UseRight.Checked Then
            DS.SetNumberOfWalls(1)
            DS.UseRightWall = True
            DS.RedimPreserveStaging(DS.GetNumberOfStages)
            Try
                Dim W1, W2 As Double

                W1 = TXT_B.Text
                W2 = TXT_B.Text
                If FRM.MyProblemType = 8 Then W2 = TXT_B2.Text

                Dim WSEL As Double
                WSEL = Math.Min(W1, W2)

                For i = 0 To DS.GetNumberOfStages
                    DS.Staging(0).S(i).SurfaceR(DS.Staging(0).S(i).SurfaceR.GetUpperBound(0)).X =
                        DS.Staging(0).MyWall.X + P3.WallSections(DS.Staging(0).MyWall.MyWallIndex).GetSectionWidth + WSEL
                Next
            Catch ex As Exception

            End Try

            ' ADD_RIGHTWALL builds the second wall's stages from the first wall's stages, so it
            ' must run after the first wall's surfaces are final.
            DeepCommandCenter.ADD_RIGHTWALL(DS.Staging(0).S, DS.Staging(1).S, DS.ProjectInfo, DS, P3)

            ' For cofferdams each right-wall stage gets a level surface at the left excavation
            ' level and the left water level as its excavation-side water, with both walls on
            ' water type 2.
            If MyProblemType = ProblemType_Cofferdam Or MyProblemType = ProblemType_Cofferdam_3D Then
                For i = 0 To DS.GetNumberOfStages
                    DS.SetLevelSurface(DS.Staging(0).S(i).GetSurfaceELleft, 1, 1, i, i, P3)
                    DS.Staging(1).S(i).Water.Zexc = DS.Staging(0).S(i).Water.Z
                    DS.Staging(0).S(i).Water.Type = 2
                    DS.Staging(1).S(i).Water.Type = 2
                Next
                DS.Staging(1).S(0).Water.Z = DS.Staging(0).S(0).Water.Z
            End If

            ' Supports of types 1 and 3 span to wall 1. For problem type 6 every other support
            ' spans too, with angle 180, free length TXT_B and no fixed length. Otherwise each
            ' support on wall 0 with no end wall is copied onto wall 1 at its center X. The Do
            ' loop restarts the For loop after each copy from the next index, and it ends once a
            ' pass finishes without copying.
            Dim SS As Integer = 0

            Try
                Do
                    For i = SS To DS.Supports.Count - 1
                        If DS.Supports(i).Type = 1 Or DS.Supports(i).Type = 3 Then
                            DS.Supports(i).WallIndexEnd = 1
                        Else

                            If FRM.MyProblemType = 6 Then
                                DS.Supports(i).WallIndexEnd = 1
                                DS.Supports(i).Angle = 180.0#
                                DS.Supports(i).Lfree = TXT_B.Text
                                DS.Supports(i).Lfix = 0
                                'update lfree
                            Else
                                If DS.Supports(i).WallIndex = 0 And DS.Supports(i).WallIndexEnd = -1 Then
                                    NS = DS.Supports.Count - 1
                                    Dim mangle As Double
                                    mangle = DS.Supports(i).Angle

                                    NS = NS + 1
                                    Dim j2 As New Support()
                                    CopySupport(DS.Supports(i), j2, False, True, False)
                                    DS.Supports.Add(j2)
                                    DS.TagManager.SetLastSupportTagAndIndex(DS)

                                    NS = DS.Supports.Count - 1

                                    ' The copy carries WallIndex 1, so it does not match the wall
                                    ' 0 test and is never copied again.
                                    DS.Supports(NS).X = DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W / 2
                                    DS.Supports(NS).WallIndex = 1
                                    DS.Supports(NS).WallIndexEnd = -1
                                    SS = i + 1

                                    ' Wales and braces are mirrored as 180 minus the angle, so 15
                                    ' gives 165. Other types are rotated instead: 15 gives 105,
                                    ' 120 gives 30, -120 gives 60, and values that match no range,
                                    ' such as exactly 90, get 180 added (270).
                                    Select Case DS.Supports(i).Type
                                        Case 0 'wale
                                            DS.Supports(NS).Angle = 180.0# - mangle
                                        Case 2 'brace
                                            DS.Supports(NS).Angle = 180.0# - mangle

                                        Case Else
                                            If mangle < 90 And mangle > -90 Then
                                                DS.Supports(NS).Angle = mangle + 90.0# 'for surcharge directions..is X sense.
                                            ElseIf mangle > 90 And mangle < 270 Then
                                                DS.Supports(NS).Angle = mangle - 90.0#
                                            ElseIf mangle > -270 And mangle < -90 Then
                                                DS.Supports(NS).Angle = mangle + 180.0#
                                            Else
                                                DS.Supports(NS).Angle = mangle + 180.0#
                                            End If
                                    End Select
                                    GoTo NEXT_SS
                                End If
                            End If
                        End If
                    Next
                    Exit Do
NEXT_SS:
                Loop
            Catch ex As Exception

            End Try

        Else
            ' Without a right wall the flag is cleared explicitly, though the tiered branch may
            ' have set it; DS gets it again near the end if more than one wall exists.
            DS.UseRightWall = False
        End If

' Surcharges are added for every stage of the first wall; case 5 jumps straight here after its own
' staging.
SET_SURCHARGES:
        NS = DS.GetNumberOfStages

        WizardSurcharges(FRM, NS, DS.Staging(0).MyWall, DS, P3)

        Dim item As Integer = itemp

        Dim k As Integer
        Dim j4 As Integer
        NS = DS.GetNumberOfStages


        Dim nw As Integer = DS.GetNumberOfWalls


        ' MSE precast panel models with more than one wall leave the first wall's BaseWallIsActive
        ' flags untouched and switch on only the other walls; all other models switch it on for
        ' every wall and stage.
        Dim UseMSE_StringentCondition As Boolean = False


        If MyProblemType = ProblemType_MSE_PrecastPanels Then
            If nw > 0 Then
                UseMSE_StringentCondition = True
            End If
        End If


        ' Each wall receives the same wall section index (item) and the saved water value zws.
        For i = 0 To nw
            DS.Staging(i).MyWall.MyWallIndex = item
            DS.Staging(i).Water.g = zws
            If Not UseMSE_StringentCondition Then
                For j4 = 0 To NS
                    DS.Staging(i).S(j4).BaseWallIsActive = True
                Next
            Else
                'differing wall tops...
                If i > 0 Then
                    For j4 = 0 To NS
                        DS.Staging(i).S(j4).BaseWallIsActive = True
                    Next
                End If
            End If

            ' These quay and MSE types then switch the base wall off again in stage 0 for every
            ' wall.
            If MyProblemType = ProblemType_QuayWall Or MyProblemType = ProblemType_QuayWallSegmental Or MyProblemType = 16 Or MyProblemType = ProblemType_MSE_PrecastPanels Or MyProblemType = ProblemType_MSE_BlockWall Or MyProblemType = ProblemType_QuayWall_WaveBarrier Then
                DS.Staging(i).S(0).BaseWallIsActive = False
            End If

            ' All four end fixities are set for each wall.
            DS.Staging(i).MyWall.FIX_ROT_bot = True
            DS.Staging(i).MyWall.FIX_ROT_top = True
            DS.Staging(i).MyWall.FIX_TR_bot = True
            DS.Staging(i).MyWall.FIX_TR_top = True

            DS.Staging(i).MyWall.CIRC_TOL.TOL_PERCENT = 1.0#
            ' The minimum circular tolerance is 10 scaled by the ratio of the DX conversion
            ' factors of unit entry 1 and the project unit entry, rounded to 5 decimals; when the
            ' project unit system is 2 the ratio is 1 and the value stays 10.
            DS.Staging(i).MyWall.CIRC_TOL.TOL_MIN = Math.Round(10 * UnitConvert(1).DX / UnitConvert(MOD_3D_Project.Project3D.GeneralInfo.UnitSystem - 1).DX, 5)

        Next

        NS = DS.GetNumberOfStages

        ' Right-wall stages are renamed to match the left wall's "Stage n" names.
        If DS.UseRightWall Then
            For i = 0 To NS
                DS.Staging(1).S(i).Name = "Stage " & i
            Next
        End If

        ' Toe auto-design settings are copied from the form for a single wall without springs, and
        ' for problem types 2 and 8 and both cofferdam types in the other case; any other
        ' combination leaves DEEP_RED as it was.
        If Not DS.UseRightWall And Not DS.UseSprings Then

            If FRM.CHK_Toe_AutoDesign.Checked Then
                DS.DEEP_RED.Toe_DL = FRM.RTXT_TOE_DL.Text
                DS.DEEP_RED.Toe_FS = FRM.TXT_ToeMinFS.Text
                DS.DEEP_RED.Toe_FS_Cantilever = FRM.TXT_ToeMinFS_CANT.Text
                DS.DEEP_RED.Use_Toe_FS = True
            Else
                DS.DEEP_RED.Use_Toe_FS = False
            End If
        Else
            If MyProblemType = 2 Or MyProblemType = 8 Or MyProblemType = ProblemType_Cofferdam Or MyProblemType = ProblemType_Cofferdam_3D Then


                If FRM.CHK_Toe_AutoDesign.Checked Then
                    DS.DEEP_RED.Toe_DL = FRM.RTXT_TOE_DL.Text
                    DS.DEEP_RED.Toe_FS = FRM.TXT_ToeMinFS.Text
                    DS.DEEP_RED.Toe_FS_Cantilever = FRM.TXT_ToeMinFS_CANT.Text
                    DS.DEEP_RED.Use_Toe_FS = True
                Else
                    DS.DEEP_RED.Use_Toe_FS = False
                End If
            End If
        End If

        ' With toe auto-design, each stage of each wall takes the hydraulic and axial
        ' factor-of-safety options. Axial geotechnical checking also switches on the axial
        ' calculations it relies on.
        If FRM.CHK_Toe_AutoDesign.Checked Then

            For item = 0 To DS.GetNumberOfWalls

                For i = 0 To DS.GetNumberOfStages
                    DS.Staging(item).S(i).USE_FS_HYD_ForOpt = CHK_UseFShyd.Checked
                    DS.Staging(item).S(i).Use_FS_AxialGeotech_ForOpt = CHK_UseAxialFSgeo.Checked
                    If DS.Staging(item).S(i).Use_FS_AxialGeotech_ForOpt Then
                        DS.Staging(item).S(i).Calculate_AxialGEO = True
                        DS.Staging(item).S(i).UseWallAxial = True
                    End If
                Next
            Next
        End If


        ' Project info is reset for UT on DS.ProjectInfo, DS.MyInfo and the project general info,
        ' so all three agree before the grid and extents are set.
        ResetProjectInfo(DS.ProjectInfo, UT)
        ResetProjectInfo(DS.MyInfo, UT)
        ResetProjectInfo(MOD_3D_Project.Project3D.GeneralInfo, UT)

        ' Unit systems 2 and above get grid steps of 2/1; lower systems get 10/5.
        If Not DS.MyInfo.UnitSystem < 2 Then
            DS.GlobalXY.MajorGridY = 2
            DS.GlobalXY.MinorGridY = 1
            DS.GlobalXY.MajorGridX = 2
            DS.GlobalXY.MinorGridX = 1
        Else
            DS.GlobalXY.MajorGridY = 10
            DS.GlobalXY.MinorGridY = 5
            DS.GlobalXY.MajorGridX = 10
            DS.GlobalXY.MinorGridX = 5
        End If

        DS.MyInfo = DS.ProjectInfo

        ' The plot window takes the project info boundaries, and the axis titles carry the length
        ' unit.
        DS.GlobalXY.Xmin = DS.ProjectInfo.Left
        DS.GlobalXY.Xmax = DS.ProjectInfo.Right
        DS.GlobalXY.Ymax = DS.ProjectInfo.Top
        DS.GlobalXY.Ymin = DS.ProjectInfo.Bottom

        DS.GlobalXY.Xtitle = "X (" & DS.MyInfo.UnitL & ")"
        DS.GlobalXY.Ytitle = "Z (" & DS.MyInfo.UnitL & ")"

        ' The boring index is one past the combo selection, clamped between 1 and the last boring,
        ' so entry 0 of P3.Borings is not chosen here. For example, an unselected combo (-1) gives
        ' 0 and is raised to 1.
        DS.BoringIndex = CBX_Borings.SelectedIndex + 1
        DS.BoringIndex = Math.Max(DS.BoringIndex, 1)
        DS.BoringIndex = Math.Min(DS.BoringIndex, P3.Borings.Count - 1)
        ' The SPT index changes only for selections of 1 or more; otherwise DS keeps its current
        ' value.
        If CBX_SPTS.SelectedIndex >= 1 Then
            DS.SPTindex = CBX_SPTS.SelectedIndex
        End If
        ' Active and passive thrust calculators are set after the stages are complete, since they
        ' apply per stage.
        WizardStagesSetActivePassiveThurstCalculators(DS)

        Dim QQQ As Double, QQQ2 As Double
        Dim B_EST As Boolean
        Try

            ' Quay walls skip tieback prestress generation but continue to the free-length and
            ' soil-nail steps. Both MSE types jump to SKIP_TIEBACK_SETUP, which also skips
            ' free-length sizing, soil nails and the type 6 side reversal.
            If MyProblemType = ProblemType_QuayWall Then
            ElseIf MyProblemType = ProblemType_MSE_PrecastPanels Then
                GoTo SKIP_TIEBACK_SETUP
            ElseIf MyProblemType = ProblemType_MSE_BlockWall Then
                GoTo SKIP_TIEBACK_SETUP
            Else

                ' With support index 0 and estimating or prestress checked, tieback properties
                ' come from the design and prestress loads. Case 5 works on the second wall's
                ' stages and passes no prestress flag; all other types use the first wall and the
                ' prestress checkbox.
                If FRM.CBX_Support.SelectedIndex = 0 Then
                    If FRM.CHK_TB_EST.Checked Or FRM.CHK_IncludePrestressTiebacks.Checked Then
                        B_EST = FRM.CHK_TB_EST.Checked

                        QQQ = FRM.TXT_TBdesign.Text
                        QQQ2 = FRM.TXT_TBprestress.Text
                        If MyProblemType = 5 Then
                            Wizard_GenerateTiebackProperties_Prestress(QQQ, QQQ2, DS, DS.GetNumberOfStages, P3.Borings(DS.BoringIndex), B_EST, False, DS.Staging(1).S, P3)
                        Else
                            Wizard_GenerateTiebackProperties_Prestress(QQQ, QQQ2, DS, DS.GetNumberOfStages, P3.Borings(DS.BoringIndex), B_EST, FRM.CHK_IncludePrestressTiebacks.Checked, DS.Staging(0).S, P3)
                        End If
                    End If
                End If

            End If
        Catch ex As Exception

        End Try


        If FRM.CBX_Support.SelectedIndex = 0 Then

            ' Free-length sizing is skipped for types 5 and 6. For the others the method code is
            ' the combo index minus 1, so index 1 gives method 0 and index 0 skips sizing
            ' altogether.
            If FRM.CBX_TiebackFreeLength.SelectedIndex >= 1 Then
                If FRM.MyProblemType = 6 Then
                    'do nothing
                ElseIf FRM.MyProblemType = 5 Then
                Else

                    Dim STR_CODE As Integer
                    STR_CODE = FRM.CBX_TiebackFreeLength.SelectedIndex - 1

                    DS.AutoTiebackMethod = STR_CODE

                    Try
                        DS.AutoSizeTiebackSupports(P3.Soils, P3.Borings(DS.BoringIndex), STR_CODE, DS.UseCustomLineMode, P3)
                    Catch ex As Exception

                    End Try
                End If
            End If

            ' For segmented underpin and soil nail walls, soil nails switch off automatic tieback
            ' sizing (-1). Type 0 supports that do not span to another wall get a free length of
            ' 2.0, or 0.5 when the unit system is above 1, and all prestress flags cleared.
            If FRM.CHK_UseSoilNails.Checked Then
                If FRM.MyProblemType = ProblemType_SegmentedUnderpin Or FRM.MyProblemType = ProblemType_SoilnailWall Then
                    DS.AutoTiebackMethod = -1

                    Dim Ch2 As Double = 2.0#
                    If DS.ProjectInfo.UnitSystem > 1 Then Ch2 = 0.5

                    Dim SPC As Double = Ch2

                    For Each TB As Support In DS.Supports
                        If TB.Type = 0 Then
                            If TB.WallIndexEnd < 0 Then
                                TB.Lfree = SPC
                                ArraySetVal(TB.IsPrestressed, 0)
                            End If
                        End If
                    Next


                End If
            End If
        End If

        ' Problem type 6 swaps the excavation sides after all supports are placed.
        If FRM.MyProblemType = 6 Then
            Wizard_ReverseExcavationSides(DS)
        End If

SKIP_TIEBACK_SETUP:
        ' Support and wall element lengths and support stage numbers are checked after every path
        ' has added its supports, including the MSE paths that jump here.
        DS.ExamineSupportAndWallElementLengths(True, P3)
        DS.ExamineSupportStageNumbers()

        For i = 0 To DS.GetNumberOfWalls
            DS.Staging(i).Water.g = zws
        Next

        ' FE and springs are treated as exclusive, with FE taking precedence.
        If DS.UseFE Then DS.UseSprings = False

        ' Every stage gets user tieback factors: geotechnical 2.0, structural mode 1 with 0.6, and
        ' an adaptive apparent Ka multiplier of 1.3. Displacements reset at stage 0 of each wall.
        DS.SupportElements.Clear()
        For i = 0 To DS.GetNumberOfWalls
            For item = 0 To DS.GetNumberOfStages
                DS.Staging(i).S(item).Use_UserTiebackGEOFS = True
                DS.Staging(i).S(item).FS_TiebackGEO = 2.0#

                DS.Staging(i).S(item).TiebackSTRmode = 1

                DS.Staging(i).S(item).FS_TiebackSTR = 0.6

                DS.Staging(i).S(item).Drive_AdaptiveApparent_mKa = 1.3

            Next
            DS.Staging(i).S(0).FE_resetdisps = True
        Next

        ' ItemTEMP counts the design sections made from soil-code cases (-1 for none). nIDX,
        ' N_SLOPE_FIX and SLoP_IDX grow together and hold each section index and its slope-case
        ' link.
        Dim ItemTEMP As Integer = -1
        Dim nIDX() As Integer
        Dim N_SLOPE_FIX() As Boolean
        Dim SLoP_IDX() As Integer
        Dim UseSlopeCase As Boolean
        Dim SlopeCaseIndex As Integer

        Dim positions As Integer

        ' Without the all-in-design-sections option only DS gets the first case of the soil code.
        ' Otherwise every case of the chosen code is spread over design sections inside a Try that
        ' swallows errors.
        If Not FRM.RB_Code_ALLinDS.Checked Then
            Wizard_GenerateSoilCodes(FRM, DS, positions, 0)
        Else
            Try
                positions = FRM.CBX_SoilCode.SelectedIndex
                j4 = SoilCodes(positions).S.Count - 1
                ' Without a base case, each case after the first gets its own section. When
                ' linking is on and a linked section with the same code already exists, DS is
                ' copied into it; otherwise a new section is appended at the end of
                ' P3.DesignSections.
                If Not FRM.CHK_CreateBaseCase.Checked Then

                    For i = 0 To j4
                        If Not SoilCodes(positions).S(i).UseOnlyInSlope Then
                            sDSNAME = ""
                            If i > 0 Then
                                k = nDes + i
                                ZZ = -1
                                If FRM.CHK_LinkDesignSection.Checked Then
                                    sDSNAME = nDes & ": "
                                    ZZ = ReturnLinkedDSindexWithSameSoilCode(P3.DesignSections, nDes, positions, i)
                                End If

                                If ZZ < 0 Then
                                    ADD_DesignSection(P3.DesignSections, True, P3)
                                    k = P3.DesignSections.GetUpperBound(0)
                                Else
                                    k = ZZ
                                    P3.DesignSections(nDes).Copy_DesignSection(P3.DesignSections(k), True, True, True, True, True, True, False, False, False, True, False, True, True, P3)
                                    P3.DesignSections(k).DoNotLinkAnalysisType = False
                                End If

                            End If

                            ' Section names combine the optional "nDes: " prefix, the code name
                            ' and the case name, and every generated section uses the boring
                            ' chosen for DS.
                            P3.DesignSections(k).Name = sDSNAME & SoilCodes(positions).Name & ": " & SoilCodes(positions).S(i).Name

                            P3.DesignSections(k).BoringIndex = DS.BoringIndex
                            Try

                                Wizard_GenerateSoilCodes(FRM, P3.DesignSections(k), positions, i)
                            Catch

                                i = i
                            End Try

                            ' Arrays are extended one slot at a time with ReDim Preserve, so their
                            ' last index always equals ItemTEMP.
                            ItemTEMP += 1
                            ReDim Preserve nIDX(ItemTEMP)
                            ReDim Preserve N_SLOPE_FIX(ItemTEMP)
                            ReDim Preserve SLoP_IDX(ItemTEMP)

                            nIDX(ItemTEMP) = k

                            N_SLOPE_FIX(ItemTEMP) = SoilCodes(positions).S(i).LinkCaseToSpecificSlopeCase
                            SLoP_IDX(ItemTEMP) = SoilCodes(positions).S(i).SlopeLinkCase

                            ' Sections after the first are linked back to nDes when linking is
                            ' checked; the others are unlinked with index -1.
                            If FRM.CHK_LinkDesignSection.Checked And i > 0 Then
                                P3.DesignSections(k).LinkToDesignSection = True
                                P3.DesignSections(k).LinkIndex = nDes
                            Else
                                P3.DesignSections(k).LinkToDesignSection = False
                                P3.DesignSections(k).LinkIndex = -1
                            End If

                        Else
                            ' Cases meant only for slope stability produce no section; the last
                            ' such case seen becomes the slope case offered below.
                            UseSlopeCase = True
                            SlopeCaseIndex = i
                        End If
                    Next i

                Else

                    ' With a base case, DS is renamed "Base Section - Service" with analysis
                    ' selection 6. Every non-slope case, the first included, then gets its own
                    ' section, and these are linked to nDes whenever linking is checked.
                    Try

                        Wizard_GenerateSoilCodes(FRM, P3.DesignSections(nDes), positions, 0) 'will apply base stuff but not used as we are only creating the dual mode..so apply with max(giti,0)
                    Catch

                        i = i
                    End Try

                    P3.DesignSections(nDes).AnalisysCodeSelection(positions, 0, 6, False, False)
                    P3.DesignSections(nDes).Name = "Base Section - Service" 'not slope...

                    For i = 0 To j4
                        If Not SoilCodes(positions).S(i).UseOnlyInSlope Then
                            sDSNAME = ""
                            k = nDes + 1 + i
                            ZZ = -1
                            If FRM.CHK_LinkDesignSection.Checked Then
                                sDSNAME = nDes & ": "
                                ZZ = ReturnLinkedDSindexWithSameSoilCode(P3.DesignSections, nDes, positions, i)
                            End If

                            If ZZ < 0 Then
                                ADD_DesignSection(P3.DesignSections, True, P3)
                                k = P3.DesignSections.GetUpperBound(0)
                            Else
                                k = ZZ
                                P3.DesignSections(nDes).Copy_DesignSection(P3.DesignSections(k), True, True, True, True, True, True, False, False, False, True, False, True, True, P3)
                                P3.DesignSections(k).DoNotLinkAnalysisType = False
                            End If

                            P3.DesignSections(k).Name = sDSNAME & SoilCodes(positions).Name & ": " & SoilCodes(positions).S(i).Name

                            P3.DesignSections(k).BoringIndex = DS.BoringIndex
                            Try

                                Wizard_GenerateSoilCodes(FRM, P3.DesignSections(k), positions, i)
                            Catch

                                i = i
                            End Try

                            ItemTEMP += 1
                            ReDim Preserve nIDX(ItemTEMP)
                            ReDim Preserve N_SLOPE_FIX(ItemTEMP)
                            ReDim Preserve SLoP_IDX(ItemTEMP)

                            nIDX(ItemTEMP) = k

                            N_SLOPE_FIX(ItemTEMP) = SoilCodes(positions).S(i).LinkCaseToSpecificSlopeCase
                            SLoP_IDX(ItemTEMP) = SoilCodes(positions).S(i).SlopeLinkCase

                            If FRM.CHK_LinkDesignSection.Checked Then
                                P3.DesignSections(k).LinkToDesignSection = True
                                P3.DesignSections(k).LinkIndex = nDes
                            Else
                                P3.DesignSections(k).LinkToDesignSection = False
                                P3.DesignSections(k).LinkIndex = -1
                            End If


                        Else 'skip the dual mode...for this special case though.
                            UseSlopeCase = True
                            SlopeCaseIndex = i
                        End If
                    Next i

                End If


                ' When a slope-only case exists and sections were generated, the user may apply it
                ' to every generated section's first slope record. A section whose case is linked
                ' to a specific slope case uses that one instead, and its tieback shear factors
                ' are reapplied. LangNumber 2 shows the prompt in its alternate language.
                If UseSlopeCase And ItemTEMP >= 0 Then

                    If LangNumber = 2 Then
                        sDSNAME = "Optione: Design sectioni codice di stabilita"

                        MSG = "Utente il codice di stabilita globale a la " & vbCrLf
                        MSG = MSG & "tutti nuove sectioni di scavo?" & vbCrLf
                        MSG = MSG & "(Applica DA: " & SoilCodes(positions).Name & ", Case: " & SoilCodes(positions).S(SlopeCaseIndex).Name & ")"

                    Else
                        sDSNAME = "Option: Design section global stability approach"
                        MSG = "This design norm has at least one design approach dedicated for slope stability." & vbCrLf
                        MSG = MSG & "Would you like to use this approach for all newly generated design sections?" & vbCrLf
                        MSG = MSG & "(Apply slope code Design approach: " & SoilCodes(positions).Name & ", Case: " & SoilCodes(positions).S(SlopeCaseIndex).Name & ")"

                    End If


                    If (MsgBox(MSG, MsgBoxStyle.YesNo, sDSNAME) = MsgBoxResult.Yes) Then
                        For i = 0 To ItemTEMP
                            P3.DesignSections(nIDX(i)).SlopeSR(0).UseCustomSoilCode = True
                            P3.DesignSections(nIDX(i)).SlopeSR(0).SoilCode_Index = positions
                            If Not N_SLOPE_FIX(i) Then
                                P3.DesignSections(nIDX(i)).SlopeSR(0).SoilCode_Case = SlopeCaseIndex
                            Else
                                P3.DesignSections(nIDX(i)).SlopeSR(0).SoilCode_Case = SLoP_IDX(i)
                            End If

                            P3.DesignSections(nIDX(i)).SlopeApplySlopeCaseTiebackShearFactors(P3.DesignSections(nIDX(i)).SlopeSR(0).SoilCode_Case, False)
                        Next

                    End If
                End If
            Catch

            End Try
        End If

        Dim zap As Integer

        ' Unless current settings are kept, the structural code is chosen from the radio buttons
        ' (the last checked one wins, default 0) and pushed to every design section with ZZ set to
        ' -1.
        If Not FRM.RB_STR_KeepCurrentSettings.Checked Then

            ZZ = -1

            zap = 0
            If FRM.RB_STR_ASD.Checked Then
                zap = ProblemType_TopDown
            End If
            If FRM.RB_STR_LRFD.Checked Then
                zap = 2
            End If
            If FRM.RB_STR_Italian_08.Checked Then
                zap = 3
            End If
            If FRM.RB_CN_Codes.Checked Then
                zap = ProblemType_Cantilever
            End If
            Try

                For i = 0 To P3.DesignSections.GetUpperBound(0)
                    P3.DesignSections(i).PassStructuralCodeSettingsToDS(zap, True, ZZ, P3)
                Next

            Catch
            End Try


        Else
            'keep current settings.
        End If

        ' When the soil code has a general code mode, the last generated section is checked
        ' against it; if it differs, the user may apply that mode's settings to every design
        ' section and reset their results.
        If ItemTEMP >= 0 Then
            If SoilCodes(positions).HasGeneralCodeMode Then
                i = SoilCodes(positions).GeneralCodeMode
                sDSNAME = ""
                MSG = ""


                MSG = "The current design standards appear to be inconsistent with the Design Approach combinations (Load combinations)." & vbCrLf
                MSG = MSG & "Would you like to apply the suggested structural and other settings?" & vbCrLf

                If GeneralCodeModes(i).ExamineDSconsistentWithCodeMode(P3.DesignSections(nIDX(ItemTEMP)), MSG) Then
                    sDSNAME = "Warning: Possible inconsistent standards"

                    If (MsgBox(MSG, MsgBoxStyle.YesNo, sDSNAME) = MsgBoxResult.Yes) Then
                        zap = -1
                        For i = 0 To P3.DesignSections.GetUpperBound(0)


                            P3.DesignSections(i).PassStructuralCodeSettingsToDS(SoilCodes(positions).GeneralCodeMode, True, zap, P3)
                            ResetCalculatedDesignSection(P3.DesignSections(i), False)
                        Next


                    End If
                End If

            End If
        End If

        ' The LEM surcharge distribution approach comes from the combo; the classical option equal
        ' to ProblemType_TopDown later forces it to 0.
        DS.OptUseDistributionSurchargeApproachLEM = CBX_DistributionApproach.SelectedIndex



        ' DEF_DIST, the passive softening depth, is 2 for unit system 1 and 0.5 otherwise.
        Dim DEF_DIST As Double = 0.5
        If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem = 1 Then DEF_DIST = 2
        Dim B_AskAboutSteepSupport As Boolean = False

        ' The steep-support adjustment prompt runs at most once, and only if at least one support
        ' is steep.
        For Each TB As Support In DS.Supports
            If TB.SupportIsSteep Then
                B_AskAboutSteepSupport = True
                Exit For
            End If
        Next

        If B_AskAboutSteepSupport Then DS.AdjustForSteepSupportWithAsk()

        ' ZZ serves as the wall index and k as the stage index. Each stage gets fixed defaults for
        ' passive cutoff depth (2.0, or 0.5 above unit system 1), CALTRANS options and softening,
        ' and then the beam support analysis chosen in the combo.
        For ZZ = 0 To DS.GetNumberOfWalls

            For k = 0 To DS.GetNumberOfStages
                DS.Staging(ZZ).S(k).STRIP_BETA = TXT_STRIP_BETA.Text
                DS.Staging(ZZ).S(k).Resist_IgnorePassiveForEmbedmentDepth = False
                DS.Staging(ZZ).S(k).Resist_IgnorePasssiveDepth = 2.0#
                If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then DS.Staging(ZZ).S(k).Resist_IgnorePasssiveDepth = 0.5
                DS.Staging(ZZ).S(k).WallBeam_NegativeMomentPercent = 20.0#

                DS.Staging(ZZ).S(k).FHWA_PECK_SOFT_CLAY_METHOD = CBX_FHWA_PECK_SOFT_CLAY_GH.SelectedIndex

                DS.Staging(ZZ).S(k).CALTRANS_Settings.MultiplyTopStrutForce = False
                DS.Staging(ZZ).S(k).CALTRANS_Settings.AssumeNegativeDisplacementAtBase = True
                DS.Staging(ZZ).S(k).CALTRANS_Settings.NegPercentDX = 15.0#
                DS.Staging(ZZ).S(k).CALTRANS_Settings.mTopStrut = 1.15

                DS.Staging(ZZ).S(k).CALTRANS_Settings.DoFixDepthPercent = 25
                DS.Staging(ZZ).S(k).CALTRANS_Settings.UseCantileverDeflectionMethod = False
                DS.Staging(ZZ).S(k).DriveType_PressuresBelowGrade = 0
                DS.Staging(ZZ).S(k).RES_UsePassiveSofteningCohesion = CHK_Ciria_Passive_Softening.Checked
                DS.Staging(ZZ).S(k).RES_PassiveSofteningDepth = DEF_DIST

                DS.Staging(ZZ).S(k).Use_FS_ROT_NETMETHOD = CHK_NetPressure.Checked

                ' Combo indexes map to beam analysis types: 0 is type 0, 1 is type 0 with fixed
                ' and distributed multi-support, 2 is type 1, 3 is type 2 with 20 percent negative
                ' moment, 4 and 5 are type 3 with the cantilever deflection method at 0 and 20
                ' percent, and 6 is type 4.
                Select Case CBX_LEM_BeamSupportAnalysis.SelectedIndex
                    Case 0
                        'default..
                        DS.Staging(ZZ).S(k).WallBeamAnalysisType = 0 'cs.BeamAnalysisType_IgnoreRailSpacingForSoldiers
                        DS.Staging(ZZ).S(k).Multi_Fixed = False
                        DS.Staging(ZZ).S(k).Multi_DistributeF = False
                    Case 1
                        DS.Staging(ZZ).S(k).WallBeamAnalysisType = 0  'cs.BeamAnalysisType_IgnoreRailSpacingForSoldiers
                        DS.Staging(ZZ).S(k).Multi_Fixed = True
                        DS.Staging(ZZ).S(k).Multi_DistributeF = True
                    Case 2
                        DS.Staging(ZZ).S(k).Multi_Fixed = False
                        DS.Staging(ZZ).S(k).Multi_DistributeF = False
                        DS.Staging(ZZ).S(k).WallBeamAnalysisType = 1 'cs.BeamAnalysisType_FixedEnd
                    Case 3
                        DS.Staging(ZZ).S(k).Multi_Fixed = False
                        DS.Staging(ZZ).S(k).Multi_DistributeF = False
                        DS.Staging(ZZ).S(k).WallBeamAnalysisType = 2 'cs.BeamAnalysisType_NegativeMoments
                        DS.Staging(ZZ).S(k).WallBeam_NegativeMomentPercent = 20
                    Case 4
                        'CALTRANS METHOD DEFAULT.
                        DS.Staging(ZZ).S(k).Multi_Fixed = False
                        DS.Staging(ZZ).S(k).Multi_DistributeF = False
                        DS.Staging(ZZ).S(k).WallBeamAnalysisType = 3 'cs.BeamAnalysisType_MultimethodCantileverFixedEnd
                        DS.Staging(ZZ).S(k).WallBeam_NegativeMomentPercent = 0
                        DS.Staging(ZZ).S(k).CALTRANS_Settings.UseCantileverDeflectionMethod = True
                    Case 5
                        DS.Staging(ZZ).S(k).Multi_Fixed = False
                        DS.Staging(ZZ).S(k).Multi_DistributeF = False
                        DS.Staging(ZZ).S(k).WallBeamAnalysisType = 3 'cs.BeamAnalysisType_MultimethodCantileverFixedEnd

                        DS.Staging(ZZ).S(k).WallBeam_NegativeMomentPercent = 20
                        DS.Staging(ZZ).S(k).CALTRANS_Settings.UseCantileverDeflectionMethod = True

                    Case 6

                        DS.Staging(ZZ).S(k).WallBeamAnalysisType = 4 'CAP LOAD 210 percent
                        DS.Staging(ZZ).S(k).Multi_Fixed = False
                        DS.Staging(ZZ).S(k).Multi_DistributeF = False
                End Select
            Next
        Next


        ' Classical options 3 and 4 apply only when supports exist. They show a note and run the
        ' calculation command (code 27) for wall 0 and each further wall, and option 4 also sets
        ' pressure method 7 on supported stages from stage min(3, NS) onward.
        If CBX_Classical.SelectedIndex = 3 And Not RB_Paratie.Checked Then
            If Not DS.Supports.Count - 1 < 0 Then
                Dim UsingAdaptivePressure As Boolean
                MSG = "The following options are specific to the adaptive earth pressure method."
                MsgBox(MSG, MsgBoxStyle.OkOnly, MyProgName & ":  Note")

                DeepCommandCenters.Update_Calc_CommandNewDS(DS, 0, 27, True, 0, True, False, 0, 0)

                If DS.GetNumberOfWalls > 0 Then
                    For i = 1 To DS.GetNumberOfWalls
                        DeepCommandCenters.Update_Calc_CommandNewDS(DS, 0, 27, True, 1, True, False, i, 0)
                    Next
                    UsingAdaptivePressure = True
                End If

                NS = DS.GetNumberOfStages
                Dim ST As Integer = Math.Min(3, NS)

                Dim frm3 As New FRM_QuickCalcOptions(DS.GetNumberOfStages, -1, nDes, ProblemType_BreakwaterWall, ST, NS, False)
            End If
        End If


        If CBX_Classical.SelectedIndex = 4 And Not RB_Paratie.Checked Then
            If Not DS.Supports.Count - 1 < 0 Then
                Dim UsingAdaptivePressure As Boolean
                MSG = "The following options are specific to the adaptive earth pressure method."
                MsgBox(MSG, MsgBoxStyle.OkOnly, MyProgName & ":  Note")

                DeepCommandCenters.Update_Calc_CommandNewDS(DS, 0, 27, True, 0, True, False, 0, 0)

                If DS.GetNumberOfWalls > 0 Then
                    For i = 1 To DS.GetNumberOfWalls
                        DeepCommandCenters.Update_Calc_CommandNewDS(DS, 0, 27, True, 1, True, False, i, 0)
                    Next
                    UsingAdaptivePressure = True
                End If
                NS = DS.GetNumberOfStages
                Dim ST As Integer = Math.Min(3, NS)
                Dim ListSupports As List(Of Integer)
                For ZZ = 0 To DS.GetNumberOfWalls
                    For i = ST To NS
                        ListSupports = New List(Of Integer)
                        ListSupports = DS.ListOfSupportsAtWall(ZZ, i, False, True)
                        If ListSupports.Count > 0 Then
                            DS.Staging(ZZ).S(i).Drive_PressureMethod = 7
                            DS.Staging(ZZ).S(i).Drive_AdaptiveApparent_PressureMethod = 3
                            DS.Staging(ZZ).S(i).Drive_KaKoRat = TXT_RatKaKo.Text
                        End If
                    Next
                Next
                Dim frm3 As New FRM_QuickCalcOptions(DS.GetNumberOfStages, -1, nDes, ProblemType_BreakwaterWall, ST, NS, False)
            End If
        End If


        ' Options 5, 6, 8 and 9 change only stages from min(3, NS) on that have supports at the
        ' wall. Each sets a driving pressure method, an adaptive apparent method and the Ka/Ko
        ' ratio from TXT_RatKaKo, and options 8 and 9 also set the below-grade pressure type.
        If CBX_Classical.SelectedIndex = 5 And Not RB_Paratie.Checked Then

            NS = DS.GetNumberOfStages
            Dim ST As Integer = Math.Min(3, NS)
            Dim ListSupports As List(Of Integer)
            For ZZ = 0 To DS.GetNumberOfWalls
                For i = ST To NS
                    ListSupports = New List(Of Integer)
                    ListSupports = DS.ListOfSupportsAtWall(ZZ, i, False, True)
                    If ListSupports.Count > 0 Then
                        DS.Staging(ZZ).S(i).Drive_PressureMethod = ProblemType_TopDown
                        DS.Staging(ZZ).S(i).Drive_AdaptiveApparent_PressureMethod = 0
                        DS.Staging(ZZ).S(i).Drive_KaKoRat = TXT_RatKaKo.Text
                    End If
                Next
            Next

        End If


        If CBX_Classical.SelectedIndex = 6 And Not RB_Paratie.Checked Then

            NS = DS.GetNumberOfStages
            Dim ST As Integer = Math.Min(3, NS)
            Dim ListSupports As List(Of Integer)
            For ZZ = 0 To DS.GetNumberOfWalls
                For i = ST To NS
                    ListSupports = New List(Of Integer)
                    ListSupports = DS.ListOfSupportsAtWall(ZZ, i, False, True)
                    If ListSupports.Count > 0 Then
                        DS.Staging(ZZ).S(i).Drive_PressureMethod = ProblemType_TopDown
                        DS.Staging(ZZ).S(i).Drive_AdaptiveApparent_PressureMethod = 3
                        DS.Staging(ZZ).S(i).Drive_KaKoRat = TXT_RatKaKo.Text
                    End If
                Next
            Next

        End If

        ' Option 7 starts at stage 0 and also sets resisting pressure method 3 with Kp divided by
        ' 1.5. When toe auto-design is off it sets toe safety factors of 1.3, or 1.2 for
        ' cantilever stages.
        If CBX_Classical.SelectedIndex = 7 And Not RB_Paratie.Checked Then

            NS = DS.GetNumberOfStages
            Dim ST As Integer = 0
            Dim ListSupports As List(Of Integer)
            For ZZ = 0 To DS.GetNumberOfWalls
                For i = ST To NS
                    ListSupports = New List(Of Integer)
                    ListSupports = DS.ListOfSupportsAtWall(ZZ, i, False, True)
                    If ListSupports.Count > 0 Then
                        DS.Staging(ZZ).S(i).Drive_PressureMethod = ProblemType_Cantilever
                        DS.Staging(ZZ).S(i).Drive_AdaptiveApparent_PressureMethod = 3
                        DS.Staging(ZZ).S(i).Drive_KaKoRat = TXT_RatKaKo.Text
                        DS.Staging(ZZ).S(i).Resist_PressureMethod = 3
                        DS.Staging(ZZ).S(i).Resist_KpDIV = 1.5
                    End If
                Next
            Next

            If Not DS.DEEP_RED.Use_Toe_FS Then
                DS.DEEP_RED.Toe_FS = 1.3
                DS.DEEP_RED.Toe_FS_Cantilever = 1.2
            End If

        End If

        If CBX_Classical.SelectedIndex = 8 And Not RB_Paratie.Checked Then

            NS = DS.GetNumberOfStages
            Dim ST As Integer = Math.Min(3, NS)
            Dim ListSupports As List(Of Integer)
            For ZZ = 0 To DS.GetNumberOfWalls
                For i = ST To NS
                    ListSupports = New List(Of Integer)
                    ListSupports = DS.ListOfSupportsAtWall(ZZ, i, False, True)
                    If ListSupports.Count > 0 Then
                        DS.Staging(ZZ).S(i).Drive_PressureMethod = ProblemType_TieredWall
                        DS.Staging(ZZ).S(i).Drive_AdaptiveApparent_PressureMethod = 3
                        DS.Staging(ZZ).S(i).Drive_KaKoRat = TXT_RatKaKo.Text
                        DS.Staging(ZZ).S(i).DriveType_PressuresBelowGrade = 4
                    End If
                Next
            Next
        End If

        If CBX_Classical.SelectedIndex = 9 And Not RB_Paratie.Checked Then

            NS = DS.GetNumberOfStages
            Dim ST As Integer = Math.Min(3, NS)
            Dim ListSupports As List(Of Integer)
            For ZZ = 0 To DS.GetNumberOfWalls
                For i = ST To NS
                    ListSupports = New List(Of Integer)
                    ListSupports = DS.ListOfSupportsAtWall(ZZ, i, False, True)
                    If ListSupports.Count > 0 Then
                        DS.Staging(ZZ).S(i).Drive_PressureMethod = ProblemType_QuayWall
                        DS.Staging(ZZ).S(i).Drive_AdaptiveApparent_PressureMethod = 3
                        DS.Staging(ZZ).S(i).Drive_KaKoRat = TXT_RatKaKo.Text
                        DS.Staging(ZZ).S(i).DriveType_PressuresBelowGrade = 0
                    End If
                Next
            Next

        End If


        ' The option equal to ProblemType_TopDown doubles elastic loads, lowers the structural
        ' tieback factor to 0.4, and resets the surcharge distribution approach to 0.
        If CBX_Classical.SelectedIndex = ProblemType_TopDown And Not RB_Paratie.Checked Then

            NS = DS.GetNumberOfStages
            Dim ST As Integer = Math.Min(3, NS)
            Dim ListSupports As List(Of Integer)

            DS.OptUseDistributionSurchargeApproachLEM = 0

            For ZZ = 0 To DS.GetNumberOfWalls
                For i = ST To NS
                    ListSupports = New List(Of Integer)
                    ListSupports = DS.ListOfSupportsAtWall(ZZ, i, False, True)
                    If ListSupports.Count > 0 Then
                        DS.Staging(ZZ).S(i).Drive_PressureMethod = ProblemType_QuayWallSegmental
                        DS.Staging(ZZ).S(i).mElasticLoads = 2.0#
                        DS.Staging(ZZ).S(i).Drive_AdaptiveApparent_PressureMethod = 3
                        DS.Staging(ZZ).S(i).Drive_KaKoRat = TXT_RatKaKo.Text
                        DS.Staging(ZZ).S(i).DriveType_PressuresBelowGrade = 0

                        DS.Staging(ZZ).S(i).Use_UserTiebackGEOFS = True

                        DS.Staging(ZZ).S(i).FS_TiebackSTR = 0.4
                        DS.Staging(ZZ).S(i).FS_TiebackGEO = 2.0#
                    End If
                Next
            Next
        End If

        ' The next three options give supported stages from min(3, NS) on elastic load factor 1.0,
        ' tieback factors 2.0 and 0.6, and their own driving pressure method; the
        ' ProblemType_TieredWall option also applies custom trapezoidal parameters.
        If CBX_Classical.SelectedIndex = ProblemType_Cantilever And Not RB_Paratie.Checked Then

            NS = DS.GetNumberOfStages
            Dim ST As Integer = Math.Min(3, NS)
            Dim ListSupports As List(Of Integer)
            For ZZ = 0 To DS.GetNumberOfWalls
                For i = ST To NS
                    ListSupports = New List(Of Integer)
                    ListSupports = DS.ListOfSupportsAtWall(ZZ, i, False, True)
                    If ListSupports.Count > 0 Then
                        DS.Staging(ZZ).S(i).Drive_PressureMethod = 16
                        DS.Staging(ZZ).S(i).mElasticLoads = 1.0#
                        DS.Staging(ZZ).S(i).DriveType_PressuresBelowGrade = 0

                        DS.Staging(ZZ).S(i).Use_UserTiebackGEOFS = True

                        DS.Staging(ZZ).S(i).FS_TiebackSTR = 0.6
                        DS.Staging(ZZ).S(i).FS_TiebackGEO = 2.0#
                    End If
                Next
            Next

        End If
        If CBX_Classical.SelectedIndex = ProblemType_SegmentedUnderpin And Not RB_Paratie.Checked Then

            NS = DS.GetNumberOfStages
            Dim ST As Integer = Math.Min(3, NS)
            Dim ListSupports As List(Of Integer)
            For ZZ = 0 To DS.GetNumberOfWalls
                For i = ST To NS
                    ListSupports = New List(Of Integer)
                    ListSupports = DS.ListOfSupportsAtWall(ZZ, i, False, True)
                    If ListSupports.Count > 0 Then
                        DS.Staging(ZZ).S(i).Drive_PressureMethod = 0
                        DS.Staging(ZZ).S(i).mElasticLoads = 1.0#
                        DS.Staging(ZZ).S(i).DriveType_PressuresBelowGrade = 0

                        DS.Staging(ZZ).S(i).Use_UserTiebackGEOFS = True

                        DS.Staging(ZZ).S(i).FS_TiebackSTR = 0.6
                        DS.Staging(ZZ).S(i).FS_TiebackGEO = 2.0#
                    End If
                Next
            Next

        End If
        If CBX_Classical.SelectedIndex = ProblemType_TieredWall And Not RB_Paratie.Checked Then

            NS = DS.GetNumberOfStages
            Dim ST As Integer = Math.Min(3, NS)
            Dim ListSupports As List(Of Integer)
            For ZZ = 0 To DS.GetNumberOfWalls
                For i = ST To NS
                    ListSupports = New List(Of Integer)
                    ListSupports = DS.ListOfSupportsAtWall(ZZ, i, False, True)
                    If ListSupports.Count > 0 Then
                        SetCustomTrapezoidalParametersAllWallsForStage(DS, i, ZZ)
                        DS.Staging(ZZ).S(i).mElasticLoads = 1.0#
                        DS.Staging(ZZ).S(i).Drive_PressureMethod = 3
                        DS.Staging(ZZ).S(i).DriveType_PressuresBelowGrade = 0

                        DS.Staging(ZZ).S(i).Use_UserTiebackGEOFS = True

                        DS.Staging(ZZ).S(i).FS_TiebackSTR = 0.6
                        DS.Staging(ZZ).S(i).FS_TiebackGEO = 2.0#
                    End If
                Next
            Next

        End If

        ' Wall friction is switched on for the first wall of quay, quay segmental, type 16 and
        ' gravity wall models.
        If MyProblemType = ProblemType_QuayWall Or MyProblemType = ProblemType_QuayWallSegmental Or MyProblemType = 16 Or MyProblemType = ProblemType_GravityWall Then
            DS.Staging(0).ApplyWallFrictionUse(True, True)
        End If

        ' Except for option 7, resisting pressure options are applied to DS, and every stage with
        ' no support at a wall gets the no-support driving pressures.
        If Not CBX_Classical.SelectedIndex = 7 And Not RB_Paratie.Checked Then
            SetResistingPressureOptionsForDS(DS)

            Dim i4 As Integer
            NS = DS.GetNumberOfStages
            For j4 = 0 To DS.GetNumberOfWalls


                For i4 = 0 To NS
                    Dim ListSupports As List(Of Integer)
                    ListSupports = New List(Of Integer)
                    ListSupports = DS.ListOfSupportsAtWall(j4, i4, False, True)
                    If ListSupports.Count = 0 Then

                        SetDrivingPressuresForNoSupportCase(DS.Staging(j4).S(i4))
                    End If
                Next
            Next
        End If


        ' With more than one wall, the model bottom is lowered to at least 10 units below the
        ' deepest wall tip. For example, walls ending at -20 and -15 make the bottom no higher
        ' than -30.
        Dim ZMIN, ZMIN0, BOTTOM_CHANGE_FOR_TIES As Double
        If DS.GetNumberOfWalls > 0 Then
            ZMIN = DS.MyWall(0).Top - DS.MyWall(0).L


            For j = 1 To DS.GetNumberOfWalls

                ZMIN = Math.Min(ZMIN, DS.MyWall(j).Top - DS.MyWall(j).L)
            Next

            ZMIN0 = ZMIN
            BOTTOM_CHANGE_FOR_TIES = ZMIN0 - 10

            If DS.ProjectInfo.UnitSystem = 1 Then
                ZMIN0 = ZMIN0 + 10
            Else
                ZMIN0 = ZMIN0 + 5
            End If

            If ZMIN <= ZMIN0 Then
                DS.ProjectInfo.Bottom = Math.Min(BOTTOM_CHANGE_FOR_TIES, DS.ProjectInfo.Bottom)
                DS.MyInfo.Bottom = Math.Min(BOTTOM_CHANGE_FOR_TIES, DS.ProjectInfo.Bottom)
                DS.GlobalXY.Ymin = Math.Min(BOTTOM_CHANGE_FOR_TIES, DS.ProjectInfo.Bottom)
            End If
        End If
        ' For conventional analyses the minimum driving pressure method (negative selections
        ' become 0) is applied to all stages; any choice other than 0 or 3 also creates the
        ' options form.
        If DS.UseConventional Then

            Dim C_t As Integer = CBX_MIN_PRESSURE_TYPE.SelectedIndex
            C_t = Math.Max(C_t, 0)
            NS = DS.GetNumberOfStages

            DeepCommandCenter.Apply_MinDrivingPressureMethod(DS, C_t, 0, NS, -1)
            If C_t > 0 AndAlso Not C_t = 3 Then

                Dim frmMinPressureOptions As New FRM_MinPressureOptions(nDes, 0, -1)

            End If

        End If

        ' When both analyses are chosen and a linked copy is requested, DS is copied into a newly
        ' appended section, which then gets the other analysis settings and a link back to nDes.
        If Not RB_Code_ALLinDS.Checked Then
            If RB_AnalysisBoth.Checked Then


                If CHK_CreateLinkedDS.Checked Then
                    ADD_DesignSection(P3.DesignSections, True, P3)
                    k = P3.DesignSections.GetUpperBound(0)
                    DS.Copy_DesignSection(
                        P3.DesignSections(k), True, True, True, True, True, True, False, False, False, True, False,
                        True, True, P3)
                    DesignSection_ApplyDifferentAnalysisSettingsAndLink(P3.DesignSections(k), nDes, DS.UseSprings,
                                                                        DS.UseConventional)
                End If
            End If

        End If


        ' FE models take the suggested wall friction settings after all stages and supports exist.
        If DS.UseFE Then
            DS.FEM_SetSuggestedWallFrictionSettings(P3)
        End If

        'complete excavation model...
        If DS.GetNumberOfWalls > 0 Then DS.UseRightWall = True

        Dim RunLen3D As Boolean = True 'for now.

        ' Problem types 7 and 8 and the 3D cofferdam reuse the existing excavation surface's
        ' perimeter. If none exists, a surface named "Excavation surface" and a closed rectangular
        ' perimeter are created; the code comment states that this name is how excavations are
        ' detected.
        If MyProblemType = 8 Or MyProblemType = 7 Or MyProblemType = ProblemType_Cofferdam_3D Then
            Dim COSTO3D As New COST3D_Calculator
            Dim iSurf As Integer = COSTO3D.ReturnExcavationSurfaceIndex(P3.Surfaces3D)
            Dim ipe As Integer = -1
            If iSurf >= 0 Then
                ipe = P3.Surfaces3D(iSurf).iPER
            Else
                Dim Sa As New Surface3D
                Sa.Name = "Excavation surface" 'this is a key as we look for excavation surface in project to detect basic excavations...
                Dim PER1 As New Perimeter3D(True)
                PER1.Name = "3D wall perimeter"
                PER1.IsOpen = False
                P3.Perimeters3D.Add(PER1)
                ipe = P3.Perimeters3D.Count - 1
                Sa.UsePerimeter = True
                Sa.iPER = ipe
                Sa.Type = 1
                P3.Surfaces3D.Add(Sa)
                iSurf = P3.Surfaces3D.Count - 1

                Dim Hwall1 As Double = TXT_Top.Text
                Dim Width1 As Double = TXT_B2.Text
                Dim Width2 As Double = TXT_B.Text


                WizardDeepEX3D.Gen3D_WizardRectPerimeter(P3.Perimeters3D(ipe), P3.NODES, P3.NODES_VAR, 0, 0, Hwall1, Width1, Width2, 0, False)
            End If

            If Not ipe < 0 Then


                Dim h1 As Double = TXT_Top.Text
                Dim bcof As Double = TXT_B2.Text
                Dim wlCof As Double = TXT_B.Text


                Dim iface As Integer = 0
                NS = ModMain.nDesignSection
                Dim JX As Integer = 0
                Dim ms As Boolean = True
                Dim GRIDX As Double = 100
                Dim NHyd As Integer = nHYDselect
                Dim useHyd As Boolean
                useHyd = CHK_useHYDwalers.Checked


                P3.Anchors3D.Clear()
                P3.WaleSegments.Clear()
                P3.Struts3D.Clear()
                P3.Slabs3D.Clear()


                Dim NewLenX3D As Double
                Dim NewLEN_Y3d As Double

                ' With exactly two surfaces in the project the node list is cleared before the
                ' perimeter is regenerated.
                If P3.Surfaces3D.Count = 2 Then
                    P3.NODES.Clear()
                End If

                Dim ifreq As Boolean
                ' The wall type may suggest another excavation size; if the user accepts, the new
                ' DX and DY replace the typed widths before the perimeter is rebuilt.
                ifreq = DifferentRectExcSizeProposed(bcof, wlCof, P3.DesignSections(NS), JX, NewLenX3D, NewLEN_Y3d, P3)

                If ifreq Then
                    MSG = "Based on wall type it is recommended that the excavation size is changed" & vbCrLf
                    MSG = MSG & "from DX= " & Math.Round(bcof, 3) & MOD_3D_Project.Project3D.GeneralInfo.UnitL & " x DY= " & Math.Round(wlCof, 3) & MOD_3D_Project.Project3D.GeneralInfo.UnitL & vbCrLf
                    MSG = MSG & "to DX= " & Math.Round(NewLenX3D, 3) & MOD_3D_Project.Project3D.GeneralInfo.UnitL & " x DY= " & Math.Round(NewLEN_Y3d, 3) & MOD_3D_Project.Project3D.GeneralInfo.UnitL & vbCrLf
                    MSG = MSG & "Would you like to apply this recommendation?"


                    If (MsgBox(MSG, MsgBoxStyle.YesNo, MyProgName & ":  Excavation size recommendations") = MsgBoxResult.Yes) Then
                        bcof = NewLenX3D
                        wlCof = NewLEN_Y3d
                    End If
                End If


                WizardDeepEX3D.Gen3D_WizardRectPerimeter(P3.Perimeters3D(ipe), P3.NODES, P3.NODES_VAR, 0, 0, h1, bcof, wlCof, 0, False)
                ' # rectangular shape.


                Dim rollup As Boolean = False
                Dim zMaxMainStrut As Double = 25
                Dim INTERIOR_SPLAY_SPACING As Double = 10
                Dim NumberInteriorSplays As Integer = 0

                ' Type 8 and the 3D cofferdam can use splays, taking the main strut spacing, splay
                ' offset and number of interior splays (at least 0) from the form; the other types
                ' keep 25, 10 and 0.
                If MyProblemType = 8 Or MyProblemType = ProblemType_Cofferdam_3D Then

                    If CHK_USE_SPLAYS.Checked Then
                        rollup = True
                        zMaxMainStrut = TXT_SPLAY_MAIN_STRUT_SPACING.Text
                        INTERIOR_SPLAY_SPACING = TXT_SplayOffset.Text
                        NumberInteriorSplays = Math.Max(CBX_SPLAYS.SelectedIndex, 0)
                    End If


                End If

                ' The 3D model is generated for the current design section; afterwards each wall's
                ' Y is set to half the DY width, rounded to 3 decimals.
                WizardDeepEX3D.Gen3D_ModelWizard(ipe, iSurf, iface, P3.DesignSections(NS), NS, JX, P3.Perimeters3D, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, P3.Surfaces3D, True, 0, True, ms, GRIDX, NHyd, useHyd, False, 0, RunLen3D,
   False, Nothing, Nothing, False, 0, 0, P3, True, False, rollup, INTERIOR_SPLAY_SPACING, zMaxMainStrut, NumberInteriorSplays)

                Dim NSte As Integer = P3.DesignSections(NS).GetNumberOfWalls

                For k = 0 To NSte


                    P3.DesignSections(NS).Staging(k).MyWall.Y = Math.Round(wlCof / 2, 3)

                Next


                ' Strut and anchor tags are refreshed from their indexes, and the world perimeter
                ' is resized around the new excavation perimeter.
                P3.SetStrutAnchor3DTagsFromIndexes()


                WizardDeepEX3D.Gen3D_ResizeWorldPerimeter(P3.NODES_VAR, P3.NODES, P3.Perimeters3D(ipe), P3.Perimeters3D(0), P3.GeneralInfo)

                ' Topography is refreshed only when the first surface has no topo points, so
                ' points the user already has are kept; the 3D FEM data is rebuilt afterwards.
                If RunLen3D Then
                    Dim bRefreshtopo As Boolean = True
                    If MOD_3D_Project.Project3D.Surfaces3D(0).TopoPoints Is Nothing Then
                    Else
                        If MOD_3D_Project.Project3D.Surfaces3D(0).TopoPoints.Points.Count > 0 Then
                            bRefreshtopo = False
                        End If
                    End If
                    MOD_3D_Project.Project3D.UpdateAllInModel(bRefreshtopo)
                End If
                P3.update3DFEM(0)
            End If
        End If

        ' Arbitrary 3D perimeters need more than two user nodes; with fewer the method returns
        ' here and skips the soil text, gravity base and MSE-only steps below.
        If MyProblemType = ProblemType_3D_ArbitaryPerimeter Then
            'we create all dummy surfaces...
            If UserNodes.Count <= 2 Then
                Exit Sub
            End If


            Dim COSTO3D As New COST3D_Calculator
            Dim iSurf As Integer = COSTO3D.ReturnExcavationSurfaceIndex(P3.Surfaces3D)
            Dim ipe As Integer = -1

            Dim PER1 As Perimeter3D
            ' An existing excavation surface keeps its perimeter, or gets a new one when it has
            ' none. Otherwise a surface named "Excavation" is created with stage arrays sized to
            ' the stage count.
            If Not iSurf < 0 Then
                ipe = P3.Surfaces3D(iSurf).iPER
                If Not ipe < 0 Then
                    PER1 = P3.Perimeters3D(ipe)
                Else

                    PER1 = New Perimeter3D(True)
                    PER1.Name = "Wall perimeter"
                    P3.Perimeters3D.AddRange(PER1)
                    ipe = P3.Perimeters3D.Count - 1
                End If
                P3.Surfaces3D(iSurf).iPER = ipe
            Else

                Dim Sa As New Surface3D
                Sa.Type = 1
                Sa.Name = "Excavation" 'this is a key as we look for excavation surface in project to detect basic excavations...

                Dim NSTA As Integer = DS.GetNumberOfStages
                ReDim Sa.Zuser(NSTA)
                ReDim Sa.IsActive(NSTA)

                PER1 = New Perimeter3D(True)
                PER1.Name = "Wall perimeter"
                P3.Perimeters3D.AddRange(PER1)
                ipe = P3.Perimeters3D.Count - 1

                Sa.UsePerimeter = True
                Sa.iPER = ipe
                P3.Surfaces3D.Add(Sa)
                iSurf = P3.Surfaces3D.Count - 1
            End If

            PER1.PTS.Clear()
            PER1.IsOpen = False

            ' Each user node that matches an existing project node reuses it; unmatched nodes are
            ' cloned into P3.NODES. The finished perimeter is reversed when it is not clockwise.
            For Each nd As NODE In UserNodes

                Dim QK = nd.ReturnMathchingNodeFromList(P3.NODES)


                If QK.Count = 0 Then
                    P3.NODES.Add(nd.Clone(True))

                    Dim iNode As Integer = P3.NODES.Count - 1
                    PER1.PTS.Add(New PerimeterPointInfo() With {.N1 = iNode, .NodeTAG = P3.NODES(iNode).TAG})
                Else
                    PER1.PTS.Add(New PerimeterPointInfo() With {.N1 = QK(0), .NodeTAG = P3.NODES(QK(0)).TAG})
                End If
            Next

            If Not PER1.IsClockWise(P3.NODES, P3.NODES_VAR) Then PER1.ReverseOrder(False, "")

            Dim iface As Integer = 0
            NS = ModMain.nDesignSection
            Dim ms As Boolean = True
            Dim JX As Integer = 0
            Dim GRIDX As Double = 50
            Dim NHyd As Integer = nHYDselect
            Dim useHyd As Boolean = CHK_useHYDwalers.Checked


            P3.Anchors3D.Clear()
            P3.WaleSegments.Clear()
            P3.Struts3D.Clear()
            P3.Slabs3D.Clear()
            ' Existing anchors, wales, struts and slabs are cleared so the 3D wizard regenerates
            ' them from the perimeter, here with a grid of 50.
            WizardDeepEX3D.Gen3D_ModelWizard(ipe, iSurf, iface, P3.DesignSections(NS), NS, JX, P3.Perimeters3D, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, P3.Surfaces3D,
            False, 0, False, ms, GRIDX, NHyd, useHyd, False, 0, RunLen3D, False, Nothing, Nothing, False, 0, 0, P3, True, False, False, 10, 25, 0)
            If RunLen3D Then
                Dim bRefreshtopo As Boolean = True
                If MOD_3D_Project.Project3D.Surfaces3D(0).TopoPoints Is Nothing Then
                Else
                    If MOD_3D_Project.Project3D.Surfaces3D(0).TopoPoints.Points.Count > 0 Then
                        bRefreshtopo = False
                    End If
                End If
                MOD_3D_Project.Project3D.UpdateAllInModel(bRefreshtopo)
            End If
            P3.update3DFEM(0)

        End If


        ' Type 9 can build a 3D FEM model. The distance of the wall from the model's left edge is
        ' used as the circle radius, and the circle starts with ProblemType_SegmentedUnderpin
        ' segments.
        If MyProblemType = 9 Then


            If MyProblemType = 9 Then


                MSG = "Would you like to also create a 3D FEM model?"
                If (MsgBox(MSG, MsgBoxStyle.YesNo, MyProgName & ": Warning") = MsgBoxResult.Yes) Then


                    Dim COSTO3D As New COST3D_Calculator
                    Dim iSurf As Integer = COSTO3D.ReturnExcavationSurfaceIndex(P3.Surfaces3D)
                    Dim ipe As Integer = P3.Surfaces3D(iSurf).iPER

                    Dim Hwall1 As Double = TXT_Top.Text
                    Dim Width1 As Double = TXT_B2.Text
                    Dim Width2 As Double = TXT_B.Text


                    Dim iface As Integer = 0
                    NS = ModMain.nDesignSection
                    Dim JX As Integer = 0
                    Dim ms As Boolean = True
                    Dim GRIDX As Double = 100
                    Dim NHyd As Integer = nHYDselect
                    Dim useHyd As Boolean

                    useHyd = CHK_useHYDwalers.Checked

                    P3.Anchors3D.Clear()
                    P3.WaleSegments.Clear()
                    P3.Struts3D.Clear()
                    P3.Slabs3D.Clear()


                    P3.SteelConnections.Clear()


                    Dim BCTW As Double = DS.Staging(0).MyWall.X - DS.ProjectInfo.Left 'm
                    'sheet width false  for now. Need to add rules in gui for sheets for now assuming false.

                    Dim Ncirc As Integer = ProblemType_SegmentedUnderpin

                    Dim My_Seg_l As Double
                    Dim ANG As Double

                    Dim seg_l As Double  'feet/meters per user preference (customer spec say 18" per panel, unless different at corners.) for interlocking only?
                    'based on diameter we should have satisfactory segment length here. ************************

                    ANG = 2 * Math.PI / (2 * Ncirc)

                    My_Seg_l = BCTW * (2 * Math.Sin(ANG))

                    ' The segment length limit is 12 (6 for that underpin wall type), or 3.0 and
                    ' 1.8 when the unit system is above 1.
                    seg_l = 12
                    If CurrentWall.WallType = ProblemType_SegmentedUnderpin Then
                        seg_l = 6.0#
                    End If
                    If P3.GeneralInfo.UnitSystem > 1 Then
                        seg_l = 3.0#

                        If CurrentWall.WallType = ProblemType_SegmentedUnderpin Then
                            seg_l = 1.8
                        End If
                    End If

                    ' Segments too long for the limit lead to a new segment count from the chord
                    ' relation, rounded to an integer. For example, radius 30 and limit 12 give π
                    ' / asin(0.2) ≈ 15.6, so 16 segments with chords of 60·sin(π/16) ≈ 11.71.
                    If My_Seg_l > seg_l Then
                        Ncirc = 2 * Math.PI / (2 * Math.Abs(Math.Asin(0.5 * seg_l / BCTW)))

                    End If
                    ANG = 2 * Math.PI / (2 * Ncirc)
                    My_Seg_l = BCTW * Math.Sin(ANG) * 2


                    ' For sheet piles the chord is rounded to a whole number of sheet widths, and
                    ' the user may accept the matching radius. For example, chord 11.71 with a
                    ' scaled width of 2 gives 6 sheets, a chord of 12 and r = 6 / sin(π/16) ≈
                    ' 30.75.
                    Select Case CurrentWall.WallType
                        Case 1 'sheetpile
                            ZZ = My_Seg_l / (CurrentWall.Sheet.b * DS.ProjectInfo.ConvDX)
                            itemp = My_Seg_l / (CurrentWall.Sheet.b * DS.ProjectInfo.ConvDX)
                            If Not ZZ = itemp Then
                                My_Seg_l = CurrentWall.Sheet.b * DS.ProjectInfo.ConvDX * itemp

                                Dim R_new As Double = 0.5 * My_Seg_l / Math.Sin(ANG)

                                MSG = "Would you like us to resize the radius to make the sheets fit properly to r= " & Math.Round(R_new, 3) & "?"
                                If (MsgBox(MSG, MsgBoxStyle.YesNo, MyProgName & ": Resize radius") = MsgBoxResult.Yes) Then
                                    BCTW = R_new
                                End If
                            End If
                        Case 12 '12.	Corrugated sheetpile
                            ZZ = My_Seg_l / (CurrentWall.CorrugatedSheet.b * DS.ProjectInfo.ConvDX)
                            itemp = My_Seg_l / (CurrentWall.CorrugatedSheet.b * DS.ProjectInfo.ConvDX)
                            If Not ZZ = itemp Then
                                My_Seg_l = CurrentWall.CorrugatedSheet.b * DS.ProjectInfo.ConvDX * itemp
                                Dim R_new As Double = 0.5 * My_Seg_l / Math.Sin(ANG)

                                MSG = "Would you like us to resize the radius to make the sheets fit properly to r= " & Math.Round(R_new, 3) & "?"
                                If (MsgBox(MSG, MsgBoxStyle.YesNo, MyProgName & ": Resize radius") = MsgBoxResult.Yes) Then
                                    BCTW = R_new
                                End If
                            End If
                        Case Else
                            'nothing...assuming this is for underpinning.
                    End Select

                    Dim Useinterlocking_post_pile_sheet_segments, TreatAsElement As Boolean

                    Useinterlocking_post_pile_sheet_segments = False
                    TreatAsElement = False


                    ' The circular perimeter and world perimeter are generated before the model
                    ' wizard, which reads them.
                    WizardDeepEX3D.Gen3D_WizardCircularPerimeter(P3.Perimeters3D(ipe), P3.NODES, P3.NODES_VAR, 0, 0, Hwall1, BCTW, Ncirc, False)
                    WizardDeepEX3D.Gen3D_ResizeWorldPerimeter(P3.NODES_VAR, P3.NODES, P3.Perimeters3D, P3.Perimeters3D(0), P3.GeneralInfo)


                    WizardDeepEX3D.Gen3D_ModelWizard(ipe, iSurf, iface, P3.DesignSections(NS), NS, JX, P3.Perimeters3D, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, P3.Surfaces3D, True, 0, False, ms, GRIDX, NHyd, useHyd, False, 0, RunLen3D,
       False, Nothing, Nothing, False, 0, 0, P3, False, True, False, 10, 25, 0)
                    If RunLen3D Then
                        Dim bRefreshtopo As Boolean = True
                        If MOD_3D_Project.Project3D.Surfaces3D(0).TopoPoints Is Nothing Then
                        Else
                            If MOD_3D_Project.Project3D.Surfaces3D(0).TopoPoints.Points.Count > 0 Then
                                bRefreshtopo = False
                            End If
                        End If
                        MOD_3D_Project.Project3D.UpdateAllInModel(bRefreshtopo)
                    End If
                    P3.update3DFEM(0)

                End If
            End If
        End If


        ' Soils are generated from the stored text description only when the option is checked and
        ' the text is not empty.
        If CHK_DefineSoilsFromText.Checked Then
            If Not TextSoilsDescribe = "" Then


                Dim frmTEXT As New FRM_SoilsFromTextDescribe(False, EraseExistSoils)

                frmTEXT.GenerateSoils(TextSoilsDescribe)

            End If
        End If

        ' Gravity walls have the base wall switched off in the first stage of wall 0.
        If MyProblemType = ProblemType_GravityWall Then
            DS.Staging(0).S(0).BaseWallIsActive = False
        End If


        ' MSE-only versions switch off settlement calculation in every stage of every wall.
        If VersionIsMSEWALLOnly Then
            For ZZ = 0 To DS.GetNumberOfWalls
                For i = 0 To DS.GetNumberOfStages
                    DS.Staging(ZZ).S(i).SETTL_Calc = False
                Next
            Next
        End If

        ' The project is initialized from its data only when RunLen3D is False.
        If Not RunLen3D Then
            MOD_3D_Project.Project3D.InitializeFromProject()
        End If

    End Sub


End Class

End Namespace
