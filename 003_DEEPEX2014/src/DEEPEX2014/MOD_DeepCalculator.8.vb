' Computes passive soil resistance on one side of a wall for a stage whose resisting ground
' surface slopes, picking the left or right side from R_Side. For each wall node below the ground
' line, Calculate_RpassAtElevationNewton samples trial wedge tips along the surface and narrows in
' on the tip with the lowest resistance, returning that value into PA. The main Sub then builds a
' level-ground Rankine passive stress profile and integrates it down the wall into a running force
' SDi. PA and SDi go to one of two adjustment routines, then optional smoothing and a final limit
' step. The Sub returns nothing; its effect comes from the called routines that receive MyW, PA
' and SDi.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MODflexure
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Works on one stage MyN and one side: R_Side &lt;= 0 uses the left surface and the left
    ''' spring data (SpLI/SpLJ, WpresL); any positive value uses the right ones. The steps run in a
    ''' fixed order: per-node wedge search into PA, Resist_Kp, capture of Pp_, level-ground stress
    ''' integration into SDi, then adjustment. The final comparison relies on Pp_ being read before
    ''' any adjustment runs.
    ''' </summary>
    Public Sub Calculate_PassiveP_Slope_Wall_NewtonRapsonOpt(ByVal MyN As Integer, ByVal R_Side As Integer, ByRef MyW As WallResults, ByRef GWT As GroundWaterStageData, ByRef MyST As Stage, ByRef MySTF As Stage, ByRef MyB As Boring, ByVal PlaceInArray As Boolean, ByRef PP() As Double, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseOptimizationB As Boolean, ByRef UseCustomLineMode As Boolean, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)
        Dim i As Double
        Dim A As Double, B As Double, C As Double, d As Double
        Dim P As Integer, TOLER As Double
        Dim SingleElement As Double
        Dim PTCRIT As Dpoint
        Dim Ftrans As Double
        Dim LineLength As Double
        Dim SSb As Double, KA As Double, PASTR As Double

        Dim NP As Double
        Dim count As Integer

        Dim P_S As ModMain.Dpoint()
        Dim yT_W_L As Double, yT_W_R As Double
        Dim xpoint() As Double, EP_aa() As Double, PA() As Double


        ' This is a relative tolerance: the Newton search stops when the fractional change in
        ' resistance between passes drops below 0.05 percent.
        TOLER = 0.0005
        SingleElement = 1
        count = 0

        NP = MyW.Nd
        ' ReDim with upper bound NP gives indices 0..Nd, one slot per wall node.
        ReDim xpoint(NP), EP_aa(NP), PA(NP)

        Ftrans = 1 / DS.ProjectInfo.ConvC


        Dim WTLeft As Double, WTRight As Double
        Dim Elevation As Double
        Dim TallestElevation As Double

        ' Water elevations at the wall's x. WTLeft feeds the left-side stress calls and WTRight
        ' the right-side ones.
        MyST.GetLeftRightWaterElev(WTLeft, WTRight, MyW.RES.x)

        Dim UFT As NODE

        UFT = New NODE(False)

        Dim iExcavLine As Integer
        ' The left side takes its ground elevation from the last point of SurfaceL, measured at
        ' the wall x. The right side takes it from the first point of SurfaceR and measures at
        ' that point's x.
        If R_Side <= 0 Then
            TallestElevation = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
            UFT.X = MyW.RES.x
        Else
            TallestElevation = MyST.SurfaceR(0).Y
            UFT.X = MyST.SurfaceR(0).X
        End If
        iExcavLine = Find_iAtEL(MyW, TallestElevation)

        ' Clamping keeps a negative index from Find_iAtEL out of the node arrays, so at worst only
        ' node 0 is treated as above ground.
        iExcavLine = Math.Max(iExcavLine, 0)

        If MyW.RES.EL(iExcavLine) < MyST.SurfaceR(0).Y Then
            Elevation = MyST.SurfaceR(0).Y - MyW.RES.EL(iExcavLine)
        End If

        ' Nodes at or above the ground line get no passive resistance.
        For i = 0 To iExcavLine
            PA(i) = 0
        Next

        Dim PTatWall(MyW.Nd) As Dpoint, FRrad As Double

        '''''''''Calculate Rpass at each segment
        If R_Side <= 0 Then
            For i = iExcavLine + 1 To MyW.Nd
                UFT.Y = MyW.RES.EL(i)
                ' Where the soil index differs between the two ends of a node, the trial point is
                ' raised by 1e-8 so it does not sit exactly on the layer interface.
                If MyW.SpLI(i).SoilIndex(MyN) <> MyW.SpLJ(i).SoilIndex(MyN) Then UFT.Y += 0.00000001
                ' The smaller of the two friction angles at the node is used, which gives the
                ' smaller passive wedge reach. PTatWall(i) receives the critical surface point
                ' found by the search, and its x is kept in xpoint.
                PA(i) = Calculate_RpassAtElevationNewton(MyN, MyW, GWT, UFT, TallestElevation, R_Side _
                                             , MyST, MySTF, MyB, MySoils, tempUserCode, DS, UseCustomLineMode _
                                                    , Math.Min(MyW.SpLI(i).Fr(MyN), MyW.SpLJ(i).Fr(MyN)), TOLER _
                                                    , PTatWall(i), Winst, P3)
                xpoint(i) = PTatWall(i).X

            Next
        Else
            For i = iExcavLine + 1 To MyW.Nd
                UFT.Y = MyW.RES.EL(i)
                If MyW.SpRI(i).SoilIndex(MyN) <> MyW.SpRJ(i).SoilIndex(MyN) Then UFT.Y += 0.00000001
                PA(i) = Calculate_RpassAtElevationNewton(MyN, MyW, GWT, UFT, TallestElevation, R_Side _
                                             , MyST, MySTF, MyB, MySoils, tempUserCode, DS, UseCustomLineMode _
                                                    , Math.Min(MyW.SpRI(i).Fr(MyN), MyW.SpRJ(i).Fr(MyN)), TOLER _
                                                    , PTatWall(i), Winst, P3)
                xpoint(i) = PTatWall(i).X
            Next
        End If

        Resist_Kp(MyN, MyW, R_Side)

        Dim SDi(MyW.Nd) As Double
        Dim LSi(MyW.Nd), LSj(MyW.Nd) As Double
        Dim SVi(MyW.Nd), SVj(MyW.Nd) As Double
        Dim TallestLevelGround As New Stage
        Dim KAF_L(MyW.Nd), KAF_J(MyW.Nd) As Double

        Dim Lz As Double
        Dim SVE1 As Double
        Dim prev_PA_i As Double, prev_PA_j As Double

        ' Pp_ is read here, before any pressure adjustment, and the closing check compares it with
        ' the integrated level-ground force SDi(Nd).
        Dim Pp_ As Object = SoilForceOnWallSide(MyW, MyN, 0, MyW.Nd(), True, R_Side, False, 0)

        '''''direct the traingle wedge load computations
        If R_Side <= 0 Then

            Dim RRSV As Double, TallestElevation2 As Double, ii2 As Integer

            TallestElevation = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
            TallestElevation2 = TallestElevation

            ' The loop starts at index 1, so TallestElevation2 is the highest surface point from
            ' index 1 up to and including the last point.
            For i = 1 To MyST.SurfaceL.GetUpperBound(0)
                TallestElevation2 = Math.Max(TallestElevation2, MyST.SurfaceL(i).Y)
            Next

            Dim WedgeDepth As Double
            ' The extra force is computed only when the active wall top lies below the ground
            ' line. Whatever this call leaves in Lz and SVE1 is what ReturnKP_LevelGround receives
            ' later; if the call is skipped, both stay zero and WedgeDepth stays 0.
            If MyST.WallTopActive < TallestElevation Then
                WedgeDepth = PassiveP_LevelGround(MyN _
                                        , MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X _
                                        , TallestElevation _
                                        , MyST.WallTopActive _
                                        , 0.25, DS, Lz, SVE1, Winst, WTLeft, MyB, MySoils, tempUserCode, UseCustomLineMode, MyST, P3)
            End If

            ' A flat two-point surface at TallestElevation, spanning the same x range as the real
            ' surface, so SVE returns level-ground vertical stress.
            TallestLevelGround.SurfaceL = New Dpoint(1) {}
            TallestLevelGround.SurfaceL(0).X = MyST.SurfaceL(0).X
            TallestLevelGround.SurfaceL(0).Y = TallestElevation
            TallestLevelGround.SurfaceL(1).X = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
            TallestLevelGround.SurfaceL(1).Y = TallestElevation

            For i = 0 To MyW.Nd()
                If MyW.RES.EL(i) <= TallestElevation Then
                    ' Rankine passive coefficient Kp = (1+sin φ)/(1−sin φ), with φ in radians. For
                    ' φ = 30° it is 1.5/0.5 = 3. With vertical stress 100 and c = 10, LSi = 300 +
                    ' 2·10·√3 ≈ 334.6. Nodes above TallestElevation keep 0.
                    KAF_L(i) = (1 + Math.Sin(MyW.SpLI(i).Fr(MyN))) / (1 - Math.Sin(MyW.SpLI(i).Fr(MyN)))
                    RRSV = SVE(P3.Slabs _
                                   , MyN _
                                   , MyW.RES.x _
                                   , MyW.RES.EL(i) _
                                      , WTLeft _
                                      , MyW.WpresL(i, MyN) _
                                   , TallestLevelGround, MyB, Winst _
                                   , True _
                                   , MyU, MySoils, DS, True _
                                         , UseCustomLineMode, tempUserCode, True, P3)

                    'add in the triangle wedge soil load component
                    LSi(i) = RRSV * KAF_L(i) + 2 * MyW.SpLI(i).c(MyN) * Math.Sqrt(KAF_L(i))

                    ' The J end of the node uses its own friction angle and cohesion, so a layer
                    ' change at the node gives two stress values there.
                    KAF_J(i) = (1 + Math.Sin(MyW.SpLJ(i).Fr(MyN))) / (1 - Math.Sin(MyW.SpLJ(i).Fr(MyN)))

                    LSj(i) = RRSV * KAF_J(i) + 2 * MyW.SpLJ(i).c(MyN) * Math.Sqrt(KAF_J(i))

                End If
            Next

            'Now compute the forces above ground
            If TallestElevation2 >= TallestElevation Then
                ' TallestElevation2 starts at TallestElevation and only grows, so this block runs
                ' on every call. It rebuilds the flat surface at the highest surface point and
                ' fills SVi/SVj, which only PassiveP_Slope_LimitPressures uses.
                TallestLevelGround.SurfaceL(0).X = MyST.SurfaceL(0).X
                TallestLevelGround.SurfaceL(0).Y = TallestElevation2
                TallestLevelGround.SurfaceL(1).X = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
                TallestLevelGround.SurfaceL(1).Y = TallestElevation2

                For i = 0 To MyW.Nd()
                    If MyW.RES.EL(i) <= TallestElevation2 Then

                        ' Here the coefficient comes from ReturnKP_LevelGround, which is given Lz
                        ' and SVE1 from the wedge call above, not from the closed-form Rankine
                        ' expression.
                        KAF_L(i) = ReturnKP_LevelGround(MyW.SpLI(i).Fr(MyN), Winst, MyST, Lz, SVE1)
                        RRSV = SVE(P3.Slabs _
                                       , MyN _
                                       , MyW.RES.x _
                                       , MyW.RES.EL(i) _
                                          , WTLeft _
                                          , MyW.WpresL(i, MyN) _
                                       , TallestLevelGround _
                                       , MyB _
                                       , Winst _
                                       , True _
                                       , MyU _
                                       , MySoils _
                                       , DS _
                                       , True _
                                       , UseCustomLineMode _
                                             , tempUserCode _
                                             , True _
                                             , P3)

                        'add in the triangle wedge soil load component
                        SVi(i) = RRSV * KAF_L(i) + 2 * MyW.SpLI(i).c(MyN) * Math.Sqrt(KAF_L(i))

                        KAF_J(i) = ReturnKP_LevelGround(MyW.SpLJ(i).Fr(MyN), Winst, MyST, Lz, SVE1)

                        SVj(i) = RRSV * KAF_J(i) + 2 * MyW.SpLJ(i).c(MyN) * Math.Sqrt(KAF_J(i))

                    End If
                Next

            End If

            SDi(0) = 0

            'Trapozoidal rule for intergrating the area/height between stress diagram and vertical while on the active side of flow
            For i = 1 To MyW.Nd
                ' The trapezoid for the element between nodes i−1 and i uses the J-end stress of
                ' the upper node and the I-end stress of the lower node. For example, elevations
                ' 10 to 9 with stresses 0 and 20 give A = 1·20/2 = 10, and SDi(i) is the force
                ' accumulated from the top down to node i.
                A = (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) * (LSj(i - 1) + LSi(i)) / 2
                SDi(i) = SDi(i - 1) + A
            Next

            If WedgeDepth > 0 Then
                'addup to this point just like we do other loads.
                For i = MyW.RES.iExc(MyN) To MyW.Nd
                    ' The extra wedge force is added as a constant to every node from the
                    ' excavation index down, so the running force jumps at that node.
                    SDi(i) += WedgeDepth
                Next
            End If

            i = i

        Else

            Dim RRSV As Double, TallestElevation2 As Double, ii2 As Integer

            ' The right side measures from the first surface point (SurfaceR(0)), and its x is
            ' also where vertical stress is sampled.
            TallestElevation = MyST.SurfaceR(0).Y
            TallestElevation2 = TallestElevation


            'Now handle land surfaces
            For i = 1 To MyST.SurfaceR.GetUpperBound(0)
                TallestElevation2 = Math.Max(TallestElevation2, MyST.SurfaceR(i).Y)

            Next

            Dim WedgeDepth As Double
            ' The comparison is against SurfaceR(0).Y, the same value held in TallestElevation on
            ' this side.
            If MyST.WallTopActive < MyST.SurfaceR(0).Y Then
                WedgeDepth = PassiveP_LevelGround(MyN _
                                        , MyST.SurfaceR(0).X _
                                        , MyST.SurfaceR(0).Y _
                                        , MyST.WallTopActive _
                                        , 0.25 _
                                        , DS _
                                        , Lz, SVE1 _
                                        , Winst _
                                        , WTRight _
                                        , MyB, MySoils, tempUserCode, UseCustomLineMode, MyST, P3)
            End If

            TallestLevelGround.SurfaceR = New Dpoint(1) {}
            TallestLevelGround.SurfaceR(0).X = MyST.SurfaceR(0).X
            TallestLevelGround.SurfaceR(0).Y = TallestElevation
            TallestLevelGround.SurfaceR(1).X = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
            TallestLevelGround.SurfaceR(1).Y = TallestElevation

            ' All right-side vertical stresses are taken at the first surface point's x, not at
            ' the wall's x.
            Dim X As Double = MyST.SurfaceR(0).X


            For i = 0 To MyW.Nd()
                If MyW.RES.EL(i) <= TallestElevation Then
                    KAF_L(i) = (1 + Math.Sin(MyW.SpRI(i).Fr(MyN))) / (1 - Math.Sin(MyW.SpRI(i).Fr(MyN)))


                    RRSV = SVE(P3.Slabs _
                                   , MyN _
                                       , X, MyW.RES.EL(i) _
                                          , WTRight _
                                          , MyW.WpresR(i, MyN) _
                                   , TallestLevelGround _
                                       , MyB _
                                       , Winst _
                                       , True _
                                       , MyU _
                                       , MySoils _
                                       , DS _
                                       , True _
                                       , UseCustomLineMode _
                                             , tempUserCode _
                                         , True, P3)


                    'add in the triangle wedge soil load component
                    LSi(i) = RRSV * KAF_L(i) + 2 * MyW.SpRI(i).c(MyN) * Math.Sqrt(KAF_L(i))

                    KAF_J(i) = (1 + Math.Sin(MyW.SpRJ(i).Fr(MyN))) / (1 - Math.Sin(MyW.SpRJ(i).Fr(MyN)))

                    LSj(i) = RRSV * KAF_J(i) + 2 * MyW.SpRJ(i).c(MyN) * Math.Sqrt(KAF_J(i))

                End If
            Next

            'Now compute the forces above ground
            If TallestElevation2 >= TallestElevation Then
                TallestLevelGround.SurfaceR(0).X = MyST.SurfaceR(0).X
                TallestLevelGround.SurfaceR(0).Y = TallestElevation2
                TallestLevelGround.SurfaceR(1).X = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
                TallestLevelGround.SurfaceR(1).Y = TallestElevation2

                For i = 0 To MyW.Nd()
                    If MyW.RES.EL(i) <= TallestElevation2 Then
                        KAF_L(i) = ReturnKP_LevelGround(MyW.SpRI(i).Fr(MyN), Winst, MyST, Lz, SVE1)
                        RRSV = SVE(P3.Slabs _
                                       , MyN _
                                       , X, MyW.RES.EL(i) _
                                          , WTRight _
                                          , MyW.WpresR(i, MyN) _
                                       , TallestLevelGround _
                                       , MyB _
                                       , Winst _
                                       , True _
                                       , MyU _
                                       , MySoils _
                                       , DS _
                                       , True _
                                       , UseCustomLineMode _
                                             , tempUserCode _
                                             , True, P3)

                        'add in the triangle wedge soil load component
                        SVi(i) = RRSV * KAF_L(i) + 2 * MyW.SpRI(i).c(MyN) * Math.Sqrt(KAF_L(i))

                        KAF_J(i) = ReturnKP_LevelGround(MyW.SpRJ(i).Fr(MyN), Winst, MyST, Lz, SVE1)

                        SVj(i) = RRSV * KAF_J(i) + 2 * MyW.SpRJ(i).c(MyN) * Math.Sqrt(KAF_J(i))

                    End If
                Next

            End If

            SDi(0) = 0

            ' Integration starts below the ground-line node, so SDi stays zero from node 1 through
            ' ii2.
            ii2 = Find_iAtEL(MyW, TallestElevation)
            ii2 = Math.Max(ii2, 0)


            'Trapozoidal rule for intergrating the area/height between stress diagram and vertical while on the active side of flow
            For i = (ii2 + 1) To MyW.Nd
                A = (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) * (LSj(i - 1) + LSi(i)) / 2
                SDi(i) = SDi(i - 1) + A

            Next i

            If WedgeDepth > 0 Then

                'addup to this point just like we do other loads.
                For i = MyW.RES.iExc(MyN) To MyW.Nd
                    SDi(i) += WedgeDepth
                Next
            End If

        End If


        ' The pressure-rating method receives the excavation index and the critical x positions.
        ' The net method works from PA and SDi alone and may then rescale the pressures.
        If MyST.WedgeSettings.UsePressureRatingMethod Then
            PassiveP_Slope_AdjustSoilPressures(MyN, MyW, iExcavLine, R_Side, PA, SDi, MyST, xpoint, Winst, P3)
        Else
            PassiveP_Slope_AdjustSoilPressuresNetMethod(MyN, MyW, R_Side, PA, SDi)

            Dim SDk(MyW.Nd) As Double
            Set_SoilForceArray(SDk, MyW, R_Side, MyN)

            ' If the soil force from Set_SoilForceArray exceeds the wedge resistance at the wall
            ' bottom, pressures are scaled by their ratio. For example, PA = 80 and SDk = 100 give
            ' a factor of 0.8. Rounding to three decimals keeps tiny differences from triggering
            ' the scaling.
            If Math.Round(SDk(MyW.Nd), 3) > Math.Round(PA(MyW.Nd), 3) Then
                Dim FOS_WedgeNet = PA(MyW.Nd) / SDk(MyW.Nd)
                'Lets take the differences in PA() and scale them down by some amount
                Multiply_PassPressures(MyW, R_Side, MyN, FOS_WedgeNet)
            End If
            If MyST.WedgeSettings.SmoothPassivePressures Then
                ' The smoothing passes run in this fixed order: spike removal over a window of 3,
                ' noise-adaptive smoothing, layer-adaptive smoothing, and finally bottom-up
                ' fitting.
                PassiveP_Slope_Wedge_SmoothSpikes(MyN, R_Side, 3, MyW, PA)
                PassiveP_NoiseAdaptiveSmoothing(MyN, R_Side, MyW)
                PassiveP_AdaptiveLayerSmoothing(MyN, R_Side, MyW)
                PassiveP_BottomUpNoiseFitting(MyW, MyN, R_Side)
            End If

        End If

        ' The limit step runs only when the force captured before adjustment equals the integrated
        ' level-ground force to four decimals.
        If Math.Round(Pp_, 4) = Math.Round(SDi(MyW.Nd), 4) Then
            PassiveP_Slope_LimitPressures(MyN, MyW, R_Side, SVi, SVj)
        Else

        End If
    End Sub

    ''' <summary>
    ''' Finds the passive resistance for a single wall point PTatWall under a sloping surface whose
    ''' reference elevation is TOPEL. It samples trial wedge tips along the ground between two
    ''' Rankine-based distances, then narrows in on the lowest value by repeatedly halving the
    ''' interval. The critical tip is written to PTcrit. Any exit that never assigns the function
    ''' name returns 0.
    ''' </summary>
    Public Function Calculate_RpassAtElevationNewton(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef GWT As GroundWaterStageData, ByRef PTatWall As NODE, ByRef TOPEL As Double _
                                      , ByRef R_Side As Integer _
                                      , ByRef MyST As Stage _
                                      , ByRef MySTF As Stage _
                                      , ByRef MyB As Boring _
                                      , ByRef MySoils As List(Of Soil) _
                                      , ByRef tempUserCode As General_SoilCode _
                                      , ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean _
                                          , ByRef FRrad As Double, ByRef TOLER As Double _
                                          , ByRef PTcrit As Dpoint, ByRef Winst As WallInstance _
                                          , ByRef P3 As Project3D_Deep)

        Dim i As Double
        Dim A As Double, B As Double, C As Double, d As Double
        Dim SingleElement As Integer
        Dim c3 As Double
        Dim CM As Double
        Dim Ftrans As Double
        Dim LineLength As Double
        Dim iConverged As Integer

        Dim ConvergeError As Boolean


        ':::::::::NETWON METHOD VARIABLES
        Dim Esteps As Double = 20.0

        ' These factors scale the Rankine wedge reach. If the minimum is 0 it becomes 0.75, and
        ' the maximum is forced at least 0.1 above the minimum and then enlarged by 25 percent.
        ' For example, 0 and 0 become 0.75 and 0.85, and finally 1.0625.
        Dim dist_start_FR As Double = MyST.WedgeSettings.Wedge_PASmin, dist_End_FR As Double = MyST.WedgeSettings.Wedge_PASmax
        If dist_start_FR = 0 Then
            dist_start_FR = 0.75
        End If

        dist_End_FR = Math.Max(dist_End_FR, dist_start_FR)

        If dist_End_FR = dist_start_FR Then dist_End_FR = dist_start_FR + 0.1
        dist_End_FR = Math.Max(dist_start_FR, 1.25 * dist_End_FR)


        Dim TS_Right = MyST.SurfaceR(0).Y

        'find distance from wall to ground surface at top of wall
        Dim dTOPELdistance As Double = (TOPEL - PTatWall.Y)


        Dim Xdd As Double, Xss As Double
        Dim CHAR_y As Integer = -1
        Dim yValue(), xValue() As Double
        Dim uBound As Integer
        Dim z As Integer
        Dim YORIG(), xorig() As Double
        Dim X_MIN As Integer
        Dim X_MIN_
        Dim halfR As Integer
        Dim Esignal As Integer
        Dim distanceL As Double
        Dim C1 As Double, c2 As Double
        Dim XValueMiddle As Dpoint
        Dim XValueMiddleL As Dpoint
        Dim XValueMiddleR As Dpoint
        Dim distance As Double
        Dim FR_SEARCH_DIST As Integer
        Dim Newton_Attempts As Integer = 0
        Const Newton_Max_Attempts As Integer = 3

Check_Again:

        ' Horizontal reach of a Rankine passive plane: depth·tan(45° + φ/2). For a depth of 10
        ' with φ = 30°, tan 60° ≈ 1.732, which gives about 13.0 at the factor 0.75 and about 18.4
        ' at 1.0625. Retries jump back here with a larger end factor.
        Xdd = dTOPELdistance * dist_start_FR * Math.Tan((Math.PI / 4) + (FRrad / 2))
        Xss = dTOPELdistance * dist_End_FR * Math.Tan((Math.PI / 4) + (FRrad / 2))
        ' The search band lies on the wall's right for positive R_Side and on its left otherwise.
        If R_Side > 0 Then
            Xdd += PTatWall.X
            Xss += PTatWall.X
        Else
            Xdd = PTatWall.X - Xdd
            Xss = PTatWall.X - Xss
        End If


        Dim NODE2 As New List(Of Dpoint)  'surface node assembly relative to wall toe (bottom)

        ' NODE2 holds the surface points of the stage between Xdd and Xss, and each one is tried
        ' as a wedge tip.
        NODE2 = StageSurfaceAssemblePointList(MyST, Winst, Xdd, Xss, R_Side, R_Side, P3)

        Dim RpassAll As New List(Of Double)

        'now loop through all nodes and find rpass
        For iNode2 As Integer = 0 To NODE2.Count - 1

            ' Esteps = 20 sets how finely RT_PassPT_Dx splits the distance from the wall point to
            ' the tip.
            Ftrans = RT_PassPT_Dx(TOPEL, PTatWall, NODE2(iNode2), Esteps)  'find a small Ftrans of the distance from WT to surface

            C = Rx_Pass_PT(MyN, MyW, GWT, R_Side, PTatWall.Y, PTatWall.X, NODE2(iNode2), MyST, MySTF,
                                 MyB, 0, Ftrans, 0, iConverged, MySoils, tempUserCode, DS, UseCustomLineMode, Winst, P3)

            ' An iConverged value above 1 marks a usable result. Failed tips are stored as −1 so
            ' they keep their index position. ConvergeError = True here means at least one tip
            ' converged.
            If iConverged > 1 Then
                RpassAll.Add(C)
                ConvergeError = True
            Else
                RpassAll.Add(-1)
            End If
        Next

        ' MinimumR is reset to 1e15 on every pass, so CHAR_y ends as the index of the lowest
        ' converged value in this pass.
        Dim MinimumR As Double = 1.0E+15
        If ConvergeError Then
            'OK at least one of the values of converged, so we can use it now
            'find the minimum converged value
            For iNode2 As Integer = 0 To NODE2.Count - 1
                If RpassAll(iNode2) >= 0 Then
                    If RpassAll(iNode2) < MinimumR Then
                        CHAR_y = iNode2
                        MinimumR = RpassAll(iNode2)
                    End If
                End If
            Next

        End If

        ' With no converged tip, the function exits returning 0 and leaves PTcrit unchanged.
        If ConvergeError = False Then
            GoTo invNewtonTEST
        End If
        'we need to have the charter value of the distance for the passive tip location

        '::::::Optimized Method for finding the critical sliding line
        If CHAR_y >= NODE2.Count - 1 Then
            'Rpass gets worse as you increase the critical sliding line
            dist_End_FR *= 1.5
            ' When the lowest value sits at the far end of the band, the true minimum may lie
            ' further out. The band is stretched by 1.5 and resampled, and on the third attempt
            ' the function gives up and returns 0.
            Newton_Attempts += 1
            ConvergeError = False
            If Newton_Attempts = Newton_Max_Attempts Then GoTo invNewtonTEST
            GoTo Check_Again

        Else
            'LETS FIND THE MIN OF THE NODE2
            Dim MIND As Double, ii As Integer
            ' The scan starts from the first strictly positive value, so a value of exactly 0
            ' never becomes the starting minimum.
            For ii = 0 To RpassAll.Count - 1
                If RpassAll(ii) > 0 Then
                    MIND = RpassAll(ii)
                    Exit For
                End If
            Next ii

            ' IndexOf returns the first index holding MIND, and the loop then moves to any later,
            ' smaller non-negative value. PTcrit changes here only when such a later value exists.
            X_MIN = RpassAll.IndexOf(MIND)
            halfR = X_MIN + 1
            For ii = halfR To RpassAll.Count - 1
                If RpassAll(ii) >= 0 And MIND > RpassAll(ii) Then
                    X_MIN = ii
                    MIND = RpassAll(ii)
                    PTcrit.X = NODE2(ii).X : PTcrit.Y = NODE2(ii).Y
                End If
            Next ii

            ' The bracket partner is the lower of the two neighbours, or the only neighbour at
            ' either end. For RpassAll = [5, 3, 4], X_MIN = 1 and the partner is index 2.
            If X_MIN = 0 Then
                halfR = 1
            ElseIf X_MIN = RpassAll.Count - 1 Then
                halfR = RpassAll.Count - 2
            Else
                If RpassAll(X_MIN - 1) < RpassAll(X_MIN + 1) Then
                    halfR = X_MIN - 1
                Else
                    halfR = X_MIN + 1
                End If
            End If

            ' C1 holds the best value so far and is the reference for the convergence test.
            ' XvalueL and XValueR are just the two bracket ends and are not necessarily ordered
            ' left to right.
            C1 = RpassAll(X_MIN)
            c2 = RpassAll(halfR)

            Dim XvalueL As Dpoint
            Dim XValueR As Dpoint

            XvalueL.X = NODE2(X_MIN).X
            XvalueL.Y = NODE2(X_MIN).Y

            XValueR.X = NODE2(halfR).X
            XValueR.Y = NODE2(halfR).Y

            'Now Begin search

            Dim max_iterations As Integer = 50
            ' Vmin_already counts refinement passes. The tolerance exit is allowed only after more
            ' than FR_SEARCH_DIST passes, and the loop stops after more than max_iterations.
            Dim Vmin_already As Integer = -1
            FR_SEARCH_DIST = 3

            'find mid point to search

            XValueMiddle = SplitSurfacePointMiddle(XvalueL, XValueR)

            ' C is the resistance at the bracket midpoint. It is replaced only when a quarter
            ' point does at least as well.
            Ftrans = RT_PassPT_Dx(TOPEL, PTatWall, XValueMiddle, Esteps)

            C = Rx_Pass_PT(MyN, MyW, GWT, R_Side, PTatWall.Y, PTatWall.X, XValueMiddle, MyST, MySTF _
                                        , MyB, 0, Ftrans, 0, iConverged, MySoils, tempUserCode, DS, UseCustomLineMode, Winst, P3)

25:         Vmin_already += 1
            ' Each pass evaluates the two quarter points, between one bracket end and the midpoint
            ' and between the other end and the midpoint.
            XValueMiddleL = SplitSurfacePointMiddle(XvalueL, XValueMiddle)

            Ftrans = RT_PassPT_Dx(TOPEL, PTatWall, XValueMiddleL, Esteps)

            CM = Rx_Pass_PT(MyN, MyW, GWT, R_Side, PTatWall.Y, PTatWall.X, XValueMiddleL, MyST, MySTF _
                                        , MyB, 0, Ftrans, 0, iConverged, MySoils, tempUserCode, DS, UseCustomLineMode, Winst, P3)

            XValueMiddleR = SplitSurfacePointMiddle(XValueR, XValueMiddle)

            Ftrans = RT_PassPT_Dx(TOPEL, PTatWall, XValueMiddleR, Esteps)

            c3 = Rx_Pass_PT(MyN, MyW, GWT, R_Side, PTatWall.Y, PTatWall.X, XValueMiddleR, MyST, MySTF _
                                       , MyB, 0, Ftrans, 0, iConverged, MySoils, tempUserCode, DS, UseCustomLineMode, Winst, P3)

            ' The bracket half with the lower quarter-point value is kept and the other end moves
            ' to the old midpoint, so the interval halves on each pass.
            If CM < c3 Then 'xD < xS, then go to the left of the middles, otherwise go to the right of the middle
                XValueR.X = XValueMiddle.X : XValueR.Y = XValueMiddle.Y
                If CM <= C Then
                    C = CM 'new minimum found and we had a better center X_MIN was not on the boundary
                    XValueMiddle.X = XValueMiddleL.X : XValueMiddle.Y = XValueMiddleL.Y
                    PTcrit.X = XValueMiddle.X : PTcrit.Y = XValueMiddle.Y
                End If
            Else
                XvalueL.X = XValueMiddle.X : XvalueL.Y = XValueMiddle.Y
                If c3 <= C Then
                    C = c3 'new minimum found and we had a better center X_MIN was not on the boundary
                    XValueMiddle.X = XValueMiddleR.X : XValueMiddle.Y = XValueMiddleR.Y
                    PTcrit.X = XValueMiddle.X : PTcrit.Y = XValueMiddle.Y
                End If
            End If

            ' iConverged reflects only the last evaluation in this pass, at XValueMiddleR.
            If iConverged > 1 Then
                ' A zero resistance exits without assigning a result, so the function returns 0.
                If C = 0 Then
                    GoTo exitNewtonMythod 'WE COULD NOT FIND AN OPTIMAL SOLUTION
                End If
                If C <= C1 And Vmin_already > FR_SEARCH_DIST Then
                    distanceL = C1 - C

                    PTcrit.X = XValueMiddle.X : PTcrit.Y = XValueMiddle.Y

                    ' Relative change test. For example, C1 = 100 and C = 99.97 give 0.0003 <
                    ' 0.0005, so 99.97 is returned.
                    If Math.Abs(distanceL / C) < TOLER And Vmin_already > FR_SEARCH_DIST Then
                        Calculate_RpassAtElevationNewton = C
                        GoTo exitNewtonMythod
                    End If

                    C1 = C
                End If
            Else
                'REMAINSAME---MORE SEPARATION REQUIRED TO GET AN SEARCH OF THE valueS ACTUALLY CONVERGE
                Calculate_RpassAtElevationNewton = C1
                ' A non-converged evaluation ends the search with the best value from earlier
                ' passes.
                GoTo exitNewtonMythod
            End If

            If Vmin_already > max_iterations Then
                ' After more than 50 passes, the smaller of the current value and the reference is
                ' returned.
                Calculate_RpassAtElevationNewton = Math.Min(C, C1)
                GoTo exitNewtonMythod
            End If

            ' Loops back to the next refinement pass.
            GoTo 25

        End If

invNewtonTEST:
        ' Reached when no tip converged or the band retries ran out. The function name was never
        ' assigned, so the result is 0.
        Exit Function

exitNewtonMythod:
    End Function

End Module
End Namespace
