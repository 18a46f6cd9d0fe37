' Fills a DesignSection from the wizard's controls. It covers heel blocks for soil nail walls,
' stacked wall segments for underpinning and circular shafts, staged excavation surfaces with
' liner segments and ring walers for circular shafts, and a one-stage delay for tiebacks. Values
' read from the form's text boxes, check boxes and grid go into DS.HeelBlocks, DS.WallElements,
' DS.Supports and the stage lists. P3.WallSections is the shared section array, and it may be
' extended and then referenced by index. Most methods index supports, stages and walls by position
' and loop up to the stage count inclusive, so stages and supports must already exist and be sized
' before these run.
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''' SOIL NAIL WALL
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub WizardSetHeelBlocks(ByRef FRM As FRM_Wizard, ByRef DS As DesignSection) 'AKA SOIL NAIL

        ' Clearing first makes a repeated run replace the heel blocks rather than append to them,
        ' and keeps each block's list index equal to the HeelBlockConnectionIndex given to the
        ' supports below.
        DS.HeelBlocks.Clear()
        If FRM.CHK_RakersToSamePoint.Checked = True Then 'ONE LARGE HEEL
            ' A single heel block is placed using the geometry of support 0 only, and every
            ' support is then pointed at index 0.
            DS.HeelBlocks.Add(New HeelBlock(DS.GetNumberOfStages <> 0, DS.TagManager.SetLastHeelBlockTagAndIndex(DS)))
            Dim Zlev = DS.Staging(0).MyWall.Top
            ' The text is converted implicitly to Double, so a non-numeric entry throws here.
            Dim d As Double = FRM.TXT_D.Text
            ' The heel depth is the wall top minus TXT_D, e.g. a top of 100 and d of 2 give Z =
            ' 98.
            DS.HeelBlocks(0).Z = Zlev - d
            ' X steps back from the support by the horizontal projection of its free length, with
            ' the angle converted from degrees: X = 0, Lfree = 10, Angle = 60 gives 0 - 10*0.5 =
            ' -5.
            DS.HeelBlocks(0).X = DS.Supports(0).X - (DS.Supports(0).Lfree * Math.Cos(DS.Supports(0).Angle * Math.PI / 180))

            For i = 0 To DS.Supports.Count - 1
                DS.Supports(i).HeelBlockConnectionIndex = 0
                DS.Supports(i).IsConnectedToHeelBlock = True
            Next
            DS.HeelBlocks(0).ResetStages(DS.GetNumberOfStages)
        Else 'MULTIPLE HEAD BLOCKS

            Dim ZLev = DS.Staging(0).MyWall.Top
            Dim d As Double = FRM.TXT_D.Text
            For i = 0 To DS.Supports.Count - 1
                ' One block is added per support, so heel index i pairs with support i.
                DS.HeelBlocks.Add(New HeelBlock(DS.GetNumberOfStages <> 0, DS.TagManager.SetLastHeelBlockTagAndIndex(DS)))
                DS.HeelBlocks(i).Z = ZLev - d
                DS.HeelBlocks(i).X = DS.Supports(i).X - (DS.Supports(i).Lfree * Math.Cos(DS.Supports(i).Angle * Math.PI / 180))
                DS.Supports(i).HeelBlockConnectionIndex = i
                DS.Supports(i).IsConnectedToHeelBlock = True
                DS.HeelBlocks(i).ResetStages(DS.GetNumberOfStages)
            Next
        End If


        Dim Btop As Double, Bbot As Double, H As Double
        ' Default block dimensions depend only on the unit system: 1 gives 10/8/8 and any other
        ' value gives 3/2.5/2.5.
        Select Case DS.ProjectInfo.UnitSystem
            Case 1 'METRIC
                Btop = 10
                Bbot = 8
                H = 8
            Case Else
                Btop = 3
                Bbot = 2.5
                H = 2.5
        End Select

        ' These defaults are applied to every block from either branch above, after their
        ' positions have been set.
        For i = 0 To DS.HeelBlocks.Count - 1
            DS.HeelBlocks(i).Btop = Btop
            DS.HeelBlocks(i).Bbot = Bbot
            DS.HeelBlocks(i).Height = H
            DS.HeelBlocks(i).IsContinuous = True
            DS.HeelBlocks(i).Width = 1
            ' Names are zero-based, so the first block is "Heelblock 0".
            DS.HeelBlocks(i).Name = "Heelblock " & i
            DS.HeelBlocks(i).S = 1
            DS.HeelBlocks(i).Cadh = 0.5
            DS.HeelBlocks(i).DFRP = 0.667
            DS.HeelBlocks(i).PassiveHeffect = 1.5
            DS.HeelBlocks(i).ResetResults(DS.GetNumberOfStages)
            ' Activation starts at stage 1, so stage 0 is not set here.
            For ii = 1 To DS.GetNumberOfStages
                DS.HeelBlocks(i).IsActive(ii) = True
            Next
            DS.HeelBlocks(i).ResetPoints()
            ' The detection path is reset to all-zero coordinates.
            DS.HeelBlocks(i).MyDetect = New DetectionPath(0, 0, 0, 0)

        Next

    End Sub
    Private Sub WizardSetUnderpinElements(ByRef FRM As FRM_Wizard, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        ' The segment loop further down runs from 0 to k inclusive, so Staging must hold k+1
        ' entries.
        Dim k = DS.GetNumberOfWalls()
        ' Indx starts as the current wall's section, and may be replaced below by an existing
        ' type-4 section or by a newly added one.
        Dim Indx = DS.MyWallIndex(0)
        Dim Zlev = DS.Staging(0).MyWall.Top
        ' d is the height of each underpinning segment.
        Dim d As Double = FRM.TXT_Seg_Di.Text
        Dim L = DS.GetNumberOfStages
        DS.WallElements.Clear()
        ' Only a non-type-4 current section leads to the prompts offering an existing or new
        ' type-4 section.
        If P3.WallSections(Indx).WallType <> 4 Then   'DIAPHRAGM WALL

            Dim RCindx = -1
            ' The first type-4 section in the array is the one offered.
            For iii = 0 To P3.WallSections.GetUpperBound(0)
                If P3.WallSections(iii).WallType = 4 Then 'DIAPHRAGM WALL
                    RCindx = iii
                    Exit For
                End If
            Next
            'Select and activate a RC DIAPHRAGM WALL element for each
            If RCindx >= 0 Then
                Dim msg As String
                msg = "It is recommended that wall section " & P3.WallSections(RCindx).Name & " is used." & vbNewLine
                msg += "Would you like to use this section?"
                Dim Ans1 = MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ":  Wall section")
                If Ans1 = MsgBoxResult.Yes Then
                    Indx = RCindx
                    GoTo jump
                End If
            End If
            Dim msg2 As String
            ' Twall is 3, or 1 when the unit system is above 1. Soil nail cases use 1 or 0.3
            ' instead. The W assignment further down is overridden to 0.9 whenever
            ' DS.ProjectInfo.UnitSystem is above 1.
            Dim Twall As Double = 3
            If P3.GeneralInfo.UnitSystem > 1 Then Twall = 1
            ' CHK_UseSoilNails is read from this form instance, while the problem type is read
            ' from FRM.
            If CHK_UseSoilNails.Checked Or FRM.MyProblemType = ProblemType_SoilnailWall Then
                msg2 = "For soil nail walls concrete sections are used in the program (diaphragm wall)." & vbNewLine
                Twall = 1
                If P3.GeneralInfo.UnitSystem > 1 Then Twall = 0.3
            Else
                msg2 = "For underpinning walls, reinforced panel concrete sections are used (diaphragm wall)." & vbNewLine
            End If
            msg2 += "Would you like add and edit a new wall section?"
            Dim Ans As MsgBoxResult = MsgBox(msg2, MsgBoxStyle.YesNo, MyProgName & ":  Warning")
            If Ans = MsgBoxResult.Yes Then

                Dim NewSection As New Wall
                Dim upind = P3.WallSections.GetUpperBound(0)
                ' The array grows by one empty slot, and NewSection is built from a copy of the
                ' last existing section.
                ReDim Preserve P3.WallSections(upind + 1)
                CopyWallSection(P3.WallSections(upind), NewSection, True, False, False)
                NewSection.Tag = Project3D.SetNextWallSectionTag()
                NewSection.WallType = 4
                NewSection.WallTypeClassIndex = ProblemType_3D_ArbitaryPerimeter
                NewSection.UseMultipleSlabs = False
                NewSection.Diaphragm(0).Type = ModMain.eDiaphragmSubType.Reinforced_Concrete
                NewSection.Name = "RCWALL" & (upind + 1)
                NewSection.W = Twall
                NewSection.S = 1
                NewSection.Sact = 1
                NewSection.Spass = 1
                NewSection.Swater = 1
                If DS.ProjectInfo.UnitSystem > 1 Then NewSection.W = 0.9
                ' The diaphragm is sized from W and ConvLD. With W = 1 and ConvLD = 12, this gives
                ' H = 12, Bf = Tw = 12 and A = 144.
                NewSection.Diaphragm(0).H = NewSection.W * DS.ProjectInfo.ConvLD
                NewSection.Diaphragm(0).Bf = DS.ProjectInfo.ConvLD
                NewSection.Diaphragm(0).Tw = DS.ProjectInfo.ConvLD
                NewSection.Diaphragm(0).A = NewSection.Diaphragm(0).H * NewSection.Diaphragm(0).Bf
                NewSection.Diaphragm(0).Ixx = NewSection.Diaphragm(0).Return_Ixx(True, Project3D.GeneralInfo)

                upind += 1
                ' The finished section is copied into the new slot, which now has index upind.
                CopyWallSection(NewSection, P3.WallSections(upind), True, True, True)
                Dim Dum As Boolean
                ' The wall dialog opens on the new slot so the user can edit it. Dum only receives
                ' the dialog's output flag.
                Dim Fself As New FRM_Wall(False, upind, Dum, True) 'ASK THE USER TO EDIT THE NEW SECTION
                ' Stage 0's wall is pointed at the new section by both tag and index.
                DS.Staging(0).MyWall.MyWallIndexTag = P3.WallSections(upind).Tag
                DS.Staging(0).MyWall.MyWallIndex = upind
                Indx = upind
            End If
jump:
        End If

        For i = 0 To k
            Dim d1 As Double = FRM.TXT_D.Text
            ' A segment is created only while its top stays above this level, which is the wall
            ' top minus TXT_D.
            Dim wallL As Double = DS.Staging(i).MyWall.Top - d1
            ' The wall's own length is set to a single segment height.
            DS.Staging(i).MyWall.L = d
            For k1 = 2 To L
                ' Segments start one segment below the top of stage 0's wall. With Zlev = 0, d =
                ' 1.2 and k1 = 2, the segment spans -1.2 to -2.4.
                Dim QQ As Double = Zlev - (d * (k1 - 1))
                Dim QQ1 As Double = QQ - d
                If QQ > wallL Then
                    Dim U As WallElement
                    U = New WallElement(i & "_SEG_" & k1, i, DS, DS.Staging(i).MyWall.X, QQ, QQ1)


                    U.ResetStages(L)
                    U.PassSameWallSectionIndex(Indx, P3.WallSections)
                    ' Because k1 never exceeds L, each segment is active from stage k1 to the last
                    ' stage.
                    For ind5 = Math.Min(k1, L) To L
                        U.IsActive(ind5) = True
                    Next


                    DS.WallElements.Add(U)

                End If
            Next


        Next

    End Sub

    Private Sub WizardActivateTiebacksAfterExcStage(ByRef DS As DesignSection)
        Dim L As Integer = DS.GetNumberOfStages
        ' Support 0 is left unchanged. Each other support loses only its first active stage, which
        ' shifts its activation one stage later. For example, a support active on stages 2..5 with
        ' L = 5 becomes active on 3..5. A support whose first active stage is L is left unchanged.
        If DS.Supports.Count > 1 Then
            For i = 1 To DS.Supports.Count - 1
                For ik = 0 To L
                    If DS.Supports(i).IsActive(ik) = True And ik < L Then
                        DS.Supports(i).IsActive(ik) = False
                        Exit For
                    End If
                Next
            Next
        End If
    End Sub


    Private Sub WizardStagesCircularWithLinersSequential(ByRef FRM As FRM_Wizard, ByRef ST As StageHolder,
                                             ByRef INF As ProjectInformation, ByRef DS As DesignSection,
                                              ByRef UseConvB As Boolean, ByRef UseParatieB As Boolean, ByRef P3 As Project3D_Deep)

        'STAGES
        Dim L, i, Si, spcount As Integer
        Dim Lconv As Double
        Dim Lpara As Double
        Dim Lwall As Double
        Dim TopWall As Double
        Dim wallX As Double 'WALL ENTRY POINT
        Dim ASD As Double
        Dim UseConv As Boolean = UseConvB
        Dim UsePara As Boolean = UseParatieB
        Dim UN As Integer
        ' UN comes from the classical method choice (0→6, 1→3, 2→2, 3→3) and is passed to the
        ' support calculation. Any other index leaves it at 0.
        Select Case FRM.CBX_Classical.SelectedIndex
            Case 0 : UN = 6
            Case 1 : UN = 3
            Case 2 : UN = 2
            Case 3 : UN = 3
        End Select
        DS.UseSprings = UsePara
        DS.UseConventional = UseConv
        Lconv = INF.Left
        Lpara = INF.Right
        TopWall = ST.MyWall.Top
        wallX = ST.MyWall.X
        ' The right face is the wall X plus the width of the wall's section.
        Dim wallXRight As Double = ST.MyWall.X + P3.WallSections(ST.MyWall.MyWallIndex).GetSectionWidth
        Dim d As Double = FRM.TXT_D.Text

        Dim si0 As Integer = 0
        ' Lwall is the final excavation level, and no stage surface is lowered below it.
        Lwall = TopWall - d

        DS.WallElements.Clear()

        If FRM.CHK_ConstructLiners.Checked Then	'add necessary liner sections if necessary

            ' si0 starts at 0 and is used later as the section index for every liner element.
            Wizard_GenerateLinerSection(FRM, P3.WallSections, si0, DS)
        End If

        Try

            ' ZERO LEVEL
            Try
                ' When there are no supports, spcount falls to 0 and one stage is still created.
                ' Each stage Si pairs with support Si.
                spcount = DS.Supports.Count - 1
            Catch ex As Exception
                spcount = 0
            End Try
            spcount = Math.Max(spcount, 0)
            ST.S.Clear()
            For Si = 0 To spcount
                Dim MyStage As New Stage
                MyStage.SetDefaultStageMethods(DS, Si, 0)
                MyStage.Name = "Stage " & Si
                MyStage.IsCalculated = False
                MyStage.SlopeStabIsCalculated = False
                MyStage.CostIsCalculated = False
                MyStage.Multi_Fixed = True
                ST.S.Add(MyStage)
            Next

            'SET ZERO LEVEL IF MORE THAN A STAGE
            Dim i4 = 0 'This is the zero Level if it is used
            ' Only stage 0 gets surfaces built here. They are flat at the wall top, running from
            ' INF.Left to the left face and from the right face to INF.Right.
            If FRM.CHK_IncludeZeroLevel.Checked Then
                ST.S(i4).SurfaceL = New Dpoint() {Nothing, Nothing}
                ST.S(i4).SurfaceR = New Dpoint() {Nothing, Nothing}
                ST.S(i4).SurfaceL(0).X = INF.Left

                ST.S(i4).SurfaceL(0).Y = TopWall
                ST.S(i4).SurfaceL(1).X = wallX
                ST.S(i4).SurfaceL(1).Y = TopWall

                ST.S(i4).SurfaceR(0).X = wallXRight
                ST.S(i4).SurfaceR(0).Y = TopWall
                ST.S(i4).SurfaceR(1).X = Lpara
                ST.S(i4).SurfaceR(1).Y = ST.S(i4).SurfaceR(0).Y
            End If


            'SET TIEBACK SURFACES
            If DS.Supports.Count > 1 Then
                For Si = 1 To DS.Supports.Count - 1
                    ' Each tieback stage is given two surface points per side.
                    ReDim Preserve ST.S(Si).SurfaceR(1)
                    ReDim Preserve ST.S(Si).SurfaceL(1)

                    ' The stage's left excavation level is either the support Z minus TXT_h2 or
                    ' the wall top minus grid column 1 for that row. It is then held at or above
                    ' Lwall. For example, Z = -3 and h2 = 0.5 give -3.5, which becomes -3 if Lwall
                    ' is -3.
                    If FRM.RB_SUP_EL1.Checked Then
                        ASD = FRM.TXT_h2.Text
                        ST.S(Si).SurfaceL(0).Y = DS.Supports(Si).Z - ASD
                    ElseIf FRM.RB_SUP_EL2.Checked Then
                        ST.S(Si).SurfaceL(0).Y = TopWall - FRM.DGR.Item(1, Si).Value
                    End If
                    ST.S(Si).SurfaceL(0).Y = Math.Max(ST.S(Si).SurfaceL(0).Y, Lwall)
                    ST.S(Si).SurfaceL(1).Y = ST.S(Si).SurfaceL(0).Y
                    ' The X extents are copied from stage 0. The right side stays at the wall top,
                    ' so only the left side is excavated.
                    ST.S(Si).SurfaceL(0).X = ST.S(0).SurfaceL(0).X
                    ST.S(Si).SurfaceL(1).X = wallX

                    ST.S(Si).SurfaceR(0).X = ST.S(0).SurfaceR(0).X
                    ST.S(Si).SurfaceR(1).X = ST.S(0).SurfaceR(1).X
                    ST.S(Si).SurfaceR(0).Y = TopWall
                    ST.S(Si).SurfaceR(1).Y = TopWall

                    ST.S(Si).WallModelAsLaggingBetweenWalers = CHK_TreatWallAsLagging.Checked

                Next
                spcount = ST.S.Count - 1
                ' If the last tieback stage has not reached Lwall, a copy of it is appended with
                ' its left surface lowered to Lwall.
                If ST.S(spcount).SurfaceL(0).Y > Lwall Then
                    Dim U As New Stage
                    ST.S(spcount).Copy(U, True, True, True, False)
                    spcount += 1
                    U.Name = "Stage " & spcount
                    ST.S.Add(U)
                    ST.S(spcount).SurfaceL(0).Y = Lwall
                    ST.S(spcount).SurfaceL(1).Y = ST.S(spcount).SurfaceL(0).Y
                    ST.S(spcount).WallModelAsLaggingBetweenWalers = CHK_TreatWallAsLagging.Checked
                End If


                ' Supports 0 and 1 both become active from stage 1, and each later support from
                ' its own stage number.
                DS.Supports(0).ResizeStageInput(spcount)
                DS.Supports(0).ActivateFrom(1)


                For si = 1 To DS.Supports.Count - 1
                    DS.Supports(si).ResizeStageInput(spcount)
                    DS.Supports(si).ActivateFrom(si)
                Next

                'DESIGN SUPPORTS

                For SI = 0 To spcount
                    ' The calculation runs once per stage that has any active support. Failures
                    ' are ignored so that the remaining stages still run.
                    Try
                        For counter = 0 To DS.Supports.Count - 1
                            If DS.Supports(counter).IsActive(SI) Then

                                DeepCommandCenters.Update_Calc_CommandNewDS(DS, SI, UN, True, 0, False, False, 0, 0)
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                    End Try

                Next
            End If

            ST.Water.OptionDewaterOnBothSides = False

            DS.UseConventional = UseConv 'TURN ON CONVENTIONAL ANALYSIS
            DS.UseSprings = UsePara 'TURN ON PARATIE ANALYSIS
            For U = 0 To DS.GetNumberOfStages

                ' Every stage takes the groundwater level from TXT_GWT. The water level is then
                ' capped at the stage's left surface, so it never sits above the excavated side.
                ST.S(U).Water.Zexc = FRM.TXT_GWT.Text

                ST.S(U).Water.Mode = CBX_WaterMethod.SelectedIndex + 1
                ST.S(U).Water.Type = 0

                ST.S(U).Water.Dexc = 0
                ST.S(U).Water.UseLining = False


                ST.S(U).Water.UpdatePressures = True
                If UsePara = True Then
                    ST.S(U).Water.Mode = CBX_WaterMethod.SelectedIndex + 1 'ENFORCE PARATIE MODE

                End If

                ST.S(U).Water.Type = 2
                ST.S(U).Water.Z = Math.Min(ST.S(U).Water.Zexc, ST.S(U).GetSurfaceELleft())

            Next

        Catch ex As Exception
            ' Errors are reported and then setup continues with the elements.
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ":  WIZARD ERROR")
        End Try


        'SET ELEMENTS
        DS.WallElements.Clear()
        Dim TopWallElement As Double
        Dim ZWallElement As Double
        Dim Indx As Integer
        If FRM.CHK_ConstructLiners.Checked = False Then GoTo ENDCircLiner

        '.................................................................
        'CONSTRUCT LINER WALL SEGMENTS


        If DS.Supports.Count <= 0 Then GoTo jump1
        L = DS.Supports.Count - 1
        ' Liners are placed on the inside face, offset from the wall X by the liner section's
        ' width.
        wallX = ST.MyWall.X - P3.WallSections(si0).W
        For Si = 0 To L

            Dim U As New WallElement
            DS.WallElements.Add(U)

            'obtain stage
            Dim S1 As Integer = 0
            ' S1 is the first stage in which this support is active. Each liner runs from the
            ' previous liner's bottom (or the wall top) down to that stage's left excavation
            ' level.
            For I1 = 0 To DS.GetNumberOfStages
                If DS.Supports(Si).IsActive(I1) Then
                    S1 = I1
                    Exit For
                End If
            Next
            TopWallElement = ST.MyWall.Top
            ZWallElement = ST.S(S1).SurfaceL(0).Y
            If Si > 0 Then TopWallElement = DS.WallElements(Si - 1).Bottom

            DS.WallElements(Si) = New WallElement("Liner" & Si, 0, S1, DS, wallX, TopWallElement, ZWallElement)
            DS.WallElements(Si).WallIndex = 0
            ' Every stage uses the liner section si0.
            For tmp2 = 0 To DS.GetNumberOfStages
                DS.WallElements(Si).WallProperty(tmp2) = si0
            Next
            DS.WallElements(Si).PositionOption = -1
            ' With the tension gap option, liners are flagged as slave and the section is later
            ' set to reject tension.
            If FRM.CHK_LinerTensionGap.Checked Then DS.WallElements(Si).IsSlave = True
        Next

jump1:
        '..........................................................................
ENDCircLiner:

        'prevent tension on tiebacks
        If FRM.CHK_LinerTensionGap.Checked Then
            DS.OptionNoTension = True
        End If


        'set circular tieback
        If Not FRM.CHK_CircularWalers.Checked Then
            ' Without circular walers, all supports are removed.
            DS.Supports.Clear()
        Else
            If DS.Supports.Count <> 0 Then
                Wizard_GenerateRingWalerSection(FRM, WaleSupports, P3.WaleSections, Indx, DS, 2)
                ' Every support is pointed at the same waler section index, clamped to at least 0,
                ' with an angle of 180.
                Indx = Math.Max(Indx, 0)
                For Si = 0 To DS.Supports.Count - 1
                    DS.Supports(Si).Index = Indx
                    DS.Supports(Si).Angle = 180
                Next
            End If
        End If
        ' '............................................................................
        ' CREATE CAPBEAM "RING"
        If FRM.CHK_CreateCapBeam.Checked Then
            Wizard_GenerateRingCapBeam(FRM, DS, P3.WallSections)
        End If

    End Sub

    Private Sub WizardSetWallElementsCircularShaft(ByRef FRM As FRM_Wizard, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        Dim k = DS.GetNumberOfWalls()
        Dim Indx = DS.MyWallIndex(0)
        Dim Zlev = DS.Staging(0).MyWall.Top
        Dim Lval As Double
        ' This length is overwritten for each wall further down.
        If DS.Supports.Count > 1 Then
            Dim ExcL = DS.Staging(0).S(1).GetExcavationLevel
            DS.Staging(0).MyWall.L = Zlev - ExcL
        End If

        Dim d As Double = DS.Staging(0).S(1).GetExcavationHeight
        Dim L = DS.GetNumberOfStages
        ' Lcriteria is the final stage's excavation height, and it is compared below against each
        ' stage's excavation level.
        Dim Lcriteria As Double = DS.Staging(0).S(L).GetExcavationHeight

        'Set a limit for what is the maximum allowable segment depth
        For ind5 = 2 To L
            Dim minimumL As Double = DS.Staging(0).S(ind5).GetExcavationLevel
            ' A level surface is set at the stage's own excavation level for that single stage.
            If minimumL < Lcriteria Then DS.SetLevelSurface(minimumL, -1, 0, ind5, ind5, P3)
        Next


        For i = 0 To k
            Lval = d
            DS.Staging(i).MyWall.L = Lval
            ' The first segment starts below the first-stage excavation. Each segment then runs
            ' from L1 down to stage k1's excavation level, and L1 advances to that level. For
            ' example, a top of 0 and a height of 2 give L1 = -2; a stage 2 level of -4 gives a
            ' segment from -2 to -4, and a stage 3 level of -4 is skipped.
            Dim L1 = DS.Staging(0).MyWall.Top - DS.Staging(i).MyWall.L
            For k1 = 2 To L
                Dim QQ = L1
                Dim QQ1 = DS.Staging(i).S(k1).GetExcavationLevel
                If QQ > QQ1 Then
                    Dim U As New WallElement(i & "_SEG_" & k1, i, DS, DS.Staging(i).MyWall.X, QQ, QQ1)
                    U.PassSameWallSectionIndex(Indx, P3.WallSections)
                    U.ResetStages(L)
                    For ind5 = Math.Min(k1, L) To L
                        U.IsActive(ind5) = True
                    Next
                    DS.WallElements.Add(U)
                    L1 = QQ1
                End If
            Next
        Next

        'Switch on the supports based on the limit above

        If DS.Supports.Count > 0 Then DS.Supports(0).ActivateFrom(1)
        ' Supports 0 and 1 are active from stage 1. Every later support starts at the first stage
        ' whose excavation level is at or below its Z.
        If DS.Supports.Count > 1 Then DS.Supports(1).ActivateFrom(1)
        If DS.Supports.Count > 2 Then
            For k1 = 2 To DS.Supports.Count - 1
                For ind5 = 0 To DS.GetNumberOfStages
                    If DS.Supports(k1).Z >= DS.GetExcavationLevel(0, ind5) Then
                        DS.Supports(k1).ActivateFrom(ind5)
                        Exit For
                    End If
                Next
            Next
        End If

    End Sub


End Class
End Namespace
