' Computes earth-pressure forces, stiffness and self-weight for a rigid wall whose cross-section
' is the closed outline R.x/R.y. GenerateEquivalentKa_wedge splits the wall face from ground to
' base into elevation intervals. It finds a cumulative trial-wedge force at each interval's
' bottom, differences these into interval forces and back-solves an equivalent coefficient to
' place each resultant; RT_FxCalculateMoments sums such forces times their lever arms. The
' surcharge routines walk every RT_Line of the wall and store stresses only at points lying
' outside the outline on the DR_Side side. SetUpRT_WallEI and the section functions read the same
' outline to get thickness per node or per vertical column, and the net version deducts vertical
' stress that SVE_RTneutral builds from boring layers, ELW and the unit system.
Imports DEEPEX2014.DeepBuilders.MSSHEETs
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_OutPutFiles
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_InPutFiles
Imports DEEPEX2014.MOD_IO
Imports DEEPEX2014.MOD_Profiles
Imports DEEPEX2014.MOD_MSresults
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_Soldier_Piles
Imports DEEPEX2014.MOD_Shoring_Blocks
Imports DEEPEX2014.MOD_3D_Shoring
Imports MOD_MT_ANALYSIS
Imports MOD_Inclinometer
Imports DEEPEX2014.MOD_BH_Canales
Imports System.Runtime.CompilerServices


Namespace DEEPEX2014
Partial Module MOD_RT_WALL

#Region "Passive Pressure for rigid dirt walls?"

    ''' <summary>
    ''' Returns the horizontal force on the wall face between the ground and ys as the sum of
    ''' per-interval forces, and fills RXact, FX and y_FX ByRef for the caller while appending log
    ''' lines to tempECHO. Each interval force is the growth of the trial-wedge force as the bottom
    ''' elevation moves down, and y_FX holds the elevation of that force's resultant. Example: RXact
    ''' = 0, 10, 25, 22 gives FX = 10, 15, 0 and a return of 25.
    ''' </summary>
    Function GenerateEquivalentKa_wedge(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tanD As Double,
                                               ByRef RXact() As Double, ByRef FX() As Double, ByRef y_FX() As Double,
                                               ByRef xs As Double, ByRef ys As Double, ByRef VER_Ndiv As Integer,
                                               ByVal MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByVal DR_Side As Integer,
                                               ByRef FZfriction As Double, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double,
                                               ByRef UseCustomLineMode As Boolean, ByRef FwaterX As Double, ByRef ZwaterX As Double,
                                               ByRef OptionIncludeWaterOnSidesB As Boolean,
                                               ByRef tempECHO As String, ByRef tempSpace As String, ByRef P3 As Project3D_Deep) As Double
        Dim FX_UltimateExcavationSideW As Double
        Dim MyStr As String = tempSpace & tempSpace

        Dim I As Integer
        'number of soil layers
        Dim Ly As Integer = MyB.Nlayers
        'TEST - ADD LAYERS at water surfaces and soil boundaries inside wall zone
        Dim TestELs(Ly) As Double
        Dim Dx As Double = 0.01
        Dim TestTol As Double = 0.0000001 'tolerance for determining zero force
        ' Interval tops start as the boring layer tops; index 0 is left unused so the arrays stay
        ' 1-based like MyB.MyLayers.
        For I = 1 To Ly
            TestELs(I) = MyB.MyLayers(I).EL
        Next

        Dim Y As Double
        Dim nL As Integer
        Dim FA As Double
        Dim Pa, PA_Neutral, PaELW, PaNeutral As Double
        Dim SolvedValue1, SolvedValue2 As Double
        Dim ELWsve As Double
        Dim tempMax As Double


        'get ground surface elevation
        Dim yGround As Double = Y_SurfaceGeneral(MyN, xs, DS, P3)


        'Start with full height of wall face
        'General Test Elevation Top_Fx
        Dim ELW As Double = Water_EL(MyN, xs, DS, nL, DS.Staging(0).S(MyN))


        'Set to more restrictive elevation at water table vs. ground surface
        If Ly = 1 Then
            ' ELW becomes an extra interval break so no interval straddles the water table. With
            ' one layer it is appended when below the top; with several it is inserted only when
            ' strictly between two layer tops, so a water table equal to a top or below the lowest
            ' top adds no break.
            If ELW < TestELs(1) Then
                Ly = Ly + 1
                ReDim Preserve TestELs(Ly)
                TestELs(Ly) = ELW
            End If
        Else
            If ELW < TestELs(1) Then
                For I = 1 To Ly - 1
                    If ELW < TestELs(I) And ELW > TestELs(I + 1) Then
                        Call Array_InsertPoint(TestELs, ELW, I + 1)
                        Ly += 1
                        Exit For
                    End If
                Next
            End If
        End If
        ' The base ys is added the same way, except that with several layers a base at or below
        ' the lowest top is appended at the end. Example: tops 10, 6, 2 with ys = 4 become 10, 6,
        ' 4, 2; with ys = 1 they become 10, 6, 2, 1.
        If Ly = 1 Then
            If ys < TestELs(1) Then
                Ly = Ly + 1
                ReDim Preserve TestELs(Ly)
                TestELs(Ly) = ys
            End If
        Else
            If ys < TestELs(1) Then
                If TestELs(Ly) < ys Then
                    For I = 1 To Ly - 1
                        If ys < TestELs(I) And ys > TestELs(I + 1) Then
                            Call Array_InsertPoint(TestELs, ys, I + 1)
                            Ly += 1
                            Exit For
                        End If
                    Next
                Else
                    Ly = Ly + 1
                    ReDim Preserve TestELs(Ly)
                    TestELs(Ly) = ys
                End If
            End If
        End If


        'VertSliceSE
        ReDim RXact(Ly)
        Dim yA As Double = yGround
        Dim yB As Double = ys
        'This is the ELW used for determining unit weights from water depth
        Dim YwLyrMax As Double = -1.0  '2016.09.06 new
        Dim NStages As Integer = DS.getNumberOfStages
        ' Raising the first top to yGround makes the first interval start at the surface when the
        ' ground is above the top layer; a first top above the ground is kept.
        TestELs(1) = Math.Max(TestELs(1), yGround)
        If Ly > 1 Then
            For I = 1 To Ly - 1
                ' An interval's bottom is the next top but never below the base yB, so intervals
                ' reaching under the base are cut off at yB.
                y = Math.Max(yB, TestELs(I + 1))
                ' Only intervals whose top is above the base and whose bottom is below the ground
                ' are analysed; the others keep RXact(I) = 0 from the ReDim.
                If TestELs(I) > yB And y < yA Then
                    ' The wedge routine is given only the bottom elevation y, so RXact(I) is the
                    ' force of the wedge from the top down to y; the differences taken below turn
                    ' these cumulative values into forces per interval.
                    tempECHO = tempECHO & tempSpace & tempSpace & "*Start active wedge analysis Layer " & I & ", Layer top Elevation= " & TestELs(I) & ", Bottom Elevation= " & y & vbCrLf
                    'use earth pressure - from active pressure
                    FA = Fhorizontal_VsliceSoilWedgeAnalysis(0, tanD, MyN, xs, y, 20, MyB, MySoils, tempUserCode, DS, DR_Side, FZfriction, SoilCase1, UseStandardFactorB, StandardFactor, UseCustomLineMode, FwaterX, ZwaterX, OptionIncludeWaterOnSidesB, P3)
                    RXact(I) = FA
                    tempECHO = tempECHO & tempSpace & tempSpace & "*End active wedge Layer " & I & ". Total wedge forces with factors RXact = " & Math.Round(RXact(I), 2) & vbCrLf
                End If
            Next
        End If
        'LAYER Ly----------
        I = Ly
        ' The last interval always ends at the base ys itself.
        y = yB
        If TestELs(I) > yB And y < yA Then
            tempECHO = tempECHO & tempSpace & tempSpace & "*Start active wedge analysis Layer " & I & ": Top elevation= " & yA & ", Layer top Elevation= " & TestELs(I) & ", Bottom Elevation= " & yB & vbCrLf
            FA = Fhorizontal_VsliceSoilWedgeAnalysis(0, tanD, MyN, xs, ys, 20, MyB, MySoils, tempUserCode, DS, DR_Side, FZfriction, SoilCase1, UseStandardFactorB, StandardFactor, UseCustomLineMode, FwaterX, ZwaterX, OptionIncludeWaterOnSidesB, P3)
            RXact(I) = FA
            tempECHO = tempECHO & tempSpace & tempSpace & "*End active wedge Layer " & I & ". Total wedge forces with factors RXact = " & Math.Round(RXact(I), 2) & vbCrLf
        End If

        'Calculate layer forces
        ReDim FX(Ly)
        ' RXact(0) is zero from the ReDim, so FX(1) equals RXact(1). A negative increment, where a
        ' deeper wedge gives less force, is clamped to zero instead of being subtracted.
        For I = 1 To Ly
            FX(I) = RXact(I) - RXact(I - 1)
            FX(I) = Math.Max(FX(I), 0.0)
        Next

        Dim hcr() As Double
        ReDim hcr(Ly)
        ReDim y_FX(I)
        Dim iBelow As Integer = 0

        ' Only intervals 1 to Ly - 1 get a resultant elevation here, and only where FX is positive
        ' and the interval overlaps the span from base to ground.
        For I = 1 To Ly - 1
            iBelow += 1
            If FX(I) > 0 Then
                If TestELs(I) > yB And TestELs(I + 1) <= yA Then
                    'soil at the middle of the layer
                    Dim tempSoilTop As Soil = SoilAt_XYZ_BASE(MyN, xs, 0.5 * (TestELs(I) + TestELs(I + 1)), DS, MyB, MySoils, tempUserCode, True, False, False, P3, 0.0)

                    'The min and max elevations are needed in case the wall face extends "ABOVE" ground surface
                    Dim yOutOfSoil As Double = Math.Min(TestELs(I), yA)
                    Dim yIntoSoil As Double = Math.Max(TestELs(I + 1), yB)

                    ' Each end uses the water value from Water_UatXYZ at its own elevation, so the
                    ' two SVE results reflect the change in depth across the interval.
                    Dim u As Double = Water_UatXYZ(MyN, DS, xs, yOutOfSoil, 0.0, DS.ProjectInfo)
                    Dim u_intoSoil As Double = Water_UatXYZ(MyN, DS, xs, yIntoSoil, 0.0, DS.ProjectInfo)

                    Pa = SVE(P3.Slabs, MyN, xs, yOutOfSoil, ELWsve, u, MyB, False,
                             DS.ProjectInfo.UnitSystem, MySoils, DS, False, UseCustomLineMode, tempUserCode, False, P3)
                    PA_Neutral = SVE(P3.Slabs, MyN, xs, yIntoSoil, ELWsve, u_intoSoil, MyB, False,
                             DS.ProjectInfo.UnitSystem, MySoils, DS, False, UseCustomLineMode, tempUserCode, False, P3)


                    'use quadratic formula for the layer with cohesion
                    'f(x) = A*x^2 + B*x + C2 = 0
                    Dim A As Double = Pa + PA_Neutral
                    ' Taking x as the square root of a coefficient K, pressures K*s - 2*c*x at
                    ' both ends averaged over height h give a force h/2*(K*(s1 + s2) - 4*c*x);
                    ' setting this equal to FX(I) and dividing by h/2 gives A*x^2 + B*x + C2 = 0
                    ' with the coefficients below.
                    Dim B As Double = -4.0 * tempSoilTop.c
                    Dim C2 As Double = -2.0 * FX(I) / Math.Abs(yOutOfSoil - yIntoSoil)

                    Solve_Quadratic(SolvedValue1, SolvedValue2, A, B, C2)

                    ' The larger root is squared back to K, stored in hcr(I) and floored at zero.
                    ' Example with c = 0: A = 30, FX = 60 and h = 4 give C2 = -30, so x = 1 and K
                    ' = 1.
                    hcr(I) = Math.Max(SolvedValue1, SolvedValue2)
                    hcr(I) = hcr(I) ^ 2
                    hcr(I) = Math.Max(hcr(I), 0.0)
                    ' End pressures are K times each SVE value less 2*c*sqrt(K), each floored at
                    ' zero; they form the trapezoid whose centroid places the force.
                    PaELW = Math.Max(hcr(I) * Pa - 2.0 * tempSoilTop.c * Math.Sqrt(hcr(I)), 0.0)
                    PaNeutral = Math.Max(hcr(I) * PA_Neutral - 2.0 * tempSoilTop.c * Math.Sqrt(hcr(I)), 0.0)

                    ' Find_Centroid_TrapezoidVals receives the two end elevations at xs with their
                    ' pressures and writes the centroid elevation into y_FX(I); tempMax receives
                    ' its other output.
                    If PaELW >= 0.0 And PaNeutral >= 0.0 Then
                        'FIND centroid of the trapezoid
                        Find_Centroid_TrapezoidVals(xs, yOutOfSoil, xs, PaELW, yIntoSoil, PaNeutral, tempMax, y_FX(I))
                    Else
                        'use aproximation that centroid is below 1/3 pt.
                        'calc equivalent depths at depth = yOutOfSoil
                        Dim d1 As Double = 2.0 * tempSoilTop.c * Math.Sqrt(hcr(I)) / hcr(I)
                        Dim yatH1 As Double = d1 * yOutOfSoil / Pa
                        Dim yatH2 As Double = (yIntoSoil - yatH1) / 3.0
                        y_FX(I) = yIntoSoil + yatH2
                    End If
                End If
            End If
        Next
        tempECHO = tempECHO & vbCrLf

        ' The total is the sum of clamped increments, so it can exceed RXact(Ly) when an increment
        ' was negative, as in the example above (25 against 22).
        For I = 1 To Ly
            FX_UltimateExcavationSideW += FX(I)
        Next
        Return FX_UltimateExcavationSideW
    End Function

    ''' <summary>
    ''' Sums Fx(I) times the lever arm yC(I) - yB, the moment of the interval forces about elevation
    ''' yB, with resultants above yB counting positive. Example: Fx = {0, 10, 15}, yC = {0, 5, 2},
    ''' yB = 0 gives 80. Any exception, such as yC being shorter than Fx, is swallowed and the sum
    ''' reached so far is returned.
    ''' </summary>
    Function RT_FxCalculateMoments(ByRef yB As Double, ByRef Fx() As Double, ByRef yC() As Double) As Double
        Dim M As Double
        Try
            For I As Integer = 0 To Fx.GetUpperBound(0)
                M += Fx(I) * (yC(I) - yB)
            Next
        Catch ex As Exception

        End Try
        Return M
    End Function

    ''' <summary>
    ''' Uses right trianle shape to find surface wall stress from data cursor
    ''' </summary>
    Sub RT_Fhorizontal_SurchargesRTline(ByRef ST As Stage, ByVal MyN As Integer, ByRef MyW As WallInstance, ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection,
                                    ByRef R As RT_Wall, ByVal DR_Side As Integer, ByRef THETArad As Double, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double,
                                        ByRef UseCustomLineMode As Boolean,
                                   ByRef P3 As Project3D_Deep)

        ' Runs the per-line overload on each entry of R.RL; overload resolution picks it through
        ' the extra RB argument, and each call writes only into that line's RB.qx for index MyN.
        For I As Integer = 0 To R.RL.GetUpperBound(0)
            RT_Fhorizontal_SurchargesRTline(ST, MyN, MyW, tempUserCode, DS, R, DR_Side, THETArad, SoilCase1, UseStandardFactorB, StandardFactor, UseCustomLineMode, R.RL(I), P3)
        Next

    End Sub

    ''' <summary>
    ''' Uses right trianle shape to find surface wall stress from data cursor
    ''' </summary>
    Sub RT_Fhorizontal_SurchargesRTline(ByRef ST As Stage, ByVal MyN As Integer, ByRef MyW As WallInstance, ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection,
                                        ByRef R As RT_Wall, ByVal DR_Side As Integer, ByRef THETArad As Double, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double,
                                        ByRef UseCustomLineMode As Boolean,
                   ByRef RB As RT_Line, ByRef P3 As Project3D_Deep)

        ' A line is skipped, leaving its RB.qx unchanged, when RB.yp is missing, when its first
        ' and last RB.yp values match to 4 decimals, when RB.IsKey is missing or when RB.IsKey(0)
        ' is set.
        If RB.yp Is Nothing Then Exit Sub

        Dim SlopeN As Integer
        Dim Slope_Integer, Ns As Integer
        Ns = RB.yp.GetUpperBound(0)
        Dim YIntS() As Double
        Dim HasSvB As Boolean


        If Math.Round(RB.yp(0), 4) = Math.Round(RB.yp(Ns), 4) Then
            Exit Sub
        End If
        If RB.IsKey Is Nothing Then
            Exit Sub
        End If

        If RB.IsKey(0) = True Then
            Exit Sub   'key must always be zero
        End If

        Slope_Integer = -1

        ' Only entries with a positive RB.sve for this MyN are evaluated.
        For I As Integer = 0 To RB.xp.GetUpperBound(0)
            If RB.sve(I, MyN) > 0.0 Then
                ' Inter_ClosedPath_MultiYatX is given the outline with y and x swapped, so YIntS
                ' receives the outline's x crossings at elevation RB.yp(I).
                Dim HasSlopeB As Boolean = Inter_ClosedPath_MultiYatX(R.y, R.x, YIntS, RB.yp(I), True)
                Dim YSlopeB As Boolean = False
                If YIntS Is Nothing Then
                    YSlopeB = False
                Else
                    Dim iLast As Integer = YIntS.GetUpperBound(0)
                    ' The point qualifies only when it lies beyond the outline on the DR_Side
                    ' side: right of the last crossing for positive DR_Side, otherwise left of the
                    ' first; a point whose elevation has no crossings is never evaluated.
                    If DR_Side > 0 Then
                        If RB.xp(I) > YIntS(iLast) Then YSlopeB = True
                    Else
                        If RB.xp(I) < YIntS(0) Then YSlopeB = True
                    End If
                End If
                If YSlopeB = True Then
                    ' Calculate_SX3D_AtPoint takes the point (RB.xp(I), MyW.Y, RB.yp(I)) with the
                    ' project's buildings, footings, line loads and surcharges; its value replaces
                    ' any earlier RB.qx for this MyN.
                    RB.qx(I, MyN) = Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, RB.xp(I), MyW.Y, RB.yp(I), 0.35, ST, MyW, DS, SlopeN, THETArad, tempUserCode, DR_Side, SoilCase1, UseStandardFactorB, StandardFactor, False, HasSvB, P3, 0)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sets W.EI for each node and stage nST from the outline's horizontal thickness at the node's
    ''' elevation. Edges from vertex 0 to i1, the first vertex at W.RES.Top, give one face in XiL,
    ''' and edges from i2 to i3, the first later vertex at Top - L, give the other in XiR; the edge
    ''' from i1 to i2 is not read.
    ''' </summary>
    Sub SetUpRT_WallEI(ByRef W As WallResults, ByRef nST As Integer, ByRef R As RT_Wall, ByRef Mx() As Double, ByRef MyI As ProjectInformation, ByRef Wsec As Wall)
        Dim ST1 As Integer = 0
        Dim i1 As Integer
        For I As Integer = 0 To R.x.GetUpperBound(0)
            ' Matching uses exact equality of doubles; if no vertex matches, i1 or i3 stays 0 and
            ' the matching face loop below does not run.
            If R.y(I) = W.RES.Top Then
                i1 = I
                Exit For
            End If
        Next
        Dim i2 As Integer = i1 + 1
        Dim i3 As Integer

        For I As Integer = i2 To R.x.GetUpperBound(0)
            If R.y(I) = W.RES.Top - W.RES.L Then
                i3 = I
                Exit For
            End If
        Next
        Dim x1, y1, x2, y2, m As Double
        Dim Theta As Double
        Dim XiL(), XiR() As Double
        ReDim XiL(W.Nd), XiR(W.Nd)

        For I As Integer = 0 To i1 - 1
            y1 = R.y(I) : x1 = R.x(I) : y2 = R.y(I + 1) : x2 = R.x(I + 1)
            ' Horizontal edges span no elevation and are skipped; for a vertical edge, x2 = x1,
            ' the node takes x1 directly instead of dividing by m.
            If y1 <> y2 Then
                Theta = Math.Asin(1)
                Try
                    m = (y2 - y1) / (x2 - x1)
                    Theta = Math.Atan(m)
                Catch ex As Exception
                    Theta = Math.Asin(1)
                End Try
                For J As Integer = 0 To W.Nd
                    If W.RES.EL(J) <= y2 And W.RES.EL(J) >= y1 Then
                        If x2 <> x1 Then
                            ' Linear interpolation along the edge: for edge (0, 0) to (2, 4), m =
                            ' 2, and a node at EL = 1 gets x = 0.5.
                            XiL(J) = x1 + (W.RES.EL(J) - y1) / m
                        Else
                            XiL(J) = x1
                        End If
                    End If
                Next
            End If
        Next
        y1 = R.y(i2)
        y2 = R.y(i2 + 1)
        For I As Integer = i2 To i3 - 1
            y1 = R.y(I) : x1 = R.x(I) : y2 = R.y(I + 1) : x2 = R.x(I + 1)
            If y1 <> y2 Then
                Theta = Math.Asin(1)
                Try
                    m = (y2 - y1) / (x2 - x1)
                    Theta = Math.Atan(m)
                Catch ex As Exception
                    Theta = Math.Asin(1)
                End Try
                ' XiR is set only where the node lies within a segment's elevation span.
                For J As Integer = 0 To W.Nd
                    If W.RES.EL(J) <= Math.Max(y1, y2) And W.RES.EL(J) >= Math.Min(y1, y2) Then
                        If x2 <> x1 Then
                            XiR(J) = x1 + (W.RES.EL(J) - y1) / m
                        Else
                            XiR(J) = x1
                        End If
                    End If
                Next
            End If
        Next

        ' A node touched by no edge keeps 0 in XiL or XiR, so its thickness becomes the other
        ' face's x. ConvLD scales both W.S and the thickness before I_rect, and the result is
        ' multiplied by Wsec.Econc.
        For I As Integer = 0 To W.Nd
            W.EI(I, nST) = I_rect(W.S * MyI.ConvLD, MyI.ConvLD * (Math.Abs(XiR(I) - XiL(I)))) * Wsec.Econc
        Next
        ' For GeneralType 1 the stiffness is scaled by WidthH / SpaceH; for example 2 over 8 keeps
        ' a quarter of the full value.
        If R.GeneralType = 1 Then
            Dim rat As Double = R.WidthH / R.SpaceH

            For I As Integer = 0 To W.Nd
                W.EI(I, nST) *= rat
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns gWall times the outline length cut by the vertical line at x. Crossings are paired
    ''' in order (0-1, 2-3, ...), an unpaired last crossing is dropped, and with UseYLimB each
    ''' crossing is first raised to at least Ylimit. Example: crossings 2 and 7 with Ylimit 4 give
    ''' (7 - 4) * gWall. No crossing gives 0, and with no declared return type the Double comes back
    ''' as Object.
    ''' </summary>
    Public Function RT_Wall_SectionVertical(ByRef R As RT_Wall, ByRef gWall As Double, ByRef x As Double, ByVal Ylimit As Double, ByVal UseYLimB As Boolean)

        Dim XS() As Double
        Dim IsKey As Boolean
        Dim I As Integer
        Dim tempWnet As Double = 0.0

        'must be incline line with more than 1 point
        IsKey = Inter_ClosedPath_MultiYatX(R.x, R.y, XS, x, False)

        If IsKey Then
            If UseYLimB Then
                For i = 0 To XS.GetUpperBound(0)
                    XS(i) = Math.Max(XS(i), Ylimit)
                Next
            End If
            'now find thickness at each X
            For i = 0 To XS.GetUpperBound(0) - 1 Step 2
                tempWnet += Math.Abs(XS(i + 1) - XS(i))
            Next
        End If
        Dim res As Double = tempWnet * gWall
        Return res
    End Function

    ''' <summary>
    ''' Type 14 defers to R.WnetAtXBlockWall. Otherwise each crossing pair adds gWall times its
    ''' length less the absolute difference of SVE_RTneutral at its two ends, always called with u =
    ''' 0 and AddWaterAboveY True.
    ''' </summary>
    Public Function RT_Wall_SectionW_NET(ByRef R As RT_Wall, ByRef gWall As Double, ByRef x As Double, ByVal UseYLimB As Boolean, ByVal MyN As Integer, ByVal Y As Double, ByVal ELW As Double, ByVal u As Double,
                                         ByRef MyST As Stage, ByRef MyB As MOD_BoringClass.Boring, ByRef MyW As WallInstance, ByVal AddWaterAboveY As Boolean, ByVal MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection,
                                         ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double



        Dim XS() As Double
        Dim IsKey As Boolean
        Dim I As Integer
        Dim tempWnet As Double = 0.0
        Dim Pa, PA_Neutral As Double
        Dim J As Integer
        Dim temp_Ylim As Double = Y

        'must be incline line with more than 1 point
        IsKey = Inter_ClosedPath_MultiYatX(R.x, R.y, XS, x, False)

        If IsKey Then
            If R.Type = 14 Then
                tempWnet = R.WnetAtXBlockWall(x, Y)
                Return tempWnet
            Else
                J = XS.GetUpperBound(0)
                ' An odd crossing count from 3 to 11 (upper bound 2 to 10) is made even by
                ' shifting out the first crossing, so crossings 1, 3, 5 become 3, 5.
                If J = 2 Or J = 4 Or J = 6 Or J = 8 Or J = 10 Then
                    For I = 0 To J - 1
                        XS(I) = XS(I + 1)
                    Next
                    ReDim Preserve XS(J - 1)
                    J = J - 1
                End If


                ' Clamping each crossing to at least Y removes the part of the column below Y; a
                ' pair lying fully below Y collapses to zero length.
                If UseYLimB Then
                    For I = 0 To XS.GetUpperBound(0)
                        XS(I) = Math.Max(XS(I), temp_Ylim)
                    Next
                End If
            End If
            'now find thickness at each X
            If XS.GetUpperBound(0) > 0 Then
                For I = 0 To XS.GetUpperBound(0) Step 2
                    'this is the width of the wall horizontal face at point XS(I)
                    tempWnet += Math.Abs(XS(I + 1) - XS(I)) * gWall

                    '2014.04.09
                    'now sub out the x,y point from the water pressure
                    'don't forget the pressure at y(I) and y(I+1) are not equal for triangle shaped walls

                    Pa = SVE_RTneutral(MyN, x, XS(I), ELW, 0.0, MyST, MyB, MyW, True, MyU, MySoils, DS, R, P3)
                    ' Example: end stresses of 40 and 90 take 50 off that pair's weight, whichever
                    ' end is higher.
                    PA_Neutral = SVE_RTneutral(MyN, x, XS(I + 1), ELW, 0.0, MyST, MyB, MyW, True, MyU, MySoils, DS, R, P3)
                    tempWnet += -Math.Abs(PA_Neutral - Pa)


                Next
            End If
        End If

        Return tempWnet ' * gWall (already multiplied)
    End Function
    ''' <summary>
    ''' Version allowing 2 layers for rigid dirt walls?
    ''' </summary>
    ''' <param name="MyN"></param>
    ''' <param name="X"></param>
    ''' <param name="Y"></param>
    ''' <param name="ELW"></param>
    ''' <param name="u"></param>
    ''' <param name="MyST"></param>
    ''' <param name="MyB"></param>
    ''' <param name="MyW"></param>
    ''' <param name="AddWaterAboveY">if water elevation is above the ground surface then add this water pressure.</param>
    ''' <param name="MyU"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SVE_RTneutral(MyN As Integer, X As Double, Y As Double, ELW As Double, u As Double, ByRef MyST As Stage,
                                  ByRef MyB As Boring, ByRef MyW As WallInstance, ByVal AddWaterAboveY As Boolean, ByVal MyU As Integer,
                                ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef R As RT_Wall, ByRef P3 As Project3D_Deep) As Double 'DEEP 2011
        ' Returns the vertical stress at (X, Y): layer gt over the column from the surface Ya down
        ' to Y, with gd in place of gt above ELW, divided by ConvG, less u, plus ponded water when
        ' AddWaterAboveY is set.
        Dim Ya, tempW, El, WLayer, WAboveREF As Double
        Dim L1, L2, IW, iw2, J As Integer
        '2015.01.29 Returned default metric
        Dim ConvG As Double = 1000.0                  '2008.04.22 Added unitsystem option 
        ' ConvG is 1000 for MyU = 1, the inverse of ProjectInfo.ConvG for MyU of 2 or more, and
        ' stays 1000 for any other MyU.
        Select Case MyU
            Case Is = 1
                ConvG = 1000.0
            Case Is >= 2
                ConvG = 1.0 / DS.ProjectInfo.ConvG
        End Select

        L1 = MyB.Nlayers

        Ya = Y_Surface(MyN, X, MyST, MyW, R, P3)

        ' At or above the surface the column is empty; only the ponded water added at the end can
        ' give a nonzero result.
        If Y >= Ya Then             'wall to the left of wedge
            SVE_RTneutral = 0.0
        Else
            ' One layer: gt over the full depth, then gt - gd is removed over the part above the
            ' water. Example: Ya = 10, ELW = 6, Y = 2, gt = 20, gd = 17 give 160 - 4 * 3 = 148
            ' before ConvG; water below Y uses gd for the whole depth, and water at or above Ya
            ' keeps gt.
            If L1 = 1 Then
                SVE_RTneutral = (Ya - Y) * MySoils(MyB.MyLayers(1).LayerIndx).gt / ConvG
                If ELW < Ya And Y < ELW Then
                    SVE_RTneutral -= (Ya - ELW) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd) / ConvG
                End If
                If ELW < Y Then
                    SVE_RTneutral -= (Ya - Y) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd) / ConvG
                End If
                SVE_RTneutral = SVE_RTneutral - u
            Else
                '2 layers+
                IW = 1  'Layer index for ELW
                iw2 = 1
                J = 1
                ' IW is the last layer whose top is at or above Ya, J the last whose top is above
                ' Y and iw2 the last whose top is above ELW; each stays 1 when no layer qualifies.
                For I As Integer = 1 To L1
                    El = MyB.MyLayers(I).EL
                    If Ya <= El Then
                        IW = I
                    End If
                    If Y < El Then
                        J = I
                    End If
                    If ELW < El Then
                        iw2 = I
                    End If
                Next

                SVE_RTneutral = 0.0

                ' The stress is first built with gt from the top of layer 1 down to Y, plus layer
                ' 1's gt over any height of Ya above that top.
                If J > 1 Then
                    For I As Integer = 1 To J - 1
                        SVE_RTneutral += (MyB.MyLayers(I).EL - MyB.MyLayers(I + 1).EL) * MySoils(MyB.MyLayers(I).LayerIndx).gt
                    Next
                    SVE_RTneutral += (MyB.MyLayers(J).EL - Y) * MySoils(MyB.MyLayers(J).LayerIndx).gt
                Else
                    SVE_RTneutral += (MyB.MyLayers(J).EL - Y) * MySoils(MyB.MyLayers(J).LayerIndx).gt
                End If
                If Ya > MyB.MyLayers(1).EL Then
                    SVE_RTneutral += (Ya - MyB.MyLayers(1).EL) * MySoils(MyB.MyLayers(1).LayerIndx).gt
                End If

                WLayer = 0.0
                ' With the surface below layer 1's top, the gt weight from that top down to Ya is
                ' removed, leaving only the column from Ya to Y.
                If Ya < MyB.MyLayers(1).EL Then
                    If IW > 1 Then
                        For I As Integer = 1 To IW - 1
                            WLayer += (MyB.MyLayers(I).EL - MyB.MyLayers(I + 1).EL) * MySoils(MyB.MyLayers(I).LayerIndx).gt
                        Next
                        WLayer += (MyB.MyLayers(IW).EL - Ya) * MySoils(MyB.MyLayers(IW).LayerIndx).gt
                    Else
                        WLayer += (MyB.MyLayers(IW).EL - Ya) * MySoils(MyB.MyLayers(IW).LayerIndx).gt
                    End If
                    SVE_RTneutral = SVE_RTneutral - WLayer
                End If

                WAboveREF = 0.0
                ' With water and Y both below the surface, each layer 1 to iw2 has its span from
                ' max(ELW, next top, Y) up to min(its top, Ya) switched from gt to gd; negative
                ' spans count as zero. Example: layer 1 from 10 to 5 with Ya = 10, ELW = 7, Y = 3
                ' switches a span of 3.
                If (ELW < Ya And Y < Ya) Then
                    L2 = MyB.Nlayers
                    If iw2 = 2 Then      'for surface of water pond in river bar
                        iw2 = iw2
                    End If
                    For I As Integer = 1 To iw2
                        If I < L2 Then
                            tempW = Math.Min(MyB.MyLayers(I).EL, Ya) - Math.Max(Math.Max(ELW, MyB.MyLayers(I + 1).EL), Y)
                        Else
                            tempW = Math.Min(MyB.MyLayers(I).EL, Ya) - Math.Max(ELW, Y)
                        End If
                        tempW = Math.Max(tempW, 0.0)
                        WAboveREF += tempW * (MySoils(MyB.MyLayers(I).LayerIndx).gt - MySoils(MyB.MyLayers(I).LayerIndx).gd)
                    Next
                    If Ya > MyB.MyLayers(1).EL Then
                        WAboveREF += (Ya - MyB.MyLayers(1).EL) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd)
                    End If
                End If

                SVE_RTneutral = SVE_RTneutral - WAboveREF

                ' Multi-layer sums stay unscaled until this single division by ConvG, and u is
                ' subtracted afterwards.
                SVE_RTneutral = SVE_RTneutral / ConvG - u
            End If
        End If

        ' Water above the surface adds (ELW - Ya) times DS.Staging(0).Water.g, also divided by
        ' ConvG, even when Y is at or above Ya.
        If AddWaterAboveY Then
            If ELW > Ya Then
                SVE_RTneutral += (ELW - Ya) * DS.Staging(0).Water.g / ConvG
            End If
        End If
    End Function


#End Region


End Module
End Namespace
