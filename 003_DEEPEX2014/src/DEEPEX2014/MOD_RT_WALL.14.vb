Imports DeepEx2014.ModMain
Imports DeepEx2014.MOD_Walls
Imports DeepEx2014.MOD_SoilCodes

Namespace DEEPEX2014
Partial Module MOD_RT_WALL


    Public Sub CALC_RT_Wall_ImpactSurchargeBearing(ByVal MyN As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST2 As MOD_StageClass.Stage, ByVal Windex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim X As Double
        Dim XL As Double
        Dim Xnew As Double
        Dim Ph As Double
        Dim LB As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ii As Integer
        Dim ll As Integer
        Dim N As Integer
        Dim wx As Double
        Dim YT As Double
        Dim Hmax As Double
        Dim p1j As Double
        Dim p1i As Double
        Dim p2j As Double
        Dim p2i As Double
        Dim i_n As Double = 0.35
        Dim P1 As New ModMain.Dpoint
        Dim Fsc As Double = 1
        Dim Distribute As Boolean
        Dim SR As New MOD_StageClass.Stage
        MyST2.Copy_Methods(SR, True, False, False, False)
        MyST2.CopyStage_Surfaces(SR, True)
        Dim active As Boolean
        SR.WallBottomActive = DS.ReturnActiveWallBottom(MyWi, MyN, Windex, active)
        Dim SC As General_SoilCode = New General_Soilcode
        Call Reset_SoilCode(SC)
        Dim N1, N2 As Integer
        Dim isBarrette As Boolean = False
        Dim Wname As String = ""
        Try
            ' If R.RL is Nothing, GetUpperBound throws and the routine leaves without adding any
            ' pressure.
            LB = R.RL.GetUpperBound(0)
        Catch ex As Exception
            Exit Sub
        End Try
        Dim Q As MOD_StripSurcharges.Surcharge = New MOD_StripSurcharges.Surcharge
        Dim NSTG As Integer = DS.GetNumberOfStages
        Q.RedimStages(NSTG)
        Q.WallIndex = Windex
        Q.WallIndexList = New List(Of Integer)
        Q.WallIndexList.Add(Windex)

        Dim Borng As MOD_BoringClass.Boring
        ' The boring is taken at the wall when DR_Side is zero or less, otherwise at the first
        ' right-hand surface point.
        If SR.DR_Side <= 0 Then
            Borng = DS.BoringAtX(MyW.RES.X, MyN, P3.Soils, P3.Borings, P3)
        Else
            Borng = DS.BoringAtX(SR.SurfaceR(0).X, MyN, P3.Soils, P3.Borings, P3)
        End If

        'now find the traction loads
        For i = 0 To LB
            If R.RL(i).IsAtBot Is Nothing Then Continue For
            If R.RL(i).IsAtBot(0) Or (R.RL(i).IsKey(0)) Then
                'ok have a key in traction at base so assign fractions to the wall
                N = R.RL(i).xp.GetUpperBound(0)
                Q.X1 = R.RL(i).xp(0)
                Q.X2 = R.RL(i).xp(N)

                Q.Q(MyN).Z1 = R.RL(i).yp(0)
                Q.Q(MyN).Z2 = R.RL(i).yp(N)

                Q.Q(MyN).qZ1 = R.RL(i).sy(0, MyN)
                Q.Q(MyN).qZ2 = R.RL(i).sy(N, MyN)
                Q.Q(MyN).qX1 = 0
                Q.Q(MyN).qX2 = 0
                Q.IsSurface = True

                If R.RL(i).yp(0) = R.RL(i).yp(N) Then
                    Q.Q(MyN).qX1 = 0
                    Q.Q(MyN).qX2 = 0
                    Q.IsSurface = True
                End If
                ' Only a line whose end X values match keeps its vertical pressures. Any other
                ' line has them zeroed and is no longer treated as a surface.
                If R.RL(i).xp(0) = R.RL(i).xp(N) Then


                Else
                    Q.Q(MyN).qZ1 = 0
                    Q.Q(MyN).qZ2 = 0
                    Q.IsSurface = False
                End If


                'below this check that we aren't completely withing a key
                If Q.Qz(0, MyN) = 0 And Q.Qz(1, MyN) = 0 Then
                    ' A line with no vertical and no horizontal pressure at either end would add
                    ' nothing, so it is skipped.
                    If Q.Qx(0, MyN) = 0 And Q.Qx(1, MyN) = 0 Then
                        Continue For
                    End If
                End If

                If Q.X(0) <= MyWi.X Then
                    X = MyWi.X
                    ' Reusing LB here does not change how many times the outer loop runs, because
                    ' VB evaluates a For bound once on entry.
                    LB = SR.SurfaceL.GetUpperBound(0)
                    XL = Math.Min(SR.SurfaceL(LB).Y, R.RL(i).yp(0))
                    ' Lowering the surface to the traction line level means pressures are only
                    ' added at elevations at or below XL, as the loop below skips anything higher.
                    SR.SurfaceL(LB).Y = XL
                    Ph = 1.0
                ElseIf Q.X(0) >= (MyWi.X + MyWi.W()) Then
                    X = MyWi.X + MyWi.W()
                    LB = 0
                    XL = Math.Min(SR.SurfaceR(0).Y, R.RL(i).yp(0))
                    SR.SurfaceR(0).Y = XL
                    Ph = 1.0
                End If
                P1.X = X

                ' Pressures are spread over the zone only for surface-type loads.
                Distribute = Q.IsSurface


                'distribute over most of the bottom based on the POissons ratio
                Select Case DS.GravityWallDistributionImpactApproachLEM
                    Case 0
                        For ii = 0 To (MyW.Nd)
                            P1.Y = MyW.RES.EL(ii)
                            If MyW.RES.EL(ii) > XL Then Continue For
                            i_n = MyW.nPoissonI(ii)
                            ' Each elevation is evaluated twice, once with the I-side Poisson
                            ' ratio and once with the J-side one, giving a pressure for each face
                            ' of the wall.
                            p1i = Ph * SH_StripLoad(Q, MyN, P1, i_n, Distribute, SR, MyWi, DS, False, Q.CutOffAboveElevation, P3) * Fsc
                            i_n = MyW.nPoissonJ(ii)
                            p1j = Ph * SH_StripLoad(Q, MyN, P1, i_n, Distribute, SR, MyWi, DS, False, Q.CutOffAboveElevation, P3) * Fsc

                            ' The results add onto the stored pressures, so several traction lines
                            ' and repeated calls for the same stage accumulate.
                            MyW.QpresI(ii, MyN) = MyW.QpresI(ii, MyN) + p1i
                            MyW.QpresJ(ii, MyN) = MyW.QpresJ(ii, MyN) + p1j
                        Next
                    Case Else
                        'old way of  doign it
                        Q.Q(MyN).IsActive = True
                        Call Calculate_StripSurcharge(MyN, MyW, SR, Windex, DS, SC, 0, "", SR.DR_Side, False, 0, False, True, False, False, Nothing, DS.GravityWallDistributionImpactApproachLEM, Borng, P3.Soils, MyWi, Q, 0, 1.0, Nothing, P3)
                End Select
            End If
        Next

        If R.Piles.Count > 0 Then

        Else
            'For a Sheetpile wall
            Q.X1 = R.x(0)
            Q.X2 = R.x(0) + R.B

            Q.Q(MyN).Z1 = R.y(0)
            Q.Q(MyN).Z2 = R.y(0)

            Q.Q(MyN).qZ1 = 0
            Q.Q(MyN).qZ2 = 0

            ' Spreads the total base traction evenly over the base width, so R.B must be non-zero.
            ' For example, tBase 60 over B 3 gives 20 per unit width.
            p1i = R.tBase(MyN) / R.B
            p1j = p1i 'the shear on the other side

            If Q.X(0) <= MyWi.X Then
                X = MyW.RES.X
                LB = SR.SurfaceL.GetUpperBound(0)
                XL = SR.SurfaceL(LB).Y
                Ph = 1.0
                p1i = p1i * 1.0
            ElseIf Q.X(0) >= (MyWi.X + MyWi.W()) Then
                X = MyWi.X + MyWi.W()
                LB = 0
                XL = SR.SurfaceR(0).Y
                Ph = 1.0
                ' Only p1i changes sign when the base lies right of the wall; p1j keeps its sign.
                p1i = p1i * -1.0
            End If
            ' ################################################################
            ' #########################################################################
            Dim isTherrSS As Boolean = False

            ' Each wall looks at the other wall's stage: wall 0 reads Staging(1) and wall 1 reads
            ' Staging(0). When that DR_Side is zero or less, qMin and qMax swap sides in the
            ' weighting below. Any other Windex leaves isTherrSS False.
            Select Case Windex
                Case 0
                    If DS.Staging(1).S(MyN).DR_Side <= 0 Then
                        isTherrSS = True
                    End If

                Case 1
                    If DS.Staging(0).S(MyN).DR_Side <= 0 Then
                        isTherrSS = True
                    End If

            End Select

            ' With qMax at zero or below, the shear stays uniform on both sides and the division
            ' by qMax + qMin is never reached.
            If R.MyResults.qMax(MyN) > 0 Then
                If isTherrSS = True Then
                    ' Weights the uniform shear by the bearing pressures, and the two weights
                    ' always sum to 2, so the mean of the two edges stays tBase/B. For example,
                    ' tBase 60 and B 3 give 20; with qMax 150 and qMin 50 the edges become
                    ' 20·100/200 = 10 and 20·300/200 = 30.
                    p1i = p1i * (2 * R.MyResults.qMin(MyN) / (R.MyResults.qMax(MyN) + R.MyResults.qMin(MyN)))
                    p1j = p1j * (2 * R.MyResults.qMax(MyN) / (R.MyResults.qMax(MyN) + R.MyResults.qMin(MyN)))
                Else
                    p1j = p1j * (2 * R.MyResults.qMin(MyN) / (R.MyResults.qMax(MyN) + R.MyResults.qMin(MyN)))
                    p1i = p1i * (2 * R.MyResults.qMax(MyN) / (R.MyResults.qMax(MyN) + R.MyResults.qMin(MyN)))
                End If
            End If

            Q.Q(MyN).qX1 = p1i
            Q.Q(MyN).qX2 = p1j
            P1.X = X


            Q.IsSurface = True
            Select Case DS.BaseShearDistributionApproach
                Case 0
                    For ii = 0 To (MyW.Nd)
                        P1.Y = MyW.RES.EL(ii)
                        If MyW.RES.EL(ii) > XL Then Continue For
                        i_n = MyW.nPoissonI(ii)
                        ' Uses the same two-face evaluation as above, now for the base shear
                        ' strip. Distribute still holds the value set by the last traction line,
                        ' or its default if none was processed.
                        p1i = Ph * SH_StripLoad(Q, MyN, P1, i_n, Distribute, SR, MyWi, DS, False, Q.CutOffAboveElevation, P3) * Fsc
                        i_n = MyW.nPoissonJ(ii)
                        p1j = Ph * SH_StripLoad(Q, MyN, P1, i_n, Distribute, SR, MyWi, DS, False, Q.CutOffAboveElevation, P3) * Fsc

                        MyW.QpresI(ii, MyN) = MyW.QpresI(ii, MyN) + p1i
                        MyW.QpresJ(ii, MyN) = MyW.QpresJ(ii, MyN) + p1j
                    Next
                Case 1
                    'ON TOP OF GROUND ANCHOR
                    Dim X_SC As Double

                    X_SC = Q.X(1)
                    ' Sampling 0.01 below the traction level picks the soil under the base rather
                    ' than the soil at or above it.
                    Dim Z_SC As Double = Q.Z(1, MyN) - 0.01
                    Dim SoilBelowTraction As MODsoils.Soil = ModMain.SoilAt_XYZ(MyN, X_SC, Z_SC, DS, Borng, P3.Soils, SC, True, DS.UseCustomLineMode, False, False, P3.Slabs, P3)
                    ' This is 45° + φ/2 in radians, so FR is added as radians. For example, φ =
                    ' 30° (0.524 rad) gives 0.785 + 0.262 = 1.047 rad, or 60°.
                    Dim D_surcharge As Double = (45 * (Math.PI / 180) + 0.5 * SoilBelowTraction.FR)


                    ' This approach places the traction as a triangular surcharge on the wall
                    ' instead of the point-by-point strip load.
                    Call RT_Wall_PlaceHorizontalTractionSurchargeTriangleApproachOnRegularWall(MyN, SR, Q, SR.DR_Side, D_surcharge, MyWi, MyW)

            End Select
        End If
    End Sub

    ''' <param name="R">The RT_Wall line that the current structural design is going to be applied </param>
    ''' <param name="RT">The RT_WALL object that we are using for the ground anchor traction load, ad need to create the surcharge loads on the R walls</param>
    Public Sub CALC_RT_Wall_ImpactSurchargeBearing(ByVal MyN As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST2 As MOD_StageClass.Stage, ByVal Windex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef RT As MOD_RT_WALL.RT_Wall, ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef drside As Integer)
        Dim X As Double
        Dim XL As Double
        Dim Xnew As Double
        Dim Ph As Double
        Dim LB As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ii As Integer
        Dim ll As Integer
        Dim N As Integer
        Dim wx As Double
        Dim YT As Double
        Dim Hmax As Double
        Dim p1j As Double
        Dim p1i As Double
        Dim p2j As Double
        Dim p2i As Double
        Dim i_n As Double = 0.35
        Dim P1 As New ModMain.Dpoint
        Dim Fsc As Double = 1
        Dim Distribute As Boolean
        Dim DirectionX As Integer
        Dim iEL As Integer
        ' With a soil code active, every surcharge pressure in this routine is scaled by that
        ' code's F_LV load factor; otherwise the factor stays 1.
        If MyST2.SoilCode_Use = True Then
            Fsc = SoilCodes(MyST2.SoilCode_Index).S(MyST2.SoilCode_Case).F_LV
        End If
        Dim SR As New MOD_StageClass.Stage
        MyST2.Copy_Methods(SR, True, False, False, False)
        MyST2.CopyStage_Surfaces(SR, True)
        Dim active As Boolean
        SR.WallBottomActive = DS.ReturnActiveWallBottom(MyWi, MyN, Windex, active)
        Dim N1, N2 As Integer
        Dim isBarrette As Boolean = False
        Dim Wname As String = ""
        Try
            ' If R.RL is Nothing, GetUpperBound throws and no pressure is added to any RT line.
            LB = R.RL.GetUpperBound(0)
        Catch ex As Exception
            Exit Sub
        End Try


        Dim Q As MOD_StripSurcharges.Surcharge = New MOD_StripSurcharges.Surcharge
        Dim NSTG As Integer = DS.GetNumberOfStages
        Q.RedimStages(NSTG)
        Q.WallIndex = Windex
        Q.WallIndexList = New List(Of Integer)
        Q.WallIndexList.Add(Windex)

        Dim XCENTER_R As Double = R.FindXcenter()
        Dim XCenter_RT As Double = RT.FindXcenter()
        Dim IsRight As Boolean = False
        ' IsRight is also set when both centres are equal. It decides which ground surface is
        ' capped and which RT line direction receives load.
        If XCENTER_R <= XCenter_RT Then
            IsRight = True
        End If

        'now find the traction loads

        For i = 0 To LB
            If R.RL(i).IsAtBot Is Nothing Then Continue For
            If R.RL(i).IsAtBot(0) Or (R.RL(i).IsKey(0)) Then
                'now find the traction in this .... if entire element is fixed in the KEY OF THE RT LINE then ignore the line
                'need to include the IF in the REGION OF KEY first
                'ok have a key in traction at base so assign fractions to the wall
                N = R.RL(i).xp.GetUpperBound(0)
                ' Both ends default to the full line. An end moves inward only when the vertical
                ' pressure at that end is zero for this stage.
                Dim N1j As Integer = 0
                Dim Nj As Integer = N
                If R.RL(i).sy(0, MyN) = 0 Then
                    For j = 0 To N
                        If R.RL(i).sy(j, MyN) > 0 Then
                            N1j = Math.Max(j - 1, 0)
                            Exit For
                        End If
                    Next
                End If
                If R.RL(i).sy(N, MyN) = 0 Then
                    For j = N - 1 To 0 Step -1
                        If R.RL(i).sy(j, MyN) > 0 Then
                            Nj = Math.Min(j + 1, N)
                            Exit For
                        End If
                    Next
                End If

                Q.X1 = R.RL(i).xp(N1j)
                Q.X2 = R.RL(i).xp(Nj)

                Q.Q(MyN).Z1 = R.RL(i).yp(N1j)
                Q.Q(MyN).Z2 = R.RL(i).yp(Nj)

                Q.Q(MyN).qZ1 = R.RL(i).sy(N1j, MyN)
                Q.Q(MyN).qZ2 = R.RL(i).sy(Nj, MyN)
                Q.Q(MyN).qX1 = 0
                Q.Q(MyN).qX2 = 0
                Q.IsSurface = True

                If R.RL(i).yp(0) = R.RL(i).yp(N) Then
                    Q.Q(MyN).qX1 = 0
                    Q.Q(MyN).qX2 = 0
                    Q.IsSurface = True
                End If
                If R.RL(i).xp(0) = R.RL(i).xp(N) Then


                Else
                    Q.Q(MyN).qZ1 = 0
                    Q.Q(MyN).qZ2 = 0
                    Q.IsSurface = False
                End If
                If IsRight = True Then
                    ' Reusing LB does not change the outer loop count, because the For bound was
                    ' fixed on entry.
                    LB = SR.SurfaceL.GetUpperBound(0)
                    XL = Math.Min(SR.SurfaceL(LB).Y, R.RL(i).yp(0))
                    ' Lowering the left surface to the traction level caps the points on the RT
                    ' lines that can receive load.
                    SR.SurfaceL(LB).Y = XL
                    Ph = 1.0
                    DirectionX = 1
                Else
                    'ok continue back to orig code with the RT_Wall  ELS
                    'If the key is on both the LEFT and right sefined as an RT_Wall line then it must be on the MAIN WALL and shouldn't be here
                    'just has ends on the side (actually fixed in a zone of key means fixed in a block, ie it must be edge-edge wit hthe entire
                    'block fixed for the rt_wall to be considered in the key on the main wall.
                    LB = 0
                    XL = Math.Min(SR.SurfaceR(0).Y, R.RL(i).yp(0))
                    SR.SurfaceR(0).Y = XL
                    Ph = 1.0
                    DirectionX = -1
                End If
                P1.X = X

                'distribute over a ZONE in accordance with the SAME Possions ratio  for the wall at the corresponding EL
                Distribute = Q.IsSurface

                'distribute the surcharge pressure into the main walls based on the distribution of the RT_Wall surcharge loads
                'SO the main walls will see a surcharge load in terms of ela that is the portion (total load on the rt_wall to the main wall *area*)/(total area)
                ' now can distribtue in acccordance with the ZONE

                For j = 0 To RT.RL.GetUpperBound(0)
                    If RT.RL(j).xp Is Nothing Then Continue For
                    ' Lines lying at the base are skipped, so only the upper RT lines receive the
                    ' bearing surcharge.
                    If RT.RL(j).IsAtBot(0) = True Then Continue For
                    If RT.RL(j).xDir(0) <> DirectionX Then Continue For 'only the region x direction on the dr_side can cause bearing loads

                    Select Case DS.GravityWallDistributionImpactApproachLEM
                        Case 0
                            For ii = 0 To (RT.RL(j).xp.GetUpperBound(0))
                                P1.Y = RT.RL(j).yp(ii)
                                P1.X = RT.RL(j).xp(ii)
                                If P1.Y > XL Then Continue For
                                iEL = MOD_Walls.Find_iAtEL(MyW.RES.EL, P1.Y)
                                If iEL >= 0 Then
                                    i_n = MyW.nPoissonJ(iEL)
                                Else
                                    i_n = MyW.nPoissonJ(0)
                                End If
                                p1j = Ph * SH_StripLoad(Q, MyN, P1, i_n, Distribute, SR, MyWi, DS, False, Q.CutOffAboveElevation, P3) * Fsc
                                ' Pressure adds to the horizontal load already held at that vertex
                                ' of the RT line for this stage.
                                RT.RL(j).qx(ii, MyN) += p1j
                            Next
                        Case Else
                            Call MOD_DeepCalculator.DeepCalculator.DistributeSurchargeOnRTlineKa(RT.RL(j), MyN, DS, Q, Fsc, Windex, SR, DS.GravityWallDistributionImpactApproachLEM)
                    End Select
                Next
            End If
        Next

        Q.X1 = R.x(0)
        Q.X2 = R.x(0) + R.B

        Q.Q(MyN).Z1 = R.y(0)
        Q.Q(MyN).Z2 = R.y(0)

        Q.Q(MyN).qZ1 = 0
        Q.Q(MyN).qZ2 = 0

        p1i = R.tBase(MyN) / R.B
        p1j = p1i 'the shear on the other side

        If Q.X(0) <= MyWi.X Then
            X = MyW.RES.X
            LB = SR.SurfaceL.GetUpperBound(0)
            XL = SR.SurfaceL(LB).Y
            Ph = 1.0
            p1i = p1i * 1.0
        ElseIf Q.X(0) > MyWi.X Then
            X = MyWi.X + MyWi.W()
            LB = 0
            XL = SR.SurfaceR(0).Y
            Ph = 1.0
            p1i = p1i * -1.0
        End If
        ' ################################################################
        ' #########################################################################
        Dim isTherrSS As Boolean = False

        Select Case Windex
            Case 0
                If DS.Staging(1).S(MyN).DR_Side <= 0 Then
                    isTherrSS = True
                End If
            Case 1
                If DS.Staging(0).S(MyN).DR_Side <= 0 Then
                    isTherrSS = True
                End If
        End Select

        If R.MyResults.qMax(MyN) > 0 Then
            If isTherrSS = True Then
                p1i = p1i * (2 * R.MyResults.qMin(MyN) / (R.MyResults.qMax(MyN) + R.MyResults.qMin(MyN)))
                p1j = p1j * (2 * R.MyResults.qMax(MyN) / (R.MyResults.qMax(MyN) + R.MyResults.qMin(MyN)))
            Else
                p1j = p1j * (2 * R.MyResults.qMin(MyN) / (R.MyResults.qMax(MyN) + R.MyResults.qMin(MyN)))
                p1i = p1i * (2 * R.MyResults.qMax(MyN) / (R.MyResults.qMax(MyN) + R.MyResults.qMin(MyN)))
            End If
        End If

        Q.Q(MyN).qX1 = p1i
        Q.Q(MyN).qX2 = p1j
        P1.X = X


        Q.IsSurface = True

        Select Case DS.BaseShearDistributionApproach
            Case 0
                For j = 0 To RT.RL.GetUpperBound(0)
                    'when we load in from both base elements then you add base traction for the NET for the design section as a whole
                    'now find the traction in this .... if entire element is fixed in the KEY OF THE RT LINE then ignore the line

                    If RT.RL(j).xp Is Nothing Then Continue For
                    If RT.RL(j).IsAtBot(0) = True Then Continue For
                    If RT.RL(j).xDir(0) <> DirectionX Then Continue For 'only the region x direction on the dr_side can cause bearing loads

                    For ii = 0 To (RT.RL(j).xp.GetUpperBound(0))
                        P1.Y = RT.RL(j).yp(ii)
                        P1.X = RT.RL(j).xp(ii)
                        If P1.Y > XL Then Continue For
                        iEL = MOD_Walls.Find_iAtEL(MyW.RES.EL, P1.Y)
                        ' An elevation outside the wall results falls back to the Poisson ratio of
                        ' the first elevation.
                        If iEL >= 0 Then
                            i_n = MyW.nPoissonJ(iEL)
                        Else
                            i_n = MyW.nPoissonJ(0)
                        End If
                        p1i = Ph * SH_StripLoad(Q, MyN, P1, i_n, Distribute, SR, MyWi, DS, False, Q.CutOffAboveElevation, P3) * Fsc
                        RT.RL(j).qx(ii, MyN) += p1i
                    Next
                Next
            Case 1
                'NEED TO IDENTIFY THE X POSITION FOR THE LOWER LEFT OR LOWER RIGHT SIDE OF THE SHORE AT THE ELEVATION OF THE LOWEST CORNER OF
                'PROJECTION INTO THE TRANSECT WHICH CAN BE DONE WITH THE LBN
                Dim Xtan As Double
                LB = RT.RL.GetUpperBound(0)
                'for now just ANCHOR ON TOP OF GROUND ANCHORS , but will be able ot do d_repose also
                For j = LB To 0 Step -1
                    If RT.RL(j).IsAtBot Is Nothing Then Continue For
                    If Not (RT.RL(j).IsAtBot(0)) Then
                        LB = j - 1
                        Exit For
                    End If
                Next
                ' The friction angle is read at the last point (np) when drside is zero or less,
                ' and at the first point otherwise.
                If drside <= 0 Then
                    'right side
                    N = RT.RL(LB).np  'the rhs point
                Else
                    'on RHS
                    N = 0

                End If

                ' This is the same 45° + φ/2 angle in radians, taken from the friction angle at
                ' the chosen end point of the line.
                Xtan = (45 * (Math.PI / 180) + 0.5 * RT.RL(LB).frj(N))

                Call RT_Wall_PlaceHorizontalTractionSurchargeTriangleApproach(MyN, RT, MyST2, Q, drside, Xtan, DS.MyWall(Windex))

        End Select
    End Sub


End Module
End Namespace
