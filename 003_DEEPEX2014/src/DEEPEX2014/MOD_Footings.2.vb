' Computes how one footing load stresses a retaining wall: lateral pressures at each wall result
' node, vertical stress at points, and a spread-angle vertical stress profile.
' Calculate_Footing_Sx_Wall calls Footing_Sx once per node, or at many points along a line when
' the load is averaged. It then adds the results into the wall's QpresI and QpresJ columns for the
' stage. Footing_Sx picks a solution from the point-load flag, elasticity option, surface flag and
' footing-to-section angle: Boussinesq, Mindlin, DB33, AREMA, closed-form rectangle or numeric
' integration. Footing_Sz and Footing_Sz3D return vertical stress capped at the footing's contact
' pressure.
Imports DeepExLink

Namespace DEEPEX2014
Partial Module MOD_Footings

    ''' <summary>
    ''' Builds vertical stress profiles on the wall below the point where a line spreading from the
    ''' footing's near edge meets the wall. It fills the array pair for the footing's side, then
    ''' hands both pairs to the surcharge routine.
    ''' </summary>
    Public Sub Calculate_Footing_Sx_Wall_FromSVxKa(ByRef FT As Footing, ByRef MyN1 As Integer, ByRef ST As Stage, ByRef DS As DesignSection,
                                                   ByRef MyLF As Double, ByRef MyW As WallResults, ByRef OptUseSoilPHI As Boolean,
                                                   ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)
        ' The coordinate shift below changes only this copy, so the caller's footing keeps its own
        ' x and y.
        Dim F = New Footing(False)
        FT.Copy(F, True, False)
        Dim ij As Integer
        Dim MyN As Integer      'this is the node in F
        Dim Fatigue As Double
        Dim Fplaziz As Double
        Dim LeftOriRight As Boolean
        Dim Fdelta As Double
        Dim B As Double
        Dim w As Double
        Dim FvectorDelta As Double
        Dim FvectorB As Double
        Dim FII As Integer
        Dim FI As Integer
        Dim FTempl As Footing
        Dim Wall_EL_lr As Double
        Dim FvectorFaigue As Double
        Dim FvectorSlope As Double

        '3d Strip load
        If DS.AngleFromY <> 0 Then
            ' For a section rotated away from Y, the footing centre is re-expressed in the
            ' section's frame about the wall instance point, so x below is measured along the
            ' section.
            Dim v = F.GetTransformedCoordinates(MyWi.X, MyWi.Y, DS.AngleFromY)
            F.x = v.x
            F.y = v.y
        End If
        ij = MyW.RES.EL.GetUpperBound(0)
        ' The stage index is clamped to the last entry of the footing's per-stage arrays, so later
        ' stages reuse the last defined values.
        MyN = Math.Min(MyN1, F.IsActive.GetUpperBound(0))
        ' A footing below the elevation of the last result node produces nothing, and the wall
        ' results are left unchanged.
        If F.z(MyN) < MyW.RES.EL(ij) Then Exit Sub
        Fdelta = F.THETA - DS.AngleFromY
        Fdelta = Fdelta * (Math.PI / 180)
        ' B is the footing size projected onto the section axis and w is its size across it. For
        ' example, Bx=2, By=4 and a relative angle of 90° give B=4 and w=2.
        B = F.Bx * Math.Abs(Math.Cos(Fdelta)) + F.By * Math.Abs(Math.Sin(Fdelta))
        w = F.Bx * Math.Abs(Math.Sin(Fdelta)) + F.By * Math.Abs(Math.Cos(Fdelta))
        ' Fatigue is the horizontal gap to the wall. For a footing left of the wall it runs from
        ' the footing's right edge to the wall x; otherwise it runs from the first right surface
        ' point to the footing's left edge. For example, wall x=10, footing x=5 and B=4 give
        ' 10-(5+2)=3.
        If F.x < MyW.RES.x Then
            LeftOriRight = True
            Fatigue = MyW.RES.x - (F.x + B / 2.0)
            Wall_EL_lr = MyW.RES.x
        Else
            Fatigue = F.x - B / 2.0 - ST.SurfaceR(0).X
            Wall_EL_lr = ST.SurfaceR(0).X
        End If
        ' A negative gap means the footing crosses the wall line, and no load is applied.
        If Fatigue < 0 Then Exit Sub
        Fplaziz = ST.STRIP_BETA
        ' The spread angle defaults to the stage value in degrees. With the option set and the
        ' footing at or below terrain, it becomes 45 minus half the soil friction value, with a
        ' floor of 10. FR=30 gives 30, and FR=80 gives 5, which is raised to 10.
        If OptUseSoilPHI = True Then
            Dim ySurf As Double = Y_SurfaceGeneral(MyN1, F.x, DS, P3)
            If F.z(MyN) <= ySurf Then
                Dim MySoil As MODsoils.Soil = SoilAt_XYZ(MyN1, F.x, F.z(MyN), DS, P3.Borings(DS.BoringIndex), P3.Soils, SoilCodes(0), False, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                Fplaziz = Math.Max(45 - MySoil.FR / 2, 10)
            End If
        End If
        Fplaziz = Fplaziz * (Math.PI / 180)
        ' FvectorDelta is the elevation where the spread line from the footing's near edge reaches
        ' the wall. For example, z=10, gap=3 and an angle of 45° give 10-3/1=7.
        FvectorDelta = F.z(MyN) - Fatigue / Math.Tan(Fplaziz)
        FvectorSlope = F.z(MyN) - (2.0 * Fatigue + B) / Math.Tan(Fplaziz)
        ' These two values bound the footprint widened out of plane by gap/tan on each side. A
        ' wall y outside that band means the spread zone misses the wall.
        FvectorFaigue = F.y + 0.5 * w + Fatigue / Math.Tan(Fplaziz)
        FvectorB = F.y - 0.5 * w - Fatigue / Math.Tan(Fplaziz)
        If MyW.RES.y > FvectorFaigue Or MyW.RES.y < FvectorB Then Exit Sub
        ' If the spread zone only reaches the wall below the active wall bottom, nothing is
        ' applied.
        If FvectorDelta < ST.WallBottomActive Then Exit Sub
        FvectorSlope = Math.Max(FvectorSlope, ST.WallBottomActive)
        ' FII is the node at the spread entry elevation and FI is the node at the active wall
        ' bottom; only nodes between them are filled.
        FII = Find_iAtEL(MyW, FvectorDelta)
        FI = Find_iAtEL(MyW, ST.WallBottomActive)
        FTempl = New Footing(False)
        F.Copy(FTempl, False, False)
        ' FTempl is the footing widened by the gap on every side.
        FTempl.Bx = B + 2.0 * Fatigue
        FTempl.By = w + 2.0 * Fatigue
        Dim d0() As Double
        Dim d1() As Double
        Dim dP() As Double
        Dim dP1() As Double
        ' The arrays cover every result node. Entries outside FII..FI stay zero, and the pair for
        ' the side the footing is not on stays zero throughout.
        ReDim d0(ij)
        ReDim d1(ij)
        ReDim dP(ij)
        ReDim dP1(ij)
        FTempl.IsSurface = True 'sxz returns zero when called for load below terrain
        ' Each node gets the vertical stress at the footing centre for its elevation. The copy has
        ' its first entry zeroed so that profile starts from zero at the spread entry node.
        If LeftOriRight = True Then
            For II = FII To FI
                d0(II) = Footing_Sz_AtCenter(F, MyN, MyW.RES.EL(II), True)
                d1(II) = d0(II)
            Next II
            d1(FII) = 0
        Else
            For II = FII To FI
                dP(II) = Footing_Sz_AtCenter(F, MyN, MyW.RES.EL(II), True)
                dP1(II) = dP(II)
            Next II
            dP1(FII) = 0
        End If

        ' Both pairs and the node range are passed on, and the surcharge routine applies them to
        ' the wall.
        Call MOD_Surcharges.Surcharge_ApplySVE_toQ(MyW, MyN1, ST, d0, d1, dP, dP1, FII, FI, MyWi)
    End Sub
    Public Sub Calculate_Footing_Sx_Wall(ByRef F As Footing, ByVal MyN As Integer,
                                         ByRef ST As Stage, ByRef MyW As WallResults,
                                         ByRef IgnoreSigns As Boolean, ByRef DS As DesignSection,
                                         ByVal MyLF As Double, ByRef Winst As WallInstance,
                                         ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
        Dim qR(MyW.Nd) As Double
        Dim qL(MyW.Nd) As Double
        Dim val1 As Double
        Dim II As Integer
        Dim III As Integer
        Dim JJJ As Integer
        Dim delta As Double = 0.25
        Dim qRT As Double
        Dim qRT2 As Double
        Dim sMSG As String

        Dim THETA As Double = DS.AngleFromY * Math.PI / 180.0
        Dim Tempbool As Boolean
        Dim MyN1 As Integer = Math.Min(F.IsActive.GetUpperBound(0), MyN)
        Dim uMirror As Double           ' x value to calculate "x mirror point" for single point wall

        Dim yy As Double = MyW.RES.y

        ' Direct mode: val1 is +1 for a footing at or left of the wall and -1 otherwise. uMirror
        ' and yy give the point where stresses are evaluated.
        If F.AverageLoad(MyN1) = False Then
            If DS.AngleFromY = 0 Then
                If F.x <= MyW.RES.x Then
                    val1 = 1.0#
                    uMirror = MyW.RES.x
                Else
                    val1 = -1
                    uMirror = Winst.GlobalXY(1).X
                End If
            Else
                ' On a rotated section, the wall position is transformed into the footing's frame
                ' to choose the side. The evaluation point is then the matching GlobalXY end of
                ' the wall instance.
                Dim TempV As New Vertex
                TempV = F.GetTransformedCoordinates(DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, DS.AngleFromY)
                If TempV.x <= MyW.RES.x Then
                    val1 = 1.0#
                    uMirror = Winst.GlobalXY(0).X
                    yy = Winst.GlobalXY(0).Y
                Else
                    val1 = -1
                    uMirror = Winst.GlobalXY(1).X
                    yy = Winst.GlobalXY(1).Y
                End If
            End If
            For II = 0 To MyW.Nd()
                qRT = 0
                ' A failure inside the stress evaluation counts as zero load at that node rather
                ' than aborting the wall.
                Try
                    Footing_Sx(F, MyN, ST, uMirror, yy, MyW.RES.EL(II), qRT, val1, Winst, MyW.nPoissonI(II), THETA, MyLF, Tempbool, DS, P3, MyW)
                Catch ex As Exception
                    qRT = 0
                End Try

                ' Unless IgnoreSigns is set, the result is clipped to its side's sign: val1=1
                ' keeps values of zero or more, and -1 keeps zero or less. For example, -0.3 with
                ' val1=1 becomes 0.
                If IgnoreSigns = False Then
                    If val1 = 1.0# Then
                        qRT = Math.Max(qRT, 0.0#)
                    End If
                    If val1 = -1.0# Then
                        qRT = Math.Min(qRT, 0.0#)
                    End If
                End If
                ' A footing with negative P never contributes a positive pressure.
                If F.P(MyN1) < 0 And qRT > 0 Then qRT = 0
                'CALCULATE RIGHT STRESSES
                If MyW.nPoissonI(II) <> MyW.nPoissonJ(II) Then
                    qRT2 = 0
                    Try
                        Footing_Sx(F, MyN, ST, uMirror, yy, MyW.RES.EL(II), qRT2, val1, Winst, MyW.nPoissonJ(II), THETA, MyLF, Tempbool, DS, P3, MyW)
                    Catch ex As Exception
                        qRT2 = 0
                    End Try

                    If IgnoreSigns = False Then
                        If val1 = 1.0# Then
                            qRT2 = Math.Max(qRT2, 0.0#)
                        End If
                        If val1 = -1.0# Then
                            qRT2 = Math.Min(qRT2, 0.0#)
                        End If
                    End If
                    If F.P(MyN1) < 0 And qRT2 > 0 Then qRT2 = 0
                Else
                    qRT2 = qRT
                End If
                qL(II) = qRT
                qR(II) = qRT2
            Next
            qL(0) = 0
            qR(MyW.Nd()) = 0
        End If

        If F.AverageLoad(MyN1) = True Then
            If F.x <= MyW.RES.x Then
                val1 = 1.0#
                uMirror = MyW.RES.x
            Else
                val1 = -1
                uMirror = Winst.GlobalXY(1).X
            End If
            Dim LenBoundary As Double       'length in X to integrate. either full strip or total spacing on either side
            ' The integration length is the larger of the wall spacing S and the spacing of any
            ' support active in this stage. An exception while scanning keeps the largest value
            ' found so far.
            LenBoundary = MyW.S
            Try
                For III = 0 To DS.Supports.Count - 1
                    If DS.Supports(III).IsActive(MyN) = True Then
                        LenBoundary = Math.Max(LenBoundary, DS.Supports(III).S)
                    End If
                Next
            Catch ex As Exception
            End Try

            If Not MyScratch Is Nothing Then
                MyScratch.WriteMSG("            Maximum Support Spacing: S= " & LenBoundary)
            End If
            ' The number of intervals is L/Dyw+1 converted to Integer, and at least nMin. For
            ' example, L=3 and Dyw=0.5 give 7 intervals and 8 points.
            JJJ = LenBoundary / F.Dyw + 1.0#
            JJJ = Math.Max(JJJ, F.nMin)
            Dim YArr() As Double = New Double(JJJ) {}
            Dim Xx() As Object = New Object(JJJ) {}
            Dim qR1() As Double = New Double(JJJ) {}

            ' Points are centred on (uMirror, yy), spaced L/JJJ along the direction THETA+90°.
            ' With THETA=0 they run in y from yy-L/2 to yy+L/2.
            Dim Increment As Double = LenBoundary / JJJ
            For P = 0 To JJJ
                YArr(P) = yy + (-LenBoundary / 2.0 + Increment * P) * Math.Sin(THETA + Math.PI / 2.0)
                Xx(P) = uMirror + (-LenBoundary / 2.0 + Increment * P) * Math.Cos(THETA + Math.PI / 2.0)
            Next

            For II = 0 To MyW.Nd()
                qRT = 0.0#
                qRT2 = 0.0#
                For III = 0 To JJJ
                    ' qR1 is scratch storage that each call overwrites for its point.
                    Footing_Sx(F, MyN, ST, CDbl(Xx(III)), YArr(III), MyW.RES.EL(II), qR1(III), val1, Winst, MyW.nPoissonI(II), THETA, MyLF, Tempbool, DS, P3, MyW)
                    If IgnoreSigns = False Then
                        If val1 = 1.0# Then
                            qR1(III) = Math.Max(qR1(III), 0.0#)
                        End If
                        If val1 = -1.0# Then
                            qR1(III) = Math.Min(qR1(III), 0.0#)
                        End If
                    End If
                    ' With IgnoreSigns set, the clipping is reversed: val1=1 keeps only values of
                    ' zero or less, and -1 keeps only zero or more.
                    If IgnoreSigns = True Then
                        If val1 = 1.0# Then
                            qR1(III) = Math.Min(qR1(III), 0.0#)
                        End If
                        If val1 = -1.0# Then
                            qR1(III) = Math.Max(qR1(III), 0.0#)
                        End If
                    End If
                    qRT = qRT + qR1(III)
                Next
                qL(II) = qRT / (JJJ + 1.0#)

                If MyW.nPoissonI(II) <> MyW.nPoissonJ(II) Then
                    qR(II) = 0.0#
                    'CALCULATE RIGHT STRESSES
                    qRT2 = 0
                    For III = 0 To JJJ
                        Footing_Sx(F, MyN, ST, CDbl(Xx(III)), YArr(III), MyW.RES.EL(II), qR1(III), val1, Winst, MyW.nPoissonJ(II), THETA, MyLF, Tempbool, DS, P3, MyW)
                        If IgnoreSigns = False Then
                            If val1 = 1.0# Then
                                qR1(III) = Math.Max(qR1(III), 0.0#)
                            End If
                            If val1 = -1.0# Then
                                qR1(III) = Math.Min(qR1(III), 0.0#)
                            End If
                        End If
                        If IgnoreSigns = True Then
                            If val1 = 1.0# Then
                                qR1(III) = Math.Min(qR1(III), 0.0#)
                            End If
                            If val1 = -1.0# Then
                                qR1(III) = Math.Max(qR1(III), 0.0#)
                            End If
                        End If
                        qRT2 = qRT2 + qR1(III)
                    Next
                    qR(II) = qRT2 / (JJJ + 1)
                Else
                    ' An averaged load gives the same pressure at both ends of an element with equal Poisson ratios.
                    qR(II) = qL(II)
                End If
            Next

            qL(MyW.Nd()) = 0
            qR(MyW.Nd()) = 0
        End If
        '-------------------------------------
        'reset qR to zero if strip is inactive
        '--------------------------------------

        For II = 0 To MyW.Nd()
            If val1 = 1 Then
                If MyW.SpLI(II).IsActive(MyN) = False Then qL(II) = 0
                If MyW.SpLJ(II).IsActive(MyN) = False Then qR(II) = 0
            End If
            If val1 = -1 Then
                If MyW.SpRI(II).IsActive(MyN) = False Then qL(II) = 0
                If MyW.SpRJ(II).IsActive(MyN) = False Then qR(II) = 0
            End If
            ' A NaN result, caught through its text form, is replaced by zero so it does not
            ' spread into the accumulated pressures.
            sMSG = qL(II).ToString
            If sMSG = "NaN" Then qL(II) = 0
            sMSG = qR(II).ToString
            If sMSG = "NaN" Then qR(II) = 0
            ' Values are added rather than assigned, so each stage column holds the sum of every
            ' load applied to it.
            MyW.QpresI(II, MyN) += qL(II)
            MyW.QpresJ(II, MyN) += qR(II)
        Next
        ' Tempbool is passed by reference to every Footing_Sx call. If any call left it true, one
        ' warning is written when a scratch writer is given.
        If Tempbool = True Then
            sMSG = "Warning: Footing " & F.Name & ", is below surface and Mindlin equation is used." & vbCrLf
            sMSG = sMSG & "  load on wall is integrated by diving footing in smaller point loads. However, some of these loads" & vbCrLf
            sMSG = sMSG & "  appear to be very close to the wall and Mindlins equation appears to produce unreasonable results." & vbCrLf
            sMSG = sMSG & "  for this reason, DeepXcav has used an upper limit to the additional surcharge that is not initially included in the equation." & vbCrLf
            sMSG = sMSG & "  Please closely review the results for any theoretical inconsistencies."
            If Not MyScratch Is Nothing Then
                MyScratch.WriteMSG(sMSG)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns in qX the lateral stress from the footing at point X,Y,Z, signed by xDIR and scaled
    ''' by MyLF, plus any contribution from horizontal footing loads.
    ''' </summary>
    Public Sub Footing_Sx(ByRef F As Footing, ByVal MyN1 As Integer, ByRef ST As Stage,
                           ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByRef qX As Double, ByVal xDIR As Integer,
                           ByRef MyW As WallInstance, ByRef v As Double, ByRef THETArad As Double, ByVal MyLF As Double,
                          ByRef tempWarningMindlin As Boolean, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep,
                          Optional ByVal MyWres As WallResults = Nothing)
        Dim SX As Double = 0
        Dim yTerr As Double
        Dim WRES_SL As Double
        'CALCULATE HORIZONTAL LOAD COMPONENT

        Dim MyN = Math.Min(F.IsActive.GetUpperBound(0), MyN1)
        ' A point above the footing base gets no vertical-load stress but still passes through L2,
        ' so horizontal loads can still add.
        If Z > F.z(MyN) Then
            SX = 0
            GoTo L2
        End If
        ' The wall position projected onto the section x axis is used for the terrain lookup
        ' below.
        If MyWres IsNot Nothing Then
            WRES_SL = F.GetProjectedXCoordinateToDSlocalXaxis(MyWres)
        Else
            WRES_SL = F.GetProjectedXCoordinateToDSlocalXaxis(DS.Staging(0).Wres)
        End If

        If F.TreatAsPointLoad(MyN) = True Then
            ' Option 0 scales the load factor by the stage elastic factor and continues to the
            ' terrain checks. Option 1 scales it and uses Boussinesq. Options 3 and 4 use the DB33
            ' and AREMA formulas without that scaling. Any other value continues unscaled.
            Select Case F.ElasticityEquation
                Case 0
                    MyLF *= ST.mElasticLoads
                Case 1
                    MyLF *= ST.mElasticLoads
                    GoTo L_BOUSS
                Case 3
                    Dim WallTop As Double = ST.WallTopActive
                    ' The effective wall height is the lower of the active wall top and the higher
                    ' terrain end, minus the active bottom. For example, top 10, terrain ends 9.5
                    ' and 9, and bottom -5 give 14.5.
                    Dim TerrainTop As Double = Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
                    WallTop = Math.Min(TerrainTop, WallTop)
                    Dim WallHeight As Double = WallTop - ST.WallBottomActive
                    Dim TV = F.GetTransformedCoordinates(X, Y, THETArad * 180.0# / Math.PI)
                    If THETArad <> 0 Then
                        SX = Point_Load_Sx_3D_DB33(F.P(MyN), TV.x, TV.y, F.z(MyN), X, Y, Z, WallHeight, 0)
                    Else
                        SX = Point_Load_Sx_3D_DB33(F.P(MyN), TV.x, TV.y, F.z(MyN), X, Y, Z, WallHeight, THETArad)
                    End If
                    GoTo L2
                Case 4
                    Dim WallTop As Double = ST.WallTopActive
                    Dim TerrainTop As Double = Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
                    WallTop = Math.Min(TerrainTop, WallTop)
                    Dim WallHeight As Double = WallTop - ST.WallBottomActive
                    Dim TV = F.GetTransformedCoordinates(X, Y, THETArad * 180.0# / Math.PI)
                    If THETArad <> 0 Then
                        SX = Point_Load_Sx_3D_AREMA(F.P(MyN), TV.x, TV.y, F.z(MyN), X, Y, Z, WallHeight, 0)
                    Else
                        SX = Point_Load_Sx_3D_AREMA(F.P(MyN), TV.x, TV.y, F.z(MyN), X, Y, Z, WallHeight, THETArad)
                    End If
                    GoTo L2
            End Select

            ' A surface footing goes straight to Boussinesq. Otherwise the footing elevation is
            ' compared with the terrain at the wall: above gives zero, equal gives Boussinesq, and
            ' below gives Mindlin using the terrain elevation.
            If F.IsSurface = True Then GoTo L_BOUSS
            'calculate y of terrain
            yTerr = Y_Surface(MyN1, WRES_SL, ST, MyW, P3, False)
            'for load above terrain sx=0, load on terrain bousinesq
            If F.z(MyN) > yTerr Then
                SX = 0
            ElseIf F.z(MyN) = yTerr Then
L_BOUSS:
                SX = Point_Load_Boussinesq_Sx_3D(F.P(MyN), F.x, F.y, F.z(MyN), X, Y, Z, v, THETArad)
            ElseIf F.z(MyN) < yTerr Then
                SX = Point_Load_Mindlin_Sx_3D(F.P(MyN), yTerr, F.x, F.y, F.z(MyN), X, Y, Z, v, THETArad)
            End If
            GoTo L2
        End If


        If F.TreatAsPointLoad(MyN) = False Then
            ' A rounded |cos| of 1 means the footing axes line up with the section at 0° or 180°.
            ' The closed-form rectangle is then evaluated at the point directly; for example,
            ' footing 30° and section 30° give 1.
            If Math.Abs(Math.Round(Math.Cos(Mod_Math.RAD(F.THETA) - THETArad), 3)) = 1.0# Then
                If F.IsSurface = True Then

                    Try
                        SX = F.qX_Footing_Rect_AtXYZ(MyN, X, Y, Z)
                    Catch ex As Exception   'expect thrown error when calling from 3d kh member in inverse masking
                        SX = 0
                    End Try

                Else
                    'calculate y of terrain
                    yTerr = Y_Surface(MyN1, WRES_SL, ST, MyW, P3, False)
                    'for load above terrain sx=0, load on terrain bousinesq
                    If F.z(MyN) > yTerr Then
                        SX = 0
                    Else
                        Try
                            SX = F.qX_Footing_Rect_AtXYZ(MyN, X, Y, Z)
                        Catch ex As Exception   'expect thrown error when calling from 3d kh member in inverse masking
                            SX = 0
                        End Try

                    End If
                End If
                'parallel footing
            ElseIf Math.Abs(Math.Round(Math.Cos(Mod_Math.RAD(F.THETA) - THETArad), 3)) = 0.0# Then
                'replace arrays with footing
                Dim THETAdeg As Double = THETArad * 180.0# / Math.PI
                Dim FTempl As New Footing(False)
                F.Copy(FTempl, True, False)
                Dim xx(0) As Double
                Dim yy(0) As Double
                xx(0) = F.x
                yy(0) = F.y
                Mod_Math.TransformCoordinatesXref(xx, yy, X, Y, THETAdeg, True)
                FTempl.x = xx(0)
                FTempl.y = yy(0)
                FTempl.THETA += THETAdeg
                If F.IsSurface = True Then

                    Try
                        SX = FTempl.qX_Footing_Rect_AtXYZ(MyN, 0, 0, Z)
                    Catch ex As Exception   'expect thrown error when calling from 3d kh member in inverse masking
                        SX = 0
                    End Try

                Else
                    Dim xxCoord As Double() = New Double(0) {}
                    Dim yyCoord As Double() = New Double(0) {}
                    xxCoord(0) = F.x
                    yyCoord(0) = F.y
                    ' For a buried perpendicular footing, terrain is looked up at the footing x
                    ' transformed about X,Y.
                    TransformCoordinatesXref(xxCoord, yyCoord, X, Y, THETAdeg, False)
                    'calculate y of terrain
                    yTerr = Y_Surface(MyN1, xxCoord(0), ST, MyW, P3, False)
                    'for load above terrain sx=0, load on terrain bousinesq
                    If F.z(MyN) > yTerr Then
                        SX = 0
                    Else
                        Try
                            SX = FTempl.qX_Footing_Rect_AtXYZ(MyN, 0, 0, Z)
                        Catch ex As Exception   'expect thrown error when calling from 3d kh member in inverse masking
                            SX = 0
                        End Try
                    End If
                End If
                'actual integration is required
            Else
                ' Any other relative angle falls to numeric integration, which also receives the
                ' Mindlin warning flag.
                SX = IntegrateFootingLoad(F, MyN1, ST, MyW, X, Y, Z, v, THETArad, tempWarningMindlin, P3)
            End If

        End If
L2:
        ' Negative stress is clipped before the sign and factor are applied. For example, SX=5,
        ' xDIR=-1 and MyLF=1.2 give -6.
        SX = Math.Max(SX, 0.0#)
        qX = SX * xDIR * MyLF
        'end the calculation here in case of sheets
        If F.Piles.Count <> 0 Then

        Else
            If Not F.Vx(MyN) = 0 Or Not F.Vy(MyN) = 0 Then  'this load is not used in anchor tables...only in section analysis
                Dim THETA As Double = Mod_Math.RAD(F.THETA)     'actual rotation. Note that footing is rotated to east 5/2016
                ' Horizontal loads are rotated from the footing frame by its angle into global
                ' axes and scaled. For example, Vx=10, Vy=0 and THETA=90° give xx≈0 and yy=10.
                Dim xx As Double = (F.Vx(MyN) * Math.Cos(THETA) - F.Vy(MyN) * Math.Sin(THETA)) * MyLF
                Dim yy As Double = (F.Vx(MyN) * Math.Sin(THETA) + F.Vy(MyN) * Math.Cos(THETA)) * MyLF
                Dim zz As Double
                zz = Y_SurfaceGeneral(MyN1, X, DS, P3)
                ' The elevation passed as terrain is at least the footing elevation.
                zz = Math.Max(zz, F.z(MyN))                         'only applies if load is above terrain
                Dim qp As Double = Point_Load_Mindlin_Sx_3D_HorLoadXY(xx, yy, zz, F.x, F.y, F.z(MyN), X, Y, Z, v, THETArad)
                ' The horizontal contribution is added as a magnitude, independent of xDIR.
                qX = qX + Math.Abs(qp)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns in qZ the vertical stress at a point below the footing. It is multiplied by the soil
    ''' code load factor when the stage uses one and capped at the footing's contact pressure.
    ''' </summary>
    Public Sub Footing_Sz(ByRef F As Footing, ByRef MyN1 As Integer, ByRef ST As Stage,
                           ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByRef qZ As Double,
                           ByRef MyW As WallInstance, ByRef v As Double, ByRef THETArad As Double, ByRef P3 As Project3D_Deep)
        Dim sz As Double = 0
        Dim yTerr As Double
        Dim xPoints() As Double
        Dim yPoints() As Double
        Dim inshape As Boolean
        Dim xInter() As Double
        Dim LF As Double = 1.0
        Dim MyN = Math.Min(F.IsActive.GetUpperBound(0), MyN1)
        If ST.SoilCode_Use = True Then LF = SoilCodes(ST.SoilCode_Index).S(ST.SoilCode_Case).F_LP
        ' A point within the footing's unrotated x range and above its base gets zero.
        If X <= F.x + F.Bx / 2# And X >= F.x - F.Bx / 2# Then
            If Z > F.z(MyN) Then
                sz = 0
                GoTo RESET
            End If
        End If


        ' At base level, compared to two decimals, the rotated rectangle is intersected with the
        ' vertical line at X. A Y between the first and last intersections gets the full contact
        ' pressure; for example, P=100 on a 2×5 footing gives 10.
        If Math.Round(F.z(MyN), 2) = Math.Round(Z, 2) Then
            ReDim xPoints(3)
            ReDim yPoints(3)
            xPoints(0) = F.x - F.Bx / 2
            yPoints(0) = F.y - F.By / 2
            xPoints(1) = xPoints(0) + F.Bx
            yPoints(1) = yPoints(0)
            xPoints(2) = xPoints(1)
            yPoints(2) = F.y + F.By / 2
            xPoints(3) = xPoints(0)
            yPoints(3) = yPoints(2)
            'rotate the coordinates
            If F.THETA <> 0 Then Rotate_CoordinatesMult(xPoints, yPoints, F.x, F.y, F.THETA * Math.PI / 180.0)
            inshape = Inter_ClosedPath_MultiYatX(xPoints, yPoints, xInter, X,
                                   Y <> 0)
            If inshape = True Then

                If Y <= Math.Max(xInter(0), xInter(xInter.GetUpperBound(0))) And Y >= Math.Min(xInter(0), xInter(xInter.GetUpperBound(0))) Then
                    sz = F.P(MyN) / (F.Bx * F.By)
                Else
                    sz = 0
                End If
            Else
                sz = 0
            End If
        Else
            If Z > F.z(MyN) Then
                sz = 0
            Else
                ' For a point load, terrain is read at the footing x. A load above terrain gives
                ' zero, one at terrain or on the surface gives Boussinesq, and a buried one gives
                ' Mindlin.
                If F.TreatAsPointLoad(MyN) = True Then

                    If F.IsSurface = True Then GoTo L_BOUSS
                    'calculate y of terrain

                    yTerr = Y_Surface(MyN, F.x, ST, MyW, P3, False)
                    'for load above terrain sx=0, load on terrain bousinesq
                    If F.z(MyN) > yTerr Then
                        sz = 0
                    ElseIf F.z(MyN) = yTerr Then
L_BOUSS:
                        sz = Point_Load_Boussinesq_Sz_3D(F.P(MyN), F.x, F.y, F.z(MyN), X, Y, Z, v, THETArad)
                    ElseIf F.z(MyN) < yTerr Then
                        sz = Point_Load_Mindlin_Sz_3D(F.P(MyN), yTerr, F.x, F.y, F.z(MyN), X, Y, Z, v, THETArad)
                    End If
                End If
                If F.TreatAsPointLoad(MyN) = False Then
                    sz = IntegrateFootingLoad_SZ(F, MyN, ST, MyW, X, Y, Z, v, THETArad, P3)
                End If
            End If

        End If
' The cap at contact pressure P/(Bx·By) applies to every branch before the load factor is applied.
RESET:
        'divide by lc area
        sz = Math.Min(sz, F.P(MyN) / (F.Bx * F.By))
        qZ = sz * LF
    End Sub
    ''' <summary>
    ''' Works like Footing_Sz without stage or terrain data: point loads always use Boussinesq, area
    ''' loads use the 3D integration, the cap uses the footing area, and the load factor is supplied
    ''' by the caller.
    ''' </summary>
    Public Function Footing_Sz3D(ByRef F As Footing, ByRef MyN1 As Integer, ByRef X As Double,
                              ByRef Y As Double, ByRef Z As Double,
                              ByRef v As Double, ByRef THETArad As Double, ByRef P3 As Project3D_Deep, ByRef LF As Double) As Double
        Dim sz As Double = 0
        Dim xPoints() As Double
        Dim yPoints() As Double
        Dim inshape As Boolean
        Dim xInter() As Double
        Dim MyN = Math.Min(F.IsActive.GetUpperBound(0), MyN1)

        If X <= F.x + F.Bx / 2# And X >= F.x - F.Bx / 2# Then
            If Z > F.z(MyN) Then
                sz = 0
                GoTo RESET
            End If
        End If


        If Math.Round(F.z(MyN), 2) = Math.Round(Z, 2) Then
            ReDim xPoints(3)
            ReDim yPoints(3)
            xPoints(0) = F.x - F.Bx / 2
            yPoints(0) = F.y - F.By / 2
            xPoints(1) = xPoints(0) + F.Bx
            yPoints(1) = yPoints(0)
            xPoints(2) = xPoints(1)
            yPoints(2) = F.y + F.By / 2
            xPoints(3) = xPoints(0)
            yPoints(3) = yPoints(2)
            'rotate the coordinates
            If F.THETA <> 0 Then Rotate_CoordinatesMult(xPoints, yPoints, F.x, F.y, F.THETA * Math.PI / 180.0)
            inshape = Inter_ClosedPath_MultiYatX(xPoints, yPoints, xInter, X,
                                   Y <> 0)
            If inshape = True Then

                If Y <= Math.Max(xInter(0), xInter(xInter.GetUpperBound(0))) And Y >= Math.Min(xInter(0), xInter(xInter.GetUpperBound(0))) Then
                    sz = F.P(MyN) / (F.Bx * F.By)
                Else
                    sz = 0
                End If
            Else
                sz = 0
            End If
        Else
            If Z > F.z(MyN) Then
                sz = 0
            Else
                If F.TreatAsPointLoad(MyN) = True Then

                    sz = Point_Load_Boussinesq_Sz_3D(F.P(MyN), F.x, F.y, F.z(MyN), X, Y, Z, v, THETArad)
                End If
                If F.TreatAsPointLoad(MyN) = False Then
                    sz = IntegrateFootingLoad_SZ3D(F, MyN, X, Y, Z, v, THETArad, P3)
                End If
            End If

        End If
' Here the cap divides by F.Area rather than Bx·By.
RESET:
        'divide by lc area
        sz = Math.Min(sz, F.P(MyN) / (F.Area))
        Footing_Sz3D = sz * LF
    End Function

End Module
End Namespace
