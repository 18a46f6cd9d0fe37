' Fills a DesignSection from the wizard form's controls. It builds the stages of a circular shaft
' dug in liner segments, and adds surcharges, or mooring line loads for quay-type problems. It
' also chains stage dates and applies soil-code settings to every stage of every wall. The stage
' routine sets the stage count, and the surcharge and soil-code routines size their per-stage
' loops from DS.GetNumberOfStages or a passed count, so stages have to exist first. All routines
' read the form controls, and the surcharge and soil-code routines also read the shared
' MyProblemType, SoilCodes and UserSoilCodes.
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates a single stage 0, then adds one stage per liner segment going down from the wall top
    ''' in steps of the segment height until the original toe. Each new stage lowers the left
    ''' surface, and each stage past the first segment gets a WallElement. Water is then set on
    ''' every stage. Errors inside the Try appear in a message box, and the cap beam step still runs
    ''' afterwards.
    ''' </summary>
    Private Sub WizardStagesCircularWithLinersSequentialDropDownShaft(ByRef FRM As FRM_Wizard, ByRef ST As StageHolder, ByRef INF As ProjectInformation,
                                                                      ByRef DS As DesignSection, ByRef UseConvB As Boolean, ByRef UseParatieB As Boolean, ByRef P3 As Project3D_Deep)

        '**************************************************
        'Purpose:   Creates the Stages for Circular Walls
        'Input:     ST                 Stage Data Class
        '           INF                Project Data CLass
        '           UseConvB           (T/F) Use Conventional Stages?
        '           UseParatieB        (T/F) Use Anchored Paratie Stages?
        '           P3                 Deep sheet object containing all sections
        'Output:    FRM.Wizard DS class, Stage 1 (ST) 
        '           Uses all sheet sections if walls have more than one 'Sections'
        'Chronology
        '   04/04/2019 Adjusted for three sections walls with liners code

        Dim I, J, Jfin As Integer
        Dim LSlope As Double
        ' Left and Right are the model's horizontal limits from the project data, and Top is the
        ' wall top, used as ground level on both sides.
        Dim Left, Right, Top As Double 'Slope edges
        Dim XwT, XwL, XwR As Double

        Dim NanchorsPerStage As Integer
        Dim UseConvWall As Boolean
        Dim UseParatieWall As Boolean

        UseConvWall = UseConvB
        UseParatieWall = UseParatieB

        Select Case FRM.CBX_Classical.SelectedIndex
            Case 0
                NanchorsPerStage = 6
            Case 1
                NanchorsPerStage = 3
            Case 2
                NanchorsPerStage = 2
            Case Else
        End Select

        NanchorsPerStage = 2
        DS.UseSprings = UseParatieWall
        DS.UseConventional = UseConvWall


        Left = INF.Left
        Right = INF.Right
        Top = ST.MyWall.Top

        ' XwL is the wall's left face and XwR its right face, offset by the width of the wall's
        ' section in P3, so surfaces stop at these faces.
        XwL = ST.MyWall.X
        XwR = ST.MyWall.X + P3.WallSections(ST.MyWall.MyWallIndex).GetSectionWidth

        ' These CDbl conversions sit outside the Try, so non-numeric text raises an exception to
        ' the caller instead of reaching the message box.
        Dim Dstep As Double = CDbl(FRM.TXT_D.Text)
        Dim IFaceShaft As Integer = 0

        ' MaxDepth is the lowest elevation the excavated surface may reach, and the Math.Max
        ' further down clamps each stage's left surface to it.
        Dim MaxDepth As Double = Top - Dstep
        ' The toe elevation is taken before ST.MyWall.L is overwritten below, so the segment loop
        ' runs to the original wall toe.
        Dim MaxSegZ As Double = ST.MyWall.Top - ST.MyWall.L
        Dim Dseg_I As Double = CDbl(FRM.TXT_Seg_Di.Text)

        ' Elements left from an earlier run are cleared before the optional liner section and the
        ' segment elements are added.
        DS.WallElements.Clear()

        If FRM.CHK_ConstructLiners.Checked = True Then
            Wizard_GenerateLinerSection(FRM, P3.WallSections, IFaceShaft, DS)
        End If
        Try
            Jfin = Math.Max(Jfin, 0)
            ' Supports and stages are cleared, and with Jfin forced to 0 the loop below creates
            ' only stage 0.
            DS.Supports.Clear()
            ST.S.Clear()
            Jfin = 0
            For I = 0 To Jfin
                Dim SI As New Stage
                SI.SetDefaultStageMethods(DS, I, 0)
                SI.Name = "Stage " & I
                SI.IsCalculated = False
                SI.SlopeStabIsCalculated = False
                SI.CostIsCalculated = False
                SI.Multi_Fixed = True
                ' Stage 0 keeps the base wall inactive, while every segment stage created below
                ' sets it active.
                SI.BaseWallIsActive = False
                ST.S.Add(SI)
            Next

            'First Stage is Water at the top and excavation
            J = 0

            ' From here on the wall length equals one segment height, which changes the element
            ' test further down.
            ST.MyWall.L = Dseg_I

            'second Stage entire wall - largest depth
            If FRM.CHK_IncludeZeroLevel.Checked = True Then
                'STage 2 entire wall Left side limited by box, Right side to Right instead of right to form a rectangle
                ST.S(J).SurfaceL = New Dpoint(1) {}
                ' When the zero level is included, stage 0 gets two-point surfaces at Top: one
                ' from the model's left edge to the left face, and one from the right face to the
                ' model's right edge.
                ST.S(J).SurfaceR = New Dpoint(1) {}
                ST.S(J).SurfaceL(0).X = INF.Left
                ST.S(J).SurfaceL(0).Y = Top
                ST.S(J).SurfaceL(1).X = XwL
                ST.S(J).SurfaceL(1).Y = Top

                ST.S(J).SurfaceR(0).X = XwR
                ST.S(J).SurfaceR(0).Y = Top
                ST.S(J).SurfaceR(1).X = Right
                ST.S(J).SurfaceR(1).Y = ST.S(J).SurfaceR(0).Y

            End If

            ' The negative step makes VAR go down one segment per pass.
            Dim DstepS As Double = -Dseg_I

            ' Counting starts at J = 0, so the first segment stage is index 1.
            I = J
            ' The loop exits once VAR reaches the toe, so no stage sits exactly at the toe. With
            ' Top = 0, Dseg_I = 2 and toe = −6, stages 1 and 2 are made at −2 and −4.
            For VAR As Double = Top - Dseg_I To MaxSegZ Step DstepS
                If VAR <= MaxSegZ Then Exit For
                I += 1

                ' A new stage also adds a stage slot to each existing wall element, keeping their
                ' per-stage data as long as the stage list.
                If I > ST.S.Count - 1 Then
                    ST.AddStage()
                    For Each SA As WallElement In DS.WallElements
                        SA.AddStage()
                    Next
                End If
                ST.S(I).BaseWallIsActive = True
                ' ReDim Preserve makes sure both surfaces have two points before their coordinates
                ' are written.
                ReDim Preserve ST.S(I).SurfaceR(1)
                ReDim Preserve ST.S(I).SurfaceL(1)

                ' The excavated side drops to the segment bottom but not below MaxDepth. With Top
                ' = 0 and Dstep = 3, VAR = −4 gives −3.
                ST.S(I).SurfaceL(0).Y = Math.Max(VAR, MaxDepth)
                ST.S(I).SurfaceL(1).Y = ST.S(I).SurfaceL(0).Y

                ' X limits are copied from stage 0, and the right side stays at Top, so only the
                ' left surface changes from stage to stage.
                ST.S(I).SurfaceL(0).X = ST.S(0).SurfaceL(0).X
                ST.S(I).SurfaceL(1).X = XwL

                ST.S(I).SurfaceR(0).X = ST.S(0).SurfaceR(0).X
                ST.S(I).SurfaceR(1).X = ST.S(0).SurfaceR(1).X

                ST.S(I).SurfaceR(0).Y = Top
                ST.S(I).SurfaceR(1).Y = Top
                ST.S(I).WallModelAsLaggingBetweenWalers = CHK_TreatWallAsLagging.Checked

                ' Since ST.MyWall.L now equals Dseg_I, this compares the segment top with Top −
                ' Dseg_I. With Top = 0 and Dseg_I = 2, VAR = −2 gets no element, while VAR = −4
                ' gets one from −2 to −4.
                If Math.Round(VAR + Dseg_I, 3) <= Math.Round(ST.MyWall.Top - ST.MyWall.L, 3) Then
                    ' The element is named after its stage and spans from the segment top down to
                    ' VAR, clamped at the toe.
                    Dim KH As New WallElement("WEL" & CStr(I), 0, DS, XwL, VAR + Dseg_I, Math.Max(VAR, MaxSegZ))
                    KH.ResetStages(I)
                    KH.IsActive(I) = True
                    KH.UseDifferentWallSections = False
                    KH.WallIndex = 0
                    ArraySetVal(KH.WallProperty, ST.MyWall.MyWallIndex)
                    DS.WallElements.Add(KH)
                End If
            Next

            ST.Water.OptionDewaterOnBothSides = False

            DS.UseConventional = UseConvWall
            DS.UseSprings = UseParatieWall

            ' Jfin now holds the last stage index from DS, so water is set on stage 0 and on every
            ' segment stage.
            Jfin = DS.GetNumberOfStages()
            'EXCAV+ RetainLoads
            For I = 0 To Jfin

                '****WATER: No water just option
                ST.S(I).Water.Zexc = CDbl(FRM.TXT_GWT.Text)
                ' Mode is the combo index plus one, so the first entry gives mode 1.
                ST.S(I).Water.Mode = CBX_WaterMethod.SelectedIndex + 1
                ST.S(I).Water.Type = 0
                ST.S(I).Water.Dexc = 0.0
                ST.S(I).Water.UseLining = False
                ST.S(I).Water.UpdatePressures = True

                'For Paratie Stages
                If UseParatieWall = True Then
                    ST.S(I).Water.Mode = CBX_WaterMethod.SelectedIndex + 1
                End If

                'For Conventional Stages only
                ST.S(I).Water.Type = 2
                ' Water is never set above the left surface: with groundwater at −1 and the
                ' surface at −4, Z = −4.
                ST.S(I).Water.Z = Math.Min(ST.S(I).Water.Zexc, ST.S(I).GetSurfaceELleft)
            Next

        Catch ex As System.Exception
            ' After the message box, execution goes on to the cap beam step.
            MsgBox(ex.ToString(), , MyProgName & ":  WIZARD ERROR")
        End Try

        If FRM.CHK_ConstructLiners.Checked = False Then
        End If

        If FRM.CHK_CreateCapBeam.Checked = True Then
            Wizard_GenerateRingCapBeam(FRM, DS, P3.WallSections)
        End If


    End Sub
    ''' <summary>
    ''' Clears existing line loads and surcharges. It then adds the triangular, two-step or strip
    ''' surcharges chosen on the form, each set for stages 0 to nST. For quay-type problems it
    ''' halves the surcharges and adds a mooring line load. Breakwater problems exit with no loads.
    ''' </summary>
    Private Sub WizardSurcharges(ByRef FRM As FRM_Wizard, ByVal nST As Integer,
                                 ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        '***************************************************
        'Purpose:   Add Surcharges to Deep Excavation Stages
        'Input:     nSt        Number of Stages
        '           MyW        WALL 
        '           DS         Design Section
        '           P3         Includes all the sheet pile sections in its wall containers
        'Chronology
        '   04/04/2019 Adjusted for three sections wall with liners code
        Dim STR, STK, L, L2, xw, Q, QH, LQ2, X2, XwR As Double
        Dim I As Integer
        DS.LineLoads.Clear()
        DS.Surcharges.Clear()

        ' Breakwater problems leave with both load lists empty.
        If MyProblemType = ProblemType_BreakwaterWall Then
            Exit Sub
        End If
        ' With the do-not-use option, no surcharge is created, but control still reaches the
        ' quay-wall section.
        If FRM.RB_Q_doNotUse.Checked Then
        Else
            If MyProblemType = ProblemType_QuayWall_WaveBarrier OrElse MyProblemType = ProblemType_BreakwaterWall Then
                ' Quay wave barriers skip surcharge creation and go straight to the mooring-load
                ' section.
                GoTo QuayWallLoads
            End If
            Dim iWall As Integer = 0
            ' Problem types 5 and 6 attach wall loads to wall 1, taking X from that wall's
            ' staging.
            If MyProblemType = 5 Or MyProblemType = 6 Then
                iWall = 1
            End If
            If FRM.RB_Q_triangular.Checked Then
                DS.Surcharges.Add(New Surcharge)
                ' The surcharge is sized for nST stages before the loop fills indices 0 to nST.
                DS.Surcharges(0).RedimStages(nST)

                L = CDbl(FRM.TXT_LQ_Triang.Text)
                Q = CDbl(FRM.TXT_Qtriang.Text)

                ' For shape type 2 the intensity changes sign and X1 moves to the wall's right
                ' face.
                If DS.ShapeType = 2 Then
                    Q *= -1
                    QH *= -1
                    DS.Surcharges(0).X1 = MyW.X + P3.WallSections(MyW.MyWallIndex).GetSectionWidth()
                    DS.Surcharges(0).X2 = DS.Surcharges(0).x(0)
                Else
                    DS.Surcharges(0).X1 = MyW.X
                    DS.Surcharges(0).X2 = MyW.X
                End If
                DS.Surcharges(0).WallIndex = iWall
                If iWall > 0 Then
                    DS.Surcharges(0).X1 = DS.Staging(iWall).MyWall.X
                    DS.Surcharges(0).X2 = DS.Surcharges(0).x(0)
                End If
                DS.Surcharges(0).IsOnWall = True
                DS.Surcharges(0).IsSurface = False

                For I = 0 To nST
                    DS.Surcharges(0).SetActive(I, True)
                    DS.Surcharges(0).SetZ(0, MyW.Top, I)
                    ' The load runs from the wall top down a depth L, the same for every stage.
                    DS.Surcharges(0).SetZ(1, MyW.Top - L, I)
                    ' A load deeper than the wall is cut at the toe. Its top intensity stays Q and
                    ' its toe intensity is Q·(L − wall length)/L. With L = 12, wall 8 and Q = 30,
                    ' QS = 30·4/12 = 10.
                    If L <= MyW.L Then
                        ' When L is within the wall, Q at the top and zero at the bottom give a
                        ' triangle that reaches zero at depth L.
                        DS.Surcharges(0).Q(I).qX1 = Q
                        DS.Surcharges(0).Q(I).qX2 = 0.0#
                        DS.Surcharges(0).Q(I).qZ1 = 0.0#
                        DS.Surcharges(0).Q(I).qZ2 = 0.0#
                    Else
                        Dim LS As Double = L - MyW.L
                        Dim QS As Double = Q * LS / L
                        DS.Surcharges(0).Q(I).Z2 = MyW.Top - MyW.L
                        DS.Surcharges(0).Q(I).qX1 = Q
                        DS.Surcharges(0).Q(I).qX2 = QS
                        DS.Surcharges(0).Q(I).qZ1 = 0.0#
                        DS.Surcharges(0).Q(I).qZ2 = 0.0#

                    End If
                Next
                If MyProblemType = 3 Then
                End If
            End If

            '************ Two Step Surcharges
            If FRM.RB_Q_twoStep.Checked = True Then

                DS.Surcharges.Add(New Surcharge)
                DS.Surcharges(0).RedimStages(nST)
                ' The first step has intensity Q over depth L, and the second has intensity QH
                ' over a further depth LQ2.
                L = CDbl(FRM.TXT_LQ1.Text)
                Q = CDbl(FRM.TXT_q1.Text)
                LQ2 = CDbl(FRM.TXT_LQ2.Text)
                QH = CDbl(FRM.TXT_q2.Text)
                DS.Surcharges(0).X1 = MyW.X
                DS.Surcharges(0).X2 = MyW.X
                DS.Surcharges(0).WallIndex = iWall
                If iWall = 1 Then
                    DS.Surcharges(0).X1 = DS.Staging(iWall).MyWall.X
                    DS.Surcharges(0).X2 = DS.Surcharges(0).x(0)
                End If
                DS.Surcharges(0).IsOnWall = True
                DS.Surcharges(0).IsSurface = False
                If DS.ShapeType = 2 Then
                    Q *= -1
                    QH *= -1
                End If
                For I = 0 To nST
                    DS.Surcharges(0).SetActive(I, True)
                    DS.Surcharges(0).Q(I).Z1 = MyW.Top
                    ' The first step is clamped at the toe: with top 0, L = 3 and wall length 2,
                    ' Z2 = −2.
                    DS.Surcharges(0).Q(I).Z2 = Math.Max(MyW.Top - L, MyW.Top - MyW.L)
                    DS.Surcharges(0).Q(I).qX1 = Q
                    DS.Surcharges(0).Q(I).qX2 = Q
                    DS.Surcharges(0).Q(I).qZ1 = 0.0#
                    DS.Surcharges(0).Q(I).qZ2 = 0.0#
                Next
                ' A second step is added only if the first ends above the toe. With top 0, L = 3
                ' and wall length 8, it runs from −3 to Max(−3 − LQ2, −8).
                If DS.Surcharges(0).z(1, 0) > MyW.Top - MyW.L Then
                    DS.Surcharges.Add(New Surcharge)
                    DS.Surcharges(1).RedimStages(nST)
                    DS.Surcharges(1).X1 = MyW.X
                    DS.Surcharges(1).X2 = MyW.X
                    DS.Surcharges(1).WallIndex = iWall
                    If iWall = 1 Then
                        DS.Surcharges(1).X1 = DS.Staging(iWall).MyWall.X
                        DS.Surcharges(1).X2 = DS.Surcharges(1).x(0)
                    End If
                    DS.Surcharges(1).IsOnWall = True
                    DS.Surcharges(1).IsSurface = False
                    For I = 0 To nST
                        DS.Surcharges(1).SetActive(I, True)
                        DS.Surcharges(1).Q(I).Z1 = MyW.Top - L
                        DS.Surcharges(1).Q(I).Z2 = Math.Max(MyW.Top - L - LQ2, MyW.Top - MyW.L)
                        DS.Surcharges(1).Q(I).qX1 = QH
                        DS.Surcharges(1).Q(I).qX2 = QH
                        DS.Surcharges(1).Q(I).qZ1 = 0.0#
                        DS.Surcharges(1).Q(I).qZ2 = 0.0#
                    Next
                End If
            End If

            ' ************ STRIP SURCHARGE ON THE GROUND AT FW SIDE

            If FRM.RB_Q_Strip.Checked = True Then
                Dim ELS, TS As Double
                Q = CDbl(FRM.TXT_Q_STRIP.Text)
                ' iñ is the last stage index, used below for loads added late in the sequence.
                Dim iñ As Integer = DS.GetNumberOfStages
                Select Case MyProblemType
                    Case 5, 6
                        ' The strip lies behind the second wall. Its right end is the
                        ' behind-distance left of that wall, and its left end is one strip width
                        ' further left.
                        XwR = DS.Staging(1).MyWall.X - CDbl(TXT_Q_Behind.Text)
                        X2 = XwR - CDbl(TXT_Q_STRIP_L.Text)

                        TS = DS.Staging(0).S(0).SurfaceL(0).Y
                    Case ProblemType_MSE_BlockWall, ProblemType_BoundedMSEWall
                        If DS.Supports.Count > 0 Then
                            Dim nWalls As Integer = DS.GetNumberOfWalls()
                            ' With supports present, the strip's right end moves left from the
                            ' last stage's left-surface X by the first support's fixed plus free
                            ' length.
                            XwR = DS.Staging(nWalls).S(iñ).GetSurfaceELleftX - DS.Supports(0).Lfix - DS.Supports(0).Lfree
                            TS = DS.Staging(0).S(0).SurfaceL(0).Y
                            X2 = XwR - CDbl(TXT_Q_STRIP_L.Text)
                        Else
                            XwR = DS.Staging(0).MyWall.X - CDbl(TXT_Q_Behind.Text)
                            X2 = XwR - CDbl(TXT_Q_STRIP_L.Text)
                            TS = DS.Staging(0).S(0).SurfaceL(0).Y

                        End If

                    Case Else
                        XwR = DS.Staging(0).MyWall.X - CDbl(TXT_Q_Behind.Text)
                        X2 = XwR - CDbl(TXT_Q_STRIP_L.Text)
                        TS = DS.Staging(0).S(0).SurfaceL(0).Y
                End Select
                ' Shape type 2 puts the strip on the right: it starts the behind-distance right of
                ' the wall and extends one strip width rightward, at the right surface's
                ' elevation.
                If DS.ShapeType = 2 Then
                    TS = DS.Staging(0).S(0).SurfaceR(0).Y
                    X2 = DS.Staging(0).MyWall.X + CDbl(TXT_Q_Behind.Text)
                    XwR = X2 + CDbl(TXT_Q_STRIP_L.Text)
                End If
                If MyProblemType = ProblemType_GravityWall Then
                    ' For gravity walls the strip's right end is limited to the smallest X in
                    ' RT_Wal, and the strip keeps its width.
                    Dim XAC As Double = Array_FindMin(DS.Staging(0).RT_Wal.x)
                    XAC = Math.Min(XAC, XwR)
                    XwR = XAC
                    X2 = XwR - CDbl(TXT_Q_STRIP_L.Text)
                End If
                ' The strip is horizontal at elevation TS and is added with a stage argument of 0.
                DeepCommandCenter.AddNewSurfaceSurcharge(DS.Surcharges, X2, TS, XwR, TS, Q, 0.0#, DS, 0)

                Select Case MyProblemType
                    Case 5, 6
                        DS.Surcharges(0).WallIndex = -1

                    Case ProblemType_MSE_BlockWall, ProblemType_BoundedMSEWall
                        ' A second strip fills the gap from the first strip's right end to the
                        ' last stage's surface X, or to the RT wall base when that is in use. It
                        ' is added only when that gap is positive.
                        X2 = XwR
                        XwR = DS.Staging(0).S(iñ).GetSurfaceELleftX
                        If DS.Staging(0).MyWall.UseRT_Wall = True Then
                            XwR = DS.Staging(0).S(0).SurfaceR(0).X - DS.Staging(0).RT_Wal.ReturnWallBase(0)
                        End If
                        If XwR > X2 Then
                            Dim iß As Integer = iñ
                            If DS.Staging(0).S(iñ).EQ_Use = True Then iß -= 1 'If seismic then skip incNacrement
                            DeepCommandCenter.AddNewSurfaceSurcharge(DS.Surcharges, X2, TS, XwR, TS, Q, 0.0#, DS, iß)
                            DS.Surcharges(DS.Surcharges.Count - 1).WallIndex = -1 'behind wall
                        End If

                    Case ProblemType_GravityWall
                        X2 = DS.Staging(0).MyWall.X
                        ' If the wall lies right of the strip, a stage is added and a strip
                        ' covering the gap is added at that new stage. SwapValues puts the smaller
                        ' X first.
                        If X2 > XwR Then
                            DS.AddStage(P3, "")
                            Dim NK As Integer = DS.GetNumberOfStages
                            SwapValues(X2, XwR)
                            DeepCommandCenter.AddNewSurfaceSurcharge(DS.Surcharges, X2, TS, XwR, TS, Q, 0.0#, DS, NK)
                        End If
                    Case Else

                End Select


            End If


            ' With a zero level, all surcharges are inactive in stage 0, and the first one is
            ' switched on at the last stage. If there are no surcharges, the exception is ignored.
            If FRM.CHK_IncludeZeroLevel.Checked = True Then
                Try
                    Dim iST As Integer
                    ' In case of Load Stage it is already added
                    For I = 0 To DS.Surcharges.Count - 1
                        DS.Surcharges(I).SetActive(0, False)
                    Next
                    iST = DS.GetNumberOfStages()
                    DS.Surcharges(0).SetActive(iST, True)
                Catch ex As Exception

                End Try
            End If

            Try
                Dim iSur As Integer = 0
                ' Outside types 5 and 6, every surcharge is reset to wall 0, which replaces the −1
                ' given to the extra MSE strip.
                If Not MyProblemType = 5 And Not MyProblemType = 6 Then
                    For I = 0 To DS.Surcharges.Count - 1
                        DS.Surcharges(I).WallIndex = 0
                    Next
                End If

                ' For type 5 the first surcharge is switched off in stages 0 to 2. An index error
                ' from fewer stages or no surcharge is ignored.
                If MyProblemType = 5 Then
                    For I = 0 To 2
                        DS.Surcharges(iSur).SetActive(I, False)
                    Next
                End If

            Catch ex As Exception

            End Try

        End If

QuayWallLoads:
        ' For quay-type problems every surcharge is halved across the current stage count before
        ' the mooring load is built.
        If MyProblemType = ProblemType_QuayWall Or MyProblemType = ProblemType_QuayWallSegmental Or MyProblemType = 16 Or MyProblemType = ProblemType_QuayWall_WaveBarrier Then
            nST = DS.GetNumberOfStages
            If DS.Surcharges.Count > 0 Then
                For I = 0 To DS.Surcharges.Count - 1
                    DS.Surcharges(I).MultiplyLoads(0.5, nST)
                Next
            End If
            DS.LineLoads.Clear()

            If CHK_MOORING_IGNORE.Checked = False Then
                Dim El As Double = DS.Staging(0).MyWall.Top - 0.01
                Dim PR, PF As Double
                ' The RT wall's horizontal limits are found just below the wall top, and PF gives
                ' the mooring load's X.
                Find_RT_Xlimits_AtEL(DS.Staging(0).RT_Wal, El - 0.01, PR, PF)
                Dim NewLineLoad As New LineLoad
                Dim Pn As Double = CDbl(TXT_Mooring_Load_Normal.Text)
                DS.StageCur = 1
                DS.AddNewWallLineLoad(PF, El - 0.01, 0, Pn, 1)
                ' The mooring force in stages 2 and 3 is replaced by the high-wave and earthquake
                ' values, but only when those stages exist.
                If nST > 1 Then DS.LineLoads(0).Px(2) = CDbl(TXT_Mooring_Load_HighWave.Text)
                If nST > 2 Then DS.LineLoads(0).Px(3) = CDbl(TXT_Mooring_Load_EQK.Text)
                DS.LineLoads(0).Type = 34
            End If
        End If

        If MyProblemType = ProblemType_QuayWall Then
            ' Plain quay walls end with no surcharges, keeping only the mooring line load.
            DS.Surcharges.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Chains the stages end to end. Each one starts when the previous one ends and lasts TXT_DUR
    ''' days with no overlap, so with a duration of 5, stage 0 covers days 0–5 and stage 1 covers
    ''' days 5–10. An empty list returns at once.
    ''' </summary>
    Private Sub WizardTimeStages(ByRef FRM As FRM_Wizard, ByRef ST As List(Of Stage))
        Dim I, nStage As Integer
        nStage = ST.Count - 1
        If nStage < 0 Then Exit Sub

        '1st Stage
        ST(0).Stage_StartDate = FRM.DATE_1.Value
        ST(0).Stage_Duration = CDbl(FRM.TXT_DUR.Text)
        ST(0).Stage_Overlap = 0
        ST(0).Stage_EndDate = DateAdd(DateInterval.Day, ST(0).Stage_Duration, ST(0).Stage_StartDate)

        If nStage > 0 Then
            For I = 1 To nStage
                ST(I).Stage_StartDate = ST(I - 1).Stage_EndDate
                ST(I).Stage_Duration = CDbl(FRM.TXT_DUR.Text)
                ST(I).Stage_Overlap = 0
                ST(I).Stage_EndDate = DateAdd(DateInterval.Day, ST(I).Stage_Duration, ST(I).Stage_StartDate)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Sets the soil-code flags, index and case on every stage of every wall, following the chosen
    ''' radio option. The linked option rebuilds UserSoilCodes with one entry per case of the chosen
    ''' code and gives each stage a single MultCode entry. CodeIndex and CodeCaseN are ByRef and
    ''' return the values picked from the combos. Any exception ends the routine silently, leaving
    ''' the work done so far.
    ''' </summary>
    Private Sub Wizard_GenerateSoilCodes(ByRef FRM As FRM_Wizard, ByRef DS As DesignSection, ByRef CodeIndex As Integer,
                                         ByRef CodeCaseN As Integer)
        'PURPOSE
        'Apply soilCodeIndexes to Design section stages
        Dim NSt, I, M, J As Integer
        Dim SoilCode_Name As String
        Dim SoilCode_Desc As String
        Dim SoilCode_UseCode As Boolean
        Dim SoilCode_UseLinked As Boolean
        Dim SoilCodeN As Integer

        'Default values
        SoilCode_UseCode = False
        SoilCode_UseLinked = False 'Not Used
        SoilCodeN = CodeIndex
        SoilCode_UseLinked = False
        DS.LinkToDesignSection = False
        DS.LinkIndex = -1

        Try
            M = UserSoilCodes.Count - 1
            If FRM.RB_Code_No.Checked = True Then SoilCode_UseCode = False
            If FRM.RB_Code_ALLinDS.Checked = True Then SoilCode_UseCode = True
            If FRM.RB_Code_AllinOne.Checked = True Then
                ' The linked option takes the index from the combo, and an index of −1 for an
                ' empty selection makes the code lookup below throw into the empty Catch.
                CodeIndex = FRM.CBX_SoilCode.SelectedIndex
                SoilCode_UseCode = False
                SoilCode_UseLinked = True
            End If
            If FRM.RB_Code_OneCase.Checked = True Then
                SoilCode_UseCode = True
                SoilCode_UseLinked = False
                CodeIndex = FRM.CBX_SoilCode.SelectedIndex
                CodeCaseN = FRM.CBX_SoilCodeCase.SelectedIndex
            End If
            ' Without linking, every stage gets the same use flag, code index and case number.
            If SoilCode_UseLinked = False Then
                NSt = DS.GetNumberOfStages()
                M = DS.GetNumberOfWalls()
                For I = 0 To M
                    For J = 0 To NSt
                        DS.Staging(I).S(J).SoilCode_Use = SoilCode_UseCode
                        DS.Staging(I).S(J).UseMultipleCodes = SoilCode_UseLinked
                        DS.Staging(I).S(J).SoilCode_Index = CodeIndex
                        DS.Staging(I).S(J).SoilCode_Case = CodeCaseN
                        DS.ResetMultCodeUseAllStagesAndWalls(0)
                    Next
                Next
            Else
                M = SoilCodes(CodeIndex).S.Count - 1
                SoilCode_UseCode = False
                SoilCode_UseLinked = True
                ' UserSoilCodes is replaced: each case of the chosen code becomes its own entry,
                ' named after the parent, with its cloned case in slot 0.
                UserSoilCodes.Clear()
                For I = 0 To M
                    UserSoilCodes.Add(New General_SoilCode(0))
                    UserSoilCodes(I).Name = SoilCodes(CodeIndex).Name
                    UserSoilCodes(I).S(0) = SoilCodes(CodeIndex).S(I).Clone
                Next
                NSt = DS.GetNumberOfStages()
                M = UserSoilCodes.Count - 1
                ' The case number is forced to 0 and passed back through the ByRef parameter.
                CodeCaseN = 0
                For I = 0 To DS.GetNumberOfWalls
                    For J = 0 To NSt
                        DS.Staging(I).S(J).SoilCode_Use = SoilCode_UseCode
                        DS.Staging(I).S(J).UseMultipleCodes = SoilCode_UseLinked
                        DS.Staging(I).S(J).SoilCode_Index = CodeIndex
                        DS.Staging(I).S(J).SoilCode_Case = CodeCaseN
                        DS.Staging(I).S(J).MultCode.Clear()
                        ' Each stage ends with exactly one MultCode entry, with UseCode set to
                        ' True.
                        DS.Staging(I).S(J).MultCode.Add(New MultCodeUse With {.UseCode = True})
                    Next
                Next
            End If
        Catch ex As System.Exception
        End Try
    End Sub

End Class
End Namespace
